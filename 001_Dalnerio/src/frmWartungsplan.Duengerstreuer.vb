' Handles the fertiliser-spreader maintenance plan on this form, plus report support for the
' herbicide sprayer. A spreader plan is saved as a header row, its check points and its repairs in
' the wartungsplan, wartungsplanpunkte and wartungsplanreparaturen tables. The same plan can be
' deleted, or designed, previewed and printed as a report. Every table is keyed by the plan code
' together with DalnerioMod.nWirtschaftsJahr, so the code label (lblduengercode or
' lblHerbizidCode) is the state that ties saving, deleting and reporting together. Saving also
' sets lblverband, which the report handlers read afterwards to pick one of two layout files, so
' the layout depends on that label's value when a report is opened.
Imports Dalnerio.DalnerioMod
Imports System.Data.SqlClient
Imports C1.Win.C1Command

Partial Public Class frmWartungsplan
    Inherits System.Windows.Forms.Form
#Region " Windows Form-Designer generierter Code "

#End Region

    ''' <summary>
    ''' Raised by the report component when it defines a new page. It loads the plan joined with its
    ''' farm, machine and check points for the code in lblHerbizidCode and the current year, and
    ''' registers the header values as report variables. It then registers ten check point and date
    ''' pairs, which are read straight from the grid, not from the query rows.
    ''' </summary>
    Private Sub LLHerbizid_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LLHerbizid.AutoDefineNewPage

        With LLHerbizid
            Dim temprst As ADODB.Recordset = New ADODB.Recordset
            Dim mysql As String = ""
            Dim strCode As String
            Dim nLfdNummer As Integer

            strCode = lblHerbizidCode.Text
            nLfdNummer = 0

            mysql = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Art, Wartungsplan.Kaufjahr, Wartungsplan.Baujahr, Wartungsplan.Ergebnis,"
            mysql = mysql & " Wartungsplan.Spruehertest, Betriebe.Firma, Maschinen.Bezeichnung, WartungsplanPunkte.Kontrollpunkt, WartungsplanPunkte.Kontrolldatum,"
            mysql = mysql & " WartungsplanPunkte.Zeile"
            mysql = mysql & " FROM (((Wartungsplan INNER JOIN"
            mysql = mysql & " Betriebe ON Wartungsplan.Betrieb = Betriebe.Code) INNER JOIN"
            mysql = mysql & " Maschinen ON Wartungsplan.Bezeichnung = Maschinen.Code) INNER JOIN"
            mysql = mysql & " WartungsplanPunkte ON Wartungsplan.Code = WartungsplanPunkte.Code AND Wartungsplan.Wirtschaftsjahr = WartungsplanPunkte.Wirtschaftsjahr)"
            mysql = mysql & " WHERE (Wartungsplan.Code = '" & Replace(strCode, "'", "''") & "') AND (Wartungsplan.Wirtschaftsjahr = " & DalnerioMod.nWirtschaftsJahr & ")"
            mysql = mysql & " ORDER BY WartungsplanPunkte.Zeile"

            temprst.Open(mysql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            ' The query returns one row per check point, but only the first row is read, because
            ' the header columns repeat on every row. If nothing matches, none of these six
            ' variables are registered.
            If Not temprst.EOF And Not temprst.BOF Then
                .Variables.Add("Wirtschaftsjahr", DalnerioMod.nWirtschaftsJahr)
                .Variables.Add("Kaufjahr", temprst.Fields("Kaufjahr").Value)
                .Variables.Add("Baujahr", temprst.Fields("Baujahr").Value)
                .Variables.Add("Ergebnis", temprst.Fields("Ergebnis").Value)
                .Variables.Add("Sprueher", temprst.Fields("bezeichnung").Value)
                .Variables.Add("Betrieb", temprst.Fields("firma").Value)

            End If

            temprst.Close()
            ' Check point n comes from grid row n+1: Kontrollpunkt0 is row 1, column 1, and
            ' Kontrolldatum0 is row 1, column 3. Rows 8 to 10 are passed through IstNull, while
            ' rows 1 to 7 are passed exactly as the grid holds them.
            .Variables.Add("Kontrollpunkt0", grdMainHerbizid.Item(1, 1))
            .Variables.Add("Kontrolldatum0", grdMainHerbizid.Item(1, 3))
            .Variables.Add("Kontrollpunkt1", grdMainHerbizid.Item(2, 1))
            .Variables.Add("Kontrolldatum1", grdMainHerbizid.Item(2, 3))
            .Variables.Add("Kontrollpunkt2", grdMainHerbizid.Item(3, 1))
            .Variables.Add("Kontrolldatum2", grdMainHerbizid.Item(3, 3))
            .Variables.Add("Kontrollpunkt3", grdMainHerbizid.Item(4, 1))
            .Variables.Add("Kontrolldatum3", grdMainHerbizid.Item(4, 3))
            .Variables.Add("Kontrollpunkt4", grdMainHerbizid.Item(5, 1))
            .Variables.Add("Kontrolldatum4", grdMainHerbizid.Item(5, 3))
            .Variables.Add("Kontrollpunkt5", grdMainHerbizid.Item(6, 1))
            .Variables.Add("Kontrolldatum5", grdMainHerbizid.Item(6, 3))
            .Variables.Add("Kontrollpunkt6", grdMainHerbizid.Item(7, 1))
            .Variables.Add("Kontrolldatum6", grdMainHerbizid.Item(7, 3))
            .Variables.Add("Kontrollpunkt7", IstNull(grdMainHerbizid.Item(8, 1)))
            .Variables.Add("Kontrolldatum7", IstNull(grdMainHerbizid.Item(8, 3)))
            .Variables.Add("Kontrollpunkt8", IstNull(grdMainHerbizid.Item(9, 1)))
            .Variables.Add("Kontrolldatum8", IstNull(grdMainHerbizid.Item(9, 3)))
            .Variables.Add("Kontrollpunkt9", IstNull(grdMainHerbizid.Item(10, 1)))
            .Variables.Add("Kontrolldatum9", IstNull(grdMainHerbizid.Item(10, 3)))

        End With


    End Sub

    ''' <summary>
    ''' Opens the report designer for the herbicide layout, with the component bound to a data
    ''' reader that InitDataReader builds for the current plan code. Only exceptions from the report
    ''' component are caught and shown as information; any other exception propagates after the
    ''' Finally block runs.
    ''' </summary>
    Private Sub cmdDesignHerbizid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignHerbizid.Click

        Dim myCode As String
        myCode = Me.lblHerbizidCode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            With LLHerbizid
                rdr = InitDataReader(myCode)
                .SetDataBinding(rdr)
                ' Only the exact text "GARVIVO" selects the _garvivo layout. Any other value, including
                ' empty, uses _vog.
                If lblverband.Text = "GARVIVO" Then
                    .Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\wartungsplanHerbizidgeraet_garvivo.lst", False)
                Else
                    .Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\wartungsplanHerbizidgeraet_vog.lst", False)
                End If
            End With
        Catch e1 As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & e1.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The reader is closed here so that it is released even when SetDataBinding or Design
            ' throws.
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Each double-click on the result label flips whether the design button is shown.
    ''' </summary>
    Private Sub lblErgebnisHerbizid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lblErgebnisHerbizid.DoubleClick
        If cmdDesignHerbizid.Visible = False Then
            cmdDesignHerbizid.Visible = True
        ElseIf cmdDesignHerbizid.Visible = True Then
            cmdDesignHerbizid.Visible = False
        End If

    End Sub

    Private Sub grdResultsHerbizidgeraet_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResultsHerbizidgeraet.AfterRowColChange

        ' Row 0 is the grid's header row, so only a selected data row loads a plan. The values in
        ' columns 0 and 1 of that row are passed to LoadBuchungHerbizid.
        If grdResultsHerbizidgeraet.Row > 0 Then
            LoadBuchungHerbizid(grdResultsHerbizidgeraet.Item(grdResultsHerbizidgeraet.Row, 0), grdResultsHerbizidgeraet.Item(grdResultsHerbizidgeraet.Row, 1))
        End If

    End Sub

    ''' <summary>
    ''' Same toggle as for the herbicide label, but for the spreader's design button.
    ''' </summary>
    Private Sub lblErgebnisDuenger_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lblErgebnisDuenger.DoubleClick
        If cmdDesignDuenger.Visible = False Then
            cmdDesignDuenger.Visible = True
        ElseIf cmdDesignDuenger.Visible = True Then
            cmdDesignDuenger.Visible = False
        End If
    End Sub

    Private Sub grdResultsDuengerstreuer_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResultsDuengerstreuer.AfterRowColChange
        ' Same rule as the herbicide grid: header row 0 is ignored, and columns 0 and 1 of the
        ' selected row go to LoadBuchungDuenger.
        If grdResultsDuengerstreuer.Row > 0 Then
            LoadBuchungDuenger(grdResultsDuengerstreuer.Item(grdResultsDuengerstreuer.Row, 0), grdResultsDuengerstreuer.Item(grdResultsDuengerstreuer.Row, 1))
        End If
    End Sub

    Private Sub cmdFindDuengerstreuer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindDuengerstreuer.Click
        FindDuengerResults()
    End Sub

    Private Sub cmdAddDuengerstreuer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDuengerstreuer.Click
        ' A fresh GUID code means the next save finds no header row for this code and year, so it
        ' inserts a new plan instead of overwriting an existing one.
        clearfieldsDuenger()
        Me.lblduengercode.Text = DalnerioMod.CreateGUID
        panduenger.Enabled = True
        DalnerioMod.fWartungsplan.Text = "Wartungsplan - Düngerstreuer"
    End Sub

    ''' <summary>
    ''' Saves the spreader plan in three steps: the header row (inserted or updated), the check
    ''' points (deleted and re-inserted, only when checkgrd passes), and the repairs (deleted and
    ''' re-inserted every time). A farm and a spreader must both be selected, otherwise the handler
    ''' returns before any database access.
    ''' </summary>
    Private Sub cmdSaveDuengerstreuer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDuengerstreuer.Click

        Dim RecordCount As Integer = 0
        Dim temprst As ADODB.Recordset = New ADODB.Recordset
        Dim mysql As String = ""
        Dim MaschinenBetrieb As String = ""
        Dim MaschinenVermarktung As String = ""
        Dim myMaschine As String = ""
        Dim myVerband As String = ""
        Dim RowCouner As Integer
        Dim txtItem As mytxtItem
        Dim RowString As String = ""
        '
        If Me.lblduengercode.Text = "" Then Me.lblduengercode.Text = DalnerioMod.CreateGUID
        '
        If cboBetriebDuenger.SelectedIndex > -1 Then
            ' The combo items are mytxtItem objects; their mysData value is what gets stored in
            ' Betrieb, not the displayed text.
            txtItem = CType(cboBetriebDuenger.SelectedItem, mytxtItem)
            MaschinenBetrieb = txtItem.mysData
        Else
            MsgBox("Bitte wählen Sie vor dem Speichern einen Betrieb aus !", MsgBoxStyle.Critical, "Auswahl")
            Exit Sub
        End If
        '
        If cboMaschineDuenger.SelectedIndex > -1 Then
            txtItem = CType(Me.cboMaschineDuenger.SelectedItem, mytxtItem)
            myMaschine = txtItem.mysData
        Else
            MsgBox("Bitte wählen Sie vor dem Speichern einen Düngerstreuer aus !", MsgBoxStyle.Critical, "Auswahl")
            Exit Sub
        End If
        '
        mysql = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        mysql = mysql & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        mysql = mysql & " WHERE (Betriebe.Code = '" & Replace(MaschinenBetrieb, "'", "''") & "')"

        ' Verband comes from the farm's marketing operation. If no row matches, myVerband stays
        ' empty and lblverband is set empty as well.
        temprst.Open(mysql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not temprst.EOF And Not temprst.BOF Then
            myVerband = DalnerioMod.IstNull(temprst.Fields("Verband").Value)
        End If
        temprst.Close()
        ' lblverband decides whether the _garvivo or the _vog report layout is used later.
        lblverband.Text = myVerband

        'Header speichern
        temprst.Open("select * from wartungsplan where code = '" & Replace(lblduengercode.Text, "'", "''") & "' and wirtschaftsjahr = " & DalnerioMod.nWirtschaftsJahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        Try
            ' EOF and BOF both true means no header exists yet for this code and year, so a new
            ' record is added. Otherwise the first matching row is edited in place.
            If temprst.EOF And temprst.BOF Then
                temprst.AddNew()
            End If

            temprst.Fields("Code").Value = lblduengercode.Text
            temprst.Fields("Baujahr").Value = txtBaujahrDuenger.Text
            temprst.Fields("Kaufjahr").Value = txtKaufjahrDuenger.Text
            temprst.Fields("Ergebnis").Value = txtErgebnisDuenger.Text
            temprst.Fields("Wirtschaftsjahr").Value = DalnerioMod.nWirtschaftsJahr
            ' "DU" marks the header row as a fertiliser-spreader plan in the shared wartungsplan
            ' table.
            temprst.Fields("Art").Value = "DU" 'Düngerstreuer
            temprst.Fields("Betrieb").Value = MaschinenBetrieb
            temprst.Fields("Bezeichnung").Value = myMaschine

            temprst.Fields("Verband").Value = myVerband
            temprst.Update()
        Catch
            ' A pending AddNew or edit is cancelled so the recordset can close, and then the
            ' exception is rethrown, so the check point and repair steps below do not run.
            If temprst.EditMode <> ADODB.EditModeEnum.adEditNone Then temprst.CancelUpdate()
            temprst.Close()
            Throw
        End Try
        temprst.Close()

        ' When checkgrd returns False, this whole block is skipped and the check points already
        ' stored for this code and year stay unchanged.
        If checkgrd(Me.grdMainDuenger, 2) = True Then
            ' Deleting first and then re-inserting makes the stored check points mirror the grid,
            ' so a point cleared in the grid also disappears from the table.
            conn.Execute("Delete from wartungsplanpunkte where code = '" & Replace(Me.lblduengercode.Text, "'", "''") & "' and wirtschaftsjahr = " & DalnerioMod.nWirtschaftsJahr)
            ' The table is opened only as a target for AddNew; its existing rows are not read.
            temprst.Open("Select * from wartungsplanpunkte", DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            ' The loop starts at 1 because row 0 is the grid header.
            For RowCouner = 1 To Me.grdMainDuenger.Rows.Count - 1

                ' A row with no date in column 3 is not saved, so a check point only counts as
                ' recorded once it has a date.
                If IstNullD(Me.grdMainDuenger.Item(RowCouner, 3)) = "" Then
                Else
                    temprst.AddNew()
                    temprst.Fields("Wirtschaftsjahr").Value = DalnerioMod.nWirtschaftsJahr
                    temprst.Fields("Code").Value = Me.lblduengercode.Text
                    temprst.Fields("Kontrollpunkt").Value = Me.grdMainDuenger.Item(RowCouner, 1)
                    temprst.Fields("Kontrolldatum").Value = Me.grdMainDuenger.Item(RowCouner, 3)
                    ' Zeile gets a leading zero for one-digit rows: row 3 is stored as "03" and
                    ' row 12 as "12". Compared as text, "03" therefore sorts before "12", which
                    ' keeps the ORDER BY Zeile used for the report in grid order for up to 99
                    ' rows.
                    RowString = CStr(RowCouner)
                    If RowString.Length <= 1 Then
                        temprst.Fields("Zeile").Value = "0" & RowString
                    Else
                        temprst.Fields("Zeile").Value = RowString
                    End If
                    temprst.Update()
                End If
            Next

            temprst.Close()
        End If



        '
        'Reparaturen Speichern
        conn.Execute("Delete from wartungsplanreparaturen where code = '" & Replace(Me.lblduengercode.Text, "'", "''") & "' and wirtschaftsjahr = " & DalnerioMod.nWirtschaftsJahr)
        temprst.Open("Select * from wartungsplanreparaturen", DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' Unlike the check points, the repairs were deleted without any grid check, and every data
        ' row of grdSubDuenger is written back. A row whose repair text is empty is stored as
        ' "Kein Eintrag" rather than skipped.
        For RowCouner = 1 To Me.grdSubDuenger.Rows.Count - 1
            temprst.AddNew()
            temprst.Fields("Wirtschaftsjahr").Value = DalnerioMod.nWirtschaftsJahr
            temprst.Fields("Code").Value = Me.lblduengercode.Text
            If Me.grdSubDuenger.Item(RowCouner, 1) = "" Then
                temprst.Fields("Reparatur").Value = "Kein Eintrag"
            Else
                temprst.Fields("Reparatur").Value = Me.grdSubDuenger.Item(RowCouner, 1)
            End If
            temprst.Fields("werkstatt").Value = grdSubDuenger.Item(RowCouner, 2)
            temprst.Update()
        Next

        temprst.Close()

        ' This status text is reached only when none of the three steps above threw.
        DalnerioMod.fWartungsplan.Text = "Wartungsplan Düngerstreuer - Speichern erfolgreich"


    End Sub

    ''' <summary>
    ''' After confirmation, removes the header, the check points and the repairs for this code in
    ''' the current year only; rows for the same code in other years stay. The form is then cleared
    ''' and the result list reloaded.
    ''' </summary>
    Private Sub cmdDelDuengerstreuer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelDuengerstreuer.Click
        If MsgBox("Wollen Sie den Wartungsplan wirklich löschen ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Wartungsplan löschen") = MsgBoxResult.Ok Then
            conn.Execute("Delete from wartungsplan where wirtschaftsjahr = " & DalnerioMod.nWirtschaftsJahr & " and code = '" & Replace(lblduengercode.Text, "'", "''") & "'")
            conn.Execute("Delete from wartungsplanpunkte where wirtschaftsjahr = " & DalnerioMod.nWirtschaftsJahr & " and code = '" & Replace(lblduengercode.Text, "'", "''") & "'")
            conn.Execute("Delete from wartungsplanreparaturen where wirtschaftsjahr = " & DalnerioMod.nWirtschaftsJahr & " and code = '" & Replace(lblduengercode.Text, "'", "''") & "'")
            clearfieldsDuenger()
            FindDuengerResults()
            DalnerioMod.fWartungsplan.Text = "Wartungspläne"
        End If
    End Sub

    ''' <summary>
    ''' Copies the date picker's text into the date column of grid rows 1 to 9. Because the save
    ''' handler only stores rows that have a date, this marks those nine check points to be saved;
    ''' any rows after row 9 are left unchanged.
    ''' </summary>
    Private Sub cmdAutoinsertDuenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoinsertDuenger.Click
        Dim RowCouner As Integer = 1
        'Kontrollattribute kopieren
        For RowCouner = 1 To 9
            With grdMainDuenger
                .Item(RowCouner, 3) = dtAusfuellenDuenger.Text
            End With
        Next
    End Sub

    ''' <summary>
    ''' Spreader counterpart of the herbicide designer handler. It binds a fresh reader for the
    ''' current code and opens the _garvivo or _vog layout, depending on lblverband.
    ''' </summary>
    Private Sub cmdDesignDuenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignDuenger.Click
        Dim myCode As String
        myCode = Me.lblduengercode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            With LLDuenger
                ' Each report action builds its own reader and closes it in Finally, so no reader
                ' is shared between design, preview and print.
                rdr = InitDataReader(myCode)
                .SetDataBinding(rdr)
                If lblverband.Text = "GARVIVO" Then
                    .Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\wartungsplanDuengerstreuer_garvivo.lst", False)
                Else
                    .Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\wartungsplanDuengerstreuer_vog.lst", False)
                End If
            End With
        Catch e1 As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & e1.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Renders the spreader report into a preview window titled "Wartungsplan Düngerstreuer". It
    ''' uses the same reader binding and the same lblverband-based choice of layout as the design
    ''' handler.
    ''' </summary>
    Private Sub cmdPreviewDuenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreviewDuenger.Click

        Dim myCode As String
        myCode = Me.lblduengercode.Text
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            With LLDuenger
                rdr = InitDataReader(myCode)
                .SetDataBinding(rdr)
                If lblverband.Text = "GARVIVO" Then
                    .Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\WartungsplanDuengerstreuer_garvivo.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan Düngerstreuer", False, "")
                Else
                    .Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\WartungsplanDuengerstreuer_vog.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan Düngerstreuer", False, "")
                End If
            End With
        Catch e1 As evrilix.ListLabel13.ListLabelException
            System.Windows.Forms.MessageBox.Show("Information: " & e1.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same as the preview handler, but prints in normal mode instead of preview, with the job
    ''' titled "Wartungsplan".
    ''' </summary>
    Private Sub cmdPrintDuenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintDuenger.Click

        Dim myCode As String
        myCode = Me.lblduengercode.Text

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            With LLDuenger

                rdr = InitDataReader(myCode)
                .SetDataBinding(rdr)

                If lblverband.Text = "GARVIVO" Then
                    .Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\WartungsplanDuengerstreuer_garvivo.lst", False, evrilix.ListLabel13.LlPrintMode.Normal, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
                Else
                    .Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\WartungsplanDuengerstreuer_vog.lst", False, evrilix.ListLabel13.LlPrintMode.Normal, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
                End If
            End With
        Catch e1 As evrilix.ListLabel13.ListLabelException
            System.Windows.Forms.MessageBox.Show("Information: " & e1.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

End Class
