Option Strict Off
Option Explicit On

''' <summary>
''' Harvest delivery notes (Lieferscheine) of the business year with their field sections
''' (LieferscheinWiesenabschnitte); the sections come from frmDiaWiesen in the "Lieferscheine" mode,
''' which fills grdWiesen of fLieferscheine.
''' </summary>
Partial Public Class frmLieferscheine

    ''' <summary>
    ''' sTagBetrieb, sTagQualitaet and sTagLieferDate hold the farm code, the quality code and the
    ''' date as last loaded or saved. Isedited compares the current controls against them, because
    ''' TextChange is only applied to the text boxes.
    ''' </summary>
    Private sTagBetrieb As String = ""
    Private sTagQualitaet As String = ""
    Private sTagLieferDate As String = ""
    ''' <summary>
    ''' bEdit collects the changes that no snapshot reveals: grid edits, removed section rows and
    ''' opening the section dialog. clearfields, a No answer in Isedited and SaveLieferschein reset
    ''' it.
    ''' </summary>
    Dim bEdit As Boolean

    Public Sub New()
        InitializeComponent()
        ' Dispose removes this key again; FindForms finds the open form by it.
        fForms.Add("frmLieferscheine", "frmLieferscheine")
    End Sub

    ''' <summary>
    ''' LoadGridCombos has to run before clearfields, because clearfields selects index 0 in both
    ''' combos and needs the "Keine Auswahl" items to exist.
    ''' </summary>
    Private Sub frmLieferscheine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)
        cboBetrieb.DisplayMember = "Text"
        cboQualitaet.DisplayMember = "Text"
        LoadGridCombos()
        clearfields()
        FindLieferscheine("")
    End Sub

    Private Sub frmLieferscheine_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Isedited returns False only when the user cancels the save prompt, so the form stays
        ' open. SaveFormPos still runs in that case.
        If Isedited() = False Then
            e.Cancel = True
        End If
        SaveFormPos(Me)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdSucheLf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSucheLf.Click
        FindLieferscheine("")
    End Sub

    Private Sub txtSucheLf_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucheLf.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Enter Or e.KeyCode = Windows.Forms.Keys.F3 Then
            FindLieferscheine("")
        End If
    End Sub

    Private Sub grdResults_BeforeRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResults.BeforeRowColChange
        ' Cancelling the row change keeps the current note on screen with its unsaved edits when
        ' the user cancels the save prompt.
        If Isedited() = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub grdResults_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResults.AfterRowColChange
        ' Row 0 is the header. Column 0 of the result grid holds the note's code.
        If grdResults.Row > 0 Then
            LoadLieferschein(grdResults(grdResults.Row, 0))
        End If
    End Sub

    ''' <summary>
    ''' A new note gets a fresh GUID as its code; it is stored on save.
    ''' </summary>
    Private Sub cmdAddLieferschein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddLieferschein.Click
        ' If the user cancels, the shown note stays and no new note is started. The GUID is set
        ' after clearfields, which empties the code label.
        If Isedited() = False Then
            Exit Sub
        End If
        clearfields()
        lbllieferscheincode.Text = CreateGUID()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The list is reloaded afterwards, and FindLieferscheine shows the first row of the list,
        ' which is not necessarily the note just saved.
        SaveLieferschein()
        FindLieferscheine("Erntelieferscheine - Speichern erfolgreich")
    End Sub

    Private Sub cmdDelLieferschein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelLieferschein.Click
        If MsgBox("Wollen Sie den Lieferschein wirklich löschen ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Lieferschein löschen") = MsgBoxResult.Ok Then
            ' The section rows are deleted first, and both deletes match on the note's code.
            ' clearfields then empties the code label, so the Isedited check inside
            ' FindLieferscheine cannot prompt for the deleted note.
            ParameterAbfrage("DELETE FROM LieferscheinWiesenabschnitte WHERE Code = ?", lbllieferscheincode.Text).Execute()
            ParameterAbfrage("DELETE FROM Lieferscheine WHERE Code = ?", lbllieferscheincode.Text).Execute()
            clearfields()
            FindLieferscheine("")
        End If
    End Sub

    Private Sub cmdAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuswahl.Click
        Dim fDiaWies As New frmDiaWiesen
        ' sDiaWiesen is set before Show so frmDiaWiesen knows which form to fill. The dialog is
        ' modeless, so bEdit is set at once, whether or not any section gets added.
        sDiaWiesen = "Lieferscheine"
        fDiaWies.Show()
        bEdit = True
    End Sub

    Private Sub grdWiesen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesen.AfterEdit
        ' Grid contents are not compared by Isedited, so any cell edit has to mark the note as
        ' changed here.
        bEdit = True
    End Sub

    ''' <summary>
    ''' Column 4 holds the delete image.
    ''' </summary>
    Private Sub grdWiesen_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdWiesen.MouseClick
        ' MouseRow > 0 skips the header. Removing a row only changes the grid. The stored sections
        ' change on the next save, which replaces them all.
        If grdWiesen.MouseCol = 4 And grdWiesen.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                grdWiesen.RemoveItem(grdWiesen.Row)
                bEdit = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The sections as "meadow/variety/planting year" in grdWiesen, the farms and the qualities (the
    ''' codes of the delivery-note evaluation).
    ''' </summary>
    Private Sub LoadGridCombos()
        Dim sCboList As New System.Collections.Specialized.ListDictionary
        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        ' The empty key lets a section cell stay blank, and SaveLieferschein skips such rows.
        ' ListDictionary.Add throws if a section code comes back twice.
        sCboList.Add("", "")
        sSQL = "SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum AS Pflanzjahr"
        sSQL = sSQL & " FROM Wiesen, Wiesenabschnitte, Sorten"
        sSQL = sSQL & " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode And Wiesenabschnitte.SortenCode = Sorten.Code"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, sorten.sortenname, wiesenabschnitte.Pflanzdatum"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' The loop checks EOF before the first read, so an empty result adds nothing.
        Do Until rs.EOF
            sCboList.Add(rs.Fields("Code").Value, rs.Fields("Wiesenname").Value & "/" & rs.Fields("sortenname").Value & "/" & rs.Fields("Pflanzjahr").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        grdWiesen.Cols(1).DataMap = sCboList

        cboBetrieb.Items.Clear()
        ' Index 0 carries an empty code, so after clearfields the farm combo matches the empty
        ' sTagBetrieb snapshot. The aktiv value in the query comes from IstTrue(-1).
        cboBetrieb.Items.Add(New mytxtItem("Keine Auswahl", ""))
        rs.Open("SELECT Code, Firma + ' ' + nachname + ' ' + Vorname AS Name FROM Betriebe WHERE aktiv = " & IstTrue(-1) & " ORDER BY (Firma + Nachname + Vorname)  ", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rs.EOF
            cboBetrieb.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
            rs.MoveNext()
        Loop
        rs.Close()

        cboQualitaet.Items.Clear()
        ' The second value is the code stored in Lieferscheine.Qualitaet. FindInCombo matches on
        ' it when a note is loaded.
        cboQualitaet.Items.Add(New mytxtItem("Keine Auswahl", "0"))
        cboQualitaet.Items.Add(New mytxtItem("Normale Qualität", "1"))
        cboQualitaet.Items.Add(New mytxtItem("Industrie Gepflückt", "2"))
        cboQualitaet.Items.Add(New mytxtItem("Industrie Aufgesammelt", "3"))
        cboQualitaet.Items.Add(New mytxtItem("Schäler", "4"))
        cboQualitaet.Items.Add(New mytxtItem("Leergut", "5"))
        cboQualitaet.Items.Add(New mytxtItem("Tafelware MCP", "6"))
        cboQualitaet.Items.Add(New mytxtItem("Tafelware GEM", "7"))
        cboQualitaet.Items.Add(New mytxtItem("Grosskisten-Plastik", "8"))
        cboQualitaet.Items.Add(New mytxtItem("Grosskisten-Holz", "9"))
    End Sub

    ''' <summary>
    ''' Lists the notes of the business year whose number or remark holds the search text, newest
    ''' first, and loads the first. An empty slabel falls back to the caption "Erntelieferscheine".
    ''' </summary>
    Private Sub FindLieferscheine(ByVal slabel As String)
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        ' The pattern is wrapped in wildcards so the text may match anywhere. For example, "12"
        ' becomes "%12%" and matches "A-123" as well as a remark containing 12. An empty search
        ' box gives "%%".
        Dim sSuche As String = "%" & txtSucheLf.Text & "%"
        Dim xRow As Integer = 1

        ' The check runs before the grid is cleared, so cancelling leaves both the list and the
        ' shown note untouched.
        If Isedited() = False Then
            Exit Sub
        End If

        grdResults.Rows.Count = 1
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Code, Lieferscheinnr, Lieferscheindatum, Vermerk FROM Lieferscheine WHERE Wirtschaftsjahr = ? AND (Lieferscheinnr LIKE ? OR Vermerk LIKE ?) ORDER BY Lieferscheindatum DESC"
        ' The parameters are positional "?" markers, so they must be appended in placeholder
        ' order: year, then the same pattern twice. Their size is the pattern length, which is 4
        ' for "%12%" and never less than 2.
        cmd.Parameters.Append(cmd.CreateParameter("Wirtschaftsjahr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        cmd.Parameters.Append(cmd.CreateParameter("Lieferscheinnr", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(sSuche), sSuche))
        cmd.Parameters.Append(cmd.CreateParameter("Vermerk", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(sSuche), sSuche))
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rs.EOF
            grdResults.AddItem("")
            grdResults(xRow, 0) = IstNull(rs.Fields("Code").Value)
            grdResults(xRow, 1) = IstNull(rs.Fields("Lieferscheinnr").Value)
            grdResults(xRow, 2) = IstNull(rs.Fields("Lieferscheindatum").Value)
            grdResults(xRow, 3) = IstNull(rs.Fields("Vermerk").Value)
            rs.MoveNext()
            xRow = xRow + 1
        Loop
        rs.Close()
        If grdResults.Rows.Count > 1 Then
            LoadLieferschein(grdResults(1, 0))
        End If
        If slabel = "" Then
            slabel = "Erntelieferscheine"
        End If
        Me.Text = slabel
    End Sub

    ''' <summary>
    ''' True means the caller may go on: there were no changes, or the user answered Yes or No.
    ''' </summary>
    Private Function Isedited() As Boolean
        ' The text boxes are checked with TextChange, and the combos and the date against the sTag
        ' snapshots. This line only ever sets bEdit to True, never back to False.
        If TextChange(txtLieferscheinnr) Or TextChange(txtVermerk) Or TextChange(txtBrutto) Or TextChange(txtFahrzeug) Or TextChange(txtNettogewicht) Then bEdit = True
        If sTagBetrieb <> ComboCode(cboBetrieb) Or sTagQualitaet <> ComboCode(cboQualitaet) Or sTagLieferDate <> IstNullD(dtLieferscheindatum.Value) Then bEdit = True

        Isedited = True
        ' No prompt appears while the code label is empty. Yes saves and returns True, No discards
        ' by clearing bEdit, and Cancel or closing the box returns False.
        If bEdit = True And lbllieferscheincode.Text <> "" Then
            Select Case MsgBox("Wollen Sie die Änderungen speichern?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "Speichern....")
                Case MsgBoxResult.Yes
                    SaveLieferschein()
                Case MsgBoxResult.No
                    bEdit = False
                Case Else
                    Isedited = False
            End Select
        End If
    End Function

    Private Sub clearfields()
        ' Control values and snapshots are reset together so the baselines Isedited compares
        ' against match the cleared form. The date snapshot is taken after the picker is set to
        ' today.
        lbllieferscheincode.Text = ""
        cboBetrieb.SelectedIndex = 0
        cboQualitaet.SelectedIndex = 0
        dtLieferscheindatum.Value = System.DateTime.Now.Date
        SetText(txtLieferscheinnr, "")
        SetText(txtVermerk, "")
        SetText(txtBrutto, "")
        SetText(txtFahrzeug, "")
        SetText(txtNettogewicht, "")
        sTagBetrieb = ""
        sTagQualitaet = ""
        sTagLieferDate = IstNullD(dtLieferscheindatum.Value)
        grdWiesen.Rows.Count = 1
        bEdit = False
    End Sub

    ''' <summary>
    ''' Shows the note sCode with its field sections (grdWiesen: code, section, area, share in percent).
    ''' </summary>
    Private Sub LoadLieferschein(ByVal sCode As String)
        Dim rs As New ADODB.Recordset
        Dim nRow As Integer = 1

        ' Because the form is cleared first, an unknown code leaves an empty form with no code.
        ' The snapshots are then read back from the combos, so they hold whatever FindInCombo left
        ' selected.
        clearfields()
        rs.Open(ParameterAbfrage("SELECT * FROM Lieferscheine WHERE Code = ?", sCode), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF Then
            lbllieferscheincode.Text = sCode
            FindInCombo(cboBetrieb, IstNull(rs.Fields("BetriebsCode").Value))
            FindInCombo(cboQualitaet, IstNull(rs.Fields("Qualitaet").Value))
            sTagBetrieb = ComboCode(cboBetrieb)
            sTagQualitaet = ComboCode(cboQualitaet)
            ' The date snapshot is read back from the picker rather than from the field, so it
            ' uses the same form as the comparison in Isedited.
            dtLieferscheindatum.Value = CDate(IstNullD(rs.Fields("Lieferscheindatum").Value))
            sTagLieferDate = IstNullD(dtLieferscheindatum.Value)
            SetText(txtLieferscheinnr, IstNull(rs.Fields("Lieferscheinnr").Value))
            SetText(txtVermerk, IstNull(rs.Fields("Vermerk").Value))
            SetText(txtBrutto, IstNull(rs.Fields("Brutto").Value))
            SetText(txtFahrzeug, IstNull(rs.Fields("Fahrzeugtara").Value))
            SetText(txtNettogewicht, IstNull(rs.Fields("Netto").Value))
        End If
        rs.Close()

        ' Section rows are keyed by the note's code, so column 0 of grdWiesen repeats the note
        ' code on every row.
        rs.Open(ParameterAbfrage("SELECT * FROM LieferscheinWiesenabschnitte WHERE Code = ?", sCode), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rs.EOF
            grdWiesen.AddItem("")
            grdWiesen(nRow, 0) = IstNull(rs.Fields("Code").Value)
            grdWiesen(nRow, 1) = IstNull(rs.Fields("WiesenabschnittCode").Value)
            grdWiesen(nRow, 2) = IstNullN(rs.Fields("Flaeche").Value)
            grdWiesen(nRow, 3) = IstNullN(rs.Fields("Aufteilung").Value)
            ' Column 4 gets the delete icon that grdWiesen_MouseClick reacts to.
            grdWiesen.SetCellImage(nRow, 4, picDelete.Image)
            nRow = nRow + 1
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Writes the shown note to Lieferscheine (a new one in the current year) and replaces its field
    ''' sections by the rows of grdWiesen. Without a code nothing is written.
    ''' </summary>
    Private Sub SaveLieferschein()
        Dim rs As New ADODB.Recordset
        Dim sCode As String = lbllieferscheincode.Text
        Dim nJahr As Integer
        Dim nRow As Integer

        If sCode = "" Then Exit Sub
        rs.Open(ParameterAbfrage("SELECT * FROM Lieferscheine WHERE Code = ?", sCode), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' The year and Weinbau are written only for a new record. An existing note keeps its
        ' stored year even when nWirtschaftsJahr has moved on, and nJahr is read back from the
        ' record so the sections get the note's own year, not the current one.
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("Code").Value = sCode
            rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
            rs.Fields("Weinbau").Value = False
        End If
        nJahr = CInt(IstNullN(rs.Fields("Wirtschaftsjahr").Value))
        ' The snapshots are refreshed before the write, so after the save Isedited compares
        ' against the saved values.
        sTagBetrieb = ComboCode(cboBetrieb)
        sTagQualitaet = ComboCode(cboQualitaet)
        sTagLieferDate = IstNullD(dtLieferscheindatum.Value)
        rs.Fields("BetriebsCode").Value = sTagBetrieb
        rs.Fields("Qualitaet").Value = sTagQualitaet
        ' .Date drops the time part of the picker value.
        rs.Fields("Lieferscheindatum").Value = dtLieferscheindatum.Value.Date
        rs.Fields("Lieferscheinnr").Value = txtLieferscheinnr.Text.Trim
        rs.Fields("Vermerk").Value = txtVermerk.Text
        ' The weight boxes go through IstNullN before they are stored.
        rs.Fields("Brutto").Value = IstNullN(txtBrutto.Text)
        rs.Fields("Fahrzeugtara").Value = IstNullN(txtFahrzeug.Text)
        rs.Fields("Netto").Value = IstNullN(txtNettogewicht.Text)
        rs.Update()
        rs.Close()
        ' SetText is given each box's own current text, the same call used when loading, so the
        ' saved values become the new baseline for TextChange.
        For Each txt As TextBox In {txtLieferscheinnr, txtVermerk, txtBrutto, txtFahrzeug, txtNettogewicht}
            SetText(txt, txt.Text)
        Next

        ' Delete-then-insert replaces the whole section set. The recordset opened next is
        ' therefore empty and serves only for AddNew.
        ParameterAbfrage("DELETE FROM LieferscheinWiesenabschnitte WHERE Code = ?", sCode).Execute()
        rs.Open(ParameterAbfrage("SELECT * FROM LieferscheinWiesenabschnitte WHERE Code = ?", sCode), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Row 0 is the header. Rows whose section is blank are skipped, and with only the header
        ' left the loop does not run, so the note is saved without sections.
        For nRow = 1 To grdWiesen.Rows.Count - 1
            If IstNull(grdWiesen(nRow, 1)) <> "" Then
                rs.AddNew()
                rs.Fields("Code").Value = sCode
                rs.Fields("Wirtschaftsjahr").Value = nJahr
                rs.Fields("WiesenabschnittCode").Value = grdWiesen(nRow, 1)
                rs.Fields("Flaeche").Value = IstNullN(grdWiesen(nRow, 2))
                rs.Fields("Aufteilung").Value = IstNullN(grdWiesen(nRow, 3))
                rs.Update()
            End If
        Next
        rs.Close()
        ' bEdit is cleared last, after both tables have been written.
        bEdit = False
    End Sub

End Class
