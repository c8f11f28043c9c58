' Loads, edits and reports irrigation and rainfall amounts for the year in nWirtschaftsJahr, and
' keeps a list of irrigation-system maintenance entries per farm, all through the shared ADODB
' connection conn. On load, the farm combo and the two lookup maps for grid column 2 are filled,
' and then both irrigation grids are read. Each irrigation grid edit is written back at once by
' the AfterEdit handlers. Maintenance rows stay in the grid until cmdSave rewrites them under the
' Code that LoadBuchung put in lblcode. The print and design handlers all follow one sequence:
' check the farm, read its Verband, refresh sortdate, build a query, then bind either a DataSet
' from getdatendataset or a reader from GetDaten to LL or LLWiese.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.ComponentModel
Imports evrilix.ListLabel13

''' <summary>
''' Form with three tabs for the current business year nWirtschaftsJahr: irrigation per orchard
''' section (grdBewaesserung), per meadow (grdBewaesserungWiesen), and maintenance of the irrigation
''' system (grdWartungBeregnung). In the first two grids, column 0 holds Code, 1 the date, 2 the
''' section or meadow code, 3 the water amount, 4 the rainfall amount, 5 the delete image and 6 the
''' date as a date value for sorting.
''' </summary>
Public Class frmBewaesserung

    ''' <summary>
    ''' Stores the window position through SaveFormPos; the Load handler reads it back with
    ''' LoadFormPos.
    ''' </summary>
    Private Sub frmBewaesserung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' Loads the farms first, then the section and meadow maps for grid column 2, then the rows of
    ''' both irrigation tables, and finally shows the tabWiesenab page.
    ''' </summary>
    Private Sub frmBewaesserung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadFormPos(Me)

        ' The combo shows the property named Text of each mytxtItem that LoadBetrieb adds.
        cbobetrieb.DisplayMember = "Text"

        LoadBetrieb()
        LoadWiesenabschnitte()
        LoadWiesen()
        Findeintraege()
        FindeintraegeWiesen()

        LL.LicensingInfo = "<LISTLABEL_LICENSE_KEY>"

        docMain.SelectedTab = tabWiesenab
    End Sub

    ''' <summary>
    ''' Doubles every single quote so that a value can sit inside a quoted SQL literal; for example,
    ''' a'b ends up as 'a''b' in the statement. The numeric nWirtschaftsJahr is appended to the SQL
    ''' text without passing through this function.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Replace(CStr(value), "'", "''")
    End Function

    ''' <summary>
    ''' Rebuilds grdBewaesserung from every bewaesserung row of nWirtschaftsJahr. The query has no
    ''' farm filter, so the rows of all farms are listed. The Load handler calls it, and
    ''' cmdDeleteAll_Click calls it again after deleting.
    ''' </summary>
    Public Sub Findeintraege()
        Dim rsloc As New ADODB.Recordset
        Dim nCount As Integer
        nCount = 1
        ' Setting Rows.Count to 1 drops every data row but keeps header row 0. Because of this,
        ' nCount starts at 1 and always equals the index of the row that AddItem has just
        ' appended.
        Me.grdBewaesserung.Rows.Count = 1
        rsloc.Open("Select * from bewaesserung where wirtschaftsjahr = " & nWirtschaftsJahr & " order by datum", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' An empty recordset has EOF and BOF both true. This test keeps the Do loop, which reads
        ' fields before it checks EOF, from running on an empty set.
        If Not rsloc.EOF And Not rsloc.BOF Then
            Do
                Me.grdBewaesserung.AddItem("")
                Me.grdBewaesserung.Item(nCount, 0) = IstNull(rsloc.Fields("Code").Value)
                ' Column 2 receives the section Code; the DataMap set in LoadWiesenabschnitte
                ' shows it as the readable label.
                Me.grdBewaesserung.Item(nCount, 2) = IstNull(rsloc.Fields("wiesenabschnittcode").Value)
                grdBewaesserung.Item(nCount, 1) = IstNull(rsloc.Fields("datum").Value)
                grdBewaesserung.Item(nCount, 3) = IstNull(rsloc.Fields("wassermenge").Value)
                grdBewaesserung.Item(nCount, 4) = IstNull(rsloc.Fields("wassermengeniederschlag").Value)
                ' Column 5 holds the delete image that grdBewaesserung_MouseClick reacts to.
                Me.grdBewaesserung.SetCellImage(nCount, 5, Me.picDelete.Image)

                ' Column 6 is filled only when datum parses as a date, so a row with a missing or
                ' unreadable date keeps an empty sort cell.
                If IsDate(rsloc.Fields("datum").Value) Then Me.grdBewaesserung.Item(nCount, 6) = CDate(rsloc.Fields("datum").Value)
                rsloc.MoveNext()
                nCount = nCount + 1
            Loop While Not rsloc.EOF
            ' Focus moves to the grid only when at least one row was read.
            grdBewaesserung.Focus()
        End If
        rsloc.Close()
        ' Rows are sorted by the date value in column 6.
        Me.grdBewaesserung.Sort(1, 6)
    End Sub

    ''' <summary>
    ''' Works exactly like Findeintraege, but reads bewaesserungwiesen and puts the meadow code in
    ''' column 2, where the map from LoadWiesen shows it as a meadow name.
    ''' </summary>
    Public Sub FindeintraegeWiesen()
        Dim rsloc As New ADODB.Recordset
        Dim nCount As Integer
        nCount = 1
        ' Keeps only header row 0 so that nCount matches the row AddItem appends.
        Me.grdBewaesserungWiesen.Rows.Count = 1
        rsloc.Open("Select * from bewaesserungwiesen where wirtschaftsjahr = " & nWirtschaftsJahr & " order by datum", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rsloc.EOF And Not rsloc.BOF Then
            Do
                Me.grdBewaesserungWiesen.AddItem("")
                Me.grdBewaesserungWiesen.Item(nCount, 0) = IstNull(rsloc.Fields("Code").Value)
                Me.grdBewaesserungWiesen.Item(nCount, 2) = IstNull(rsloc.Fields("wiesencode").Value)
                grdBewaesserungWiesen.Item(nCount, 1) = IstNull(rsloc.Fields("datum").Value)
                grdBewaesserungWiesen.Item(nCount, 3) = IstNull(rsloc.Fields("wassermenge").Value)
                grdBewaesserungWiesen.Item(nCount, 4) = IstNull(rsloc.Fields("wassermengeniederschlag").Value)
                Me.grdBewaesserungWiesen.SetCellImage(nCount, 5, Me.picDelete.Image)

                ' As in Findeintraege, column 6 stays empty when datum is not a valid date.
                If IsDate(rsloc.Fields("datum").Value) Then Me.grdBewaesserungWiesen.Item(nCount, 6) = CDate(rsloc.Fields("datum").Value)
                rsloc.MoveNext()
                nCount = nCount + 1
            Loop While Not rsloc.EOF
            grdBewaesserungWiesen.Focus()
        End If
        rsloc.Close()
        ' Sorts on column 6, the same way Findeintraege does.
        Me.grdBewaesserungWiesen.Sort(1, 6)
    End Sub

    ''' <summary>
    ''' Builds the Code-to-label map for column 2 of grdBewaesserung. Each label joins the meadow
    ''' name, the variety and the planting value with slashes and adds a running number. The third
    ''' section read becomes Name/Variety/Pflanzjahr-3, which keeps labels apart when two sections
    ''' share name, variety and planting value.
    ''' </summary>
    Private Sub LoadWiesenabschnitte()
        Dim lst As New Collections.Specialized.ListDictionary
        Dim rs As New ADODB.Recordset
        Dim s As String = ""
        Dim ncount As Integer = 1
        Dim NAACTIVE As Integer = 0
        Dim sql As String = ""
        Dim Parameters() As String

        ' The Aktiv and Gap flags are compared with a number that depends on the database. With
        ' sAccess = 1, the Jet file opened in getdatendataset, a true Yes/No value is -1; on the
        ' other connection it is 1.
        If sAccess = 1 Then
            NAACTIVE = -1
        Else
            NAACTIVE = 1

        End If
        sql = "SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Wiesen.Aktiv, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum AS Pflanzjahr"
        sql = sql & " FROM Wiesen, Wiesenabschnitte, Sorten"
        ' String.Concat over this array gives the same text as joining the pieces with &. NAACTIVE
        ' becomes text when the array is built. A section is listed only when both Aktiv and Gap
        ' equal that value.
        Parameters = New String() {sql, " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode And Wiesenabschnitte.SortenCode = Sorten.Code And (Wiesenabschnitte.Aktiv = ",
             NAACTIVE, ") and (Wiesenabschnitte.Gap = ", NAACTIVE, ")"}
        sql = String.Concat(Parameters)
        sql = sql & " ORDER BY Wiesen.Wiesenname"

        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            Do
                ' ncount follows the ORDER BY Wiesenname order. A section's suffix therefore
                ' shifts when sections before it are added or no longer match the filter.
                s = rs.Fields("Wiesenname").Value & "/" & rs.Fields("sortenname").Value & "/" & rs.Fields("Pflanzjahr").Value & "-" & ncount

                ' ListDictionary.Add throws ArgumentException for a key that is already present,
                ' so each section Code may appear only once in the result. The joins drop sections
                ' that have no matching meadow or variety.
                lst.Add(rs.Fields("Code").Value, s)
                ncount = ncount + 1
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()
        ' With a DataMap, the cells of column 2 hold the key (the section Code) and display the
        ' label.
        Me.grdBewaesserung.Cols(2).DataMap = lst

    End Sub

    ''' <summary>
    ''' Builds the meadow map for column 2 of grdBewaesserungWiesen. Only active meadows are
    ''' included, and each label is the meadow name alone.
    ''' </summary>
    Private Sub LoadWiesen()
        Dim lst As New Collections.Specialized.ListDictionary
        Dim rs As New ADODB.Recordset
        Dim s As String = ""
        Dim ncount As Integer = 1
        Dim NAACTIVE As Integer = 0
        Dim sql As String = ""
        ' Uses the same -1 or 1 choice for the true flag value as LoadWiesenabschnitte.
        If sAccess = 1 Then
            NAACTIVE = -1
        Else
            NAACTIVE = 1

        End If
        sql = "SELECT Wiesen.Wiesenname, wiesen.Code, Wiesen.Aktiv"
        sql = sql & " FROM Wiesen"
        sql = sql & " where (wiesen.Aktiv = " & NAACTIVE & ")"
        sql = sql & " ORDER BY Wiesen.Wiesenname"


        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            Do
                s = rs.Fields("Wiesenname").Value

                lst.Add(rs.Fields("Code").Value, s)
                ncount = ncount + 1
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()
        ' The meadow grid stores the meadow Code and shows its name through this map.
        Me.grdBewaesserungWiesen.Cols(2).DataMap = lst

    End Sub

    ''' <summary>
    ''' Fills cbobetrieb with an all-farms item whose data is "0", followed by every active farm
    ''' ordered by company, last name and first name. The other handlers treat index 0, or data "0",
    ''' as "no farm chosen".
    ''' </summary>
    Private Sub LoadBetrieb()
        Dim rsloc As New ADODB.Recordset
        Dim ACTIVE As Integer = 0

        If sAccess = 1 Then
            ACTIVE = -1
        Else
            ACTIVE = 1

        End If

        cbobetrieb.Items.Clear()
        cbobetrieb.Items.Add(New mytxtItem("-> Alle Betriebe <-", "0"))
        ' Setting SelectedIndex to 0 after Clear raises SelectedIndexChanged. For index 0 the
        ' handler only clears lblcode and loads nothing.
        cbobetrieb.SelectedIndex = 0


        rsloc.Open("SELECT Code, Firma, nachname, Vorname FROM Betriebe WHERE aktiv = " & ACTIVE & " ORDER BY Firma, Nachname, Vorname  ", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rsloc.EOF And Not rsloc.BOF Then
            Do
                ' Each item keeps the farm Code as text in its data part, which later handlers
                ' read back through mysData; the label joins company, last name and first name
                ' with spaces.
                cbobetrieb.Items.Add(New mytxtItem(IstNull(rsloc.Fields("Firma").Value & " " & rsloc.Fields("nachname").Value & " " & rsloc.Fields("vorname").Value), CStr(rsloc.Fields("Code").Value)))

                rsloc.MoveNext()
            Loop While Not rsloc.EOF
        End If
        rsloc.Close()

    End Sub

    ''' <summary>
    ''' Registers the form in the shared fForms collection under the key "frmbewaesserung", right
    ''' after the designer setup.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent() Aufruf hinzu.
        fForms.Add("frmbewaesserung", "frmbewaesserung")
    End Sub

    ''' <summary>
    ''' Writes the edited row of grdBewaesserung to bewaesserung immediately. It inserts or updates,
    ''' matching on Code and the current year.
    ''' </summary>
    Private Sub grdBewaesserung_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdBewaesserung.AfterEdit

        If Me.grdBewaesserung.Row > 0 Then
            Dim rs As New ADODB.Recordset

            ' A row without a date is not stored. It stays only in the grid, and its first write
            ' happens on the first edit made after a date has been entered.
            If Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 1) = "" Then
                Exit Sub
            End If
            ' A new row gets its GUID here, before the lookup, so later edits of the same row find
            ' this record and update it instead of inserting a second one.
            If Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 0) = "" Then Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 0) = CreateGUID()

            ' The pessimistically locked recordset allows AddNew and Update.
            rs.Open("SELECT * FROM bewaesserung WHERE Code = '" & SqlText(Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 0)) & "' and wirtschaftsjahr =" & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            ' No match for Code and year means the row is new, so a record is appended.
            If rs.EOF And rs.BOF Then
                rs.AddNew()
            End If
            ' All six fields are rewritten on every edit, so the record always mirrors the whole
            ' grid row, not just the cell that changed.
            rs.Fields("Code").Value = Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 0)
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            ' Column 2 holds the key of the DataMap, that is, the section Code, not the label
            ' shown in the cell.
            rs.Fields("wiesenabschnittcode").Value = Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 2)
            rs.Fields("datum").Value = IstNull(Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 1))
            rs.Fields("wassermenge").Value = IstNull(Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 3))
            rs.Fields("wassermengeniederschlag").Value = IstNull(Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 4))

            rs.Update()
            rs.Close()
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds a blank row to the grid of the active tab. Index 0 is the orchard-section tab and index
    ''' 1 the meadow tab; on any other tab nothing happens (maintenance rows use cmdAddReparatur).
    ''' </summary>
    Private Sub cmdAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddRow.Click
        If docMain.SelectedIndex = 0 Then
            Me.grdBewaesserung.AddItem("")
            ' Sets the delete image and selects the date column, because AfterEdit saves nothing
            ' until column 1 holds a date.
            Me.grdBewaesserung.SetCellImage(grdBewaesserung.Rows.Count - 1, 5, Me.picDelete.Image)
            Me.grdBewaesserung.Select(Me.grdBewaesserung.Rows.Count - 1, 1)
        ElseIf docMain.SelectedIndex = 1 Then
            Me.grdBewaesserungWiesen.AddItem("")
            Me.grdBewaesserungWiesen.SetCellImage(grdBewaesserungWiesen.Rows.Count - 1, 5, Me.picDelete.Image)
            Me.grdBewaesserungWiesen.Select(Me.grdBewaesserungWiesen.Rows.Count - 1, 1)
        End If


    End Sub

    ''' <summary>
    ''' Reacts only to a click on the delete image in column 5 of a data row; row 0 is the header.
    ''' </summary>
    Private Sub grdBewaesserung_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdBewaesserung.MouseClick
        If Me.grdBewaesserung.MouseCol = 5 And Me.grdBewaesserung.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                ' Deletes the record by its Code alone and then removes the grid row.
                conn.Execute("DELETE FROM bewaesserung WHERE Code = '" & SqlText(Me.grdBewaesserung.Item(Me.grdBewaesserung.Row, 0)) & "'")
                Me.grdBewaesserung.RemoveItem(Me.grdBewaesserung.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, deletes every record of nWirtschaftsJahr for all farms from the table of
    ''' the active tab and reloads that grid. On another tab the question is still asked, but
    ''' nothing is deleted.
    ''' </summary>
    Private Sub cmdDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteAll.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Bewässerungs und Niederschlagsmengen des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Daten löschen") = MsgBoxResult.Yes Then
            If docMain.SelectedIndex = 0 Then
                ' The reload through Findeintraege leaves the grid with only its header row.
                conn.Execute("Delete from bewaesserung where wirtschaftsjahr =" & nWirtschaftsJahr)
                Findeintraege()
            ElseIf docMain.SelectedIndex = 1 Then
                conn.Execute("Delete from bewaesserungwiesen where wirtschaftsjahr =" & nWirtschaftsJahr)
                FindeintraegeWiesen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The shared sDiaWiesen names the target table and is set before the dialog is shown.
    ''' LoadGruppWiesen is called only for the meadow tab, after Show.
    ''' </summary>
    Private Sub cmdAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuswahl.Click
        Dim fDiaWies As New frmDiaWiesen
        If docMain.SelectedIndex = 0 Then
            sDiaWiesen = "Bewaesserung"
            fDiaWies.Show()
        ElseIf docMain.SelectedIndex = 1 Then
            sDiaWiesen = "BewaesserungWiesen"
            fDiaWies.Show()
            fDiaWies.LoadGruppWiesen()
        End If

    End Sub

    ''' <summary>
    ''' Prints the orchard-section report for one farm. The farm's cooperative (Verband) picks the
    ''' layout: "VOG" uses the related DataSet from getdatendataset, "GARVIVO" gets a flat
    ''' GetDaten source. An empty Verband stops the report; values other than "GARVIVO" and "VOG" print
    ''' nothing.
    ''' </summary>
    Private Sub cmdPreviewWAB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPreviewWAB.Click

        ' The sequence is: farm check, Verband lookup, sortdate refresh, report query, data
        ' binding, then print preview.
        Dim sSql As String = ""
        Dim sbetrieb As String = ""
        Dim mytxtitemuser As mytxtItem
        Dim sComp As String = ""
        Dim sVerband As String = ""
        Dim rs As New ADODB.Recordset
        Dim dsDaten As DataSet = New DataSet
        ' Index 0, the all-farms item, gives "%". That value, like the item's own data "0", is
        ' rejected just below, so only a real farm reaches the queries.
        If cbobetrieb.SelectedIndex > 0 Then
            mytxtitemuser = cbobetrieb.SelectedItem
            sbetrieb = mytxtitemuser.mysData
        Else
            sbetrieb = "%"
        End If

        If sbetrieb = "%" Or sbetrieb = "0" Then
            MsgBox("Sie haben keinen Betrieb ausgewählt oder 'Alle Betriebe' ausgewählt !", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub
        End If

        ' Verband comes from the farm's marketing company. The INNER JOIN returns no row when
        ' Vermarktungsbetrieb has no match, and sVerband then stays empty.
        sComp = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sComp = sComp & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sComp = sComp & " WHERE (Betriebe.Code = '" & SqlText(sbetrieb) & "')"
        rs.Open(sComp, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            sVerband = IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()


        ' The dynamic, pessimistically locked recordset is updated in the loop below.
        rs.Open("Select * from bewaesserung where wirtschaftsjahr = " & nWirtschaftsJahr & " order by datum", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do
                ' sortdate gets the first 10 characters of datum's text. A 19-character text with
                ' a time part keeps only its first 10 characters; a shorter text is taken whole by
                ' Mid. Every bewaesserung row of the year is rewritten, not only this farm's rows.
                rs.Fields("sortdate").Value = IstNull(Mid(rs.Fields("datum").Value, 1, 10))
                rs.Update()
                rs.MoveNext()

            Loop While Not rs.EOF
        End If
        rs.Close()

        ' Joins each irrigation row to its section, meadow and variety. Rows whose section lacks a
        ' matching meadow or variety drop out, and the result is ordered by the sortdate just
        ' refreshed.
        sSql = "SELECT Bewaesserung.Wirtschaftsjahr, Bewaesserung.Datum, Bewaesserung.sortdate, Bewaesserung.Wassermenge, Bewaesserung.Wassermengeniederschlag,"
        sSql = sSql & " Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.BetriebsCode"
        sSql = sSql & " FROM (((Wiesenabschnitte INNER JOIN"
        sSql = sSql & " Bewaesserung ON Wiesenabschnitte.Code = Bewaesserung.WiesenabschnittCode) INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' LIKE with the quoted farm Code is the only farm filter; the "%" case was stopped
        ' earlier.
        sSql = sSql & " WHERE (Wiesenabschnitte.BetriebsCode like '" & SqlText(sbetrieb) & "') AND (Bewaesserung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") order by sortdate"

        '30.01.2015
        If sVerband = "VOG" Then

            ' getdatendataset runs before the Try block, so its errors are not caught by the
            ' ListLabelException handler. It also runs before the empty-Verband check, which
            ' cannot reach it anyway, because it is called only for "VOG".
            dsDaten = getdatendataset(sSql, sbetrieb)
        End If
        ' rdr stays Nothing unless GetDaten was called. The Finally block closes it on every way
        ' out, including Exit Sub and Exit Try.
        Dim rdr As OleDbDataReader = Nothing
        Try
            If sVerband = "VOG" Then

                Me.LL.SetDataBinding(dsDaten)
            ElseIf sVerband = "GARVIVO" Then
                rdr = GetDaten(sSql)
                Me.LL.SetDataBinding(rdr)
            End If
            ' Only GARVIVO opens a reader above, so an empty Verband leaves none open.
            If sVerband = "" Then
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", vbInformation + vbOKOnly, "Betrieb")
                cbobetrieb.Focus()
                Exit Sub
            End If
            If sVerband = "GARVIVO" Then
                ' Print in preview mode loads the layout file from the reports folder under
                ' sAppPath; "VOG" uses its own file.
                Me.LL.Print(0, LlProject.List, sAppPath & "\reports\Bewaesserung.lst", False, LlPrintMode.Preview, CType(6, LlBoxType), Me.Handle, "Bewässerungs- und Niederschlagsmengen", True, "")
            ElseIf sVerband = "VOG" Then
                Me.LL.Print(0, LlProject.List, sAppPath & "\reports\Bewaesserung_vog.lst", False, LlPrintMode.Preview, CType(6, LlBoxType), Me.Handle, "Bewässerungs- und Niederschlagsmengen", True, "")
            End If
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Try
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Builds the DataSet for the "VOG" layouts. Haupt holds the farm row, Reparaturen holds the
    ''' farm's maintenance rows for the year, and Wiesen holds the rows of ssql. Haupt.Code links to
    ''' the other two tables through the relations Haupt2Rep and Haupt2Wiesen.
    ''' </summary>
    Private Function getdatendataset(ByVal ssql As String, ByVal sBetrieb As String) As DataSet
        Dim sSqlString As String
        Dim mycomm As System.Data.OleDb.OleDbDataAdapter
        Dim mycomm2 As System.Data.OleDb.OleDbDataAdapter
        Dim mycomm3 As System.Data.OleDb.OleDbDataAdapter
        Dim mydset As New DataSet()

        Dim sDB As String
        Dim rSet As New ADODB.Recordset
        Dim sSqlString_reparatur As String = ""
        Dim dtHaupt As DataTable = New DataTable("Haupt")
        Dim dtreparatur As DataTable = New DataTable("Reparaturen")
        Dim dtWiesen As DataTable = New DataTable("Wiesen")
        Dim columns(0) As DataColumn
        Dim columnsEigentum(0) As DataColumn
        Dim columns2(0) As DataColumn
        Dim sSqlstring_insert As String = ""

        ' The ADODB insert below goes through conn, while the three adapters connect with sDB.
        If sAccess = 1 Then
            ' The adapters use their own OLE DB connection string. sAccess = 1 means the Jet file
            ' Dalnerio.mdb in the application folder; otherwise SQLConn is used.
            sDB = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb"
        Else
            sDB = SQLConn
        End If

        ' The same query text is later given to mycomm2, so Reparaturen is filled with exactly the
        ' rows checked here, plus any row inserted next.
        sSqlString_reparatur = "select * from wartungberegnung where betrieb = '" & SqlText(sBetrieb) & "' and wirtschaftsjahr = " & nWirtschaftsJahr
        rSet.Open(sSqlString_reparatur, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

        ' When the farm has no maintenance row for the year, a row with Reparatur and Werkstatt
        ' set to 'Keine' is inserted, so Reparaturen is never empty for that farm and year.
        If rSet.EOF And rSet.BOF Then
            ' The new row gets a fresh GUID as Code, and its datum column receives the year number
            ' as quoted text.
            sSqlstring_insert = "INSERT INTO wartungberegnung (Code, Wirtschaftsjahr, Reparatur, Werkstatt, betrieb, datum) VALUES('" & SqlText(CreateGUID()) & "'," & nWirtschaftsJahr & ", 'Keine', 'Keine', '" & SqlText(sBetrieb) & "', '" & nWirtschaftsJahr & "' )"
            conn.Execute(sSqlstring_insert)
        End If
        rSet.Close()

        ' sBitteWarten holds the message text. ShowDialog is modal and returns only after
        ' frmBitteWarten closes, so the fills below start after that.
        sBitteWarten = "Bitte haben Sie einen Moment Geduld ! " & vbCrLf & "Die Daten für Ihre Auswertung werden gerade bereitgestellt !"
        frmBitteWarten.ShowDialog()


        sSqlString = "select * from betriebe where code = '" & SqlText(sBetrieb) & "'"
        ' Each adapter opens and closes its own connection from sDB during Fill. The insert above
        ' has already run by then, so the Reparaturen fill sees it whenever sDB and conn reach the
        ' same data.
        mycomm = New System.Data.OleDb.OleDbDataAdapter(sSqlString, sDB)
        mycomm2 = New System.Data.OleDb.OleDbDataAdapter(sSqlString_reparatur, sDB)
        mycomm3 = New System.Data.OleDb.OleDbDataAdapter(ssql, sDB)
        ' Fill creates the columns from the query result, so the column names Code, Betrieb and
        ' BetriebsCode used for the relations come from the database tables.
        mycomm.Fill(dtHaupt)

        mycomm2.Fill(dtreparatur)
        mycomm3.Fill(dtWiesen)

        mydset.Tables.Add(dtHaupt)
        mydset.Tables.Add(dtreparatur)
        mydset.Tables.Add(dtWiesen)

        ' A DataRelation takes arrays of columns; each array here holds one key column.
        columns(0) = mydset.Tables("Haupt").Columns("Code")

        columnsEigentum(0) = mydset.Tables("Reparaturen").Columns("Betrieb")
        columns2(0) = mydset.Tables("Wiesen").Columns("BetriebsCode")

        mydset.Relations.Clear()
        ' Adding a relation also adds a unique constraint on Haupt.Code and foreign-key
        ' constraints on the child columns. Add throws when a child value has no matching parent,
        ' so every Betrieb and BetriebsCode value must equal the one farm Code in Haupt.
        mydset.Relations.Add(New System.Data.DataRelation("Haupt2Rep", columns, columnsEigentum))
        mydset.Relations.Add(New System.Data.DataRelation("Haupt2Wiesen", columns, columns2))
        Return mydset

    End Function

    ''' <summary>
    ''' Same preparation as cmdPreviewWAB_Click, but it opens the List &amp; Label designer on the
    ''' layout for the farm's cooperative instead of printing.
    ''' </summary>
    Private Sub DesignToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesignToolStripMenuItem.Click

        ' Apart from the final Design call, the steps match cmdPreviewWAB_Click.
        Dim sSql As String = ""
        Dim sbetrieb As String = ""
        Dim mytxtitemuser As mytxtItem
        Dim sComp As String = ""
        Dim sVerband As String = ""
        Dim rs As New ADODB.Recordset
        Dim dsDaten As DataSet = New DataSet
        If cbobetrieb.SelectedIndex > 0 Then
            mytxtitemuser = cbobetrieb.SelectedItem
            sbetrieb = mytxtitemuser.mysData
        Else
            sbetrieb = "%"
        End If

        If sbetrieb = "%" Or sbetrieb = "0" Then
            MsgBox("Sie haben keinen Betrieb ausgewählt oder 'Alle Betriebe' ausgewählt !", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub
        End If

        sComp = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sComp = sComp & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sComp = sComp & " WHERE (Betriebe.Code = '" & SqlText(sbetrieb) & "')"
        rs.Open(sComp, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            sVerband = IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()

        ' Rewrites sortdate for every bewaesserung row of the year, as the preview does, so the
        ' designer sees the same ordering column.
        rs.Open("Select * from bewaesserung where wirtschaftsjahr = " & nWirtschaftsJahr & " order by datum", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do
                rs.Fields("sortdate").Value = IstNull(Mid(rs.Fields("datum").Value, 1, 10))
                rs.Update()
                rs.MoveNext()

            Loop While Not rs.EOF
        End If
        rs.Close()

        sSql = "SELECT Bewaesserung.Wirtschaftsjahr, Bewaesserung.Datum, Bewaesserung.sortdate, Bewaesserung.Wassermenge, Bewaesserung.Wassermengeniederschlag,"
        sSql = sSql & " Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.BetriebsCode"
        sSql = sSql & " FROM (((Wiesenabschnitte INNER JOIN"
        sSql = sSql & " Bewaesserung ON Wiesenabschnitte.Code = Bewaesserung.WiesenabschnittCode) INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSql = sSql & " WHERE (Wiesenabschnitte.BetriebsCode like '" & SqlText(sbetrieb) & "') AND (Bewaesserung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") order by sortdate"

        '30.01.2015
        If sVerband = "VOG" Then

            dsDaten = getdatendataset(sSql, sbetrieb)
        End If
        Dim rdr As OleDbDataReader = Nothing
        Try
            If sVerband = "VOG" Then

                Me.LL.SetDataBinding(dsDaten)
            ElseIf sVerband = "GARVIVO" Then
                rdr = GetDaten(sSql)
                Me.LL.SetDataBinding(rdr)
            End If

            If sVerband = "" Then
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", vbInformation + vbOKOnly, "Betrieb")
                cbobetrieb.Focus()
                Exit Sub
            End If
            If sVerband = "GARVIVO" Then
                ' Design opens the List & Label designer on the layout file, with the data binding
                ' set above in place.
                Me.LL.Design(0, Me.Handle, "Bewässerung", LlProject.List, sAppPath & "\reports\Bewaesserung.lst", False)
            ElseIf sVerband = "VOG" Then
                Me.LL.Design(0, Me.Handle, "Bewässerung", LlProject.List, sAppPath & "\reports\Bewaesserung_vog.lst", False)
            End If

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Try
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Works like grdBewaesserung_AfterEdit for bewaesserungwiesen: there is no save without a
    ''' date, the GUID is assigned on the first save, and the row is inserted or updated by Code and
    ''' year.
    ''' </summary>
    Private Sub grdBewaesserungWiesen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdBewaesserungWiesen.AfterEdit

        If Me.grdBewaesserungWiesen.Row > 0 Then
            Dim rs As New ADODB.Recordset

            If Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 1) = "" Then
                Exit Sub
            End If
            ' Assigning the Code before the lookup ties later edits of this row to the same
            ' record.
            If Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 0) = "" Then Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 0) = CreateGUID()

            rs.Open("SELECT * FROM bewaesserungwiesen WHERE Code = '" & SqlText(Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 0)) & "' and wirtschaftsjahr =" & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then
                rs.AddNew()
            End If
            rs.Fields("Code").Value = Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 0)
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            ' Column 2 holds the meadow Code from the LoadWiesen map.
            rs.Fields("wiesencode").Value = Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 2)
            rs.Fields("datum").Value = IstNull(Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 1))
            rs.Fields("wassermenge").Value = IstNull(Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 3))
            rs.Fields("wassermengeniederschlag").Value = IstNull(Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 4))

            rs.Update()
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same delete handling as grdBewaesserung_MouseClick: a click on the image in column 5 deletes
    ''' the record from bewaesserungwiesen by Code.
    ''' </summary>
    Private Sub grdBewaesserungWiesen_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdBewaesserungWiesen.MouseClick
        If Me.grdBewaesserungWiesen.MouseCol = 5 And Me.grdBewaesserungWiesen.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM bewaesserungwiesen WHERE Code = '" & SqlText(Me.grdBewaesserungWiesen.Item(Me.grdBewaesserungWiesen.Row, 0)) & "'")
                Me.grdBewaesserungWiesen.RemoveItem(Me.grdBewaesserungWiesen.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maintenance is saved as delete-then-insert. All rows of this farm and year already stored
    ''' are removed, then every grid row is written again under the Code in lblcode, with
    ''' zeile keeping the grid order. Rows removed from the grid are therefore gone from the table
    ''' after saving.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Saves the maintenance grid for the selected farm and year.
        Dim rs As New ADODB.Recordset
        Dim nCount As Integer = 0
        Dim sCode As String = ""
        Dim sSql As String = ""
        Dim mytxtitemuser As mytxtItem
        Dim sBetrieb As String = ""
        Dim sVerband As String = ""
        ' A new Code is created only when none was loaded. LoadBuchung fills lblcode from the
        ' stored rows, and the combo handler clears it when the farm changes, so one farm's rows
        ' keep one Code across saves.
        If lblcode.Text = "" Then lblcode.Text = CreateGUID()
        ' The first test is already implied by the second; together they require a real farm
        ' rather than the all-farms item.
        If cbobetrieb.SelectedIndex > -1 And cbobetrieb.SelectedIndex > 0 Then
            mytxtitemuser = cbobetrieb.SelectedItem
            sCode = mytxtitemuser.mysData
            sBetrieb = mytxtitemuser.mysShowText
        Else
            MsgBox("Bitte wählen Sie vor dem Speichern einen Betrieb aus !", MsgBoxStyle.Critical, "Auswahl")
            Exit Sub
        End If

        ' The farm's Verband is looked up here and stored on each saved row; it stays empty when
        ' the join finds no match.
        sSql = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sSql = sSql & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSql = sSql & " WHERE (Betriebe.Code = '" & SqlText(sCode) & "')"
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            sVerband = IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()
        ' lblcode was filled above if it was empty, so this delete runs on every save.
        If lblcode.Text <> "" Then
            conn.Execute("Delete from wartungberegnung where betrieb = '" & SqlText(sCode) & "' and wirtschaftsjahr = " & nWirtschaftsJahr)
        End If
        ' The whole table is opened only to append rows with AddNew; no existing row is read.
        rs.Open("Select * from wartungberegnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Row 0 is the header. A blank grid row, such as the one clearfields leaves when nothing
        ' was loaded, is saved too, with "Kein Eintrag" as its repair.
        For nCount = 1 To Me.grdWartungBeregnung.Rows.Count - 1
            rs.AddNew()
            rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
            rs.Fields("Code").Value = lblcode.Text
            rs.Fields("datum").Value = IstNull(Me.grdWartungBeregnung.Item(nCount, 1))
            ' An empty repair text is stored as "Kein Eintrag", and LoadBuchung turns it back into
            ' an empty cell.
            If Me.grdWartungBeregnung.Item(nCount, 2) = "" Then
                rs.Fields("Reparatur").Value = "Kein Eintrag"
            Else
                rs.Fields("Reparatur").Value = Me.grdWartungBeregnung.Item(nCount, 2)
            End If
            rs.Fields("werkstatt").Value = Me.grdWartungBeregnung.Item(nCount, 3)
            ' zeile records the grid position, starting at 1 for the first data row.
            rs.Fields("zeile").Value = nCount
            rs.Fields("Betrieb").Value = sCode
            rs.Fields("Verband").Value = sVerband

            rs.Update()
        Next
        rs.Close()
        ' The title of fBewaesserung confirms the save and names the farm by its display text.
        fBewaesserung.Text = "Bewässerungs- und Niederschlagsmengen - Betrieb " & sBetrieb & " - Speichern erfolgreich"


    End Sub

    ''' <summary>
    ''' Appends a maintenance row and puts the delete image in column 4, the delete column of this
    ''' grid.
    ''' </summary>
    Private Sub cmdAddReparatur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddReparatur.Click
        Me.grdWartungBeregnung.AddItem("")
        ' Column 4 is the column grdWartungBeregnung_MouseClick checks.
        Me.grdWartungBeregnung.SetCellImage(Me.grdWartungBeregnung.Rows.Count - 1, 4, Me.picDelete.Image)
        Me.grdWartungBeregnung.Focus()

        Me.grdWartungBeregnung.Select(Me.grdWartungBeregnung.Rows.Count - 1, 1)

    End Sub


    ''' <summary>
    ''' Deletes from the grid only; the table changes on the next cmdSave, which rewrites all rows.
    ''' </summary>
    Private Sub grdWartungBeregnung_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdWartungBeregnung.MouseClick
        If Me.grdWartungBeregnung.MouseCol = 4 And Me.grdWartungBeregnung.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                ' Removes the current row after confirmation.
                Me.grdWartungBeregnung.RemoveItem(Me.grdWartungBeregnung.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the maintenance grid for the chosen farm. Index 0 loads nothing and leaves the grid
    ''' as it was.
    ''' </summary>
    Private Sub cbobetrieb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbobetrieb.SelectedIndexChanged
        Dim sCode As String = ""
        ' Clearing lblcode first means a farm with no stored maintenance rows gets a new Code on
        ' save, instead of the Code of the previously chosen farm.
        Me.lblcode.Text = ""
        If cbobetrieb.SelectedIndex > -1 And cbobetrieb.SelectedIndex > 0 Then
            Dim mytxtitemuser As mytxtItem = cbobetrieb.SelectedItem
            sCode = mytxtitemuser.mysData
            LoadBuchung(sCode, nWirtschaftsJahr)
        End If

    End Sub

    ''' <summary>
    ''' Loads the farm's maintenance rows for the year into grdWartungBeregnung: column 0 Code, 1
    ''' datum, 2 repair, 3 workshop, 4 delete image. The parameter nWirtschaftsjahr hides the shared
    ''' nWirtschaftsJahr (VB names ignore case), so the query uses the value passed in.
    ''' </summary>
    Private Sub LoadBuchung(ByVal sCode As String, ByVal nWirtschaftsjahr As Integer)
        Dim rs As New ADODB.Recordset
        Dim nCount As Integer = 1
        ' clearfields leaves the header plus one blank row. When stored rows exist, the Rows.Count
        ' reset below drops that blank row again.
        clearfields()
        rs.Open("SELECT * FROM wartungberegnung WHERE  betrieb ='" & SqlText(sCode) & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            nCount = 1
            ' With rows present, the grid is reset to the header alone so that nCount matches the
            ' index of each appended row.
            Me.grdWartungBeregnung.Rows.Count = 1
            Do
                Me.grdWartungBeregnung.AddItem("")
                Me.grdWartungBeregnung.Item(nCount, 0) = IstNull(rs.Fields("Code").Value)
                ' lblcode ends up with the Code of the last row read, which cmdSave then reuses
                ' for every row it writes.
                lblcode.Text = IstNull(rs.Fields("Code").Value)
                Me.grdWartungBeregnung.Item(nCount, 1) = IstNull(rs.Fields("datum").Value)
                ' Turns the "Kein Eintrag" value written by cmdSave back into an empty cell.
                If rs.Fields("reparatur").Value = "Kein Eintrag" Then
                    Me.grdWartungBeregnung.Item(nCount, 2) = ""
                Else
                    Me.grdWartungBeregnung.Item(nCount, 2) = IstNull(rs.Fields("reparatur").Value)
                End If

                Me.grdWartungBeregnung.Item(nCount, 3) = IstNull(rs.Fields("werkstatt").Value)
                Me.AddDelPic(Me.grdWartungBeregnung, nCount, 4)
                nCount = nCount + 1
                rs.MoveNext()
            Loop While Not rs.EOF
            AddDelPic(Me.grdWartungBeregnung, Me.grdWartungBeregnung.Rows.Count - 1, 4)
        End If
        rs.Close()
        Dim sbetrieb As String = ""
        Dim mytxtBetrieb As mytxtItem


        If cbobetrieb.SelectedIndex > -1 And cbobetrieb.SelectedIndex > 0 Then

            mytxtBetrieb = cbobetrieb.SelectedItem
            sbetrieb = mytxtBetrieb.mysShowText
        End If


        ' Sets the title of fBewaesserung to the display text of the selected farm, or to an empty
        ' farm name for the all-farms item.
        fBewaesserung.Text = "Bewässerungs- und Niederschlagsmengen - Betrieb " & sbetrieb
    End Sub

    ''' <summary>
    ''' Resets the maintenance grid to the header plus one blank row that carries the delete image,
    ''' so there is always a row to type into.
    ''' </summary>
    Private Sub clearfields()
        Me.grdWartungBeregnung.Rows.Count = 1
        Me.grdWartungBeregnung.AddItem("")
        Me.AddDelPic(Me.grdWartungBeregnung, 1, 4)


    End Sub
    ''' <summary>
    ''' Puts picDelete's image into the given cell; callers pass the delete column, 4.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        grdFlex.SetCellImage(nRow, nCol, Me.picDelete.Image)
    End Sub

    ''' <summary>
    ''' Only shows a warning when no real farm is selected; it does not stop the grid from being
    ''' edited.
    ''' </summary>
    Private Sub grdWartungBeregnung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdWartungBeregnung.Click
        If cbobetrieb.SelectedIndex > -1 And cbobetrieb.SelectedIndex > 0 Then
        Else

            MsgBox("Bitte wählen Sie vor dem Eintragen der Daten einen Betrieb aus !", MsgBoxStyle.Critical, "Auswahl")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Adds the Type, Wirtschaftsjahr and Mitgliednr variables to LL when the AutoDefineNewPage
    ''' event is raised.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage
        Dim rs As New ADODB.RecordsetClass

        Dim sBetrieb As String = ""
        Dim mytxtitem As mytxtItem

        If cbobetrieb.SelectedIndex > -1 And cbobetrieb.SelectedIndex > 0 Then
            mytxtitem = cbobetrieb.SelectedItem
            sBetrieb = mytxtitem.mysData
        End If

        ' Looks up the farm by the Code of the selected item; without a selection the lookup runs
        ' with an empty Code.
        rs.Open("Select * from Betriebe where code='" & SqlText(sBetrieb) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then
            ' When no row matches, sBetrieb keeps what it had: the farm Code, or an empty string
            ' when no farm is selected. The Mitgliednr variable then carries that value.
            sBetrieb = rs.Fields("Mitgliednr").Value
        End If
        rs.Close()
        LL.Variables.Add("Type", "Wiesenabschnitte", LlFieldType.Text)
        LL.Variables.Add("Wirtschaftsjahr", nWirtschaftsJahr, LlFieldType.Text)
        LL.Variables.Add("Mitgliednr", sBetrieb, LlFieldType.Text)
    End Sub

    ''' <summary>
    ''' Does the same for LLWiese as LL_AutoDefineNewPage, with Type "Wiese".
    ''' </summary>
    Private Sub LLWiese_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LLWiese.AutoDefineNewPage
        Dim rs As New ADODB.RecordsetClass

        Dim sBetrieb As String = ""
        Dim mytxtitem As mytxtItem

        If cbobetrieb.SelectedIndex > -1 And cbobetrieb.SelectedIndex > 0 Then
            mytxtitem = cbobetrieb.SelectedItem
            sBetrieb = mytxtitem.mysData
        End If

        rs.Open("Select * from Betriebe where code='" & SqlText(sBetrieb) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then
            sBetrieb = rs.Fields("Mitgliednr").Value
        End If
        rs.Close()
        LLWiese.Variables.Add("Type", "Wiese", LlFieldType.Text)
        ' The meadow queries select neither Sortenname nor Pflanzdatum, so fixed values are given
        ' under those names here; the orchard-section query returns them per row.
        LLWiese.Variables.Add("Sortenname", "Keine", LlFieldType.Text)
        LLWiese.Variables.Add("Pflanzdatum", "0000", LlFieldType.Numeric)
        LLWiese.Variables.Add("Wirtschaftsjahr", nWirtschaftsJahr, LlFieldType.Text)
        LLWiese.Variables.Add("Mitgliednr", sBetrieb, LlFieldType.Text)


    End Sub

    ''' <summary>
    ''' Follows the same steps as ToolStripMenuItemWiese_Click on LLWiese, but the Design calls name
    ''' Bewaesserung.lst and Bewaesserung_vog.lst.
    ''' </summary>
    Private Sub DesignWieseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim sSql As String = ""
        Dim sbetrieb As String = ""
        Dim mytxtitemuser As mytxtItem
        Dim sComp As String = ""
        Dim sVerband As String = ""
        Dim rs As New ADODB.Recordset
        Dim dsDaten As DataSet = New DataSet
        If cbobetrieb.SelectedIndex > 0 Then
            mytxtitemuser = cbobetrieb.SelectedItem
            sbetrieb = mytxtitemuser.mysData
        Else
            sbetrieb = "%"
        End If

        If sbetrieb = "%" Or sbetrieb = "0" Then
            MsgBox("Sie haben keinen Betrieb ausgewählt oder 'Alle Betriebe' ausgewählt !", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub
        End If

        sComp = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sComp = sComp & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sComp = sComp & " WHERE (Betriebe.Code = '" & SqlText(sbetrieb) & "')"
        rs.Open(sComp, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            sVerband = IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()

        ' Rewrites sortdate for every bewaesserungwiesen row of the year, taking the first 10
        ' characters of datum.
        rs.Open("Select * from bewaesserungwiesen where wirtschaftsjahr = " & nWirtschaftsJahr & " order by datum", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do
                rs.Fields("sortdate").Value = IstNull(Mid(rs.Fields("datum").Value, 1, 10))
                rs.Update()
                rs.MoveNext()

            Loop While Not rs.EOF
        End If
        rs.Close()

        ' Joins meadow irrigation through the meadow's sections to reach the farm code, then
        ' groups the result so that each irrigation row appears once per farm code.
        sSql = "SELECT BewaesserungWiesen.Wirtschaftsjahr, BewaesserungWiesen.Datum, BewaesserungWiesen.sortdate, BewaesserungWiesen.Wassermenge,"
        sSql = sSql & " BewaesserungWiesen.Wassermengeniederschlag, Wiesen.Wiesenname, Wiesenabschnitte.BetriebsCode"
        sSql = sSql & " FROM (((Wiesenabschnitte INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSql = sSql & " BewaesserungWiesen ON Wiesenabschnitte.WiesenCode = BewaesserungWiesen.WiesenCode)"
        sSql = sSql & " GROUP BY BewaesserungWiesen.Wirtschaftsjahr, BewaesserungWiesen.Datum, BewaesserungWiesen.Wassermenge,"
        sSql = sSql & " BewaesserungWiesen.Wassermengeniederschlag, Wiesen.Wiesenname, BewaesserungWiesen.sortdate, Wiesenabschnitte.BetriebsCode"
        sSql = sSql & " HAVING(BewaesserungWiesen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.BetriebsCode LIKE '" & SqlText(sbetrieb) & "') order by sortdate"

        '30.01.2015
        If sVerband = "VOG" Then
            ' In the "VOG" case, getdatendataset also inserts a 'Keine' maintenance row when the
            ' farm has none for the year.
            dsDaten = getdatendataset(sSql, sbetrieb)
        End If
        Dim rdr As OleDbDataReader = Nothing
        Try
            If sVerband = "VOG" Then
                Me.LLWiese.SetDataBinding(dsDaten)
            ElseIf sVerband = "GARVIVO" Then
                rdr = GetDaten(sSql)
                Me.LLWiese.SetDataBinding(rdr)
            End If


            If sVerband = "" Then
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", vbInformation + vbOKOnly, "Betrieb")
                cbobetrieb.Focus()
                Exit Sub
            End If
            If sVerband = "GARVIVO" Then
                Me.LLWiese.Design(0, Me.Handle, "Bewässerung", LlProject.List, sAppPath & "\reports\Bewaesserung.lst", False)
            ElseIf sVerband = "VOG" Then
                Me.LLWiese.Design(0, Me.Handle, "Bewässerung", LlProject.List, sAppPath & "\reports\Bewaesserung_vog.lst", False)
            End If
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Try
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Opens the LLWiese designer on the meadow layouts, choosing between the two files by the
    ''' farm's Verband.
    ''' </summary>
    Private Sub ToolStripMenuItemWiese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemWiese.Click
        Dim sSql As String = ""
        Dim sbetrieb As String = ""
        Dim mytxtitemuser As mytxtItem
        Dim sComp As String = ""
        Dim sVerband As String = ""
        Dim rs As New ADODB.Recordset
        Dim dsDaten As DataSet = New DataSet
        If cbobetrieb.SelectedIndex > 0 Then
            mytxtitemuser = cbobetrieb.SelectedItem
            sbetrieb = mytxtitemuser.mysData
        Else
            sbetrieb = "%"
        End If

        If sbetrieb = "%" Or sbetrieb = "0" Then
            MsgBox("Sie haben keinen Betrieb ausgewählt oder 'Alle Betriebe' ausgewählt !", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub
        End If

        sComp = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sComp = sComp & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sComp = sComp & " WHERE (Betriebe.Code = '" & SqlText(sbetrieb) & "')"
        rs.Open(sComp, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            sVerband = IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()

        ' The sortdate refresh must come before the query, because the query both orders and
        ' groups by sortdate.
        rs.Open("Select * from bewaesserungwiesen where wirtschaftsjahr = " & nWirtschaftsJahr & " order by datum", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do
                rs.Fields("sortdate").Value = IstNull(Mid(rs.Fields("datum").Value, 1, 10))
                rs.Update()
                rs.MoveNext()

            Loop While Not rs.EOF
        End If
        rs.Close()

        ' BewaesserungWiesen is joined on WiesenCode, so a meadow with three sections yields each
        ' irrigation row three times before grouping. GROUP BY folds rows with identical values
        ' back into one, unless the sections carry different BetriebsCode values. HAVING then
        ' keeps the year and the farm. Sections without a matching variety are dropped by the
        ' Sorten join.
        sSql = "SELECT BewaesserungWiesen.Wirtschaftsjahr, BewaesserungWiesen.Datum, BewaesserungWiesen.sortdate, BewaesserungWiesen.Wassermenge,"
        sSql = sSql & " BewaesserungWiesen.Wassermengeniederschlag, Wiesen.Wiesenname, Wiesenabschnitte.BetriebsCode"
        sSql = sSql & " FROM (((Wiesenabschnitte INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSql = sSql & " BewaesserungWiesen ON Wiesenabschnitte.WiesenCode = BewaesserungWiesen.WiesenCode)"
        sSql = sSql & " GROUP BY BewaesserungWiesen.Wirtschaftsjahr, BewaesserungWiesen.Datum, BewaesserungWiesen.Wassermenge,"
        sSql = sSql & " BewaesserungWiesen.Wassermengeniederschlag, Wiesen.Wiesenname, BewaesserungWiesen.sortdate, Wiesenabschnitte.BetriebsCode"
        sSql = sSql & " HAVING(BewaesserungWiesen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.BetriebsCode LIKE '" & SqlText(sbetrieb) & "') order by sortdate"

        '30.01.2015
        If sVerband = "VOG" Then
            dsDaten = getdatendataset(sSql, sbetrieb)
        End If
        Dim rdr As OleDbDataReader = Nothing
        Try
            If sVerband = "VOG" Then
                Me.LLWiese.SetDataBinding(dsDaten)
            ElseIf sVerband = "GARVIVO" Then
                rdr = GetDaten(sSql)
                Me.LLWiese.SetDataBinding(rdr)
            End If


            If sVerband = "" Then
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", vbInformation + vbOKOnly, "Betrieb")
                cbobetrieb.Focus()
                Exit Sub
            End If
            If sVerband = "GARVIVO" Then
                ' The meadow designs use the Bewaesserung_wiese layout files.
                Me.LLWiese.Design(0, Me.Handle, "Bewässerung", LlProject.List, sAppPath & "\reports\Bewaesserung_wiese.lst", False)
            ElseIf sVerband = "VOG" Then
                Me.LLWiese.Design(0, Me.Handle, "Bewässerung", LlProject.List, sAppPath & "\reports\Bewaesserung_wiese_vog.lst", False)
            End If
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Try
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Prints the meadow report for the selected farm. The preparation is the same as in
    ''' ToolStripMenuItemWiese_Click, but the layouts are Bewaesserung_wiese.lst and
    ''' Bewaesserung_wiese_vog.lst.
    ''' </summary>
    Private Sub cmdWiese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWiese.Click


        ' Prints the meadow report in preview mode, using the same farm check and Verband dispatch
        ' as the other report handlers.
        Dim sSql As String = ""
        Dim sbetrieb As String = ""
        Dim mytxtitemuser As mytxtItem
        Dim sComp As String = ""
        Dim sVerband As String = ""
        Dim rs As New ADODB.Recordset
        Dim dsDaten As DataSet = New DataSet
        If cbobetrieb.SelectedIndex > 0 Then
            mytxtitemuser = cbobetrieb.SelectedItem
            sbetrieb = mytxtitemuser.mysData
        Else
            sbetrieb = "%"
        End If

        If sbetrieb = "%" Or sbetrieb = "0" Then
            MsgBox("Sie haben keinen Betrieb ausgewählt oder 'Alle Betriebe' ausgewählt !", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub
        End If

        sComp = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sComp = sComp & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sComp = sComp & " WHERE (Betriebe.Code = '" & SqlText(sbetrieb) & "')"
        rs.Open(sComp, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            sVerband = IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()

        ' Rewrites sortdate for all meadow irrigation rows of the year, whichever farm they belong
        ' to.
        rs.Open("Select * from bewaesserungwiesen where wirtschaftsjahr = " & nWirtschaftsJahr & " order by datum", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do
                rs.Fields("sortdate").Value = IstNull(Mid(rs.Fields("datum").Value, 1, 10))
                rs.Update()
                rs.MoveNext()

            Loop While Not rs.EOF
        End If
        rs.Close()

        ' Uses the same grouped query as ToolStripMenuItemWiese_Click, so a meadow with several
        ' sections still gives one row per irrigation entry and farm code.
        sSql = "SELECT BewaesserungWiesen.Wirtschaftsjahr, BewaesserungWiesen.Datum, BewaesserungWiesen.sortdate, BewaesserungWiesen.Wassermenge,"
        sSql = sSql & " BewaesserungWiesen.Wassermengeniederschlag, Wiesen.Wiesenname, Wiesenabschnitte.BetriebsCode"
        sSql = sSql & " FROM (((Wiesenabschnitte INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSql = sSql & " BewaesserungWiesen ON Wiesenabschnitte.WiesenCode = BewaesserungWiesen.WiesenCode)"
        sSql = sSql & " GROUP BY BewaesserungWiesen.Wirtschaftsjahr, BewaesserungWiesen.Datum, BewaesserungWiesen.Wassermenge,"
        sSql = sSql & " BewaesserungWiesen.Wassermengeniederschlag, Wiesen.Wiesenname, BewaesserungWiesen.sortdate, Wiesenabschnitte.BetriebsCode"
        sSql = sSql & " HAVING(BewaesserungWiesen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.BetriebsCode LIKE '" & SqlText(sbetrieb) & "') order by sortdate"

        '30.01.2015
        If sVerband = "VOG" Then
            ' In the "VOG" case, the DataSet puts the farm row, its maintenance rows and the
            ' meadow rows together under the relations from getdatendataset.
            dsDaten = getdatendataset(sSql, sbetrieb)
        End If
        Dim rdr As OleDbDataReader = Nothing
        Try
            If sVerband = "VOG" Then
                Me.LLWiese.SetDataBinding(dsDaten)
            ElseIf sVerband = "GARVIVO" Then
                rdr = GetDaten(sSql)
                Me.LLWiese.SetDataBinding(rdr)
            End If


            If sVerband = "" Then
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", vbInformation + vbOKOnly, "Betrieb")
                cbobetrieb.Focus()
                Exit Sub
            End If
            If sVerband = "GARVIVO" Then
                ' Print in preview mode with the Bewaesserung_wiese layout; "VOG" farms use the
                ' _vog variant below.
                Me.LLWiese.Print(0, LlProject.List, sAppPath & "\reports\Bewaesserung_wiese.lst", False, LlPrintMode.Preview, CType(6, LlBoxType), Me.Handle, "Bewässerungs- und Niederschlagsmengen", True, "")
            ElseIf sVerband = "VOG" Then
                Me.LLWiese.Print(0, LlProject.List, sAppPath & "\reports\Bewaesserung_wiese_vog.lst", False, LlPrintMode.Preview, CType(6, LlBoxType), Me.Handle, "Bewässerungs- und Niederschlagsmengen", True, "")
            End If
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Try
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub
End Class
