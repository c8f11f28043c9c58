' Derives spray water quantities for meadow sections from an hl-per-hectare rate and a stored
' area, and writes them into the wiesenabschnitte table, for the current section, for the grid's
' selected rows, or for every row whose gap and aktiv flags are set. Helper routines compute an
' area from plant counts and spacings and a water quantity from tree height. A further routine
' moves the current year's bookings from one section code to another. Each routine opens its own
' forward-only, pessimistically locked ADODB recordset on the shared conn, edits rows one by one
' and closes it.
Imports ADODB
Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    Private Sub cmdCalcWassermenge_Click(sender As Object, e As EventArgs) Handles cmdCalcWassermenge.Click
        Dim rsHilf As New ADODB.Recordset
        Dim strHl As String
        Dim sngHLFaktor As Single = 0

        If MsgBox("Sind Sie sicher, dass Sie die Standardwassermenge (Brühe) für den aktuellen Wiesenabschnitt ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändern Wassermenge") = MsgBoxResult.No Then Exit Sub
        strHl = InputBox("Bitte geben Sie die Hl-Menge/ha an, welche als Berechnungsgrundlage benutzt werden soll", "Hl-Menge/ha", "15")
        If strHl = "" Or Not IsNumeric(strHl) Then
            MsgBox("Bitte kontrollieren Sie die Angabe der Hl-Menge", MsgBoxStyle.Critical, "Hl-Menge")
            Exit Sub
        End If
        ' The rate is divided by 10000 because it is per hectare and the areas are multiplied as
        ' square metres: 15 hl/ha gives 0.0015, so a 5000 m² section needs 7.5 hl.
        sngHLFaktor = CSng(strHl) / 10000
        ' The same product is formatted to four decimals either way; when sAccess is not 1, dots
        ' in the formatted text are turned into commas before it is shown.
        If sAccess = 1 Then
            ' A ticked chkMarkflaeche bases the quantity on the gross area instead of the net
            ' area.
            If Not chkMarkflaeche.Checked Then
                txtwassermenge.Text = Format(CDbl(IstNullN(txtnettoflaeche.Text)) * sngHLFaktor, "N4")
            Else
                txtwassermenge.Text = Format(CDbl(IstNullN(txtBruttoflaeche.Text)) * sngHLFaktor, "N4")
            End If
        Else
            If Not chkMarkflaeche.Checked Then
                txtwassermenge.Text = Replace(Format(CDbl(IstNullN(txtnettoflaeche.Text)) * sngHLFaktor, "N4"), ".", ",")
            Else
                txtwassermenge.Text = Replace(Format(CDbl(IstNullN(txtBruttoflaeche.Text)) * sngHLFaktor, "N4"), ".", ",")
            End If

        End If
        ' The entered rate is shown unchanged, so the field keeps the figure the quantity was
        ' derived from.
        txtbrueheHa.Text = strHl
        ' Only the displayed section's code is matched. Quotes are doubled so a code containing an
        ' apostrophe still forms a valid string literal.
        rsHilf.Open("Select * from wiesenabschnitte where code ='" & Replace(lblWiesenabschnittCode.Text, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Do...Loop Until tests EOF only after the first pass, so this check keeps an empty result
        ' from reaching Update on a missing row.
        If Not rsHilf.EOF And Not rsHilf.BOF Then
            Do
                ' The value written back is read from the text box just filled, not from the
                ' computed number. The two branches parse it differently according to sAccess.
                If sAccess = 1 Then
                    rsHilf.Fields("wassermenge").Value = CSng(IstNull(txtwassermenge.Text))
                Else
                    rsHilf.Fields("wassermenge").Value = CSng(Replace(IstNullN(txtwassermenge.Text), ".", ","))
                End If
                rsHilf.Update()
                rsHilf.MoveNext()
            Loop Until rsHilf.EOF
        End If
        rsHilf.Close()
    End Sub
    Private Sub cmdCalcAllWassermenge_Click(sender As Object, e As EventArgs) Handles cmdCalcAllWassermenge.Click
        Dim rsHilf As New ADODB.Recordset
        Dim strHl As String
        Dim sngHLFaktor As Single = 0
        ' strGap holds the literal that the gap and aktiv flags must equal in the bulk query. It
        ' is set to -1 when sAccess is 1 and to 1 otherwise.
        Dim strGap As String = "-1"
        If MsgBox("Sind Sie sicher, dass Sie die Standardwassermenge für jeden Wiesenabschnitt ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändern Wassermenge") = MsgBoxResult.No Then Exit Sub
        strHl = InputBox("Bitte geben Sie die Hl-Menge/ha an, welche als Berechnungsgrundlage benutzt werden soll", "Hl-Menge/ha", "15")
        If strHl = "" Or Not IsNumeric(strHl) Then
            MsgBox("Bitte kontrollieren Sie die Angabe der Hl-Menge", MsgBoxStyle.Critical, "Hl-Menge")
            Exit Sub
        End If
        sngHLFaktor = CSng(strHl) / 10000
        If sAccess = 1 Then
            strGap = "-1"
        Else
            strGap = "1"
        End If
        ' In ListBox selection mode only the highlighted rows are recalculated. In any other mode
        ' the bulk query below updates every flagged section instead.
        If grdWiesenabschnittSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox Then
            ' The loop starts at 1, so row 0 of the grid is never read as data. Column 0 of each
            ' row holds the section code.
            For i As Integer = 1 To grdWiesenabschnittSuche.Rows.Count - 1
                If grdWiesenabschnittSuche.Rows(i).Selected Then

                    ' Concatenating with an empty string turns a missing cell value into an empty
                    ' code, which simply matches no rows.
                    rsHilf.Open("Select * from wiesenabschnitte where code = '" & Replace(grdWiesenabschnittSuche.Item(i, 0) & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If Not rsHilf.EOF And Not rsHilf.BOF Then
                        Do
                            ' The area here is chosen per database row from its own markflaeche
                            ' flag rather than from the form's checkbox. For example, flaeche 8000
                            ' and rate 15 store 12.
                            If Not CBool(IstNullB(rsHilf.Fields("markflaeche").Value)) Then
                                ' The unrounded product is stored directly, without the
                                ' four-decimal formatting used for the single section.
                                rsHilf.Fields("wassermenge").Value = CDbl(IstNullN(rsHilf.Fields("flaeche").Value)) * sngHLFaktor
                            Else
                                rsHilf.Fields("wassermenge").Value = CDbl(IstNullN(rsHilf.Fields("bruttoflaeche").Value)) * sngHLFaktor
                            End If
                            rsHilf.Update()
                            rsHilf.MoveNext()
                        Loop Until rsHilf.EOF
                    End If
                    rsHilf.Close()
                End If
            Next
        Else
            rsHilf.Open("Select * from wiesenabschnitte where gap = " & strGap & " and aktiv = " & strGap, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rsHilf.EOF And Not rsHilf.BOF Then
                Do
                    If Not CBool(IstNullB(rsHilf.Fields("markflaeche").Value)) Then
                        rsHilf.Fields("wassermenge").Value = CDbl(IstNullN(rsHilf.Fields("flaeche").Value)) * sngHLFaktor
                    Else
                        rsHilf.Fields("wassermenge").Value = CDbl(IstNullN(rsHilf.Fields("bruttoflaeche").Value)) * sngHLFaktor
                    End If
                    rsHilf.Update()
                    rsHilf.MoveNext()
                Loop Until rsHilf.EOF
            End If
            rsHilf.Close()
        End If
        MsgBox("Berechnung abgeschlossen", MsgBoxStyle.Information, "Berechnung Wassermenge")
        ' Reloads the search grid with an empty filter so the new quantities appear.
        FindWiesenabschnitt("")
    End Sub
    ''' <summary>
    ''' Mirrors the bulk water calculation but fills herbizidwassermenge, with a lower default rate.
    ''' </summary>
    Private Sub cmdCalcAllHerbizidwassermenge_Click(sender As Object, e As EventArgs) Handles cmdCalcAllHerbizidwassermenge.Click
        Dim rsHilf As New ADODB.Recordset
        Dim strHl As String
        Dim sngHLFaktor As Single = 0
        Dim strGap As String = "-1"
        If MsgBox("Sind Sie sicher, dass Sie die Herbizidwassermenge (Herbizidbrühe) für den aktuellen Wiesenabschnitt ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändern Herbizidwassermenge") = MsgBoxResult.No Then Exit Sub
        ' The default "1,5" is only read as 1.5 by IsNumeric and CSng where the current culture
        ' uses a comma as decimal separator. For 8000 m² that rate yields 1.2 hl.
        strHl = InputBox("Bitte geben Sie die Hl-Menge/ha an, welche als Berechnungsgrundlage benutzt werden soll", "Hl-Menge/ha", "1,5")
        If strHl = "" Or Not IsNumeric(strHl) Then
            MsgBox("Bitte kontrollieren Sie die Angabe der Hl-Menge", MsgBoxStyle.Critical, "Hl-Menge")
            Exit Sub
        End If
        sngHLFaktor = CSng(strHl) / 10000
        If sAccess = 1 Then
            strGap = "-1"
        Else
            strGap = "1"
        End If
        If grdWiesenabschnittSuche.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox Then
            For i As Integer = 1 To grdWiesenabschnittSuche.Rows.Count - 1
                If grdWiesenabschnittSuche.Rows(i).Selected Then

                    ' Selected rows are handled exactly as in the water routine: code in column 0,
                    ' one recordset opened and closed per row.
                    rsHilf.Open("Select * from wiesenabschnitte where code = '" & Replace(grdWiesenabschnittSuche.Item(i, 0) & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If Not rsHilf.EOF And Not rsHilf.BOF Then
                        Do
                            If Not CBool(IstNullB(rsHilf.Fields("markflaeche").Value)) Then
                                rsHilf.Fields("herbizidwassermenge").Value = CDbl(IstNullN(rsHilf.Fields("flaeche").Value)) * sngHLFaktor
                            Else
                                rsHilf.Fields("herbizidwassermenge").Value = CDbl(IstNullN(rsHilf.Fields("bruttoflaeche").Value)) * sngHLFaktor
                            End If
                            rsHilf.Update()
                            rsHilf.MoveNext()
                        Loop Until rsHilf.EOF
                    End If
                    rsHilf.Close()
                End If
            Next
        Else
            ' The bulk query compares both flags against the same strGap literal.
            rsHilf.Open("Select * from wiesenabschnitte where gap = " & strGap & " and aktiv = " & strGap, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rsHilf.EOF And Not rsHilf.BOF Then
                Do
                    If Not CBool(IstNullB(rsHilf.Fields("markflaeche").Value)) Then
                        rsHilf.Fields("herbizidwassermenge").Value = CDbl(IstNullN(rsHilf.Fields("flaeche").Value)) * sngHLFaktor
                    Else
                        rsHilf.Fields("herbizidwassermenge").Value = CDbl(IstNullN(rsHilf.Fields("bruttoflaeche").Value)) * sngHLFaktor
                    End If
                    rsHilf.Update()
                    rsHilf.MoveNext()
                Loop Until rsHilf.EOF
            End If
            rsHilf.Close()
        End If
        MsgBox("Berechnung abgeschlossen", MsgBoxStyle.Information, "Berechnung Herbizidwassermenge")
        FindWiesenabschnitt("")
    End Sub
    Private Sub cmdErmittelteflaeche_Click(sender As Object, e As EventArgs) Handles cmdErmittelteflaeche.Click
        ' The area is plant count times plant spacing times row spacing, with empty fields
        ' counting as zero. For example, 1000 × 1.2 × 3.5 shows 4,200.00 under "N2" grouping. The
        ' value is copied to the net area only if the user confirms.
        txtermittelteflaeche.Text = Format((CDbl(IstNullN(txtAnzahlPflanzen.Text)) * CDbl(IstNullN(txtPflanzabstand.Text)) * CDbl(IstNullN(txtReihenabstand.Text))), "N2")
        If MsgBox("Wollen sie die errechnete Nettofläche auf den aktuellen Wiesenabschnitt übernehmen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Flächenübernahme") = MsgBoxResult.Yes Then
            txtnettoflaeche.Text = txtermittelteflaeche.Text
        End If
    End Sub
    Private Sub cmdBerechnungBaumhoehe_Click(sender As Object, e As EventArgs) Handles cmdBerechnungBaumhoehe.Click
        Dim sngErmittelteHl As Single
        Dim strHl As String
        Dim nBaumHoehe As Single
        Dim sngHl As Single = 0
        strHl = ""
        nBaumHoehe = 0
        sngErmittelteHl = 0
        If MsgBox("Sind Sie sicher, dass Sie die Standardwassermenge für den aktuellen Wiesenabschnitt nach Baumhöhe berechnen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Berechnung Hl nach Baumhöhe") = MsgBoxResult.Yes Then
            strHl = InputBox("Bitte geben Sie den Brühaufwand pro m Baumhöhe an !", "Hl/m Baumhöhe", "5,00")
            If Not IsNumeric(strHl) Then
                MsgBox("Bitte geben Sie einen gültigen Hl-Wert ein !", MsgBoxStyle.Critical, "Falscher Hl-Wert")
                Exit Sub
            End If
            ' A zero or empty height stops the calculation before anything is multiplied.
            nBaumHoehe = CSng(IstNullN(txtBaumhoehe.Text))
            If nBaumHoehe = 0 Then
                MsgBox("Bitte geben Sie einen gültigen Wert bei Baumhöhe ein !", MsgBoxStyle.Critical, "Baumhöhe falscher Wert")
                Exit Sub
            End If
            ' The quantity is height times hl per metre times net area in m², divided by 10000.
            ' For example, 4 m × 5 hl × 5000 m² / 10000 gives 10 hl.
            sngErmittelteHl = CSng(IstNullN(txtBaumhoehe.Text)) * CSng(strHl) * CDbl(IstNullN(txtnettoflaeche.Text)) / 10000
            If MsgBox("Soll der errechnete Wert von " & CStr(sngErmittelteHl) & " hl als Standardbrühmenge für den aktuellen Wiesenabschnitt übernommen werden ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Hl-Wert übernehmen") = MsgBoxResult.Yes Then
                txtwassermenge.Text = CStr(sngErmittelteHl)
            End If
            ' The section is saved whether or not the user accepted the computed value.
            saveWiesenabschnitt()
        End If
    End Sub
    Private Sub cmdCodeWiesenabAltNeu_Click(sender As Object, e As EventArgs) Handles cmdCodeWiesenabAltNeu.Click
        Dim rsHilf As New ADODB.Recordset, strAltCode As String = "", strNeuCode As String = ""
        ' Each combo item is a mytxtItem whose mysData carries the section code. A missing
        ' selection leaves the code empty, which the next check rejects.
        If cboWiesenabAlt.SelectedIndex > -1 Then
            Dim myItem As mytxtItem
            myItem = cboWiesenabAlt.SelectedItem
            strAltCode = myItem.mysData
        Else
            strAltCode = ""
        End If
        If cboWiesenabNeu.SelectedIndex > -1 Then
            Dim myItem As mytxtItem
            myItem = cboWiesenabNeu.SelectedItem
            strNeuCode = myItem.mysData
        Else
            strNeuCode = ""
        End If
        If strNeuCode = "" Or strAltCode = "" Then
            MsgBox("Bitte kontrollieren Sie, ob beide Felder ausgewählt wurden ?", MsgBoxStyle.Question, "Fehler")
            Exit Sub
        End If
        ' Only bookings of the old code in the working year held in nWirtschaftsJahr are
        ' reassigned. Earlier years keep the old code.
        rsHilf.Open("Select * from buchungwiesenabschnitte where wiesenabschnittcode ='" & Replace(strAltCode, "'", "''") & "' and wirtschaftsjahr =" & CStr(nWirtschaftsJahr), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsHilf.EOF And Not rsHilf.BOF Then
            Do
                ' Every matching booking row receives the new code. The success message follows
                ' even when no row matched.
                rsHilf.Fields("wiesenabschnittcode").Value = strNeuCode
                rsHilf.Update()
                rsHilf.MoveNext()
            Loop Until rsHilf.EOF
        End If
        rsHilf.Close()
        MsgBox("Codeaustausch erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Codeaustausch")
    End Sub
End Class
