' Parcel, meadow and meadow-section data for the frmWiesen form is read from and written to the
' database through the shared ADODB connection conn. Parcel rows are loaded from Grundparzellen
' into grdParzellen, saved back one row at a time after every cell edit, and deleted after a
' confirmation prompt. The meadow search fills grdWiesenSuche, loads the first hit and then
' refreshes the totals, while RechneParzellen and RechneWiesen turn grid and table sums into label
' text. The shared values sAccess and sSort change the SQL that is built. In every grid, row 0 is
' the header and data starts at row 1, so each row count is Rows.Count - 1.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports System.Math

Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the section combo with one entry per joined section, sorted by meadow name, sort and
    ''' planting date. Because the joins are inner joins, a section without a matching meadow or
    ''' sort gets no entry.
    ''' </summary>
    Private Sub LoadCombosDwlWiesenab()
        Dim rs As New ADODB.Recordset
        Dim SqlString As String = ""
        cboWiesenabZuordnung.Items.Clear()
        ' The first entry has empty text and the value "0", so the user can choose no assignment.
        cboWiesenabZuordnung.Items.Add(New mytxtItem("", "0"))
        Dim sText As String = ""
        SqlString = "SELECT dwlWiesenabschnitte.Code, dwlWiesen.Wiesenname, dwlSorte.Bezeichnung, dwlWiesenabschnitte.Pflanzdatum, dwlwiesenabschnitte.nettoflaeche"
        SqlString &= " FROM ((dwlWiesen INNER JOIN"
        SqlString &= " dwlWiesenabschnitte ON dwlWiesen.Code = dwlWiesenabschnitte.Wiesencode) INNER JOIN"
        SqlString &= " dwlSorte ON dwlWiesenabschnitte.Sortecode = dwlSorte.Code) order by dwlwiesen.wiesenname, dwlsorte.Bezeichnung, dwlWiesenabschnitte.Pflanzdatum"
        rs.Open(SqlString, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                ' Builds display text in the form meadow/sort/date - area m² / Vcode: code. The
                ' section code is stored as the item's value.
                sText = rs.Fields("Wiesenname").Value & "/" & rs.Fields("Bezeichnung").Value & "/" & rs.Fields("Pflanzdatum").Value & " - " & rs.Fields("nettoflaeche").Value & " m² / Vcode: " & rs.Fields("Code").Value
                cboWiesenabZuordnung.Items.Add(New mytxtItem(sText, rs.Fields("code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' A new row has no Code yet, and SaveParzellen gives it one on its first save. Column 3 is the
    ''' aktiv flag, which starts at 1, and column 6 holds the delete icon used by
    ''' grdParzellen_MouseClick.
    ''' </summary>
    Private Sub cmdAddParzellen_Click(sender As Object, e As EventArgs) Handles cmdAddParzellen.Click
        grdParzellen.AddItem("")
        grdParzellen.SetCellImage(grdParzellen.Rows.Count - 1, 6, picDelete.Image)
        grdParzellen(grdParzellen.Rows.Count - 1, 3) = 1
    End Sub
    ''' <summary>
    ''' Section areas are read from the table for each code listed in grdWiesenabschnittSuche.
    ''' Parcel and used areas are summed straight from grid columns. All results are written to
    ''' labels in N2 format.
    ''' </summary>
    Private Sub RechneParzellen()
        Dim iCount As Integer = 1
        Dim lAktiv As Integer
        Dim decgesamtParzellenFlaeche As Decimal = 0
        Dim decWiesenabschnittFlaeche As Decimal = 0
        Dim decverwendeteFlaeche As Decimal = 0
        Dim decWiesenabschnittBruttoflaeche As Decimal = 0
        Dim rs As New ADODB.Recordset

        ' CInt(True) is -1 in VB. So when sAccess is 1, a checked box filters on aktiv = -1,
        ' otherwise on 1. An unchecked box gives 0 in both cases.
        If sAccess = 1 Then
            lAktiv = CInt(chkAktivAnzeigen.Checked)
        Else
            lAktiv = Abs(CInt(chkAktivAnzeigen.Checked))
        End If

        ' The first pass sums bruttoflaeche for each listed section code. A code that has no row
        ' with the chosen aktiv value adds nothing.
        For iCount = 1 To grdWiesenabschnittSuche.Rows.Count - 1
            rs.Open("Select * from wiesenabschnitte where aktiv = " & lAktiv & " and Code ='" & Replace(grdWiesenabschnittSuche(iCount, 0) & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do While Not rs.EOF
                    decWiesenabschnittBruttoflaeche = decWiesenabschnittBruttoflaeche + IstNullN(rs.Fields("bruttoflaeche").Value)
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
        Next

        ' The second pass runs the same query again and sums flaeche.
        For iCount = 1 To grdWiesenabschnittSuche.Rows.Count - 1
            rs.Open("Select * from wiesenabschnitte where aktiv = " & lAktiv & " and Code ='" & Replace(grdWiesenabschnittSuche(iCount, 0) & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do While Not rs.EOF
                    decWiesenabschnittFlaeche = decWiesenabschnittFlaeche + IstNullN(rs.Fields("flaeche").Value)
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
        Next

        ' The parcel total comes from grid column 4, as it was last loaded or edited, not from the
        ' database.
        For iCount = 1 To grdParzellen.Rows.Count - 1
            decgesamtParzellenFlaeche += grdParzellen(iCount, 4)
        Next

        For iCount = 1 To grdWiesenabschnittSuche.Rows.Count - 1
            decverwendeteFlaeche += grdWiesenabschnittSuche(iCount, 2)
        Next

        lblGesflaecheWiesenabschnitt_Num.Text = Format(decWiesenabschnittFlaeche, "N2")
        lblverwendeteflaechezahl.Text = Format(decverwendeteFlaeche, "N2")
        lblGesFlacheNum_Parzellen.Text = Format(decgesamtParzellenFlaeche, "N2")
        lbllwgesamtfl.Text = Format(decWiesenabschnittBruttoflaeche, "N2")
        lblgrundparzellenanzahlcount.Text = grdParzellen.Rows.Count - 1
        lblwiesenabanzahlcount.Text = grdWiesenabschnittSuche.Rows.Count - 1


    End Sub
    Private Sub RechneWiesen()
        Dim iCount As Integer = 1
        Dim decgesamtWiesenFlaeche As Decimal = 0

        For iCount = 1 To grdWiesenSuche.Rows.Count - 1
            decgesamtWiesenFlaeche = decgesamtWiesenFlaeche + grdWiesenSuche(iCount, 2)
        Next

        lblWiesenflaeche.Text = Format(decgesamtWiesenFlaeche, "N2")
        lblWiesenanzahlcount.Text = grdWiesenSuche.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' The totals are recalculated only when the area column changes, but the current row is saved
    ''' after every edit.
    ''' </summary>
    Private Sub grdParzellen_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdParzellen.AfterEdit
        If e.Col = 4 Then RechneParzellen()
        SaveParzellen()
    End Sub
    ''' <summary>
    ''' Loads all parcels ordered by Parzellnr, without filtering on aktiv. Setting Rows.Count to 1
    ''' keeps only the header, so iCount always points at the row just added.
    ''' </summary>
    Private Sub LoadParzellen()
        Dim rs As New ADODB.Recordset
        Dim iCount As Integer = 1
        grdParzellen.Rows.Count = 1
        rs.Open("SELECT * FROM Grundparzellen ORDER BY Parzellnr", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                grdParzellen.AddItem("")
                grdParzellen(iCount, 0) = IstNull(rs.Fields("Code").Value)
                grdParzellen(iCount, 1) = IstNull(rs.Fields("Parzellnr").Value)
                grdParzellen(iCount, 2) = IstNull(rs.Fields("KGbez").Value)
                grdParzellen(iCount, 3) = IstNull(rs.Fields("aktiv").Value)
                grdParzellen(iCount, 4) = IstNull(rs.Fields("Parzellflaeche").Value)
                grdParzellen(iCount, 5) = IstNull(rs.Fields("wiesencode").Value)
                grdParzellen.SetCellImage(iCount, 6, picDelete.Image)
                iCount = iCount + 1
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        RechneParzellen()
    End Sub
    ''' <summary>
    ''' Saves only the grid's current row, and only when it is not the header.
    ''' </summary>
    Private Sub SaveParzellen()
        Dim iRow As Integer
        If grdParzellen.Row > 0 Then
            Dim rs As New ADODB.Recordset
            iRow = grdParzellen.Row
            ' The new GUID is written back into the grid, so later saves and deletes of this row
            ' find the same record.
            If grdParzellen(iRow, 0) = "" Then
                grdParzellen(iRow, 0) = CreateGUID()
            End If
            ' The lock is pessimistic because this recordset is written back with Update.
            rs.Open("SELECT * FROM Grundparzellen WHERE Code = '" & Replace(grdParzellen(iRow, 0) & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            ' If no record has this code, a new one is added. Otherwise the existing record is
            ' overwritten with all six columns.
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs.Fields("Code").Value = grdParzellen(iRow, 0)
            rs.Fields("Parzellnr").Value = grdParzellen(iRow, 1)
            rs.Fields("KGbez").Value = grdParzellen(iRow, 2)
            rs.Fields("aktiv").Value = grdParzellen(iRow, 3)
            rs.Fields("parzellflaeche").Value = grdParzellen(iRow, 4)
            rs.Fields("wiesencode").Value = grdParzellen(iRow, 5)
            rs.Update()
            rs.Close()
        End If
    End Sub
    Private Sub grdParzellen_MouseClick(sender As Object, e As MouseEventArgs) Handles grdParzellen.MouseClick
        Dim iMouseRow As Integer = grdParzellen.MouseRow
        ' Column 6 holds the delete icon. Row 0 is excluded so that a click on the header does
        ' nothing.
        If grdParzellen.MouseCol = 6 And iMouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", vbQuestion + vbYesNo, "Löschen...") = vbYes Then
                ' The database row is deleted by its Code before the grid row is removed.
                conn.Execute("DELETE FROM grundparzellen WHERE Code = '" & Replace(grdParzellen(iMouseRow, 0) & "", "'", "''") & "'")
                grdParzellen.RemoveItem(iMouseRow)
            End If
        End If
    End Sub
    Private Sub grdParzellen_SetupEditor(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdParzellen.SetupEditor
        Dim tb As TextBox
        ' The cast requires the active editor to be a TextBox. Otherwise CType throws an
        ' InvalidCastException.
        tb = CType(grdParzellen.Editor, TextBox)
        Select Case e.Col
            Case 1 : tb.MaxLength = 255
            Case 2 : tb.MaxLength = 50
            Case 5 : tb.MaxLength = 50
        End Select
    End Sub

    Private Sub ClearFieldsWiesen()
        txtWiesenCode.Text = ""
        txtWiesenname.Text = ""
        ' A cleared meadow defaults to active, with an area of "0".
        chkAktivwiesen.Checked = True
        txtParzellen.Text = ""
        txtFlaechewiesen.Text = "0"
        txtKatasterGemeinde.Text = ""
        txtmeter_ueber_meer.Text = ""
    End Sub

    Private Sub cmdFindWiese_Click(sender As Object, e As EventArgs) Handles cmdFindWiese.Click
        FindWiese()
    End Sub
    Private Sub txtSucheWiese_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSucheWiese.KeyUp
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.F3 Then FindWiese()
    End Sub
    ''' <summary>
    ''' Searches meadows by a substring of their name. An empty search box matches every non-null
    ''' name, because LIKE '%%' accepts any value.
    ''' </summary>
    Private Sub FindWiese()
        Dim rs As New ADODB.Recordset
        Dim iCount As Integer = 1
        Dim SqlString As String = ""
        Dim lAktiv As Integer

        ' Same aktiv mapping as in RechneParzellen: -1 or 1 when checked, 0 when unchecked.
        If sAccess = 1 Then
            lAktiv = CInt(chkAktivWiesenAnzeigen.Checked)
        Else
            lAktiv = Abs(CInt(chkAktivWiesenAnzeigen.Checked))
        End If

        ' sSort "Nr" sorts by grundstuecksnr, and any other value sorts by name.
        If sSort = "Nr" Then
            SqlString = "SELECT * FROM Wiesen WHERE aktiv = " & lAktiv & " and Wiesenname LIKE '%" & Replace(txtSucheWiese.Text, "'", "''") & "%' order by grundstuecksnr"
        Else
            SqlString = "SELECT * FROM Wiesen WHERE aktiv = " & lAktiv & " and Wiesenname LIKE '%" & Replace(txtSucheWiese.Text, "'", "''") & "%' order by wiesenname"
        End If

        grdWiesenSuche.Rows.Count = 1
        rs.Open(SqlString, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                grdWiesenSuche.AddItem("")
                grdWiesenSuche(iCount, 0) = IstNull(rs.Fields("Code").Value)
                grdWiesenSuche(iCount, 1) = IstNull(rs.Fields("Wiesenname").Value)
                grdWiesenSuche(iCount, 2) = IstNull(rs.Fields("Gesamtflaeche").Value)
                rs.MoveNext()
                iCount = iCount + 1
            Loop
            ' Only when something is found is the first hit loaded and the grid focused.
            LoadWiese(grdWiesenSuche(1, 0))
            grdWiesenSuche.Focus()
        End If
        rs.Close()
        ' This runs even when nothing is found, so the labels then show 0.00 and 0.
        RechneWiesen()
    End Sub
End Class
