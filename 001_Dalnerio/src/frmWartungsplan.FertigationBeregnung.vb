' Runs the maintenance-plan form's Fertigation/Beregnung plans: creating, saving, deleting,
' designing, previewing and printing them, and also prints the Herbizid plan and fills the Duenger
' report's variables. A Fertigation/Beregnung plan is identified by the code in lblFertigCode
' together with the form-level year nWirtschaftsJahr, and every header lookup and delete below
' filters on that pair through the shared ADODB connection conn. Saving runs in a fixed order: the
' farm's Verband is looked up, the Wartungsplan header row is written, then the WartungsplanPunkte
' and WartungsplanReparaturen rows are rebuilt from the two grids. The radBeregnung and radFertig
' buttons choose the Art code, the check-point list loaded into the grid and the report layout.
Imports ADODB

Partial Public Class frmWartungsplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the Herbizid plan directly in LlPrintMode.Normal from a reader that InitDataReader
    ''' builds for the code in lblHerbizidCode; only ListLabelException is caught and shown as an
    ''' information box, so any other exception propagates after the Finally block runs.
    ''' </summary>
    Private Sub cmdPrintHerbizid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintHerbizid.Click

        Dim params As String = lblHerbizidCode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = InitDataReader(params)
            LLHerbizid.SetDataBinding(rdr)
            ' Any value other than "GARVIVO", including an empty label, selects the _vog layout.
            If lblverband.Text = "GARVIVO" Then
                LLHerbizid.Print(0, evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\WartungsplanHerbizidgeraet_garvivo.lst", False, evrilix.ListLabel13.LlPrintMode.Normal, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
            Else
                LLHerbizid.Print(0, evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\WartungsplanHerbizidgeraet_vog.lst", False, evrilix.ListLabel13.LlPrintMode.Normal, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
            End If


        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " + ex.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' If InitDataReader throws, rdr is still Nothing here, so the check keeps Finally from
            ' failing on Close.
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Appends an empty repair row to grdSubDuenger, puts the delete icon into column 3 of that new
    ''' last row and selects its column 1, so typing starts in the first entry cell.
    ''' </summary>
    Private Sub cmdAddDuengerReparatur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDuengerReparatur.Click
        grdSubDuenger.AddItem("")
        grdSubDuenger.SetCellImage(grdSubDuenger.Rows.Count - 1, 3, picDelete.Image)
        grdSubDuenger.Focus()
        grdSubDuenger.Select(grdSubDuenger.Rows.Count - 1, 1)

    End Sub
    ''' <summary>
    ''' Runs when LLDuenger defines a new page: header variables come from a query for the code in
    ''' lblduengercode and the current year, and the check-point variables are read from
    ''' grdMainDuenger.
    ''' </summary>
    Private Sub LLDuenger_AutoDefineNewPage(ByVal sender As System.Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LLDuenger.AutoDefineNewPage

        Dim rs As New Recordset
        Dim sql As String = ""
        Dim nRow As Integer
        Dim params As String
        params = lblduengercode.Text
        nRow = 0

        sql = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Art, Wartungsplan.Kaufjahr, Wartungsplan.Baujahr, Wartungsplan.Ergebnis,"
        sql = sql & " Wartungsplan.Spruehertest, Betriebe.Firma, Maschinen.Bezeichnung, WartungsplanPunkte.Kontrollpunkt, WartungsplanPunkte.Kontrolldatum,"
        sql = sql & " WartungsplanPunkte.Zeile"
        sql = sql & " FROM (((Wartungsplan INNER JOIN"
        sql = sql & " Betriebe ON Wartungsplan.Betrieb = Betriebe.Code) INNER JOIN"
        sql = sql & " Maschinen ON Wartungsplan.Bezeichnung = Maschinen.Code) INNER JOIN"
        sql = sql & " WartungsplanPunkte ON Wartungsplan.Code = WartungsplanPunkte.Code AND Wartungsplan.Wirtschaftsjahr = WartungsplanPunkte.Wirtschaftsjahr)"
        ' Single quotes in the code are doubled so the value stays inside the SQL string literal;
        ' the year is appended as a bare number.
        sql = sql & " WHERE (Wartungsplan.Code = '" & Replace(params, "'", "''") & "') AND (Wartungsplan.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sql = sql & " ORDER BY WartungsplanPunkte.Zeile"
        rs.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)


        ' Only the first row of the join is read. Because WartungsplanPunkte is inner-joined, a
        ' plan without stored check points returns no rows and none of these header variables is
        ' added.
        If rs.EOF = False And rs.BOF = False Then
            LLDuenger.Variables.Add("Wirtschaftsjahr", nWirtschaftsJahr)
            LLDuenger.Variables.Add("Kaufjahr", rs.Fields("Kaufjahr").Value)
            LLDuenger.Variables.Add("Baujahr", rs.Fields("Baujahr").Value)
            LLDuenger.Variables.Add("Ergebnis", rs.Fields("Ergebnis").Value)
            LLDuenger.Variables.Add("Sprueher", rs.Fields("bezeichnung").Value)
            LLDuenger.Variables.Add("Betrieb", rs.Fields("firma").Value)

        End If
        rs.Close()

        ' Grid rows 1 to 9 become indexes 0 to 8, with column 1 as the point and column 3 as the
        ' date; for example row 4 feeds Kontrollpunkt3 and Kontrolldatum3.
        LLDuenger.Variables.Add("Kontrollpunkt0", grdMainDuenger(1, 1))
        LLDuenger.Variables.Add("Kontrolldatum0", grdMainDuenger(1, 3))
        LLDuenger.Variables.Add("Kontrollpunkt1", grdMainDuenger(2, 1))
        LLDuenger.Variables.Add("Kontrolldatum1", grdMainDuenger(2, 3))
        LLDuenger.Variables.Add("Kontrollpunkt2", grdMainDuenger(3, 1))
        LLDuenger.Variables.Add("Kontrolldatum2", grdMainDuenger(3, 3))
        LLDuenger.Variables.Add("Kontrollpunkt3", grdMainDuenger(4, 1))
        LLDuenger.Variables.Add("Kontrolldatum3", grdMainDuenger(4, 3))
        LLDuenger.Variables.Add("Kontrollpunkt4", grdMainDuenger(5, 1))
        LLDuenger.Variables.Add("Kontrolldatum4", grdMainDuenger(5, 3))
        LLDuenger.Variables.Add("Kontrollpunkt5", grdMainDuenger(6, 1))
        LLDuenger.Variables.Add("Kontrolldatum5", grdMainDuenger(6, 3))
        LLDuenger.Variables.Add("Kontrollpunkt6", grdMainDuenger(7, 1))
        LLDuenger.Variables.Add("Kontrolldatum6", grdMainDuenger(7, 3))
        ' Rows 8 and 9 pass through IstNull, while rows 1 to 7 are handed over as the grid returns
        ' them.
        LLDuenger.Variables.Add("Kontrollpunkt7", IstNull(grdMainDuenger(8, 1)))
        LLDuenger.Variables.Add("Kontrolldatum7", IstNull(grdMainDuenger(8, 3)))
        LLDuenger.Variables.Add("Kontrollpunkt8", IstNull(grdMainDuenger(9, 1)))
        LLDuenger.Variables.Add("Kontrolldatum8", IstNull(grdMainDuenger(9, 3)))

    End Sub
    ''' <summary>
    ''' Starts a new plan by clearing the fields and taking a fresh code from CreateGUID. Checking
    ''' radBeregnung reloads the BE check points through radBeregnung_CheckedChanged only when its
    ''' state actually changes; if it was already checked, the grid is not reloaded here.
    ''' </summary>
    Private Sub cmdAddFertigBeregnung_Click(sender As Object, e As EventArgs) Handles cmdAddFertigBeregnung.Click

        clearfieldsFertigBeregnung()
        lblFertigCode.Text = CreateGUID()
        radBeregnung.Checked = True
        panfertigberegnung.Enabled = True
        fWartungsplan.Text = "Wartungsplan  Fertigation/Beregnung"

    End Sub

    ''' <summary>
    ''' Saves the plan in three steps with no enclosing transaction: header, check points, repairs.
    ''' An exception in a later step leaves the earlier steps already written.
    ''' </summary>
    Private Sub cmdSaveFertigBeregnung_Click(sender As Object, e As EventArgs) Handles cmdSaveFertigBeregnung.Click

        Dim rs As New Recordset, nRow As Integer = 0

        Dim sql As String = ""
        Dim sZeile As String = ""
        Dim sBetrieb As String = ""
        Dim verband As String = ""
        Dim bezeichnung As String = ""
        Dim z, x As Integer

        ' A plan saved without pressing Add first still gets a code here, so the header and its
        ' child rows share one code.
        If lblFertigCode.Text = "" Then
            lblFertigCode.Text = CreateGUID()
        End If


        ' The selected item must be a mytxtItem, and its mysData is the Betriebe code stored with
        ' the plan. Without a selection the method returns before anything is written.
        If cboBetriebFertigBeregnung.SelectedIndex > -1 Then
            Dim b As mytxtItem
            b = (cboBetriebFertigBeregnung.SelectedItem)
            sBetrieb = b.mysData
        Else
            MsgBox("Bitte wählen Sie vor dem Speichern einen Betrieb aus !", MsgBoxStyle.Critical, "Auswahl")
            Exit Sub
        End If


        ' bezeichnung and the Art code below follow the same radio button: Beregnung goes with BE,
        ' Fertigation with FE.
        If radBeregnung.Checked Then
            bezeichnung = "Beregnung"
        Else
            bezeichnung = "Fertigation"
        End If

        sql = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sql = sql & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sql = sql & " WHERE (Betriebe.Code = '" & Replace(sBetrieb, "'", "''") & "')"
        rs.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)


        ' If the farm has no matching row in the inner join, verband stays empty and is stored
        ' that way, and lblverband is set empty as well.
        If rs.EOF = False And rs.BOF = False Then
            verband = IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()
        ' cmdPrintHerbizid_Click chooses its report layout from lblverband, so the value set here
        ' carries over to that print.
        lblverband.Text = verband

        'Erst die Kopfdaten:

        rs.Open("select * from wartungsplan where code = '" & Replace(lblFertigCode.Text, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' The header is looked up by code and year. An existing row is overwritten in place,
        ' and a new row is added only when none exists.
        Try
            If rs.EOF And rs.BOF Then
                rs.AddNew()
            End If
            rs.Fields("Code").Value = lblFertigCode.Text
            rs.Fields("Baujahr").Value = txtBaujahrFertigBeregnung.Text
            rs.Fields("Ergebnis").Value = txtErgebnisFertig.Text
            rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
            If radBeregnung.Checked Then
                rs.Fields("Art").Value = "BE"
            Else
                rs.Fields("Art").Value = "FE"
            End If
            rs.Fields("Betrieb").Value = sBetrieb
            rs.Fields("Bezeichnung").Value = bezeichnung
            rs.Fields("Verband").Value = verband
            rs.Update()
        Catch
            ' If an assignment or Update fails, any pending AddNew or edit is cancelled and the
            ' recordset is closed before rethrowing. The header row therefore stays as it was, and
            ' no check point or repair row is touched.
            If rs.EditMode <> EditModeEnum.adEditNone Then rs.CancelUpdate()
            rs.Close()
            Throw
        End Try

        rs.Close()

        'Hauptpunkte speichern
        If checkgrd(grdMainFertigBeregnung, 2) Then

            ' The stored check points for this code and year are deleted and rewritten only when
            ' checkgrd(grdMainFertigBeregnung, 2) returns True; otherwise the existing points are
            ' kept.
            conn.Execute("Delete from wartungsplanpunkte where code = '" & Replace(lblFertigCode.Text, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr)

            ' The table is opened unfiltered only so that rows can be appended with AddNew; no
            ' existing rows are read.
            rs.Open("Select * from wartungsplanpunkte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            ' Starts at grid row 1 and skips row 0, as does every grid loop in this file and the
            ' Row > 0 check in grdResultsFertigBeregnung_AfterRowColChange.
            For z = 1 To grdMainFertigBeregnung.Rows.Count - 1

                ' A row whose date cell in column 3 is empty after IstNullD is skipped, yet Zeile
                ' still uses the grid row number, so gaps can appear: if only rows 1 and 3 are
                ' dated, they are stored as 01 and 03.
                If IstNullD(grdMainFertigBeregnung(z, 3)) = "" Then
                Else
                    rs.AddNew()

                    rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
                    rs.Fields("Code").Value = lblFertigCode.Text
                    rs.Fields("Kontrollpunkt").Value = grdMainFertigBeregnung(z, 1)
                    rs.Fields("Kontrolldatum").Value = grdMainFertigBeregnung(z, 3)

                    ' sZeile is a String, so the row number is zero-padded to two digits: row 3
                    ' becomes "03" and row 12 stays "12". This keeps ORDER BY Zeile in grid order
                    ' even when the column is compared as text.
                    sZeile = z
                    If sZeile.Length <= 1 Then
                        rs.Fields("Zeile").Value = "0" & sZeile
                    Else
                        rs.Fields("Zeile").Value = sZeile
                    End If

                    rs.Update()

                End If

            Next

            rs.Close()
        End If

        'Reparaturen speichern
        conn.Execute("Delete from wartungsplanreparaturen where code = '" & Replace(lblFertigCode.Text, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr)

        ' Repairs are deleted and rebuilt on every save with no grid check, so an empty repair
        ' grid removes all of this plan's stored repairs.
        rs.Open("Select * from wartungsplanreparaturen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For x = 1 To grdSubFertigBeregnung.Rows.Count - 1

            ' Every grid row is stored, fully empty rows included. An empty Reparatur cell is
            ' saved as "Kein Eintrag", while werkstatt is copied unchanged.
            rs.AddNew()
            rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
            rs.Fields("Code").Value = lblFertigCode.Text

            If grdSubFertigBeregnung(x, 1) = "" Then
                rs.Fields("Reparatur").Value = "Kein Eintrag"
            Else
                rs.Fields("Reparatur").Value = grdSubFertigBeregnung(x, 1)
            End If

            rs.Fields("werkstatt").Value = grdSubFertigBeregnung(x, 2)

            rs.Update()

        Next

        rs.Close()

        ' The success title is reached only if no step above threw.
        If radBeregnung.Checked = True Then
            fWartungsplan.Text = "Wartungsplan Beregnung - Speichern erfolgreich"
        Else
            fWartungsplan.Text = "Wartungsplan  Fertigation - Speichern erfolgreich"
        End If

    End Sub

    ''' <summary>
    ''' After confirmation, deletes the header, check points and repairs for the current code and
    ''' year as three separate statements, then clears the form and reloads the result list.
    ''' </summary>
    Private Sub cmdDelFertigBeregnung_Click(sender As Object, e As EventArgs) Handles cmdDelFertigBeregnung.Click
        If MsgBox("Wollen Sie den Wartungsplan wirklich löschen ?", MsgBoxStyle.OkCancel + vbQuestion, "Wartungsplan löschen") = MsgBoxResult.Ok Then
            conn.Execute("Delete from wartungsplan where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblFertigCode.Text, "'", "''") & "'")
            conn.Execute("Delete from wartungsplanpunkte where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblFertigCode.Text, "'", "''") & "'")
            conn.Execute("Delete from wartungsplanreparaturen where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblFertigCode.Text, "'", "''") & "'")
            clearfieldsFertigBeregnung()
            FindFertigBeregnungResults()
            fWartungsplan.Text = "Wartungspläne"
        End If
    End Sub

    ''' <summary>
    ''' Same steps as cmdAddDuengerReparatur_Click, applied to the Fertigation/Beregnung repair
    ''' grid.
    ''' </summary>
    Private Sub cmdAddFertigBeregnungReparatur_Click(sender As Object, e As EventArgs) Handles cmdAddFertigBeregnungReparatur.Click
        grdSubFertigBeregnung.AddItem("")
        grdSubFertigBeregnung.SetCellImage(grdSubFertigBeregnung.Rows.Count - 1, 3, picDelete.Image)
        grdSubFertigBeregnung.Focus()
        grdSubFertigBeregnung.Select(grdSubFertigBeregnung.Rows.Count - 1, 1)
    End Sub

    ''' <summary>
    ''' Writes the date text from dtAusfuellenFertigBeregnung into column 3 of grid rows 1 to 7
    ''' only, and rows after 7 keep their dates. Because saving skips undated rows, this decides
    ''' which of these seven points get stored.
    ''' </summary>
    Private Sub cmdAutoinsertFertigBeregnung_Click(sender As Object, e As EventArgs) Handles cmdAutoinsertFertigBeregnung.Click

        Dim z As Integer = 1

        For z = 1 To 7
            grdMainFertigBeregnung(z, 3) = dtAusfuellenFertigBeregnung.Text
        Next


    End Sub

    Private Sub cmdFindFertigBeregnung_Click(sender As Object, e As EventArgs) Handles cmdFindFertigBeregnung.Click

        FindFertigBeregnungResults()

    End Sub

    ''' <summary>
    ''' Only the button that becomes checked reloads the grid. The unchecking event of the other
    ''' button does nothing, so each switch loads the check-point list once.
    ''' </summary>
    Private Sub radFertig_CheckedChanged(sender As Object, e As EventArgs) Handles radFertig.CheckedChanged

        If radFertig.Checked Then LoadPunkteGrid("FE")

    End Sub

    Private Sub radBeregnung_CheckedChanged(sender As Object, e As EventArgs) Handles radBeregnung.CheckedChanged

        If radBeregnung.Checked Then LoadPunkteGrid("BE")

    End Sub

    ''' <summary>
    ''' Loads the plan for the selected results row, passing that row's cells in columns 0 and 1;
    ''' selecting row 0 loads nothing.
    ''' </summary>
    Private Sub grdResultsFertigBeregnung_AfterRowColChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResultsFertigBeregnung.AfterRowColChange

        If grdResultsFertigBeregnung.Row > 0 Then
            LoadBuchungFertigBeregnung(grdResultsFertigBeregnung.Item(grdResultsFertigBeregnung.Row, 0), grdResultsFertigBeregnung.Item(grdResultsFertigBeregnung.Row, 1))
        End If

    End Sub

    ''' <summary>
    ''' Opens the designer for the layout that matches the checked radio button. If neither button
    ''' is checked, no designer opens, but the reader is still created and closed.
    ''' </summary>
    Private Sub cmdDesignFertigBeregnung_Click(sender As Object, e As EventArgs) Handles cmdDesignFertigBeregnung.Click

        Dim params As String = lblFertigCode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = InitDataReader(params)
            LLFertig.SetDataBinding(rdr)
            If radBeregnung.Checked Then
                LLFertig.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\wartungsplanBeregnung.lst", False)

            ElseIf radFertig.Checked Then
                LLFertig.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\wartungsplanFertigation.lst", False)
            End If

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Follows the same steps as cmdPrintFertigBeregnung_Click but uses Preview mode, with a window
    ''' title that names the kind of plan.
    ''' </summary>
    Private Sub cmdPreviewFertigBeregnung_Click(sender As Object, e As EventArgs) Handles cmdPreviewFertigBeregnung.Click

        Dim params As String = lblFertigCode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = InitDataReader(params)
            LLFertig.SetDataBinding(rdr)
            If radBeregnung.Checked Then
                LLFertig.Print(0, evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\WartungsplanBeregnung.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan Beregnung", False, "")

            ElseIf radFertig.Checked Then
                LLFertig.Print(0, evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\wartungsplanFertigation.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan Fertigation", False, "")
            End If

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " + ex.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Prints directly in Normal mode, and both the Beregnung and Fertigation layouts use the title
    ''' "Wartungsplan". The layout is chosen the same way as for preview and design.
    ''' </summary>
    Private Sub cmdPrintFertigBeregnung_Click(sender As Object, e As EventArgs) Handles cmdPrintFertigBeregnung.Click

        Dim params As String = lblFertigCode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = InitDataReader(params)
            LLFertig.SetDataBinding(rdr)
            If radBeregnung.Checked Then
                LLFertig.Print(0, evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\WartungsplanBeregnung.lst", False, evrilix.ListLabel13.LlPrintMode.Normal, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")

            ElseIf radFertig.Checked Then
                LLFertig.Print(0, evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\wartungsplanFertigation.lst", False, evrilix.ListLabel13.LlPrintMode.Normal, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
            End If

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " + ex.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking the Baujahr label toggles the design button. Exit Sub after showing the
    ''' button stops the second If from hiding it again on the same double-click.
    ''' </summary>
    Private Sub lblBaujahrFertigBeregnung_DoubleClick(sender As Object, e As EventArgs) Handles lblBaujahrFertigBeregnung.DoubleClick

        If cmdDesignFertigBeregnung.Visible = False Then
            cmdDesignFertigBeregnung.Visible = True
            Exit Sub
        End If

        If cmdDesignFertigBeregnung.Visible = True Then
            cmdDesignFertigBeregnung.Visible = False
        End If

    End Sub

End Class
