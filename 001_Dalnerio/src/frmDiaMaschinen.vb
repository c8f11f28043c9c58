' Loads the active machines into a grid, lets the user mark rows by click, Space or select-all,
' and passes the marked codes with a duration to the booking form. Column 3 stores the mark as -1
' or 0; SelectionSave copies that column into the grid's row selection, and SelectionInsert copies
' the selection back into it.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class frmDiaMaschinen
    Private Sub LoadMaschinen()
        Dim rst As New ADODB.Recordset
        Dim i As Integer
        Dim intAktivSQL As Integer
        i = 1
        intAktivSQL = 1
        ' Assigning True to an Integer gives -1, so Access filters on aktiv = -1 and other
        ' databases on aktiv = 1.
        If sAccess = 1 Then
            intAktivSQL = True
        Else
            intAktivSQL = 1
        End If

        ' Only the header row is kept, so data rows start at index 1, which is where i begins.
        grdMaschinen.Rows.Count = 1
        rst.Open("SELECT Code, Bezeichnung, Kennzeichen AS KZeichen FROM Maschinen where Maschinen.aktiv = " & intAktivSQL & " ORDER BY Bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)


        ' EOF and BOF both being False means there is at least one record, so the Do loop never
        ' reads an empty set.
        If rst.EOF = False And rst.BOF = False Then
            Do
                grdMaschinen.AddItem("")
                grdMaschinen.Item(i, 0) = rst.Fields("Code").Value
                grdMaschinen.Item(i, 1) = rst.Fields("Bezeichnung").Value
                grdMaschinen.Item(i, 2) = rst.Fields("KZeichen").Value
                i = i + 1
                rst.MoveNext()
            Loop Until rst.EOF = True
        End If
        rst.Close()
        rst = Nothing
    End Sub


    Private Sub cmdSelectAll_Click(sender As Object, e As EventArgs) Handles cmdSelectAll.Click

        If grdMaschinen.Rows.Count > 1 Then
            ' If every row is already selected, the click clears the selection.
            If AlleZeilenAusgewaehlt(grdMaschinen) Then
                ' Selecting only the header cell leaves every data row unselected, and
                ' SelectionInsert then writes 0 into column 3 of each row.
                grdMaschinen.Select(0, 0, 0, 0, True)
            Else
                grdMaschinen.Select(1, 0, grdMaschinen.Rows.Count - 1, grdMaschinen.Cols.Count - 1, True)
            End If
            ' Column 3 is updated from the new selection so that a later SelectionSave does not
            ' undo it.
            SelectionInsert()
        End If

    End Sub

    Private Sub frmDiaMaschinen_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadMaschinen()

        ' The value in cell (1, 3) of the booking form's person grid becomes the default duration
        ' only if it is numeric.
        If IsNumeric(fBuchungen.grdPersonen.Item(1, 3)) = True Then
            txtDauer.Text = fBuchungen.grdPersonen.Item(1, 3)
        End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Close()
    End Sub

    Private Sub SelectionInsert()
        Dim i As Integer

        i = 1
        For i = 1 To grdMaschinen.Rows.Count - 1

            If grdMaschinen.Rows(i).Selected = True Then
                grdMaschinen.Item(i, 3) = -1
            Else
                grdMaschinen.Item(i, 3) = 0
            End If
        Next i
    End Sub
    Private Sub cmdSetData_Click(sender As Object, e As EventArgs) Handles cmdSetData.Click
        Datenuebernahme()
    End Sub

    Private Sub Datenuebernahme()
        SelectionInsert()
        SelectionSave()

        Dim i As Integer
        Dim strMaschinen As String = ""

        i = 1
        For i = 1 To grdMaschinen.Rows.Count - 1
            If grdMaschinen.Rows(i).Selected = True Then
                ' Each code ends with a line feed, so the codes A and B give "A" vbLf "B" vbLf.
                strMaschinen = strMaschinen & grdMaschinen.Item(i, 0) & vbLf
            End If
        Next i
        ' With no rows marked, the booking form is not called, but this form still closes.
        If strMaschinen.Length > 0 Then
            If IsNumeric(txtDauer.Text) = True Then
                fBuchungen.SetMaschinen(strMaschinen, CDec(txtDauer.Text))
            Else
                fBuchungen.SetMaschinen(strMaschinen, 0)
            End If

        End If
        Close()
    End Sub

    Private Sub grdMaschinen_Click(sender As Object, e As EventArgs) Handles grdMaschinen.Click

        If grdMaschinen.Row < 1 Then Exit Sub
        ' Toggling column 3 and then reapplying all marks means a click adds or removes one row
        ' instead of replacing the whole selection.
        If grdMaschinen.Item(grdMaschinen.Row, 3) = -1 Then
            grdMaschinen.Item(grdMaschinen.Row, 3) = 0
            SelectionSave()
        Else
            grdMaschinen.Item(grdMaschinen.Row, 3) = -1
            SelectionSave()
        End If
    End Sub

    Private Sub SelectionSave()
        Dim i As Integer

        i = 1
        For i = 1 To grdMaschinen.Rows.Count - 1
            If grdMaschinen.Item(i, 3) = -1 Then
                grdMaschinen.Rows(i).Selected = True
            Else
                grdMaschinen.Rows(i).Selected = False
            End If
        Next i
    End Sub
    Private Sub grdMaschinen_KeyDown(sender As Object, e As KeyEventArgs) Handles grdMaschinen.KeyDown
        If e.KeyCode = Keys.Space Then
            ' Space only sets the mark and never clears it.
            grdMaschinen.Item(grdMaschinen.Row, 3) = -1
            SelectionSave()
        ElseIf e.KeyCode = Keys.Enter Then
            txtDauer.Focus()
            txtDauer.SelectAll()
        End If
    End Sub

    Private Sub txtDauer_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDauer.KeyDown
        ' Enter in the duration box confirms the same way as the confirm button.
        If e.KeyCode = Keys.Enter Then Datenuebernahme()
    End Sub
End Class
