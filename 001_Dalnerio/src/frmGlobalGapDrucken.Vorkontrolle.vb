' Runs a fixed sequence of data checks for the chosen farm, its selected meadow sections and the
' bookings, irrigations, products and counts of the current business year (nWirtschaftsJahr). The
' handler first finds the farm row and builds an OR filter from the selected grid rows. It then
' writes area values back into the database and runs one query after another over the shared
' connection conn. Some checks only show a message and move on. Others open the matching MDI
' editing form, often filtered to the offending bookings, and leave the handler, so the success
' message at the end appears only when none of those stopping checks fired.
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters. The area fields (markflaeche, section areas per booking,
    ''' gesamtflaeche) are written before any check that can stop the handler, so those updates stay
    ''' in the database even when a later check ends the run. Checks that only call MsgBox never
    ''' stop the run. A check that ends in Exit Sub leaves every later check unrun until the user
    ''' clicks again. The single recordset rs is opened and closed again and again, so every branch
    ''' that leaves early after an Open must close it first.
    ''' </summary>
    Private Sub cmdVorkontrolle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVorkontrolle.Click

        Dim da As String = ""
        Dim dok As String = ""
        Dim i As Integer
        Dim grd As Integer
        Dim rsfain As ADODB.Recordset
        Dim sql As String
        Dim strWiesencodes As String = ""
        Dim myitem0 As mytxtItem
        Dim strtemp As String = ""
        Dim strtemp2 As String = ""
        Dim x As Integer = 1
        Dim rs As New ADODB.Recordset
        Dim gap As Boolean
        Dim nAktiv As Integer = 0
        Dim dwlPasswort As String = ""
        Dim dwlUsername As String = ""
        Dim uuid As String
        Dim Name As String = ""
        Dim dwlID As String = ""
        ' Verband comes from the marketing company joined to the farm. Further down it picks the
        ' VOG or GARVIVO irrigation rules. If no farm row is found it stays "", and neither branch
        ' runs.
        Dim Verband As String = ""
        Dim strCode As String = ""
        gap = IstNullB(chkAusdruckSortierung.Checked)
        grd = 0

        ' The "active" value differs by backend: -1 for the Access branch (sAccess = 1) and 1
        ' otherwise. The same split picks datevalue versus CONVERT further down. nAktiv is used for
        ' both Aktiv and standard in the farm lookup.
        If sAccess = 1 Then
            nAktiv = -1
        Else
            nAktiv = 1
        End If
        ' betnr keeps the code selected in the combo box, while strCode is later overwritten with
        ' the farm's member number from the database.
        Dim betnr As String = ""
        '*** Suchkriterium Code
        Dim strSuch As String = ""
        ' SelectedIndex is -1 when nothing is chosen. In that case strCode stays empty and the
        ' check below ends the handler before any database access.
        If cboBetrieb.SelectedIndex > -1 Then
            ' The selected entry is cast to mytxtItem. Its mysData field is taken as the farm code
            ' used in the lookup.
            myitem0 = Me.cboBetrieb.SelectedItem
            strCode = myitem0.mysData
            betnr = strCode
        Else
            strCode = ""
        End If
        ' An empty code, whether from no selection or from an item whose mysData is empty, stops
        ' everything here with an information message.
        If strCode = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        ' First lookup: the active farm with exactly the selected code. The INNER JOIN to
        ' dwlVermarktungsbetriebe drops a farm that has no matching marketing company. The LEFT
        ' OUTER JOIN keeps the farm even when dwlBetriebe has no row for its member number, in
        ' which case ID comes back as NULL.
        strSuch = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.UUID, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
        strSuch = strSuch & " FROM  ((Betriebe INNER JOIN"
        strSuch = strSuch & " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
        strSuch = strSuch & " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
        ' Replace doubles every single quote so the code stays one SQL string literal. For
        ' example, a code A'1 is sent as 'A''1'. Appending "" turns a Nothing value into an empty
        ' string before Replace runs.
        strSuch = strSuch & " WHERE (Betriebe.Aktiv =" & nAktiv & ") AND (Betriebe.Code = '" & Replace(strCode & "", "'", "''") & "')"
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' A recordset that is neither at EOF nor at BOF holds at least one row. Only the first row
        ' is read, so if a query returned several farms, the others would be ignored.
        If (Not rs.EOF) And (Not rs.BOF) Then
            dwlUsername = IstNull(rs.Fields("dwlusername").Value)
            dwlPasswort = IstNull(rs.Fields("dwlpassword").Value)
            Verband = IstNull(rs.Fields("verband").Value)
            ' From here on strCode holds the member number from the farm row, not the code that
            ' was selected.
            strCode = IstNull(rs.Fields("Mitgliednr").Value)
            uuid = IstNull(rs.Fields("uuid").Value)
            dwlID = IstNull(rs.Fields("ID").Value)
            Name = IstNull(rs.Fields("Firma").Value)
        Else
            ' Fallback when the selected code matches no active farm: the recordset is closed so
            ' it can be reopened, and the query now searches for the active farm flagged as
            ' standard.
            rs.Close()
            strSuch = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.UUID, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
            strSuch = strSuch & " FROM  ((Betriebe INNER JOIN"
            strSuch = strSuch & " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
            strSuch = strSuch & " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
            ' The standard flag is compared with the same nAktiv value as the active flag, so both
            ' flags follow the backend's notion of true.
            strSuch = strSuch & " WHERE (Betriebe.Aktiv =" & nAktiv & ") AND (Betriebe.standard =  " & nAktiv & ")"
            rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            ' If the fallback also finds nothing, the string fields keep their initial empty
            ' values and uuid stays unassigned. The handler still continues to the section checks.
            If (Not rs.EOF) And (Not rs.BOF) Then
                dwlUsername = IstNull(rs.Fields("dwlusername").Value)
                dwlPasswort = IstNull(rs.Fields("dwlpassword").Value)
                Verband = IstNull(rs.Fields("verband").Value)
                strCode = IstNull(rs.Fields("Mitgliednr").Value)
                uuid = IstNull(rs.Fields("uuid").Value)
                dwlID = IstNull(rs.Fields("ID").Value)
                Name = IstNull(rs.Fields("Firma").Value)
            End If
        End If
        ' This single Close covers both paths above, since each path leaves rs open after its last
        ' Open.
        rs.Close()
        '*** Kontrolle ob Wiesenabschnitte eingestellt sind
        For i = 1 To (Me.grdWiesen.Rows.Count - 1)
            If Me.grdWiesen.Rows(i).Selected = True Then
                ' bneuanlage decides which column the grid's first cell is matched against:
                ' Wiesenabschnitte.WiesenCode in the normal case, Wiesenabschnitte.Code otherwise.
                If Not bneuanlage Then
                    ' Each selected row adds one condition followed by " OR ". With rows A and B
                    ' the string ends in "...WiesenCode = 'B' OR ". The later queries cut off
                    ' exactly the last 4 characters to remove that trailing " OR ".
                    strWiesencodes = strWiesencodes & "Wiesenabschnitte.WiesenCode = '" & Replace(Me.grdWiesen.Item(i, 0) & "", "'", "''") & "' OR "
                Else
                    strWiesencodes = strWiesencodes & "Wiesenabschnitte.Code = '" & Replace(Me.grdWiesen.Item(i, 0) & "", "'", "''") & "' OR "
                End If
            End If
        Next

        ' An empty filter means no row was selected. Stopping here also guarantees the string is
        ' long enough for the Mid(..., Length - 4) trimming in the hl and area queries.
        If strWiesencodes = "" Then '*** Keine Wiesenabschnitte gefunden
            MsgBox("Sie haben keine Wiesenabschnitte ausgewählt !", vbCritical, "Wiesenabschnitte auswählen")
            Exit Sub
        End If
        '*** Wenn Brutto > Netto =0 wählen
        rs.Open("Select * from wiesenabschnitte where flaeche > 0 and aktiv = " & IstAktiv(-1), conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If (Not rs.EOF) And (Not rs.BOF) Then
            Do
                ' markflaeche is set when the net area is smaller than the gross area and cleared
                ' otherwise. For example, flaeche 900 with bruttoflaeche 1000 gets marked, while
                ' 1000 with 1000 gets 0. A NULL bruttoflaeche makes the comparison not true, so
                ' the flag is cleared.
                If rs.Fields("flaeche").Value < rs.Fields("bruttoflaeche").Value Then
                    rs.Fields("markflaeche").Value = IstAktiv(-1)
                Else
                    rs.Fields("markflaeche").Value = 0
                End If
                ' Each row is written as soon as it is evaluated. The next loop reads markflaeche
                ' back from the table, so this loop must finish before that one.
                rs.Update()
                grd = grd + 1
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        'Check Nützlinge
        If checkAnzahlNuetzlinge() < 2 Then
            MsgBox("Bitte kontrollieren Sie die Häufigkeit der Auszählungen bei den Nützlingen !", MsgBoxStyle.Exclamation, "Häufigkeit Nützlingsauszählung")
        End If

        'Check Rahmennummer Sprühgerät
        If checkRahmennummer() = 0 Then
            MsgBox("Das verwendete Sprühgerät hat keine Rahmennummer eingetragen, bitte kontrollieren !", MsgBoxStyle.Exclamation, "Rahmennummer Sprühgerät")
        End If

        ' A result of 0 from checkAnzahlGeraeteGapBuchungen is a stopping check. The bookings form
        ' is opened and its menu item for bookings with more than two machines is clicked in code,
        ' so that the offending bookings are listed.
        If checkAnzahlGeraeteGapBuchungen() = 0 Then
            MsgBox("Es gibt Buchungen mit mehr als zwei Maschinen. Es darf nur eine Globalgapmaschine (Sprühgerät, Herbizidgerät, Düngerstreuer) + Traktor pro Buchung vorhanden sein. Bitte kontrollieren !", MsgBoxStyle.Exclamation, "Anzahl Maschinen")
            ' The same pattern appears for every form opened below. If FindForms reports no open
            ' instance, a new child of frmMain is created and stored in the module-level
            ' reference. Otherwise the instance already held in that reference is brought to the
            ' front.
            If Not FindForms("frmBuchungen") Then
                fBuchungen = New frmBuchungen()
                fBuchungen.MdiParent = frmMain
                fBuchungen.Show()
            Else
                fBuchungen.BringToFront()
            End If
            fBuchungen.MehrAls2MaschinenProGAPBuchungToolStripMenuItem.PerformClick()
            Exit Sub
        End If

        'Es darf nicht nur bei den flächenbezogen markierten Wiesenabschnitten die Fläche und die Menge (hl) stehen!!!!
        rs.Open("Select * from wiesenabschnitte where flaeche > 0 and aktiv = " & IstAktiv(-1), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If (Not rs.EOF) And (Not rs.BOF) Then
            Do
                If rs.Fields("markflaeche").Value = IstAktiv(-1) Then
                    WiesenabflaecheBuchung(rs.Fields("Code").Value, rs.Fields("bruttoflaeche").Value)
                Else
                    WiesenabflaecheBuchung(rs.Fields("Code").Value, rs.Fields("flaeche").Value)
                End If
                grd = grd + 1
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        'Einsatzfläche aktualisieren, ansonsten kommt bei Einsatzflächenänderung die WA-ID nicht mit
        rs.Open("Select * from Buchung WHERE (BuchungsartCode  = '2' or BuchungsartCode  = '5' or BuchungsartCode  = '6' or BuchungsartCode  = '7' or BuchungsartCode  = '8') and Wirtschaftsjahr = " & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If (Not rs.EOF) And (Not rs.BOF) Then
            Do
                rs.Fields("gesamtflaeche").Value = CalcGesamtflaeche(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahr").Value)
                rs.Update()
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        'Check Einheiten bei alle Buchungsarten wo eine Einheit erforderlich ist, z.B.Spritzmittel,Düngemittel,Kulturarbeit, Dichtung, Frostberegnung
        strtemp = ""
        ' Finds products on GAP bookings of types 1, 2 and 6 whose master record has no unit
        ' number, either empty or NULL. The LEFT OUTER JOIN to Einheiten keeps these rows, since
        ' they have no matching unit.
        strSuch = "SELECT Buchung.Wirtschaftsjahr, Buchung.Buchungsnr AS Nr, Buchung.Buchungsdatum AS Datum, BuchungMittel.Menge_hl, BuchungMittel.Einheit, Einheiten.VerbandCode, "
        strSuch = strSuch & " Einheiten.Bezeichnung, Mittel.Bezeichnung AS Produkt, Buchung.gap, Buchung.BuchungsartCode"
        strSuch = strSuch & " FROM (((Buchung INNER JOIN"
        strSuch = strSuch & " BuchungMittel ON Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungMittel.Buchungsnr) INNER JOIN"
        strSuch = strSuch & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        strSuch = strSuch & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        strSuch = strSuch & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.BuchungsartCode = '1' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '2' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '6') AND (Buchung.gap = " & IstTrue(True) & ") AND (Mittel.Einheitnr = '' OR"
        strSuch = strSuch & " Mittel.Einheitnr IS NULL)"
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If (Not rs.EOF) And (Not rs.BOF) Then
            strtemp = ""
            Do
                ' Each matching booking line adds one line to the message, so a product booked
                ' several times is listed several times. This check only warns.
                strtemp = strtemp & " " & rs.Fields("produkt").Value & vbCrLf
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        If strtemp <> "" Then
            MsgBox(strtemp, vbCritical, "Folgende Mittel haben keine Einheitsangabe in den Stammdaten, bitte kontrollieren !")
        End If
        strtemp = ""

        'prüfen GARVIVO oder Vog?
        rsfain = New ADODB.Recordset
        ' The comparison is exact, so a Verband other than "VOG" or "GARVIVO", including the empty
        ' string, skips both irrigation-type blocks.
        If Verband = "VOG" Then
            ' Loops over active GAP sections. checkBewaesserungWAB is called with each section
            ' code and the year, and its returned text is appended. Any non-blank total is
            ' reported as sections without irrigation in the current year.
            sql = "select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1)
            rsfain.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If (Not rsfain.EOF) And (Not rsfain.BOF) Then
                Do
                    '*** Prüfen ob alle Bewässerungen im Wirtschaftsjahr vorhanden sind
                    strtemp = strtemp & checkBewaesserungWAB(rsfain.Fields("code").Value, nWirtschaftsJahr)
                    rsfain.MoveNext()
                Loop Until rsfain.EOF
            End If
            rsfain.Close()
            ' Trim keeps a result made only of spaces from triggering the message.
            If Trim(strtemp) <> "" Then
                MsgBox("Für die Wiesenabschnitte " & strtemp & " wurden im aktuellen Wirtschaftsjahr " & nWirtschaftsJahr & " keine Bewässerungen eingetragen !", MsgBoxStyle.Critical, "Kontrolle Bewässerung")
            End If


            ' For VOG, frost irrigation with any type other than '1' or '01' is reported, so both
            ' spellings of that type are accepted.
            sql = " Select * from bewaesserungen where wirtschaftsjahr = " & nWirtschaftsJahr & " and Frostberegnung =" & IstTrue(-1) & " and Bewaesserungsart <> '1' and Bewaesserungsart <> '01'"
            rsfain.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If (Not rsfain.EOF) And (Not rsfain.BOF) Then
                ' Only the year and creation date of the first returned irrigation appear in the
                ' message. The check warns and does not stop.
                MsgBox("Bei Frostberegnung muss die Bewässerungsart 'Oberkronenberegnung' eingetragen werden ! Bitte prüfen Sie die Bewässerungen: " & rsfain.Fields("wirtschaftsjahr").Value & "/" & rsfain.Fields("erstellungsdatum").Value, MsgBoxStyle.Critical, "Flasche Bewässerungsart")
            End If
            rsfain.Close()

            'Frostberegnung und Bewässerungsart anpassen
            '*** GARVIVO
        ElseIf Verband = "GARVIVO" Then
            ' For GARVIVO only type '1' is accepted with frost irrigation. Only the first offending
            ' record is named.
            sql = " Select * from bewaesserungen where wirtschaftsjahr = " & nWirtschaftsJahr & " and Frostberegnung =" & IstTrue(-1) & " and Bewaesserungsart <> '1'"
            rsfain.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If (Not rsfain.EOF) And (Not rsfain.BOF) Then
                MsgBox("Bei Frostberegnung muss die Bewässerungsart 'Oberkronenbewässerung' eingetragen werden ! Bitte prüfen Sie die Bewässerungen: " & rsfain.Fields("wirtschaftsjahr").Value & "/" & rsfain.Fields("erstellungsdatum").Value, MsgBoxStyle.Critical, "Flasche Bewässerungsart")
            End If
            rsfain.Close()
        End If

        'Überschreitung der maximalen Wassermengen
        '*** GARVIVO/VOG
        sql = " Select * from bewaesserungen where wirtschaftsjahr = " & nWirtschaftsJahr & " and Frostberegnung =" & IstFalse(0) & " and menge > 35"
        rsfain.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If (Not rsfain.EOF) And (Not rsfain.BOF) Then
            MsgBox("Überschreitung max. Wassermenge von 35 mm ! Bitte prüfen Sie die Bewässerungen: " & rsfain.Fields("wirtschaftsjahr").Value & "/" & rsfain.Fields("erstellungsdatum").Value, MsgBoxStyle.Critical, "Max Menge überschritten")
        End If
        rsfain.Close()
        'Tropf/Mikrojet
        strtemp = ""
        ' Drip and microjet (types '02' and '04') have the lower limit of 15. An irrigation of
        ' type '02' with 20 triggers only this message. With 40 it triggers both this one and the
        ' 35 check above.
        sql = " Select * from bewaesserungen where wirtschaftsjahr = " & nWirtschaftsJahr & " and (Bewaesserungsart = '02' or Bewaesserungsart = '04') and Frostberegnung =" & IstFalse(0) & " and menge > 15"
        rsfain.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If (Not rsfain.EOF) And (Not rsfain.BOF) Then
            MsgBox("Überschreitung max. Wassermenge von 15 mm (Tropfer / Mikrojet) ! Bitte prüfen Sie die Bewässerungen: " & rsfain.Fields("wirtschaftsjahr").Value & "/" & rsfain.Fields("erstellungsdatum").Value, MsgBoxStyle.Critical, "Max Menge überschritten")
        End If
        rsfain.Close()
        strtemp = ""
        '*** Kontrolle ob die Einheit, die bei den Buchungen eugetragen ist, mit der Einheit in den Stammdaten für Sortenschutz übereinstimmt (z.b. der Dünger wird in Doluc als kg eingetragen,
        '*** in den Stammdaten jedoch als Liter, somit eine Kontrollmöglichkeit bevor die Sortenförderung erstellt wird)
        strSuch = "SELECT Buchung.Wirtschaftsjahr, Buchung.Buchungsnr AS Nr, Buchung.Buchungsdatum AS Datum, BuchungMittel.Menge_hl, BuchungMittel.Einheit, Einheiten.VerbandCode, "
        strSuch = strSuch & " Einheiten.Bezeichnung, Mittel.Bezeichnung AS Produkt, Buchung.gap, Buchung.BuchungsartCode"
        strSuch = strSuch & " FROM (((Buchung INNER JOIN"
        strSuch = strSuch & " BuchungMittel ON Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungMittel.Buchungsnr) INNER JOIN"
        strSuch = strSuch & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        strSuch = strSuch & " Einheiten ON Mittel.Einheitnr = Einheiten.Code  AND BuchungMittel.Einheit <> Einheiten.Bezeichnung)"
        strSuch = strSuch & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.BuchungsartCode = '1' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '2' OR"
        ' The chkKontrollGap checkbox value is passed through IstTrue into the gap filter. This
        ' check and the two dosage checks below therefore depend on that checkbox, while the
        ' missing-unit check above always uses IstTrue(True).
        strSuch = strSuch & " Buchung.BuchungsartCode = '6') AND (Buchung.gap = " & IstTrue(chkKontrollGap.Checked) & ")"
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (Not rs.EOF) And (Not rs.BOF) Then
            strtemp = ""
            strtemp2 = ""
            Do
                ' strtemp2 collects one "Buchungsnr =N OR " clause per row, and strtemp collects a
                ' readable line with number, date, product and both units.
                strtemp2 = strtemp2 & "Buchungsnr =" & rs.Fields("Nr").Value & " OR "
                strtemp = strtemp & " " & rs.Fields("Nr").Value & "-" & rs.Fields("Datum").Value & "-" & rs.Fields("Produkt").Value & "- Buchung: " & rs.Fields("Einheit").Value & "- Stammdaten: " & rs.Fields("Bezeichnung").Value & vbCrLf
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        ' A mismatch is a stopping check: the message is shown, the bookings form is brought up,
        ' and only the affected bookings are loaded into it.
        If strtemp <> "" Then
            MsgBox(strtemp, MsgBoxStyle.Information, "Folgende Buchungen haben eine abweichende Einheit zu den Stammdaten, bitte kontrollieren !")
            If Not FindForms("frmBuchungen") Then
                fBuchungen = New frmBuchungen()
                fBuchungen.MdiParent = frmMain
                fBuchungen.Show()
            Else
                fBuchungen.BringToFront()
            End If

            ' strtemp and strtemp2 are filled in the same loop, so strtemp2 cannot be empty here.
            ' This guard simply leaves instead of trimming an empty string.
            If strtemp2 = "" Then
                Exit Sub
            End If
            ' This cuts the trailing "OR " (3 characters). For example, "Buchungsnr =12 OR
            ' Buchungsnr =15 OR " becomes "Buchungsnr =12 OR Buchungsnr =15 " and then "and
            ' (Buchungsnr =12 OR Buchungsnr =15 )".
            strtemp2 = Mid(strtemp2, 1, (strtemp2.Length - 3))
            strtemp2 = "and (" & strtemp2 & ")"
            ' This list query for the bookings form groups by every selected column and filters in
            ' HAVING on the year and the collected booking numbers. It sorts newest first, by date
            ' and then by number.
            strSuch = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Wirtschaftsjahr AS WJahr, Konzentration as Konz, Buchungsdatum AS Datum, Vermerk"
            strSuch = strSuch & " FROM Buchung"
            strSuch = strSuch & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
            strSuch = strSuch & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & strtemp2 & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
            ' FindBuchungen receives the finished SQL and an empty second argument. The handler
            ' then ends so the user can correct the listed bookings first.
            fBuchungen.FindBuchungen(strSuch, "")
            Exit Sub
        End If

        strtemp = ""
        'check Einheiten Mittel/Dünger Verband
        '*** Kontrolle ob die Einheit, die bei den Mitteln eugetragen ist, mit der Einheit vom Verband übereinstimmt
        strSuch = "SELECT Mittel.Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.aktiv, Einheiten.VerbandCode, dwlPositivliste.DosierungEinheitCode, "
        strSuch = strSuch & " Einheiten.Bezeichnung AS EinheitStammdaten, dwlEinheit.Bezeichnung AS EinheitVerband"
        strSuch = strSuch & " FROM ((((Mittel INNER JOIN"
        strSuch = strSuch & " Einheiten ON Mittel.Einheitnr = Einheiten.Code) INNER JOIN"
        strSuch = strSuch & " dwlPositivliste ON Mittel.MittelcodeVB = dwlPositivliste.MittelCode) INNER JOIN"
        strSuch = strSuch & " BuchungMittel ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
        strSuch = strSuch & " dwlEinheit ON dwlPositivliste.DosierungEinheitCode = dwlEinheit.Code)"
        strSuch = strSuch & " WHERE(BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        ' The join to BuchungMittel repeats a product once per booking line. The GROUP BY
        ' collapses those repeats, so each product appears once in the warning.
        strSuch = strSuch & " GROUP BY Mittel.Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.aktiv, Einheiten.VerbandCode, dwlPositivliste.DosierungEinheitCode, Einheiten.Bezeichnung, "
        strSuch = strSuch & " dwlEinheit.Bezeichnung"
        strSuch = strSuch & " HAVING (Mittel.aktiv = " & IstTrue(True) & ") AND (dwlPositivliste.DosierungEinheitCode <> Einheiten.VerbandCode) AND (Mittel.Mittelart <> '5') AND (Mittel.Mittelart <> '6') AND "
        strSuch = strSuch & " (Mittel.Mittelart <> '7') ORDER BY Mittel.Bezeichnung"
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If (Not rs.EOF) And (Not rs.BOF) Then
            strtemp = ""
            Do
                strtemp = strtemp & " " & rs.Fields("Bezeichnung").Value & " - Einheit Mittel Stammdaten: " & rs.Fields("Einheitstammdaten").Value & " - Einheit Mittel Verband: " & rs.Fields("einheitverband").Value & vbCrLf
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        If strtemp <> "" Then
            MsgBox(strtemp, MsgBoxStyle.Critical, "Folgende Mittel haben in den Stammdaten eine andere Einheit, als der Verband vorgibt, bitte kontrollieren !")
        End If
        strtemp = ""
        'check Einheiten Dünger Verband
        '*** Kontrolle ob die Einheit, die bei den Dünger eugetragen ist, mit der Einheit vom Verband übereinstimmt
        strSuch = "SELECT Mittel.Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.aktiv, Einheiten.VerbandCode, Einheiten.Bezeichnung AS EinheitStammdaten, "
        strSuch = strSuch & " dwlEinheit.Bezeichnung AS EinheitVerband"
        strSuch = strSuch & " FROM ((dwlPositivlisteDuenger INNER JOIN"
        strSuch = strSuch & " dwlEinheit ON dwlPositivlisteDuenger.MengenEH = dwlEinheit.Code) INNER JOIN"
        strSuch = strSuch & " ((Mittel INNER JOIN"
        strSuch = strSuch & " Einheiten ON Mittel.Einheitnr = Einheiten.Code) INNER JOIN"
        strSuch = strSuch & " BuchungMittel ON Mittel.Code = BuchungMittel.Mittelcode) ON dwlPositivlisteDuenger.Zulassungsnr = Mittel.MittelcodeVB)"
        strSuch = strSuch & " WHERE(BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        strSuch = strSuch & " GROUP BY Mittel.Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.aktiv, Einheiten.VerbandCode, Einheiten.Bezeichnung, dwlEinheit.Bezeichnung, "
        strSuch = strSuch & " dwlPositivlisteDuenger.MengenEH"
        strSuch = strSuch & " HAVING (Mittel.aktiv = " & IstTrue(True) & ") AND (Mittel.Mittelart = '6' OR"
        strSuch = strSuch & " Mittel.Mittelart = '5') AND (dwlPositivlisteDuenger.MengenEH <> Einheiten.VerbandCode)"
        strSuch = strSuch & " ORDER BY Mittel.Bezeichnung"
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If (Not rs.EOF) And (Not rs.BOF) Then
            strtemp = ""
            Do
                strtemp = strtemp & " " & rs.Fields("Bezeichnung").Value & " - Einheit Dünger Stammdaten: " & rs.Fields("Einheitstammdaten").Value & " - Einheit Dünger Verband: " & rs.Fields("einheitverband").Value & vbCrLf
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        ' This only warns, with the same caption as the product unit check, and the handler
        ' continues.
        If strtemp <> "" Then
            MsgBox(strtemp, MsgBoxStyle.Critical, "Folgende Mittel haben in den Stammdaten eine andere Einheit, als der Verband vorgibt, bitte kontrollieren !")
        End If

        '*** Kontrolle der Dosierung/hl  _ vergleich Mittel und WA 
        '*** zwischen 1-99 liter und 1-99 kg
        '*** Wenn Dosierung/hl > 99 Liter dann Warning
        strtemp = ""
        ' First dosage check: booking lines whose unit has one of the listed VerbandCodes and
        ' whose Menge_hl is above 99. For example, 120 is flagged, while 99 is not.
        strSuch = "SELECT Buchung.Wirtschaftsjahr, Buchung.Buchungsnr AS Nr, Buchung.Buchungsdatum AS Datum, BuchungMittel.Menge_hl, BuchungMittel.Einheit, Einheiten.VerbandCode, "
        strSuch = strSuch & " Einheiten.Bezeichnung, Mittel.Bezeichnung AS Produkt, Buchung.gap, Buchung.BuchungsartCode"
        strSuch = strSuch & " FROM (((Buchung INNER JOIN"
        strSuch = strSuch & " BuchungMittel ON Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungMittel.Buchungsnr) INNER JOIN"
        strSuch = strSuch & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        strSuch = strSuch & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        strSuch = strSuch & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Einheiten.VerbandCode = '1' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '3' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '207' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '208' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '200' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '203') AND (Buchung.BuchungsartCode = '1' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '2' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '6') AND (Buchung.gap = " & IstTrue(chkKontrollGap.Checked) & ") AND (BuchungMittel.Menge_hl > 99)"
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (Not rs.EOF) And (Not rs.BOF) Then
            strtemp = ""
            ' Both strings are reset only when rows exist. When no rows exist, strtemp was already
            ' cleared before the query, so the If below stays false.
            strtemp2 = ""
            Do
                strtemp2 = strtemp2 & "Buchungsnr =" & rs.Fields("Nr").Value & " OR "
                strtemp = strtemp & " " & rs.Fields("Nr").Value & "-" & rs.Fields("Datum").Value & vbCrLf
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        If strtemp <> "" Then
            MsgBox(strtemp, MsgBoxStyle.Information, "Folgende Buchungen haben ev. eine zu hohe bzw. zu niedrige Dosierung/hl, bitte kontrollieren !")
            If Not FindForms("frmBuchungen") Then
                fBuchungen = New frmBuchungen()
                fBuchungen.MdiParent = frmMain
                fBuchungen.Show()
            Else
                fBuchungen.BringToFront()
            End If

            ' No empty guard is needed here: strtemp is non-empty only after the loop ran, and
            ' that same loop filled strtemp2 with at least one clause, so the 3-character cut
            ' always has enough text.
            strtemp2 = Mid(strtemp2, 1, (strtemp2.Length - 3))
            strtemp2 = "and (" & strtemp2 & ")"
            strSuch = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Wirtschaftsjahr AS WJahr, Konzentration as Konz, Buchungsdatum AS Datum, Vermerk"
            strSuch = strSuch & " FROM Buchung"
            strSuch = strSuch & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
            strSuch = strSuch & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & strtemp2 & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
            fBuchungen.FindBuchungen(strSuch, "")
            Exit Sub
        End If

        strtemp = ""
        '*** zwischen 1-99 Liter kommt rein
        '*** zwischen 1-99 Kg keine Warning
        'Dosierung/hl
        strSuch = "SELECT Buchung.Wirtschaftsjahr, Buchung.Buchungsnr AS Nr, Buchung.Buchungsdatum AS Datum, BuchungMittel.Menge_hl, BuchungMittel.Einheit, Einheiten.VerbandCode, "
        strSuch = strSuch & " Einheiten.Bezeichnung, Mittel.Bezeichnung AS Produkt, Buchung.gap, Buchung.BuchungsartCode"
        strSuch = strSuch & " FROM (((Buchung INNER JOIN"
        strSuch = strSuch & " BuchungMittel ON Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungMittel.Buchungsnr) INNER JOIN"
        strSuch = strSuch & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        strSuch = strSuch & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        strSuch = strSuch & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Einheiten.VerbandCode = '182' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '196' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '204' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '210' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '195' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '199' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '5' OR"
        strSuch = strSuch & " Einheiten.VerbandCode = '209') AND (Buchung.BuchungsartCode = '1' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '2' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '6') AND (Buchung.gap = " & IstTrue(chkKontrollGap.Checked) & ") AND (BuchungMittel.Menge_hl < 1)"

        ' Both strings are cleared before the query here, unlike the blocks above, so nothing from
        ' earlier checks is carried into the list.
        strtemp = ""
        strtemp2 = ""
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (Not rs.EOF) And (Not rs.BOF) Then
            Do
                strtemp2 = strtemp2 & "Buchungsnr =" & rs.Fields("Nr").Value & " OR "
                strtemp = strtemp & " " & rs.Fields("Nr").Value & "-" & rs.Fields("Datum").Value & vbCrLf
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        If strtemp <> "" Then
            MsgBox(strtemp, MsgBoxStyle.Information, "Folgende Buchungen haben ev. eine zu hohe bzw. zu niedrige Dosierung/hl, bitte kontrollieren !")
            If Not FindForms("frmBuchungen") Then
                fBuchungen = New frmBuchungen()
                fBuchungen.MdiParent = frmMain
                fBuchungen.Show()
            Else
                fBuchungen.BringToFront()
            End If
            strtemp2 = Mid(strtemp2, 1, (strtemp2.Length - 3))
            strtemp2 = "and (" & strtemp2 & ")"
            strSuch = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Wirtschaftsjahr AS WJahr, Konzentration as Konz, Buchungsdatum AS Datum, Vermerk"
            strSuch = strSuch & " FROM Buchung"
            strSuch = strSuch & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
            strSuch = strSuch & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & strtemp2 & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
            fBuchungen.FindBuchungen(strSuch, "")
            Exit Sub
        End If

        'Wassermenge
        FinddoppeltWABErnteBlueh()

        ' Finds bookings of types 2, 5, 6 and 7 that have a selected section with hl NULL or 0,
        ' inside the date range of the filter pickers. Unlike the earlier queries, this one uses
        ' the grid selection.
        strSuch = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr as Nr, Buchung.Vermerk,"
        strSuch = strSuch & " Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode"
        strSuch = strSuch & " FROM ((Buchung INNER JOIN"
        strSuch = strSuch & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        strSuch = strSuch & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr)"
        strSuch = strSuch & " INNER JOIN Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        strSuch = strSuch & " WHERE (BuchungWiesenabschnitte.hl IS NULL OR"
        ' Mid(strWiesencodes, 1, Length - 4) removes the trailing " OR " left by the selection
        ' loop. The conditions are wrapped in parentheses so the OR list does not combine with the
        ' surrounding ANDs.
        strSuch = strSuch & " BuchungWiesenabschnitte.hl = 0) AND (" & Mid(strWiesencodes, 1, (strWiesencodes.Length - 4)) & ") AND (Buchung.BuchungsartCode = '2' or Buchung.BuchungsartCode = '5' Or Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7')"
        ' A booking that touches several matching sections would return several rows. Grouping by
        ' the booking columns reduces this to one row per booking.
        strSuch = strSuch & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.Buchungsartcode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"

        If sAccess = 1 Then
            ' Concatenating the picker's Date value converts it to text in the current culture,
            ' and Access's datevalue then parses that text back into a date.
            strSuch = strSuch & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN datevalue('" & Me.dtFilterVon.Value & "') AND datevalue('" & Me.dtFilterBis.Value & "'))"
        Else
            ' SQL Server style 104 parses dd.mm.yyyy, so the date picker values are written in
            ' that form.
            strSuch = strSuch & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(Me.dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(Me.dtFilterBis.Value) & "', 104))"
        End If

        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If (Not rs.EOF) And (Not rs.BOF) Then
            strtemp = ""
            strtemp2 = ""
            Do
                strtemp2 = strtemp2 & "Buchungsnr =" & rs.Fields("Nr").Value & " OR "
                strtemp = strtemp & " " & rs.Fields("Nr").Value & "-" & rs.Fields("Datum").Value & vbCrLf
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        If strtemp <> "" Then
            MsgBox(strtemp, MsgBoxStyle.Information, "Folgende Buchungen haben 0 hl Wassermenge bei den Wiesenabschnitten, bitte kontrollieren !")
            If Not FindForms("frmBuchungen") Then
                fBuchungen = New frmBuchungen()
                fBuchungen.MdiParent = frmMain
                fBuchungen.Show()
            Else
                fBuchungen.BringToFront()
            End If
            strtemp2 = Mid(strtemp2, 1, (strtemp2.Length - 3))
            strtemp2 = "and (" & strtemp2 & ")"
            strSuch = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Wirtschaftsjahr AS WJahr, Konzentration as Konz, Buchungsdatum AS Datum, Vermerk"
            strSuch = strSuch & " FROM Buchung"
            strSuch = strSuch & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
            strSuch = strSuch & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & strtemp2 & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
            fBuchungen.FindBuchungen(strSuch, "")
            Exit Sub
        End If

        'Fläche
        strSuch = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr as Nr, Buchung.Vermerk,"
        strSuch = strSuch & " Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode"
        strSuch = strSuch & " FROM ((Buchung INNER JOIN"
        strSuch = strSuch & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        strSuch = strSuch & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr)"
        strSuch = strSuch & " INNER JOIN Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        strSuch = strSuch & " WHERE (BuchungWiesenabschnitte.flaeche IS NULL OR"
        strSuch = strSuch & " BuchungWiesenabschnitte.flaeche = 1 or BuchungWiesenabschnitte.flaeche = 0) AND (" & Mid(strWiesencodes, 1, (strWiesencodes.Length - 4)) & ") AND (Buchung.BuchungsartCode = '2' or Buchung.BuchungsartCode = '5' Or Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7')"
        strSuch = strSuch & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.Buchungsartcode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"

        If sAccess = 1 Then
            strSuch = strSuch & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN datevalue('" & Me.dtFilterVon.Value & "') AND datevalue('" & Me.dtFilterBis.Value & "'))"
        Else
            strSuch = strSuch & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(Me.dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(Me.dtFilterBis.Value) & "', 104))"
        End If

        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If (Not rs.EOF) And (Not rs.BOF) Then
            strtemp = ""
            strtemp2 = ""
            Do
                strtemp2 = strtemp2 & "Buchungsnr =" & rs.Fields("Nr").Value & " OR "
                strtemp = strtemp & " " & rs.Fields("Nr").Value & "-" & rs.Fields("Datum").Value & vbCrLf
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        If strtemp <> "" Then
            MsgBox(strtemp, MsgBoxStyle.Information, "Folgende Buchungen haben 0 m² Fläche bei den Wiesenabschnitten, bitte kontrollieren !")
            If Not FindForms("frmBuchungen") Then
                fBuchungen = New frmBuchungen()
                fBuchungen.MdiParent = frmMain
                fBuchungen.Show()
            Else
                fBuchungen.BringToFront()
            End If
            strtemp2 = Mid(strtemp2, 1, (strtemp2.Length - 3))
            strtemp2 = "and (" & strtemp2 & ")"
            strSuch = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Wirtschaftsjahr AS WJahr, Konzentration as Konz, Buchungsdatum AS Datum, Vermerk"
            strSuch = strSuch & " FROM Buchung"
            strSuch = strSuch & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
            strSuch = strSuch & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & strtemp2 & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
            fBuchungen.FindBuchungen(strSuch, "")
            Exit Sub
        End If

        '*** 1# Check with local DB
        strSuch = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.BetriebsCode"
        strSuch = strSuch & " FROM ((Buchung INNER JOIN"
        strSuch = strSuch & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND "
        strSuch = strSuch & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        strSuch = strSuch & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        strSuch = strSuch & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND ((Buchung.BuchungsartCode = '2') OR"
        strSuch = strSuch & " (Buchung.BuchungsartCode = '5') OR"
        strSuch = strSuch & " (Buchung.BuchungsartCode = '6') OR"
        strSuch = strSuch & " (Buchung.BuchungsartCode = '7'))"
        strSuch = strSuch & " GROUP BY Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.Code, Wiesenabschnitte.aktiv"
        strSuch = strSuch & " HAVING (Wiesenabschnitte.BetriebsCode IS NULL OR Wiesenabschnitte.BetriebsCode = '') AND (Wiesenabschnitte.aktiv = " & IstTrue(True) & ")"

        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (Not rs.EOF) And (Not rs.BOF) Then
            MsgBox("Bitte kontrollieren Sie die Katasterdaten/Wiesenabschnitte-Sortenquartiere, denn es gibt Wiesenabschnitte, welche keine Betriebszuordnung haben !", MsgBoxStyle.Critical, "Betriebszuordnung")
            ' The recordset is closed here because Exit Sub skips the Close below. No form is
            ' opened for this case; the message alone tells the user what to fix.
            rs.Close()
            Exit Sub
        End If
        rs.Close()

        strtemp2 = ""
        strtemp = ""
        '*** 2# Check with local DB
        strSuch = "SELECT DISTINCT Buchung.Buchungsnr AS nr, Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum"
        strSuch = strSuch & " FROM            (Buchung INNER JOIN"
        strSuch = strSuch & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND "
        strSuch = strSuch & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr)"
        strSuch = strSuch & " WHERE        (Buchung.BuchungsartCode = '2' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '5' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '6' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '7')"
        strSuch = strSuch & " GROUP BY Buchung.Buchungsnr, Buchung.Buchungsdatum, BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Wirtschaftsjahr"
        strSuch = strSuch & " HAVING        (COUNT(BuchungWiesenabschnitte.WiesenabschnittCode) > 1) AND (Buchung.Wirtschaftsjahr =  " & nWirtschaftsJahr & ")"

        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (Not rs.EOF) And (Not rs.BOF) Then
            strtemp = ""
            strtemp2 = ""
            Do
                strtemp2 = strtemp2 & "Buchungsnr =" & rs.Fields("Nr").Value & " OR "
                strtemp = strtemp & " " & rs.Fields("Nr").Value & "-" & rs.Fields("Buchungsdatum").Value & vbCrLf
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        ' A booking with a doubled section is a stopping check. The affected bookings are loaded
        ' into the bookings form with the same trimming and list query as above.
        If strtemp <> "" Then
            MsgBox(strtemp, MsgBoxStyle.Information, "Folgende Buchungen haben doppelte Wiesenabschnitte eingetragen, bitte kontrollieren !")
            If Not FindForms("frmBuchungen") Then
                fBuchungen = New frmBuchungen()
                fBuchungen.MdiParent = frmMain
                fBuchungen.Show()
            Else
                fBuchungen.BringToFront()
            End If
            strtemp2 = Mid(strtemp2, 1, (strtemp2.Length - 3))
            strtemp2 = "and (" & strtemp2 & ")"
            strSuch = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Wirtschaftsjahr AS WJahr, Konzentration as Konz, Buchungsdatum AS Datum, Vermerk"
            strSuch = strSuch & " FROM Buchung"
            strSuch = strSuch & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
            strSuch = strSuch & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & strtemp2 & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
            fBuchungen.FindBuchungen(strSuch, "")
            Exit Sub
        End If


        'Vorkontrolle ob die Einheit den Verbänden entspricht und bei den Buchungen eingetragen ist
        strSuch = "SELECT Einheiten.Bezeichnung, einheiten.code, einheiten.aktiv, Einheiten.VerbandCode"
        strSuch = strSuch & " FROM (((Buchung INNER JOIN"
        strSuch = strSuch & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        strSuch = strSuch & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        strSuch = strSuch & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        strSuch = strSuch & " WHERE (Buchung.BuchungsartCode = '2' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '5' or Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7' or Buchung.BuchungsartCode = '8') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (einheiten.aktiv =" & IstTrue(True) & ")"
        strSuch = strSuch & " GROUP BY Einheiten.Bezeichnung, einheiten.code, einheiten.aktiv, Einheiten.VerbandCode"
        strSuch = strSuch & " HAVING (Einheiten.VerbandCode = '')"

        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If (Not rs.EOF) And (Not rs.BOF) Then
            MsgBox("Es sind Einheiten vorhanden, welche keine Verbandscodezuordnung haben, bitte korrigieren Sie dies !", MsgBoxStyle.Exclamation, "Einheiten")
            ' After closing the recordset, the units form is shown, and its einheitenaktjahr
            ' method is called on the instance held in fEinheiten.
            rs.Close()
            If Not FindForms("frmEinheiten") Then
                fEinheiten = New frmEinheiten()
                fEinheiten.MdiParent = frmMain
                fEinheiten.Show()
            Else
                fEinheiten.BringToFront()
            End If
            fEinheiten.einheitenaktjahr()
            Exit Sub
        End If
        rs.Close()

        strtemp = ""
        ' Finds booking lines of types 2, 5, 6 and 7 in the current year whose own unit field is
        ' empty or NULL, together with the product name for the message.
        strSuch = "SELECT BuchungMittel.Menge_hl AS Dosierung, Mittel.Handelsregisternr AS Zulassungsnr, BuchungMittel.Konzentration, BuchungMittel.Menge,"
        strSuch = strSuch & " Mittel.Mittelart, Buchung.BuchungsartCode, BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode, BuchungMittel.Buchungsnr, Mittel.Bezeichnung,"
        strSuch = strSuch & "BuchungMittel.Einheit"
        strSuch = strSuch & " FROM ((BuchungMittel INNER JOIN"
        strSuch = strSuch & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        strSuch = strSuch & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
        strSuch = strSuch & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.BuchungsartCode = '2' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '5' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '6' OR"
        strSuch = strSuch & " Buchung.BuchungsartCode = '7') AND (BuchungMittel.Einheit IS NULL OR BuchungMittel.Einheit = '')"

        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If (Not rs.EOF) And (Not rs.BOF) Then
            Do
                strtemp = strtemp & "Buchung Nr. " & rs.Fields("Buchungsnr").Value & "/" & rs.Fields("Wirtschaftsjahr").Value & " - Mittel/Dünger: " & rs.Fields("bezeichnung").Value & vbCrLf
                ' strtemp2 is empty at this point: it was reset before the duplicate check, and
                ' that check leaves the handler whenever it adds anything.
                strtemp2 = strtemp2 & "Buchungsnr =" & rs.Fields("buchungsnr").Value & " OR "
                rs.MoveNext()
            Loop Until rs.EOF
            ' The heading is added only when rows were found, so strtemp stays empty and the If
            ' below stays false otherwise.
            strtemp = "Bitte kontrollieren Sie die Einheiten in den unten aufgeführten Buchungen:" & vbCrLf & strtemp
        End If
        rs.Close()

        If strtemp <> "" Then
            MsgBox(strtemp, MsgBoxStyle.Critical, "Kontrolle Einheit")
            If Not FindForms("frmBuchungen") Then
                fBuchungen = New frmBuchungen()
                fBuchungen.MdiParent = frmMain
                fBuchungen.Show()
            Else
                fBuchungen.BringToFront()
            End If
            strtemp2 = Mid(strtemp2, 1, (strtemp2.Length - 3))
            strtemp2 = "and (" & strtemp2 & ")"
            ' This list query selects Konzentration before Wirtschaftsjahr, unlike the other list
            ' queries. The columns and aliases are the same.
            strSuch = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Konzentration as Konz, Wirtschaftsjahr AS WJahr, Buchungsdatum AS Datum, Vermerk"
            strSuch = strSuch & " FROM Buchung"
            strSuch = strSuch & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"
            strSuch = strSuch & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & strtemp2 & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
            fBuchungen.FindBuchungen(strSuch, "")
            Exit Sub
        End If

        ' When checkzulassungblattduenger returns False for the year, the products form is brought
        ' up and the handler stops. Any message for this case has to come from the helper, since
        ' none is shown here.
        If checkzulassungblattduenger(nWirtschaftsJahr) = False Then
            If Not FindForms("frmSpritzmittel") Then
                fMittel = New frmSpritzmittel()
                fMittel.MdiParent = frmMain
                fMittel.Show()
            Else
                fMittel.BringToFront()
            End If

            Exit Sub
        End If

        ' Same handling for checkkodexmittel: a False result opens the products form and ends the
        ' run.
        If checkkodexmittel(nWirtschaftsJahr) = False Then
            If Not FindForms("frmSpritzmittel") Then
                fMittel = New frmSpritzmittel()
                fMittel.MdiParent = frmMain
                fMittel.Show()
            Else
                fMittel.BringToFront()
            End If
            Exit Sub
        End If

        ' A False result from checkeinheitduenger opens the fertilizer form instead of the
        ' products form, then ends the run.
        If checkeinheitduenger(nWirtschaftsJahr) = False Then
            If Not FindForms("frmduenger") Then
                fDuenger = New frmDuenger()
                fDuenger.MdiParent = frmMain
                fDuenger.Show()
            Else
                fDuenger.BringToFront()
            End If
            Exit Sub
        End If

        ' Ecological measures of the current year without a user, whether NULL or empty, stop the
        ' run and open the measures form.
        strSuch = "SELECT Code, Wirtschaftsjahr, Erstellungsdatum, Anwender, Anwendername, Kommentar"
        strSuch = strSuch & " FROM Massnahmen"
        strSuch = strSuch & " WHERE (Anwender IS NULL OR Anwender = '') AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (Not rs.EOF) And (Not rs.BOF) Then
            MsgBox("Es sind ökologische Massnahmen vorhanden, welche keinen Anwender eingetragen haben. Bitte kontrollieren !", MsgBoxStyle.Critical, "Kontrolle Anwender")
            rs.Close()
            If Not FindForms("frmoekologischemassnahmen") Then
                fOekologischeMassnahmen = New frmOekologischeMassnahmen()
                fOekologischeMassnahmen.MdiParent = frmMain
                fOekologischeMassnahmen.Show()
            Else
                fOekologischeMassnahmen.BringToFront()
            End If
            Exit Sub
        End If
        rs.Close()

        ' Each OR branch repeats the year condition because AND binds tighter than OR. Without the
        ' repetition, a record with a missing count type or method from any year would match.
        strSuch = "SELECT Wirtschaftsjahr, Anwender, Anwendername"
        strSuch = strSuch & " FROM Zaehlungen"
        strSuch = strSuch & " WHERE (Anwender IS NULL OR"
        strSuch = strSuch & " Anwender = '') AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
        strSuch = strSuch & " (ZaehlungsArt IS NULL) AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
        strSuch = strSuch & " (ZaehlungsArt = '') AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
        strSuch = strSuch & " (ZaehlMethode IS NULL) AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
        strSuch = strSuch & " (ZaehlMethode = '') AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (Not rs.EOF) And (Not rs.BOF) Then
            MsgBox("Es sind Auszählungen vorhanden, welche keinen Anwender/Auszählart oder Zählmethode eingetragen haben. Bitte kontrollieren !", MsgBoxStyle.Critical, "Kontrolle Zählungen")
            rs.Close()
            If Not FindForms("frmAuszaehlungenDigital") Then
                fAuszaehlungenDigital = New frmAuszaehlungenDigital()
                fAuszaehlungenDigital.MdiParent = frmMain
                fAuszaehlungenDigital.Show()
            Else
                fAuszaehlungenDigital.BringToFront()
            End If
            Exit Sub
        End If

        rs.Close()

        ' Same OR-of-ANDs form for the count points. A point with any one of the five fields NULL
        ' in the current year is enough to stop the run.
        strSuch = "SELECT Zaehlungen.Anwendername, ZaehlungenPunkte.Zaehlergebnisart, ZaehlungenPunkte.Zaehlgrund, ZaehlungenPunkte.Zaehlergebnis, "
        strSuch = strSuch & " ZaehlungenPunkte.Zaehleinheit, ZaehlungenPunkte.Stunden"
        strSuch = strSuch & " FROM (Zaehlungen INNER JOIN"
        strSuch = strSuch & " ZaehlungenPunkte ON Zaehlungen.Code = ZaehlungenPunkte.Code)"
        strSuch = strSuch & " WHERE (ZaehlungenPunkte.Zaehlergebnisart IS NULL) AND (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") OR"
        strSuch = strSuch & " (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Zaehlgrund IS NULL) OR"
        strSuch = strSuch & " (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Zaehlergebnis IS NULL) OR"
        strSuch = strSuch & " (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Zaehleinheit IS NULL) OR"
        strSuch = strSuch & " (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Stunden IS NULL)"
        rs.Open(strSuch, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (Not rs.EOF) And (Not rs.BOF) Then
            MsgBox("Es sind Auszählungen vorhanden, welche keinen Zählergebnisart/Zählgrund/Zählergebnis/Zähleinheit oder Stunden eingetragen haben. Bitte kontrollieren !", MsgBoxStyle.Critical, "Kontrolle Zählungen")
            rs.Close()
            If Not FindForms("frmAuszaehlungenDigital") Then
                fAuszaehlungenDigital = New frmAuszaehlungenDigital()
                fAuszaehlungenDigital.MdiParent = frmMain
                fAuszaehlungenDigital.Show()
            Else
                fAuszaehlungenDigital.BringToFront()
            End If
            Exit Sub
        End If
        rs.Close()
        ' The three types are checked one after another with Einsatzgrundkontrolle. The first
        ' False ends the handler, so type "6" is checked only after "2" passes, and "7" only after
        ' both.
        If Einsatzgrundkontrolle("2") = False Then
            Exit Sub
        End If
        If Einsatzgrundkontrolle("6") = False Then
            Exit Sub
        End If
        If Einsatzgrundkontrolle("7") = False Then
            Exit Sub
        End If
        ' This is reached only when no stopping check left the handler. Warnings shown earlier do
        ' not prevent this message.
        MsgBox("Vorkontrolle ohne Fehler abgeschlossen !", MsgBoxStyle.Information, "Vorkontrolle")

    End Sub

End Class
