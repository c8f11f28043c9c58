' Event handlers on a maintenance-plan form for two kinds of equipment: a sprayer and a herbicide
' device. Saving a herbicide plan writes one header row in wartungsplan, keyed by code and
' business year (nWirtschaftsJahr). It then replaces that plan's checkpoint and repair rows by
' deleting them and re-inserting them from the two grids. Printing and preview bind a reader from
' InitDataReader to a List & Label object and pick the report file from lblverband, which the save
' handler fills. While the sprayer report runs, the new-page event fills report variables from a
' query and from sprayer grid rows 1 to 13.
Imports System.Drawing.Printing
Imports ADODB
Imports System.Management
Imports C1.Win.C1FlexGrid
Imports evrilix.ListLabel13
Imports evrilix.ListLabel13.DataProviders
Partial Public Class frmWartungsplan
    Inherits System.Windows.Forms.Form

#Region "Funktionen Spruehgerät"

    ''' <summary>
    ''' Runs at each new report page. The query joins plan, company, machine and checkpoint rows for
    ''' the sprayer code and the current year. The header variables come from the first row only.
    ''' The checkpoint variables are read from the grid rather than from the query, so unsaved grid
    ''' edits also appear in the report.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(sender As System.Object, e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage
        Dim rs As New ADODB.Recordset
        Dim i As Integer
        Dim sSQL As String = ""
        Dim sListe As String
        sListe = lblSpruehCode.Text
        i = 0

        sSQL = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Art, Wartungsplan.Kaufjahr, Wartungsplan.Baujahr, Wartungsplan.Ergebnis,"
        sSQL = sSQL & " Wartungsplan.Spruehertest, Betriebe.Firma, Maschinen.Bezeichnung, WartungsplanPunkte.Kontrollpunkt, WartungsplanPunkte.Kontrolldatum,"
        sSQL = sSQL & " WartungsplanPunkte.Zeile"
        sSQL = sSQL & " FROM (((Wartungsplan INNER JOIN"
        sSQL = sSQL & " Betriebe ON Wartungsplan.Betrieb = Betriebe.Code) INNER JOIN"
        sSQL = sSQL & " Maschinen ON Wartungsplan.Bezeichnung = Maschinen.Code) INNER JOIN"
        sSQL = sSQL & " WartungsplanPunkte ON Wartungsplan.Code = WartungsplanPunkte.Code AND Wartungsplan.Wirtschaftsjahr = WartungsplanPunkte.Wirtschaftsjahr)"

        ' Doubling apostrophes keeps a code that contains a quote inside the string literal. The
        ' year is inserted unquoted as a number.
        sSQL = sSQL & " WHERE (Wartungsplan.Code = '" & Replace(sListe, "'", "''") & "') AND (Wartungsplan.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sSQL = sSQL & " ORDER BY WartungsplanPunkte.Zeile"

        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' If no plan row exists, the header variables are not added at all and the report gets
        ' only the checkpoint variables.
        If Not rs.EOF And Not rs.BOF Then

            LL.Variables.Add("Wirtschaftsjahr", nWirtschaftsJahr, LlFieldType.Text)
            LL.Variables.Add("Kaufjahr", rs.Fields("Kaufjahr").Value, LlFieldType.Text)
            LL.Variables.Add("Baujahr", rs.Fields("Baujahr").Value, LlFieldType.Text)
            LL.Variables.Add("Ergebnis", rs.Fields("Ergebnis").Value, LlFieldType.Text)
            LL.Variables.Add("Spruehertest", rs.Fields("Spruehertest").Value, LlFieldType.Text)
            LL.Variables.Add("Sprueher", rs.Fields("bezeichnung").Value, LlFieldType.Text)
            LL.Variables.Add("Betrieb", rs.Fields("firma").Value, LlFieldType.Text)


        End If

        rs.Close()

        ' Variable index n maps to grid row n+1: Kontrollpunkt0 is row 1, column 1, and
        ' Kontrolldatum0 is row 1, column 3. Kontrolldatum12 is row 13, so the grid needs at least
        ' 14 rows, counting header row 0.
        LL.Variables.Add("Kontrollpunkt0", grdMainSpruehgeraet(1, 1), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum0", grdMainSpruehgeraet(1, 3), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt1", grdMainSpruehgeraet(2, 1), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum1", grdMainSpruehgeraet(2, 3), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt2", grdMainSpruehgeraet(3, 1), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum2", grdMainSpruehgeraet(3, 3), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt3", grdMainSpruehgeraet(4, 1), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum3", grdMainSpruehgeraet(4, 3), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt4", grdMainSpruehgeraet(5, 1), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum4", grdMainSpruehgeraet(5, 3), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt5", grdMainSpruehgeraet(6, 1), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum5", grdMainSpruehgeraet(6, 3), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt6", grdMainSpruehgeraet(7, 1), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum6", grdMainSpruehgeraet(7, 3), LlFieldType.Text)
        ' From row 8 on, the values pass through IstNull before they reach the report. Rows 1 to 7
        ' are passed as they are.
        LL.Variables.Add("Kontrollpunkt7", IstNull(grdMainSpruehgeraet(8, 1)), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum7", IstNull(grdMainSpruehgeraet(8, 3)), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt8", IstNull(grdMainSpruehgeraet(9, 1)), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum8", IstNull(grdMainSpruehgeraet(9, 3)), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt9", IstNull(grdMainSpruehgeraet(10, 1)), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum9", IstNull(grdMainSpruehgeraet(10, 3)), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt10", IstNull(grdMainSpruehgeraet(11, 1)), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum10", IstNull(grdMainSpruehgeraet(11, 3)), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt11", IstNull(grdMainSpruehgeraet(12, 1)), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum11", IstNull(grdMainSpruehgeraet(12, 3)), LlFieldType.Text)
        LL.Variables.Add("Kontrollpunkt12", IstNull(grdMainSpruehgeraet(13, 1)), LlFieldType.Text)
        LL.Variables.Add("Kontrolldatum12", IstNull(grdMainSpruehgeraet(13, 3)), LlFieldType.Text)


    End Sub


    ''' <summary>
    ''' Starting a new plan gives it a fresh GUID code, so the next save inserts a header row
    ''' instead of finding an existing one.
    ''' </summary>
    Private Sub cmdAddHerbizidgeraet_Click(sender As Object, e As EventArgs) Handles cmdAddHerbizidgeraet.Click
        clearfieldsHerbizid()
        lblHerbizidCode.Text = CreateGUID()

        panherbizid.Enabled = True
        fWartungsplan.Text = "Wartungsplan - Herbizidgerät"
    End Sub

    ''' <summary>
    ''' Checks that a company and a device are selected, and exits with a message if either is
    ''' missing. It looks up the company's association and writes the header row, then rewrites the
    ''' checkpoint and repair rows, all under the same code and year.
    ''' </summary>
    Private Sub cmdSaveHerbizidgeraet_Click(sender As Object, e As EventArgs) Handles cmdSaveHerbizidgeraet.Click
        Dim rs As New ADODB.Recordset
        Dim i As Integer
        i = 0
        Dim sZeile As String = ""
        Dim txtItem As mytxtItem
        Dim sBetrieb, sSQL, sVerband, sBezeichnung As String
        sSQL = ""
        sBetrieb = ""
        sVerband = ""
        sBezeichnung = ""

        ' A blank code would make the header, checkpoint and repair rows share an empty key, so
        ' one is generated here.
        If lblHerbizidCode.Text = "" Then
            lblHerbizidCode.Text = CreateGUID()
        End If

        If cboBetriebHerbizid.SelectedIndex > -1 Then
            ' The selected combo item carries the stored key in mysData. That key, not the
            ' displayed text, is written to Betrieb.
            txtItem = cboBetriebHerbizid.SelectedItem
            sBetrieb = txtItem.mysData
        Else
            MsgBox("Bitte wählen Sie vor dem Speichern einen Betrieb aus !", MsgBoxStyle.Critical, "Auswahl")
            Exit Sub
        End If

        If cboMaschineHerbizid.SelectedIndex > -1 Then
            txtItem = cboMaschineHerbizid.SelectedItem
            sBezeichnung = txtItem.mysData
        Else
            MsgBox("Bitte wählen Sie vor dem Speichern ein Herbizidgerät aus !", MsgBoxStyle.Critical, "Auswahl")
            Exit Sub
        End If

        sSQL = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Code = '" & Replace(sBetrieb, "'", "''") & "')"
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' The inner join returns nothing when the company has no matching marketing row. sVerband
        ' then stays empty, and later printing falls back to the non-GARVIVO report.
        If Not rs.EOF And Not rs.BOF Then
            sVerband = IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()
        lblverband.Text = sVerband

        ' An existing row with this code and year is overwritten, otherwise a new one is added.
        rs.Open("select * from wartungsplan where code = '" & Replace(lblHerbizidCode.Text, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' If any field assignment or the update fails, the pending edit is cancelled and the
        ' recordset closed before rethrowing. Checkpoints and repairs are then left unchanged.
        Try
            If rs.EOF And rs.BOF Then
                rs.AddNew()
            End If

            rs.Fields("Code").Value = lblHerbizidCode.Text
            rs.Fields("Baujahr").Value = txtBaujahrHerbizid.Text
            rs.Fields("Kaufjahr").Value = txtKaufjahrHerbizid.Text
            rs.Fields("Ergebnis").Value = txtErgebnisHerbizid.Text
            rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
            ' "HE" marks the row as a herbicide-device plan.
            rs.Fields("Art").Value = "HE"
            rs.Fields("Betrieb").Value = sBetrieb
            rs.Fields("Bezeichnung").Value = sBezeichnung
            rs.Fields("Verband").Value = sVerband
            rs.Update()
        Catch
            If rs.EditMode <> EditModeEnum.adEditNone Then rs.CancelUpdate()
            rs.Close()
            Throw
        End Try
        rs.Close()

        ' Checkpoints are replaced only when checkgrd accepts the grid. Otherwise the previously
        ' stored checkpoint rows for this code and year stay as they were.
        If checkgrd(grdMainHerbizid, 2) = True Then
            conn.Execute("Delete from wartungsplanpunkte where code = '" & Replace(lblHerbizidCode.Text, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr)
            ' This unfiltered recordset is opened only to append rows with AddNew.
            rs.Open("Select * from wartungsplanpunkte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

            For i = 1 To grdMainHerbizid.Rows.Count - 1
                ' Rows with no date in column 3 are not stored. Because Zeile keeps the grid row
                ' number, the stored line numbers can have gaps.
                If IstNullD(grdMainHerbizid(i, 3)) = "" Then

                Else
                    rs.AddNew()
                    rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
                    rs.Fields("Code").Value = lblHerbizidCode.Text
                    rs.Fields("Kontrollpunkt").Value = grdMainHerbizid(i, 1)
                    rs.Fields("Kontrolldatum").Value = grdMainHerbizid(i, 3)

                    ' Single-digit row numbers are padded so that text ordering by Zeile matches
                    ' grid order. For example, row 3 becomes "03" and sorts before "12"; unpadded,
                    ' "3" would sort after "12".
                    sZeile = CStr(i)
                    If sZeile.Length <= 1 Then
                        rs.Fields("Zeile").Value = "0" + sZeile
                    Else
                        rs.Fields("Zeile").Value = sZeile
                    End If

                    rs.Update()
                End If

            Next
            rs.Close()

        End If
        'Subgrid
        conn.Execute("Delete from wartungsplanreparaturen where code = '" & Replace(lblHerbizidCode.Text, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr)
        rs.Open("Select * from wartungsplanreparaturen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' Every repair row is written, including blank ones, so the stored list matches the grid
        ' row for row. Unlike the checkpoints, zeile is stored as the plain integer.
        For i = 1 To grdSubHerbizid.Rows.Count - 1

            rs.AddNew()
            rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
            rs.Fields("Code").Value = lblHerbizidCode.Text
            If grdSubHerbizid(i, 1) = "" Then
                ' A blank repair description is stored as "Kein Eintrag" instead of an empty
                ' value.
                rs.Fields("Reparatur").Value = "Kein Eintrag"
            Else
                rs.Fields("Reparatur").Value = grdSubHerbizid(i, 1)
            End If

            rs.Fields("werkstatt").Value = grdSubHerbizid(i, 2)
            rs.Fields("zeile").Value = i
            rs.Update()
        Next
        rs.Close()
        fWartungsplan.Text = "Wartungsplan Herbizidgerät - Speichern erfolgreich"
    End Sub

    ''' <summary>
    ''' After OK is confirmed, it removes the header, checkpoint and repair rows for this code and
    ''' year. It then clears the form and reruns the search so the deleted plan leaves the result
    ''' list.
    ''' </summary>
    Private Sub cmdDelHerbizidgeraet_Click(sender As Object, e As EventArgs) Handles cmdDelHerbizidgeraet.Click
        If MsgBox("Wollen Sie den Wartungsplan wirklich löschen ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Wartungsplan löschen") = MsgBoxResult.Ok Then
            conn.Execute("Delete from wartungsplan where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblHerbizidCode.Text, "'", "''") & "'")
            conn.Execute("Delete from wartungsplanpunkte where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblHerbizidCode.Text, "'", "''") & "'")
            conn.Execute("Delete from wartungsplanreparaturen where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblHerbizidCode.Text, "'", "''") & "'")

            clearfieldsHerbizid()
            FindHerbizidResults()
            fWartungsplan.Text = "Wartungspläne"
        End If
    End Sub


    ''' <summary>
    ''' Fills date column 3 of sprayer rows 1 to 13 with the chosen date. These are the same 13 rows
    ''' that the new-page handler reads.
    ''' </summary>
    Private Sub cmdAutoInsert_Click(sender As System.Object, e As System.EventArgs) Handles cmdAutoInsert.Click
        Dim i As Integer = 1
        For i = 1 To 13
            grdMainSpruehgeraet(i, 3) = dtAusfuellen.Text
        Next
    End Sub


    ''' <summary>
    ''' Prints the sprayer plan straight to the printer (Normal mode, not preview). List &amp; Label
    ''' errors are shown as information, and the reader is closed in every case.
    ''' </summary>
    Private Sub cmdPrintSpruehgeraet_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintSpruehgeraet.Click

        Dim sListe As String = lblSpruehCode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            ' The data binding uses the sprayer code. The report file depends on whether the
            ' association is "GARVIVO".
            rdr = InitDataReader(sListe)
            LL.SetDataBinding(rdr)

            ' The exact text "GARVIVO" selects the association-specific layout. Any other value,
            ' including an empty one, uses the default file.
            If lblverband.Text = "GARVIVO" Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\WartungsplanSpruehgeraet_garvivo.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
            Else
                LL.Print(0, LlProject.List, sAppPath & "\reports\WartungsplanSpruehgeraet_vog.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
            End If

        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Appends an empty repair row with a delete image in column 3. It then moves focus to column 1
    ''' of the new row so the user can type the repair at once.
    ''' </summary>
    Private Sub cmdAddHerbizidReparatur_Click(sender As Object, e As EventArgs) Handles cmdAddHerbizidReparatur.Click
        grdSubHerbizid.AddItem("")
        grdSubHerbizid.SetCellImage(grdSubHerbizid.Rows.Count - 1, 3, picDelete.Image)

        grdSubHerbizid.Focus()
        grdSubHerbizid.Select(grdSubHerbizid.Rows.Count - 1, 1)


    End Sub

    ''' <summary>
    ''' The herbicide grid is filled for rows 1 to 10 only, unlike the 13 rows filled on the sprayer
    ''' grid.
    ''' </summary>
    Private Sub cmdAutoinsertHerbizid_Click(sender As Object, e As EventArgs) Handles cmdAutoinsertHerbizid.Click
        Dim i As Integer = 1
        For i = 1 To 10
            grdMainHerbizid(i, 3) = dtAusfuellenHerbizid.Text
        Next
    End Sub

    Private Sub cmdFindHerbizid_Click(sender As Object, e As EventArgs) Handles cmdFindHerbizid.Click
        FindHerbizidResults()
    End Sub

    ''' <summary>
    ''' Opens a screen preview of the herbicide plan through the separate LLHerbizid object. Its
    ''' file choice and error handling match the sprayer print.
    ''' </summary>
    Private Sub cmdPreviewHerbizid_Click(sender As Object, e As EventArgs) Handles cmdPreviewHerbizid.Click
        Dim sListe As String = lblHerbizidCode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = InitDataReader(sListe)
            LLHerbizid.SetDataBinding(rdr)

            If lblverband.Text = "GARVIVO" Then
                LLHerbizid.Print(0, LlProject.List, sAppPath & "\reports\WartungsplanHerbizidgeraet_garvivo.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Wartungsplan Herbizidgerät", False, "")
            Else
                LLHerbizid.Print(0, LlProject.List, sAppPath & "\reports\WartungsplanHerbizidgeraet_vog.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Wartungsplan Herbizidgerät", False, "")
            End If
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub


#End Region


End Class
