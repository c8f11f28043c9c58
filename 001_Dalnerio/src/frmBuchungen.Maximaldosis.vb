' Menu and button handlers on the bookings form that check plant-protection bookings against
' maximum doses and rescale per-hectare spray amounts in the meadow grid. Both dose checks follow
' the same path. Rows from a maxdosis_sql query are copied into the shared scratch table
' mengencheck, which is emptied first. A second query over that table then selects only the
' exceeding rows and passes them to the LLSpritz report, or a message appears when none exceed.
' Other handlers set the gap flag on bookings and recompute grid amounts from an hl/ha value.
Imports ADODB
Imports evrilix.ListLabel13
Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the summed active-ingredient amount per hectare against each ingredient's maximum,
    ''' filtered by the date range, booking number and gap checkbox.
    ''' </summary>
    Private Sub MaxDosisWirkstoffeHaToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MaxDosisWirkstoffeHaToolStripMenuItem.Click
        Dim rstKontrolle As New ADODB.Recordset
        Dim rstResult As New ADODB.Recordset
        Dim sMengen As String = ""
        Dim sResult As String = ""
        ' CInt(Val(...)) turns an empty or non-numeric booking number into 0 instead of throwing.
        sMengen = maxdosis_sql("wirkstoffmaxdosis", "", dtFilterVon.Value, dtFilterBis.Value, "", CInt(Val(txtBuchungsNr.Text)), chkGap.Checked)
        ' The later grouping query sums over the whole table, so leftover rows from an earlier
        ' check would be counted without this delete.
        conn.Execute("delete from mengencheck")

        rstKontrolle.Open(sMengen, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' With an empty source, nothing is inserted and rstResult is not opened here; the later
        ' steps still run, on an empty table.
        If Not rstKontrolle.EOF And Not rstKontrolle.BOF Then
            rstResult.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rstKontrolle.EOF
                rstResult.AddNew()
                rstResult.Fields("code").Value = rstKontrolle.Fields("code").Value
                ' Jahr is filled with the pflanzdatum value exactly as the query returns it.
                rstResult.Fields("Jahr").Value = rstKontrolle.Fields("pflanzdatum").Value
                rstResult.Fields("wiese").Value = rstKontrolle.Fields("wiesenname").Value
                rstResult.Fields("sorte").Value = rstKontrolle.Fields("sortenname").Value
                rstResult.Fields("handelsname").Value = rstKontrolle.Fields("handelsname").Value
                rstResult.Fields("flaeche").Value = rstKontrolle.Fields("flaeche").Value
                rstResult.Fields("maxdosismittel").Value = rstKontrolle.Fields("maxdosis").Value
                rstResult.Fields("referenzmittel").Value = rstKontrolle.Fields("referenz").Value
                rstResult.Fields("einheit").Value = rstKontrolle.Fields("einheit").Value
                rstResult.Fields("gesamtmenge").Value = rstKontrolle.Fields("gesamtmenge").Value
                rstResult.Fields("menge_hl").Value = rstKontrolle.Fields("menge_hl").Value
                rstResult.Fields("hl").Value = rstKontrolle.Fields("hl").Value
                rstResult.Fields("wirkstoffmenge").Value = rstKontrolle.Fields("menge_einheit").Value
                rstResult.Fields("wirkstoff").Value = rstKontrolle.Fields("bezeichnung").Value
                rstResult.Fields("wirkstoffcode").Value = rstKontrolle.Fields("wirkstoffnr").Value
                rstResult.Fields("wirkreferenz").Value = rstKontrolle.Fields("wirkreferenz").Value
                rstResult.Fields("maxdosiswirkstoff").Value = rstKontrolle.Fields("wirkmaxdosis").Value
                rstResult.Update()

                rstKontrolle.MoveNext()
            Loop
            rstResult.Close()
        End If
        rstKontrolle.Close()

        ' A second pass over the stored rows divides the amount fields by 1000 for units starting
        ' with M or G, ignoring case. For example, a menge_hl of 250 becomes 0.25. Rows in other
        ' units are written back unchanged.
        rstResult.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rstResult.EOF And Not rstResult.BOF Then
            Do While Not rstResult.EOF
                If UCase(Mid(rstResult.Fields("einheit").Value, 1, 1)) = "M" Or UCase(Mid(rstResult.Fields("einheit").Value, 1, 1)) = "G" Then
                    rstResult.Fields("Menge_hl").Value = rstResult.Fields("Menge_hl").Value / 1000
                    rstResult.Fields("maxdosiswirkstoff").Value = rstResult.Fields("maxdosiswirkstoff").Value / 1000
                    rstResult.Fields("gesamtmenge").Value = rstResult.Fields("gesamtmenge").Value / 1000
                End If
                rstResult.Update()
                rstResult.MoveNext()
            Loop
        End If
        rstResult.Close()


        ' The sum is the per-hectare ingredient amount for each code, year, meadow, variety, area
        ' and ingredient. Flaeche is scaled by 10000 per hectare. Example: Menge_hl 0.25, hl 3,
        ' Flaeche 5000, wirkstoffmenge 500 gives 0.25*3/5000*10000*500/1000 = 0.75. HAVING keeps a
        ' group only if this exceeds Wirkstoffe.MaxDosis.
        sMengen = "SELECT MengenCheck.Code, MengenCheck.Jahr, MengenCheck.Wiese, MengenCheck.Sorte, MengenCheck.Flaeche, MengenCheck.wirkstoff, "
        sMengen = sMengen & " SUM(MengenCheck.Menge_hl * MengenCheck.hl / MengenCheck.Flaeche * 10000 * MengenCheck.wirkstoffmenge / 1000) AS Wirkreferenz, "
        sMengen = sMengen & " SUM(MengenCheck.Gesamtmenge) AS Gesamtmenge, SUM(MengenCheck.Gesamtmenge / MengenCheck.Flaeche * 10000) AS GesamtmengeHA, "
        sMengen = sMengen & " Wirkstoffe.MaxDosis AS MaxWirkstoffDosis"
        sMengen = sMengen & " FROM (MengenCheck INNER JOIN"
        sMengen = sMengen & " Wirkstoffe ON MengenCheck.wirkstoffcode = Wirkstoffe.Code)"
        sMengen = sMengen & " GROUP BY MengenCheck.Code, MengenCheck.Jahr, MengenCheck.Wiese, MengenCheck.Sorte, MengenCheck.Flaeche, MengenCheck.wirkstoff,  Wirkstoffe.MaxDosis"
        sMengen = sMengen & " HAVING(SUM(MengenCheck.Menge_hl * MengenCheck.hl / MengenCheck.Flaeche * 10000 * MengenCheck.wirkstoffmenge / 1000) > Wirkstoffe.MaxDosis)"
        sMengen = sMengen & " ORDER BY MengenCheck.Code"
        ' This recordset only tests whether any group exceeds; the report reads the same SQL
        ' through a separate reader from GetDaten.
        rstKontrolle.Open(sMengen, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstKontrolle.EOF And rstKontrolle.BOF Then
            sResult = sResult & "Keine Überschreitungen der Wirkstoffmaximaldosis/Ha vorhanden !"
            rstKontrolle.Close()
        Else
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(sMengen)
                LLSpritz.SetDataBinding(rdr)
                ' The report opens in display mode from the reports folder under sAppPath. Only
                ' ListLabelException is caught, and Finally closes the reader in every case.
                LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\maxdosiskontrollewirkstoff.lst", False, LlPrintMode.PrintModeDisplay, 6, Me.Handle, "MaxDosisKonrolle Wirkstoffe", False, "")
            Catch ex As ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information",
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rstKontrolle.Close()
        End If

        ' sResult is set only in the no-exceedance branch, so this message appears only when
        ' nothing was found.
        If sResult <> "" Then MsgBox(sResult, MsgBoxStyle.Information, "Kontrolle Wirkstoffmaximaldosierung/Ha")
    End Sub

    ''' <summary>
    ''' Checks the product amount per hectolitre of spray mixture on each booking against the
    ''' product's maximum. No grouping is done, so every copied row is judged on its own.
    ''' </summary>
    Private Sub MaxDosisMittelhlToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MaxDosisMittelhlToolStripMenuItem.Click
        Dim rstKontrolle As New ADODB.Recordset
        Dim rstResult As New ADODB.Recordset
        Dim sMengen As String = ""
        Dim sResult As String = ""
        sMengen = maxdosis_sql("mittelmaxdosisbruehe", "", dtFilterVon.Value, dtFilterBis.Value, "", CInt(Val(txtBuchungsNr.Text)), chkGap.Checked)
        conn.Execute("delete from mengencheck")

        rstKontrolle.Open(sMengen, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rstKontrolle.EOF And Not rstKontrolle.BOF Then
            rstResult.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rstKontrolle.EOF
                rstResult.AddNew()
                rstResult.Fields("code").Value = rstKontrolle.Fields("code").Value
                rstResult.Fields("Jahr").Value = rstKontrolle.Fields("pflanzdatum").Value
                rstResult.Fields("wiese").Value = rstKontrolle.Fields("wiesenname").Value
                rstResult.Fields("sorte").Value = rstKontrolle.Fields("sortenname").Value
                rstResult.Fields("handelsname").Value = rstKontrolle.Fields("handelsname").Value
                rstResult.Fields("flaeche").Value = rstKontrolle.Fields("flaeche").Value
                rstResult.Fields("einheit").Value = rstKontrolle.Fields("einheit").Value
                rstResult.Fields("gesamtmenge").Value = rstKontrolle.Fields("gesamtmenge").Value
                rstResult.Fields("menge_hl").Value = rstKontrolle.Fields("menge_hl").Value
                rstResult.Fields("hl").Value = rstKontrolle.Fields("hl").Value
                ' The stored reference is divided by the concentration. For example, referenz 0.6
                ' at konzentration 2 is stored as 0.3.
                rstResult.Fields("referenzmittel").Value = rstKontrolle.Fields("referenz").Value / rstKontrolle.Fields("konzentration").Value
                rstResult.Fields("buchungsnr").Value = rstKontrolle.Fields("buchungsnr").Value
                rstResult.Fields("buchungsdatum").Value = rstKontrolle.Fields("buchungsdatum").Value
                rstResult.Fields("maxdosismittel").Value = rstKontrolle.Fields("maxdosisbruehe").Value
                rstResult.Update()

                rstKontrolle.MoveNext()
            Loop
            rstResult.Close()
        End If
        rstKontrolle.Close()


        ' Selects each copied row whose reference value exceeds MaxDosisMittel; there is no sum
        ' across bookings here.
        sMengen = "SELECT Code, Jahr, Wiese, Sorte, Handelsname, MaxDosisMittel, Flaeche, Buchungsnr, Buchungsdatum, ReferenzMittel, Einheit, Gesamtmenge, Menge_hl, hl"
        sMengen = sMengen & " FROM MengenCheck"
        sMengen = sMengen & " WHERE(ReferenzMittel > MaxDosisMittel)"
        ' As in the ingredient check, this recordset only decides between the message and the
        ' report.
        rstKontrolle.Open(sMengen, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstKontrolle.EOF And rstKontrolle.BOF Then
            sResult = sResult & "Keine Überschreitungen der Mittelmaximaldosis/Hl vorhanden !"
            rstKontrolle.Close()
        Else
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(sMengen)
                LLSpritz.SetDataBinding(rdr)
                LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\maxdosiskontrollemittelbruehe.lst", False, LlPrintMode.PrintModeDisplay, 6, Me.Handle, "MaxDosisKonrolle/Hl Mittel", False, "")
            Catch ex As ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information",
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rstKontrolle.Close()
            ' Returning here skips the final message, which would be empty on this path anyway.
            Exit Sub

        End If

        If sResult <> "" Then MsgBox(sResult, MsgBoxStyle.Information, "Kontrolle Maximaldosierung Mittel/Hl")
    End Sub


    ''' <summary>
    ''' Sets gap to True on every booking of the current nWirtschaftsJahr whose BuchungsartCode is
    ''' 2, 5, 6, 7 or 8. Bookings of other types keep their flag, and nothing is written when no row
    ''' matches.
    ''' </summary>
    Private Sub GlobalgapAktivierenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles GlobalgapAktivierenToolStripMenuItem.Click
        Dim rstGAP As New ADODB.Recordset

        rstGAP.Open("Select * from buchung where wirtschaftsjahr =" & nWirtschaftsJahr & " AND " &
                    "(Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '7' OR Buchung.BuchungsartCode = '8')",
                    conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rstGAP.EOF And Not rstGAP.BOF Then
            Do While Not rstGAP.EOF
                rstGAP.Fields("gap").Value = True
                rstGAP.Update()
                rstGAP.MoveNext()
            Loop
        End If
        rstGAP.Close()
        MsgBox("Globalgap bei allen Buchungen aktiviert", MsgBoxStyle.Information, "Aktivieren Globalgap")
    End Sub

    ''' <summary>
    ''' Recalculates column 5 and the per-hectare column 6 of each filled meadow row from an hl/ha
    ''' value the user enters.
    ''' </summary>
    Private Sub cmdStandardhlha_Click(sender As Object, e As System.EventArgs) Handles cmdStandardhlha.Click
        Dim i As Integer = 0
        Dim sHlha As String
        Dim nNeueMenge As Double = 0
        sHlha = 15
        ' The suggested default is 3 hl/ha when the booking type at index 6 is selected, and 15
        ' otherwise. Cancelling the box returns an empty string, which the check below rejects.
        If cboBuchungsart.SelectedIndex = 6 Then
            sHlha = InputBox("Bitte geben Sie die Hl-Menge/ha an, welche als Berechnungsgrundlage benutzt werden soll", "Hl-Menge/ha", 3)
        Else
            sHlha = InputBox("Bitte geben Sie die Hl-Menge/ha an, welche als Berechnungsgrundlage benutzt werden soll", "Hl-Menge/ha", 15)
        End If

        If sHlha = "" Or Not IsNumeric(sHlha) Then
            MsgBox("Bitte kontrollieren Sie die Angabe der Hl-Menge", MsgBoxStyle.Critical, "Hl-Menge")
            Exit Sub
        End If
        ' Rows are read from index 1 on, and rows with an empty column 1 are left untouched.
        For i = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen(i, 1) <> "" Then
                ' Column 2 holds the area on the 10000-per-hectare scale. For example, 15 hl/ha on
                ' an area of 4000 gives 15*0.4 = 6.
                nNeueMenge = sHlha * (grdWiesen(i, 2) / 10000)

                'Wenn die Konzentration starr ist nicht übers Formular gehen
                If bKonzBerech Then
                    ' When bKonzBerech is set, the amount is divided by the concentration in
                    ' cboKonzentration. For example, 6 at concentration 2 gives 3.
                    grdWiesen(i, 5) = nNeueMenge * 1 / cboKonzentration.Text
                Else
                    grdWiesen(i, 5) = nNeueMenge * 1
                End If

                ' Converts back to a per-hectare value, e.g. 3/4000*10000 = 7.5. A zero area skips
                ' this, so column 6 keeps its previous value for the colour test.
                If grdWiesen(i, 2) <> 0 Then grdWiesen(i, 6) = (grdWiesen(i, 5) / grdWiesen(i, 2)) * 10000
                ' Values above 20 are marked red with the tag "Negativ"; all others are reset to
                ' white with "Positiv".
                If grdWiesen(i, 6) > 20 Then
                    SetCellColor(grdWiesen, i, 6, Color.Red, "Negativ")
                Else
                    SetCellColor(grdWiesen, i, 6, Color.White, "Positiv")
                End If
            End If
        Next i
        ' The totals and the per-hectolitre product amounts are recalculated once, after every row
        ' has been updated.
        CalcWiesen()
        NeuberechnungMittelHl()
    End Sub

    ''' <summary>
    ''' Runs the import with an empty first argument and "GAP" as the second.
    ''' </summary>
    Private Sub ImportBuchungenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ImportBuchungenToolStripMenuItem.Click
        importErntebeginnBuchungen("", "GAP")
    End Sub
End Class
