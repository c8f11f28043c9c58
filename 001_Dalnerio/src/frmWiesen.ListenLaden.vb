' Loads the partial form's data from the open ADODB connection `conn` into its grid and selection
' lists. The upload grid is built from a joined query over the sections, meadows and varieties
' tables, with one extra lookup per section for the current `nWirtschaftsJahr`. Running totals of
' area and estimated harvest are summed during that loop and shown in two labels afterwards.
' `LoadCombos` empties and refills every combo box from lookup tables, then hands over to
' `LoadCombosDwlWiesenab`. Both methods choose the Yes/No comparison value from `sAccess` and
' reuse one recordset by closing it before each new query.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports dalnerio.garvivo.betriebsheft

Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    Private Property sGARVIVOSoapDaten As Dalnerio.garvivo.betriebsheft.XWSNutriExchangeService = New XWSNutriExchangeService

    Dim sSort As String = ""

    ''' <summary>
    ''' Calls `InitializeComponent` first so the controls exist, then adds this form to `fForms`
    ''' under the key "frmWiesen".
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        fForms.Add("frmWiesen", "frmWiesen", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds one grid row per section whose `aktiv` and `Gap` flags are both set, optionally
    ''' limited to one holding. Each row is filled from the section query plus its matching
    ''' `blueherntebeginn` row. The total area and the total effective estimate are summed along the
    ''' way.
    ''' </summary>
    Private Sub findOnlineWiesenabschnitte(bcode As String)
        Dim sSQL As String

        Dim rsWiesenabschnitte = New Recordset
        Dim rsBHBeginn As Recordset

        Dim sBlueh_B, sBlueh_E As String

        Dim sErnte_B As String

        Dim sSchaetzung As String
        Dim sSchaetzungEff As String
        Dim sVermerk As String

        Dim dMengeGeschaetzt As Double
        Dim dFlaeche As Double

        Dim keineernte As Boolean

        Dim i As Integer

        Dim nWahr As Integer

        dMengeGeschaetzt = 0
        dFlaeche = 0

        i = 1
        rsBHBeginn = New Recordset

        sSQL = ""

        'Wiesenabschnitte
        sBlueh_B = ""
        sBlueh_E = ""
        sErnte_B = ""
        sSchaetzung = ""
        sSchaetzungEff = ""
        sVermerk = ""


        keineernte = False

        nWahr = 1


        ' The holding code is turned into a WHERE fragment that starts with AND, so it can be
        ' appended straight after the flag conditions. Quotes are doubled, so O'B becomes O''B. An
        ' empty code adds nothing, so every holding is listed.
        If bcode <> "" Then bcode = "AND (Wiesenabschnitte.BetriebsCode = '" & bcode.Replace("'", "''") & "')"

        ' Yes/No columns are compared against nWahr rather than a fixed value: -1 when sAccess is
        ' 1, otherwise 1. Jet/Access stores True as -1, while a bit column stores it as 1.
        If sAccess = 1 Then nWahr = -1 Else nWahr = 1

        sSQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.VerbandCode, Wiesenabschnitte.Pilzresistent, Sorten.Sortenname,"
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, wiesenabschnitte.bruttoflaeche, wiesenabschnitte.markflaeche, Wiesenabschnitte.Wassermenge, Wiesenabschnitte.Baumhoehe"
        sSQL = sSQL & " FROM ((Wiesen INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"

        sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = " & nWahr & ") AND (Wiesenabschnitte.Gap = " & nWahr & ") " & bcode
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"

        ' Cutting the grid back to one row keeps only the header row 0. Data rows then start at
        ' index 1, which matches the starting value of `i`.
        grdUploadWiesenabschnitte.Rows.Count = 1
        ' Drawing stays off while rows are added and is switched back on after the recordset is
        ' closed.
        grdUploadWiesenabschnitte.Redraw = False

        ' The rows can only be read once, in order.
        rsWiesenabschnitte.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' Both EOF and BOF being False means at least one row came back. On an empty result the
        ' loop is skipped and the label shows 0.
        If rsWiesenabschnitte.EOF = False And rsWiesenabschnitte.BOF = False Then
            Do Until rsWiesenabschnitte.EOF = True
                ' The per-section values are reset on every pass. Without this, a section with no
                ' `blueherntebeginn` row for the year would show the dates and estimates of the
                ' section before it.
                sBlueh_B = ""
                sBlueh_E = ""
                sErnte_B = ""
                sSchaetzung = ""
                sSchaetzungEff = ""
                sVermerk = ""
                keineernte = False

                ' `rsBHBeginn` is reopened for each section and closed straight after, because an
                ' open recordset cannot be opened again. Only the first matching row for the year
                ' is read.
                rsBHBeginn.Open("Select * from blueherntebeginn where wirtschaftsjahr =" & nWirtschaftsJahr & " and wiesenabschnittcode ='" & Replace(IstNull(rsWiesenabschnitte.Fields("code").Value), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rsBHBeginn.EOF = False And rsBHBeginn.BOF = False Then
                    sBlueh_B = IstNull(rsBHBeginn.Fields("bluehbeginn").Value)
                    sBlueh_E = IstNull(rsBHBeginn.Fields("bluehende").Value)
                    sErnte_B = IstNull(rsBHBeginn.Fields("erntebeginn").Value)
                    sSchaetzung = IstNull(rsBHBeginn.Fields("schaetzung").Value)
                    sSchaetzungEff = IstNull(rsBHBeginn.Fields("schaetzungeff").Value)
                    sVermerk = IstNull(rsBHBeginn.Fields("vermerk").Value)
                    keineernte = IstNullB(rsBHBeginn.Fields("keineernte").Value)

                End If
                rsBHBeginn.Close()

                'Sonstige Wiesenabschnitte
                grdUploadWiesenabschnitte.AddItem("")
                grdUploadWiesenabschnitte.Item(i, 0) = IstNull(rsWiesenabschnitte.Fields("Code").Value)
                grdUploadWiesenabschnitte.Item(i, 1) = IstNull(rsWiesenabschnitte.Fields("Verbandcode").Value)
                ' The display text joins meadow, variety and planting date with slashes, for
                ' example "Nord/Gala/2015".
                grdUploadWiesenabschnitte.Item(i, 2) = IstNull(rsWiesenabschnitte.Fields("Wiesenname").Value) & "/" & IstNull(rsWiesenabschnitte.Fields("Sortenname").Value) & "/" & IstNull(rsWiesenabschnitte.Fields("Pflanzdatum").Value)
                ' When `markflaeche` is set, the gross area is used both for the total and for
                ' column 3; otherwise the net area is used. Example: with `bruttoflaeche` 2500 and
                ' `flaeche` 2300, a marked section adds 2500 and an unmarked one adds 2300.
                If rsWiesenabschnitte.Fields("markflaeche").Value = True Then
                    dFlaeche += IstNullN(rsWiesenabschnitte.Fields("bruttoflaeche").Value)
                    grdUploadWiesenabschnitte.Item(i, 3) = IstNull(rsWiesenabschnitte.Fields("bruttoflaeche").Value)
                Else
                    dFlaeche += IstNullN(rsWiesenabschnitte.Fields("flaeche").Value)
                    grdUploadWiesenabschnitte.Item(i, 3) = IstNull(rsWiesenabschnitte.Fields("flaeche").Value)
                End If

                ' For columns 4 to 8, an empty value is not written; the cell is passed to
                ' `SetCellColor` with red and "Negativ" instead.
                If IstNull(sBlueh_B) = "" Then
                    SetCellColor(grdUploadWiesenabschnitte, i, 4, Color.Red, "Negativ")
                Else
                    grdUploadWiesenabschnitte.Item(i, 4) = IstNull(sBlueh_B)
                End If
                If IstNull(sBlueh_E) = "" Then
                    SetCellColor(grdUploadWiesenabschnitte, i, 5, Color.Red, "Negativ")
                Else
                    grdUploadWiesenabschnitte.Item(i, 5) = IstNull(sBlueh_E)
                End If
                If IstNull(sErnte_B) = "" Then
                    SetCellColor(grdUploadWiesenabschnitte, i, 6, Color.Red, "Negativ")
                Else
                    grdUploadWiesenabschnitte.Item(i, 6) = IstNull(sErnte_B)
                End If
                If IstNull(rsWiesenabschnitte.Fields("baumhoehe").Value) = "" Then
                    SetCellColor(grdUploadWiesenabschnitte, i, 7, Color.Red, "Negativ")
                Else
                    grdUploadWiesenabschnitte.Item(i, 7) = IstNull(rsWiesenabschnitte.Fields("baumhoehe").Value)
                End If
                If IstNull(rsWiesenabschnitte.Fields("wassermenge").Value) = "" Then
                    SetCellColor(grdUploadWiesenabschnitte, i, 8, Color.Red, "Negativ")
                Else
                    grdUploadWiesenabschnitte.Item(i, 8) = IstNull(rsWiesenabschnitte.Fields("wassermenge").Value)
                End If
                grdUploadWiesenabschnitte.Item(i, 9) = IstNull(rsWiesenabschnitte.Fields("pilzresistent").Value)
                grdUploadWiesenabschnitte.Item(i, 10) = IstNull(sSchaetzung)
                grdUploadWiesenabschnitte.Item(i, 11) = IstNull(sSchaetzungEff)
                ' Only the effective estimate from column 11 goes into the total; the plain
                ' estimate in column 10 is shown but not summed.
                dMengeGeschaetzt += IstNullN(sSchaetzungEff)
                ' Column 12 is not written here, so it stays empty on new rows.
                grdUploadWiesenabschnitte.Item(i, 13) = IstNullB(keineernte)
                grdUploadWiesenabschnitte.Item(i, 14) = IstNull(sVermerk)

                rsWiesenabschnitte.MoveNext()
                i = i + 1
            Loop
        End If
        rsWiesenabschnitte.Close()

        grdUploadWiesenabschnitte.Redraw = True
        ' One is subtracted from the row count so the header row is not counted.
        lblUploadWab.Text = grdUploadWiesenabschnitte.Rows.Count - 1 & " Wiesenabschnitte vorhanden"


        ' The area is in m², so dividing by 10000 gives hectares. Example: 5 t on 25000 m² is 2.5
        ' ha, giving 2 t per ha. With no area at all, both operands are Double, so the division
        ' gives NaN or infinity instead of raising an error.
        lblErntemenge.Text = "Geschätzte Erntemenge: " & dMengeGeschaetzt & " t auf " & Format(dFlaeche, "N2") & " m² Fläche - Menge pro Ha: " & Math.Round(dMengeGeschaetzt / (dFlaeche / 10000), 3) & " t"
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Empties and refills every selection list from the database. Most lists get a leading blank
    ''' or "Alle"/"Alles" entry first. Master tables are limited to active rows, while the `dwl`
    ''' tables are read unfiltered.
    ''' </summary>
    Private Sub LoadCombos()
        Dim rsTemp As New ADODB.Recordset
        Dim sSQL As String = ""
        Dim sAnzeige As String = ""
        Dim nZeile As Integer

        Dim nWahr As Integer

        nZeile = 1
        nWahr = 1

        If sAccess = 1 Then nWahr = -1 Else nWahr = 1


        ' Everything is cleared first so that calling this again does not duplicate entries.
        cboWiese.Items.Clear()
        cboSorte.Items.Clear()
        cboSorteKlon.Items.Clear()
        cboBetrieb.Items.Clear()
        cboPflanzsystem.Items.Clear()
        cboBewaesserung.Items.Clear()
        cboUnterlage.Items.Clear()
        cboKultur.Items.Clear()
        cboDruckenKulturfilter.Items.Clear()
        cboDwlBetrieb.Items.Clear()
        cboWiesenzuordnung.Items.Clear()
        tcboBetriebsfilter.ComboBox.Items.Clear()
        tscboWiesenvergleich.ComboBox.Items.Clear()
        tcboWiesen.ComboBox.Items.Clear()
        tcbokulturen.ComboBox.Items.Clear()
        tcbosorten.ComboBox.Items.Clear()


        'Wiesen
        cboWiese.Items.Add(New mytxtItem("", ""))
        ' The same `rsTemp` is used for each query in turn, so each block must close it before the
        ' next `Open`.
        rsTemp.Open("SELECT wiesenname, Code FROM wiesen where aktiv =" & nWahr & " ORDER BY wiesenname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                ' Each meadow goes into both `cboWiese` and `tcboWiesen`; only `cboWiese` has the
                ' blank first entry.
                cboWiese.Items.Add(New mytxtItem(rsTemp.Fields("wiesenname").Value, rsTemp.Fields("code").Value))
                tcboWiesen.ComboBox.Items.Add(New mytxtItem(rsTemp.Fields("wiesenname").Value, rsTemp.Fields("code").Value))
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        'Kulturen
        cboKultur.Items.Add(New mytxtItem("", ""))
        ' The "Alle Kulturen" entry carries code "0" and is selected once the list is filled.
        cboDruckenKulturfilter.Items.Add(New mytxtItem("Alle Kulturen", "0"))
        rsTemp.Open("SELECT kulturname, Code FROM kulturen where aktiv =" & nWahr & " ORDER BY kulturname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                cboKultur.Items.Add(New mytxtItem(IstNull(rsTemp.Fields("Kulturname").Value), IstNull(rsTemp.Fields("code").Value)))
                cboDruckenKulturfilter.Items.Add(New mytxtItem(IstNull(rsTemp.Fields("Kulturname").Value), IstNull(rsTemp.Fields("code").Value)))
                tcbokulturen.ComboBox.Items.Add(New mytxtItem(IstNull(rsTemp.Fields("Kulturname").Value), IstNull(rsTemp.Fields("code").Value)))
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()
        cboDruckenKulturfilter.SelectedIndex = 0

        'Sorten

        cboSorte.Items.Add(New mytxtItem("", ""))
        rsTemp.Open("SELECT sortenname, Code FROM sorten where aktiv =" & nWahr & " ORDER BY sortenname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                cboSorte.Items.Add(New mytxtItem(IstNull(rsTemp.Fields("sortenname").Value), IstNull(rsTemp.Fields("code").Value)))
                tcbosorten.ComboBox.Items.Add(New mytxtItem(IstNull(rsTemp.Fields("sortenname").Value), IstNull(rsTemp.Fields("code").Value)))
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        'Sorten Klone
        cboSorteKlon.Items.Add(New mytxtItem("", ""))
        rsTemp.Open("SELECT klon, Code FROM klone where aktiv =" & nWahr & " ORDER BY klon", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                cboSorteKlon.Items.Add(New mytxtItem(rsTemp.Fields("klon").Value, rsTemp.Fields("code").Value))
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        'Betriebe
        cboBetrieb.Items.Add(New mytxtItem("", ""))
        cboDwlBetrieb.Items.Add(New mytxtItem("", ""))
        ' Both filter lists start with "Alles" and an empty code, like the blank entries of the
        ' other lists.
        tcboBetriebsfilter.ComboBox.Items.Add(New mytxtItem("Alles", ""))
        tscboWiesenvergleich.ComboBox.Items.Add(New mytxtItem("Alles", ""))
        rsTemp.Open("SELECT firma, Code FROM betriebe where aktiv =" & nWahr & " ORDER BY firma", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                cboBetrieb.Items.Add(New mytxtItem(rsTemp.Fields("firma").Value, rsTemp.Fields("code").Value))
                cboDwlBetrieb.Items.Add(New mytxtItem(rsTemp.Fields("firma").Value, rsTemp.Fields("code").Value))
                tcboBetriebsfilter.ComboBox.Items.Add(New mytxtItem(rsTemp.Fields("firma").Value, rsTemp.Fields("code").Value))
                tscboWiesenvergleich.ComboBox.Items.Add(New mytxtItem(rsTemp.Fields("firma").Value, rsTemp.Fields("code").Value))
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        'Pflanzsystem
        cboPflanzsystem.Items.Add(New mytxtItem("", ""))
        ' The `dwl` lookup tables have no `aktiv` condition, so all their rows are listed.
        rsTemp.Open("SELECT Pflanzsystem, Code FROM dwlPflanzsystem ORDER BY Pflanzsystem", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                cboPflanzsystem.Items.Add(New mytxtItem(rsTemp.Fields("Pflanzsystem").Value, rsTemp.Fields("code").Value))
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        'Bewässerung
        cboBewaesserung.Items.Add(New mytxtItem("", ""))
        rsTemp.Open("SELECT Bewaesserungart, Bewaesserungcode FROM dwlBewaesserung ORDER BY Bewaesserungart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                cboBewaesserung.Items.Add(New mytxtItem(rsTemp.Fields("Bewaesserungart").Value, rsTemp.Fields("Bewaesserungcode").Value))
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        'Unterlage
        cboUnterlage.Items.Add(New mytxtItem("", ""))
        rsTemp.Open("SELECT unterlage, code FROM dwlunterlage ORDER BY unterlage", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                cboUnterlage.Items.Add(New mytxtItem(rsTemp.Fields("unterlage").Value, rsTemp.Fields("code").Value))
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        'Wiesen
        cboWiesenzuordnung.Items.Add(New mytxtItem("", "0"))
        ' This list's blank entry carries code "0", not an empty code like the other blank
        ' entries.
        rsTemp.Open("SELECT wiesenname, Code FROM dwlwiesen ORDER BY wiesenname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                cboWiesenzuordnung.Items.Add(New mytxtItem(rsTemp.Fields("wiesenname").Value, rsTemp.Fields("code").Value))
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        'Wiesenabschnitte
        cboWiesenabNeu.Items.Clear()
        ' Both section lists receive identical items, built from a single pass over the query.
        cboWiesenabAlt.Items.Clear()
        sSQL = "SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Wiesen.Aktiv, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum AS Pflanzjahr"
        sSQL = sSQL & " FROM Wiesen, Wiesenabschnitte, Sorten"
        ' Only the section's own `aktiv` flag is tested. `Wiesen.Aktiv` is selected but not
        ' filtered on, so active sections of inactive meadows are still listed.
        sSQL = sSQL & " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode And Wiesenabschnitte.SortenCode = Sorten.Code and Wiesenabschnitte.aktiv = " & nWahr
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, sorten.sortenname, wiesenabschnitte.Pflanzdatum"
        rsTemp.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do Until rsTemp.EOF = True
                ' The running counter `nZeile` is appended so entries stay distinct even when
                ' meadow, variety and planting date match, for example "Nord/Gala/2015-3" and
                ' "Nord/Gala/2015-4".
                sAnzeige = rsTemp.Fields("Wiesenname").Value & "/" & rsTemp.Fields("sortenname").Value & "/" & rsTemp.Fields("Pflanzjahr").Value & "-" & nZeile
                cboWiesenabNeu.Items.Add(New mytxtItem(sAnzeige, rsTemp.Fields("Code").Value))
                cboWiesenabAlt.Items.Add(New mytxtItem(sAnzeige, rsTemp.Fields("Code").Value))
                nZeile += 1
                rsTemp.MoveNext()
            Loop
        End If
        rsTemp.Close()

        ' Runs last, after every list above has been refilled.
        LoadCombosDwlWiesenab()



    End Sub

End Class
