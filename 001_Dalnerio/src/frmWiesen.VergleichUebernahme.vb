' Compares downloaded meadow sections in dwlwiesenabschnitte with the local wiesenabschnitte
' table, copies them across and maintains the stored sections, all through ADODB recordsets on the
' shared connection conn. Company codes come from the selected mytxtItem's mysData in a combo box.
' They are passed to ShowRealWiesenabDaten after each change so the local grid is redrawn. Grid
' handlers read the key code from column 0 and act only on rows from 1 upward, because row 0 is
' the header. Bulk actions collect one German status line per processed row and show them together
' in one message box at the end.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports Microsoft.Win32
Imports System.Drawing.Color
Imports System.Drawing.Printing

Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a literal for the hand-assembled SQL strings in this class by doubling every single
    ''' quote, so "a'b" becomes "a''b". Concatenating with "" first turns Nothing into an empty
    ''' string before the replace.
    ''' </summary>
    Private Shared Function SqlWert(ByVal wert As Object) As String
        Dim s As String = CStr("" & wert)
        Return s.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Writes an edited cell straight back to the matching wiesenabschnitte record. Column 1 maps
    ''' to verbandcode, column 4 to pflanzdatum and column 5 to flaeche. Edits in any other column
    ''' are not saved.
    ''' </summary>
    Private Sub grdVergleichReal_AfterEdit(sender As Object, e As RowColEventArgs) Handles grdVergleichReal.AfterEdit
        Dim rs As New ADODB.Recordset

        ' Row 0 is the header, so edits there are ignored.
        If e.Row < 1 Then Exit Sub

        If e.Col = 1 Then
            ' Each branch opens its own optimistic dynamic recordset keyed on the code in column
            ' 0. It writes only when a record exists and closes the recordset again, so a code
            ' with no record changes nothing.
            rs.Open("Select * from wiesenabschnitte where code ='" & SqlWert(grdVergleichReal(grdVergleichReal.Row, 0)) & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False And rs.BOF = False Then
                rs.Fields("verbandcode").Value = grdVergleichReal(grdVergleichReal.Row, 1)
                rs.Update()
            End If
            rs.Close()
        End If
        If e.Col = 4 Then
            rs.Open("Select * from wiesenabschnitte where code ='" & SqlWert(grdVergleichReal(grdVergleichReal.Row, 0)) & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False And rs.BOF = False Then
                rs.Fields("pflanzdatum").Value = grdVergleichReal(grdVergleichReal.Row, 4)
                rs.Update()
            End If
            rs.Close()
        End If
        If e.Col = 5 Then
            rs.Open("Select * from wiesenabschnitte where code ='" & SqlWert(grdVergleichReal(grdVergleichReal.Row, 0)) & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False And rs.BOF = False Then
                rs.Fields("flaeche").Value = grdVergleichReal(grdVergleichReal.Row, 5)
                rs.Update()
            End If
            rs.Close()
        End If
    End Sub

    Private Sub grdVergleichReal_Click(sender As Object, e As EventArgs) Handles grdVergleichReal.Click

    End Sub

    Private Sub grdVergleichReal_KeyDown(sender As Object, e As KeyEventArgs) Handles grdVergleichReal.KeyDown
    End Sub

    ''' <summary>
    ''' Refreshes local data in a fixed order. Variety and clone data is imported first, then the
    ''' sections are updated, and finally the grid is redrawn for the selected company, or for all
    ''' when nothing is selected.
    ''' </summary>
    Private Sub cmdWiesenabschnitteAkt_Click(sender As System.Object, e As System.EventArgs) Handles cmdWiesenabschnitteAkt.Click

        Dim bcode As String = ""

        If Me.cboDwlBetrieb.SelectedIndex > -1 Then
            Dim myitm As mytxtItem
            myitm = cboDwlBetrieb.SelectedItem
            bcode = myitm.mysData
        Else
            bcode = ""
        End If

        KloneAkt()


        Wiesenabschnitte_Aktualisieren("Message")
        ShowRealWiesenabDaten(bcode)

    End Sub

    ''' <summary>
    ''' Runs the import through a frmKloneSorten instance that is created, used with two empty
    ''' arguments and closed again without ever being shown.
    ''' </summary>
    Private Sub KloneAkt()
        Dim klons As New frmKloneSorten
        klons.KloneImport("", "")
        klons.Close()
    End Sub


    ''' <summary>
    ''' Context-menu path to the same copy routine as cmdAddWiesenabschnitte, using the company
    ''' chosen in cboDwlBetrieb.
    ''' </summary>
    Private Sub mnuWiesenabAdd_Click(sender As Object, e As EventArgs) Handles mnuWiesenabAdd.Click
        Dim bcode As String = ""

        If Me.cboDwlBetrieb.SelectedIndex > -1 Then
            Dim myitm As mytxtItem
            myitm = cboDwlBetrieb.SelectedItem
            bcode = myitm.mysData
        Else
            bcode = ""
        End If

        AddWiesenabschnitt(Me.grdVergleichDownload, bcode)
    End Sub

    ''' <summary>
    ''' Copies every selected row of the download grid into the local sections via
    ''' NeuerWiesenabschnittInsert. Each record is read from dwlwiesenabschnitte by the code in
    ''' column 0, and null areas become 0 through IstNullN. The text "sync" is passed along, and
    ''' meereshoehe is converted to Single.
    ''' </summary>
    Private Sub AddWiesenabschnitt(grd As C1.Win.C1FlexGrid.C1FlexGrid, bcode As String)

        Dim rs As New ADODB.Recordset

        Dim mcode As String = "" : Dim a As String = ""
        Dim wok As Boolean = True : Dim zu As Integer = 1

        Dim meldung As String = "" : Dim lwnfl As Double = 0
        Dim nettofl As Double = 0
        Dim anymark As Boolean = False

        For i As Integer = 1 To grd.Rows.Count - 1
            If grd.Rows(i).Selected = True Then
                anymark = True
                ' wok is reset for each selected row, so a code missing from dwlwiesenabschnitte
                ' adds no success line. Otherwise the insert function's return value decides
                ' whether a line is added.
                wok = False
                mcode = grd(i, 0)
                a = grd(i, 1) & " " & grd(i, 2) & " " & grd(i, 3)
                rs.Open("Select * from dwlwiesenabschnitte where code ='" & SqlWert(mcode) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs.EOF = False And rs.BOF = False Then
                    lwnfl = 0 : nettofl = 0
                    lwnfl = IstNullN(rs.Fields("Lwnutzflaeche").Value)
                    nettofl = IstNullN(rs.Fields("nettoflaeche").Value)
                    wok = NeuerWiesenabschnittInsert(rs.Fields("Code").Value, rs.Fields("pflanzdatum").Value, rs.Fields("fruchtcode").Value, rs.Fields("Sortecode").Value,
                                                    nettofl, rs.Fields("Wiesencode").Value, rs.Fields("unterlagecode").Value,
                                                    rs.Fields("anzbaeume").Value, rs.Fields("reihenabstand").Value, rs.Fields("mfr").Value,
                                                    rs.Fields("abstandmfr").Value, lwnfl, rs.Fields("baumformcode").Value, rs.Fields("bewaesserungcode").Value, rs.Fields("reihenabstand").Value, rs.Fields("abstandinreihe").Value, "sync", CSng(IstNullN(rs.Fields("meereshoehe").Value)), IstNull(rs.Fields("UUID").Value))
                End If
                rs.Close()
                If wok = True Then
                    meldung &= "Wiesenabschnitt: " & a & " wurde erfolgreich hinzugefügt/aktualisiert !" & vbNewLine
                End If
            End If
        Next

        ' With nothing selected only a warning appears. Otherwise the local grid is redrawn, and
        ' then either the collected lines or an "all data current" notice is shown when no insert
        ' reported success.
        If anymark = False Then
            MsgBox("Es wurden keine Wiesenabschnitte zum Hinzufügen markiert/ausgewählt !", MsgBoxStyle.Exclamation, "Wiesenabschnitte auswählen")
        Else
            If bcode <> "" Then
                ShowRealWiesenabDaten(bcode)
            Else
                ShowRealWiesenabDaten("")
            End If

            If meldung <> "" Then MsgBox(meldung, MsgBoxStyle.Information, "Hinzufügen/Aktualisieren Wiesenabschnitte") Else MsgBox("Alle Daten sind aktuell, deshalb wurde keine Synchronisation durchgeführt !", MsgBoxStyle.Information, "Hinzufügen/Aktualisieren Wiesenabschnitte")
        End If

    End Sub

    ''' <summary>
    ''' Deletes each selected download row by code and by the planting date in column 3, so both
    ''' must match the stored values. A success line is added whether or not a row was actually
    ''' deleted. Both grids are then reloaded unfiltered.
    ''' </summary>
    Private Sub DelDwlWiesenabschnitt(grd As C1.Win.C1FlexGrid.C1FlexGrid)

        Dim rs As New ADODB.Recordset
        Dim mcode As String = "" : Dim a As String = ""
        Dim wok As Boolean = True : Dim zu As Integer = 1


        Dim meldung As String = "" : Dim lwnfl As Double = 0
        Dim anymark As Boolean = False

        For i As Integer = 1 To grd.Rows.Count - 1
            If grd.Rows(i).Selected = True Then
                anymark = True
                mcode = grd(i, 0)
                a = grd(i, 1) & " " & grd(i, 2) & " " & grd(i, 3)
                conn.Execute("Delete from dwlwiesenabschnitte where code ='" & SqlWert(mcode) & "'" & " and pflanzdatum ='" & SqlWert(grd(i, 3)) & "'")
                meldung &= "Wiesenabschnitt: " & a & " wurde erfolgreich gelöscht !" & vbNewLine
            End If
        Next

        If anymark = False Then
            MsgBox("Es wurden keine Wiesenabschnitte zum löschen markiert/ausgewählt !", MsgBoxStyle.Exclamation, "Wiesenabschnitte auswählen")
        Else
            ShowRealWiesenabDaten("")
            ShowDwnWiesenabDaten("")

            If meldung <> "" Then MsgBox(meldung, MsgBoxStyle.Information, "Löschen Wiesenabschnitte")
        End If

    End Sub

    Private Sub cmdVergleichSelectAll_Click(sender As Object, e As EventArgs) Handles cmdVergleichSelectAll.Click
        markall()
    End Sub

    ''' <summary>
    ''' Selects every data row of the download grid and writes -1 into column 5 of each.
    ''' AddWiesenabschnitt then treats them all as chosen.
    ''' </summary>
    Private Sub markall()
        For i As Integer = 1 To grdVergleichDownload.Rows.Count - 1
            grdVergleichDownload.Rows(i).Selected = True
            grdVergleichDownload(i, 5) = -1
        Next
    End Sub


    ''' <summary>
    ''' Unlocks column 1 and moves the cursor there. The next edit in that column is saved as
    ''' verbandcode by grdVergleichReal_AfterEdit.
    ''' </summary>
    Private Sub menu1_Click(sender As Object, e As EventArgs) Handles menu1.Click
        grdVergleichReal.Cols(1).AllowEditing = True
        grdVergleichReal.Select(grdVergleichReal.Row, 1)
        grdVergleichReal.Focus()
    End Sub

    ''' <summary>
    ''' Searches with the "Alle" mode and then closes conFilterWiesenab once the search has run.
    ''' </summary>
    Private Sub AlleWiesenabschnitteAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleWiesenabschnitteAnzeigenToolStripMenuItem.Click
        FindWiesenabschnitt("Alle")
        conFilterWiesenab.Close()
    End Sub

    ''' <summary>
    ''' Picking a meadow in tcboWiesen reruns the search in "Wiese" mode and closes
    ''' conFilterWiesenab.
    ''' </summary>
    Private Sub tcboWiesen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcboWiesen.SelectedIndexChanged
        FindWiesenabschnitt("Wiese")
        conFilterWiesenab.Close()
    End Sub

    ''' <summary>
    ''' Switches the search grid between single-row selection and ListBox mode, which allows several
    ''' rows to be selected. The menu text always names the opposite action.
    ''' </summary>
    Private Sub MehrfachauswahlAktivierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MehrfachauswahlAktivierenToolStripMenuItem.Click
        If grdWiesenabschnittSuche.SelectionMode = SelectionModeEnum.Row Then
            grdWiesenabschnittSuche.SelectionMode = SelectionModeEnum.ListBox
            Me.MehrfachauswahlAktivierenToolStripMenuItem.Text = "Mehrfachauswahl deaktivieren"
        Else
            grdWiesenabschnittSuche.SelectionMode = SelectionModeEnum.Row
            Me.MehrfachauswahlAktivierenToolStripMenuItem.Text = "Mehrfachauswahl aktivieren"
        End If

    End Sub

    Private Sub cmdAddWiesenabschnitte_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddWiesenabschnitte.Click
        Dim bcode As String = ""

        If Me.cboDwlBetrieb.SelectedIndex > -1 Then
            Dim myitm As mytxtItem
            myitm = cboDwlBetrieb.SelectedItem
            bcode = myitm.mysData
        Else
            bcode = ""
        End If


        AddWiesenabschnitt(Me.grdVergleichDownload, bcode)
    End Sub

    ''' <summary>
    ''' Redraws the local grid for the company chosen in tscboWiesenvergleich, or for all companies
    ''' when nothing is selected there.
    ''' </summary>
    Private Sub FilterNachBetriebToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FilterNachBetriebToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset
        Dim s As String = ""
        Dim j As Integer = 1
        Dim anz As Single = 0
        Dim a As Integer = 1
        Dim bcode As String = ""
        Dim myitm As mytxtItem


        If sAccess = 1 Then
            a = -1
        Else
            a = 1
        End If


        If Me.tscboWiesenvergleich.ComboBox.SelectedIndex > -1 Then
            myitm = tscboWiesenvergleich.ComboBox.SelectedItem
            bcode = myitm.mysData
        End If

        If bcode <> "" Then
            Me.ShowRealWiesenabDaten(bcode)
        Else
            Me.ShowRealWiesenabDaten("")
        End If

    End Sub

    ''' <summary>
    ''' Deactivates each selected local section by setting both aktiv and gap to 0. Later filters on
    ''' aktiv and gap, such as the water calculation, then skip these sections. A line is reported
    ''' even when the code has no record, and the search grid is refreshed afterwards.
    ''' </summary>
    Private Sub cmdDeactivate_Click(sender As Object, e As EventArgs) Handles cmdDeactivate.Click
        Dim rs As New ADODB.Recordset
        Dim wcode As String = "" : Dim a1 As String = ""
        Dim zu As Integer = 1

        Dim meldung As String = ""

        For i As Integer = 1 To grdVergleichReal.Rows.Count - 1
            If grdVergleichReal.Rows(i).Selected = True Then
                wcode = grdVergleichReal(i, 0)
                a1 = grdVergleichReal(i, 1) & " " & grdVergleichReal(i, 2) & " " & grdVergleichReal(i, 3)
                rs.Open("Select * from wiesenabschnitte where code ='" & SqlWert(wcode) & "'", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs.EOF = False And rs.BOF = False Then
                    rs.Fields("aktiv").Value = 0
                    rs.Fields("gap").Value = 0
                    rs.Update()
                End If
                rs.Close()
                meldung &= "Wiesenabschnitt: " & a1 & " wurde erfolgreich deaktiviert !" & vbNewLine
            End If
        Next
        FindWiesenabschnitt("")
        If meldung <> "" Then MsgBox(meldung, MsgBoxStyle.Information, "Deaktivieren Wiesenabschnitte")
    End Sub

    ''' <summary>
    ''' Delegates to ReferenzflaecheWABFestlegen with True.
    ''' </summary>
    Private Sub FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem.Click
        ReferenzflaecheWABFestlegen(True)
    End Sub

    ''' <summary>
    ''' After confirmation, sets wassermenge for qualifying sections to tree height times the
    ''' entered amount per metre, scaled by area in square metres divided by 10000. For example, a
    ''' height of 3, an input of 5 and an area of 5000 give 15 * 5000 / 10000 = 7.5.
    ''' </summary>
    Private Sub cmdClacHlnachBaumhoehe_Click(sender As Object, e As EventArgs) Handles cmdClacHlnachBaumhoehe.Click
        Dim hlm2 As Single = 0.0 : Dim sHlm2 As String = ""
        Dim baumhoehe1 As Single = 0 : Dim zaehler As Integer = 0

        If MsgBox("Sind Sie sicher, dass Sie die Standardwassermenge für jeden Wiesenabschnitt nach Baumhöhe berechnen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Berechnung Hl nach Baumhöhe") = MsgBoxResult.Yes Then
            Dim rs As New ADODB.Recordset
            ' CSng later parses this input with the current culture, so the default "5,00" reads
            ' as 5 only where the comma is the decimal separator. Non-numeric input ends the
            ' routine before any record is touched.
            sHlm2 = InputBox("Bitte geben Sie den Brühaufwand pro m Baumhöhe an !", "Hl/m Baumhöhe", "5,00")
            If IsNumeric(sHlm2) = False Then
                MsgBox("Bitte geben Sie einen gültigen Hl-Wert ein !", MsgBoxStyle.Critical, "Falscher Hl-Wert")
                Exit Sub
            End If

            ' Only sections with both aktiv and gap True are recalculated.
            rs.Open("Select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do While Not rs.EOF
                    baumhoehe1 = IstNullN(rs.Fields("baumhoehe").Value)
                    ' Sections with no tree height, null counting as 0, are left unchanged and
                    ' counted. The closing message reports how many were skipped.
                    If baumhoehe1 = 0 Then
                        zaehler += 1
                    Else
                        hlm2 = CDbl(IstNullN(rs.Fields("baumhoehe").Value)) * CSng(sHlm2)
                        rs.Fields("wassermenge").Value = (hlm2 * IstNullN(rs.Fields("flaeche").Value)) / 10000
                        rs.Update()
                    End If
                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            If zaehler > 0 Then
                MsgBox("Bei der Aktualisierung der Brühmenge wurden bei " & zaehler & " Wiesenabschnitte keine Baumhöhe gefunden und deshalb wurde der Wert nicht berechnet !", MsgBoxStyle.Information, "Berechnung Brühmenge nach Baumhöhe")
            Else
                MsgBox("Aktualisierung der Brühmenge (Berechnung nach Baumhöhe) erfolgreich abgeschlosssen !", MsgBoxStyle.Information, "Aktualisierung Brühmenge")
            End If
        End If

    End Sub


    Private Sub cmdReferenzFLFestlegen_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Pushes master-data areas into the bookings of the current fiscal year in two passes whose
    ''' order matters. First, each active section with positive area overwrites its booking rows.
    ''' Then gesamtflaeche is recomputed for bookings of types 2, 5, 6, 7 and 8, so the totals
    ''' include the new per-section areas.
    ''' </summary>
    Private Sub cmdChangeFLBuchung_Click(sender As Object, e As EventArgs) Handles cmdChangeFLBuchung.Click
        Dim rs As New ADODB.Recordset
        Dim res As Integer = 0
        Dim awahr As Integer = 1

        ' The aktiv filter compares against -1 when sAccess is 1 and against 1 otherwise.
        If sAccess = 1 Then
            awahr = -1
        Else
            awahr = 1
        End If


        If MsgBox("Sind Sie sicher, dass Sie die Referenzfläche aller Wiesenabschnitte in den Buchungen anpassen wollen ? Wenn Sie auf 'JA' klicken werden alle Wiesenabschnitte in den Buchungen mit der gewählten Referenzfläche aus den Stammdaten überschrieben !", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Flächenüberschreibung Wiesenabschnitte") = MsgBoxResult.Yes Then
            rs.Open("Select * from wiesenabschnitte where flaeche > 0 and aktiv = " & awahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do While rs.EOF = False
                    ' When markflaeche equals IstAktiv(-1), the gross area bruttoflaeche is used;
                    ' otherwise the area from flaeche is used.
                    If rs.Fields("markflaeche").Value = IstAktiv(-1) Then
                        WiesenabflaecheBuchung(rs.Fields("Code").Value, rs.Fields("bruttoflaeche").Value)
                    Else
                        WiesenabflaecheBuchung(rs.Fields("Code").Value, rs.Fields("flaeche").Value)
                    End If

                    ' res counts sections processed, not booking rows changed, and is shown in the
                    ' final message.
                    res += 1
                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            rs.Open("Select * from Buchung WHERE (BuchungsartCode  = '2' or BuchungsartCode  = '5' or BuchungsartCode  = '6' or BuchungsartCode  = '7' or BuchungsartCode  = '8') and Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do While rs.EOF = False
                    rs.Fields("gesamtflaeche").Value = CalcGesamtflaeche(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahr").Value)
                    rs.Update()
                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            MsgBox("Die Flächen in den Buchungen wurden für " & res & " Wiesenabschnitte neu eingetragen !", MsgBoxStyle.Information, "Fläche Wiesenabschnitte")
        End If

    End Sub

    ''' <summary>
    ''' Overwrites flaeche on every buchungwiesenabschnitte row for this section in
    ''' nWirtschaftsJahr. A section without bookings that year changes nothing. The area arrives as
    ''' Single, so callers' values are converted on the way in.
    ''' </summary>
    Private Sub WiesenabflaecheBuchung(code As String, fl As Single)
        Dim rs As New ADODB.Recordset

        rs.Open("select * from buchungwiesenabschnitte where wiesenabschnittcode ='" & SqlWert(code) & "' and wirtschaftsjahr =" & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                rs.Fields("flaeche").Value = fl
                rs.Update()
                rs.MoveNext()
            Loop
        End If
        rs.Close()
    End Sub

End Class
