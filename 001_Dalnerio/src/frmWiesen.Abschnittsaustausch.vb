' Adds meadows from the dwlwiesen table into the wiesen table, copies booking lines from one
' meadow section to another, rescales herbicide areas, and toggles selections in a download grid.
' Every database step uses ADODB recordsets on the shared connection conn, and each method opens
' and closes its own recordsets. The section exchange runs its passes in a fixed order: it inserts
' lines for the new section, then refreshes gesamthl, then the mean quantities, then the total
' areas. The mean-quantity pass selects and reads the gesamthl values that the pass before it has
' just written, so this order must hold. Date filters follow the sAccess switch, and all booking
' queries are limited to the current nWirtschaftsJahr.
Imports ADODB
Imports C1.C1Zip
Imports C1.Win.C1FlexGrid

Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has two modes. With an empty swcode it reads the meadow from cboWiesenzuordnung and reports
    ''' the result in message boxes. With a code given it runs silently. Index 0 is rejected like no
    ''' selection, so a selection at index 0 shows the warning and writes nothing.
    ''' </summary>
    Private Sub wiesenhinzufuegen(ByVal swcode As String)
        Dim rs As Recordset = New Recordset
        Dim bresult As Boolean
        Dim txtItem As mytxtItem
        Dim sKgNr As String
        Dim sparznr As String
        Dim sKultur As String = ""
        ' Taken before swcode is overwritten from the combo, so the message step below still knows
        ' that the caller passed an empty code.
        Dim bAuswahl As Boolean = (swcode = "")
        sKgNr = ""
        sparznr = ""
        ' Stays True when no dwlwiesen row matches the code, so in that case the interactive path
        ' shows the success message and calls FindWiese.
        bresult = True

        If swcode = "" Then
            If cboWiesenzuordnung.SelectedIndex <= 0 Then
                MsgBox("Bitte wählen Sie zuerst eine Wiese aus dem Zuordnungsfeld aus !", MsgBoxStyle.Critical, "Wiese auswählen")
                Exit Sub
            End If
            txtItem = cboWiesenzuordnung.SelectedItem
            swcode = txtItem.mysData
            sKultur = txtItem.mysShowText
        End If

        ' Apostrophes are doubled so a code that contains one stays inside the SQL literal. Only
        ' the first matching row is used.
        rs.Open("Select * from dwlwiesen where code ='" + Replace(swcode, "'", "''") + "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            ' Parcel number and KG are looked up from the source code, then passed to
            ' NeueWieseInsert together with that row's name, area and id.
            sparznr = GetParznrWiese(rs.Fields("code").Value)
            sKgNr = GetKGWiese(rs.Fields("code").Value)
            bresult = NeueWieseInsert(sparznr, sKgNr, rs.Fields("Code").Value, rs.Fields("wiesenname").Value, rs.Fields("gesamtflaeche").Value, rs.Fields("wieseid").Value)
        End If
        rs.Close()
        If bAuswahl Then
            If bresult = False Then
                MsgBox("Wiese: " & sKultur & " wurde nicht hinzugefügt !", MsgBoxStyle.Critical, "Fehler beim Hinzufügen der Wiese")
            Else
                MsgBox("Wiese: " & sKultur & " erfolgreich hinzugefügt !", MsgBoxStyle.Information, "Wiese hinzufügen")
                Call FindWiese()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when a new wiesen row has been written. It returns False when a wiesen row
    ''' already has grundstuecksnr equal to code. When dwlwiesen has no rows at all, neither
    ''' assignment runs and the function returns the default False. The dwlwiesen recordset is
    ''' opened only to test whether that table has any rows.
    ''' </summary>
    Private Function NeueWieseInsert(ByVal sparz As String, ByVal skg As String, ByVal code As String, ByVal WName As String, ByVal gflaeche As String, ByVal wieseid As String) As Boolean
        Dim rsmodules As ADODB.Recordset = New ADODB.Recordset
        Dim rsmtemp As ADODB.Recordset = New ADODB.Recordset

        rsmodules.Open("select * from dwlwiesen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rsmodules.EOF = False And rsmodules.BOF = False Then

            ' The source meadow's code is matched against grundstuecksnr, because the insert below
            ' stores that code there. The new row's own code is the wieseid.
            rsmtemp.Open("Select * from wiesen where grundstuecksnr ='" & Replace(code, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rsmtemp.EOF = False And rsmtemp.BOF = False Then
                MsgBox(WName & " schon vorhanden ", MsgBoxStyle.Information, "Wiese hinzufügen")
                NeueWieseInsert = False
                rsmtemp.Close()

            Else
                rsmtemp.AddNew()
                ' An empty or null wieseid is replaced by a new GUID, so the inserted row always
                ' gets a code value.
                If IstNull(wieseid) = "" Then
                    wieseid = CreateGUID()
                End If
                rsmtemp.Fields("code").Value = wieseid
                rsmtemp.Fields("grundstuecksnr").Value = code
                rsmtemp.Fields("Gesamtflaeche").Value = IstNullN(gflaeche)
                rsmtemp.Fields("wiesenname").Value = WName
                ' -1 is how VB and Access store True; cmdCalcHfl_Click uses the same value when it
                ' filters on aktiv for Access.
                rsmtemp.Fields("aktiv").Value = -1
                rsmtemp.Fields("Parzellen").Value = sparz
                rsmtemp.Fields("KG").Value = skg
                rsmtemp.Update()
                rsmtemp.Close()
                NeueWieseInsert = True
            End If

        Else


        End If
        rsmodules.Close()

    End Function

    ''' <summary>
    ''' When the new-page event fires, registers the report variable Kultur. Its value is the text
    ''' of the selected culture filter, or "Alle Kulturen" when index 0 or nothing (-1) is selected.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(sender As Object, e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage

        Dim myItem As mytxtItem
        Dim swzname As String = ""

        If cboDruckenKulturfilter.SelectedIndex > 0 Then
            myItem = cboDruckenKulturfilter.SelectedItem
            swzname = myItem.mysShowText
        Else
            swzname = "Alle Kulturen"
        End If

        LL.Variables.Add("Kultur", swzname, evrilix.ListLabel13.LlFieldType.Text)

    End Sub

    ''' <summary>
    ''' For every booking line of the current year whose booking date lies in the picker range and
    ''' that references the old section, adds a line for the new section to the same booking. The
    ''' new line carries the new section's own area, herbicide area, water quantity and culture
    ''' name. The old lines are not changed or removed.
    ''' </summary>
    Private Sub cmdAustauschWA_Click(sender As Object, e As EventArgs) Handles cmdAustauschWA.Click
        Dim item As mytxtItem
        Dim neuwa As String = ""
        Dim bisherigewa As String = ""
        Dim sbuchungdat As Date
        Dim nBuchungsnr As Integer
        Dim rsdata As New ADODB.Recordset
        Dim rsb As ADODB.Recordset, rswa As ADODB.Recordset
        Dim sKgKultur As String
        Dim skultur As String
        Dim sSortenname As String
        Dim nzeile As Integer
        Dim sSelectBuchung As String = ""

        bisherigewa = ""
        neuwa = ""

        ' Here index 0 is a valid choice; only -1, meaning nothing is selected, leaves the code
        ' empty.
        If cboWiesenabAlt.SelectedIndex > -1 Then
            item = cboWiesenabAlt.SelectedItem
            bisherigewa = item.mysData
        Else
            bisherigewa = ""
        End If
        If cboWiesenabNeu.SelectedIndex > -1 Then
            item = cboWiesenabNeu.SelectedItem
            neuwa = item.mysData
        Else
            neuwa = ""
        End If

        If neuwa = "" Or bisherigewa = "" Then
            MsgBox("Bitte kontrollieren Sie, ob beide Felder ausgewählt wurden ?", MsgBoxStyle.Question, "Fehler")
            Exit Sub

        End If

        rsb = New ADODB.Recordset

        rswa = New ADODB.Recordset
        Dim nWassermenge As Single
        Dim nMarkFlaeche As Single
        Dim nHerbFlaeche As Single

        nWassermenge = 0
        nMarkFlaeche = 0
        nHerbFlaeche = 0

        sKgKultur = ""
        skultur = ""
        sSortenname = ""

        rsb.Open("Select * from wiesenabschnitte where code ='" & Replace(neuwa, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' If the new section code is not found, all amounts stay 0 and the names stay empty, and
        ' the copied lines are still inserted with these values.
        If rsb.EOF = False And rsb.BOF = False Then
            nWassermenge = rsb.Fields("wassermenge").Value
            ' Area choice: when markflaeche converts to False, Flaeche is used, otherwise
            ' bruttoflaeche. Example: markflaeche False, Flaeche 1.2, bruttoflaeche 1.4 gives
            ' nMarkFlaeche 1.2.
            If CBool(IstNullB(rsb.Fields("markflaeche").Value)) = False Then
                nMarkFlaeche = rsb.Fields("Flaeche").Value

            Else
                nMarkFlaeche = rsb.Fields("bruttoflaeche").Value
            End If

            nHerbFlaeche = rsb.Fields("herbizidflaeche").Value

            'suche nach Anbaukulturen dort
            rswa.Open("select * from sorten where code ='" & rsb.Fields("Sortencode").Value & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If rswa.EOF = False And rswa.BOF = False Then
                sSortenname = rswa.Fields("Sortenname").Value

            End If
            rswa.Close()

            rswa.Open("select * from kulturen where code ='" & rsb.Fields("kulturcode").Value & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If rswa.EOF = False And rswa.BOF = False Then
                skultur = rswa.Fields("kulturname").Value
            End If
            rswa.Close()

        End If
        rsb.Close()
        sKgKultur = skultur & "/" & sSortenname 'Kultur kg
        nBuchungsnr = 0
        Dim rsz As ADODB.Recordset = New ADODB.Recordset
        nzeile = 0
        sSelectBuchung = "SELECT Buchung.Buchungsdatum, BuchungWiesenabschnitte.Code, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche, BuchungWiesenabschnitte.Herbizidflaeche, "
        sSelectBuchung += " BuchungWiesenabschnitte.Pflanzjahr, BuchungWiesenabschnitte.KulturSorte, BuchungWiesenabschnitte.Buchungsnr, BuchungWiesenabschnitte.Wirtschaftsjahr, BuchungWiesenabschnitte.hl,"
        sSelectBuchung += " BuchungWiesenabschnitte.zeile, BuchungWiesenabschnitte.Verbandcode"
        sSelectBuchung += " FROM (BuchungWiesenabschnitte INNER JOIN"
        sSelectBuchung += " Buchung ON BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"

        ' With sAccess = 1 the query uses Access date syntax, otherwise SQL Server syntax. Style
        ' 104 parses dd.mm.yyyy, so the pickers' dates are written in that form. BETWEEN
        ' includes both ends, and only the current nWirtschaftsJahr is searched.
        If sAccess = 1 Then
            sSelectBuchung += " WHERE (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(bisherigewa, "'", "''") & "') AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dtStartdatum.Value & "') AND datevalue('" & dtEnddatum.Value & "')) AND (Buchung.wirtschaftsjahr =" & nWirtschaftsJahr & ")"
        Else
            sSelectBuchung += " WHERE (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(bisherigewa, "'", "''") & "') AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtStartdatum.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtEnddatum.Value) & "', 104)) AND (Buchung.wirtschaftsjahr =" & nWirtschaftsJahr & ")"

        End If

        ' Each row of the join is one booking line of the old section; a booking with two such
        ' lines is visited twice.
        rsdata.Open(sSelectBuchung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rsdata.EOF = False And rsdata.BOF = False Then
            Do

                nBuchungsnr = rsdata.Fields("buchungsnr").Value
                'buchungsdatum
                rsz.Open("Select * from buchung where buchungsnr =" & nBuchungsnr & " and wirtschaftsjahr =" & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If rsz.EOF = False And rsz.BOF = False Then
                    sbuchungdat = rsz.Fields("buchungsdatum").Value
                End If
                rsz.Close()

                nzeile = rsdata.Fields("zeile").Value
                ' The new line is numbered one past the old one, so an old zeile 3 gives 4.
                ' insertWADaten skips bookings that already have a line for the new section, so
                ' running the exchange again adds no duplicates.
                Call insertWADaten(nBuchungsnr, nWirtschaftsJahr, nzeile + 1, neuwa, nMarkFlaeche, nHerbFlaeche, skultur, nWassermenge)
                ' Called once per matched old line, including when insertWADaten added nothing.
                Call Verbandcodeinsert(sbuchungdat, nBuchungsnr)

                rsdata.MoveNext()
            Loop Until rsdata.EOF = True
        End If

        rsdata.Close()
        'Gesamthl Buchungssatz updaten
        sSelectBuchung = "Select * from Buchung"

        ' Gesamthl pass over bookings of type 2 or 6 in the same range. The dynamic cursor lets
        ' each row be updated in place while the loop moves forward.
        If sAccess = 1 Then
            sSelectBuchung += " WHERE (BuchungsartCode  = '2' or BuchungsartCode  ='6') AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dtStartdatum.Value & "') AND datevalue('" & dtEnddatum.Value & "')) AND (wirtschaftsjahr =" & nWirtschaftsJahr & ")"
        Else
            sSelectBuchung += " WHERE (BuchungsartCode  = '2' or BuchungsartCode  ='6') AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtStartdatum.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtEnddatum.Value) & "', 104)) AND (wirtschaftsjahr =" & nWirtschaftsJahr & ")"

        End If
        rsdata.Open(sSelectBuchung, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        If rsdata.EOF = False And rsdata.BOF = False Then
            Do
                rsdata.Fields("gesamthl").Value = CalcGesamthl(rsdata.Fields("buchungsnr").Value, rsdata.Fields("Wirtschaftsjahr").Value)
                rsdata.Update()
                rsdata.MoveNext()
            Loop Until rsdata.EOF = True
        End If
        rsdata.Close()

        'Mittelmenge
        sSelectBuchung = "Select * from Buchung"
        ' Mean-quantity pass: skips types 8, 3 and 4 and any booking whose gesamthl is 0, using
        ' the values the previous pass has just stored. Nothing is written back through this
        ' recordset.
        If sAccess = 1 Then
            sSelectBuchung += " WHERE (gesamthl > 0) and (BuchungsartCode  <> '8' and BuchungsartCode  <> '3' and BuchungsartCode  <> '4') AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dtStartdatum.Value & "')  AND datevalue('" & dtEnddatum.Value & "')) AND (wirtschaftsjahr =" & nWirtschaftsJahr & ")"
        Else
            sSelectBuchung += " WHERE (gesamthl > 0) and (BuchungsartCode  <> '8' and BuchungsartCode  <> '3' and BuchungsartCode  <> '4') AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtStartdatum.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtEnddatum.Value) & "', 104)) AND (wirtschaftsjahr =" & nWirtschaftsJahr & ")"

        End If
        rsdata.Open(sSelectBuchung, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rsdata.EOF = False And rsdata.BOF = False Then
            Do
                CalcMittelmenge(rsdata.Fields("gesamthl").Value, rsdata.Fields("buchungsnr").Value, rsdata.Fields("Wirtschaftsjahr").Value)
                rsdata.MoveNext()
            Loop Until rsdata.EOF = True
        End If
        rsdata.Close()

        'Gesamtflaechen aktualisieren
        sSelectBuchung = "Select * from Buchung"
        ' Total-area pass for types 2, 5, 6, 7 and 8. Each row's gesamtflaeche is overwritten with
        ' CalcGesamtflaeche for that booking.
        If sAccess = 1 Then
            sSelectBuchung += " WHERE (BuchungsartCode  = '2' or BuchungsartCode  = '5' or BuchungsartCode  = '6' or BuchungsartCode  = '7' or BuchungsartCode  = '8') AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dtStartdatum.Value & "')  AND datevalue('" & dtEnddatum.Value & "')) AND (wirtschaftsjahr =" & nWirtschaftsJahr & ")"
        Else
            sSelectBuchung += " WHERE (BuchungsartCode  = '2' or BuchungsartCode  = '5' or BuchungsartCode  = '6' or BuchungsartCode  = '7' or BuchungsartCode  = '8') AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtStartdatum.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtEnddatum.Value) & "', 104)) AND (wirtschaftsjahr =" & nWirtschaftsJahr & ")"

        End If
        rsdata.Open(sSelectBuchung, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        If rsdata.EOF = False And rsdata.BOF = False Then
            Do
                rsdata.Fields("gesamtflaeche").Value = CalcGesamtflaeche(rsdata.Fields("buchungsnr").Value, rsdata.Fields("Wirtschaftsjahr").Value)
                rsdata.Update()
                rsdata.MoveNext()
            Loop Until rsdata.EOF = True
        End If
        rsdata.Close()

        MsgBox("Einfügen WA erfolgreich abgeschlossen !", MsgBoxStyle.Information, "WA-Einfügen")

    End Sub

    ''' <summary>
    ''' Inserts a line only when the booking has no line for this section yet. Wirtschaftsjahr is
    ''' written from nWirtschaftsJahr, which is the same value that cmdAustauschWA_Click passes as
    ''' nWnr.
    ''' </summary>
    Private Sub insertWADaten(ByVal buchnr As Integer, ByVal nWnr As Integer, ByVal zeile As Integer, ByVal wacodeneu As String, ByVal wafl As Single, ByVal wahfl As Single, ByVal kultursorte As String, ByVal wahl As Single)
        Dim rsbr As New ADODB.Recordset
        rsbr.Open("Select * from buchungwiesenabschnitte where buchungsnr =" & buchnr & " and wirtschaftsjahr =" & nWnr & " and wiesenabschnittcode ='" & Replace(wacodeneu, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsbr.EOF = True And rsbr.BOF = True Then
            rsbr.AddNew()
            rsbr.Fields("Code").Value = CreateGUID()
            rsbr.Fields("Buchungsnr").Value = buchnr
            rsbr.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
            rsbr.Fields("Zeile").Value = zeile
            rsbr.Fields("wiesenabschnittcode").Value = wacodeneu
            rsbr.Fields("Flaeche").Value = wafl
            rsbr.Fields("HerbizidFlaeche").Value = wahfl
            rsbr.Fields("KulturSorte").Value = kultursorte
            rsbr.Fields("hl").Value = wahl
            rsbr.Update()
        End If
        rsbr.Close()
    End Sub

    ''' <summary>
    ''' After confirmation, sets herbizidflaeche to flaeche times the entered percentage for every
    ''' section whose gap and aktiv are both true. Example: input "10" gives 0.1, so flaeche 2.5
    ''' becomes herbizidflaeche 0.25. Earlier herbicide values are overwritten, not adjusted.
    ''' </summary>
    Private Sub cmdCalcHfl_Click(sender As Object, e As EventArgs) Handles cmdCalcHfl.Click

        Dim rswiesenabschnitt As New ADODB.Recordset
        Dim sProzentWert As String
        Dim nProzentwert As Single = 0
        Dim sGap As String = "-1"
        sProzentWert = ""

        If MsgBox("Sind Sie sicher, dass Sie die Herbizidfläche für jeden Wiesenabschnitt ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändern Herbizidfläche") = MsgBoxResult.No Then

            Exit Sub

        End If

        sProzentWert = InputBox("Bitte geben Sie den prozentuellen Wert im Verhältnis zur Nettofläche an, welcher als Berechnungsgrundlage benutzt werden soll. Denn Wert ohne Prozentzeichen eingeben !", "Prozentwert", "10")

        ' Cancel in InputBox returns an empty string, which IsNumeric rejects, so cancelling ends
        ' here with the error message.
        If IsNumeric(sProzentWert) = False Then
            MsgBox("Bitte überprüfen Sie die Eingabe des Prozentwertes für die Berechnung der Herbizidwerte !", MsgBoxStyle.Critical, "Kontrolle Prozentsatz")
            Exit Sub
        End If

        nProzentwert = CDbl(sProzentWert) / 100

        ' True is stored as -1 in Access and as 1 in an SQL Server bit column; the same literal
        ' filters both gap and aktiv.
        If sAccess = 1 Then
            sGap = "-1"
        Else
            sGap = "1"
        End If

        rswiesenabschnitt.Open("Select * from wiesenabschnitte where gap = " & sGap & " and aktiv = " & sGap, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rswiesenabschnitt.EOF = False And rswiesenabschnitt.BOF = False Then
            Do
                rswiesenabschnitt.Fields("herbizidflaeche").Value = IstNullN(rswiesenabschnitt.Fields("flaeche").Value) * nProzentwert
                rswiesenabschnitt.Update()
                rswiesenabschnitt.MoveNext()
            Loop Until rswiesenabschnitt.EOF = True
        End If
        rswiesenabschnitt.Close()

        MsgBox("Berechnung abgeschlossen", MsgBoxStyle.Information, "Berechnung Herbizidfläche")
        ' Called only after every matching row has been updated.
        Call FindWiesenabschnitt("")

    End Sub

    ''' <summary>
    ''' Toggles column 5 of the clicked row between -1 (selected) and 0. Row 0 and below are
    ''' ignored. The grid's selections are saved through SelectionSaveWeb after each change.
    ''' </summary>
    Private Sub grdVergleichDownload_Click(sender As Object, e As EventArgs) Handles grdVergleichDownload.Click
        If grdVergleichDownload.Row < 1 Then Exit Sub
        If grdVergleichDownload(grdVergleichDownload.Row, 5) = -1 Then
            grdVergleichDownload(grdVergleichDownload.Row, 5) = 0
            Call SelectionSaveWeb(grdVergleichDownload)
        Else
            grdVergleichDownload(grdVergleichDownload.Row, 5) = -1
            Call SelectionSaveWeb(grdVergleichDownload)
        End If
    End Sub

    ''' <summary>
    ''' The space key only sets a row to selected and never clears it. Unlike the click handler, it
    ''' does not check the current row first.
    ''' </summary>
    Private Sub grdVergleichDownload_KeyDown(sender As Object, e As KeyEventArgs) Handles grdVergleichDownload.KeyDown
        If e.KeyCode = Keys.Space Then
            grdVergleichDownload(grdVergleichDownload.Row, 5) = -1
            Call SelectionSaveWeb(grdVergleichDownload)
        End If
    End Sub

End Class
