' Handlers for a cost form that works on one business year, nWirtschaftsJahr, through the shared
' ADO connection conn. Button handlers put the year into SQL text to delete a year's rows, copy
' the previous year's rows or import master data, then reload the grid through the matching Find
' method. Copy and import both go through StammdatenMittelInsert or StammdatenMaterialInsert,
' which add a row only when its code is not yet stored for the year, so running either again adds
' no duplicates. Material grid edits are saved at once to jahrmaterialkosten, keyed by the GUID in
' column 0; columns 1 to 5 hold code, unit, packaging quantity, price and the delete image.
Partial Public Class frmKosten
    Inherits System.Windows.Forms.Form

#Region "Maschinenkosten"
    ''' <summary>
    ''' After a Yes answer, every jahrmaschinenkosten row of the current year is deleted and the
    ''' grid is reloaded by FindMaschinen; a No leaves data and grid unchanged.
    ''' </summary>
    Private Sub cmdDelMaschinen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelMaschinen.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Maschinenkostendaten des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrmaschinenkosten where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindMaschinen()
        End If
    End Sub
#End Region

#Region "Personenkosten"
    ''' <summary>
    ''' Same confirm, delete and reload pattern as the machine costs, applied to jahrpersonenkosten.
    ''' </summary>
    Private Sub cmdDelPersonen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelPersonen.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Personenkostendaten des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrpersonenkosten where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindPersonen()
        End If
    End Sub
#End Region

#Region "Mittel"
    ''' <summary>
    ''' Same confirm, delete and reload pattern, applied to jahrmittelkosten.
    ''' </summary>
    Private Sub cmdDelMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelMittel.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Mittelkostendaten des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrmittelkosten where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindMittel()
        End If
    End Sub
    ''' <summary>
    ''' Reads the rows of the year before, e.g. 2023 when the current year is 2024, and passes each
    ''' one's price, type, packaging and unit to StammdatenMittelInsert. Codes already present this
    ''' year are skipped there, so their current values are not overwritten.
    ''' </summary>
    Private Sub cmdCopyMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyMittel.Click
        Dim oRs As New ADODB.Recordset
        oRs.Open("Select * from jahrmittelkosten where wirtschaftsjahr = " & nWirtschaftsJahr - 1, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The EOF and BOF test is needed because Do...Loop While reads a field before its first
        ' EOF check, which would fail on an empty result.
        If Not oRs.EOF And Not oRs.BOF Then
            Do
                StammdatenMittelInsert(oRs("mittelcode").Value, IstNullN(oRs("preis").Value), IstNull(oRs("mittelart").Value), IstNullN(oRs("Verpackung").Value), IstNull(oRs("Einheit").Value))
                oRs.MoveNext()
            Loop While Not oRs.EOF
        End If
        oRs.Close()
        ' The message appears even when the year before had no rows and nothing was copied.
        MsgBox("Alle Daten aus dem letzten Jahr übernommen !", MsgBoxStyle.Information, "Datenübernahme")
        FindMittel()
    End Sub
    Private Sub cmdStammdatenMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStammdatenMittel.Click
        Dim oRs As New ADODB.Recordset
        ' Only active Mittel rows are read; because both joins are inner joins, a Mittel whose
        ' unit or type code has no match is left out of the import.
        oRs.Open("SELECT Mittel.Code, Einheiten.Bezeichnung AS einheit, MittelArt.Mittelart " & _
                 "FROM ((Mittel INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code)" & _
                       " INNER JOIN MittelArt ON Mittel.Mittelart = MittelArt.Code)" & _
                 " WHERE (Mittel.aktiv = " & IstTrue(-1) & ")", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not oRs.EOF And Not oRs.BOF Then
            Do
                ' Master data has no price or packaging, so both start at 0; codes already present
                ' keep the values entered before.
                StammdatenMittelInsert(oRs("code").Value, 0, IstNull(oRs("Mittelart").Value), 0, IstNull(oRs("Einheit").Value))
                oRs.MoveNext()
            Loop While Not oRs.EOF
        End If
        oRs.Close()
        MsgBox("Alle Mittel/Dünger aus den Stammdaten erfolgreich importiert !", MsgBoxStyle.Information, "Stammdatenimport")
        FindMittel()
    End Sub
    ''' <summary>
    ''' Adds one jahrmittelkosten row for the current year with a new GUID as Code, but only when no
    ''' row with this mittelcode exists for the year; otherwise the call changes nothing. Doubling
    ''' quotes keeps the SQL literal intact, e.g. A'B becomes A''B.
    ''' </summary>
    Private Sub StammdatenMittelInsert(ByVal mcode As String, ByVal preis As Single, ByVal smittelart As String, ByVal verpackung As Single, ByVal seinheit As String)
        Dim oRs As New ADODB.Recordset
        oRs.Open("Select * from jahrmittelkosten where wirtschaftsjahr = " & nWirtschaftsJahr & " and mittelcode ='" & Replace(mcode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' EOF and BOF both true means the query found no row for this code.
        If oRs.EOF And oRs.BOF Then 'Nicht schon vorhanden
            'ohne Eintrag
            oRs.AddNew()
            oRs("Code").Value = CreateGUID()
            oRs("wirtschaftsjahr").Value = nWirtschaftsJahr
            oRs("mittelcode").Value = mcode
            oRs("preis").Value = preis
            oRs("mittelart").Value = smittelart
            oRs("verpackung").Value = verpackung
            oRs("einheit").Value = seinheit
            oRs.Update()
        End If
        oRs.Close()
    End Sub
#End Region

#Region "Material"
    ''' <summary>
    ''' Appends an empty row, puts the delete image in column 5, where grdMaterialkosten_MouseClick
    ''' reacts, and selects the code column. Nothing is stored until AfterEdit gets a code.
    ''' </summary>
    Private Sub cmdAddMaterial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMaterial.Click
        grdMaterialkosten.AddItem("")
        grdMaterialkosten.SetCellImage(grdMaterialkosten.Rows.Count - 1, 5, picDelete.Image)
        grdMaterialkosten.Select(grdMaterialkosten.Rows.Count - 1, 1)
    End Sub
    ''' <summary>
    ''' Same import as for Mittel, from the material table, taking the type from
    ''' materialart.bezeichnung; price and packaging again start at 0.
    ''' </summary>
    Private Sub cmdStammdatenMaterial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStammdatenMaterial.Click
        Dim oRs As New ADODB.Recordset
        oRs.Open("SELECT material.Code, Einheiten.Bezeichnung AS einheit, materialart.bezeichnung as materialart " & _
                 "FROM ((material INNER JOIN Einheiten ON material.einheitcode = Einheiten.Code)" & _
                       " INNER JOIN materialart ON material.materialartcode = materialart.Code)" & _
                 " WHERE (material.aktiv = " & IstTrue(-1) & ")", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not oRs.EOF And Not oRs.BOF Then
            Do
                StammdatenMaterialInsert(oRs("code").Value, 0, IstNull(oRs("Materialart").Value), 0, IstNull(oRs("Einheit").Value))
                oRs.MoveNext()
            Loop While Not oRs.EOF
        End If
        oRs.Close()
        MsgBox("Alle Materialien aus den Stammdaten erfolgreich importiert !", MsgBoxStyle.Information, "Stammdatenimport")
        FindMaterial()
    End Sub
    ''' <summary>
    ''' Material counterpart of StammdatenMittelInsert; the packaging value goes into the
    ''' verpackungsmenge field of jahrmaterialkosten.
    ''' </summary>
    Private Sub StammdatenMaterialInsert(ByVal mcode As String, ByVal preis As Single, ByVal smaterialart As String, ByVal verpackung As Single, ByVal seinheit As String)
        Dim oRs As New ADODB.Recordset
        oRs.Open("Select * from jahrmaterialkosten where wirtschaftsjahr = " & nWirtschaftsJahr & " and materialcode ='" & Replace(mcode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If oRs.EOF And oRs.BOF Then 'Nicht schon vorhanden
            'ohne Eintrag
            oRs.AddNew()
            oRs("Code").Value = CreateGUID()
            oRs("wirtschaftsjahr").Value = nWirtschaftsJahr
            oRs("materialcode").Value = mcode
            oRs("preis").Value = preis
            oRs("materialart").Value = smaterialart
            oRs("verpackungsmenge").Value = verpackung
            oRs("einheit").Value = seinheit
            oRs.Update()
        End If
        oRs.Close()
    End Sub
    ''' <summary>
    ''' Runs after each cell edit in three steps in this order: a new code fills in its unit, a
    ''' packaging entry recalculates the price, then the whole row is saved, so the stored record
    ''' already holds the derived unit and price.
    ''' </summary>
    Private Sub grdMaterialkosten_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMaterialkosten.AfterEdit
        ' A changed code in column 1 is looked up with its unit name, which is written to column
        ' 2; an unknown code leaves column 2 as it was.
        If e.Col = 1 Then
            Dim oRs As New ADODB.Recordset
            Dim sSQL As String = ""
            sSQL = "SELECT material.Code, material.Bezeichnung, Einheiten.Bezeichnung AS Einheit"
            sSQL = sSQL & " FROM (material INNER JOIN Einheiten ON material.einheitcode = Einheiten.Code)"
            sSQL = sSQL & " WHERE (material.Code = '" & Replace(grdMaterialkosten(grdMaterialkosten.Row, 1) & "", "'", "''") & "') ORDER BY material.Bezeichnung"
            oRs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not oRs.EOF And Not oRs.BOF Then
                grdMaterialkosten(grdMaterialkosten.Row, 2) = IstNull(oRs("Einheit").Value)
            End If
            oRs.Close()
        End If
        If e.Col = 3 And IstNullN(grdMaterialkosten.Item(e.Row, 3)) <> 0 Then
            ' Column 4 is divided by the packaging quantity in column 3, e.g. 50 / 25 = 2. A zero
            ' or empty quantity leaves the price as it is.
            grdMaterialkosten.Item(e.Row, 4) = grdMaterialkosten.Item(e.Row, 4) / grdMaterialkosten.Item(e.Row, 3)
        End If
        ' Row 0 is the header, so only data rows are checked and saved, whichever column was
        ' edited.
        If grdMaterialkosten.Row > 0 Then
            e.Cancel = True
            Dim oRs As New ADODB.Recordset
            Dim nRow As Integer = 0
            Dim gID As String = ""
            gID = grdMaterialkosten.GetCellRange(e.Row, 1).DataDisplay
            ' checkdblEntry gets the grid, column 1 and the code shown in this row; when it
            ' returns False the row is saved, otherwise the user is told the material is already
            ' listed.
            If Not checkdblEntry(grdMaterialkosten, 1, gID) Then
                nRow = grdMaterialkosten.FindRow(grdMaterialkosten.GetCellRange(grdMaterialkosten.Row, 1).DataDisplay, 0, 1, True, True, False)
                ' A row without a code is not saved, so an empty row from cmdAddMaterial stays
                ' unsaved until a code is chosen.
                If grdMaterialkosten.Item(grdMaterialkosten.Row, 1) = "" Then Exit Sub
                ' The GUID is created on the first save and kept in column 0, so later edits of
                ' the same row update the same record instead of adding one.
                If grdMaterialkosten.Item(grdMaterialkosten.Row, 0) = "" Then grdMaterialkosten.Item(grdMaterialkosten.Row, 0) = CreateGUID()
                oRs.Open("SELECT * FROM jahrmaterialkosten WHERE Code = '" & Replace(grdMaterialkosten.Item(grdMaterialkosten.Row, 0) & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Opening by key and calling AddNew only when nothing is found makes this an
                ' insert or update; the assignments below overwrite an existing record.
                If oRs.EOF And oRs.BOF Then oRs.AddNew()
                oRs("Code").Value = grdMaterialkosten.Item(grdMaterialkosten.Row, 0)
                oRs("wirtschaftsjahr").Value = nWirtschaftsJahr
                oRs("materialcode").Value = grdMaterialkosten.Item(grdMaterialkosten.Row, 1)
                ' Unit, packaging quantity and price come from columns 2, 3 and 4 of the edited
                ' row.
                oRs("Einheit").Value = IstNull(grdMaterialkosten.Item(grdMaterialkosten.Row, 2))
                oRs("Verpackungsmenge").Value = IstNullN(grdMaterialkosten.Item(grdMaterialkosten.Row, 3))
                oRs("Preis").Value = IstNullN(grdMaterialkosten.Item(grdMaterialkosten.Row, 4))
                oRs.Update()
                oRs.Close()
            Else
                nRow = grdMaterialkosten.FindRow(grdMaterialkosten.GetCellRange(grdMaterialkosten.Row, 1).DataDisplay, 0, 1, True, True, False)
                MsgBox("Material  " & grdMaterialkosten.GetCellRange(grdMaterialkosten.Row, 1).DataDisplay & " schon vorhanden !", MsgBoxStyle.Information, "Material")
                ' Only the code is cleared; a saved row keeps its key, so a later valid choice
                ' updates its record. The selection moves to the row holding the material.
                grdMaterialkosten.Item(grdMaterialkosten.Row, 1) = Nothing
                grdMaterialkosten.Select(nRow, 1)
                e.Cancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' A click in column 5 of a data row asks for confirmation, deletes the jahrmaterialkosten
    ''' record whose Code matches column 0, then removes the row from the grid.
    ''' </summary>
    Private Sub grdMaterialkosten_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMaterialkosten.MouseClick
        If grdMaterialkosten.MouseCol = 5 And grdMaterialkosten.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM jahrmaterialkosten WHERE Code = '" & Replace(grdMaterialkosten.Item(grdMaterialkosten.Row, 0) & "", "'", "''") & "'")
                grdMaterialkosten.RemoveItem(grdMaterialkosten.Row)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same confirm, delete and reload pattern for the current year's jahrmaterialkosten rows,
    ''' followed by FindMaterial.
    ''' </summary>
    Private Sub cmdDelMaterial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelMaterial.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Materialdaten des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrmaterialkosten where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindMaterial()
        End If
    End Sub
    ''' <summary>
    ''' Material counterpart of cmdCopyMittel_Click: last year's rows go through
    ''' StammdatenMaterialInsert, so codes already present this year are skipped and keep their
    ''' values.
    ''' </summary>
    Private Sub cmdCopyMaterial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyMaterial.Click
        Dim oRs As New ADODB.Recordset
        oRs.Open("Select * from jahrmaterialkosten where wirtschaftsjahr = " & nWirtschaftsJahr - 1, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not oRs.EOF And Not oRs.BOF Then
            Do
                StammdatenMaterialInsert(oRs("materialcode").Value, IstNullN(oRs("preis").Value), IstNull(oRs("materialart").Value), IstNullN(oRs("Verpackungsmenge").Value), IstNull(oRs("Einheit").Value))
                oRs.MoveNext()
            Loop While Not oRs.EOF
        End If
        oRs.Close()
        MsgBox("Alle Daten aus dem letzten Jahr übernommen !", MsgBoxStyle.Information, "Datenübernahme")
        FindMaterial()
    End Sub
#End Region

#Region "Betriebskosten"
    ''' <summary>
    ''' Same as adding a material row, and it also gives the grid the focus so the user can type
    ''' into the new row at once.
    ''' </summary>
    Private Sub cmdAddBetrieb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddBetrieb.Click
        grdBetriebskosten.AddItem("")
        grdBetriebskosten.SetCellImage(grdBetriebskosten.Rows.Count - 1, 5, picDelete.Image)
        grdBetriebskosten.Select(grdBetriebskosten.Rows.Count - 1, 1)
        grdBetriebskosten.Focus()
    End Sub
#End Region

#Region "Wiesenkosten"
    ''' <summary>
    ''' Same add-row pattern for grdWiesenkosten, with the delete image in column 5 and focus on the
    ''' grid.
    ''' </summary>
    Private Sub cmdAddWiesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddWiesen.Click
        grdWiesenkosten.AddItem("")
        grdWiesenkosten.SetCellImage(grdWiesenkosten.Rows.Count - 1, 5, picDelete.Image)
        grdWiesenkosten.Select(grdWiesenkosten.Rows.Count - 1, 1)
        grdWiesenkosten.Focus()
    End Sub
#End Region

#Region "Wiesenkosten Abrechnung"
    ''' <summary>
    ''' Same add-row pattern for grdWiesenabkosten.
    ''' </summary>
    Private Sub cmdAddWiesenab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddWiesenab.Click
        grdWiesenabkosten.AddItem("")
        grdWiesenabkosten.SetCellImage(grdWiesenabkosten.Rows.Count - 1, 5, picDelete.Image)
        grdWiesenabkosten.Select(grdWiesenabkosten.Rows.Count - 1, 1)
        grdWiesenabkosten.Focus()
    End Sub

#End Region

#Region "Betriebskategorie"
    ''' <summary>
    ''' The category grid has fewer columns, so its delete image goes into column 2 instead of 5.
    ''' </summary>
    Private Sub cmdAddKategorie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddKategorie.Click
        grdKategorie.AddItem("")
        grdKategorie.SetCellImage(grdKategorie.Rows.Count - 1, 2, picDelete.Image)
        grdKategorie.Select(grdKategorie.Rows.Count - 1, 1)
        grdKategorie.Focus()
    End Sub
#End Region

#Region "Betriebe"
    ''' <summary>
    ''' Same confirm, delete and reload pattern for jahrbetriebskosten, followed by FindBetriebe.
    ''' </summary>
    Private Sub cmdDelBetrieb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelBetrieb.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Betriebskosten des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrbetriebskosten where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindBetriebe()
        End If
    End Sub
#End Region
End Class
