' Builds the data for a List & Label irrigation report and deletes selected irrigations from the
' results grid. getdaten returns a two-table DataSet, either for the single irrigation whose code
' is in lblCode or for every irrigation of year nWirtschaftsJahr. The design button and the
' print-all button both set that DataSet as LL's data source and then open the same .lst project.
' Deletion walks the selected grid rows and removes each irrigation through the shared ADODB
' connection. It then clears the fields and reruns the search so the grid matches the database.
Imports C1.Win.C1FlexGrid
Imports evrilix.ListLabel13
Partial Public Class frmBewaesserungDigital
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns table Haupt as the parent, holding irrigations with their irrigation type. Its child
    ''' is table Wiesenabschnitte, holding the meadow sections each irrigation covers with meadow
    ''' and variety names, linked to Haupt by code. sMessage "all" selects every record of year
    ''' nWirtschaftsJahr. Any other value, including "", restricts both queries to the code in
    ''' lblCode.Text.
    ''' </summary>
    Private Function getdaten(sMessage As String) As DataSet

        Dim DataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim DataAdapter2 As System.Data.OleDb.OleDbDataAdapter

        '###############################
        ' Erstellen eines DataSets
        Dim ds As New DataSet()
        Dim SQLCmd As String
        Dim SQLCmd2 As String
        SQLCmd = ""
        SQLCmd2 = ""
        Dim DT As New DataTable("Haupt")
        Dim DKT As New DataTable("Wiesenabschnitte")

        '###############################

        ' Die erste Abfrage 'gibt die Daten aus der Wurzeltabelle zurueck
        '###############################

        Dim ConnectionString As String
        ' sAccess = 1 reads the local Access file in the application folder; any other value uses
        ' the connection string in SQLConn.
        If sAccess = 1 Then
            ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb"
        Else
            ConnectionString = SQLConn
        End If
        If sMessage = "all" Then
            SQLCmd = "SELECT BewaesserungenWiesenabschnitte.code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Bewaesserungen.Erstellungsdatum"
            SQLCmd = SQLCmd & " FROM ((((BewaesserungenWiesenabschnitte INNER JOIN"
            SQLCmd = SQLCmd & " Wiesenabschnitte ON BewaesserungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            SQLCmd = SQLCmd & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQLCmd = SQLCmd & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            SQLCmd = SQLCmd & " Bewaesserungen ON BewaesserungenWiesenabschnitte.Code = Bewaesserungen.Code)"
            ' The year is concatenated into the SQL text, so in this branch neither adapter needs
            ' a parameter, and both tables are sorted by creation date.
            SQLCmd = SQLCmd & " WHERE (BewaesserungenWiesenabschnitte.wirtschaftsjahr = " & nWirtschaftsJahr & ") order by Erstellungsdatum"

            SQLCmd2 = "SELECT dwlBewaesserung.BewaesserungCode, Bewaesserungen.Code, Bewaesserungen.Wirtschaftsjahr, Bewaesserungen.Erstellungsdatum, "
            SQLCmd2 = SQLCmd2 & " Bewaesserungen.DauerStunden, Bewaesserungen.Frostberegnung, Bewaesserungen.Anwender, Bewaesserungen.Anwendername, Bewaesserungen.Kommentar,"
            SQLCmd2 = SQLCmd2 & " Bewaesserungen.Import, Bewaesserungen.Gesamtflaeche, Bewaesserungen.Menge, dwlBewaesserung.BewaesserungArt"
            SQLCmd2 = SQLCmd2 & " FROM (Bewaesserungen INNER JOIN"
            SQLCmd2 = SQLCmd2 & " dwlBewaesserung ON Bewaesserungen.BewaesserungsArt = dwlBewaesserung.BewaesserungCode)"
            SQLCmd2 = SQLCmd2 & " WHERE (Bewaesserungen.wirtschaftsjahr = " & nWirtschaftsJahr & ") order by erstellungsdatum"
        Else
            SQLCmd = "SELECT BewaesserungenWiesenabschnitte.code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            SQLCmd = SQLCmd & " FROM (((BewaesserungenWiesenabschnitte INNER JOIN"
            SQLCmd = SQLCmd & " Wiesenabschnitte ON BewaesserungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            SQLCmd = SQLCmd & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQLCmd = SQLCmd & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            ' In single mode the section rows come back sorted by zeile.
            SQLCmd = SQLCmd & " WHERE (BewaesserungenWiesenabschnitte.Code = ?) order by zeile"

            SQLCmd2 = "SELECT dwlBewaesserung.BewaesserungCode, Bewaesserungen.Code, Bewaesserungen.Wirtschaftsjahr, Bewaesserungen.Erstellungsdatum, "
            SQLCmd2 = SQLCmd2 & " Bewaesserungen.DauerStunden, Bewaesserungen.Frostberegnung, Bewaesserungen.Anwender, Bewaesserungen.Anwendername, Bewaesserungen.Kommentar,"
            SQLCmd2 = SQLCmd2 & " Bewaesserungen.Import, Bewaesserungen.Gesamtflaeche, Bewaesserungen.Menge, dwlBewaesserung.BewaesserungArt"
            SQLCmd2 = SQLCmd2 & " FROM (Bewaesserungen INNER JOIN"
            SQLCmd2 = SQLCmd2 & " dwlBewaesserung ON Bewaesserungen.BewaesserungsArt = dwlBewaesserung.BewaesserungCode)"
            SQLCmd2 = SQLCmd2 & " WHERE (Bewaesserungen.Code = ?)"

        End If
        '###############################


        '###############################
        ' Erstellen der Adapters für die 2 Befehle
        DataAdapter = New System.Data.OleDb.OleDbDataAdapter(SQLCmd2, ConnectionString)
        ' Each adapter builds its own connection from the string, and Fill opens and closes it, so
        ' no connection stays open after the method returns.
        DataAdapter2 = New System.Data.OleDb.OleDbDataAdapter(SQLCmd, ConnectionString)
        If sMessage <> "all" Then
            ' OleDb binds parameters by position, so the "?" name is irrelevant. Each single-mode
            ' query has exactly one placeholder, and both are bound to the same code.
            DataAdapter.SelectCommand.Parameters.AddWithValue("?", lblCode.Text)
            DataAdapter2.SelectCommand.Parameters.AddWithValue("?", lblCode.Text)
        End If

        '###############################

        '###############################
        ' Die Daten an die Commandobjects übergeben
        DataAdapter.Fill(DT)
        DataAdapter2.Fill(DKT)


        '###############################
        ' Die Tabellen dem DataSet hinzufügen.
        ds.Tables.Add(DT)
        ds.Tables.Add(DKT)

        '###############################

        '###############################
        ' Den Spalten den Primary Key zuweisen.
        Dim pk1(0) As DataColumn
        With ds.Tables("Haupt")
            pk1(0) = .Columns("code")

        End With

        Dim pk2(0) As DataColumn
        With ds.Tables("Wiesenabschnitte")
            pk2(0) = .Columns("code")
        End With
        '###############################


        '###############################
        ' Die Relation zwischen den Objekten klar machen
        ds.Relations.Clear()
        ds.Relations.Add(New DataRelation("Haupt2Wiese", pk1, pk2))

        getdaten = ds
    End Function

    Private Sub cmdDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesign.Click
        Dim code As String

        code = Me.lblCode.Text
        Try
            ' An empty message selects the single-irrigation query, so the designer works on the
            ' code in lblCode only. List & Label errors are shown in a message box.
            LL.DataSource = getdaten("")
            LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\BewaesserungDigital.lst", False)

        Catch eLL As ListLabelException
            MessageBox.Show("Information: " & eLL.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking the results label toggles the button that opens the report designer.
    ''' </summary>
    Private Sub lblResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblResults.DoubleClick
        If Not Me.cmdDesign.Visible Then
            Me.cmdDesign.Visible = True
        Else
            If Me.cmdDesign.Visible Then
                Me.cmdDesign.Visible = False
            End If
        End If
    End Sub

    Private Sub cmdPrintAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintAll.Click

        Dim Code As String

        Code = Me.lblCode.Text
        Try
            ' Unlike the designer, the preview gets every irrigation of the year, not only the one
            ' in lblCode.
            LL.DataSource = getdaten("all")
            LL.Print(0, LlProject.List, sAppPath & "\reports\BewaesserungDigital.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Bewässerung", False, "")
        Catch eLL As ListLabelException
            MessageBox.Show("Information: " & eLL.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    Private Sub AlleMarkiertenEinträgeLöschenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AlleMarkiertenEinträgeLöschenToolStripMenuItem.Click
        Dim i As Integer
        Dim Anzahl As Integer

        Dim sCode As String
        i = 1
        Anzahl = 0
        ' Starting at 1 skips row 0, the header row of a default C1FlexGrid, and column 0 holds
        ' the irrigation code. The grid is only reloaded after the loop, so row indices stay
        ' stable while deleting.
        For i = 1 To Me.grdResults.Rows.Count - 1
            If Me.grdResults.Rows(i).Selected Then
                Anzahl = Anzahl + 1
                sCode = CStr(Me.grdResults(i, 0))
                deletebewaesserung(sCode)
            End If
        Next
        ' Clearing the detail fields and rerunning the search drops the deleted records from the
        ' grid before the count is shown.
        clearfields()
        FindResults()
        MsgBox(CStr(Anzahl) & " Bewässerungen wurden gelöscht", MsgBoxStyle.Information, "Bewässerungen löschen")
    End Sub


    ''' <summary>
    ''' Removes one irrigation code of year wnr through the open connection conn, first its section
    ''' links, then the irrigation row.
    ''' </summary>
    Private Sub deletebewaesserung(ByVal sCode As String)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        ' The single input parameter serves both statements. Its size is forced to at least 1 so
        ' an empty code still gives a valid variable-length string, and Nothing becomes an empty
        ' string.
        cmd.Parameters.Append(cmd.CreateParameter("code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sCode)), If(sCode, "")))
        ' Deleting the link rows before the Bewaesserungen row leaves no section link pointing at
        ' a removed irrigation. Only rows of year wnr match, so the same code in another year is
        ' untouched.
        cmd.CommandText = "Delete from BewaesserungenWiesenabschnitte where wirtschaftsjahr = " & wnr & " and code = ?"
        cmd.Execute()
        cmd.CommandText = "Delete from Bewaesserungen where wirtschaftsjahr = " & wnr & " and code = ?"
        cmd.Execute()

    End Sub

End Class
