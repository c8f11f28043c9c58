' Imports product master data into the local Mittel table and runs bulk refreshes of existing
' products. SendMittel takes the fields of one product, gathers a change stamp, the update flags
' from einstellungen, a waiting-period lookup and a unit translation, then inserts or updates the
' matching Mittel row. It then rebuilds that row's ingredient, restriction and reason data through
' helper routines. The two AlleMittelAktualisieren routines build a product query, count its rows,
' and hand the same SQL to MittelAktualisieren. They then reload units and refresh fertilisers
' through frmDuenger. The assignment combo handlers copy the chosen entry into the edit fields.
Imports System.Math
Imports System
Imports System.Drawing.Printing
Imports System.Drawing.Font
Imports C1.Win.C1FlexGrid
Imports ADODB
Imports System.Convert
Imports System.Runtime.InteropServices
Imports C1.C1Schedule
Imports C1.Win.C1Command


Imports System.Drawing.Imaging
Imports System.Web
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports System.IO.Ports
Imports System.Globalization.NumberFormatInfo

Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Upserts one Mittel row keyed by mittelcodevb. The lookups must run before the row is written
    ''' because seinheit is replaced by the local unit code and karenz values come from zwdict. Uses
    ''' the open connection conn throughout.
    ''' </summary>
    Private Sub SendMittel(ByVal scode As String, ByVal Handelsname As String, ByVal Zulassung As String, ByVal mittelcode As String,
    ByVal pflart As String, ByVal dosis As String, ByVal seinheit As String,
   ByVal hersteller As String, ByVal giftklasse As String, ByVal sZulassungsstatus As String, ByVal anmerkung As String,
   ByVal sWdr As String, ByVal baktiv As String, ByVal bherkunft As Boolean, ByVal bienengf As Boolean, ByVal dzugelassenbis As DateTime)
        Dim rs16 As New ADODB.Recordset
        Dim rs17 As New ADODB.Recordset
        Dim keyvalue As Date
        Dim sql17 As String
        Dim bEinheitAkt As Boolean
        Dim karenzstellen As Integer = 0
        Dim karenzbem As String
        karenzbem = ""
        Dim sAktEinheit As String
        sAktEinheit = ""
        Dim sMittelart As String
        Dim bBezeichnungAkt As Boolean = False
        Dim bEinsGrundAkt As Boolean = False
        Dim bDosierungAkt As Boolean = False
        Dim bHinweisAkt As Boolean = False

        ''hier werden einheit und Einsatzmenge für Mittel  aktualiziert 
        Dim zwdict As Dictionary(Of String, String)
        zwdict = New Dictionary(Of String, String)
        ' zwdict drives three later steps, and only when it holds entries: the waiting-period
        ' lookup, the ingredient import and the restriction import.
        zwdict = qryWirkstoffMittel(mittelcode, Handelsname)
        Dim cmd16 As New ADODB.Command
        cmd16.ActiveConnection = conn
        cmd16.CommandText = "Select * from spritzmittel where id = ?"
        ' The declared size stays at least 1, so an empty or Nothing code still yields a valid
        ' parameter, and If turns Nothing into an empty string.
        cmd16.Parameters.Append(cmd16.CreateParameter("id", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(mittelcode)), If(mittelcode, "")))
        rs16.Open(cmd16, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rs16.EOF And Not rs16.BOF Then
            ' When no spritzmittel row matches, keyvalue keeps its default Date value, and that
            ' value is still written to LastChange below.
            keyvalue = rs16.Fields("last_change").Value
        End If
        rs16.Close()
        '' einheiten aktualisieren 
        rs16.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rs16.EOF And Not rs16.BOF Then
            ' These flags only matter when bherkunft is False. If einstellungen is empty they all
            ' stay False, and bBezeichnungAkt is then False as well because it is only set to True
            ' here.
            bEinheitAkt = IstNullB(rs16.Fields("einheitakt").Value)
            bEinsGrundAkt = IstNullB(rs16.Fields("einsatzgrundakt").Value)
            bDosierungAkt = IstNullB(rs16.Fields("dosierungakt").Value)
            bBezeichnungAkt = True
            bHinweisAkt = IstNullB(rs16.Fields("hinweisakt").Value)
        End If
        rs16.Close()
        If zwdict.Count > 0 Then
            ' Requires the key Wartefrist_001_1 with at least three |-separated parts, and the
            ' third part is the lookup code; for example "a|b|X" looks up code X. Quotes are
            ' doubled for the SQL literal.
            rs16.Open("select * from dwlkarenzzupositivliste where code = '" + Replace(zwdict("Wartefrist_001_1").Split("|")(2), "'", "''") + "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rs16.EOF And Not rs16.BOF Then
                ' Without a matching row the waiting period stays 0 and the note stays empty, and
                ' both are still written to the product.
                karenzstellen = IstNullN(rs16.Fields("tage").Value)
                karenzbem = IstNull(rs16.Fields("zusatz").Value)

            End If
            rs16.Close()
        End If
        ' Translates the association unit code into the local unit code. If nothing matches,
        ' seinheit and sAktEinheit both become empty, and those empty values are what later get
        ' stored and passed on.
        rs16.Open("Select * from einheiten where verbandcode ='" + Replace(seinheit, "'", "''") + "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
        If Not rs16.EOF And Not rs16.BOF Then
            seinheit = rs16.Fields("code").Value
            sAktEinheit = rs16.Fields("bezeichnung").Value
        Else
            seinheit = ""
        End If
        rs16.Close()


        ' Maps the incoming pflart to the local Mittelart: 1 gives 2, 2 gives 1, 4 gives 9, 9
        ' gives 12, 11 gives 8, and anything else, including non-numeric input, gives 1. For
        ' example, pflart "9" stores Mittelart 12.
        If IstNullN(pflart) = 1 Then
            sMittelart = 2
        ElseIf IstNullN(pflart) = 2 Then
            sMittelart = 1
        ElseIf IstNullN(pflart) = 4 Then
            sMittelart = 9
        ElseIf IstNullN(pflart) = 9 Then
            sMittelart = 12
        ElseIf IstNullN(pflart) = 11 Then
            sMittelart = 8
        Else
            sMittelart = 1
        End If
        ' Only rows whose Mittelart is 1, 2, 8, 9, 10, 11 or 12 are matched. A row with the same
        ' mittelcodevb but another Mittelart is not found, so a new row is added.
        sql17 = "select * from mittel where mittelcodevb ='" & Replace(mittelcode, "'", "''") & "' and (Mittelart = '1' OR Mittelart = '2' OR Mittelart = '8' OR Mittelart = '9' OR Mittelart = '10' OR Mittelart = '11' OR Mittelart = '12')"
        rs16.Open(sql17, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs16.EOF And rs16.BOF Then
            ' New rows get the key "M_" plus the passed scode.
            rs16.AddNew()
            rs16.Fields("Code").Value = "M_" + scode
        End If
        ' Reading the key back means scode holds the real row key whether the row was found or
        ' added, and the deletes and imports below depend on that.
        scode = rs16.Fields("code").Value
        ' If there is no registration number, the association code is stored in its place.
        If Not Zulassung = "" Then
            rs16.Fields("Handelsregisternr").Value = Zulassung
        Else
            rs16.Fields("Handelsregisternr").Value = mittelcode
        End If

        rs16.Fields("mittelcodevb").Value = mittelcode
        rs16.Fields("LastChange").Value = keyvalue
        rs16.Fields("Mittelart").Value = sMittelart
        ' Without bherkunft, only the fields whose flag is set are overwritten. The dose is
        ' written only when it is above 0, so a zero or non-numeric dose keeps the stored amounts.
        ' With bherkunft, every one of these fields is overwritten unconditionally, even with a
        ' zero dose or an empty unit.
        If bherkunft = False Then

            If bBezeichnungAkt = True Then
                rs16.Fields("Bezeichnung").Value = Handelsname
            End If
            If bDosierungAkt = True Then
                If IstNullN(dosis) > 0 Then

                    rs16.Fields("Einsatzmenge_hl").Value = IstNullN(dosis)

                    ' The per-hectare amount is 15 times the per-hectolitre dose, e.g. 0.2 gives
                    ' 3, as in the bherkunft branch.
                    rs16.Fields("Einsatzmenge_ha").Value = IstNullN(dosis) * 15
                End If

            End If

            If bEinheitAkt = True Then
                rs16.Fields("Einheitnr").Value = seinheit
            End If
            If bHinweisAkt = True Then
                rs16.Fields("hinweise").Value = anmerkung
            End If
        Else
            rs16.Fields("Einsatzmenge_hl").Value = IstNullN(dosis)
            rs16.Fields("Einsatzmenge_ha").Value = IstNullN(dosis) * 15
            rs16.Fields("Einheitnr").Value = seinheit
            rs16.Fields("Bezeichnung").Value = Handelsname
            rs16.Fields("hinweise").Value = anmerkung
        End If

        ' These fields are written on every call, whatever the flags.
        rs16.Fields("Pflart").Value = pflart
        rs16.Fields("zulassungsstatus").Value = sZulassungsstatus
        rs16.Fields("Karenzzeit").Value = karenzstellen
        rs16.Fields("KarenzBesch").Value = karenzbem
        rs16.Fields("Wiedereintritt").Value = sWdr
        rs16.Fields("Giftklasse").Value = giftklasse
        rs16.Fields("hersteller").Value = hersteller
        rs16.Fields("bienengefahr").Value = bienengf
        rs16.Fields("zugelassenbis").Value = dzugelassenbis
        rs16.Fields("aktiv").Value = baktiv
        rs16.Update()
        rs16.Close()
        ' The ingredient and nutrient rows are cleared before the reimport. When zwdict is empty
        ' they are deleted and not refilled.
        conn.Execute("delete from mittelwirkstoffe where mittelnr ='" + Replace(scode, "'", "''") + "'")
        conn.Execute("delete from mittelnaehrstoffe where mittelnr ='" + Replace(scode, "'", "''") + "'")

        '''' Wirkstoffimport  
        If zwdict.Count > 0 Then
            WirkstoffimportAktMittel(mittelcode, scode, zwdict)
            EinschraenkImportAktMittel(mittelcode, scode, Handelsname, zwdict)
        End If

        ''''Einsatzgruende
        If bEinsGrundAkt Then
            EinsatzgrundImportAktMittelNew(mittelcode, scode, zwdict)
            EinsatzgrundinBuchungAusbessern(scode)
        End If
        ''Einheit anpassen
        If bEinheitAkt = True Then

            ' Passes the unit name found by the lookup, which is empty if the unit code had no
            ' match.
            EinheitinBuchungAusbessern(scode, sAktEinheit)
        End If

    End Sub

    Private Sub cboZuordnung_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboZuordnung.KeyUp
        If cboZuordnung.SelectedIndex = 0 Then
        End If

    End Sub

    ''' <summary>
    ''' Refreshes only products booked in nWirtschaftsJahr that are linked to an association code,
    ''' then checks that year's bookings for products without a unit.
    ''' </summary>
    Private Sub AlleMittelAktualisierenJahr()
        Dim Aktiv As Integer = 1
        Dim i_anzahlmittel As Integer
        Dim rs14 As ADODB.Recordset
        Dim Zeichnung As String
        Dim sql As String = ""
        Zeichnung = ""
        i_anzahlmittel = 0
        rs14 = New ADODB.Recordset
        ' Aktiv is not used in this query and only goes to loadCboEinheiten. With sAccess = 1 it
        ' is -1, matching how Access stores True.
        If sAccess = 1 Then
            Aktiv = -1
        Else
            Aktiv = 1
        End If
        sql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.MittelcodeVB, Mittel.aktiv"
        sql = sql + " FROM ((BuchungMittel INNER JOIN"
        sql = sql + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sql = sql + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' Compared with SendMittel, Mittelart 5 and an empty Mittelart are also accepted here. The
        ' GROUP BY returns each product once even when it is booked many times.
        sql = sql + " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sql = sql + " Mittel.Mittelart = '2' OR"
        sql = sql + " Mittel.Mittelart = '8' OR"
        sql = sql + " Mittel.Mittelart = '9' OR"
        sql = sql + " Mittel.Mittelart = '10' OR"
        sql = sql + " Mittel.Mittelart = '11' OR"
        sql = sql + " Mittel.Mittelart = '5' OR"
        sql = sql + " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') and mittel.mittelcodevb <> ''"
        sql = sql + " GROUP BY Mittel.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.MittelcodeVB, Mittel.aktiv"
        sql = sql + " ORDER BY Mittel.Bezeichnung"
        If MsgBox("Wollen Sie die Mittel/Blattdünger aktualisieren ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Mittel/Blattdünger aktualisieren") = vbCancel Then
            Exit Sub
        End If

        rs14.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs14.EOF And rs14.BOF Then
            MsgBox("Es sind keine Mittel zum Aktualisieren vorhanden !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Mittel aktualisieren")
            rs14.Close()
            Exit Sub
        End If
        ' The loop runs at least once, which is fine because the empty case has already returned.
        ' The count is only shown to the user, and MittelAktualisieren runs the same SQL again.
        Do

            i_anzahlmittel = i_anzahlmittel + 1
            rs14.MoveNext()

        Loop Until rs14.EOF
        MsgBox("Im aktuellen Wirtschaftsjahr wurden insgesamt " & i_anzahlmittel & " Mittel/Blattdünger verwendet, welche jetzt aktualisiert werden !", MsgBoxStyle.Information, "Aktualisieren")
        rs14.Close()
        ' A False result stops here, so units, stock units, combos and fertilisers are left
        ' untouched.
        If Not MittelAktualisieren(sql) Then Exit Sub

        loadCboEinheiten(Aktiv)
        EinheitenLagerAktualisieren()

        MsgBox("Aktualisierung aller Mittel/Blattdünger erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Mittelaktualisierung")
        loadalldwlcombos()

        ' Whether frmduenger was already open or is created here, the fertiliser refresh runs and
        ' the form is closed afterwards.
        If Not FindForms("frmduenger") Then
            fDuenger = New frmDuenger
            fDuenger.AlleDuengerAktualisieren()
            fDuenger.Close()
        Else
            fDuenger.AlleDuengerAktualisieren()
            fDuenger.Close()
        End If
        ' Finds products used in this year's bookings with BuchungsartCode 1, 2 or 6 and gap set
        ' that have an empty or NULL unit. IstTrue supplies the database-specific literal for
        ' True.
        sql = "SELECT Einheiten.Bezeichnung, Mittel.Bezeichnung AS Produkt, Mittel.Code, MittelArt.Mittelart, Mittel.aktiv"
        sql = sql + " FROM ((((Buchung INNER JOIN"
        sql = sql + " BuchungMittel ON Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungMittel.Buchungsnr) INNER JOIN"
        sql = sql + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sql = sql + " Einheiten ON Mittel.Einheitnr = Einheiten.Code) INNER JOIN"
        sql = sql + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sql = sql + " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.BuchungsartCode = '1' OR"
        sql = sql + " Buchung.BuchungsartCode = '2' OR"
        sql = sql + " Buchung.BuchungsartCode = '6') AND (Buchung.gap = " + IstTrue(True) + ") AND (Mittel.Einheitnr = '' OR"
        sql = sql + " Mittel.Einheitnr IS NULL)"
        sql = sql + " GROUP BY Einheiten.Bezeichnung, Mittel.Bezeichnung, Mittel.Code, MittelArt.Mittelart, Mittel.aktiv"
        rs14.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' Any such row triggers the warning and the list for the year.
        If Not rs14.EOF And Not rs14.BOF Then
            MsgBox("Es gbit Mittel ohne Einheit in den Stammdaten", vbCritical, "Mittel ohne Angabe der Einheit")
            showmittelohneEinheit(nWirtschaftsJahr)
        End If
        rs14.Close()
    End Sub

    ''' <summary>
    ''' Refreshes every active product linked to an association code, whether or not it was booked.
    ''' Unlike the yearly variant, it skips EinheitenLagerAktualisieren, loadalldwlcombos and the
    ''' missing-unit check. The count message still mentions the current year.
    ''' </summary>
    Private Sub AlleMittelAktualisierenTotal()
        Dim Aktiv As Integer = 1
        Dim i_anzahlmittel As Integer
        Dim rs14 As ADODB.Recordset
        Dim Zeichnung As String
        Dim sql As String = ""
        Zeichnung = ""
        i_anzahlmittel = 0
        rs14 = New ADODB.Recordset
        If sAccess = 1 Then
            Aktiv = -1
        Else
            Aktiv = 1
        End If
        sql = "SELECT Mittel.Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.MittelcodeVB, Mittel.aktiv"
        sql = sql + " FROM (MittelArt RIGHT OUTER JOIN"
        sql = sql + " Mittel ON MittelArt.Code = Mittel.Mittelart)"
        ' Here Aktiv does filter the rows: -1 under Access and 1 otherwise.
        sql = sql + " WHERE (Mittel.aktiv = " & Aktiv & ") AND"
        sql = sql + " (Mittel.Mittelart = '1' OR"
        sql = sql + " Mittel.Mittelart = '2' OR"
        sql = sql + " Mittel.Mittelart = '8' OR"
        sql = sql + " Mittel.Mittelart = '9' OR"
        sql = sql + " Mittel.Mittelart = '10' OR"
        sql = sql + " Mittel.Mittelart = '11' OR"
        sql = sql + " Mittel.Mittelart = '5' OR"
        sql = sql + " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') and mittel.mittelcodevb <> ''"
        sql = sql + " GROUP BY Mittel.Mittelart, Mittel.Code, Mittel.Bezeichnung, Mittel.MittelcodeVB, Mittel.aktiv"
        sql = sql + " ORDER BY Mittel.Bezeichnung"
        If MsgBox("Wollen Sie die Mittel/Blattdünger aktualisieren ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Mittel/Blattdünger aktualisieren") = vbCancel Then
            Exit Sub
        End If

        rs14.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs14.EOF And rs14.BOF Then
            MsgBox("Es sind keine Mittel zum Aktualisieren vorhanden !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Mittel aktualisieren")
            rs14.Close()
            Exit Sub
        End If
        Do

            i_anzahlmittel = i_anzahlmittel + 1
            rs14.MoveNext()

        Loop Until rs14.EOF
        MsgBox("Im aktuellen Wirtschaftsjahr wurden insgesamt " & i_anzahlmittel & " Mittel/Blattdünger verwendet, welche jetzt aktualisiert werden !", MsgBoxStyle.Information, "Aktualisieren")
        rs14.Close()
        If Not MittelAktualisieren(sql) Then Exit Sub

        loadCboEinheiten(Aktiv)


        MsgBox("Aktualisierung aller Mittel/Blattdünger erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Mittelaktualisierung")

        If Not FindForms("frmduenger") Then
            fDuenger = New frmDuenger
            fDuenger.AlleDuengerAktualisieren()
            fDuenger.Close()
        Else
            fDuenger.AlleDuengerAktualisieren()
            fDuenger.Close()
        End If
    End Sub

    ''' <summary>
    ''' Selecting the first entry changes nothing, and any other entry fills the fields from that
    ''' selection.
    ''' </summary>
    Private Sub cboZuordnung_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZuordnung.SelectedIndexChanged
        If cboZuordnung.SelectedIndex = 0 Then
        Else
            mittelzuordnung()
        End If
    End Sub

    ''' <summary>
    ''' Fills the edit fields from the selected mytxtItem, where mysData supplies the code and
    ''' mysShowText the name. Only when cbomittelart is at index 2 is the code also copied into
    ''' txtZulassungsnr. With no selection, that case clears only txtZulassungsnr and leaves the
    ''' label as it was, while the other case resets only the label.
    ''' </summary>
    Private Sub mittelzuordnung()
        Dim rs As New ADODB.Recordset
        Dim obj As mytxtItem

        If cbomittelart.SelectedIndex = 2 Then ' Kodex
            If cboZuordnung.SelectedIndex > -1 Then
                obj = cboZuordnung.SelectedItem
                txtZulassungsnr.Text = obj.mysData
                lblMittelKodex.Text = "Verbandcode: " & obj.mysData
                txtMittel.Text = obj.mysShowText
            Else
                txtZulassungsnr.Text = ""
            End If

        Else
            If cboZuordnung.SelectedIndex > -1 Then
                obj = cboZuordnung.SelectedItem
                lblMittelKodex.Text = "Verbandcode: " & obj.mysData
                txtMittel.Text = obj.mysShowText
            Else
                lblMittelKodex.Text = "Verbandcode: "
            End If
        End If
    End Sub


End Class
