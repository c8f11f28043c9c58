' Keeps the form's cost and category grids in step with their database tables for the business
' year in nWirtschaftsJahr. After each cell edit, the AfterEdit handlers write the whole current
' row to its table, matched by the GUID held in column 0. Clicking the delete-image column removes
' one record and its grid row. The Del buttons wipe a whole year and then reload the grid through
' the matching Find routine. Both category grids call LoadGridCombos after a change, so the lists
' that other grids offer are rebuilt from the updated tables.
Imports Newtonsoft.Json
Imports Newtonsoft
Imports System.Web.UI.WebControls
Imports C1.Win.C1FlexGrid

Partial Public Class frmKosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal; for example,
    ''' it's becomes it''s. Appending an empty string turns Nothing into an empty string before
    ''' Replace runs.
    ''' </summary>
    Private Function EscapeSql(ByVal value As Object) As String
        Return Replace(value & "", "'", "''")
    End Function

    Private Sub grdBetriebskosten_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdBetriebskosten.AfterEdit
        ' Row 0 is the header row, so only data rows are written.
        If grdBetriebskosten.Row > 0 Then
            e.Cancel = True
            Dim rs As New ADODB.Recordset

            ' A row is only saved once column 1 holds a value; until then nothing reaches the
            ' database and no GUID is assigned.
            If grdBetriebskosten(grdBetriebskosten.Row, 1) = "" Then Exit Sub
            ' Column 0 holds the record key. A new row gets a GUID on its first saved edit, so
            ' each later edit of that row finds the same record instead of inserting another one.
            If grdBetriebskosten(grdBetriebskosten.Row, 0) = "" Then
                grdBetriebskosten(grdBetriebskosten.Row, 0) = CreateGUID()
            End If

            ' Looks up the record by its key. A brand-new GUID matches nothing, and an existing
            ' one matches the row written earlier.
            rs.Open("SELECT * FROM jahrbetriebskosten WHERE Code = '" & EscapeSql(grdBetriebskosten(grdBetriebskosten.Row, 0)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            ' EOF and BOF are both true only when the query returned no rows. Then a new record is
            ' appended; otherwise the found record is overwritten field by field.
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs("Code").Value = grdBetriebskosten(grdBetriebskosten.Row, 0)
            ' The year is taken from the form's current business year, not from the grid. A row is
            ' therefore filed under whichever year is active when it is edited.
            rs("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs("betriebscode").Value = grdBetriebskosten(grdBetriebskosten.Row, 1)
            rs("kategoriecode").Value = IstNull(grdBetriebskosten(grdBetriebskosten.Row, 2))
            rs("beschreibung").Value = IstNull(grdBetriebskosten(grdBetriebskosten.Row, 3))
            rs("kosten").Value = IstNullN(grdBetriebskosten(grdBetriebskosten.Row, 4))
            ' Update writes every field at once. Columns 2 to 4 are stored on each edit, even if
            ' only one cell changed.
            rs.Update()
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same save path as the Betriebskosten grid, but column 1 is stored as wiesencode in
    ''' jahrwiesenkosten.
    ''' </summary>
    Private Sub grdWiesenkosten_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesenkosten.AfterEdit
        If grdWiesenkosten.Row > 0 Then
            e.Cancel = True
            Dim rs As New ADODB.Recordset

            If grdWiesenkosten(grdWiesenkosten.Row, 1) = "" Then Exit Sub
            If grdWiesenkosten(grdWiesenkosten.Row, 0) = "" Then
                grdWiesenkosten(grdWiesenkosten.Row, 0) = CreateGUID()
            End If

            rs.Open("SELECT * FROM jahrwiesenkosten WHERE Code = '" & EscapeSql(grdWiesenkosten(grdWiesenkosten.Row, 0)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs("Code").Value = grdWiesenkosten(grdWiesenkosten.Row, 0)
            rs("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs("wiesencode").Value = grdWiesenkosten(grdWiesenkosten.Row, 1)
            rs("kategoriecode").Value = IstNull(grdWiesenkosten(grdWiesenkosten.Row, 2))
            rs("beschreibung").Value = IstNull(grdWiesenkosten(grdWiesenkosten.Row, 3))
            rs("kosten").Value = IstNullN(grdWiesenkosten(grdWiesenkosten.Row, 4))
            rs.Update()
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same save path again, with column 1 stored as wiesenabcode in jahrwiesenabkosten.
    ''' </summary>
    Private Sub grdWiesenabkosten_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesenabkosten.AfterEdit
        If grdWiesenabkosten.Row > 0 Then
            e.Cancel = True
            Dim rs As New ADODB.Recordset

            If grdWiesenabkosten(grdWiesenabkosten.Row, 1) = "" Then Exit Sub
            If grdWiesenabkosten(grdWiesenabkosten.Row, 0) = "" Then
                grdWiesenabkosten(grdWiesenabkosten.Row, 0) = CreateGUID()
            End If

            rs.Open("SELECT * FROM jahrwiesenabkosten WHERE Code = '" & EscapeSql(grdWiesenabkosten(grdWiesenabkosten.Row, 0)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs("Code").Value = grdWiesenabkosten(grdWiesenabkosten.Row, 0)
            rs("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs("wiesenabcode").Value = grdWiesenabkosten(grdWiesenabkosten.Row, 1)
            rs("kategoriecode").Value = IstNull(grdWiesenabkosten(grdWiesenabkosten.Row, 2))
            rs("beschreibung").Value = IstNull(grdWiesenabkosten(grdWiesenabkosten.Row, 3))
            rs("kosten").Value = IstNullN(grdWiesenabkosten(grdWiesenabkosten.Row, 4))
            rs.Update()
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves a cost category, which has only a key and a name, with no year or amount.
    ''' </summary>
    Private Sub grdKategorie_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdKategorie.AfterEdit
        If grdKategorie.Row > 0 Then
            Dim rs As New ADODB.Recordset
            ' An empty name leaves through Exit Sub, so LoadGridCombos below is skipped in that
            ' case. When the header row is current, LoadGridCombos still runs.
            If grdKategorie(grdKategorie.Row, 1) = "" Then Exit Sub
            If grdKategorie(grdKategorie.Row, 0) = "" Then
                grdKategorie(grdKategorie.Row, 0) = CreateGUID()
            End If

            rs.Open("SELECT * FROM kostenkategorie WHERE Code = '" & EscapeSql(grdKategorie(grdKategorie.Row, 0)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs("Code").Value = grdKategorie(grdKategorie.Row, 0)
            rs("kategorie").Value = grdKategorie(grdKategorie.Row, 1)
            rs.Update()
            rs.Close()
        End If
        ' Rebuilds the combo lists after any category change, so a renamed or added category
        ' appears in the other grids.
        LoadGridCombos()

    End Sub


    Private Sub cmdDelWiesen_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelWiesen.Click
        ' Removes every Wiesen cost record of the current year in one statement, not only the rows
        ' shown, and then reloads the grid through FindWiesen.
        If MsgBox("Sind Sie sicher, dass Sie alle Wiesendaten des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrwiesenkosten where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindWiesen()
        End If

    End Sub

    ''' <summary>
    ''' Year-wide delete for the Wiesenabschnitt costs, followed by a reload through FindWiesenab.
    ''' </summary>
    Private Sub cmdDelWiesenab_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelWiesenab.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Wiesenabschnittsdaten des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrwiesenabkosten where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindWiesenab()
        End If

    End Sub

    ''' <summary>
    ''' Column 5 holds the delete image. A click there on a data row deletes the record whose key is
    ''' in column 0 of the current row, then removes that row from the grid.
    ''' </summary>
    Private Sub grdBetriebskosten_MouseClick(sender As Object, e As MouseEventArgs) Handles grdBetriebskosten.MouseClick
        If grdBetriebskosten.MouseCol = 5 And grdBetriebskosten.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM jahrbetriebskosten WHERE Code = '" & EscapeSql(grdBetriebskosten(grdBetriebskosten.Row, 0)) & "'")
                grdBetriebskosten.RemoveItem(grdBetriebskosten.Row)
            End If
        End If
    End Sub

    Private Sub grdWiesenkosten_MouseClick(sender As Object, e As MouseEventArgs) Handles grdWiesenkosten.MouseClick
        If grdWiesenkosten.MouseCol = 5 And grdWiesenkosten.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM jahrwiesenkosten WHERE Code = '" & EscapeSql(grdWiesenkosten(grdWiesenkosten.Row, 0)) & "'")
                grdWiesenkosten.RemoveItem(grdWiesenkosten.Row)
            End If
        End If
    End Sub

    Private Sub grdWiesenabkosten_MouseClick(sender As Object, e As MouseEventArgs) Handles grdWiesenabkosten.MouseClick
        If grdWiesenabkosten.MouseCol = 5 And grdWiesenabkosten.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM jahrwiesenabkosten WHERE Code = '" & EscapeSql(grdWiesenabkosten(grdWiesenabkosten.Row, 0)) & "'")
                grdWiesenabkosten.RemoveItem(grdWiesenabkosten.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' In the category grid, the delete image sits in column 2. After the record is removed, the
    ''' combos are rebuilt so the deleted category no longer appears in the other grids.
    ''' </summary>
    Private Sub grdKategorie_MouseClick(sender As Object, e As MouseEventArgs) Handles grdKategorie.MouseClick
        If grdKategorie.MouseCol = 2 And grdKategorie.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM kostenkategorie WHERE Code = '" & EscapeSql(grdKategorie(grdKategorie.Row, 0)) & "'")
                grdKategorie.RemoveItem(grdKategorie.Row)
                LoadGridCombos()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies purchase costs into the year's records through InsertMittelkosten, then reloads the
    ''' grid with FindMittel. The success message follows without checking any result.
    ''' </summary>
    Private Sub cmdInsertKosten_Click(sender As System.Object, e As System.EventArgs) Handles cmdInsertKosten.Click
        InsertMittelkosten(nWirtschaftsJahr)
        FindMittel()
        MsgBox("Kostenübernahme Wareneinkauf erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Kostenübernahme")


    End Sub

    ''' <summary>
    ''' Same sequence for material costs: insert for the current year, reload, then show the same
    ''' success message.
    ''' </summary>
    Private Sub cmdInsertKostenMaterial_Click(sender As System.Object, e As System.EventArgs) Handles cmdInsertKostenMaterial.Click
        InsertMaterialkosten(nWirtschaftsJahr)
        FindMaterial()

        MsgBox("Kostenübernahme Wareneinkauf erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Kostenübernahme")
    End Sub

    ''' <summary>
    ''' Appends an empty row, puts the delete image in column 2 to match the category click handler,
    ''' and selects column 1. Column 1 is the cell whose value triggers the first save.
    ''' </summary>
    Private Sub cmdAddKategorieVersteigerung_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddKategorieVersteigerung.Click
        grdKategorieVersteigerung.AddItem("")
        grdKategorieVersteigerung.SetCellImage(grdKategorieVersteigerung.Rows.Count - 1, 2, picDelete.Image)
        grdKategorieVersteigerung.Select(grdKategorieVersteigerung.Rows.Count - 1, 1)
        grdKategorieVersteigerung.Focus()

    End Sub


    ''' <summary>
    ''' Appends an empty auction-cost row with the delete image in column 5 and places the cursor on
    ''' column 1, ready for entry.
    ''' </summary>
    Private Sub cmdAddVersteigerung_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddVersteigerung.Click
        grdVersteigerung.AddItem("")
        grdVersteigerung.SetCellImage(grdVersteigerung.Rows.Count - 1, 5, picDelete.Image)
        grdVersteigerung.Select(grdVersteigerung.Rows.Count - 1, 1)
        grdVersteigerung.Focus()
    End Sub

    Private Sub cmdDelVersteigerung_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelVersteigerung.Click
        ' Deletes all auction-cost records of the current year, then reloads them through
        ' FindVersteigerung.
        If MsgBox("Sind Sie sicher, dass Sie alle Versteigerungskosten des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from JahrVersteigerungsKosten where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindVersteigerung()
        End If

    End Sub

    ''' <summary>
    ''' Saves an auction cost category like grdKategorie does, but into
    ''' kostenversteigerungskategorie. An empty name exits before saving, and a missing key gets a
    ''' new GUID first.
    ''' </summary>
    Private Sub grdKategorieVersteigerung_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdKategorieVersteigerung.AfterEdit
        If grdKategorieVersteigerung.Row > 0 Then
            Dim rs As New ADODB.Recordset
            If grdKategorieVersteigerung(grdKategorieVersteigerung.Row, 1) = "" Then Exit Sub
            If grdKategorieVersteigerung(grdKategorieVersteigerung.Row, 0) = "" Then
                grdKategorieVersteigerung(grdKategorieVersteigerung.Row, 0) = CreateGUID()
            End If

            rs.Open("SELECT * FROM kostenversteigerungskategorie WHERE Code = '" & EscapeSql(grdKategorieVersteigerung(grdKategorieVersteigerung.Row, 0)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs("Code").Value = grdKategorieVersteigerung(grdKategorieVersteigerung.Row, 0)
            rs("kategorie").Value = grdKategorieVersteigerung(grdKategorieVersteigerung.Row, 1)
            rs.Update()
            rs.Close()
        End If
        ' Rebuilds the combo lists so the changed auction category shows up wherever those lists
        ' are used.
        LoadGridCombos()
    End Sub

End Class
