Option Strict Off
Option Explicit On

Partial Public Class frmAuswertungen

    Private Sub cboWirtschaftsjahr2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWirtschaftsjahr2.SelectedIndexChanged
        ' CInt throws when the box text is not a whole number. Wnr2 is the upper year of the
        ' BETWEEN range in GetSqlStringMittel and the page variable Wirtschaftsjahr2, so a value
        ' below Wnr leaves that range empty.
        Wnr2 = CInt(cboWirtschaftsjahr2.Text)
    End Sub

    ''' <summary>
    ''' Page variables of every report of this form: the date range and the years chosen.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage
        ' The report reads the date pickers and the year fields at the moment this event fires,
        ' not the dStartdate/dEnddate copies. All four values are declared as text fields.
        LL.Variables.Add("Von", dtFilterVon.Value, evrilix.ListLabel13.LlFieldType.Text)
        LL.Variables.Add("Bis", dtFilterBis.Value, evrilix.ListLabel13.LlFieldType.Text)
        LL.Variables.Add("Wirtschaftsjahr", Wnr, evrilix.ListLabel13.LlFieldType.Text)
        LL.Variables.Add("Wirtschaftsjahr2", Wnr2, evrilix.ListLabel13.LlFieldType.Text)
    End Sub

    ''' <summary>
    ''' A click flips the row's mark (-1/0) in column 2; SelectionSave makes the marked rows the
    ''' selected ones, as the other selection lists do.
    ''' </summary>
    Private Sub grdAuswahl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPersonen.Click, grdTaetigkeit.Click, grdWiesen.Click, grdWiesenabschnitte.Click,
            grdMaschinen.Click, grdMaschinenWiesen.Click, grdMaschinenWiesenabschnitte.Click, grdMittel.Click,
            grdVersteigerungQualitaet.Click, grdVersteigerungSorten.Click, grdVersteigerungWiesen.Click, grdVersteigerungWiesenab.Click,
            grdKomplettMaterial.Click, grdKostenBetriebe.Click, grdKostenWiesen.Click, grdKostenWiesenab.Click,
            grdEndAbKlass.Click, grdEndAbWiesen.Click, grdEndAbWiesenab.Click
        ' With Option Strict Off the sender is converted implicitly. This handler is only wired to
        ' the grids in its Handles list.
        Dim grd As C1.Win.C1FlexGrid.C1FlexGrid = sender
        ' Row 0 is the fixed header and -1 means no current row, so neither toggles anything.
        If grd.Row < 1 Then Exit Sub
        ' The comparison is late bound. A -1 becomes 0, and any other value, an empty cell
        ' included, becomes -1.
        If grd.Item(grd.Row, 2) = -1 Then
            grd.Item(grd.Row, 2) = 0
        Else
            grd.Item(grd.Row, 2) = -1
        End If
        ' The marks are saved after every single toggle, so the selection never lags behind column
        ' 2.
        SelectionSave(grd)
    End Sub

    ''' <summary>
    ''' Both buttons share this handler, and the sender decides the mark: -1 for select-all, 0 for
    ''' clear.
    ''' </summary>
    Private Sub cmdSelectAllSorten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAllSorten.Click, cmdDelMarkSorten.Click
        Dim i As Integer
        ' The loop starts below the header and includes the "all" row 1.
        For i = 1 To grdLieferscheineSorten.Rows.Count - 1
            grdLieferscheineSorten.Item(i, 2) = If(sender Is cmdSelectAllSorten, -1, 0)
        Next
        ' The marks are saved once, after every row has been set.
        SelectionSave(grdLieferscheineSorten)
    End Sub

    ''' <summary>
    ''' Fills a selection list: row 1 is the "all" entry with code 0, then one row a record, the
    ''' first field as code and the others joined with "/" as text. vWerte are the SQL's parameters.
    ''' </summary>
    Private Sub FillAuswahl(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sAlle As String, ByVal sSql As String, ByVal ParamArray vWerte() As String)
        Dim cmd As New ADODB.Command
        Dim rst As New ADODB.Recordset
        Dim i As Integer

        ' Cutting back to one row drops all data rows and keeps the header. The "all" row
        ' therefore always lands at index 1, which Auswahl relies on when it treats row 1 as
        ' match-all and starts its loop at row 2.
        grd.Rows.Count = 1
        grd.AddItem("")
        grd(1, 0) = 0
        grd(1, 1) = sAlle
        cmd.ActiveConnection = conn
        cmd.CommandText = sSql
        ' The values are appended in order and bound to the "?" placeholders by position, so their
        ' order must follow the SQL. The shared name "p" plays no part.
        For Each sWert As String In vWerte
            ' Math.Max gives an empty value a parameter size of 1 instead of 0.
            cmd.Parameters.Append(cmd.CreateParameter("p", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sWert)), sWert))
        Next
        ' A forward-only, read-only cursor is enough because the rows are read once, top to
        ' bottom.
        rst.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            grd.AddItem("")
            ' Column 0 holds the first field as the row's code, which Auswahl later quotes into
            ' the filter by default.
            grd(grd.Rows.Count - 1, 0) = rst.Fields(0).Value
            For i = 1 To rst.Fields.Count - 1
                ' The new cell starts empty, and the "/" goes in only from the second field on.
                ' For a section row with fields Nord, A, X and a date, column 1 reads
                ' "Nord/A/X/date". Each value passes through IstNull first.
                grd(grd.Rows.Count - 1, 1) = grd(grd.Rows.Count - 1, 1) & If(i > 1, "/", "") & IstNull(rst.Fields(i).Value)
            Next
            rst.MoveNext()
        Loop
        ' If Open fails, the grid has already been cut back to the header and "all" row.
        rst.Close()
    End Sub

    ''' <summary>
    ''' The variety list of the delivery-note tab holds the varieties of the chosen crop (all for
    ''' "Alle Kulturen").
    ''' </summary>
    Private Sub cboLFFilterKultur_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLFFilterKultur.SelectedIndexChanged
        ' Index 0 is taken as "all cultures", and -1 (nothing chosen) also falls to the unfiltered
        ' list. ComboCode supplies the culture code as the only parameter.
        If cboLFFilterKultur.SelectedIndex > 0 Then
            FillAuswahl(grdLieferscheineSorten, "-> Alle Sorten <-", "SELECT Code, Sortenname FROM Sorten WHERE kulturcode = ? ORDER BY Sortenname", ComboCode(cboLFFilterKultur))
        Else
            FillAuswahl(grdLieferscheineSorten, "-> Alle Sorten <-", "SELECT Code, Sortenname FROM Sorten ORDER BY Sortenname")
        End If
    End Sub

    ''' <summary>
    ''' Entering the products tab reloads its lists and preselects the section-based report, as the
    ''' machines tab does.
    ''' </summary>
    Private Sub docMittel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles docMittel.Enter
        ' The active flag is -1 when sAccess is 1 and 1 otherwise. It is joined into each SQL as
        ' text, not passed as a parameter.
        Dim sAktiv As String = If(sAccess = 1, "-1", "1")
        FillAuswahl(grdMittel, "-> Alle Mittel <-", "SELECT Code, Bezeichnung FROM Mittel WHERE aktiv = " & sAktiv & " ORDER BY Bezeichnung")
        FillAuswahl(grdMittelart, "-> Alle Mittelarten <-", "SELECT Code, Mittelart FROM MittelArt WHERE aktiv = " & sAktiv & " ORDER BY Mittelart")
        ' sSort only matters as empty or not. Empty orders by meadow name, anything else by
        ' grundstuecksnr, and both then order by variety and planting date.
        FillAuswahl(grdMittelWiesenabschnitte, "-> Alle Wiesenabschnitte <-", "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum" _
                    & " FROM ((Wiesenabschnitte INNER JOIN Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)" _
                    & " WHERE (Wiesenabschnitte.aktiv = " & sAktiv & ")" & If(sSort = "", " ORDER BY Wiesen.Wiesenname", " ORDER BY Wiesen.grundstuecksnr") & ", Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum")
        FillAuswahl(grdMittelWiesen, "-> Alle Wiesen <-", "SELECT Code, Wiesenname FROM Wiesen WHERE aktiv = " & sAktiv & If(sSort = "", " ORDER BY Wiesenname", " ORDER BY grundstuecksnr"))
        ' Each time the tab is entered, the grouping is reset to sections, overriding an earlier
        ' choice.
        radWiesenabMittel.Checked = True
    End Sub

    ''' <summary>
    ''' The condition "one of the marked codes" on sFeld (codes in column nCol), or the match-all
    ''' term when nothing or the "all" row 1 is marked.
    ''' </summary>
    Private Function Auswahl(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sFeld As String, Optional ByVal nCol As Integer = 0) As String
        ' The marks are read from Rows(i).Selected, not from column 2, so they count only once
        ' SelectionSave has applied them.
        Dim sListe As String = ""
        Dim i As Integer
        For i = 2 To grd.Rows.Count - 1
            ' Single quotes are doubled so a code cannot close the literal.
            If grd.Rows(i).Selected Then sListe = sListe & " OR " & sFeld & " = '" & Replace(grd(i, nCol) & "", "'", "''") & "'"
        Next
        ' The match-all LIKE '%' still drops rows whose field is NULL, because NULL never
        ' satisfies LIKE.
        If sListe = "" Or grd.Rows(1).Selected Then Return "(" & sFeld & " LIKE '%')"
        ' Mid from position 5 removes the leading " OR ". Codes 7 and 9 on field F give " OR F =
        ' '7' OR F = '9'", which becomes "(F = '7' OR F = '9')".
        Return "(" & Mid(sListe, 5) & ")"
    End Function

    ''' <summary>
    ''' Binds the data and prints, previews or designs sProjekt as the button's name says.
    ''' </summary>
    Private Sub Auswertung(ByVal sender As Object, ByVal sSql As String, ByVal sProjekt As String, ByVal sTitel As String)
        ' The sender must be a Control, because its name picks the mode. For example,
        ' cmdMaschinenPrint prints, cmdMaschinenPreview previews and cmdMaschinenDesign opens the
        ' designer.
        Dim sName As String = CType(sender, Control).Name
        ' The project file is looked up as reports\<name>.lst under sAppPath.
        sProjekt = sAppPath & "\reports\" & sProjekt & ".lst"
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sSql)
            LL.SetDataBinding(rdr)
            ' "DesignGrafik" needs its own test because it does not end in "Design".
            If sName.EndsWith("Design") Or sName.EndsWith("DesignGrafik") Then
                LL.Design(0, Me.Handle, sTitel, evrilix.ListLabel13.LlProject.List, sProjekt, False)
            Else
                ' Only names ending in "Print" go to the printer. Every other non-design name
                ' opens a preview.
                LL.Print(0, evrilix.ListLabel13.LlProject.List, sProjekt, False, If(sName.EndsWith("Print"), evrilix.ListLabel13.LlPrintMode.Normal, evrilix.ListLabel13.LlPrintMode.Preview), evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, sTitel, True, "")
            End If
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The reader is closed here even when List & Label fails. Errors other than
            ' ListLabelException still reach the caller, after this close.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Machine hours of the marked sections, meadows and machines in the date range, grouped as the
    ''' radio buttons say (GetSqlStringMaschinen).
    ''' </summary>
    Private Sub cmdMaschinenPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMaschinenPreview.Click, cmdMaschinenPrint.Click, cmdMaschinenDesign.Click
        ' The grouping also picks the project: "Wiese" gives AuswertungenMaschinenGRPWiesen,
        ' "Maschine" gives AuswertungenMaschinenGRPMaschinen, and no match gives plain
        ' AuswertungenMaschinen.
        Dim sGrp As String = If(radWiesenMaschinen.Checked, "Wiese", If(radMaschinenMaschinen.Checked, "Maschine", ""))
        ' The range is copied into the form fields before the SQL is built, because the SQL
        ' builders read those fields rather than the pickers.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value
        ' Each Auswahl term comes back parenthesized, so joining them with AND cannot mix OR and
        ' AND precedence.
        Auswertung(sender, GetSqlStringMaschinen(Auswahl(grdMaschinenWiesenabschnitte, "BuchungWiesenabschnitte.WiesenabschnittCode") & " and " & Auswahl(grdMaschinenWiesen, "Wiesenabschnitte.WiesenCode") _
                   & " and " & Auswahl(grdMaschinen, "BuchungMaschinen.Maschinencode"), sGrp), "AuswertungenMaschinen" & If(sGrp = "Wiese", "GRPWiesen", If(sGrp = "Maschine", "GRPMaschinen", "")), "Auswertungen Maschinen")
    End Sub

    ''' <summary>
    ''' Products used on the marked sections and meadows (marked products and product types) in the
    ''' years and the date range, each booking's quantity shared out by area and priced with the
    ''' year's cost; ordered by meadow, product, product type or date.
    ''' </summary>
    Private Function GetSqlStringMittel(ByVal sCode As String, ByVal sOption As String) As String
        Dim sSql As String = ""

        sSql = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche,"
        sSql &= " BuchungMittel.Mittelcode, Mittel.Bezeichnung, MittelArt.Mittelart, BuchungMittel.Menge, BuchungMittel.Einheit, JahrMittelKosten.Preis,"
        ' The booking's quantity is shared out by the section's part of the booked area. With
        ' Menge 10, Gesamtflaeche 4 and Flaeche 1 the result is 10 / (4 / 1) = 2.5, and at Preis 3
        ' Kosten is 7.5.
        sSql &= " BuchungMittel.Menge / (Buchung.Gesamtflaeche / BuchungWiesenabschnitte.Flaeche) AS MengeReal,"
        sSql &= " BuchungMittel.Menge / (Buchung.Gesamtflaeche / BuchungWiesenabschnitte.Flaeche) * JahrMittelKosten.Preis AS Kosten,"
        sSql &= " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Sorten.Sortenname"
        sSql &= " FROM (((((((BuchungMittel INNER JOIN"
        ' Bookings are matched on number and year together, so equal booking numbers in different
        ' years stay apart.
        sSql &= " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSql &= " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        ' The outer join keeps products that have no product type, with MittelArt columns left
        ' NULL.
        sSql &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSql &= " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
        sSql &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
        ' The outer join keeps bookings without a price for that year. Preis is then NULL, and so
        ' is Kosten.
        sSql &= " JahrMittelKosten ON BuchungMittel.Wirtschaftsjahr = JahrMittelKosten.Wirtschaftsjahr AND BuchungMittel.Mittelcode = JahrMittelKosten.Mittelcode"
        ' sCode must be a complete boolean term, as the AND-joined Auswahl terms are. The two year
        ' numbers are joined into the SQL as literals.
        sSql &= " WHERE " & sCode & " AND (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")"
        ' The dates are inserted as text and parsed back with datevalue, so the text form of
        ' dStartdate and dEnddate must be one that datevalue accepts.
        sSql &= " AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        If sOption = "Wiese" Then
            sSql &= " ORDER BY Wiesen.Wiesenname, Buchung.Buchungsdatum, Mittel.Bezeichnung"
        ElseIf sOption = "Mittel" Then
            sSql &= " ORDER BY Mittel.Bezeichnung, Buchung.Buchungsdatum, Wiesen.Wiesenname, Sorten.Sortenname"
        ElseIf sOption = "Mittelart" Then
            sSql &= " ORDER BY MittelArt.Mittelart, Mittel.Bezeichnung, Buchung.Buchungsdatum"
        Else
            sSql &= " ORDER BY Buchung.Buchungsdatum, Buchung.Buchungsnr, Wiesen.Wiesenname, Sorten.Sortenname"
        End If
        Return sSql
    End Function

    Private Sub cmdMittelPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMittelPreview.Click, cmdMittelPrint.Click, cmdMittelDesign.Click
        Dim sGrp As String = If(radWiesenMittel.Checked, "Wiese", If(radMittelMittel.Checked, "Mittel", If(radMittelartMittel.Checked, "Mittelart", "")))
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value
        ' The project names follow the grouping: "" gives AuswertungenMittel, "Wiese" gives
        ' AuswertungenMittelGRPWiesen, and "Mittel" or "Mittelart" are appended after "GRP"
        ' unchanged.
        Auswertung(sender, GetSqlStringMittel(Auswahl(grdMittelWiesenabschnitte, "BuchungWiesenabschnitte.WiesenabschnittCode") & " and " & Auswahl(grdMittelWiesen, "Wiesenabschnitte.WiesenCode") _
                   & " and " & Auswahl(grdMittel, "BuchungMittel.Mittelcode") & " and " & Auswahl(grdMittelart, "Mittel.Mittelart"), sGrp), "AuswertungenMittel" & If(sGrp = "", "", "GRP" & If(sGrp = "Wiese", "Wiesen", sGrp)), "Auswertungen Mittel")
    End Sub

    ''' <summary>
    ''' The final settlement of the marked sections (or meadows) and classes (GetSqlStringEndAb).
    ''' </summary>
    Private Sub cmdEndAbPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEndAbPreview.Click, cmdEndAbDesign.Click
        ' The class grid passes column 1, its text, as the value compared with
        ' Endabrechnung.Klasse1, not the code in column 0. GetSqlStringEndAb receives "Wiese" only
        ' when the meadow radio is checked.
        Auswertung(sender, GetSqlStringEndAb(Auswahl(grdEndAbWiesenab, "LieferscheinWiesenabschnitte.WiesenabschnittCode") & " and " & Auswahl(grdEndAbWiesen, "Wiesenabschnitte.WiesenCode") _
                   & " and " & Auswahl(grdEndAbKlass, "Endabrechnung.Klasse1", 1), If(radEndAbWiesen.Checked, "Wiese", ""), ""), "AuswertungenEndabrechnung" & If(radEndAbWiesen.Checked, "Wiesen", ""), "Auswertungen Endabrechnung")
    End Sub

    ''' <summary>
    ''' Sections or meadows: only the grid of the chosen kind takes marks, the other one's are
    ''' cleared (as radWiesenKomplett / radWiesenabKomplett do).
    ''' </summary>
    Private Sub radEndAbWiesen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radEndAbWiesen.CheckedChanged, radEndAbWiesenab.CheckedChanged
        ' Both radios run this handler, so it fires for the one being unchecked as well as the one
        ' being checked. Clearing the disabled grid keeps old marks from reaching the filter.
        grdEndAbWiesen.Enabled = radEndAbWiesen.Checked
        grdEndAbWiesenab.Enabled = radEndAbWiesenab.Checked
        If Not grdEndAbWiesen.Enabled Then delmarkwiesen(grdEndAbWiesen)
        If Not grdEndAbWiesenab.Enabled Then delmarkwiesenab(grdEndAbWiesenab)
    End Sub

    Private Sub radKostenWiesenab_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radKostenWiesenab.CheckedChanged, radKostenWiesen.CheckedChanged, radKostenBetriebe.CheckedChanged
        grdKostenWiesenab.Enabled = radKostenWiesenab.Checked
        grdKostenWiesen.Enabled = radKostenWiesen.Checked
        grdKostenBetriebe.Enabled = radKostenBetriebe.Checked
        ' Whichever grid is disabled has its marks cleared with delmarkwiesen, the sections grid
        ' included.
        For Each grd As C1.Win.C1FlexGrid.C1FlexGrid In {grdKostenWiesenab, grdKostenWiesen, grdKostenBetriebe}
            If Not grd.Enabled Then delmarkwiesen(grd)
        Next
    End Sub

    ''' <summary>
    ''' The labels show or hide the hidden design buttons of their tab.
    ''' </summary>
    Private Sub lblMaschinenWiesen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMaschinenWiesen.DoubleClick
        cmdMaschinenDesign.Visible = Not cmdMaschinenDesign.Visible
        ' The graphic design button follows the list design button, so both are always shown or
        ' hidden together.
        cmdDesignMaschinenGrafik.Visible = cmdMaschinenDesign.Visible
    End Sub

    Private Sub lblMittelart_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMittelart.DoubleClick
        cmdMittelDesign.Visible = Not cmdMittelDesign.Visible
        ' As on the machines tab, the graphic design button copies the visibility of the list
        ' design button.
        cmdDesignMittelGrafik.Visible = cmdMittelDesign.Visible
    End Sub

    Private Sub lblKostenBetriebe_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblKostenBetriebe.DoubleClick
        cmdKostenDesign.Visible = Not cmdKostenDesign.Visible
    End Sub

    Private Sub lblEndAbKlass_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblEndAbKlass.DoubleClick
        cmdEndAbDesign.Visible = Not cmdEndAbDesign.Visible
    End Sub

End Class
