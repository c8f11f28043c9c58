' Writes edits in the grdVersteigerung grid straight to JahrVersteigerungsKosten, and deletes rows
' from either grid when the user confirms a click in its delete column. Both grids keep the record
' Code in column 0 and use it as the database key through the form's shared conn. Deleting a
' category then reloads the grid combos.
Partial Public Class frmKosten
    Inherits System.Windows.Forms.Form

    Private Sub grdKategorieVersteigerung_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdKategorieVersteigerung.MouseClick
        ' Row 0 is the header, so MouseRow > 0 skips it; column 2 acts as the delete button.
        If grdKategorieVersteigerung.MouseCol = 2 And grdKategorieVersteigerung.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", vbYesNo + vbQuestion, "Löschen...") = vbYes Then
                ' Single quotes in the Code are doubled so the value stays inside the SQL literal,
                ' e.g. O'Neil becomes O''Neil.
                conn.Execute("DELETE FROM kostenversteigerungskategorie WHERE Code = '" & Replace(grdKategorieVersteigerung(grdKategorieVersteigerung.Row, 0) & "", "'", "''") & "'")
                grdKategorieVersteigerung.RemoveItem(grdKategorieVersteigerung.Row)
                LoadGridCombos()
            End If
        End If
    End Sub

    Private Sub grdVersteigerung_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVersteigerung.AfterEdit
        'speichern der Daten
        If grdVersteigerung.Row > 0 Then
            e.Cancel = True
            Dim rs As New ADODB.Recordset

            ' A row with an empty column 1, which feeds betriebscode, is not saved.
            If grdVersteigerung(grdVersteigerung.Row, 1) = "" Then Exit Sub
            ' A new row gets a GUID first, so the SELECT below finds nothing and a record is
            ' added; later edits find it by that Code.
            If grdVersteigerung(grdVersteigerung.Row, 0) = "" Then grdVersteigerung(grdVersteigerung.Row, 0) = CreateGUID()

            rs.Open("SELECT * FROM JahrVersteigerungsKosten WHERE Code = '" & Replace(grdVersteigerung(grdVersteigerung.Row, 0) & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            ' EOF and BOF both true means no match, so a new record is added; otherwise the found
            ' one is overwritten.
            If rs.EOF And rs.BOF Then rs.AddNew()

            rs.Fields("Code").Value = grdVersteigerung(grdVersteigerung.Row, 0)
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs.Fields("betriebscode").Value = grdVersteigerung(grdVersteigerung.Row, 1)
            rs.Fields("kategoriecode").Value = IstNull(grdVersteigerung(grdVersteigerung.Row, 2))
            rs.Fields("beschreibung").Value = IstNull(grdVersteigerung(grdVersteigerung.Row, 3))
            rs.Fields("kosten").Value = IstNullN(grdVersteigerung(grdVersteigerung.Row, 4))

            rs.Update()
            rs.Close()
        End If
    End Sub

    Private Sub grdVersteigerung_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdVersteigerung.MouseClick
        ' Column 5 is this grid's delete column.
        If grdVersteigerung.MouseCol = 5 And grdVersteigerung.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", vbYesNo + vbQuestion, "Löschen...") = vbYes Then
                conn.Execute("DELETE FROM jahrversteigerungskosten WHERE Code = '" & Replace(grdVersteigerung(grdVersteigerung.Row, 0) & "", "'", "''") & "'")
                grdVersteigerung.RemoveItem(grdVersteigerung.Row)
            End If
        End If
    End Sub

End Class
