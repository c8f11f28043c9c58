' Deletes a selected booking with all its detail rows from the database, resets the form's detail
' grids, and rearranges the form's layout when the booking type changes. The delete handler reads
' the booking key from the results grid, removes the child rows first and the parent row last,
' then drops the grid row. Each grid-reset handler cuts a grid back to its header plus one blank
' row, puts the picDelete image into one cell of that row, and sets bEdit. The booking-type
' handler toggles columns, labels and tab pages by combo index, and calls LoadMittel and, unless
' bKeineStandardPer_Mas is set, standardclick.
Imports C1.Win.C1FlexGrid

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

#Region "Tabellen leeren, Sortieren, Löschen"
    ''' <summary>
    ''' Deletes the selected booking and its machine, agent, use-reason, material, meadow-section
    ''' and person rows after a yes/no prompt. Number and year come from grid columns 1 and 4.
    ''' </summary>
    Private Sub contIndexDel_Click(sender As System.Object, e As System.EventArgs) Handles contIndexDel.Click
        ' These two values key all six child tables; the parent buchung row is found by its Code
        ' in column 0 instead.
        Dim iBuchungsNr As Integer
        Dim iWirtschaftsjahr As Integer
        ' Row 0 is the fixed header row, so only a selected data row (index 1 or higher) can be
        ' deleted.
        If grdResults.Row > 0 Then
            ' Grid cells are Objects converted implicitly to Integer, so an empty or non-numeric
            ' cell raises a conversion error here, before the prompt appears.
            iBuchungsNr = grdResults.Item(grdResults.Row, 1)
            iWirtschaftsjahr = grdResults.Item(grdResults.Row, 4)
            If MsgBox("Wollen Sie die Buchung Nr. " & grdResults.Item(grdResults.Row, 1) & "/" & grdResults.Item(grdResults.Row, 4) & " wirklich löschen?", vbQuestion + vbYesNo, "Löschen...") = vbYes Then
                ' Child rows are removed before the parent buchung row, so no detail row outlives
                ' its booking. The statements run one by one with no transaction in this method,
                ' so an error part-way leaves the earlier deletions in place.
                conn.Execute("DELETE FROM buchungmaschinen WHERE Buchungsnr = " & iBuchungsNr & " and wirtschaftsjahr =" & iWirtschaftsjahr)
                conn.Execute("DELETE FROM buchungmittel WHERE Buchungsnr = " & iBuchungsNr & " and wirtschaftsjahr =" & iWirtschaftsjahr)
                ' This delete binds the two values positionally to the ? placeholders, in the
                ' order nr then jahr, as 4-byte integer input parameters.
                Dim cmd As New ADODB.Command
                cmd.ActiveConnection = conn
                cmd.CommandText = "DELETE FROM BuchungMittelEinsatzgrund WHERE (Buchungsnr = ?) AND (Wirtschaftsjahr = ?)"
                cmd.Parameters.Append(cmd.CreateParameter("nr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, iBuchungsNr))
                cmd.Parameters.Append(cmd.CreateParameter("jahr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, iWirtschaftsjahr))
                cmd.Execute()
                conn.Execute("DELETE FROM buchungmaterial WHERE Buchungsnr = " & iBuchungsNr & " and wirtschaftsjahr =" & iWirtschaftsjahr)
                conn.Execute("DELETE FROM buchungwiesenabschnitte WHERE Buchungsnr = " & iBuchungsNr & " and wirtschaftsjahr =" & iWirtschaftsjahr)
                conn.Execute("DELETE FROM buchungpersonen WHERE Buchungsnr = " & iBuchungsNr & " and wirtschaftsjahr =" & iWirtschaftsjahr)
                ' Appending "" turns a Nothing cell into an empty string before Replace, and
                ' doubling single quotes keeps the Code a single SQL string literal, e.g. O'K
                ' becomes 'O''K'.
                conn.Execute("DELETE FROM buchung WHERE Code = '" & Replace(grdResults.Item(grdResults.Row, 0) & "", "'", "''") & "'")
                ' The grid row is removed only after every delete has run, so the grid never drops
                ' a row whose booking is still in the database.
                grdResults.RemoveItem(grdResults.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every DelTable handler follows one pattern but targets a different delete-image column: 7
    ''' for Wiesen, 6 for Personen, 5 for Maschinen, 12 for Mittel, 6 for Material.
    ''' </summary>
    Private Sub DelTableWiesen_Click(sender As System.Object, e As System.EventArgs) Handles DelTableWiesen.Click
        ' Setting Rows.Count to 1 keeps header row 0 and discards every data row; AddItem then
        ' appends the single blank row 1 that the image is placed in.
        grdWiesen.Rows.Count = 1
        grdWiesen.AddItem("")
        AddDelPic(grdWiesen, 1, 7)
        ' bEdit marks the booking as changed, even though nothing was saved.
        bEdit = True
    End Sub

    Private Sub DelTablePersonen_Click(sender As System.Object, e As System.EventArgs) Handles DelTablePersonen.Click
        grdPersonen.Rows.Count = 1
        grdPersonen.AddItem("")
        AddDelPic(grdPersonen, 1, 6)
        bEdit = True
    End Sub

    Private Sub DelTableMaschinen_Click(sender As System.Object, e As System.EventArgs) Handles DelTableMaschinen.Click
        grdMaschinen.Rows.Count = 1
        grdMaschinen.AddItem("")
        AddDelPic(grdMaschinen, 1, 5)
        bEdit = True
    End Sub

    ''' <summary>
    ''' Unlike the other reset handlers, this one also deletes database rows at click time, not when
    ''' the booking is saved.
    ''' </summary>
    Private Sub DelTabelMittel_Click(sender As System.Object, e As System.EventArgs) Handles DelTabelMittel.Click
        grdMittel.Rows.Count = 1
        grdMittel.AddItem("")
        AddDelPic(grdMittel, 1, 12)
        ' The new blank row gets "L." in column 9 as its starting value.
        grdMittel.Item(1, 9) = "L."
        ' Val reads leading digits and yields 0 for non-numeric text, so "12abc" gives 12 and an
        ' empty box gives 0. The delete then targets booking number 0.
        conn.Execute("delete from buchungmitteleinsatzgrund where buchungsnr =" & CLng(Val(txtBuchungsNr.Text)) & " and wirtschaftsjahr =" & CLng(Val(txtWirtschaftsjahr.Text)))
        bEdit = True
    End Sub


    Private Sub DelTableMaterial_Click(sender As System.Object, e As System.EventArgs) Handles DelTableMaterial.Click
        grdMaterial.Rows.Count = 1
        grdMaterial.AddItem("")
        AddDelPic(grdMaterial, 1, 6)
        bEdit = True
    End Sub

    ''' <summary>
    ''' Callers always pass row 1, the blank row just added after the grid was cut back to its
    ''' header.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)
    End Sub


#End Region

    ''' <summary>
    ''' Combo indexes map to layouts: 3 and 4 show the material tab. Indexes 1, 2, 6 and 7 show
    ''' Wiesen columns 3, 5 and 6, the Hl labels and a checked chkHl. Index 5 is fertiliser with
    ''' Mittelnummer hidden, and 8 hides price and number. Index 0 or -1 matches no branch and
    ''' leaves the form unchanged.
    ''' </summary>
    Private Sub cboBuchungsart_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboBuchungsart.SelectedIndexChanged

        If cboBuchungsart.SelectedIndex = 3 Or cboBuchungsart.SelectedIndex = 4 Then
            ' Each guarded assignment leaves the same state as an unconditional one; the property
            ' is only written when it would change.
            If Me.grdWiesen.Cols(5).Visible = True Then Me.grdWiesen.Cols(5).Visible = False 'Ausgangsprodukt
            If Me.grdWiesen.Cols(3).Visible = True Then Me.grdWiesen.Cols(3).Visible = False 'Nr
            If Me.grdWiesen.Cols(6).Visible = True Then Me.grdWiesen.Cols(6).Visible = False 'Dauerwirkung

            If Me.grdMittel.Cols(4).Visible = False Then Me.grdMittel.Cols(4).Visible = True 'Preis
            If Me.grdMittel.Cols(3).Visible = False Then Me.grdMittel.Cols(3).Visible = True 'Mittelnummer
            If Me.lblGesamthl.Visible = True Then Me.lblGesamthl.Visible = False
            If Me.lblHl.Visible = True Then Me.lblHl.Visible = False
            If Me.lblGesamtherbizidFlaeche.Visible = True Then Me.lblGesamtherbizidFlaeche.Visible = False

            ' Both pages are removed before one is added, so the result is the same whichever page
            ' was shown before, and the two never appear together.
            If Me.docMaterial.TabPages.Contains(tabMittel) Then Me.docMaterial.TabPages.Remove(tabMittel)
            If Me.docMaterial.TabPages.Contains(tabMaterial) Then Me.docMaterial.TabPages.Remove(tabMaterial)
            ' The material branch sets no tab text, grid headers or LoadMittel call, and it never
            ' touches chkHl's Checked state.
            Me.docMaterial.TabPages.Add(tabMaterial)
            Me.docMaterial.SelectedIndex = 0
            Me.cmdShowDiaMittelMaterial.Text = "Auswahl Material"

            If Me.chkHl.Visible = True Then Me.chkHl.Visible = False
            If Me.cmdNeuberechnungHl.Visible = True Then Me.cmdNeuberechnungHl.Visible = False

        ElseIf cboBuchungsart.SelectedIndex = 2 Or cboBuchungsart.SelectedIndex = 1 Then
            '.    '. Vorbereitung Wiesenbauer / Herbizid/pkombi
            If Me.grdWiesen.Cols(5).Visible = False Then Me.grdWiesen.Cols(5).Visible = True 'Ausgangsprodukt
            If Me.grdWiesen.Cols(3).Visible = False Then Me.grdWiesen.Cols(3).Visible = True
            If Me.grdWiesen.Cols(6).Visible = False Then Me.grdWiesen.Cols(6).Visible = True

            If Me.grdMittel.Cols(4).Visible = False Then Me.grdMittel.Cols(4).Visible = True 'Preis
            If Me.grdMittel.Cols(3).Visible = False Then Me.grdMittel.Cols(3).Visible = True 'Mittelnummer
            If Me.lblGesamthl.Visible = False Then Me.lblGesamthl.Visible = True
            If Me.lblHl.Visible = False Then Me.lblHl.Visible = True
            If Me.lblGesamtherbizidFlaeche.Visible = False Then Me.lblGesamtherbizidFlaeche.Visible = True


            If Me.docMaterial.TabPages.Contains(tabMittel) Then Me.docMaterial.TabPages.Remove(tabMittel)
            If Me.docMaterial.TabPages.Contains(tabMaterial) Then Me.docMaterial.TabPages.Remove(tabMaterial)
            Me.docMaterial.TabPages.Add(tabMittel)
            ' TabPages(0) is the page just added only when docMaterial holds no other pages; Add
            ' appends to the end.
            Me.docMaterial.TabPages(0).Text = "Mittel/Dünger"
            ' Header row 0 is relabelled: column 1 takes the category name, and column 7 reads
            ' "Menge" here but "Anzahl" for index 8.
            grdMittel.Item(0, 1) = "Mittel/Dünger" 'Anpassung Titel
            grdMittel.Item(0, 7) = "Menge" 'Anpassung Titel
            Me.docMaterial.SelectedIndex = 0
            ' The category passed to LoadMittel matches the title just written to the tab and grid
            ' header; the second argument is always empty in this handler.
            LoadMittel("Mittel/Dünger", "")
            Me.cmdShowDiaMittelMaterial.Text = "Auswahl Mittel/Dünger"

            If chkHl.Visible = False Then Me.chkHl.Visible = True
            If cmdNeuberechnungHl.Visible = False Then Me.cmdNeuberechnungHl.Visible = True
            ' chkHl is checked in the branches that show the Hl labels and recalculation button
            ' (1, 2, 6, 7) and unchecked where they are hidden (5, 8).
            Me.chkHl.Checked = True

            ' When bKeineStandardPer_Mas is True, the defaults from standardclick are not applied. The
            ' material branch never calls standardclick.
            If Me.bKeineStandardPer_Mas = False Then
                standardclick()
            End If
        ElseIf Me.cboBuchungsart.SelectedIndex = 5 Then 'Düngungsbuchseite
            If Me.grdWiesen.Cols(5).Visible = True Then Me.grdWiesen.Cols(5).Visible = False 'Ausgangsprodukt
            If Me.grdWiesen.Cols(3).Visible = True Then Me.grdWiesen.Cols(3).Visible = False 'Nr
            If Me.grdWiesen.Cols(6).Visible = True Then Me.grdWiesen.Cols(6).Visible = False 'Dauerewirkung

            If Me.grdMittel.Cols(4).Visible = False Then Me.grdMittel.Cols(4).Visible = True 'Preis
            If Me.grdMittel.Cols(3).Visible = True Then Me.grdMittel.Cols(3).Visible = False 'Mittelnummer
            If Me.lblGesamthl.Visible = True Then Me.lblGesamthl.Visible = False
            If Me.lblHl.Visible = True Then Me.lblHl.Visible = False
            If Me.lblGesamtherbizidFlaeche.Visible = True Then Me.lblGesamtherbizidFlaeche.Visible = False

            If Me.docMaterial.TabPages.Contains(tabMittel) Then Me.docMaterial.TabPages.Remove(tabMittel)
            If Me.docMaterial.TabPages.Contains(tabMaterial) Then Me.docMaterial.TabPages.Remove(tabMaterial)
            Me.docMaterial.TabPages.Add(tabMittel)
            Me.docMaterial.TabPages(0).Text = "Dünger"
            grdMittel.Item(0, 1) = "Dünger" 'Anpassung Titel
            grdMittel.Item(0, 7) = "Menge" 'Anpassung Titel

            Me.docMaterial.SelectedIndex = 0
            LoadMittel("Dünger", "")
            Me.cmdShowDiaMittelMaterial.Text = "Auswahl Dünger"

            If chkHl.Visible = True Then Me.chkHl.Visible = False
            If cmdNeuberechnungHl.Visible = True Then Me.cmdNeuberechnungHl.Visible = False
            Me.chkHl.Checked = False

            If Me.bKeineStandardPer_Mas = False Then
                standardclick()
            End If
        ElseIf Me.cboBuchungsart.SelectedIndex = 6 Then 'Unkrautbekämpfung (Herbizide)
            If Me.grdWiesen.Cols(5).Visible = False Then Me.grdWiesen.Cols(5).Visible = True 'Ausgangsprodukt
            If Me.grdWiesen.Cols(3).Visible = False Then Me.grdWiesen.Cols(3).Visible = True
            If Me.grdWiesen.Cols(6).Visible = False Then Me.grdWiesen.Cols(6).Visible = True

            If Me.grdMittel.Cols(4).Visible = False Then Me.grdMittel.Cols(4).Visible = True 'Preis
            If Me.grdMittel.Cols(3).Visible = False Then Me.grdMittel.Cols(3).Visible = True 'Mittelnummer
            If Me.lblGesamthl.Visible = False Then Me.lblGesamthl.Visible = True
            If Me.lblHl.Visible = False Then Me.lblHl.Visible = True
            If Me.lblGesamtherbizidFlaeche.Visible = False Then Me.lblGesamtherbizidFlaeche.Visible = True

            If Me.docMaterial.TabPages.Contains(tabMittel) Then Me.docMaterial.TabPages.Remove(tabMittel)
            If Me.docMaterial.TabPages.Contains(tabMaterial) Then Me.docMaterial.TabPages.Remove(tabMaterial)
            Me.docMaterial.TabPages.Add(tabMittel)

            Me.docMaterial.TabPages(0).Text = "Herbizide"
            grdMittel.Item(0, 1) = "Herbizide" 'Anpassung Titel
            grdMittel.Item(0, 7) = "Menge" 'Anpassung Titel

            Me.docMaterial.SelectedIndex = 0
            LoadMittel("Herbizide", "")
            Me.cmdShowDiaMittelMaterial.Text = "Auswahl Herbizide"

            If chkHl.Visible = False Then Me.chkHl.Visible = True
            If cmdNeuberechnungHl.Visible = False Then Me.cmdNeuberechnungHl.Visible = True
            Me.chkHl.Checked = True

            If Me.bKeineStandardPer_Mas = False Then
                standardclick()
            End If
        ElseIf Me.cboBuchungsart.SelectedIndex = 7 Then 'Extensivierung als Organisatorische Massnahme     
            If Me.grdWiesen.Cols(5).Visible = False Then Me.grdWiesen.Cols(5).Visible = True 'Ausgangsprodukt
            If Me.grdWiesen.Cols(6).Visible = False Then Me.grdWiesen.Cols(6).Visible = True
            If Me.grdWiesen.Cols(3).Visible = False Then Me.grdWiesen.Cols(3).Visible = True

            If Me.grdMittel.Cols(4).Visible = False Then Me.grdMittel.Cols(4).Visible = True 'Preis
            If Me.grdMittel.Cols(3).Visible = False Then Me.grdMittel.Cols(3).Visible = True 'Mittelnummer
            If Me.lblGesamthl.Visible = False Then Me.lblGesamthl.Visible = True
            If Me.lblHl.Visible = False Then Me.lblHl.Visible = True
            If Me.lblGesamtherbizidFlaeche.Visible = False Then Me.lblGesamtherbizidFlaeche.Visible = True

            If Me.docMaterial.TabPages.Contains(tabMittel) Then Me.docMaterial.TabPages.Remove(tabMittel)
            If Me.docMaterial.TabPages.Contains(tabMaterial) Then Me.docMaterial.TabPages.Remove(tabMaterial)
            Me.docMaterial.TabPages.Add(tabMittel)

            Me.docMaterial.TabPages(0).Text = "Mittel/Dünger"
            grdMittel.Item(0, 1) = "Mittel/Dünger" 'Anpassung Titel
            grdMittel.Item(0, 7) = "Menge" 'Anpassung Titel
            Me.docMaterial.SelectedIndex = 0
            LoadMittel("Mittel/Dünger", "")
            Me.cmdShowDiaMittelMaterial.Text = "Auswahl Mittel/Dünger"

            If chkHl.Visible = False Then Me.chkHl.Visible = True
            If cmdNeuberechnungHl.Visible = False Then Me.cmdNeuberechnungHl.Visible = True
            Me.chkHl.Checked = True

            If Me.bKeineStandardPer_Mas = False Then
                standardclick()
            End If
        ElseIf Me.cboBuchungsart.SelectedIndex = 8 Then
            If Me.grdWiesen.Cols(5).Visible = True Then Me.grdWiesen.Cols(5).Visible = False
            If Me.grdWiesen.Cols(3).Visible = True Then Me.grdWiesen.Cols(3).Visible = False
            If Me.grdWiesen.Cols(6).Visible = True Then Me.grdWiesen.Cols(6).Visible = False

            If Me.grdMittel.Cols(4).Visible = True Then Me.grdMittel.Cols(4).Visible = False
            If Me.grdMittel.Cols(3).Visible = True Then Me.grdMittel.Cols(3).Visible = False
            If Me.lblGesamthl.Visible = True Then Me.lblGesamthl.Visible = False
            If Me.lblHl.Visible = True Then Me.lblHl.Visible = False
            If Me.lblGesamtherbizidFlaeche.Visible = True Then Me.lblGesamtherbizidFlaeche.Visible = False

            If Me.docMaterial.TabPages.Contains(tabMittel) Then Me.docMaterial.TabPages.Remove(tabMittel)
            If Me.docMaterial.TabPages.Contains(tabMaterial) Then Me.docMaterial.TabPages.Remove(tabMaterial)
            Me.docMaterial.TabPages.Add(tabMittel)

            Me.docMaterial.TabPages(0).Text = "Dispenser"
            grdMittel.Item(0, 1) = "Dispenser" 'Anpassung Titel
            grdMittel.Item(0, 7) = "Anzahl" 'Anpassung Titel

            Me.docMaterial.SelectedIndex = 0
            LoadMittel("Dispenser", "")
            Me.cmdShowDiaMittelMaterial.Text = "Auswahl Dispenser"

            If chkHl.Visible = True Then Me.chkHl.Visible = False
            If cmdNeuberechnungHl.Visible = True Then Me.cmdNeuberechnungHl.Visible = False
            Me.chkHl.Checked = False
            ' In each tabMittel branch, standardclick runs as the final step, after LoadMittel and
            ' the chkHl setting.
            If Me.bKeineStandardPer_Mas = False Then
                standardclick()
            End If

        End If
    End Sub

End Class
