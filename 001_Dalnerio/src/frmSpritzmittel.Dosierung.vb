' Compares fertiliser products with a registry table and marks mismatches in grdMittelliste. It
' also lists booked products by whether a per-hectolitre dose is set, and runs bulk changes on the
' current business year's bookings. All database work goes through the shared connection conn, and
' every year filter uses nWirtschaftsJahr. Each list handler resets its grid to the header row,
' then appends one row per record with a counter that starts at 1. After the list is filled, the
' code reads the cells it just wrote, either to compare names or to load the details of the first
' row.
Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

#Region "Private Subs"
    ''' <summary>
    ''' When sStatus is "alle", every product of kinds 5, 6 or 7 is listed; any other value lists
    ''' only products booked in the current year, and empty-kind products are then included too.
    ''' Each row is looked up in dwlpositivlisteduenger by its mittelcodevb, and the row turns red
    ''' when no registry row exists or its trade name differs from the product name.
    ''' </summary>
    Private Sub duengervergleich(ByVal sStatus As String)
        Dim i As Integer
        Dim sSQL As String
        Dim rs As New ADODB.Recordset
        Dim rstmittelposliste As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        ' Row 0 is the header that survives the reset to one row, so data rows start at index 1.
        i = 1
        sSQL = ""
        Dim listDictionary As Collections.Specialized.ListDictionary
        listDictionary = New Collections.Specialized.ListDictionary()
        ' The empty key comes first so that cells without a registry number map to a blank name.
        ' A repeated zulassungsnr, or an empty one, in the registry table keeps the entry already
        ' in the map for that key.
        listDictionary.Add("", "")
        rs.Open("SELECT Handelsname, zulassungsnr FROM dwlpositivlisteduenger ORDER BY Handelsname", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                If Not listDictionary.Contains(IstNull(rs.Fields("zulassungsnr").Value)) Then listDictionary.Add(IstNull(rs.Fields("zulassungsnr").Value), IstNull(rs.Fields("handelsname").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        ' Column 9 shows trade names in place of the registry numbers stored in its cells; numbers
        ' missing from the map have no entry to show.
        grdMittelliste.Cols(9).DataMap = listDictionary
        If sStatus = "alle" Then
            sSQL = "SELECT Mittel.Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
            sSQL = sSQL & " FROM (MittelArt RIGHT OUTER JOIN"
            sSQL = sSQL & " Mittel ON MittelArt.Code = Mittel.Mittelart)"
            sSQL = sSQL & " WHERE (Mittel.Mittelart = '5' OR"
            sSQL = sSQL & " Mittel.Mittelart = '6' OR"
            sSQL = sSQL & " Mittel.Mittelart = '7')"
            ' Grouping by every selected column collapses identical result rows into one grid
            ' line.
            sSQL = sSQL & " GROUP BY MittelArt.Mittelart, Mittel.Code, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
            sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"
        Else
            sSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
            sSQL = sSQL & " FROM ((BuchungMittel INNER JOIN"
            sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
            sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            ' The year is inserted unquoted, so it is compared as a number.
            sSQL = sSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '5' OR"
            sSQL = sSQL & " Mittel.Mittelart = '6' OR"
            sSQL = sSQL & " Mittel.Mittelart = '7' OR Mittel.Mittelart ='')"
            ' A product booked many times in the year yields one row, because all its selected
            ' columns are grouped.
            sSQL = sSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
            sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"
        End If
        ' Clears earlier results while keeping the header row.
        grdMittelliste.Rows.Count = 1
        rs.Open(sSQL, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                grdMittelliste.AddItem("")
                grdMittelliste(i, 0) = IstNull(rs.Fields("Code").Value)
                grdMittelliste(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdMittelliste(i, 2) = IstNull(rs.Fields("Mittelart").Value)
                ' Columns 3 to 6 are left blank in this comparison view.
                grdMittelliste(i, 3) = ""
                grdMittelliste(i, 4) = ""
                grdMittelliste(i, 5) = ""
                grdMittelliste(i, 6) = ""
                ' Column 7 keeps the registry number that the lookup below uses, so a maintainer
                ' can see which number failed.
                grdMittelliste(i, 7) = IstNull(rs.Fields("mittelcodevb").Value)
                ' Apostrophes are doubled so a registry number containing one cannot break the
                ' statement. Only the first matching row is read.
                rstmittelposliste.Open("select * from dwlpositivlisteduenger where zulassungsnr ='" & Replace(rs.Fields("mittelcodevb").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rstmittelposliste.EOF And Not rstmittelposliste.BOF Then
                    ' Column 8 receives the registry's trade name, which the name check below
                    ' compares with column 1.
                    grdMittelliste(i, 8) = IstNull(rstmittelposliste.Fields("handelsname").Value)
                Else
                    ' With no registry match, columns 1 to 8 are marked red and column 8 shows
                    ' "Fehler"; column 0, the code, keeps its normal colour.
                    SetCellColor(grdMittelliste, i, 1, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 2, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 3, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 4, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 5, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 6, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 7, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 8, Color.Red, "Negativ")
                    grdMittelliste(i, 8) = "Fehler"
                End If
                rstmittelposliste.Close()
                ' Both names are trimmed first, so "Kali 60 " and "Kali 60" count as equal, while
                ' "Kali60" and "Kali 60" mark the row red. After a failed lookup column 8 holds
                ' "Fehler", so the row is marked red again here unless the product name is itself
                ' "Fehler".
                If Trim(grdMittelliste(i, 1)) <> Trim(grdMittelliste(i, 8)) Then
                    SetCellColor(grdMittelliste, i, 1, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 2, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 3, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 4, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 5, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 6, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 7, Color.Red, "Negativ")
                    SetCellColor(grdMittelliste, i, 8, Color.Red, "Negativ")

                End If
                rs.MoveNext()
                i = i + 1
            Loop
        End If
        rs.Close()
        ' The header row is subtracted: three products leave Rows.Count at 4, and the label shows
        ' "3 Dünger vorh.".
        lblmittelcountliste.Text = (grdMittelliste.Rows.Count - 1) & " Dünger vorh."

    End Sub

#End Region

#Region "Formular Events"


    ''' <summary>
    ''' After the information box, the three routines run in this fixed order, so the comparison
    ''' list built last reflects any codes the first two changed.
    ''' </summary>
    Private Sub cmdLoadListeAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdLoadListeAll.Click

        MsgBox("Es wird ein Vergleich der Mittelnamen in Dalnerio mit jenen des SBR durchgeführt und etwaige fehlende Kodexe werden ausgebessert !", MsgBoxStyle.Information, "Vergleich")

        abgleichnamenpfl()
        AlleMittelAktualisierenTotal()
        mittelvergleich("alle")
    End Sub

    ''' <summary>
    ''' Rebuilds the full fertiliser comparison, covering all products of kinds 5 to 7 whether
    ''' booked or not.
    ''' </summary>
    Private Sub cmdLoadListeDuengerAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdLoadListeDuengerAll.Click

        duengervergleich("alle")
    End Sub

    ''' <summary>
    ''' Writes the chosen unit into every current-year booking of the product whose code is in
    ''' lblmittelcode. Without a selected unit the handler stops before touching the database.
    ''' </summary>
    Private Sub cmdNurEinheitnachbuchen_Click(sender As System.Object, e As System.EventArgs) Handles cmdNurEinheitnachbuchen.Click
        Dim rstEinhAustausch As New ADODB.Recordset
        Dim sEinheit As String
        Dim mycontr As mytxtItem



        sEinheit = ""
        If Me.cboEinheit.SelectedIndex > -1 Then
            ' The selected item's mysShowText is the exact text stored in the bookings.
            mycontr = Me.cboEinheit.SelectedItem
            sEinheit = mycontr.mysShowText
        Else
            MsgBox("Für das Produkt wurde keine Einheit festgelegt", MsgBoxStyle.Critical, "Einheit fehlt")
            Exit Sub
        End If

        ' The dynamic, optimistically locked cursor allows in-place edits; each row is saved by
        ' its own Update call before moving on. menge_hl is read but never changed.
        rstEinhAustausch.Open("SELECT einheit, menge_hl FROM buchungmittel where mittelcode ='" & Replace(Me.lblmittelcode.Text, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rstEinhAustausch.EOF And Not rstEinhAustausch.BOF Then
            Do While Not rstEinhAustausch.EOF
                rstEinhAustausch.Fields("einheit").Value = sEinheit
                rstEinhAustausch.Update()
                rstEinhAustausch.MoveNext()

            Loop
        End If
        rstEinhAustausch.Close()
        ' The success message also appears when the product had no bookings in the year and
        ' nothing was changed.
        MsgBox("Austauschen Einheit erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Austausch Einheit")


    End Sub
#End Region

#Region "Toolstrip Events"
    ''' <summary>
    ''' Lists current-year booked products of kinds 1, 2, 5, 8 to 12 or empty whose einsatzmenge_hl
    ''' is 0 or missing. The IS NULL test is needed because "= 0" never matches a NULL value in SQL.
    ''' </summary>
    Private Sub AlleMittelMitDosierungHlBei0ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AlleMittelMitDosierungHlBei0ToolStripMenuItem.Click
        Dim i As Integer
        Dim sSQL As String
        Dim rs As New ADODB.Recordset
        i = 1
        sSQL = ""
        sSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSQL = sSQL & " FROM ((BuchungMittel INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSQL = sSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL & " Mittel.Mittelart = '2' OR"
        sSQL = sSQL & " Mittel.Mittelart = '5' OR"
        sSQL = sSQL & " Mittel.Mittelart = '8' OR"
        sSQL = sSQL & " Mittel.Mittelart = '9' OR"
        sSQL = sSQL & " Mittel.Mittelart = '10' OR"
        sSQL = sSQL & " Mittel.Mittelart = '11' OR"
        sSQL = sSQL & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') AND (Mittel.einsatzmenge_hl = 0 or Mittel.einsatzmenge_hl is null)"
        sSQL = sSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"
        ' Clears the search grid down to its header before the new rows are appended.
        grdSpritzmittelSuche.Rows.Count = 1
        rs.Open(sSQL, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche(i, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(i, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche(i, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                i = i + 1
            Loop
            ' The detail views load from the first data row's code and kind; this runs only inside
            ' the non-empty branch, because row 1 would not exist otherwise.
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))
            Me.grdSpritzmittelSuche.Focus()
        End If
        rs.Close()
        ' Shows the number of data rows; with no match the grid keeps only its header and the
        ' label shows 0.
        lblMittelCount.Text = (grdSpritzmittelSuche.Rows.Count - 1) & " Mittel vorh."
    End Sub

    ''' <summary>
    ''' Same listing as the handler above, but it keeps only products whose einsatzmenge_hl is
    ''' greater than 0, so NULL doses are left out.
    ''' </summary>
    Private Sub AlleMittelMitDosierunghl0ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AlleMittelMitDosierunghl0ToolStripMenuItem.Click
        Dim i As Integer
        Dim sSQL As String
        Dim rs As New ADODB.Recordset
        i = 1
        sSQL = ""
        sSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSQL = sSQL & " FROM ((BuchungMittel INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSQL = sSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL & " Mittel.Mittelart = '2' OR"
        sSQL = sSQL & " Mittel.Mittelart = '5' OR"
        sSQL = sSQL & " Mittel.Mittelart = '8' OR"
        sSQL = sSQL & " Mittel.Mittelart = '9' OR"
        sSQL = sSQL & " Mittel.Mittelart = '10' OR"
        sSQL = sSQL & " Mittel.Mittelart = '11' OR"
        sSQL = sSQL & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') AND (Mittel.einsatzmenge_hl > 0)"
        sSQL = sSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"
        grdSpritzmittelSuche.Rows.Count = 1
        rs.Open(sSQL, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche(i, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(i, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche(i, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                i = i + 1
            Loop
            ' As in the other listing, the details of the first result row are shown and the grid
            ' takes focus.
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))
            Me.grdSpritzmittelSuche.Focus()
        End If
        rs.Close()
        lblMittelCount.Text = (grdSpritzmittelSuche.Rows.Count - 1) & " Mittel vorh."
    End Sub

    ''' <summary>
    ''' After confirmation, each current-year booked product with a unit and a positive
    ''' einsatzmenge_hl passes its code, unit name and dose to AustauschDosis_Einheit_Buchung once
    ''' per product.
    ''' </summary>
    Private Sub DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem.Click

        Dim rstEinhAustausch As New ADODB.Recordset
        Dim sEinheit As String
        Dim rfDosis As Single
        Dim sSQLEH As String

        Dim j As Integer
        Dim sCode As String

        sCode = ""
        sEinheit = ""
        rfDosis = 0
        j = 1
        sSQLEH = ""
        If MsgBox("Sind Sie sicher, dass Sie alle Dosierungen des aktuellen Wirtschaftsjahres austauschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Austausch Dosierungen") = MsgBoxResult.Yes Then
            sSQLEH = "SELECT BuchungMittel.Mittelcode AS Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.Einsatzmenge_hl, Einheiten.Bezeichnung AS Einheit, Mittel.Code AS Mittelcode"
            sSQLEH = sSQLEH & " FROM (((BuchungMittel INNER JOIN"
            sSQLEH = sSQLEH & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            ' The inner join on Einheiten drops products whose Einheitnr matches no unit row, on
            ' top of the filter for a non-empty Einheitnr.
            sSQLEH = sSQLEH & " Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sSQLEH = sSQLEH & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sSQLEH = sSQLEH & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
            sSQLEH = sSQLEH & " Mittel.Mittelart = '2' OR"
            sSQLEH = sSQLEH & " Mittel.Mittelart = '5' OR"
            sSQLEH = sSQLEH & " Mittel.Mittelart = '8' OR"
            sSQLEH = sSQLEH & " Mittel.Mittelart = '9' OR"
            sSQLEH = sSQLEH & " Mittel.Mittelart = '10' OR"
            sSQLEH = sSQLEH & " Mittel.Mittelart = '11' OR"
            sSQLEH = sSQLEH & " Mittel.Mittelart = '12' OR"
            sSQLEH = sSQLEH & " Mittel.Mittelart = '') AND (Mittel.Einheitnr <> '')"
            ' Each product appears once, because its bookings are grouped; HAVING then keeps only
            ' groups with a positive dose.
            sSQLEH = sSQLEH & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv, Mittel.Einsatzmenge_hl, Einheiten.Bezeichnung, Mittel.Code"
            sSQLEH = sSQLEH & " HAVING(Mittel.Einsatzmenge_hl > 0)"
            sSQLEH = sSQLEH & " ORDER BY Mittel.Bezeichnung"

            rstEinhAustausch.Open(sSQLEH, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rstEinhAustausch.EOF And Not rstEinhAustausch.BOF Then
                Do While Not rstEinhAustausch.EOF
                    sCode = ""
                    sEinheit = ""
                    rfDosis = 0
                    ' Mittel.Code equals BuchungMittel.Mittelcode through the join, so either
                    ' column gives the same code.
                    sCode = rstEinhAustausch.Fields("mittelcode").Value
                    sEinheit = rstEinhAustausch.Fields("einheit").Value
                    ' The field value is converted to Single, so a dose is held with single
                    ' precision when passed on.
                    rfDosis = rstEinhAustausch.Fields("einsatzmenge_hl").Value
                    AustauschDosis_Einheit_Buchung(sCode, sEinheit, rfDosis)
                    rstEinhAustausch.MoveNext()
                Loop
            End If
            rstEinhAustausch.Close()
            MsgBox("Austauschen Standarddosis und Einheit bei allen Mitteln des aktuellen Wirtschaftsjahres erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Austausch Dosis und Einheit alle Mittel (Wirtschaftsjahr)")
        End If
    End Sub

    Private Sub WitterungAnpassenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles WitterungAnpassenToolStripMenuItem.Click
        If MsgBox("Sind Sie sicher, dass Sie die Witterung bei allen Buchungen des aktuellen Wirtschaftsjahres anpassen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Witterung anpassen") = MsgBoxResult.Yes Then
            ' CDate parses the text with the current culture's date format; because day and month
            ' are both 01, both day-first and month-first orders give the same date.
            WitterungAnpassen(CDate("01.01.1970"))
        End If
    End Sub

    Private Sub AnpassenRefFlächeToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AnpassenRefFlächeToolStripMenuItem.Click
        If MsgBox("Sind Sie sicher, dass Sie diese Änderungen an den Buchungen vornehmen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Buchungsänderungen vornehmen") = MsgBoxResult.Yes Then

            ' The five recalculations run in the order listed in the closing message, and all of
            ' them receive False.
            ReferenzflaecheWABFestlegen(False)
            austauschflaechebuchung(False)
            calcwassermengeWAB(False, True)
            saveNormalKonzBuchung(1, False)
            WiesenabHlMittelCalc(False)
            MsgBox("Die Änderungen (Ref. Fläche zuweisen/Flächenaustausch Buchungen/Neuberechnung hl/Konzentration/Mittelberechnung Buchung) wurden durchgeführt !", MsgBoxStyle.Information, "Durchgeführte Änderungen")

        End If
    End Sub

    Private Sub AlleEinsatzgründeLöschenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AlleEinsatzgründeLöschenToolStripMenuItem.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Einsatzgründe löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Einsatzgründe löschen") = MsgBoxResult.Yes Then
            ' This unfiltered delete removes every einsatzgrund row, not just those of the current
            ' year. FindEinsatzgruende then refreshes the display.
            conn.Execute("delete from einsatzgrund")
            FindEinsatzgruende()
        End If
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' The selected row's column 1 supplies the name for the question, and column 0 supplies
        ' the code used in the delete.
        If MsgBox("Wollen Sie das ausgewählte Mittel " & Me.grdMittelliste(Me.grdMittelliste.Row, 1) & " wirklich löschen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Produkt löschen") = MsgBoxResult.Yes Then
            ' Appending "" turns an empty cell value into an empty string before apostrophes are
            ' doubled.
            conn.Execute("delete from mittel where code ='" & Replace(Me.grdMittelliste(Me.grdMittelliste.Row, 0) & "", "'", "''") & "'")
            ' The grid row is removed directly, so the list matches the database without a reload.
            Me.grdMittelliste.RemoveItem(Me.grdMittelliste.Row)
        End If
    End Sub
#End Region
End Class
