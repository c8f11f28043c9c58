' Lets the user maintain per-year cost rows for persons, machines and agents in three grids,
' writing each change straight to the jahr* tables through the shared connection conn, keyed by a
' GUID kept in grid column 0 and filtered by nWirtschaftsJahr. AfterEdit handlers check column 1
' for duplicates, then insert or update the row's record. Clicking the last column deletes a
' record and its grid row. Import and copy buttons add missing rows from active master data or
' from the previous year, and then reload the affected grid.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Partial Public Class frmKosten
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b; Nothing or DBNull gives an empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return Replace(CStr(value), "'", "''")
    End Function

    ''' <summary>
    ''' Saves the edited machine row, or rejects it when its machine code is already in another row.
    ''' Grid columns: 0 is the record key, 1 the machine code, 2 the fixed costs and 3 the
    ''' alternative costs.
    ''' </summary>
    Private Sub grdMaschinenkosten_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMaschinenkosten.AfterEdit
        Dim a As Integer
        Dim rs2 As ADODB.Recordset
        Dim sKriterium As String
        Dim rngCell As C1.Win.C1FlexGrid.CellRange


        ' Row 0 is never saved; the delete and loop code below also treat only rows from 1 upward
        ' as data.
        If grdMaschinenkosten.Row > 0 Then

            'abfangen doppelter einträge
            e.Cancel = True ' zurücksetzen der eingabe

            rs2 = New ADODB.Recordset
            a = 0
            sKriterium = ""
            ' The display text of column 1 in the edited row is the value checked for duplicates.
            rngCell = grdMaschinenkosten.GetCellRange(e.Row, 1)
            sKriterium = rngCell.DataDisplay
            ' A False result leads to the save. A True result is treated as a duplicate and
            ' handled in the Else branch.
            If checkdblEntry(grdMaschinenkosten, 1, sKriterium) = False Then
                With grdMaschinenkosten
                    rngCell = grdMaschinenkosten.GetCellRange(grdMaschinenkosten.Row, 1)
                    a = .FindRow(rngCell.DataDisplay, 0, 1, True, True, False)
                End With
                ' A row without a machine code is not written, so a blank new row makes no record.
                If grdMaschinenkosten.Item(grdMaschinenkosten.Row, 1) = "" Then
                    Exit Sub
                End If
                ' A new row gets its GUID here, before the query, so the lookup below finds
                ' nothing and a record is added; later edits of the row then find and update it.
                If grdMaschinenkosten.Item(grdMaschinenkosten.Row, 0) = "" Then
                    grdMaschinenkosten.Item(grdMaschinenkosten.Row, 0) = CreateGUID()
                End If
                rs2.Open("SELECT * FROM jahrmaschinenkosten WHERE Code = '" & SqlText(grdMaschinenkosten.Item(grdMaschinenkosten.Row, 0)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                ' EOF and BOF both true means no record has this key, so one is appended;
                ' otherwise the fields below overwrite the existing record.
                If (rs2.EOF And rs2.BOF) Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = grdMaschinenkosten.Item(grdMaschinenkosten.Row, 0)
                rs2.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rs2.Fields("Maschinencode").Value = grdMaschinenkosten.Item(grdMaschinenkosten.Row, 1)
                ' Both cost cells go through IstNullN before being stored in the numeric columns.
                rs2.Fields("kosten_Fix").Value = IstNullN(grdMaschinenkosten.Item(grdMaschinenkosten.Row, 2))
                rs2.Fields("Alternativkosten").Value = IstNullN(grdMaschinenkosten.Item(grdMaschinenkosten.Row, 3))
                rs2.Update()
                rs2.Close()
            Else
                With grdMaschinenkosten
                    rngCell = grdMaschinenkosten.GetCellRange(grdMaschinenkosten.Row, 1)
                    ' Searches column 1 from row 0 for the first exact, case-sensitive match of
                    ' the rejected value, without wrapping; a holds that row index.
                    a = .FindRow(rngCell.DataDisplay, 0, 1, True, True, False)
                End With
                MsgBox("Maschine " & " " & grdMaschinenkosten.GetCellRange(grdMaschinenkosten.Row, 1).DataDisplay & " schon vorhanden !", MsgBoxStyle.Information, "Maschine")
                ' Only the code is cleared; the empty-code exit will not save the blank row. A
                ' saved row keeps its key, so a later valid choice updates its record.
                grdMaschinenkosten.Item(grdMaschinenkosten.Row, 1) = vbNullString
                ' Moves the selection to the first row that holds the same machine code.
                grdMaschinenkosten.Select(a, 1)
                e.Cancel = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Handles edits in the agent grid. Columns: 0 key, 1 agent code, 2 unit, 3 package size, 4
    ''' price, and 5 is the delete column.
    ''' </summary>
    Private Sub grdMittelkosten_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMittelkosten.AfterEdit

        ' After an agent code is chosen, its unit name is looked up through the join of Mittel and
        ' Einheiten and written into column 2. This runs before the save, so the save stores the
        ' new unit.
        If e.Col = 1 Then
            Dim rs As ADODB.Recordset
            Dim sSQL As String
            rs = New ADODB.Recordset
            sSQL = ""
            sSQL = "SELECT Mittel.Code, Mittel.Bezeichnung, Einheiten.Bezeichnung AS Einheit"
            sSQL = sSQL & " FROM (Mittel INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
            sSQL = sSQL & " WHERE (Mittel.Code = '" & SqlText(grdMittelkosten.Item(grdMittelkosten.Row, 1)) & "') ORDER BY Mittel.Bezeichnung"
            rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            ' If the code matches no agent, column 2 keeps its previous text.
            If Not rs.EOF And Not rs.BOF Then
                grdMittelkosten.Item(grdMittelkosten.Row, 2) = IstNull(rs.Fields("Einheit").Value)
            End If
            rs.Close()
            rs = Nothing
        End If

        If e.Col = 3 And IstNullN(grdMittelkosten.Item(e.Row, 3)) <> 0 Then
            ' Runs before the save below, dividing column 4 by column 3, e.g. 20 with 4 gives 5.
            ' A zero or empty quantity leaves the price as it is.
            grdMittelkosten.Item(e.Row, 4) = grdMittelkosten.Item(e.Row, 4) / grdMittelkosten.Item(e.Row, 3)
        End If

        ' The save and duplicate handling below match the machine grid, but apply to
        ' jahrmittelkosten and its five fields.
        If grdMittelkosten.Row > 0 Then

            Dim a As Integer
            Dim rs2 As ADODB.Recordset
            Dim sKriterium As String
            Dim rngCell As C1.Win.C1FlexGrid.CellRange

            e.Cancel = True ' zurücksetzen der eingabe

            rs2 = New ADODB.Recordset
            a = 0
            sKriterium = ""
            rngCell = grdMittelkosten.GetCellRange(e.Row, 1)
            sKriterium = rngCell.DataDisplay
            If checkdblEntry(grdMittelkosten, 1, sKriterium) = False Then
                With grdMittelkosten
                    rngCell = grdMittelkosten.GetCellRange(grdMittelkosten.Row, 1)
                    a = .FindRow(rngCell.DataDisplay, 0, 1, True, True, False)
                End With
                If grdMittelkosten.Item(grdMittelkosten.Row, 1) = "" Then
                    Exit Sub
                End If
                If grdMittelkosten.Item(grdMittelkosten.Row, 0) = "" Then
                    grdMittelkosten.Item(grdMittelkosten.Row, 0) = CreateGUID()
                End If
                rs2.Open("SELECT * FROM jahrmittelkosten WHERE Code = '" & SqlText(grdMittelkosten.Item(grdMittelkosten.Row, 0)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If (rs2.EOF And rs2.BOF) Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = grdMittelkosten.Item(grdMittelkosten.Row, 0)
                rs2.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rs2.Fields("Mittelcode").Value = grdMittelkosten.Item(grdMittelkosten.Row, 1)
                ' The unit is stored as the text shown in column 2, not as a unit code.
                rs2.Fields("Einheit").Value = IstNull(grdMittelkosten.Item(grdMittelkosten.Row, 2))
                rs2.Fields("Verpackung").Value = IstNullN(grdMittelkosten.Item(grdMittelkosten.Row, 3))
                rs2.Fields("Preis").Value = IstNullN(grdMittelkosten.Item(grdMittelkosten.Row, 4))
                rs2.Update()
                rs2.Close()
            Else
                With grdMittelkosten
                    rngCell = grdMittelkosten.GetCellRange(grdMittelkosten.Row, 1)
                    a = .FindRow(rngCell.DataDisplay, 0, 1, True, True, False)
                End With
                MsgBox("Mittel " & " " & grdMittelkosten.GetCellRange(grdMittelkosten.Row, 1).DataDisplay & " schon vorhanden !", MsgBoxStyle.Information, "Mittel")
                ' Same clearing as in the machine grid: the blank row then stops at the empty-code
                ' exit on its next edit.
                grdMittelkosten.Item(grdMittelkosten.Row, 1) = vbNullString
                grdMittelkosten.Select(a, 1)
                e.Cancel = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' A click in column 5 of a data row asks for confirmation. It then deletes the record keyed by
    ''' column 0 of the current row and removes that row from the grid.
    ''' </summary>
    Private Sub grdMittelkosten_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMittelkosten.MouseClick
        If grdMittelkosten.MouseCol = 5 And grdMittelkosten.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM jahrmittelkosten WHERE Code = '" & SqlText(grdMittelkosten.Item(grdMittelkosten.Row, 0)) & "'")
                grdMittelkosten.RemoveItem(grdMittelkosten.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same confirmed delete for machines, triggered from column 4.
    ''' </summary>
    Private Sub grdMaschinenkosten_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMaschinenkosten.MouseClick
        If grdMaschinenkosten.MouseCol = 4 And grdMaschinenkosten.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM jahrmaschinenkosten WHERE Code = '" & SqlText(grdMaschinenkosten.Item(grdMaschinenkosten.Row, 0)) & "'")
                grdMaschinenkosten.RemoveItem(grdMaschinenkosten.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same confirmed delete for persons, triggered from column 4 and working on
    ''' jahrpersonenkosten.
    ''' </summary>
    Private Sub grdPersonenkosten_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdPersonenkosten.MouseClick
        If grdPersonenkosten.MouseCol = 4 And grdPersonenkosten.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM jahrpersonenkosten WHERE Code = '" & SqlText(grdPersonenkosten.Item(grdPersonenkosten.Row, 0)) & "'")
                grdPersonenkosten.RemoveItem(grdPersonenkosten.Row)
            End If
        End If
    End Sub

    Private Sub cmdAlternativlohn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAlternativlohn.Click
        Call Alternativlohn_Change()
    End Sub
    ''' <summary>
    ''' Sets one alternative wage for all persons, both in grid column 3 and in every
    ''' jahrpersonenkosten record of the current year. Records that are not shown in the grid are
    ''' updated too.
    ''' </summary>
    Private Sub Alternativlohn_Change()
        Dim a As Integer
        Dim rs2 As ADODB.Recordset
        Dim AltLohn As Single
        a = 0
        rs2 = New ADODB.Recordset
        ' The text is passed through IstNullN and held as a Single, so the grid and the database
        ' get the same value.
        AltLohn = IstNullN(txtAlternativlohn.Text)
        ' Only data rows are changed; row 0 is left alone.
        For a = 1 To (grdPersonenkosten.Rows.Count - 1)
            grdPersonenkosten.Item(a, 3) = AltLohn
        Next a
        rs2.Open("SELECT * FROM jahrpersonenkosten WHERE wirtschaftsjahr = " & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs2.EOF And Not rs2.BOF Then
            ' Each record is updated on its own with Update before the cursor moves on.
            Do Until rs2.EOF
                rs2.Fields("alternativlohn").Value = AltLohn
                rs2.Update()
                rs2.MoveNext()
            Loop
        End If
        rs2.Close()
        rs2 = Nothing
    End Sub

    ''' <summary>
    ''' Reloads the grid combo lists first and then refills each of the four cost grids.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Call LoadGridCombos()
        Call FindPersonen()
        Call FindMaschinen()
        Call FindMittel()
        Call FindMaterial()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the text box applies the wage just as the button does.
    ''' </summary>
    Private Sub txtAlternativlohn_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAlternativlohn.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Call Alternativlohn_Change()
        End If
    End Sub

    ''' <summary>
    ''' Adds a zero-cost row for the current year for every active person, then reloads the person
    ''' grid. The success message appears even when no person was added.
    ''' </summary>
    Private Sub cmdStammdatenPersonen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStammdatenPersonen.Click
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        ' The active flag value is built by IstTrue(-1) and placed into the SQL without quotes.
        rs.Open("Select * from personen where aktiv = " & IstTrue(-1), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                Call StammdatenPersonenInsert(rs.Fields("code").Value, 0, 0)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
        MsgBox("Alle Personen aus den Stammdaten erfolgreich importiert !", MsgBoxStyle.Information, "Stammdatenimport")
        Call FindPersonen()
    End Sub
    ''' <summary>
    ''' Inserts one jahrpersonenkosten record for pcode in the current year with a new GUID key and
    ''' the given normal and alternative wage.
    ''' </summary>
    Private Sub StammdatenPersonenInsert(ByVal pcode As String, ByVal kosten As Single, ByVal akosten As Single)
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        rs.Open("Select * from jahrpersonenkosten where wirtschaftsjahr = " & nWirtschaftsJahr & " and personencode ='" & SqlText(pcode) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' An existing record for the same year and person is left untouched, so running an import
        ' or copy again adds no duplicates and keeps edited amounts.
        If (rs.EOF And rs.BOF) Then
            rs.AddNew()
            rs.Fields("Code").Value = CreateGUID()
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs.Fields("Personencode").Value = pcode
            rs.Fields("normallohn").Value = kosten
            rs.Fields("alternativlohn").Value = akosten
            rs.Update()
        End If
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Adds a zero-cost row for the current year for every active machine, in the same way as the
    ''' person import.
    ''' </summary>
    Private Sub cmdStammdatenMaschinen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStammdatenMaschinen.Click
        Dim rs As ADODB.Recordset

        rs = New ADODB.Recordset
        rs.Open("Select * from maschinen where aktiv = " & IstTrue(-1), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                Call StammdatenMaschinenInsert(rs.Fields("code").Value, 0, 0)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
        MsgBox("Alle Maschinen/Geräte aus den Stammdaten erfolgreich importiert !", MsgBoxStyle.Information, "Stammdatenimport")
        Call FindMaschinen()
    End Sub
    ''' <summary>
    ''' Inserts one jahrmaschinenkosten record for mcode in the current year. It is skipped when the
    ''' year already has a record for that machine.
    ''' </summary>
    Private Sub StammdatenMaschinenInsert(ByVal mcode As String, ByVal kosten As Single, ByVal akosten As Single)
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        rs.Open("Select * from jahrmaschinenkosten where wirtschaftsjahr = " & nWirtschaftsJahr & " and maschinencode ='" & SqlText(mcode) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If (rs.EOF And rs.BOF) Then
            rs.AddNew()
            rs.Fields("Code").Value = CreateGUID()
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs.Fields("maschinencode").Value = mcode
            rs.Fields("kosten_fix").Value = kosten
            rs.Fields("alternativkosten").Value = akosten
            rs.Update()
        End If
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Carries last year's person rows into the current year with their wages. Persons who already
    ''' have a row this year keep their current amounts.
    ''' </summary>
    Private Sub cmdCopyPersonen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyPersonen.Click
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        ' Subtraction binds more tightly than the string operator, so the year is computed first:
        ' a current year of 5 selects rows of year 4.
        rs.Open("Select * from jahrpersonenkosten where wirtschaftsjahr = " & nWirtschaftsJahr - 1, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                ' Empty wages from last year go through IstNullN before being passed on as Single.
                Call StammdatenPersonenInsert(rs.Fields("personencode").Value, IstNullN(rs.Fields("normallohn").Value), IstNullN(rs.Fields("alternativlohn").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
        MsgBox("Alle Daten aus dem letzten Jahr übernommen !", MsgBoxStyle.Information, "Datenübernahme")
        Call FindPersonen()
    End Sub

    ''' <summary>
    ''' Carries last year's machine rows into the current year with their fixed and alternative
    ''' costs, skipping machines that already have a row this year.
    ''' </summary>
    Private Sub cmdCopyMaschinen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyMaschinen.Click
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        rs.Open("Select * from jahrmaschinenkosten where wirtschaftsjahr = " & nWirtschaftsJahr - 1, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                Call StammdatenMaschinenInsert(rs.Fields("maschinencode").Value, IstNullN(rs.Fields("kosten_fix").Value), IstNullN(rs.Fields("alternativkosten").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
        MsgBox("Alle Daten aus dem letzten Jahr übernommen !", MsgBoxStyle.Information, "Datenübernahme")
        Call FindMaschinen()
    End Sub
End Class
