Option Strict Off
Option Explicit On

Partial Public Class frmPersonen_Taetigkeiten

    Public Sub New()
        InitializeComponent()
        ' Dispose removes this key again; FindForms finds the open form by it.
        fForms.Add("frmPersonen", "frmPersonen")
    End Sub

    Private Sub txtSuchePersonen_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSuchePersonen.KeyUp
        ' Enter and F3 both run the search by clicking the button, so the same Isedited check and
        ' reload as in cmdSuchePersonen_Click apply as for a mouse click.
        If e.KeyCode = Windows.Forms.Keys.Enter Or e.KeyCode = Windows.Forms.Keys.F3 Then
            cmdSuchePersonen.PerformClick()
        End If
    End Sub

    Private Sub txtSucheTatigkeit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucheTatigkeit.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Enter Or e.KeyCode = Windows.Forms.Keys.F3 Then
            ' Unlike the person search, the activity search calls findtatigkeiten directly, with
            ' no check for unsaved edits.
            findtatigkeiten()
        End If
    End Sub

    ''' <summary>
    ''' A changed person is saved or dropped (Isedited) before another one is loaded.
    ''' </summary>
    Private Sub grdPersonenSuche_BeforeRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdPersonenSuche.BeforeRowColChange
        ' Cancelling the event keeps the current row, so the edited person stays loaded until
        ' Isedited returns something other than False.
        If Isedited() = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub AllePersonenLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllePersonenLöschenToolStripMenuItem.Click
        If MsgBox("Wollen Sie wirklich alle Personen löschen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
            ' Every row of personen is removed with no filter. The fields are then cleared so they
            ' no longer show a deleted person, and findpersonen(0) finds nothing, which disables
            ' panmain.
            conn.Execute("DELETE FROM personen")
            clearfieldspersonen()
            findpersonen(0)
        End If
    End Sub

    ''' <summary>
    ''' A group or activity row is stored as soon as it has a name; a new row gets its code then.
    ''' </summary>
    Private Sub SaveRow(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sTabelle As String, ByVal sFeld As String)
        Dim rs As New ADODB.Recordset
        ' Row 0 is the header and -1 means no current row, so neither is stored.
        If grd.Row < 1 Then Exit Sub
        ' A row with an empty name in column 1 is not written, so a freshly added blank row exists
        ' only in the grid until a name is typed.
        If IstNull(grd(grd.Row, 1)) = "" Then Exit Sub
        ' The code is created once, the first time a named row is saved. Later edits find the same
        ' record by this code.
        If IstNull(grd(grd.Row, 0)) = "" Then grd(grd.Row, 0) = CreateGUID()
        rs.Open(CreateTextCommand("SELECT * FROM " & sTabelle & " WHERE Code = ?", grd(grd.Row, 0)), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' An empty result (EOF and BOF both true) means the row is new, so AddNew inserts it.
        ' Otherwise the existing record is overwritten.
        If rs.EOF And rs.BOF Then rs.AddNew()
        rs.Fields("Code").Value = grd(grd.Row, 0)
        rs.Fields(sFeld).Value = grd(grd.Row, 1)
        ' Column 2 holds the active flag, which cmdAddPersonengruppe_Click sets to 1 for new group
        ' rows.
        rs.Fields("Aktiv").Value = grd(grd.Row, 2)
        rs.Update()
        rs.Close()
    End Sub

    ''' <summary>
    ''' Column 3 holds the delete image; the row goes from the table and the grid.
    ''' </summary>
    Private Function DeleteRow(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sTabelle As String) As Boolean
        ' Only a click on column 3 of a data row counts. Clicks anywhere else return False at
        ' once.
        If grd.MouseCol = 3 And grd.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                ' The record is found by the code that SaveRow put in column 0 of the current row.
                CreateTextCommand("DELETE FROM " & sTabelle & " WHERE Code = ?", IstNull(grd(grd.Row, 0))).Execute()
                grd.RemoveItem(grd.Row)
                ' True tells the caller that a row was removed, so the group handler knows to
                ' refresh cboGruppe.
                Return True
            End If
        End If
        Return False
    End Function

    Private Sub grdTaetigkeiten_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdTaetigkeiten.AfterEdit
        ' Every finished cell edit saves the whole current row, name and active flag together.
        SaveRow(grdTaetigkeiten, "tatigkeiten", "Beschreibung")
    End Sub

    Private Sub grdTaetigkeiten_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdTaetigkeiten.MouseClick
        ' The return value is ignored here, because no other list on the form is rebuilt from the
        ' activities.
        DeleteRow(grdTaetigkeiten, "tatigkeiten")
    End Sub

    Private Sub cmdAddPersonengruppe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddPersonengruppe.Click
        ' The new row is appended at the end, so Rows.Count - 1 is its index in the next lines.
        grdPersonengruppe.AddItem("")
        grdPersonengruppe.SetCellImage(grdPersonengruppe.Rows.Count - 1, 3, Me.picDelete.Image)
        ' New groups start as active. The row is not stored until a name is typed, since SaveRow
        ' skips rows with an empty column 1.
        grdPersonengruppe.Item(grdPersonengruppe.Rows.Count - 1, 2) = 1
        ' Selecting column 1 puts the cursor on the name cell so the user can type at once.
        grdPersonengruppe.Select(grdPersonengruppe.Rows.Count - 1, 1)
        grdPersonengruppe.Focus()
    End Sub

    ''' <summary>
    ''' The person's group list (cboGruppe) follows the groups.
    ''' </summary>
    Private Sub grdPersonengruppe_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPersonengruppe.AfterEdit
        SaveRow(grdPersonengruppe, "personengruppe", "Bezeichnung")
        ' The reload runs after the save, so the combo already shows the new or changed name.
        LoadPersonengruppe()
    End Sub

    Private Sub grdPersonengruppe_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdPersonengruppe.MouseClick
        If DeleteRow(grdPersonengruppe, "personengruppe") Then LoadPersonengruppe()
    End Sub

    ''' <summary>
    ''' Adds the activities a new database starts with (frmDatenbanken) that are missing here.
    ''' </summary>
    Private Sub cmdImportTaetigkeiten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImportTaetigkeiten.Click
        Dim rs As New ADODB.Recordset
        ' Names are matched on Beschreibung rather than code, so running the import again adds
        ' only names not yet present. An activity renamed here would be added again under its
        ' listed name.
        For Each sTaetigkeit As String In {"Pflanzenschutz", "Herbizidbehandlung", "Düngen", "Baumschnitt", "Zupfen", "Mulchen", "Dispenser aufhängen", "Ernte", "Rüsten", "Roden", "Maschinenpflege", "Grabungsarbeiten"}
            ' The same Recordset is reused for each name, which is why it is closed at the end of
            ' every pass before the next Open.
            rs.Open(CreateTextCommand("SELECT * FROM tatigkeiten WHERE Beschreibung = ?", sTaetigkeit), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then
                rs.AddNew()
                ' Each inserted activity gets a fresh code and starts active.
                rs.Fields("Code").Value = CreateGUID()
                rs.Fields("Beschreibung").Value = sTaetigkeit
                rs.Fields("Aktiv").Value = True
                rs.Update()
            End If
            rs.Close()
        Next
        ' The grid is refreshed once, after all inserts.
        findtatigkeiten()
    End Sub

    ''' <summary>
    ''' The active persons, listed by name.
    ''' </summary>
    Private Function PersonenListe() As OleDb.OleDbDataReader
        ' The active value is -1 when sAccess is 1 and 1 otherwise, the same rule the person
        ' search uses.
        Return GetDaten("SELECT * FROM personen WHERE aktiv = " & If(sAccess = 1, "-1", "1") & " ORDER BY Nachname, Vorname")
    End Function

    Private Sub cmdPrintListe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrintListe.Click
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            ' The reader is opened inside Try so that Finally can close it even when printing
            ' fails.
            rdr = PersonenListe()
            LL.SetDataBinding(rdr)
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\Personen.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Aktive Personen", False, "")
        Catch ex As evrilix.ListLabel13.ListLabelException
            ' Only the report library's ListLabelException is caught and shown as information.
            ' Other exceptions propagate.
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' rdr stays Nothing if PersonenListe threw, so the check skips closing a reader that
            ' was never opened.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    Private Sub cmdDesignListe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDesignListe.Click
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = PersonenListe()
            LL.SetDataBinding(rdr)
            ' Design uses the same data and project file as printing, so layout changes show up in
            ' the printed list.
            LL.Design(0, Me.Handle, "Aktive Personen", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\Personen.lst", False)
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the design button of the person list.
    ''' </summary>
    Private Sub lblSuchePersonen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSuchePersonen.DoubleClick
        cmdDesignListe.Visible = Not cmdDesignListe.Visible
    End Sub

#Region "Anwender ins Digitale Spritzheft"

    ''' <summary>
    ''' Logs on to the logbook service of the chosen farm's association; gives the ticket, or ""
    ''' after telling what is missing. vVerband takes the farm's association.
    ''' </summary>
    Private Function AnwenderTicket(ByRef vVerband As String) As String
        Dim rst As New ADODB.Recordset
        Dim myItem As mytxtItem
        Dim sUsername As String = ""
        Dim sPW As String = ""

        ' Index 0 counts as no selection, so only a farm from index 1 on is used.
        If cboBetrieb.SelectedIndex < 1 Then
            MsgBox("Kein Betrieb ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")
            Return ""
        End If
        myItem = cboBetrieb.SelectedItem
        ' A farm whose Vermarktungsbetrieb has no row in dwlVermarktungsbetriebe returns nothing
        ' through the inner join, and its credentials then stay empty.
        rst.Open(CreateTextCommand("SELECT Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) WHERE Betriebe.Code = ?", myItem.mysData), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rst.EOF And Not rst.BOF Then
            sUsername = IstNull(rst.Fields("dwlUsername").Value)
            sPW = IstNull(rst.Fields("dwlpassword").Value)
            ' vVerband is set only when the farm row is found. Otherwise the caller's value is
            ' kept.
            vVerband = IstNull(rst.Fields("Verband").Value)
        End If
        rst.Close()
        ' Both name and password must be present, or no logon is tried.
        If sUsername = "" Or sPW = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Return ""
        End If
        Return GetTicketid_user_pass(sUsername, sPW, vVerband)
    End Function

    ''' <summary>
    ''' Sends the persons the command selects; gives their number, or -1 when nothing could be sent.
    ''' </summary>
    Private Function AnwenderSenden(ByVal cmd As ADODB.Command) As Integer
        Dim rst As New ADODB.Recordset
        Dim vVerband As String = ""
        Dim ticketid As String

        ' A True result from VCodePersonenKontrolle stops the send before any logon.
        If VCodePersonenKontrolle() = True Then Return -1
        ticketid = AnwenderTicket(vVerband)
        ' AnwenderTicket has already shown the reason, so this just returns -1.
        If ticketid = "" Then Return -1
        rst.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            ' Each person is sent with today's date. The last argument is empty here, whereas
            ' cmdDownloadDeakt_Click passes "Delete".
            Anwenderschicken(rst.Fields("Code").Value, IstNull(rst.Fields("VerbandCode").Value), vVerband, ticketid, IstNull(rst.Fields("Nachname").Value), IstNull(rst.Fields("Vorname").Value), CBool(IstNullB(rst.Fields("aktiv").Value)), Now.Date, IstNull(rst.Fields("kuerzel").Value), "")
            ' The function name is its return value. It starts at 0 and counts each person sent,
            ' so an empty result returns 0, which callers can tell apart from -1.
            AnwenderSenden += 1
            rst.MoveNext()
        Loop
        rst.Close()
    End Function

    Private Sub cmdSendPerson_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSendPerson.Click
        Dim myItem As mytxtItem
        ' Index 0 counts as no selection.
        If cboPersonenAuswahl.SelectedIndex < 1 Then
            MsgBox("Keine Person ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")
            Exit Sub
        End If
        myItem = cboPersonenAuswahl.SelectedItem
        ' The count is ignored. Unlike cmdSendAll_Click, this query does not require an
        ' association code or short name.
        AnwenderSenden(CreateTextCommand("SELECT * FROM personen WHERE Code = ?", myItem.mysData))
    End Sub

    ''' <summary>
    ''' Sends every active person with association code and short name.
    ''' </summary>
    Private Sub cmdSendAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSendAll.Click
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        ' Only persons with a non-empty association code and short name are sent.
        cmd.CommandText = "SELECT * FROM personen WHERE (VerbandCode <> '') AND (kuerzel <> '') AND aktiv = " & If(sAccess = 1, "-1", "1")
        ' Only 0 gets this message. A result of -1 means the check or logon step has already
        ' reported its problem.
        If AnwenderSenden(cmd) = 0 Then
            MsgBox("Es sind keine Personen zum Senden vorhanden, oder keiner Person wurde ein Verbandcode und Kürzel zugeordnet !", MsgBoxStyle.Information, "Personen Senden")
        End If
    End Sub

    ''' <summary>
    ''' The users the logbook holds for the farm replace the local list dwlanwender.
    ''' </summary>
    Private Sub cmdDownloadUsers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDownloadUsers.Click
        Dim rst As New ADODB.Recordset
        Dim vVerband As String = ""
        Dim ticketid As String = AnwenderTicket(vVerband)

        If ticketid = "" Then Exit Sub
        ' The local list is emptied before the download, so it ends up holding only the users the
        ' service returns.
        conn.Execute("DELETE FROM dwlanwender")
        rst.Open("SELECT * FROM dwlanwender", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        For Each node As Xml.XmlNode In sGARVIVOSoapDaten.getStammdaten(ticketid).ChildNodes
            ' Only child nodes named Anwender become rows. Other master data in the response is
            ' skipped.
            If node.Name = "Anwender" Then
                rst.AddNew()
                rst.Fields("Code").Value = node("Code").InnerText
                rst.Fields("Vorname").Value = node("Vorname").InnerText
                rst.Fields("Nachname").Value = node("Nachname").InnerText
                rst.Fields("Kuerzel").Value = node("Kuerzel").InnerText
                ' The Aktiv text is converted with CBool, so it must be a Boolean or numeric
                ' string.
                rst.Fields("aktiv").Value = CBool(node("Aktiv").InnerText)
                rst.Update()
            End If
        Next
        rst.Close()
        MsgBox("Alle gesendeten Anwender empfangen !", MsgBoxStyle.Information, "Anwender Empfangen")
        ' findOnlineAnwender reloads the grid from the rows just written.
        findOnlineAnwender()
    End Sub

    ''' <summary>
    ''' Sends the marked users as inactive and takes them out of the local list of active users.
    ''' </summary>
    Private Sub cmdDownloadDeakt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDownloadDeakt.Click
        Dim vVerband As String = ""
        Dim ticketid As String = AnwenderTicket(vVerband)
        Dim nRow As Integer

        If ticketid = "" Then Exit Sub
        ' Row 0 is the header. Only rows marked through grdPersonenSenden_Click are selected.
        For nRow = 1 To grdPersonenSenden.Rows.Count - 1
            If grdPersonenSenden.Rows(nRow).Selected = True Then
                ' Column 1 is the code, column 3 goes in as last name, column 2 as first name and
                ' column 4 as short name. The person is sent inactive with the "Delete" action and
                ' an empty own code.
                Anwenderschicken("", grdPersonenSenden(nRow, 1), vVerband, ticketid, grdPersonenSenden(nRow, 3), grdPersonenSenden(nRow, 2), False, Now.Date, grdPersonenSenden(nRow, 4), "Delete")
                ' The local row is only marked inactive, not deleted.
                CreateTextCommand("UPDATE dwlanwender SET aktiv = 0 WHERE Code = ?", grdPersonenSenden(nRow, 1)).Execute()
            End If
        Next
        findOnlineAnwender()
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        findOnlineAnwender()
        LoadComboAnwender()
    End Sub

    ''' <summary>
    ''' Column 0 holds the mark (-1 or 0); the marked rows are the selected ones.
    ''' </summary>
    Private Sub grdPersonenSenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPersonenSenden.Click
        Dim nRow As Integer
        ' Clicks on the header, or with no current row, do nothing.
        If grdPersonenSenden.Row < 1 Then Exit Sub
        ' For example, a row holding 0 becomes -1 (marked), and a second click turns it back to 0.
        grdPersonenSenden(grdPersonenSenden.Row, 0) = If(grdPersonenSenden(grdPersonenSenden.Row, 0) = -1, 0, -1)
        For nRow = 1 To grdPersonenSenden.Rows.Count - 1
            ' The selection is rebuilt for every row from column 0, so the grid's selection
            ' mirrors the marks after each click.
            grdPersonenSenden.Rows(nRow).Selected = (grdPersonenSenden(nRow, 0) = -1)
        Next
    End Sub

    ''' <summary>
    ''' Every booking of the year takes the association code of its person as user code.
    ''' </summary>
    Private Sub cmdACodeInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdACodeInsert.Click
        Dim rst As New ADODB.Recordset
        ' nWirtschaftsJahr is joined into the SQL as a number, so only bookings of that economic
        ' year are visited.
        rst.Open("SELECT Buchungsnr, Wirtschaftsjahr FROM Buchung WHERE Wirtschaftsjahr = " & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            ' Each booking is passed by its number and year, and InsertAnwenderCode handles it one
            ' at a time.
            InsertAnwenderCode(rst.Fields("Buchungsnr").Value, rst.Fields("Wirtschaftsjahr").Value)
            rst.MoveNext()
        Loop
        rst.Close()
        ' The success message is shown after the loop whatever the number of bookings, including
        ' none.
        MsgBox("Speichern erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
    End Sub

#End Region

End Class
