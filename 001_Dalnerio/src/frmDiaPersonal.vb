' Lets the user pick people from a grid, optionally filtered by group, choose an activity and a
' duration, and pass them to fBuchungen.SetPersonal. On load the two combos are filled from
' PersonenGruppe and Tatigkeiten, and the grid is filled from Personen. Changing the group reloads
' the grid. Grid column 2 holds a -1/0 flag per row. SelectionSave turns those flags into row
' selection, and SelectionInsert copies row selection back into the flags. Datenuebernahme runs
' both, collects the codes of the selected rows and closes the form.
Imports ADODB

Public Class frmDiaPersonal
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        Me.Close()

    End Sub

    Private Sub frmDiaPersonal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Focusing the grid on activation lets Space and Enter in grdPersonen_KeyDown work without
        ' a click first.
        grdPersonen.Focus()
    End Sub

    Private Sub frmDiaPersonal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The combos show the Text of each mytxtItem, while the code is read back through mysData.
        cboGruppe.DisplayMember = "Text"
        cboTat.DisplayMember = "Text"
        LoadCombos()
        LoadPersonal()
    End Sub 'form load

    Private Sub LoadCombos()
        Dim oRs As New Recordset
        Dim aktiv As Integer
        aktiv = 1
        ' With sAccess = 1, True is stored in an Integer and becomes -1, so the query reads "aktiv
        ' = -1". Otherwise it reads "aktiv = 1".
        If sAccess = 1 Then
            aktiv = True
        Else
            aktiv = 1
        End If

        ' Gruppen-Combo
        cboGruppe.Items.Clear()
        cboGruppe.Items.Add(New mytxtItem("Alle Gruppen", ""))
        ' Moving from no selection to index 0 raises SelectedIndexChanged, which already calls
        ' LoadPersonal before the load handler calls it again.
        cboGruppe.SelectedIndex = 0

        oRs.Open("SELECT code, bezeichnung FROM PersonenGruppe " & _
                 " WHERE aktiv = " & aktiv & _
                 " ORDER BY Bezeichnung", conn)

        ' EOF and BOF both true means no rows, so the combo keeps only its "all" entry.
        If Not oRs.EOF And Not oRs.BOF Then
            Do While Not oRs.EOF

                cboGruppe.Items.Add(New mytxtItem(CStr(oRs.Fields("Bezeichnung").Value), oRs.Fields("Code").Value))

                oRs.MoveNext()
            Loop
        End If
        oRs.Close()

        ' Tätigkeiten-Combo
        cboTat.Items.Clear()
        cboTat.Items.Add(New mytxtItem("Alle Tätigkeiten", ""))
        cboTat.SelectedIndex = 0

        oRs.Open("SELECT code, Beschreibung FROM Tatigkeiten " & _
                 " WHERE aktiv = " & aktiv & _
                 " ORDER BY Beschreibung", conn)

        If Not oRs.EOF And Not oRs.BOF Then
            Do While Not oRs.EOF

                cboTat.Items.Add(New mytxtItem(CStr(oRs.Fields("Beschreibung").Value), oRs.Fields("Code").Value))

                oRs.MoveNext()
            Loop
        End If
        oRs.Close()

    End Sub 'LoadCombos

    Private Sub LoadPersonal()
        Dim iRow As Integer
        Dim oRS As New Recordset
        iRow = 1
        Dim aktiv As Integer
        aktiv = 1
        If sAccess = 1 Then
            aktiv = True
        Else
            aktiv = 1
        End If

        Dim myItem As mytxtItem
        Dim sSelect As String
        sSelect = ""

        sSelect = "SELECT Code, (Nachname + ' ' + Vorname) AS Name FROM Personen WHERE aktiv = " & aktiv

        ' Index 0 is the "Alle Gruppen" entry, so only a real group adds a filter.
        If Me.cboGruppe.SelectedIndex > 0 Then
            myItem = DirectCast(Me.cboGruppe.SelectedItem, mytxtItem)
            ' Single quotes in the code are doubled so it stays inside the SQL string literal.
            sSelect = sSelect & " AND gruppe = '" & Replace(myItem.mysData, "'", "''") & "' "
        End If
        sSelect = sSelect & " ORDER BY Nachname + ' ' + Vorname"

        ' Keeping only row 0, the header, empties the grid. Data rows are then appended from row
        ' 1, tracked by iRow.
        grdPersonen.Rows.Count = 1
        oRS.Open(sSelect, conn)
        If Not oRS.EOF = True And Not oRS.BOF = True Then
            Do Until oRS.EOF = True
                grdPersonen.AddItem("")
                grdPersonen(iRow, 0) = IstNull(oRS.Fields("Code").Value)
                grdPersonen(iRow, 1) = IstNull(oRS.Fields("Name").Value)
                iRow = iRow + 1
                oRS.MoveNext()
            Loop
        End If
        oRS.Close()
    End Sub 'LoadPersonal

    Private Sub cmdShowAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdShowAll.Click
        ' If the index was not already 0, this reloads through SelectedIndexChanged. The explicit
        ' call reloads in either case.
        cboGruppe.SelectedIndex = 0
        LoadPersonal()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        'check if all items are already selected
        If grdPersonen.Rows.Count > 1 Then
            ' If every data row is already selected, the selection is cleared.
            If AlleZeilenAusgewaehlt(grdPersonen) Then
                'reset selection
                grdPersonen.Select(0, 0, 0, 0, True)
            Else
                'select all data rows in the grid, not the headers...
                grdPersonen.Select(1, 0, grdPersonen.Rows.Count - 1, grdPersonen.Cols.Count - 1, True)
            End If
        End If
    End Sub

    Private Sub SelectionInsert()
        Dim i As Integer
        ' Row 0 is the header, so flags live in rows 1 to Count - 1. -1 is used as True and 0 as
        ' False.
        For i = 1 To grdPersonen.Rows.Count - 1
            If grdPersonen.Rows(i).Selected = True Then
                grdPersonen(i, 2) = -1
            Else
                grdPersonen(i, 2) = 0
            End If
        Next
    End Sub

    Private Sub cmdGet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGet.Click
        Datenuebernahme()
    End Sub

    Private Sub Datenuebernahme()
        Dim i As Integer
        ' Selection made by cmdSelectAll does not touch column 2. SelectionInsert first stores it
        ' as flags, then SelectionSave reapplies the flags.
        SelectionInsert()
        SelectionSave()
        Dim Personen As String
        Dim Taetigkeit As String
        Personen = ""
        Taetigkeit = ""
        i = 1

        For i = 1 To grdPersonen.Rows.Count - 1
            If grdPersonen.Rows(i).Selected = True Then
                ' Each selected code is followed by a line feed, so two people give "A" & vbLf &
                ' "B" & vbLf.
                Personen = Personen & grdPersonen(i, 0) & vbLf
            End If
        Next

        Dim myItem As mytxtItem
        If Me.cboTat.SelectedIndex > 0 Then
            myItem = DirectCast(Me.cboTat.SelectedItem, mytxtItem)
            Taetigkeit = myItem.mysData
        End If

        ' With nobody selected, SetPersonal is not called, but the form still closes.
        If Personen.Length > 0 Then
            ' A non-numeric duration such as "abc" is passed as 0.
            If IsNumeric(txtDauer.Text) Then
                fBuchungen.SetPersonal(Personen, Taetigkeit, CDec(txtDauer.Text))
            Else
                fBuchungen.SetPersonal(Personen, Taetigkeit, 0)
            End If
        End If
        Me.Close()
    End Sub

    Private Sub grdPersonen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPersonen.Click
        ' Clicks on the header row are ignored.
        If grdPersonen.Row < 1 Then Exit Sub
        ' Flipping the flag and then redrawing every row from the flags makes each click toggle
        ' one row without dropping the others.
        If grdPersonen(grdPersonen.Row, 2) = -1 Then
            grdPersonen(grdPersonen.Row, 2) = 0
            SelectionSave()
        Else
            grdPersonen(grdPersonen.Row, 2) = -1
            SelectionSave()
        End If
    End Sub

    Private Sub SelectionSave()
        Dim i As Integer
        For i = 1 To grdPersonen.Rows.Count - 1
            If grdPersonen(i, 2) = -1 Then
                grdPersonen.Rows(i).Selected = True
            Else
                grdPersonen.Rows(i).Selected = False
            End If
        Next
    End Sub

    Private Sub grdPersonen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdPersonen.KeyDown
        If e.KeyCode = Keys.Space Then
            ' Space only sets the flag; it does not clear it as a click does.
            grdPersonen(grdPersonen.Row, 2) = -1
            SelectionSave()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter moves to the duration box, where a second Enter commits through
            ' Datenuebernahme.
            txtDauer.Focus()
            txtDauer.SelectAll()
        End If
    End Sub

    Private Sub txtDauer_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDauer.KeyDown
        If e.KeyCode = Keys.Enter Then
            Datenuebernahme()
        End If
    End Sub

    Private Sub cboGruppe_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboGruppe.SelectedIndexChanged
        Call LoadPersonal()
    End Sub

End Class
