' Menu and button handlers of the booking form that preview reports, reset the search filters,
' start new bookings and narrow the booking list to bookings whose products contain a chosen
' Wirkstoff or Wirkstoffgruppe. The two filter handlers read cboFilterWiesenab and a substance or
' group combo, treating index 0 as no restriction, and hand the codes to ConFilterWirkstoffe or
' ConFilterWirkstoffgruppen. Those build one SQL statement in Access or SQL Server syntax, chosen
' by sAccess, fill grdResults below its header row and then load the newest hit through
' LoadBuchung. All queries use the shared connection conn, and the year restriction comes from
' nWirtschaftsJahr rather than from txtWirtschaftsjahr. The work-order print and design handlers
' only run once the current booking exists in the database.
Imports evrilix.ListLabel13
Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the herbicide maximum-dose query for the filter date range, the current booking number
    ''' and the GAP checkbox. It shows a message when there are no rows, and otherwise a report
    ''' preview.
    ''' </summary>
    Private Sub MaxDosisPflProAnwendungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxDosisPflProAnwendungToolStripMenuItem.Click


        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        Dim txtabwarnung As String = ""

        txtabwarnung = ""
        rs = New ADODB.Recordset

        ' The same SQL text is executed twice: once through ADODB, only to test for rows, and
        ' again through GetDaten to get the reader that the report is bound to.
        sql = maxdosis_sql("herbizid", "", dtFilterVon.Value, dtFilterBis.Value, "", txtBuchungsNr.Text, chkGap.Checked)

        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' EOF and BOF are both true only on an empty recordset, so this branch means no dose was
        ' exceeded. It is the only branch that sets the warning text.
        If rs.EOF And rs.BOF Then
            txtabwarnung = txtabwarnung & "Keine Überschreitungen der Maximaldosis bei den Herbizidbehandlungen vorhanden !"
            rs.Close()
        Else

            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(sql)
                LLSpritz.SetDataBinding(rdr)
                ' 0 Or LlPrintMode.Preview is just Preview, so the report opens as a preview
                ' rather than going straight to a printer. The layout file is looked up under
                ' reports below sAppPath.
                LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\maxdosiskontrolleherbizid.lst", 0, 0 Or LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "MaxDosisKonrolle", 0)
            Catch ex As ListLabelException
                Dim s As String = "Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf
                MessageBox.Show(s, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                ' Runs whether the preview succeeded or raised a ListLabelException, so the reader
                ' opened by GetDaten does not stay open.
                If rdr IsNot Nothing Then rdr.Close()
            End Try

            rs.Close()
        End If

        ' Non-empty only after the empty-result branch, so the user sees a message box or a
        ' preview, never both.
        If txtabwarnung <> "" Then
            MsgBox(txtabwarnung, MsgBoxStyle.Information, "Kontrolle Maximaldosierung Herbizide")
        End If

    End Sub


    ''' <summary>
    ''' Prints the small work order as a preview, but only after checking that the booking shown on
    ''' the form has a row in buchung.
    ''' </summary>
    Private Sub ArbeitsauftragKleinDruckenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArbeitsauftragKleinDruckenToolStripMenuItem.Click



        Dim rs As ADODB.Recordset
        Dim sleistung As String
        Dim txtabwarnung As String = ""

        sleistung = lblCode.Text

        rs = New ADODB.Recordset

        ' The work order is only printed for a booking that already exists in the Buchung table
        ' for this business year and number.
        rs.Open("select * from buchung where wirtschaftsjahr =" & CInt(Val(txtWirtschaftsjahr.Text)) & " and buchungsnr =" & CInt(Val(txtBuchungsNr.Text)), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rs.EOF And rs.BOF Then
            MsgBox("Bitte speichern Sie zuerst die Buchung", MsgBoxStyle.Information, "Buchung speichern")
            rs.Close()
            Exit Sub
        End If
        rs.Close()

        Try
            ' The data source is rebuilt by getdatenaauftrag on every print, so the preview always
            ' reflects the current database state.
            LL.DataSource = getdatenaauftrag()
            LL.Print(0, LlProject.List, sAppPath & "\reports\Arbeitsauftragklein.lst", 0, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Arbeitsauftrag", 1)
        Catch ex As ListLabelException
        End Try

    End Sub

    ''' <summary>
    ''' Opens the designer on the same Arbeitsauftragklein.lst file that
    ''' ArbeitsauftragKleinDruckenToolStripMenuItem_Click prints, with the same data source. Layout
    ''' changes made here therefore show up in that print.
    ''' </summary>
    Private Sub cmdDesignklein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignklein.Click

        Dim rs As ADODB.Recordset
        Dim sleistung As String
        Dim txtabwarnung As String = ""

        sleistung = lblCode.Text

        rs = New ADODB.Recordset

        rs.Open("select * from buchung where wirtschaftsjahr =" & CInt(Val(txtWirtschaftsjahr.Text)) & " and buchungsnr =" & CInt(Val(txtBuchungsNr.Text)), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' Same saved-booking check as in the print handler; the designer is given real data only
        ' when the booking exists.
        If rs.EOF And rs.BOF Then
            MsgBox("Bitte speichern Sie zuerst die Buchung", MsgBoxStyle.Information, "Buchung speichern")
            rs.Close()
            Exit Sub
        End If
        rs.Close()

        Try
            LL.DataSource = getdatenaauftrag()
            LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\Arbeitsauftragklein.lst")
        Catch ex As ListLabelException
            ' Unlike the print handler, a ListLabelException here is shown to the user.
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub BuchungaktualisierenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuchungaktualisierenToolStripMenuItem1.Click
        BuchungAkt()
    End Sub

    ''' <summary>
    ''' Returns every filter to its first entry, which for combos loaded like tscbowirkstoffe is the
    ''' "all" item with an empty code. It does not rerun any filter.
    ''' </summary>
    Private Sub FilterZurücksetzenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterZurücksetzenToolStripMenuItem1.Click
        cboFilterWiesenab.SelectedIndex = 0
        cboFilterTaetigkeit.SelectedIndex = 0
        cboFilterPerson.SelectedIndex = 0
        cboFilterMittel.SelectedIndex = 0
        cboFilterMaschine.SelectedIndex = 0
        cboFilterBetrieb.SelectedIndex = 0
        tscbowiesen.SelectedIndex = 0
        tscboeinsatzgrund.SelectedIndex = 0
        tscbowirkstoffe.SelectedIndex = 0
        tscbowirkstoffgruppen.SelectedIndex = 0
        ' The date range becomes a one-year window ending today, with no time of day because
        ' Now.Date is used.
        dtFilterVon.Value = DateAdd(DateInterval.Year, -1, Now.Date)
        dtFilterBis.Value = Now.Date
    End Sub


    ''' <summary>
    ''' Fills tscbowirkstoffe with a leading "all" item whose code is empty, followed by every
    ''' Wirkstoff sorted by bezeichnung. Each item shows bezeichnung and carries Code in mysData,
    ''' which the substance filter reads back.
    ''' </summary>
    Private Sub ConLoadWirkstoffe()
        Dim rs As New ADODB.Recordset
        Dim strSQL As String = ""

        strSQL = "SELECT code, bezeichnung from wirkstoffe order by bezeichnung"
        tscbowirkstoffe.ComboBox.Items.Clear()
        tscbowirkstoffe.ComboBox.Items.Add(New mytxtItem("-> Alle Wirkstoffe <-", ""))
        ' Index 0 is selected before the items are read, so after a reload the filter always
        ' stands on "all", even if the table is empty.
        tscbowirkstoffe.SelectedIndex = 0

        rs.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (Not rs.EOF And Not rs.BOF) Then
            Do While Not rs.EOF
                ' The display text and the code travel together in one mytxtItem, so the filter
                ' never has to look the name up again.
                tscbowirkstoffe.ComboBox.Items.Add(New mytxtItem(rs.Fields("bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Collects the selected Wiesenabschnitt and Wirkstoff codes and runs the substance filter. An
    ''' empty code at either position means that condition is left out.
    ''' </summary>
    Private Sub NachWirkstoffeFilToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NachWirkstoffeFilToolStripMenuItem.Click
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        Dim mdata As mytxtItem
        Dim sWirkstoff As String
        Dim sWabFilter As String = ""

        i = 1

        '----------------- Wiesenabschnitt als Filter
        If cboFilterWiesenab.SelectedIndex > 0 Then
            mdata = cboFilterWiesenab.SelectedItem
            ' The code is wrapped with a leading AND so that it can be appended directly after the
            ' WHERE clause. Single quotes are doubled ("A'1" becomes 'A''1'), and because LIKE is
            ' used, any wildcard characters in the code act as a pattern.
            sWabFilter = "AND (BuchungWiesenabschnitte.WiesenabschnittCode LIKE '" & Replace(mdata.mysData, "'", "''") & "')"
        End If
        '------------------ Wirkstoff Filter ---------------------------
        If tscbowirkstoffe.ComboBox.SelectedIndex > 0 Then
            ' Index 0 is the "all" item from ConLoadWirkstoffe, so only higher indexes carry a
            ' real code.
            mdata = tscbowirkstoffe.ComboBox.SelectedItem
            sWirkstoff = mdata.mysData
        Else
            sWirkstoff = ""
        End If

        Call ConFilterWirkstoffe(sWirkstoff, sWabFilter)

    End Sub
    ''' <summary>
    ''' Lists the bookings of year nWirtschaftsJahr within the picker dates that used a product
    ''' containing substance scode, optionally limited by the Wiesenabschnitt condition in strwab.
    ''' It fills grdResults and opens the newest matching booking.
    ''' </summary>
    Private Sub ConFilterWirkstoffe(ByVal scode As String, ByVal strwab As String)
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        Dim strSQL As String = ""
        Dim sBuchungsTyp As String
        Dim sVermerk As String

        i = 1
        strSQL = ""
        sBuchungsTyp = ""
        sVermerk = ""


        ' Cuts the grid back to its header row, so data rows start at index 1 and i starts at 1 to
        ' match.
        grdResults.Rows.Count = 1

        ' sAccess = 1 selects the Access syntax. In both branches the note column is named
        ' Vermerk, which the loop below reads by that name.
        If sAccess = 1 Then
            strSQL = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr AS Nr, first(Buchung.Vermerk) as Vermerk, Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode, Buchung.Konzentration"
        Else
            strSQL = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr AS Nr, Buchung.Vermerk as Vermerk, Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode, Buchung.Konzentration"
        End If

        ' The four opening brackets pair with the four INNER JOINs, because Access needs
        ' multi-table joins nested in parentheses.
        strSQL = strSQL & " FROM ((((Buchung INNER JOIN"

        ' Bookings are matched on the pair of Buchungsnr and Wirtschaftsjahr here and in the
        ' Wiesenabschnitt join, never on the number alone.
        strSQL = strSQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        strSQL = strSQL & " MittelWirkstoffe ON BuchungMittel.Mittelcode = MittelWirkstoffe.MittelNr) INNER JOIN"
        strSQL = strSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code)"
        strSQL = strSQL & " INNER JOIN BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND "
        strSQL = strSQL & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr)"
        ' strwab is appended right after the closing bracket, so it must be empty or start with
        ' AND.
        ' The "all" entry passes an empty code, for which the substance condition is dropped.
        strSQL = strSQL & " WHERE (" & If(scode = "", "1 = 1", "Wirkstoffe.Code = '" & Replace(scode, "'", "''") & "'") & ")" & strwab

        ' The joins give one row per booking, product, substance and section combination. Grouping
        ' on every selected booking column folds these back into one row per booking; for example,
        ' two products with three substances each on one section becomes one row instead of six.
        strSQL = strSQL & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.BuchungsartCode, Buchung.Vermerk, Buchung.Wirtschaftsjahr, Buchung.Konzentration"

        If sAccess = 1 Then
            ' Year and date conditions sit in HAVING and use only grouped columns. In Access the
            ' picker values are concatenated as strings and parsed by datevalue.
            strSQL = strSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "')) "
        Else
            ' CONVERT style 104 reads dd.mm.yyyy, so the dates are concatenated in that form,
            ' whatever the current culture, and without the pickers' time of day.
            strSQL = strSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
        End If

        ' Newest first, so grid row 1 is always the most recent matching booking.
        strSQL = strSQL & " ORDER BY Buchung.Buchungsdatum DESC, Buchung.Buchungsnr DESC"

        rs.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        'Prüfen ob Daten vorhanden sind
        If (Not rs.EOF And Not rs.BOF) Then
            Do While Not rs.EOF


                If IstNull(rs.Fields("Vermerk").Value) = "" Then
                    sVermerk = ""
                Else
                    sVermerk = rs.Fields("Vermerk").Value
                End If

                ' AddItem appends one empty row, and i always points at it: the first record fills
                ' row 1, the second row 2, and so on.
                grdResults.AddItem("")
                grdResults(i, 0) = rs.Fields("BCode").Value
                grdResults(i, 1) = rs.Fields("Nr").Value
                grdResults(i, 2) = rs.Fields("Datum").Value
                ' BuchungsartCode "1" to "8" is mapped to a short type letter for column 3. Each
                ' of these branches also writes the note into column 5.
                If rs.Fields("BuchungsartCode").Value = "1" Then
                    sBuchungsTyp = "P"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "2" Then
                    sBuchungsTyp = "B"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "3" Then
                    sBuchungsTyp = "A"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "4" Then
                    sBuchungsTyp = "E"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "5" Then
                    sBuchungsTyp = "D"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "6" Then
                    sBuchungsTyp = "H"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "7" Then
                    sBuchungsTyp = "F"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "8" Then
                    sBuchungsTyp = "Di"
                    grdResults(i, 5) = sVermerk
                End If
                grdResults(i, 3) = sBuchungsTyp
                ' Column 4 holds the year and column 1 the number; both are needed together to
                ' identify a booking, as LoadBuchung below shows.
                grdResults(i, 4) = rs.Fields("WJahr").Value
                i = i + 1
                rs.MoveNext()
            Loop


            ' Runs only when at least one row was read, and opens the booking in row 1, which is
            ' the newest because of the ORDER BY.
            LoadBuchung(grdResults(1, 1), grdResults(1, 4))

        End If
        rs.Close()
        ' One row is subtracted for the header: three bookings give Rows.Count 4 and the text "3
        ' Buchungen vorhanden", and an empty result gives "0 Buchungen vorhanden".
        lblGesamtSuche.Text = (grdResults.Rows.Count - 1) & " Buchungen vorhanden"
        ' Both docPersonen and docMaterial are set back to index 0 after every filter run, whether
        ' or not a booking was loaded.
        docPersonen.SelectedIndex = 0
        docMaterial.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Works like the substance filter handler, but reads the code from tscbowirkstoffgruppen,
    ''' where index 0 again means no restriction.
    ''' </summary>
    Private Sub BuchungenNachWirkstoffgruppenFilternToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuchungenNachWirkstoffgruppenFilternToolStripMenuItem.Click
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        Dim mdata As mytxtItem
        Dim sWirkstoff As String
        Dim sWabFilter As String = ""

        i = 1

        '----------------- Wiesenabschnitt als Filter
        If cboFilterWiesenab.SelectedIndex > 0 Then
            mdata = cboFilterWiesenab.SelectedItem
            sWabFilter = "AND (BuchungWiesenabschnitte.WiesenabschnittCode LIKE '" & Replace(mdata.mysData, "'", "''") & "')"
        End If
        '------------------ Wirkstoffgruppe Filter ---------------------------
        If tscbowirkstoffgruppen.ComboBox.SelectedIndex > 0 Then
            mdata = tscbowirkstoffgruppen.ComboBox.SelectedItem
            sWirkstoff = mdata.mysData
        Else
            sWirkstoff = ""
        End If

        Call ConFilterWirkstoffgruppen(sWirkstoff, sWabFilter)
    End Sub
    ''' <summary>
    ''' Same query, grid filling and first-row load as ConFilterWirkstoffe, with one extra join from
    ''' Wirkstoffe to Wirkstoffgruppe. A booking matches when any substance of any of its products
    ''' belongs to group scode.
    ''' </summary>
    Private Sub ConFilterWirkstoffgruppen(ByVal scode As String, ByVal strwab As String)
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        Dim strSQL As String = ""
        Dim sBuchungsTyp As String
        Dim sVermerk As String

        i = 1
        strSQL = ""
        sBuchungsTyp = ""
        sVermerk = ""

        grdResults.Rows.Count = 1

        If sAccess = 1 Then
            strSQL = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr AS Nr, first(Buchung.Vermerk) as Vermerk, Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode, Buchung.Konzentration"
        Else
            strSQL = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr AS Nr, Buchung.Vermerk, Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode, Buchung.Konzentration"
        End If

        ' Five opening brackets for the five INNER JOINs, one more than in ConFilterWirkstoffe
        ' because of the group table.
        strSQL = strSQL & " FROM (((((Buchung INNER JOIN"

        strSQL = strSQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        strSQL = strSQL & " MittelWirkstoffe ON BuchungMittel.Mittelcode = MittelWirkstoffe.MittelNr) INNER JOIN"
        strSQL = strSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        ' Links each substance to its group through WirkstoffgruppeCode, so that the WHERE clause
        ' can test the group code instead of the substance code.
        strSQL = strSQL & " Wirkstoffgruppe ON Wirkstoffe.WirkstoffgruppeCode = Wirkstoffgruppe.Code)"

        strSQL = strSQL & " INNER JOIN BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND "
        strSQL = strSQL & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr)"

        ' The "all" entry passes an empty code, for which the group condition is dropped.
        strSQL = strSQL & " WHERE (" & If(scode = "", "1 = 1", "Wirkstoffgruppe.Code = '" & Replace(scode, "'", "''") & "'") & ")" & strwab

        ' The extra group join multiplies rows further, and grouping on the booking columns still
        ' returns one row per booking.
        strSQL = strSQL & " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.BuchungsartCode, Buchung.Vermerk, Buchung.Wirtschaftsjahr, Buchung.Konzentration"

        If sAccess = 1 Then
            strSQL = strSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "')) "
        Else
            strSQL = strSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
        End If

        strSQL = strSQL & " ORDER BY Buchung.Buchungsdatum DESC, Buchung.Buchungsnr DESC"

        rs.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        'Prüfen ob Daten vorhanden sind
        If (Not rs.EOF And Not rs.BOF) Then
            Do While Not rs.EOF


                If IstNull(rs.Fields("Vermerk").Value) = "" Then
                    sVermerk = ""
                Else
                    sVermerk = rs.Fields("Vermerk").Value
                End If

                grdResults.AddItem("")
                grdResults(i, 0) = rs.Fields("BCode").Value
                grdResults(i, 1) = rs.Fields("Nr").Value
                grdResults(i, 2) = rs.Fields("Datum").Value
                If rs.Fields("BuchungsartCode").Value = "1" Then
                    sBuchungsTyp = "P"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "2" Then
                    sBuchungsTyp = "B"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "3" Then
                    sBuchungsTyp = "A"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "4" Then
                    sBuchungsTyp = "E"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "5" Then
                    sBuchungsTyp = "D"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "6" Then
                    sBuchungsTyp = "H"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "7" Then
                    sBuchungsTyp = "F"
                    grdResults(i, 5) = sVermerk
                ElseIf rs.Fields("BuchungsartCode").Value = "8" Then
                    sBuchungsTyp = "Di"
                    grdResults(i, 5) = sVermerk
                End If
                grdResults(i, 3) = sBuchungsTyp
                grdResults(i, 4) = rs.Fields("WJahr").Value
                i = i + 1
                rs.MoveNext()
            Loop

            ' Loads the newest hit, exactly as in the substance filter.
            LoadBuchung(grdResults(1, 1), grdResults(1, 4))

        End If
        rs.Close()
        ' Rows.Count - 1 is the number of bookings found, because row 0 is the header.
        lblGesamtSuche.Text = (grdResults.Rows.Count - 1) & " Buchungen vorhanden"
        docPersonen.SelectedIndex = 0
        docMaterial.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The new-booking menu entries differ only in the second argument they pass to NeueBuchung.
    ''' </summary>
    Private Sub PflanzenschutzToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PflanzenschutzToolStripMenuItem.Click
        NeueBuchung(True, 2)
    End Sub

    Private Sub DüngungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DüngungToolStripMenuItem.Click
        NeueBuchung(True, 5)
    End Sub

    Private Sub BlattdüngungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlattdüngungToolStripMenuItem.Click
        NeueBuchung(True, 2)
    End Sub

    Private Sub HerbizidToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HerbizidToolStripMenuItem.Click
        NeueBuchung(True, 6)
    End Sub
    ''' <summary>
    ''' Inserts the standard booking chosen in tconcbobuchungstandard. Index 0 and an empty code
    ''' both count as no choice and only produce a message.
    ''' </summary>
    Private Sub VorlageLadenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VorlageLadenToolStripMenuItem.Click
        Dim scode As String = ""
        Dim mdata As mytxtItem
        If tconcbobuchungstandard.ComboBox.SelectedIndex > 0 Then
            mdata = tconcbobuchungstandard.ComboBox.SelectedItem
            scode = mdata.mysData
        Else
            scode = ""
        End If

        If scode = "" Then
            MsgBox("Es wurde keine Standardbuchung ausgewählt !", MsgBoxStyle.Information, "Auswahl")
        Else
            ' The code from the selected mytxtItem is passed with an empty second argument.
            Call StandardInsert(scode, "")
        End If
    End Sub
End Class
