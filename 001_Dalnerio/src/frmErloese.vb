' Maintains the revenue entries of one business year in three grids: per Betrieb, per Wiese and
' per Wiesenabschnitt. Each grid uses the same five columns: record Code, foreign code,
' Beschreibung, Erloes and a delete icon. On load and on refresh, LoadGridCombos first attaches
' code-to-name maps to column 1, and then the three Find methods fill the grids with the rows
' whose Wirtschaftsjahr equals nWirtschaftsJahr. Each AfterEdit handler writes the edited row
' straight back to its table, and the MouseClick handlers delete single rows. The cmdDel buttons
' delete a whole year, and the cmdCopy buttons carry the previous year's rows forward through
' DatenInsert.
Imports C1.Win.C1FlexGrid

Public Class frmErloese

    Private Sub frmErloese_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    Private Sub frmErloese_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Restores the position that SaveFormPos stored when the form was last closed.
        LoadFormPos(Me)

        tabMain.SelectedIndex = 0
        ' Column 1 of each grid receives raw codes from the Find methods, and the maps built here
        ' let that column show readable names and offer them as edit choices.
        LoadGridCombos()
        FindBetriebe()
        FindWiesen()
        FindWiesenab()
    End Sub

    ''' <summary>
    ''' Builds one ListDictionary per grid, keyed by the Code of each active record, and assigns it
    ''' as the DataMap of column 1. The same Recordset object is reused for all three queries, so
    ''' each must be closed before the next Open.
    ''' </summary>
    Private Sub LoadGridCombos()
        Dim rs As New ADODB.Recordset
        Dim ldBetr As New System.Collections.Specialized.ListDictionary
        Dim ldWiesen As New System.Collections.Specialized.ListDictionary
        Dim ldWiesenab As New System.Collections.Specialized.ListDictionary

        Dim strsql As String = "", strDaten As String = ""
        Dim mrow As Integer = 1

        rs.Open("Select * from Betriebe where aktiv = " & IstTrue(-1) & " order by Nachname + ' ' + Vorname", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do
                strDaten = istnull(rs.Fields("Nachname").Value) & " " & istnull(rs.Fields("Vorname").Value)
                ' ListDictionary.Add throws on a repeated key, so the Code values of the query
                ' result must be unique.
                ldBetr.Add(rs.Fields("Code").Value, strDaten)
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        ' With this map the cell stores the Betriebe Code while the grid displays "Nachname
        ' Vorname".
        grdBetriebe.Cols(1).DataMap = ldBetr

        rs.Open("Select * from wiesen where aktiv = " & IstTrue(-1) & " order by wiesenname", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do
                strDaten = istnull(rs.Fields("Wiesenname").Value) + " " + istnullN(rs.Fields("gesamtflaeche").Value)
                ldWiesen.Add(rs.Fields("Code").Value, strDaten)
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        grdWiesen.Cols(1).DataMap = ldWiesen

        strsql = "SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Wiesen.Aktiv, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum AS Pflanzjahr"
        strsql += " FROM Wiesen, Wiesenabschnitte, Sorten"
        ' The WHERE clause joins the three tables, so a section without a matching Wiese or Sorte
        ' gets no entry in the map.
        strsql += " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode And Wiesenabschnitte.SortenCode = Sorten.Code And (Wiesenabschnitte.Aktiv = " & IstTrue(-1) & ")"
        strsql += " ORDER BY Wiesen.Wiesenname, sorten.sortenname, wiesenabschnitte.Pflanzdatum"
        rs.Open(strsql, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do
                ' The label joins meadow name, variety name and planting value with slashes, so
                ' sections of the same meadow can be told apart in the drop-down.
                strDaten = rs.Fields("Wiesenname").Value & "/" & rs.Fields("sortenname").Value & "/" & rs.Fields("Pflanzjahr").Value & "-" & mrow
                ldWiesenab.Add(rs.Fields("Code").Value, strDaten)
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        grdWiesenabschnitte.Cols(1).DataMap = ldWiesenab

    End Sub

    ''' <summary>
    ''' Reloads grdBetriebe with the Betrieb revenues of the year in nWirtschaftsJahr, sorted by
    ''' Nachname. The inner join hides entries whose Betriebscode has no Betriebe row. The Name
    ''' column is queried but not written, because column 1 shows the name through the map from
    ''' LoadGridCombos.
    ''' </summary>
    Private Sub FindBetriebe()
        Dim rs As New ADODB.Recordset
        Dim mrow As Integer = 1, strsql As String = ""


        strsql = "SELECT JahrBetriebsErloese.Code, JahrBetriebsErloese.Wirtschaftsjahr, JahrBetriebsErloese.Betriebscode, JahrBetriebsErloese.Beschreibung,"
        strsql += " JahrBetriebsErloese.Erloes, Betriebe.Nachname + ' ' + Betriebe.Vorname AS Name"
        strsql += " FROM (JahrBetriebsErloese INNER JOIN Betriebe ON JahrBetriebsErloese.Betriebscode = Betriebe.Code)"
        strsql += " WHERE (JahrBetriebsErloese.Wirtschaftsjahr = " & nWirtschaftsJahr & ") order by Betriebe.nachname"

        ' Setting Rows.Count to 1 drops every data row and keeps only the header, which is why
        ' mrow starts at 1. For example, three records land in rows 1, 2 and 3, and Rows.Count
        ' ends at 4.
        grdBetriebe.Rows.Count = 1
        rs.Open(strsql, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do
                grdBetriebe.AddItem("")
                grdBetriebe(mrow, 0) = istnull(rs.Fields("Code").Value)
                grdBetriebe(mrow, 1) = istnull(rs.Fields("Betriebscode").Value)
                grdBetriebe(mrow, 2) = istnull(rs.Fields("Beschreibung").Value)
                grdBetriebe(mrow, 3) = istnull(rs.Fields("Erloes").Value)
                ' Column 4 carries the icon that grdBetriebe_MouseClick treats as the delete
                ' button.
                grdBetriebe.SetCellImage(mrow, 4, Me.picDelete.Image)

                rs.MoveNext()
                mrow += 1
            Loop Until rs.EOF
            ' The grid takes focus only when at least one row was loaded.
            grdBetriebe.Focus()
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Same reload pattern as FindBetriebe for grdWiesen, ordered by Wiesenname. Entries whose
    ''' Wiesencode has no Wiesen row are left out by the inner join.
    ''' </summary>
    Private Sub FindWiesen()
        Dim rs As New ADODB.Recordset
        Dim mrow As Integer = 1, strsql As String = ""

        strsql = "SELECT JahrWiesenErloese.Code, JahrWiesenErloese.Wirtschaftsjahr, JahrWiesenErloese.Wiesencode, JahrWiesenErloese.Beschreibung,"
        strsql += " JahrWiesenErloese.Erloes, Wiesen.Wiesenname AS Name"
        strsql += " FROM (JahrWiesenErloese INNER JOIN Wiesen ON JahrWiesenErloese.Wiesencode = Wiesen.Code)"
        strsql += " WHERE (JahrWiesenErloese.Wirtschaftsjahr = " & nWirtschaftsJahr & ") order by Wiesen.Wiesenname"

        grdWiesen.Rows.Count = 1
        rs.Open(strsql, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do
                grdWiesen.AddItem("")
                grdWiesen(mrow, 0) = istnull(rs.Fields("Code").Value)
                grdWiesen(mrow, 1) = istnull(rs.Fields("Wiesencode").Value)
                grdWiesen(mrow, 2) = istnull(rs.Fields("Beschreibung").Value)
                grdWiesen(mrow, 3) = istnull(rs.Fields("Erloes").Value)
                grdWiesen.SetCellImage(mrow, 4, Me.picDelete.Image)

                rs.MoveNext()
                mrow += 1
            Loop Until rs.EOF
            grdWiesen.Focus()
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Same reload pattern for grdWiesenabschnitte, but with no join and no ORDER BY. Every entry
    ''' of the year appears, in the order the database returns them.
    ''' </summary>
    Private Sub FindWiesenab()
        Dim rs As New ADODB.Recordset
        Dim mrow As Integer = 1, strsql As String = ""

        strsql = "SELECT JahrWiesenabschnittErloese.Code, JahrWiesenabschnittErloese.Wirtschaftsjahr, JahrWiesenabschnittErloese.wiesenabschnittcode, JahrWiesenabschnittErloese.Beschreibung,"
        strsql += " JahrWiesenabschnittErloese.Erloes"
        strsql += " FROM JahrWiesenabschnittErloese"
        strsql += " WHERE (JahrWiesenabschnittErloese.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        grdWiesenabschnitte.Rows.Count = 1

        rs.Open(strsql, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do
                grdWiesenabschnitte.AddItem("")
                grdWiesenabschnitte(mrow, 0) = istnull(rs.Fields("Code").Value)
                grdWiesenabschnitte(mrow, 1) = istnull(rs.Fields("Wiesenabschnittcode").Value)
                grdWiesenabschnitte(mrow, 2) = istnull(rs.Fields("Beschreibung").Value)
                grdWiesenabschnitte(mrow, 3) = istnull(rs.Fields("Erloes").Value)
                grdWiesenabschnitte.SetCellImage(mrow, 4, Me.picDelete.Image)

                rs.MoveNext()
                mrow += 1
            Loop Until rs.EOF
            grdWiesenabschnitte.Focus()
        End If
        rs.Close()

    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer nötig.
        InitializeComponent()

        ' Each construction of the form adds a "frmErloese" entry to fForms.
        fForms.Add("frmErloese", "frmErloese", Nothing, Nothing)
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The new row starts empty and is saved only once AfterEdit sees a code in column 1. After
    ''' AddItem the new row index is Rows.Count - 1, so with a header and three rows it is 4.
    ''' Selecting column 1 puts the cursor on the cell the save requires.
    ''' </summary>
    Private Sub cmdAddBetrieb_Click(sender As Object, e As EventArgs) Handles cmdAddBetrieb.Click
        Me.grdBetriebe.AddItem("")
        grdBetriebe.SetCellImage(Me.grdBetriebe.Rows.Count - 1, 4, Me.picDelete.Image)
        grdBetriebe.Select(Me.grdBetriebe.Rows.Count - 1, 1)
    End Sub
    ''' <summary>
    ''' Same as cmdAddBetrieb_Click for grdWiesen.
    ''' </summary>
    Private Sub cmdAddWiese_Click(sender As Object, e As EventArgs) Handles cmdAddWiese.Click
        Me.grdWiesen.AddItem("")
        grdWiesen.SetCellImage(Me.grdWiesen.Rows.Count - 1, 4, Me.picDelete.Image)
        grdWiesen.Select(Me.grdWiesen.Rows.Count - 1, 1)
    End Sub
    ''' <summary>
    ''' Same as cmdAddBetrieb_Click for grdWiesenabschnitte.
    ''' </summary>
    Private Sub cmdAddWiesenab_Click(sender As Object, e As EventArgs) Handles cmdAddWiesenab.Click
        Me.grdWiesenabschnitte.AddItem("")
        grdWiesenabschnitte.SetCellImage(Me.grdWiesenabschnitte.Rows.Count - 1, 4, Me.picDelete.Image)
        grdWiesenabschnitte.Select(Me.grdWiesenabschnitte.Rows.Count - 1, 1)
    End Sub

    ''' <summary>
    ''' Returns an unexecuted command on conn whose single input parameter fills the first "?" in
    ''' strsql. Appending "" turns mcode into a string, so Nothing becomes an empty string, and the
    ''' parameter is typed as a wide-character string of up to 255 characters.
    ''' </summary>
    Private Function CodeCommand(strsql As String, mcode As Object) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = strsql
        cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, mcode & ""))
        Return cmd
    End Function

    ''' <summary>
    ''' Saves the edited row as an upsert keyed by the Code in column 0. The existing record is
    ''' updated if one is found, otherwise a new one is added. Row 0 is the header and is never
    ''' saved.
    ''' </summary>
    Private Sub grdBetriebe_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdBetriebe.AfterEdit

        If Me.grdBetriebe.Row > 0 Then

            e.Cancel = True

            Dim rs As New ADODB.Recordset

            ' Without a Betrieb in column 1 nothing is written, so a half-filled new row exists
            ' only in the grid until a code is chosen.
            If Me.grdBetriebe(grdBetriebe.Row, 1) = "" Then Exit Sub

            ' The GUID is written into the grid before the query runs. Later edits of the same row
            ' therefore find the record just created and update it instead of inserting a
            ' duplicate.
            If Me.grdBetriebe(grdBetriebe.Row, 0) = "" Then Me.grdBetriebe(grdBetriebe.Row, 0) = CreateGUID()

            rs.Open(CodeCommand("SELECT * FROM jahrbetriebserloese WHERE Code = ?", Me.grdBetriebe(grdBetriebe.Row, 0)), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            ' Both EOF and BOF are true only for an empty result, which happens for a newly
            ' generated Code, and that case adds a record. Otherwise the found record's fields are
            ' overwritten.
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs.Fields("Code").Value = Me.grdBetriebe(grdBetriebe.Row, 0)
            ' The year is rewritten to the current nWirtschaftsJahr on every save, including saves
            ' of existing records.
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr

            rs.Fields("Betriebscode").Value = Me.grdBetriebe(grdBetriebe.Row, 1)
            rs.Fields("Beschreibung").Value = istnull(Me.grdBetriebe(grdBetriebe.Row, 2))
            rs.Fields("erloes").Value = istnullN(Me.grdBetriebe(grdBetriebe.Row, 3))
            rs.Update()
            rs.Close()
        End If

    End Sub
    ''' <summary>
    ''' Same upsert as grdBetriebe_AfterEdit, applied to jahrwiesenerloese with Wiesencode taken
    ''' from column 1.
    ''' </summary>
    Private Sub grdWiesen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesen.AfterEdit

        If Me.grdWiesen.Row > 0 Then

            e.Cancel = True

            Dim rs As New ADODB.Recordset

            If Me.grdWiesen(grdWiesen.Row, 1) = "" Then Exit Sub

            If Me.grdWiesen(grdWiesen.Row, 0) = "" Then Me.grdWiesen(grdWiesen.Row, 0) = CreateGUID()

            rs.Open(CodeCommand("SELECT * FROM jahrwiesenerloese WHERE Code = ?", Me.grdWiesen(grdWiesen.Row, 0)), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            If rs.EOF And rs.BOF Then rs.AddNew()
            rs.Fields("Code").Value = Me.grdWiesen(grdWiesen.Row, 0)
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr

            rs.Fields("Wiesencode").Value = Me.grdWiesen(grdWiesen.Row, 1)
            rs.Fields("Beschreibung").Value = istnull(Me.grdWiesen(grdWiesen.Row, 2))
            rs.Fields("erloes").Value = istnullN(Me.grdWiesen(grdWiesen.Row, 3))
            rs.Update()
            rs.Close()
        End If

    End Sub
    ''' <summary>
    ''' Same upsert as grdBetriebe_AfterEdit, applied to jahrwiesenabschnitterloese with
    ''' Wiesenabschnittcode taken from column 1.
    ''' </summary>
    Private Sub grdWiesenabschnitte_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesenabschnitte.AfterEdit

        If Me.grdWiesenabschnitte.Row > 0 Then

            e.Cancel = True

            Dim rs As New ADODB.Recordset

            If Me.grdWiesenabschnitte(grdWiesenabschnitte.Row, 1) = "" Then Exit Sub

            If Me.grdWiesenabschnitte(grdWiesenabschnitte.Row, 0) = "" Then Me.grdWiesenabschnitte(grdWiesenabschnitte.Row, 0) = CreateGUID()

            rs.Open(CodeCommand("SELECT * FROM jahrwiesenabschnitterloese WHERE Code = ?", Me.grdWiesenabschnitte(grdWiesenabschnitte.Row, 0)), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            If rs.EOF And rs.BOF Then rs.AddNew()
            rs.Fields("Code").Value = Me.grdWiesenabschnitte(grdWiesenabschnitte.Row, 0)
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr

            rs.Fields("Wiesenabschnittcode").Value = Me.grdWiesenabschnitte(grdWiesenabschnitte.Row, 1)
            rs.Fields("Beschreibung").Value = istnull(Me.grdWiesenabschnitte(grdWiesenabschnitte.Row, 2))
            rs.Fields("erloes").Value = istnullN(Me.grdWiesenabschnitte(grdWiesenabschnitte.Row, 3))
            rs.Update()
            rs.Close()
        End If

    End Sub

    Private Sub grdBetriebe_MouseClick(sender As Object, e As MouseEventArgs) Handles grdBetriebe.MouseClick
        ' Only a click on the icon column of a data row goes on to the delete prompt; clicks
        ' anywhere else return here.
        If Me.grdBetriebe.MouseCol = 4 And Me.grdBetriebe.MouseRow > 0 Then
        Else
            Exit Sub
        End If

        If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then

            ' The database record is deleted by the Code in column 0 of the current row before
            ' that row is removed from the grid.
            CodeCommand("DELETE FROM jahrbetriebserloese WHERE Code = ?", grdBetriebe(grdBetriebe.Row, 0)).Execute()
            grdBetriebe.RemoveItem(grdBetriebe.Row)

        End If

    End Sub
    ''' <summary>
    ''' Same delete flow as grdBetriebe_MouseClick for jahrwiesenerloese.
    ''' </summary>
    Private Sub grdWiesen_MouseClick(sender As Object, e As MouseEventArgs) Handles grdWiesen.MouseClick
        If Me.grdWiesen.MouseCol = 4 And Me.grdWiesen.MouseRow > 0 Then
        Else
            Exit Sub
        End If

        If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then

            CodeCommand("DELETE FROM jahrwiesenerloese WHERE Code = ?", grdWiesen(grdWiesen.Row, 0)).Execute()
            grdWiesen.RemoveItem(grdWiesen.Row)

        End If

    End Sub
    ''' <summary>
    ''' Same delete flow as grdBetriebe_MouseClick for jahrwiesenabschnitterloese.
    ''' </summary>
    Private Sub grdWiesenabschnitte_MouseClick(sender As Object, e As MouseEventArgs) Handles grdWiesenabschnitte.MouseClick
        If Me.grdWiesenabschnitte.MouseCol = 4 And Me.grdWiesenabschnitte.MouseRow > 0 Then
        Else
            Exit Sub
        End If

        If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then

            CodeCommand("DELETE FROM jahrwiesenabschnitterloese WHERE Code = ?", grdWiesenabschnitte(grdWiesenabschnitte.Row, 0)).Execute()
            grdWiesenabschnitte.RemoveItem(grdWiesenabschnitte.Row)

        End If

    End Sub

    ''' <summary>
    ''' Repeats the load sequence, maps first and grids second, so all three grids reflect the
    ''' current nWirtschaftsJahr and the current table contents.
    ''' </summary>
    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        LoadGridCombos()
        FindBetriebe()
        FindWiesen()
        FindWiesenab()
    End Sub

    ''' <summary>
    ''' After confirmation, deletes every Betrieb revenue of the current year and reloads only
    ''' grdBetriebe. The other two grids stay as they are.
    ''' </summary>
    Private Sub cmdDelBetriebe_Click(sender As Object, e As EventArgs) Handles cmdDelBetriebe.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Betriebsübergreifenden Erlöse des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrbetriebserloese where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindBetriebe()
        End If
    End Sub

    Private Sub cmdDelWiesen_Click(sender As Object, e As EventArgs) Handles cmdDelWiesen.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Wiesenerlöse des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrwiesenerloese where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindWiesen()
        End If
    End Sub
    Private Sub cmdDelWiesenab_Click(sender As Object, e As EventArgs) Handles cmdDelWiesenab.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Wiesenabschnittserlöse des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete * from jahrwiesenabschnitterloese where wirtschaftsjahr =" & nWirtschaftsJahr)
            FindWiesenab()
        End If

    End Sub

    Private Sub cmdCopyBetriebe_Click(sender As Object, e As EventArgs) Handles cmdCopyBetriebe.Click
        Dim rs As New ADODB.Recordset

        ' "&" binds more loosely than "-", so the year is decremented before concatenation. With
        ' nWirtschaftsJahr = N, the rows of year N-1 are read and re-created under year N.
        rs.Open("Select * from jahrbetriebserloese where wirtschaftsjahr = " & nWirtschaftsJahr - 1, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                ' DatenInsert skips any code that already has an entry in the current year.
                ' Running the copy twice therefore adds nothing the second time, and if the
                ' previous year holds two entries for one Betrieb, only the first one read is
                ' copied.
                DatenInsert(rs.Fields("betriebscode").Value, istnull(rs.Fields("beschreibung").Value), CType(istnullN(rs.Fields("erloes").Value), Single), "jahrbetriebserloese", "Betriebscode")
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        ' The message appears after the loop whether or not any rows were copied.
        MsgBox("Alle Daten aus dem letzten Jahr übernommen !", MsgBoxStyle.Information, "Datenübernahme")
        FindBetriebe()
    End Sub

    ''' <summary>
    ''' Inserts one current-year entry for mcode in the given table, but only if that table has no
    ''' entry yet for this code and year. An existing entry keeps its Beschreibung and Erloes.
    ''' </summary>
    Private Sub DatenInsert(mcode As String, Beschreibung As String, erloes As Single, sTabelle As String, sCodeFeld As String)
        Dim rs As New ADODB.Recordset

        ' sTabelle and sCodeFeld are spliced into the SQL as table and column names, so callers
        ' pass fixed names such as "jahrwiesenerloese" and "Wiesencode". Only mcode is bound as a
        ' parameter.
        rs.Open(CodeCommand("Select * from " & sTabelle & " where wirtschaftsjahr = " & nWirtschaftsJahr & " and " & sCodeFeld & " = ?", mcode), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' An empty result means no current-year row for this code exists, so only then is a new
        ' record added.
        If rs.EOF And rs.BOF Then
            rs.AddNew()
            ' Each copied entry gets a fresh Code instead of reusing the previous year's key, so
            ' the old and new rows remain separate records.
            rs.Fields("Code").Value = CreateGUID()
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs.Fields(sCodeFeld).Value = mcode
            rs.Fields("Beschreibung").Value = Beschreibung
            rs.Fields("Erloes").Value = erloes
            rs.Update()
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Same copy flow as cmdCopyBetriebe_Click for Wiesen revenues, keyed by Wiesencode.
    ''' </summary>
    Private Sub cmdCopyWiesen_Click(sender As Object, e As EventArgs) Handles cmdCopyWiesen.Click
        Dim rs As New ADODB.Recordset

        rs.Open("Select * from jahrwiesenerloese where wirtschaftsjahr = " & nWirtschaftsJahr - 1, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                DatenInsert(rs.Fields("wiesencode").Value, istnull(rs.Fields("beschreibung").Value), CType(istnullN(rs.Fields("erloes").Value), Single), "jahrwiesenerloese", "Wiesencode")
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        MsgBox("Alle Daten aus dem letzten Jahr übernommen !", MsgBoxStyle.Information, "Datenübernahme")
        FindWiesen()
    End Sub

    ''' <summary>
    ''' Same copy flow as cmdCopyBetriebe_Click for Wiesenabschnitt revenues, keyed by
    ''' Wiesenabschnittcode.
    ''' </summary>
    Private Sub cmdCopyWiesenab_Click(sender As Object, e As EventArgs) Handles cmdCopyWiesenab.Click
        Dim rs As New ADODB.Recordset

        rs.Open("Select * from jahrwiesenabschnitterloese where wirtschaftsjahr = " & nWirtschaftsJahr - 1, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                DatenInsert(rs.Fields("wiesenabschnittcode").Value, istnull(rs.Fields("beschreibung").Value), CType(istnullN(rs.Fields("erloes").Value), Single), "jahrwiesenabschnitterloese", "Wiesenabschnittcode")
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        MsgBox("Alle Daten aus dem letzten Jahr übernommen !", MsgBoxStyle.Information, "Datenübernahme")
        FindWiesenab()
    End Sub

End Class
