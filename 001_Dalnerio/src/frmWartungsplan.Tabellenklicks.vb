' Handles the maintenance-plan form's grid clicks, tab changes and report output. Tab Enter events
' and the grid clear or delete handlers set fWartungsplan.Text to a title for the device in view.
' Report data takes two paths. The fertigation/irrigation report gets page variables from an ADODB
' query plus the first seven rows of grdMainFertigBeregnung. The sprayer report is bound to a
' three-table DataSet built by getdatendataset, then previewed by Button1 or opened in the
' designer by Button2. Both paths filter by nWirtschaftsJahr and a plan code read from a label,
' and use the shared conn and sAppPath members.
Imports evrilix.ListLabel13

Partial Public Class frmWartungsplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on LLFertig's AutoDefineNewPage event and fills the page variables by fixed names: plan
    ''' and company fields from the database, then seven point/date pairs copied from the grid.
    ''' </summary>
    Private Sub LLFertig_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LLFertig.AutoDefineNewPage
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""


        ' The plan code comes from the label and the year from nWirtschaftsJahr; together they
        ' select one plan and its check points.
        Dim sCode As String = lblFertigCode.Text

        i = 0

        'sql für fixe Daten
        sSQL = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Ergebnis, Wartungsplan.Art, Wartungsplan.Baujahr, wartungsplan.bezeichnung,"
        sSQL = sSQL & " Betriebe.Firma, WartungsplanPunkte.Kontrollpunkt, WartungsplanPunkte.Kontrolldatum,"
        sSQL = sSQL & " WartungsplanPunkte.Zeile"
        sSQL = sSQL & " FROM ((Wartungsplan INNER JOIN"
        sSQL = sSQL & " Betriebe ON Wartungsplan.Betrieb = Betriebe.Code) INNER JOIN"
        sSQL = sSQL & " WartungsplanPunkte ON Wartungsplan.Code = WartungsplanPunkte.Code AND Wartungsplan.Wirtschaftsjahr = WartungsplanPunkte.Wirtschaftsjahr)"
        ' Single quotes in the code are doubled, so a code A'1 becomes the literal 'A''1' and
        ' stays one string; the year is numeric and goes in unquoted.
        sSQL = sSQL & " WHERE (Wartungsplan.Code = '" & sCode.Replace("'", "''") & "') AND (Wartungsplan.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sSQL = sSQL & " ORDER BY WartungsplanPunkte.Zeile"


        ' Only the first row's plan and company fields are read,
        ' since they repeat on every check-point row.
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' Not binds looser than =, so this reads "neither EOF nor BOF", meaning the query returned
        ' at least one row; with no match the five plan variables are not added at all.
        If Not rs.EOF = True And Not rs.BOF = True Then

            ' The year is taken from the form field rather than the recordset, and equals the
            ' value used in the WHERE filter.
            LLFertig.Variables.Add("Wirtschaftsjahr", nWirtschaftsJahr, LlFieldType.Variable)
            LLFertig.Variables.Add("Baujahr", rs.Fields("Baujahr").Value, LlFieldType.Variable)
            LLFertig.Variables.Add("Anlage", rs.Fields("bezeichnung").Value, LlFieldType.Variable)
            LLFertig.Variables.Add("Ergebnis", rs.Fields("Ergebnis").Value, LlFieldType.Variable)
            LLFertig.Variables.Add("Betrieb", rs.Fields("firma").Value, LlFieldType.Variable)

        End If
        ' The recordset is closed before the grid is read, because only its first row is used.
        rs.Close()

        ' Grid row n+1 feeds suffix n, so row 1 gives Kontrollpunkt0 and row 7 gives
        ' Kontrollpunkt6; column 1 holds the point and column 3 the date. Row 0 is not read, and
        ' rows after 7 never reach the report.
        LLFertig.Variables.Add("Kontrollpunkt0", grdMainFertigBeregnung.Item(1, 1), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrolldatum0", grdMainFertigBeregnung.Item(1, 3), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrollpunkt1", grdMainFertigBeregnung.Item(2, 1), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrolldatum1", grdMainFertigBeregnung.Item(2, 3), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrollpunkt2", grdMainFertigBeregnung.Item(3, 1), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrolldatum2", grdMainFertigBeregnung.Item(3, 3), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrollpunkt3", grdMainFertigBeregnung.Item(4, 1), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrolldatum3", grdMainFertigBeregnung.Item(4, 3), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrollpunkt4", grdMainFertigBeregnung.Item(5, 1), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrolldatum4", grdMainFertigBeregnung.Item(5, 3), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrollpunkt5", grdMainFertigBeregnung.Item(6, 1), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrolldatum5", grdMainFertigBeregnung.Item(6, 3), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrollpunkt6", grdMainFertigBeregnung.Item(7, 1), LlFieldType.Variable)
        LLFertig.Variables.Add("Kontrolldatum6", grdMainFertigBeregnung.Item(7, 3), LlFieldType.Variable)
    End Sub


    ''' <summary>
    ''' A click in column 4 on any row below row 0 asks for confirmation, then empties column 3 of
    ''' grdMainDuenger.Row, the current row; the row itself stays in the grid.
    ''' </summary>
    Private Sub grdMainDuenger_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMainDuenger.MouseClick

        If grdMainDuenger.MouseCol = 4 And grdMainDuenger.MouseRow > 0 Then
            Dim vbtn As Integer
            vbtn = MsgBox("Wollen Sie das Datum wirklich löschen?", vbQuestion + vbYesNo, "Löschen...")
            If vbtn = vbYes Then
                ' ClearFlags.Content removes only the cell value and keeps the cell's style.
                grdMainDuenger.Clear(C1.Win.C1FlexGrid.ClearFlags.Content, grdMainDuenger.Row, 3)
                fWartungsplan.Text = "Wartungsplan Düngerstreuer"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same clear-date pattern as the fertilizer grid, except that the title depends on which radio
    ''' button is set.
    ''' </summary>
    Private Sub grdMainFertigBeregnung_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMainFertigBeregnung.MouseClick

        If grdMainFertigBeregnung.MouseCol = 4 And grdMainFertigBeregnung.MouseRow > 0 Then
            Dim vbtn As Integer
            vbtn = MsgBox("Wollen Sie das Datum wirklich löschen?", vbQuestion + vbYesNo, "Löschen...")
            If vbtn = vbYes Then
                grdMainFertigBeregnung.Clear(C1.Win.C1FlexGrid.ClearFlags.Content, grdMainFertigBeregnung.Row, 3)
                ' A checked radBeregnung gives the irrigation title; in every other case the
                ' fertigation title is set.
                If radBeregnung.Checked = True Then
                    fWartungsplan.Text = "Wartungsplan Beregnung"
                Else
                    fWartungsplan.Text = "Wartungsplan  Fertigation"
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same clear-date pattern for the herbicide grid: column 4 click, confirmation, then column 3
    ''' of the current row is emptied.
    ''' </summary>
    Private Sub grdMainHerbizid_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMainHerbizid.MouseClick

        If grdMainHerbizid.MouseCol = 4 And grdMainHerbizid.MouseRow > 0 Then
            Dim vbtn As Integer
            vbtn = MsgBox("Wollen Sie das Datum wirklich löschen?", vbQuestion + vbYesNo, "Löschen...")
            If vbtn = vbYes Then
                grdMainHerbizid.Clear(C1.Win.C1FlexGrid.ClearFlags.Content, grdMainHerbizid.Row, 3)
                fWartungsplan.Text = "Wartungsplan Herbizidgerät"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each tab's Enter event sets the title for the device shown on that tab.
    ''' </summary>
    Private Sub TabSpruehgeraet_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabSpruehgeraet.Enter
        fWartungsplan.Text = "Wartungsplan Sprühgerät"
    End Sub

    Private Sub tabDuengerstreuer_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDuengerstreuer.Enter
        fWartungsplan.Text = "Wartungsplan Düngerstreuer"
    End Sub

    Private Sub tabHerbizidgeraet_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabHerbizidgeraet.Enter
        fWartungsplan.Text = "Wartungsplan Herbizidgerät"
    End Sub

    Private Sub tabFertigationBeregnung_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabFertigationBeregnung.Enter
        fWartungsplan.Text = "Wartungsplan Fertigation/Beregnung"
    End Sub

    ''' <summary>
    ''' Builds the sprayer data for the code in lblSpruehCode and shows the report in preview.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim scode As String = lblSpruehCode.Text


        Try
            ' The data is bound before the layout is chosen, so both layouts get the same tables.
            ' Only the report component's exception is caught; database errors raised inside
            ' getdatendataset leave this handler uncaught.
            LL.SetDataBinding(getdatendataset(scode))

            ' Only the exact text "GARVIVO" selects the GARVIVO layout; any other value uses the default
            ' layout.
            If lblverband.Text = "GARVIVO" Then
                ' The layout file is read from the reports folder under sAppPath and shown in
                ' preview mode with a wait box owned by this form.
                LL.Print(0, LlProject.List, sAppPath & "\reports\WartungsplanSpruehgeraet_vipneu.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Wartungsplan Sprühgerät", False, "")
            Else
                LL.Print(0, LlProject.List, sAppPath & "\reports\WartungsplanSpruehgeraet_vogneu.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Wartungsplan Sprühgerät", False, "")
            End If

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End Try

    End Sub

    ''' <summary>
    ''' Runs three queries for one plan code and year, loads them into the tables Wartung,
    ''' WartungRep and WartungPunkte, and links both child tables to Wartung through the code
    ''' column.
    ''' </summary>
    Private Function getdatendataset(ByVal scode As String) As DataSet
        Dim pk(), pkrep(), pkpunkte() As DataColumn
        Dim oDs As New DataSet
        Dim sSQL, sCon, sSQLREP, sSQLPUNKTE As String

        sSQL = ""
        sSQLREP = ""
        sSQLPUNKTE = ""
        Dim oDTElementE As New DataTable("Wartung")
        Dim oDTElementRep As New DataTable("WartungRep")
        Dim oDTElementPunkte As New DataTable("WartungPunkte")

        ' Opens the Access database Dalnerio.mdb in sAppPath through the Jet OLE DB provider.
        sCon = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb"

        'daten aus pot
        sSQL = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Art, Wartungsplan.Kaufjahr, Wartungsplan.Baujahr, Wartungsplan.Ergebnis,"
        sSQL = sSQL & " Wartungsplan.Spruehertest"
        sSQL = sSQL & " FROM Wartungsplan"
        ' The code is passed as the ? parameter, while the year is concatenated as a number.
        sSQL = sSQL & " WHERE (Wartungsplan.Code = ?) AND (Wartungsplan.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sSQL = sSQL & " order by wartungsplan.code, wartungsplan.wirtschaftsjahr"

        'Daten aus pot Reparaturen
        sSQLREP = "SELECT WartungsplanReparaturen.Code, WartungsplanReparaturen.Wirtschaftsjahr, WartungsplanReparaturen.Reparatur, WartungsplanReparaturen.Werkstatt"
        sSQLREP = sSQLREP & " FROM WartungsplanReparaturen"
        sSQLREP = sSQLREP & " WHERE (WartungsplanReparaturen.Code = ?) AND (WartungsplanReparaturen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        ' Repairs are sorted by zeile, so the report lists them in entry order.
        sSQLREP = sSQLREP & " order by WartungsplanReparaturen.code, WartungsplanReparaturen.wirtschaftsjahr, wartungsplanreparaturen.zeile"

        'Daten aus pot Punkte
        sSQLPUNKTE = "SELECT Wartungsplanpunkte.Code, Wartungsplanpunkte.Wirtschaftsjahr, Wartungsplanpunkte.kontrolldatum, Wartungsplanpunkte.kontrollpunkt"
        sSQLPUNKTE = sSQLPUNKTE & " FROM Wartungsplanpunkte"
        sSQLPUNKTE = sSQLPUNKTE & " WHERE (Wartungsplanpunkte.Code = ?) AND (Wartungsplanpunkte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sSQLPUNKTE = sSQLPUNKTE & " order by Wartungsplanpunkte.code, Wartungsplanpunkte.wirtschaftsjahr, Wartungsplanpunkte.zeile"


        ' OleDb binds ? placeholders by position, so the name "@Code" is not matched; each command
        ' has exactly one placeholder, filled from scode. Each adapter opens and closes its own
        ' connection during Fill.
        Dim da As New OleDb.OleDbDataAdapter(sSQL, sCon)
        Dim daRep As New OleDb.OleDbDataAdapter(sSQLREP, sCon)
        Dim daPUNKTE As New OleDb.OleDbDataAdapter(sSQLPUNKTE, sCon)
        da.SelectCommand.Parameters.AddWithValue("@Code", scode)
        daRep.SelectCommand.Parameters.AddWithValue("@Code", scode)
        daPUNKTE.SelectCommand.Parameters.AddWithValue("@Code", scode)


        ' The tables start without columns, so Fill creates them from the query result.
        da.Fill(oDTElementE)

        daRep.Fill(oDTElementRep)

        daPUNKTE.Fill(oDTElementPunkte)

        oDs.Tables.Add(oDTElementE)
        oDs.Tables.Add(oDTElementRep)
        oDs.Tables.Add(oDTElementPunkte)

        'relations


        With oDs.Tables("Wartung")
            ' Columns("code") finds the column the query names "Code", because column lookup
            ' ignores case when the name is unique.
            pk = New DataColumn() {.Columns("code")}
        End With

        With oDs.Tables("WartungRep")
            pkrep = New DataColumn() {.Columns("code")}
        End With

        With oDs.Tables("WartungPunkte")
            pkpunkte = New DataColumn() {.Columns("code")}
        End With


        oDs.Relations.Clear()
        ' The relations join on code alone, and the year filter in all three queries keeps every
        ' row to one plan. This constructor also creates constraints: a unique constraint on
        ' Wartung's code column and foreign keys on both child tables.
        oDs.Relations.Add(New DataRelation("Haupt2Rep", pk, pkrep))
        oDs.Relations.Add(New DataRelation("Haupt2Punkte", pk, pkpunkte))

        Return oDs
    End Function

    ''' <summary>
    ''' Opens the report designer with the same DataSet, so the designer's field list matches what
    ''' Button1 prints.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim scode As String = lblSpruehCode.Text

        Try
            LL.SetDataBinding(getdatendataset(scode))
            If lblverband.Text = "GARVIVO" Then
                ' The file names differ from Button1 only in letter case, and Windows paths ignore
                ' case, so both buttons use the same layout files.
                LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\wartungsplanspruehgeraet_vipneu.lst", False)
            Else
                LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\wartungsplanspruehgeraet_vogneu.lst", False)
            End If

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' A click in column 3 on any row below row 0, once confirmed, removes the whole current row;
    ''' the main grids instead only clear a single date cell.
    ''' </summary>
    Private Sub grdSubDuenger_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdSubDuenger.MouseClick

        If grdSubDuenger.MouseCol = 3 And grdSubDuenger.MouseRow > 0 Then
            Dim vbtn As Integer
            vbtn = MsgBox("Wollen Sie die Zeile wirklich löschen?", vbQuestion + vbYesNo, "Löschen...")
            If vbtn = vbYes Then
                grdSubDuenger.RemoveItem(grdSubDuenger.Row)
                fWartungsplan.Text = "Wartungsplan Dünger"
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same row-delete pattern for the fertigation/irrigation list.
    ''' </summary>
    Private Sub grdSubFertigBeregnung_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdSubFertigBeregnung.MouseClick

        If grdSubFertigBeregnung.MouseCol = 3 And grdSubFertigBeregnung.MouseRow > 0 Then
            Dim vbtn As Integer
            vbtn = MsgBox("Wollen Sie die Zeile wirklich löschen?", vbQuestion + vbYesNo, "Löschen...")
            If vbtn = vbYes Then
                grdSubFertigBeregnung.RemoveItem(grdSubFertigBeregnung.Row)
                fWartungsplan.Text = "Wartungsplan Fertigation/Beregnung"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same row-delete pattern for the herbicide list.
    ''' </summary>
    Private Sub grdSubHerbizid_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdSubHerbizid.MouseClick

        If grdSubHerbizid.MouseCol = 3 And grdSubHerbizid.MouseRow > 0 Then
            Dim vbtn As Integer
            vbtn = MsgBox("Wollen Sie die Zeile wirklich löschen?", vbQuestion + vbYesNo, "Löschen...")
            If vbtn = vbYes Then
                grdSubHerbizid.RemoveItem(grdSubHerbizid.Row)
                fWartungsplan.Text = "Wartungsplan Herbizidgerät"
            End If
        End If


    End Sub

End Class
