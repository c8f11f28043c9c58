Option Strict Off
Option Explicit On

Partial Public Class frmSpritzmittel

    ''' <summary>
    ''' Only Enter or F3 starts a search, and always with an empty argument to FindMittel. Every
    ''' other key is ignored here, so typing alone never searches.
    ''' </summary>
    Private Sub txtSucheMittel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucheMittel.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Enter Or e.KeyCode = Windows.Forms.Keys.F3 Then
            FindMittel("")
        End If
    End Sub

    ''' <summary>
    ''' A changed product is saved or dropped (Isedited) before another one is shown.
    ''' </summary>
    Private Sub grdSpritzmittelSuche_BeforeRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdSpritzmittelSuche.BeforeRowColChange
        ' Setting e.Cancel keeps the grid on its current row, so the detail area never shows a
        ' different product from the one selected in the list.
        If Isedited() = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub grdSpritzmittelSuche_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdSpritzmittelSuche.AfterRowColChange
        Dim nRow As Integer = grdSpritzmittelSuche.Row
        ' Row 0 is the header, so only data rows load details. Column 0 holds the product code and
        ' column 2 its product type, the same cells the list methods fill.
        If nRow > 0 Then
            LoadSpritzmittel(grdSpritzmittelSuche(nRow, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche(nRow, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(nRow, 0), grdSpritzmittelSuche(nRow, 2))
        End If
    End Sub

    ''' <summary>
    ''' A new product gets a fresh GUID as its code and starts active; it is stored on save.
    ''' </summary>
    Private Sub cmdAddSpritzmittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddSpritzmittel.Click
        If Isedited() = False Then Exit Sub
        ' clearfields runs before the new code and the active flag are set, so those two values
        ' survive the reset.
        clearfields()
        lblmittelcode.Text = CreateGUID()
        chkaktiv.Checked = True
        panmain.Enabled = True
        txtMittel.Focus()
    End Sub

    Private Sub cmdAddMittelWirkstoffe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMittelWirkstoffe.Click
        grdMittelWirkstoffe.AddItem("")
        ' Column 4 gets the delete image, which grdMittelWirkstoffe_MouseClick treats as the
        ' delete button. Selection then moves to column 1, the cell whose value lets AfterEdit
        ' store the row.
        grdMittelWirkstoffe.SetCellImage(grdMittelWirkstoffe.Rows.Count - 1, 4, picDelete.Image)
        grdMittelWirkstoffe.Focus()
        grdMittelWirkstoffe.Select(grdMittelWirkstoffe.Rows.Count - 1, 1)
    End Sub

    ''' <summary>
    ''' The grid lists nutrients for a foliar fertiliser (LoadMittelwirkstoffe titles its column
    ''' "Nährstoff"), otherwise active ingredients.
    ''' </summary>
    Private Function MittelWirkstoffTabelle() As String
        ' The save and the delete handlers both call this at the moment they run, so each acts on
        ' the table matching whatever header row 0 shows then.
        Return If(grdMittelWirkstoffe(0, 1) = "Nährstoff", "MittelNaehrstoffe", "MittelWirkstoffe")
    End Function

    ''' <summary>
    ''' A row is stored for the shown product once it names an ingredient (or nutrient).
    ''' </summary>
    Private Sub grdMittelWirkstoffe_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMittelWirkstoffe.AfterEdit
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim nRow As Integer = grdMittelWirkstoffe.Row
        Dim sTabelle As String = MittelWirkstoffTabelle()

        ' Nothing is stored for the header row, when no product code is shown, or while column 1
        ' is empty. Such rows exist only in the grid until an ingredient is chosen.
        If nRow < 1 OrElse lblmittelcode.Text = "" OrElse IstNull(grdMittelWirkstoffe(nRow, 1)) = "" Then Exit Sub
        ' A GUID is given only once, so later edits find the same record. For example, the first
        ' edit inserts the row and a later change of the amount updates it.
        If IstNull(grdMittelWirkstoffe(nRow, 0)) = "" Then grdMittelWirkstoffe(nRow, 0) = CreateGUID()
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT * FROM " & sTabelle & " WHERE Code = ?"
        ' The parameter size is the length of the code, which is never zero here because the line
        ' above gives every row a code.
        cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(grdMittelWirkstoffe(nRow, 0)), grdMittelWirkstoffe(nRow, 0)))
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' EOF and BOF both true means no record has this code, so one is added. Otherwise the
        ' existing record is overwritten with the grid values.
        If rs.EOF And rs.BOF Then rs.AddNew()
        rs.Fields("Code").Value = grdMittelWirkstoffe(nRow, 0)
        rs.Fields("MittelNr").Value = lblmittelcode.Text
        rs.Fields(If(sTabelle = "MittelNaehrstoffe", "NaehrstoffNr", "WirkstoffNr")).Value = grdMittelWirkstoffe(nRow, 1)
        ' Bezeichnung takes the text the cell displays, while the key column above takes the
        ' cell's value.
        rs.Fields("Bezeichnung").Value = grdMittelWirkstoffe.GetCellRange(nRow, 1).DataDisplay
        rs.Fields("Menge_Einheit").Value = IstNullN(grdMittelWirkstoffe(nRow, 2))
        rs.Update()
        rs.Close()
    End Sub

    Private Sub grdMittelWirkstoffe_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMittelWirkstoffe.MouseClick
        Dim cmd As New ADODB.Command
        ' The code for the delete comes from the grid's current row, and the header row is
        ' excluded through MouseRow.
        If grdMittelWirkstoffe.MouseCol = 4 And grdMittelWirkstoffe.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                cmd.ActiveConnection = conn
                cmd.CommandText = "DELETE FROM " & MittelWirkstoffTabelle() & " WHERE Code = ?"
                ' Math.Max keeps the declared parameter size at least 1 when the code cell is
                ' empty, as in a row added but never saved.
                cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(IstNull(grdMittelWirkstoffe(grdMittelWirkstoffe.Row, 0)))), IstNull(grdMittelWirkstoffe(grdMittelWirkstoffe.Row, 0))))
                cmd.Execute()
                ' The grid row is removed only after Execute returns. If the delete throws, the
                ' row stays visible.
                grdMittelWirkstoffe.RemoveItem(grdMittelWirkstoffe.Row)
            End If
        End If
    End Sub

    Private Sub cmdAddMittelEinsatzgrund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMittelEinsatzgrund.Click
        grdMittelEinsatzgrund.AddItem("")
        ' Column 5 carries the delete image that grdMittelEinsatzgrund_MouseClick checks.
        ' Selection goes to column 3, the reason cell that AfterEdit requires before saving.
        grdMittelEinsatzgrund.SetCellImage(grdMittelEinsatzgrund.Rows.Count - 1, 5, picDelete.Image)
        grdMittelEinsatzgrund.Focus()
        grdMittelEinsatzgrund.Select(grdMittelEinsatzgrund.Rows.Count - 1, 3)
    End Sub

    ''' <summary>
    ''' A legal use (guideline, crop, reason, period) is stored for the shown product once it names a
    ''' reason.
    ''' </summary>
    Private Sub grdMittelEinsatzgrund_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMittelEinsatzgrund.AfterEdit
        Dim rs As New ADODB.Recordset
        Dim nRow As Integer = grdMittelEinsatzgrund.Row

        ' Rows are stored only for a data row, with a product code shown and a reason in column 3.
        ' Guideline, crop and period alone are not saved.
        If nRow < 1 OrElse lblmittelcode.Text = "" OrElse IstNull(grdMittelEinsatzgrund(nRow, 3)) = "" Then Exit Sub
        If IstNull(grdMittelEinsatzgrund(nRow, 0)) = "" Then grdMittelEinsatzgrund(nRow, 0) = CreateGUID()
        ' ParameterAbfrage receives the statement with its ? placeholder and the code. Its result
        ' serves as the source here and is executed directly in the delete handler.
        rs.Open(ParameterAbfrage("SELECT * FROM MittelEinsatzgrund WHERE Code = ?", grdMittelEinsatzgrund(nRow, 0)), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF And rs.BOF Then rs.AddNew()
        rs.Fields("Code").Value = grdMittelEinsatzgrund(nRow, 0)
        rs.Fields("Mittelnr").Value = lblmittelcode.Text
        rs.Fields("Richtlinie").Value = IstNull(grdMittelEinsatzgrund(nRow, 1))
        rs.Fields("Kultur").Value = IstNull(grdMittelEinsatzgrund(nRow, 2))
        rs.Fields("EinsatzGrundNr").Value = grdMittelEinsatzgrund(nRow, 3)
        rs.Fields("Bezeichnung").Value = grdMittelEinsatzgrund.GetCellRange(nRow, 3).DataDisplay
        rs.Fields("Zeitspanne").Value = IstNull(grdMittelEinsatzgrund(nRow, 4))
        rs.Update()
        rs.Close()
    End Sub

    Private Sub grdMittelEinsatzgrund_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMittelEinsatzgrund.MouseClick
        ' The delete runs only for a click in column 5 on a data row, after the user confirms with
        ' Yes.
        If grdMittelEinsatzgrund.MouseCol = 5 And grdMittelEinsatzgrund.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                ParameterAbfrage("DELETE FROM MittelEinsatzgrund WHERE Code = ?", IstNull(grdMittelEinsatzgrund(grdMittelEinsatzgrund.Row, 0))).Execute()
                grdMittelEinsatzgrund.RemoveItem(grdMittelEinsatzgrund.Row)
            End If
        End If
    End Sub

    Private Sub grdEinsatzgrundSuche_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdEinsatzgrundSuche.AfterEdit
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim nRow As Integer = grdEinsatzgrundSuche.Row

        ' Reasons in this grid are stored once column 1 has text. They are not tied to the shown
        ' product, so lblmittelcode is not checked.
        If nRow < 1 OrElse IstNull(grdEinsatzgrundSuche(nRow, 1)) = "" Then Exit Sub
        If IstNull(grdEinsatzgrundSuche(nRow, 0)) = "" Then grdEinsatzgrundSuche(nRow, 0) = CreateGUID()
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT * FROM Einsatzgrund WHERE Code = ?"
        cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(grdEinsatzgrundSuche(nRow, 0)), grdEinsatzgrundSuche(nRow, 0)))
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF And rs.BOF Then rs.AddNew()
        rs.Fields("Code").Value = grdEinsatzgrundSuche(nRow, 0)
        rs.Fields("Einsatzgrund").Value = grdEinsatzgrundSuche(nRow, 1)
        ' Aktiv takes the column 2 value as it stands, while VerbandCode passes through IstNull.
        rs.Fields("Aktiv").Value = grdEinsatzgrundSuche(nRow, 2)
        rs.Fields("VerbandCode").Value = IstNull(grdEinsatzgrundSuche(nRow, 3))
        rs.Update()
        rs.Close()
    End Sub

    Private Sub grdEinsatzgrundSuche_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdEinsatzgrundSuche.MouseClick
        Dim cmd As New ADODB.Command
        If grdEinsatzgrundSuche.MouseCol = 4 And grdEinsatzgrundSuche.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                cmd.ActiveConnection = conn
                cmd.CommandText = "DELETE FROM Einsatzgrund WHERE Code = ?"
                cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(IstNull(grdEinsatzgrundSuche(grdEinsatzgrundSuche.Row, 0)))), IstNull(grdEinsatzgrundSuche(grdEinsatzgrundSuche.Row, 0))))
                cmd.Execute()
                grdEinsatzgrundSuche.RemoveItem(grdEinsatzgrundSuche.Row)
                ' The header row is subtracted. For example, 5 rows after removal shows "4
                ' Einsatzgründe vorhanden".
                lblEinsatzgrundanzahl.Text = (grdEinsatzgrundSuche.Rows.Count - 1) & " Einsatzgründe vorhanden"
            End If
        End If
    End Sub

    Private Sub MittelkodexkontrolleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MittelkodexkontrolleToolStripMenuItem.Click
        ' A message appears only when MittelCodeKontrolle returns True. On False this handler
        ' shows nothing.
        If MittelCodeKontrolle() Then
            MsgBox("Es verwenden keine Mittel/Dünger die gleiche Codierung.", MsgBoxStyle.Information, "Mittelkodexkontrolle")
        End If
    End Sub

    ''' <summary>
    ''' Downloads products, fertilisers and their master data with the logbook login of the standard
    ''' farm (SpritzmittelImportNew reports into this form, fMittel).
    ''' </summary>
    Private Sub cmdGetPositivliste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGetPositivliste.Click
        Dim rs As New ADODB.Recordset
        ' The value compared is -1 when sAccess is 1 and 1 otherwise. Both aktiv and standard must
        ' equal it, so the login comes only from a farm that is active and marked standard.
        Dim iAktiv As Integer = If(sAccess = 1, -1, 1)
        Dim sUsername As String = ""
        Dim sPW As String = ""
        Dim bOidc As Boolean

        rs.Open("SELECT dwlUsername, dwlpassword, oidc FROM Betriebe WHERE aktiv = " & iAktiv & " AND standard = " & iAktiv, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' With no matching farm the name and password stay empty, and the check below stops the
        ' import.
        If Not rs.EOF And Not rs.BOF Then
            sUsername = IstNull(rs.Fields("dwlUsername").Value)
            sPW = IstNull(rs.Fields("dwlpassword").Value)
            bOidc = CBool(IstNullB(rs.Fields("oidc").Value))
        End If
        rs.Close()
        ' Both the user name and the password are required. If either is empty, nothing is
        ' downloaded.
        If sUsername = "" Or sPW = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If
        SpritzmittelImportNew("", sUsername, sPW, bOidc)
        ' The combos are reloaded and the search is repeated with an empty term, so the lists show
        ' the downloaded data.
        LoadCombos()
        FindMittel("")
    End Sub

End Class
