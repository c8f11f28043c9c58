' Maintains the Einsatzgrund entries stored for the currently selected row of
' fBuchungen.grdMittel, within the booking identified by fBuchungen's booking number and
' Wirtschaftsjahr. On load, column 1 of grdMittelEinsatzgrund gets a code-to-name map. After each
' cell edit or row deletion, every column-1 code is gathered into ldd and passed to
' fBuchungen.SaveBuchungMittelEinsatzgrund. AnzeigenEinsatzgrundBuchung then rereads the stored
' rows and writes their reasons into column 10 of that Mittel row. Every query uses whichever
' fBuchungen.grdMittel row is selected at the moment it runs.
Imports System.Windows.Forms

Public Class frmMitteleinsatzgrund
    ''' <summary>
    ''' Shared buffer of grid row index to column-1 code. It is cleared and refilled before each
    ''' save, so it only ever mirrors the grid's current rows.
    ''' </summary>
    Dim ldd As New Dictionary(Of String, String)
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        grdMittelEinsatzgrund.AddItem("")
        AddDelPic(grdMittelEinsatzgrund, grdMittelEinsatzgrund.Rows.Count - 1, 2)
        grdMittelEinsatzgrund.Select(grdMittelEinsatzgrund.Rows.Count - 1, 1)
        grdMittelEinsatzgrund.Focus()
    End Sub
    ' Hinzufügen des Deletepics 
    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)
    End Sub

    Private Function SqlText(ByVal value As Object) As String
        ' Concatenating with "" turns Nothing into an empty string before quotes are doubled. For
        ' example, O'Brien becomes O''Brien, which can sit inside a '...' SQL literal.
        Return Replace(CStr(value & ""), "'", "''")
    End Function

    Private Function SqlZahl(ByVal value As String) As String
        ' Val reads only the leading number, so "12abc" gives 12 and "" gives 0. Invariant culture
        ' keeps "." as the decimal separator whatever the locale, so the result fits a numeric SQL
        ' literal.
        Return Val(value).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub grdMittelEinsatzgrund_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMittelEinsatzgrund.AfterEdit
        Dim i As Integer = 0
        ldd.Clear()
        ' Row 0 is the header, so data rows start at 1.
        For i = 1 To grdMittelEinsatzgrund.Rows.Count - 1
            ldd.Add(i, grdMittelEinsatzgrund(i, 1))
        Next
        fBuchungen.SaveBuchungMittelEinsatzgrund(lblmittel.Text, 1, ldd)
        ' Refreshes the summary in fBuchungen.grdMittel column 10 from what was just saved.
        AnzeigenEinsatzgrundBuchung()
    End Sub

    Private Sub InEinsatzgrundlisteAufnehmenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InEinsatzgrundlisteAufnehmenToolStripMenuItem.Click
        Dim lrs As ADODB.Recordset
        If MsgBox("Sind Sie sicher, dass Sie den Einsatzgrund " + grdMittelEinsatzgrund.GetCellRange(grdMittelEinsatzgrund.Row, 1).DataDisplay + " zur Einsatzgrundliste des Mittels " + fBuchungen.grdMittel.GetCellRange(fBuchungen.grdMittel.Row, 1).DataDisplay + " hinzufügen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Einsatzgrund hinzufügen") = MsgBoxResult.No Then Exit Sub
        lrs = New ADODB.Recordset
        ' The pessimistic lock lets the record be updated in place.
        lrs.Open("Select * from mitteleinsatzgrund where mittelnr ='" & SqlText(fBuchungen.grdMittel.Item(fBuchungen.grdMittel.Row, 1)) & "' and einsatzgrundnr ='" & SqlText(grdMittelEinsatzgrund.Item(grdMittelEinsatzgrund.Row, 1)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' When no row exists for this Mittel and Einsatzgrund pair, a new one is added. Otherwise
        ' the fields below overwrite the existing row.
        If lrs.EOF And lrs.BOF Then
            lrs.AddNew()
        End If
        ' A new GUID is written even when an existing row is being updated, so its code changes.
        lrs.Fields("code").Value = CreateGUID()
        lrs.Fields("mittelnr").Value = fBuchungen.grdMittel.Item(fBuchungen.grdMittel.Row, 1)
        lrs.Fields("einsatzgrundnr").Value = grdMittelEinsatzgrund.Item(grdMittelEinsatzgrund.Row, 1)
        ' DataDisplay gives the name shown through the column's DataMap rather than the stored
        ' code.
        lrs.Fields("Bezeichnung").Value = grdMittelEinsatzgrund.GetCellRange(grdMittelEinsatzgrund.Row, 1).DataDisplay
        lrs.Update()
        lrs.Close()
    End Sub

    Private Sub AnzeigenEinsatzgrundBuchung()
        Dim sSQL As String = ""
        Dim lrs As ADODB.Recordset
        lrs = New ADODB.Recordset
        Dim Einsatzgruende As String
        Einsatzgruende = ""
        sSQL = "SELECT BuchungMittelEinsatzgrund.Buchungsnr, BuchungMittelEinsatzgrund.Code, BuchungMittelEinsatzgrund.Wirtschaftsjahr, BuchungMittelEinsatzgrund.Einsatzgrund,"
        sSQL = sSQL & " BuchungMittelEinsatzgrund.Einsatzgrundcode, BuchungMittelEinsatzgrund.Mittelcode, Mittel.Bezeichnung"
        sSQL = sSQL & " FROM (BuchungMittelEinsatzgrund INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittelEinsatzgrund.Mittelcode = Mittel.Code)"
        sSQL = sSQL & " WHERE (BuchungMittelEinsatzgrund.Buchungsnr = " & SqlZahl(fBuchungen.txtBuchungsNr.Text) & ") AND (BuchungMittelEinsatzgrund.Wirtschaftsjahr = " & SqlZahl(fBuchungen.txtWirtschaftsjahr.Text) & ") AND "
        sSQL = sSQL & " (BuchungMittelEinsatzgrund.Mittelcode = '" & SqlText(fBuchungen.grdMittel.Item(fBuchungen.grdMittel.Row, 1)) & "')"
        lrs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Each reason is prefixed with "; ", giving for example "; Frost; Hagel".
        If Not lrs.EOF And Not lrs.BOF Then
            Do Until lrs.EOF
                Einsatzgruende = Einsatzgruende & "; " & IstNull(lrs("einsatzgrund").Value)
                lrs.MoveNext()
            Loop
        End If
        lrs.Close()
        ' Mid from position 3 drops the leading "; ", turning "; Frost; Hagel" into "Frost;
        ' Hagel". With no rows the result is "".
        fBuchungen.grdMittel.Item(fBuchungen.grdMittel.Row, 10) = Mid(Einsatzgruende, 3)
    End Sub

    Private Sub grdMittelEinsatzgrund_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMittelEinsatzgrund.MouseClick
        ' Column 2 holds the delete icon, and MouseRow > 0 ignores clicks on the header. The
        ' deletion itself acts on the selected Row.
        If grdMittelEinsatzgrund.MouseCol = 2 And grdMittelEinsatzgrund.MouseRow > 0 Then
            If grdMittelEinsatzgrund.Rows.Count - 1 > 0 Then
                ' Removes the stored row whose code is in column 3 of the selected grid row.
                conn.Execute("delete from buchungmitteleinsatzgrund where buchungsnr =" & SqlZahl(fBuchungen.txtBuchungsNr.Text) & " and wirtschaftsjahr =" & SqlZahl(fBuchungen.txtWirtschaftsjahr.Text) & " and code ='" & SqlText(grdMittelEinsatzgrund.Item(grdMittelEinsatzgrund.Row, 3)) & "'")
            End If
            ' The grid row is removed even when nothing was deleted in the database, and the
            ' remaining rows are then saved again.
            grdMittelEinsatzgrund.RemoveItem(grdMittelEinsatzgrund.Row)
            Dim i As Integer = 0
            ldd.Clear()
            For i = 1 To grdMittelEinsatzgrund.Rows.Count - 1
                ldd.Add(i, grdMittelEinsatzgrund(i, 1))
            Next
            fBuchungen.SaveBuchungMittelEinsatzgrund(lblmittel.Text, 1, ldd)
            AnzeigenEinsatzgrundBuchung()
        End If
    End Sub

    Private Sub frmMitteleinsatzgrund_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim llistDict As New System.Collections.Specialized.ListDictionary()
        Dim lrs As ADODB.Recordset
        lrs = New ADODB.Recordset
        ' A blank first entry lets a cell be left without an Einsatzgrund.
        llistDict.Add("", "")
        lrs.Open("SELECT Code, Einsatzgrund AS Bezeichnung FROM Einsatzgrund ORDER BY Einsatzgrund  ", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not lrs.EOF And Not lrs.BOF Then
            Do Until lrs.EOF
                llistDict.Add(lrs.Fields("Code").Value, lrs.Fields("Bezeichnung").Value)
                lrs.MoveNext()
            Loop
        End If
        lrs.Close()
        ' With this DataMap, column 1 stores the Code while showing Bezeichnung. That is why saves
        ' read codes from the cells but names from DataDisplay.
        grdMittelEinsatzgrund.Cols(1).DataMap = llistDict
    End Sub

    Private Sub NeueZeileHinzufügenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeueZeileHinzufügenToolStripMenuItem.Click
        grdMittelEinsatzgrund.AddItem("")
        AddDelPic(grdMittelEinsatzgrund, grdMittelEinsatzgrund.Rows.Count - 1, 2)
        grdMittelEinsatzgrund.Select(grdMittelEinsatzgrund.Rows.Count - 1, 1)
        grdMittelEinsatzgrund.Focus()
    End Sub

    Private Sub cmdDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteAll.Click
        ' Deletes every stored reason of this booking, year and selected Mittel, not only the
        ' visible rows.
        conn.Execute("delete from buchungmitteleinsatzgrund where buchungsnr =" & SqlZahl(fBuchungen.txtBuchungsNr.Text) & " and wirtschaftsjahr =" & SqlZahl(fBuchungen.txtWirtschaftsjahr.Text) & " and mittelcode ='" & SqlText(fBuchungen.grdMittel.Item(fBuchungen.grdMittel.Row, 1)) & "'")
        ' Setting Count to 1 keeps only the header. A single blank row with a delete icon is then
        ' added for new input.
        grdMittelEinsatzgrund.Rows.Count = 1
        grdMittelEinsatzgrund.AddItem("")
        AddDelPic(grdMittelEinsatzgrund, grdMittelEinsatzgrund.Rows.Count - 1, 2)
        grdMittelEinsatzgrund.Select(grdMittelEinsatzgrund.Rows.Count - 1, 1)
        grdMittelEinsatzgrund.Focus()
        AnzeigenEinsatzgrundBuchung()
    End Sub
End Class
