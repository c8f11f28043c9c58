Option Strict Off
Option Explicit On

Imports ADODB
Imports C1.Win.C1FlexGrid

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empties the form: header fields, the stored sTag values and the five grids. Each grid keeps
    ''' its header and one blank row with its delete picture, as "Tabelle leeren" leaves it.
    ''' </summary>
    Private Sub ClearFields()
        lblCode.Text = ""
        txtBuchungsNr.Text = ""
        txtWirtschaftsjahr.Text = ""
        SetText(txtVermerk, "")
        SetText(txtSpritzVermerk, "")
        SetTextBoolean(chkGap, False)
        cboBuchungsart.SelectedIndex = -1
        cboAusbringung.SelectedIndex = -1
        cboWitterung.SelectedIndex = -1
        cboVegetation.SelectedIndex = -1
        sTagBuchungsart = ""
        sTagAusbringung = ""
        sTagWitterung = ""
        sTagVegetation = ""
        sStatus = ""

        grdWiesen.Rows.Count = 1
        grdWiesen.AddItem("")
        AddDelPic(grdWiesen, 1, 7)
        grdPersonen.Rows.Count = 1
        grdPersonen.AddItem("")
        AddDelPic(grdPersonen, 1, 6)
        grdMaschinen.Rows.Count = 1
        grdMaschinen.AddItem("")
        AddDelPic(grdMaschinen, 1, 5)
        grdMittel.Rows.Count = 1
        grdMittel.AddItem("")
        AddDelPic(grdMittel, 1, 12)
        grdMittel.Item(1, 9) = "L."
        grdMaterial.Rows.Count = 1
        grdMaterial.AddItem("")
        AddDelPic(grdMaterial, 1, 6)
        bEdit = False
    End Sub

    ''' <summary>
    ''' Starts a new booking of the type at index nBuchungsart of cboBuchungsart, with the next
    ''' free number of nWirtschaftsJahr, today's date and the normal concentration 1. With
    ''' bStandard the type change enters the standard persons and machines (standardclick), unless
    ''' the setting bKeineStandardPer_Mas (no standard persons/machines) is on.
    ''' </summary>
    Private Sub NeueBuchung(ByVal bStandard As Boolean, ByVal nBuchungsart As Integer)
        If Not Isedited() Then Exit Sub

        ClearFields()
        panMain.Enabled = True
        lblCode.Text = CreateGUID()
        txtWirtschaftsjahr.Text = nWirtschaftsJahr
        txtBuchungsNr.Text = FindNextBuchungsnr(nWirtschaftsJahr)
        dtBuchungsDatum.Value = Now.Date
        dtBuchungsUhrzeit.Value = Now
        sKonz = 1
        FindInCombo(cboKonzentration, sKonz)

        Dim bKeineStandard As Boolean = bKeineStandardPer_Mas
        bKeineStandardPer_Mas = bKeineStandard Or Not bStandard
        cboBuchungsart.SelectedIndex = nBuchungsart
        bKeineStandardPer_Mas = bKeineStandard
        sStatus = ComboCode(cboBuchungsart)
    End Sub

    ''' <summary>
    ''' "Buchung aktualisieren": shows the booking in the header fields again as it is stored.
    ''' </summary>
    Private Sub BuchungAkt()
        LoadBuchung(Val(txtBuchungsNr.Text), Val(txtWirtschaftsjahr.Text))
    End Sub

    ''' <summary>
    ''' "Vorlage laden": puts the booking template scode into the booking: its booking type (Arbeit
    ''' of its sections) and its sections, persons and machines.
    ''' </summary>
    Private Sub StandardInsert(ByVal scode As String, ByVal gruppe As String)
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "Select Arbeit from standardbuchung where code = ? and typ = 'W'"
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(scode, "")))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            If IstNull(rs.Fields("Arbeit").Value) <> "" Then FindInCombo(cboBuchungsart, IstNull(rs.Fields("Arbeit").Value))
        End If
        rs.Close()

        ladenstandardwiesen(scode, "W", gruppe)
        ladenstandardpersonen(scode, "P", gruppe)
        ladenstandardmaschinen(scode, "MA", gruppe)
        bEdit = True
    End Sub

    ''' <summary>
    ''' Lists the bookings of nWirtschaftsJahr with the booking type code sArt and loads the first.
    ''' </summary>
    Private Sub FilterBuchungsart(ByVal sArt As String)
        Dim rs As New ADODB.Recordset
        Dim sBuchungsart As String = ""
        Dim i As Integer = 1
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Code AS BCode, Buchungsnr AS Nr, Buchungsdatum AS Datum, BuchungsartCode, Wirtschaftsjahr AS WJahr, Vermerk" &
            " FROM Buchung WHERE (Wirtschaftsjahr = ?) AND (BuchungsartCode = ?) ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        cmd.Parameters.Append(cmd.CreateParameter("art", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sArt, "")))

        grdResults.Rows.Count = 1
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                Select Case IstNull(rs.Fields("BuchungsartCode").Value)
                    Case "1" : sBuchungsart = "P"
                    Case "2" : sBuchungsart = "B"
                    Case "3" : sBuchungsart = "A"
                    Case "4" : sBuchungsart = "E"
                    Case "5" : sBuchungsart = "D"
                    Case "6" : sBuchungsart = "H"
                    Case "7" : sBuchungsart = "F"
                    Case "8" : sBuchungsart = "Di"
                End Select
                grdResults.AddItem("")
                grdResults.Item(i, 0) = rs.Fields("BCode").Value
                grdResults.Item(i, 1) = rs.Fields("Nr").Value
                grdResults.Item(i, 2) = rs.Fields("Datum").Value
                grdResults.Item(i, 3) = sBuchungsart
                grdResults.Item(i, 4) = rs.Fields("WJahr").Value
                grdResults.Item(i, 5) = IstNull(rs.Fields("Vermerk").Value)
                i = i + 1
                rs.MoveNext()
            Loop
            LoadBuchung(grdResults(1, 1), grdResults(1, 4))
        End If
        rs.Close()
        lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"
        docPersonen.SelectedIndex = 0
        docMaterial.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' "Kontrolle Einsatzgrund": every use reason booked for a product in nWirtschaftsJahr that the
    ''' product's MittelEinsatzgrund (SBR) does not list, one line each; "" when all fit.
    ''' </summary>
    Private Function CheckWirkungBuchungMittel() As String
        Dim rs As New ADODB.Recordset
        Dim sErg As String = ""
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT BuchungMittelEinsatzgrund.Buchungsnr, BuchungMittelEinsatzgrund.Wirtschaftsjahr, BuchungMittelEinsatzgrund.Einsatzgrund, Mittel.Bezeichnung" &
            " FROM ((BuchungMittelEinsatzgrund INNER JOIN Mittel ON BuchungMittelEinsatzgrund.Mittelcode = Mittel.Code) LEFT OUTER JOIN" &
            " MittelEinsatzgrund ON BuchungMittelEinsatzgrund.Mittelcode = MittelEinsatzgrund.MittelNr AND BuchungMittelEinsatzgrund.Einsatzgrundcode = MittelEinsatzgrund.EinsatzGrundNr)" &
            " WHERE (BuchungMittelEinsatzgrund.Wirtschaftsjahr = ?) AND (MittelEinsatzgrund.MittelNr IS NULL)" &
            " ORDER BY BuchungMittelEinsatzgrund.Buchungsnr"
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            sErg = sErg & "Buchung " & rs.Fields("Buchungsnr").Value & "/" & rs.Fields("Wirtschaftsjahr").Value & ": Der Einsatzgrund " & rs.Fields("Einsatzgrund").Value & " ist laut SBR nicht dem Produkt " & rs.Fields("Bezeichnung").Value & " zugewiesen" & vbNewLine
            rs.MoveNext()
        Loop
        rs.Close()
        Return sErg
    End Function

    ''' <summary>
    ''' Quantity check after saving: the products sMittelCode on the sections sWie (SQL conditions
    ''' built by SaveBuchung) against their maximum dose per hectare and season, for herbicide
    ''' bookings (sBuchungsart "6") the herbicide rule, in the filter's date range. Shows the overruns.
    ''' </summary>
    Private Sub MittelmengenKontrolle(ByVal sMittelCode As String, ByVal sWie As String, ByVal sBuchungsart As String, ByVal dVon As Date, ByVal dBis As Date)
        Dim rs As New ADODB.Recordset
        Dim sSql As String
        Dim sErg As String = ""

        If sBuchungsart = "6" Then
            sSql = maxdosis_sql("herbizid", sWie, dVon, dBis, sMittelCode, 0, chkGap.Checked)
        Else
            sSql = maxdosis_sql("pfl", sWie, dVon, dBis, sMittelCode, 0, chkGap.Checked)
        End If
        rs.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            sErg = sErg & " " & "Überschreitung Maximaldosis " & rs.Fields("Handelsname").Value & ": " & rs.Fields("wiesenname").Value & " " & rs.Fields("sortenname").Value & " " & rs.Fields("pflanzdatum").Value & " - Menge/Ha: " & Format(rs.Fields("Referenz").Value, "N2") & " - max. Dosis/Ha: " & rs.Fields("MaxDosis").Value & vbNewLine
            rs.MoveNext()
        Loop
        rs.Close()
        If sErg <> "" Then
            MsgBox(sErg, MsgBoxStyle.Critical, "Überschreitung Maximaldosis")
        End If
    End Sub

    ''' <summary>
    ''' The notes (Mittel.Hinweise) of the products in the booking, one "product: note" line each.
    ''' </summary>
    Private Function mittelhinweis(ByVal sBuchungsnr As String, ByVal sWirtschaftsjahr As String) As String
        Dim rs As New ADODB.Recordset
        Dim sErg As String = ""
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Mittel.Bezeichnung, Mittel.Hinweise FROM (BuchungMittel INNER JOIN Mittel ON BuchungMittel.Mittelcode = Mittel.Code)" &
            " WHERE (BuchungMittel.Buchungsnr = ?) AND (BuchungMittel.Wirtschaftsjahr = ?) ORDER BY BuchungMittel.Zeile"
        cmd.Parameters.Append(cmd.CreateParameter("nr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(Val(sBuchungsnr))))
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(Val(sWirtschaftsjahr))))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            If Trim(IstNull(rs.Fields("Hinweise").Value)) <> "" Then
                sErg = sErg & rs.Fields("Bezeichnung").Value & ": " & rs.Fields("Hinweise").Value & vbNewLine
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        Return sErg
    End Function

    ''' <summary>
    ''' After the total quantity (column 7) of product row nRow was typed: the dose per hl (column
    ''' 3, total / total hl) and per hectare (column 4, total per area), the reverse of calcmenge.
    ''' </summary>
    Private Sub calcDosierungHl(ByVal dMenge As Single, ByVal nRow As Integer)
        Dim dFlaeche As Single = IstNullN(lblGesamtFlaeche.Text)
        Dim dHektoliter As Single = IstNullN(lblGesamthl.Text)
        Dim nConc As Integer = IstNullN(cboKonzentration.Text)

        If CDbl(IstNullN(dMenge)) = 0 Then Exit Sub

        grdMittel(nRow, 3) = dMenge / dHektoliter
        grdMittel(nRow, 4) = dMenge / (dFlaeche / 10000)
        If bKonzBerech Then grdMittel(nRow, 13) = grdMittel(nRow, 3) / nConc
    End Sub

    ''' <summary>
    ''' Report data of the small work order: "Haupt" is the booking, "Wiesenabschnitte" its
    ''' sections and "Mittel" its products, related on Buchungsnr and Wirtschaftsjahr.
    ''' </summary>
    Private Function getdatenaauftrag() As DataSet
        Dim ds As New DataSet
        Dim dtHaupt As New DataTable("Haupt")
        Dim dtWiesen As New DataTable("Wiesenabschnitte")
        Dim dtMittel As New DataTable("Mittel")
        Dim sConn As String
        Dim sSql As String
        Dim adp As System.Data.OleDb.OleDbDataAdapter
        Dim nBuchungsnr As Integer = Val(txtBuchungsNr.Text)
        Dim nJahr As Integer = Val(txtWirtschaftsjahr.Text)

        If sAccess = 1 Then
            sConn = conn.ConnectionString
        Else
            sConn = SQLConn
        End If

        sSql = "SELECT Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsUhrzeit, Vermerk, SpritzVermerk, Gesamthl, Gesamtflaeche, Konzentration, Person, Maschine, Ausbringung, Witterung"
        sSql &= " FROM Buchung WHERE (Buchungsnr = ?) AND (Wirtschaftsjahr = ?)"
        adp = New System.Data.OleDb.OleDbDataAdapter(sSql, sConn)
        adp.SelectCommand.Parameters.AddWithValue("?", nBuchungsnr)
        adp.SelectCommand.Parameters.AddWithValue("?", nJahr)
        adp.Fill(dtHaupt)

        sSql = "SELECT BuchungWiesenabschnitte.Buchungsnr, BuchungWiesenabschnitte.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum,"
        sSql &= " BuchungWiesenabschnitte.Flaeche, BuchungWiesenabschnitte.HerbizidFlaeche, BuchungWiesenabschnitte.hl"
        sSql &= " FROM (((BuchungWiesenabschnitte INNER JOIN Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSql &= " WHERE (BuchungWiesenabschnitte.Buchungsnr = ?) AND (BuchungWiesenabschnitte.Wirtschaftsjahr = ?) ORDER BY BuchungWiesenabschnitte.Zeile"
        adp = New System.Data.OleDb.OleDbDataAdapter(sSql, sConn)
        adp.SelectCommand.Parameters.AddWithValue("?", nBuchungsnr)
        adp.SelectCommand.Parameters.AddWithValue("?", nJahr)
        adp.Fill(dtWiesen)

        sSql = "SELECT BuchungMittel.Buchungsnr, BuchungMittel.Wirtschaftsjahr, Mittel.Bezeichnung, BuchungMittel.Menge_hl, BuchungMittel.Menge_ha, BuchungMittel.Einheit, BuchungMittel.Menge"
        sSql &= " FROM (BuchungMittel INNER JOIN Mittel ON BuchungMittel.Mittelcode = Mittel.Code)"
        sSql &= " WHERE (BuchungMittel.Buchungsnr = ?) AND (BuchungMittel.Wirtschaftsjahr = ?) ORDER BY BuchungMittel.Zeile"
        adp = New System.Data.OleDb.OleDbDataAdapter(sSql, sConn)
        adp.SelectCommand.Parameters.AddWithValue("?", nBuchungsnr)
        adp.SelectCommand.Parameters.AddWithValue("?", nJahr)
        adp.Fill(dtMittel)

        ds.Tables.Add(dtHaupt)
        ds.Tables.Add(dtWiesen)
        ds.Tables.Add(dtMittel)
        Dim keysHaupt() As DataColumn = {dtHaupt.Columns("Buchungsnr"), dtHaupt.Columns("Wirtschaftsjahr")}
        ds.Relations.Add(New DataRelation("Haupt2Wiese", keysHaupt, New DataColumn() {dtWiesen.Columns("Buchungsnr"), dtWiesen.Columns("Wirtschaftsjahr")}))
        ds.Relations.Add(New DataRelation("Haupt2Mittel", keysHaupt, New DataColumn() {dtMittel.Columns("Buchungsnr"), dtMittel.Columns("Wirtschaftsjahr")}))
        Return ds
    End Function

    ''' <summary>
    ''' Fills the product list of the agent grid (column 1) for the tab: "Dünger" the fertiliser
    ''' types 6 and 7, "Herbizide" type 2, "Dispenser" the products with Pflart 7, otherwise all;
    ''' only active products whose name contains sSuche, as frmDiaMittel selects them.
    ''' </summary>
    Private Sub LoadMittel(ByVal sArt As String, ByVal sSuche As String)
        Dim rs As New ADODB.Recordset
        Dim lstMittel As New System.Collections.Specialized.ListDictionary
        Dim sSql As String

        sSql = "SELECT Mittel.Code, Mittel.Bezeichnung FROM Mittel WHERE (Mittel.aktiv = " & IstTrue(True) & ") AND (Mittel.Bezeichnung LIKE ?)"
        If sArt = "Dünger" Then
            sSql &= " AND (Mittel.Mittelart = '6' OR Mittel.Mittelart = '7')"
        ElseIf sArt = "Herbizide" Then
            sSql &= " AND (Mittel.Mittelart = '2')"
        ElseIf sArt = "Dispenser" Then
            sSql &= " AND (Mittel.Pflart = '7')"
        End If
        sSql &= " ORDER BY Mittel.Bezeichnung"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sSql
        cmd.Parameters.Append(cmd.CreateParameter("suche", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, "%" & sSuche & "%"))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            lstMittel.Add(rs.Fields("Code").Value, Trim(rs.Fields("Bezeichnung").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        grdMittel.Cols(1).DataMap = lstMittel
    End Sub

    ''' <summary>
    ''' Fills row nRow of the section grid from the section sCode: area (gross area for markflaeche
    ''' sections), herbicide area, culture and hl. The hl is the section's water amount (herbicide
    ''' water for herbicide bookings) or sWiesenabhl when given; with gesamthl the total is spread
    ''' by each section's share of hlcount. Column 6 is hl per hectare.
    ''' </summary>
    Private Sub getWiesen(ByVal sCode As String, ByVal nRow As Integer, ByVal gesamthl As Decimal, ByVal hlcount As Decimal, ByVal sWiesenabhl As String)
        Dim rsk As New ADODB.Recordset
        Dim hlwert As Single = 0
        Dim sArt As String = ComboCode(cboBuchungsart)

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Kulturen.Kulturname, Wiesenabschnitte.herbizidflaeche, Wiesenabschnitte.flaeche, Wiesenabschnitte.bruttoflaeche, Wiesenabschnitte.markflaeche," &
            " Wiesenabschnitte.Wassermenge, Wiesenabschnitte.herbizidwassermenge" &
            " FROM (Wiesenabschnitte LEFT OUTER JOIN Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) WHERE (Wiesenabschnitte.Code = ?)"
        cmd.Parameters.Append(cmd.CreateParameter("Code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sCode, "")))
        rsk.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsk.EOF And Not rsk.BOF Then
            If rsk.Fields("markflaeche").Value = True Then
                grdWiesen(nRow, 2) = IstNullN(rsk.Fields("Bruttoflaeche").Value)
            Else
                grdWiesen(nRow, 2) = IstNullN(rsk.Fields("Flaeche").Value)
            End If
            grdWiesen(nRow, 3) = IstNullN(rsk.Fields("herbizidflaeche").Value)
            grdWiesen(nRow, 4) = IstNull(rsk.Fields("Kulturname").Value)

            If sArt = "6" Then
                hlwert = IstNullN(rsk.Fields("Herbizidwassermenge").Value)
            ElseIf sWiesenabhl = "" Then
                hlwert = IstNullN(rsk.Fields("Wassermenge").Value)
            Else
                hlwert = IstNullN(sWiesenabhl)
            End If
            If gesamthl > 0 Then hlwert = gesamthl * hlwert / hlcount
            grdWiesen(nRow, 5) = hlwert
            If grdWiesen(nRow, 2) <> 0 Then grdWiesen(nRow, 6) = grdWiesen(nRow, 5) / grdWiesen(nRow, 2) * 10000
        End If
        rsk.Close()
    End Sub

    ''' <summary>
    ''' Takes the materials chosen in frmDiaMaterial (codes separated by line feeds) into the
    ''' material grid, each with the quantity dMenge, its unit and this year's price, as
    ''' grdMaterial_AfterEdit fills a typed row.
    ''' </summary>
    Sub SetMaterial(ByVal sMaterialCode As String, ByVal dMenge As Decimal)
        Dim i As Integer = 0
        Dim sCodeArr() As String
        Dim rs As New ADODB.Recordset
        Dim cmd As ADODB.Command

        ' leere erste zeile löschen
        If grdMaterial.Rows.Count > 1 Then
            If grdMaterial.Item(grdMaterial.Row, 1) = "" Then grdMaterial.Rows.Count = 1
        End If

        sCodeArr = Split(sMaterialCode.Trim(), vbLf)
        For i = 0 To UBound(sCodeArr)
            grdMaterial.AddItem("")
            grdMaterial.Item(grdMaterial.Rows.Count - 1, 1) = sCodeArr(i)
            cmd = New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = "SELECT Einheiten.Bezeichnung FROM (Einheiten INNER JOIN material ON Einheiten.Code = material.Einheitcode) WHERE (material.code = ?)"
            cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, sCodeArr(i)))
            rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not rs.EOF And Not rs.BOF Then grdMaterial.Item(grdMaterial.Rows.Count - 1, 2) = IstNull(rs.Fields("Bezeichnung").Value)
            rs.Close()
            grdMaterial.Item(grdMaterial.Rows.Count - 1, 3) = dMenge
            grdMaterial.Item(grdMaterial.Rows.Count - 1, 4) = getMaterialKosten(sCodeArr(i))
            AddDelPic(grdMaterial, grdMaterial.Rows.Count - 1, 6)
        Next
        CalcMaterial()
        bEdit = True
    End Sub

    ''' <summary>
    ''' Stores the use reasons that frmMitteleinsatzgrund lists for the product sMittelcode in the
    ''' booking shown. ldd holds each reason's code (Einsatzgrund.Code) under its line in that list,
    ''' kept as Zeile; its name and association code come from Einsatzgrund, as
    ''' ausbessernbuchungeinsatzgrund stores them. With nModus 1 the list replaces the reasons stored
    ''' for the product. Empty lines store nothing.
    ''' </summary>
    Public Sub SaveBuchungMittelEinsatzgrund(ByVal sMittelcode As String, ByVal nModus As Integer, ByVal ldd As Dictionary(Of String, String))
        Dim cmd As ADODB.Command
        Dim nBuchungsnr As Integer = Val(txtBuchungsNr.Text)
        Dim nJahr As Integer = Val(txtWirtschaftsjahr.Text)

        If nModus = 1 Then
            cmd = New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = "DELETE FROM BuchungMittelEinsatzgrund WHERE (Buchungsnr = ?) AND (Wirtschaftsjahr = ?) AND (Mittelcode = ?)"
            cmd.Parameters.Append(cmd.CreateParameter("nr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nBuchungsnr))
            cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nJahr))
            cmd.Parameters.Append(cmd.CreateParameter("mittel", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 50, If(sMittelcode, "")))
            cmd.Execute()
        End If
        For Each sZeile As String In ldd.Keys
            If IstNull(ldd(sZeile)) = "" Then Continue For
            cmd = New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = "INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode, Einsatzgrund, EinsatzgrundVerbandCode, Zeile)" &
                " SELECT ?, ?, ?, ?, Code, Einsatzgrund, VerbandCode, ? FROM Einsatzgrund WHERE (Code = ?)"
            cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 50, CreateGUID()))
            cmd.Parameters.Append(cmd.CreateParameter("nr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nBuchungsnr))
            cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nJahr))
            cmd.Parameters.Append(cmd.CreateParameter("mittel", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 50, If(sMittelcode, "")))
            cmd.Parameters.Append(cmd.CreateParameter("zeile", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 50, sZeile))
            cmd.Parameters.Append(cmd.CreateParameter("grund", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 50, ldd(sZeile)))
            cmd.Execute()
        Next
    End Sub

End Class
