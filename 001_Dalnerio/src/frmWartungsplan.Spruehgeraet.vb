Imports ADODB

Partial Public Class frmWartungsplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the sprayer plan shown on the form for the current year in three steps: the
    ''' Wartungsplan header row, then the check points from the main grid, then the repairs from the
    ''' sub grid. All three use the code in lblSpruehCode as their key. If a step throws, the steps
    ''' before it stay written.
    ''' </summary>
    Private Sub cmdSaveSpruehgeraet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveSpruehgeraet.Click
        Dim iRow As Integer
        Dim rsSearch As New Recordset
        iRow = 0
        Dim sBetrieb As String
        Dim mystransfer As mytxtItem
        Dim sMaschinenID As String
        Dim sSQL As String
        Dim sVerband As String
        Dim sZeile As String = ""
        sSQL = ""
        sBetrieb = ""
        sMaschinenID = ""
        sVerband = ""

        ' An empty code means a new plan, so it gets a fresh GUID here. Later saves reuse the
        ' label text and update the same rows.
        If lblSpruehCode.Text = "" Then
            lblSpruehCode.Text = CreateGUID()
        End If

        ' save is allowed only if most of necessary info filled in 
        If cboBetrieb.SelectedIndex > -1 Then
            mystransfer = CType(cboBetrieb.SelectedItem, mytxtItem)
            sBetrieb = mystransfer.mysData
        Else
            MsgBox("Bitte wählen Sie vor dem Speichern einen Betrieb aus !", MsgBoxStyle.Critical, "Auswahl")
            Exit Sub
        End If

        ' Both checks exit before anything is written, so a missing selection leaves the database
        ' unchanged.
        If cboMaschine.SelectedIndex > -1 Then
            mystransfer = CType(cboMaschine.SelectedItem, mytxtItem)
            sMaschinenID = mystransfer.mysData
        Else
            MsgBox("Bitte wählen Sie vor dem Speichern ein Sprühgerät aus !", MsgBoxStyle.Critical, "Auswahl")
            Exit Sub
        End If
        sSQL = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Code = ?)"
        ' Looks up the Verband of the chosen Betrieb through its marketing company. With no match,
        ' sVerband stays empty. The label set below then holds an empty value, which the preview
        ' treats as the non-GARVIVO layout.
        rsSearch.Open(CreateCodeCommand(sSQL, sBetrieb), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rsSearch.EOF = False And rsSearch.BOF = False Then
            sVerband = IstNull(rsSearch.Fields("Verband").Value)
        End If
        rsSearch.Close()
        lblverband.Text = sVerband
        ' The code goes in as a parameter, while the year is built into the SQL text.
        rsSearch.Open(CreateCodeCommand("select * from wartungsplan where code = ? and wirtschaftsjahr = " & CStr(nWirtschaftsJahr), lblSpruehCode.Text), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        Try
            ' Both EOF and BOF true means no row exists for this code and year, so a new one is
            ' added. Otherwise the fields below overwrite the first matching row.
            If rsSearch.EOF = True And rsSearch.BOF = True Then
                rsSearch.AddNew()
            End If

            rsSearch.Fields("Code").Value = lblSpruehCode.Text
            rsSearch.Fields("Baujahr").Value = txtBaujahr.Text
            rsSearch.Fields("Kaufjahr").Value = txtKaufjahr.Text
            rsSearch.Fields("Spruehertest").Value = txtSpruehertest.Text
            rsSearch.Fields("Ergebnis").Value = txtErgebnis.Text
            rsSearch.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
            rsSearch.Fields("Art").Value = "SP"
            rsSearch.Fields("Betrieb").Value = sBetrieb
            rsSearch.Fields("Bezeichnung").Value = sMaschinenID
            rsSearch.Fields("Verband").Value = sVerband
            rsSearch.Update()
        Catch
            ' Only cancels when an edit is pending. The recordset is closed before the rethrow,
            ' and Throw keeps the original exception.
            If rsSearch.EditMode <> EditModeEnum.adEditNone Then rsSearch.CancelUpdate()
            rsSearch.Close()
            Throw
        End Try

        rsSearch.Close()

        'main grid kontrollpunkte
        If checkgrd(grdMainSpruehgeraet, 2) = True Then

            ' The check points are replaced, not merged: all rows for this code and year are
            ' deleted, then rewritten from the grid. This branch runs only when some data row has
            ' content in column 2. Otherwise the stored points are left as they are.
            CreateCodeCommand("Delete from wartungsplanpunkte where code = ? and wirtschaftsjahr = " & CStr(nWirtschaftsJahr), lblSpruehCode.Text).Execute()

            ' Opens the whole table only as a target for AddNew; its existing rows are not read.
            rsSearch.Open("Select * from wartungsplanpunkte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            ' Row 0 is the header, so data starts at row 1.
            For iRow = 1 To grdMainSpruehgeraet.Rows.Count - 1
                ' Rows without a date in column 3 are not saved.
                If IstNullD(grdMainSpruehgeraet.Item(iRow, 3)) = "" Then
                Else
                    rsSearch.AddNew()
                    rsSearch.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
                    rsSearch.Fields("Code").Value = lblSpruehCode.Text
                    rsSearch.Fields("Kontrollpunkt").Value = grdMainSpruehgeraet.Item(iRow, 1)
                    rsSearch.Fields("Kontrolldatum").Value = grdMainSpruehgeraet.Item(iRow, 3)
                    ' Single-digit row numbers are padded to two characters. For example, row 5 is
                    ' stored as "05" and row 12 as "12".
                    sZeile = CStr(iRow)
                    If sZeile.Length <= 1 Then
                        rsSearch.Fields("Zeile").Value = "0" & sZeile
                    Else
                        rsSearch.Fields("Zeile").Value = sZeile
                    End If

                    rsSearch.Update()
                End If

            Next iRow
            rsSearch.Close()
        End If

        'sub grid reparaturen
        CreateCodeCommand("Delete from wartungsplanreparaturen where code = ? and wirtschaftsjahr = " & CStr(nWirtschaftsJahr), lblSpruehCode.Text).Execute()
        rsSearch.Open("Select * from wartungsplanreparaturen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For iRow = 1 To grdSubSpruehgeraet.Rows.Count - 1
            rsSearch.AddNew()
            rsSearch.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
            rsSearch.Fields("Code").Value = lblSpruehCode.Text
            ' An empty repair cell is stored as "Kein Eintrag". The werkstatt cell is copied as it
            ' is.
            If grdSubSpruehgeraet.Item(iRow, 1) = "" Then
                rsSearch.Fields("Reparatur").Value = "Kein Eintrag"
            Else
                rsSearch.Fields("Reparatur").Value = grdSubSpruehgeraet.Item(iRow, 1)
            End If
            rsSearch.Fields("werkstatt").Value = grdSubSpruehgeraet.Item(iRow, 2)
            ' Unlike the check points, the line number here is stored as the plain row index.
            rsSearch.Fields("zeile").Value = iRow
            rsSearch.Update()
        Next iRow
        rsSearch.Close()
        ' The title changes only when every step finished without an exception.
        fWartungsplan.Text = "Wartungsplan Sprühgerät - Speichern erfolgreich"

    End Sub

    ''' <summary>
    ''' Builds an ADO command on the shared connection, with the code as its single positional
    ''' parameter. The parameter size is the code length but at least 1, so an empty code gets size
    ''' 1 and a 10-character code gets size 10. Nothing in the command passes the year.
    ''' </summary>
    Private Function CreateCodeCommand(ByVal sSQL As String, ByVal sCode As String) As Command
        Dim cmdCode As New Command
        Dim sValue As String = If(sCode, "")
        cmdCode.ActiveConnection = conn
        cmdCode.CommandText = sSQL
        cmdCode.Parameters.Append(cmdCode.CreateParameter("Code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sValue)), sValue))
        Return cmdCode
    End Function

    ''' <summary>
    ''' Returns True at the first data row whose cell in column iCol is not empty after IstNullD.
    ''' The header row is skipped. A grid with only a header returns False.
    ''' </summary>
    Private Function checkgrd(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal iCol As Integer) As Boolean
        Dim iRow As Integer = 1
        checkgrd = False
        For iRow = 1 To grd.Rows.Count - 1
            If IstNullD(grd.Item(iRow, iCol)) <> "" Then
                checkgrd = True
                Exit For
            End If
        Next iRow

    End Function

    ''' <summary>
    ''' Row 0 is the header and is ignored. For any data row, the value in column 0 and column 1,
    ''' converted to Integer, are passed to LoadBuchung.
    ''' </summary>
    Private Sub grdResultSpruehgeraet_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResultSpruehgeraet.AfterRowColChange
        If grdResultSpruehgeraet.Row > 0 Then
            LoadBuchung(grdResultSpruehgeraet.Item(grdResultSpruehgeraet.Row, 0), CInt(grdResultSpruehgeraet.Item(grdResultSpruehgeraet.Row, 1)))
        End If
    End Sub

    Private Sub grdMainSpruehgeraet_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMainSpruehgeraet.MouseClick
        ' A click in column 4 of a data row asks for confirmation, then clears column 3 of the
        ' grid's current row.
        If grdMainSpruehgeraet.MouseCol = 4 And grdMainSpruehgeraet.MouseRow > 0 Then

            'hier nur dann löschen wenn vorab messagebox bestätigt, dass gelöscht werden soll !
            If MsgBox("Wollen Sie das Datum wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                grdMainSpruehgeraet.Clear(C1.Win.C1FlexGrid.ClearFlags.Content, grdMainSpruehgeraet.Row, 3)
                fWartungsplan.Text = "Wartungsplan Sprühgerät"
            End If
        End If
    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        FindSpruehResults()
    End Sub

    Private Sub grdSubSpruehgeraet_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdSubSpruehgeraet.MouseClick
        ' A click in column 3 of a data row removes the whole current row after confirmation. The
        ' removal reaches the database only on the next save.
        If grdSubSpruehgeraet.MouseCol = 3 And grdSubSpruehgeraet.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                grdSubSpruehgeraet.RemoveItem(grdSubSpruehgeraet.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Previews the sprayer report from the stored data, not from the grids. Unsaved changes
    ''' therefore do not appear.
    ''' </summary>
    Private Sub cmdPreviewSpruehgeraet_Click(sender As Object, e As EventArgs) Handles cmdPreviewSpruehgeraet.Click


        Dim sCode = lblSpruehCode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            ' The reader owns its connection. Closing it in Finally closes the connection too,
            ' including when a non-ListLabel exception escapes.
            rdr = InitDataReader(sCode)
            LL.SetDataBinding(rdr)
            ' lblverband is set by the save. Only the exact text "GARVIVO" picks that layout; any
            ' other value picks the VOG layout.
            If lblverband.Text = "GARVIVO" Then
                LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\WartungsplanSpruehgeraet_garvivo.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan Sprühgerät")
            Else
                LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\WartungsplanSpruehgeraet_vog.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan Sprühgerät")


            End If
        Catch exLL As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & exLL.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns an open reader over a new OleDb connection, which closes when the reader is closed,
    ''' so the caller must close it. The left outer join gives one row per repair, or a single row
    ''' with empty repair fields when there are no repairs.
    ''' </summary>
    Private Function InitDataReader(ByVal sCode As String) As OleDb.OleDbDataReader

        Dim sSQL As String = ""
        sSQL = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Art, Wartungsplan.Kaufjahr, Wartungsplan.Baujahr, Wartungsplan.Ergebnis,"
        sSQL &= " Wartungsplan.Spruehertest, WartungsplanReparaturen.Reparatur, WartungsplanReparaturen.Werkstatt"
        sSQL &= " FROM Wartungsplan"
        sSQL &= " LEFT OUTER JOIN WartungsplanReparaturen ON Wartungsplan.Code = WartungsplanReparaturen.Code AND"
        sSQL &= " Wartungsplan.Wirtschaftsjahr = WartungsplanReparaturen.Wirtschaftsjahr"
        sSQL &= " WHERE (Wartungsplan.Code = ?) AND (Wartungsplan.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sSQL &= " order by wartungsplan.code, wartungsplan.wirtschaftsjahr, wartungsplanreparaturen.zeile"

        Dim sDb As String = ""
        ' With sAccess equal to 1, the Access file in the application folder is used. Otherwise
        ' the SQLConn connection string is used.
        If sAccess = 1 Then
            sDb = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb"
        Else
            sDb = SQLConn
        End If

        Dim DbConn As New OleDb.OleDbConnection(sDb)
        DbConn.Open()
        Dim Command As New OleDb.OleDbCommand(sSQL, DbConn)
        ' OleDb binds by position, so this single parameter fills the one ?. A null code is sent
        ' as an empty string.
        Command.Parameters.AddWithValue("@Code", If(sCode, ""))
        InitDataReader = Command.ExecuteReader(CommandBehavior.CloseConnection)
    End Function


    ''' <summary>
    ''' Opens the report designer with the same data and layout choice as the preview.
    ''' </summary>
    Private Sub cmdDesign_Click(sender As Object, e As EventArgs) Handles cmdDesign.Click
        Dim sCode = lblSpruehCode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = InitDataReader(sCode)
            LL.SetDataBinding(rdr)
            If lblverband.Text = "GARVIVO" Then
                LL.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\wartungsplanspruehgeraet_garvivo.lst", False)
            Else
                LL.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\wartungsplanspruehgeraet_vog.lst", False)


            End If
        Catch exLL As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & exLL.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the label toggles whether the designer button is shown.
    ''' </summary>
    Private Sub lblErgebnis_DoubleClick(sender As Object, e As EventArgs) Handles lblErgebnis.DoubleClick
        If cmdDesign.Visible = False Then
            cmdDesign.Visible = True
        Else
            If cmdDesign.Visible = True Then
                cmdDesign.Visible = False
            End If
        End If

    End Sub

End Class
