' Manages harvest runs: each run is a row in erntegang keyed by code and Wirtschaftsjahr, and its
' meadow sections are rows in erntegangwiesenabschnitte. FindResults fills grdResults from the
' section filter or the selected year and hands the first hit to LoadErntegang, which fills the
' edit panel. Selecting a result row reloads the panel the same way. Saving writes the run row and
' then replaces its section rows. nLadeJahr and wnr together decide through BuchungsJahr which
' year a save or delete targets, and the copy menu items duplicate runs into nWirtschaftsJahr
' under fresh codes.
Imports UTILS



Public Class frmErntegang

    Dim sXmlErgebnis As String = ""
    ''' <summary>
    ''' Year typed or picked in cboWirtschaftsjahr; used by the unfiltered search and as the target
    ''' year for saving or deleting a run that was started new rather than loaded.
    ''' </summary>
    Dim wnr As Integer
    ' Year of the run shown in the edit panel; 0 while a new run is being entered.
    Dim nLadeJahr As Integer


    ''' <summary>
    ''' Stores the window position so that LoadFormPos in the Load handler can restore it next time.
    ''' </summary>
    Private Sub frmErntegang_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub


    Private Sub frmErntegang_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The edit panel stays locked until LoadErntegang or cmdNeueMassnahme_Click enables it, so
        ' nothing can be saved before a run is loaded or started.
        panMain.Enabled = False
        LL.LicensingInfo = "YOUR_LISTLABEL_LICENSING_INFO"

        LoadFormPos(Me)

        LoadCombos()
        Me.cboFilterWiesenabschnitt.DisplayMember = "Text"

        ' Row 0 is the header, so a count of 1 leaves the section grid with no data rows.
        Me.grdWiesen.Rows.Count = 1
        Dim i As Integer = 1900
        i = 1997
        ' Adds the years 1997 through 2100 inclusive; the loop exits once i reaches 2101, so 2100
        ' is the last entry.
        Do
            Me.cboWirtschaftsjahr.Items.Add(i)
            i = i + 1
        Loop Until i > 2100
        Me.cboWirtschaftsjahr.Text = nWirtschaftsJahr
        FindResults()
    End Sub
    ''' <summary>
    ''' Rebuilds grdResults from the database and loads the first hit into the edit panel; with no
    ''' hits, the panel keeps whatever it showed before.
    ''' </summary>
    Private Sub FindResults()
        Dim rsRes As New ADODB.Recordset, sSQL As String = ""
        Dim o As mytxtItem
        Dim nx As Integer = 1
        Dim sW As String = ""

        ' Index 0 is the "all sections" entry whose data is empty, so only a real section choice
        ' turns on the filter.
        If cboFilterWiesenabschnitt.SelectedIndex > 0 Then
            o = cboFilterWiesenabschnitt.SelectedItem
            sW = o.mysData
        Else
            sW = ""
        End If
        If sW <> "" Then
            ' The join yields one row per pair of run and matching section, and the GROUP BY
            ' collapses these to one row per run; this branch lists runs of every year.
            sSQL = "SELECT erntegang.Code, erntegang.Wirtschaftsjahr, erntegang.Erstellungsdatum, erntegang.enddatum"
            sSQL = sSQL & " FROM (erntegang INNER JOIN"
            sSQL = sSQL & " erntegangWiesenabschnitte ON erntegang.Code = erntegangWiesenabschnitte.Code AND"
            sSQL = sSQL & " erntegang.Wirtschaftsjahr = erntegangWiesenabschnitte.Wirtschaftsjahr)"
            sSQL = sSQL & " WHERE (erntegangWiesenabschnitte.WiesenabschnittCode = '" & Replace(sW, "'", "''") & "')"
            sSQL = sSQL & " GROUP BY erntegang.Code, erntegang.Wirtschaftsjahr, erntegang.Erstellungsdatum, erntegang.enddatum"
        Else
            ' Without a section filter, only runs of year wnr are listed, oldest creation date
            ' first.
            sSQL = "SELECT erntegang.Code, erntegang.Wirtschaftsjahr, erntegang.Erstellungsdatum, erntegang.enddatum"
            sSQL = sSQL & " FROM erntegang"
            sSQL = sSQL & " WHERE wirtschaftsjahr = " & wnr & " order by erstellungsdatum"
        End If

        Me.grdResults.Rows.Count = 1
        rsRes.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Both flags false means the recordset holds at least one row.
        If rsRes.EOF = False And rsRes.BOF = False Then
            Do
                Me.grdResults.AddItem("")
                Me.grdResults(nx, 0) = IstNull(rsRes.Fields("Code").Value)
                Me.grdResults(nx, 1) = IstNull(rsRes.Fields("Wirtschaftsjahr").Value)
                Me.grdResults(nx, 2) = IstNull(rsRes.Fields("Erstellungsdatum").Value)
                Me.grdResults(nx, 3) = IstNull(rsRes.Fields("Enddatum").Value)
                rsRes.MoveNext()
                nx = nx + 1
            Loop Until rsRes.EOF = True
            Me.grdResults.Focus()
            ' Row 1 is the first data row; its code and year identify the run to show.
            LoadErntegang(Me.grdResults(1, 0), Me.grdResults(1, 1))
        End If
        rsRes.Close()
    End Sub

    ''' <summary>
    ''' Fills the section filter combo and the lookup that lets grdWiesen column 1 show section
    ''' names while storing section codes.
    ''' </summary>
    Private Sub LoadCombos()
        Dim ldBezeichnung As New System.Collections.Specialized.ListDictionary()
        Dim myList As New System.Collections.Specialized.ListDictionary()


        Dim rsData As ADODB.Recordset = New ADODB.Recordset
        Dim sSQL As String = ""
        Dim nWahr As Integer = 0
        ' Chooses the value that counts as true in the aktiv column: -1 when sAccess is 1, as
        ' Access stores Yes/No true as -1, and 1 otherwise.
        If sAccess = 1 Then
            nWahr = -1
        Else
            nWahr = 1
        End If
        cboFilterWiesenabschnitt.Items.Clear()
        ' This leading entry carries empty data, which FindResults reads as "no filter".
        cboFilterWiesenabschnitt.Items.Add(New mytxtItem("<<< Alle Wiesenabschnitte >>>", ""))
        cboFilterWiesenabschnitt.SelectedIndex = 0
        sSQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, wiesenabschnitte.pflanzdatum, Wiesenabschnitte.aktiv"
        sSQL = sSQL & " FROM ((Wiesen INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSQL = sSQL & " where (Wiesenabschnitte.aktiv = " & nWahr & ")"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"

        rsData.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rsData.EOF = False And rsData.BOF = False Then

            Do
                ' ListDictionary.Add throws on a repeated key, so each section code must come back
                ' only once from the query.
                ldBezeichnung.Add(rsData.Fields("code").Value, Trim(rsData.Fields("wiesenname").Value & " " & rsData.Fields("sortenname").Value & " " & rsData.Fields("pflanzdatum").Value))
                Me.cboFilterWiesenabschnitt.Items.Add(New mytxtItem(rsData.Fields("wiesenname").Value & " " & rsData.Fields("sortenname").Value & " " & rsData.Fields("pflanzdatum").Value, rsData.Fields("Code").Value))
                rsData.MoveNext()
            Loop Until rsData.EOF = True
        End If
        rsData.Close()
        ' With the DataMap, a cell in column 1 keeps the section code as its value but displays
        ' the name text, and the save writes that code.
        Me.grdWiesen.Cols(1).DataMap = ldBezeichnung
    End Sub

    ''' <summary>
    ''' Clears the section grid, shows run sCode of year nWnr and records nWnr in nLadeJahr so that
    ''' later saves and deletes hit this same row.
    ''' </summary>
    Private Sub LoadErntegang(ByVal sCode As String, ByVal nWnr As Integer)

        Dim rsErntegang As New ADODB.Recordset, rsWiesen As New ADODB.Recordset, nX As Integer = 1

        clearfields()
        panMain.Enabled = True
        nLadeJahr = nWnr

        rsErntegang.Open("Select * from erntegang where code ='" & Replace(sCode, "'", "''") & "' and wirtschaftsjahr = " & nWnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' The date, comment and code fields are only overwritten when the run row exists.
        If rsErntegang.EOF = False And rsErntegang.BOF = False Then

            Me.dtDatum.Value = CDate(rsErntegang.Fields("erstellungsdatum").Value)
            Me.dtEndDatum.Value = CDate(rsErntegang.Fields("enddatum").Value)
            Me.rchKommentar.Text = IstNull(rsErntegang.Fields("kommentar").Value)
            Me.lblCode.Text = IstNull(rsErntegang.Fields("Code").Value)
        End If
        rsErntegang.Close()

        rsErntegang.Open("SELECT * FROM erntegangwiesenabschnitte WHERE  code ='" & Replace(sCode, "'", "''") & "' AND Wirtschaftsjahr = " & nWnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rsErntegang.EOF = False And rsErntegang.BOF = False Then
            nX = 1
            Do
                Me.grdWiesen.AddItem("")
                ' Column 0 holds the run code, column 1 the section code (shown through the
                ' DataMap), and column 2 gets the delete icon.
                Me.grdWiesen(nX, 0) = IstNull(rsErntegang.Fields("code").Value)
                Me.grdWiesen(nX, 1) = IstNull(rsErntegang.Fields("wiesenabschnittcode").Value)
                AddDelPic(Me.grdWiesen, nX, 2)

                nX = nX + 1
                rsErntegang.MoveNext()
            Loop Until rsErntegang.EOF = True
            AddDelPic(Me.grdWiesen, Me.grdWiesen.Rows.Count - 1, 2)
        End If
        rsErntegang.Close()
    End Sub
    ''' <summary>
    ''' Only empties the section grid; callers set the date, comment and code fields themselves.
    ''' </summary>
    Private Sub clearfields()
        Me.grdWiesen.Rows.Count = 1
    End Sub

    ''' <summary>
    ''' Example: a run of 2019 loaded while the combo shows 2021 gives 2019; after
    ''' cmdNeueMassnahme_Click sets nLadeJahr to 0, it gives wnr, here 2021.
    ''' </summary>
    Private Function BuchungsJahr() As Integer
        If nLadeJahr <> 0 Then Return nLadeJahr
        Return wnr
    End Function

    ''' <summary>
    ''' Puts the delete icon into the cell; clicks on column 2 are handled in grdWiesen_MouseClick.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        grdFlex.SetCellImage(nRow, nCol, Me.picDelete.Image)

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdSaveMassnahme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveMassnahme.Click

        Dim rsErntegang As New ADODB.Recordset, rsWiesen As New ADODB.Recordset, nX As Integer = 0, sZeile As String = ""
        Dim nJahr As Integer = BuchungsJahr()

        ' A run with no code yet gets a new GUID here.
        If Me.lblCode.Text = "" Then
            Me.lblCode.Text = CreateGUID()
        End If
        If Me.grdWiesen.Rows.Count = 1 Then
            MsgBox("Es wurden keine Wiesenabschnitte in den Erntegang eingetragen !", vbCritical, "Keine Wiesenabschnitte")
            Exit Sub
        End If

        ' This check runs before the run row is written below, so exiting here stores nothing.
        If Me.grdWiesen.Rows.Count < 2 Or Me.grdWiesen(1, 1) = "" Then
            MsgBox("Bitte wählen Sie mindestens einen Wiesenabschnitt aus !", vbInformation, "Auswahl Wiesenabschnitt/e")
            Me.grdWiesen.Focus()
            Exit Sub
        End If

        ' An existing run is looked up by code and the year of the loaded run (or wnr for a new
        ' one). If no row matches, a new one is added, so the same code under another year becomes
        ' a separate row.
        rsErntegang.Open("Select * from erntegang where code = '" & Replace(Me.lblCode.Text, "'", "''") & "' and wirtschaftsjahr =" & nJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rsErntegang.EOF = True And rsErntegang.BOF = True Then
            rsErntegang.AddNew()
        End If
        ' The same assignments serve an existing row that was found and the row just added.
        rsErntegang.Fields("Code").Value = Me.lblCode.Text
        rsErntegang.Fields("Wirtschaftsjahr").Value = nJahr
        rsErntegang.Fields("Erstellungsdatum").Value = Me.dtDatum.Value
        rsErntegang.Fields("Enddatum").Value = Me.dtEndDatum.Value
        rsErntegang.Fields("kommentar").Value = Me.rchKommentar.Text
        rsErntegang.Update()
        rsErntegang.Close()
        ' From here on, saves and deletes target the year the row was stored under, even if the
        ' year combo changes.
        nLadeJahr = nJahr

        ' Section rows are rewritten rather than merged: all old rows for this code and year go
        ' before the grid's rows are inserted.
        conn.Execute("Delete from erntegangwiesenabschnitte where code = '" & Replace(Me.lblCode.Text, "'", "''") & "' and wirtschaftsjahr = " & nJahr)

        ' This query matches only the rows just deleted, so the recordset is empty and serves only
        ' for AddNew.
        rsWiesen.Open("Select * from erntegangwiesenabschnitte where wirtschaftsjahr = " & nJahr & " and code ='" & Replace(Me.lblCode.Text, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        For nX = 1 To Me.grdWiesen.Rows.Count - 1
            ' Saving stops at the first row with no section; for example, with rows 1 and 2
            ' filled, row 3 empty and row 4 filled, only rows 1 and 2 are stored.
            If Me.grdWiesen(nX, 1) = "" Then
                Exit For
            End If

            rsWiesen.AddNew()
            rsWiesen.Fields("Code").Value = Me.lblCode.Text
            rsWiesen.Fields("Wirtschaftsjahr").Value = nJahr
            rsWiesen.Fields("wiesenabschnittcode").Value = Me.grdWiesen(nX, 1)
            ' Zeile holds the grid row as text padded to two digits, so row 3 becomes "03" and row
            ' 12 stays "12", which keeps text order equal to row order up to 99.
            sZeile = CStr(nX)
            If sZeile.Length <= 1 Then
                rsWiesen.Fields("Zeile").Value = "0" & sZeile
            Else
                rsWiesen.Fields("Zeile").Value = sZeile
            End If
            rsWiesen.Update()

        Next
        rsWiesen.Close()
        fErntegang.Text = "Erntegänge - Speichern erfolgreich"
    End Sub

    ''' <summary>
    ''' Clears the grid only; the stored section rows change only on the next save.
    ''' </summary>
    Private Sub AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Click
        Me.grdWiesen.Rows.Count = 1
    End Sub


    Private Sub cboWirtschaftsjahr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWirtschaftsjahr.SelectedIndexChanged
        ' The combo text is converted implicitly to Integer.
        wnr = Me.cboWirtschaftsjahr.Text

    End Sub


    Private Sub cmdShowDiaWiesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowDiaWiesen.Click
        Dim diawiesen As New frmDiaWiesen
        ' Sets the shared sDiaWiesen to "Erntegang" before opening frmDiaWiesen modally.
        sDiaWiesen = "Erntegang"
        diawiesen.ShowDialog()

    End Sub

    ''' <summary>
    ''' Adds an empty row with a delete icon; until a section is chosen, that row ends the save
    ''' loop.
    ''' </summary>
    Private Sub cmdAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddRow.Click
        Me.grdWiesen.AddItem("")
        AddDelPic(Me.grdWiesen, Me.grdWiesen.Rows.Count - 1, 2)
    End Sub


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        fForms.Add("frmerntegang", "frmerntegang")
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Starts a new run: nLadeJahr 0 makes BuchungsJahr use wnr, and the code gets a fresh GUID
    ''' before any save.
    ''' </summary>
    Private Sub cmdNeueMassnahme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNeueMassnahme.Click
        panMain.Enabled = True
        clearfields()
        nLadeJahr = 0
        Me.dtDatum.Value = Now.Date
        Me.dtEndDatum.Value = Now.Date
        Me.rchKommentar.Text = ""
        Me.lblCode.Text = CreateGUID()
        fErntegang.Text = "Erntegänge"
    End Sub

    Private Sub cmdFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFind.Click
        FindResults()
    End Sub

    Private Sub grdWiesen_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grdWiesen.MouseClick
        ' A click in the icon column of a data row asks for confirmation and removes a row from
        ' the grid only; the database changes on save.
        If Me.grdWiesen.MouseCol = 2 And Me.grdWiesen.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", vbQuestion + vbYesNo, "Löschen...") = vbYes Then Me.grdWiesen.RemoveItem(Me.grdWiesen.Row)
        End If
    End Sub

    Private Sub grdResults_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResults.AfterRowColChange
        ' Row 0 is the header, so only data rows load a run.
        If Me.grdResults.Row > 0 Then
            LoadErntegang(Me.grdResults(Me.grdResults.Row, 0), Me.grdResults(Me.grdResults.Row, 1))
        End If
    End Sub

    Private Sub cmdDelMassnahme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelMassnahme.Click
        If MsgBox("Wollen Sie den Erntegang wirklich löschen ?", vbQuestion + vbOKCancel, "Erntegang löschen") = vbOK Then
            ' Section rows go first, then the run row, both matched by code and BuchungsJahr;
            ' FindResults then rebuilds the list and may load its first hit.
            conn.Execute("Delete from erntegangwiesenabschnitte where wirtschaftsjahr = " & BuchungsJahr() & " and code = '" & Replace(Me.lblCode.Text, "'", "''") & "'")
            conn.Execute("Delete from erntegang where wirtschaftsjahr = " & BuchungsJahr() & " and code = '" & Replace(Me.lblCode.Text, "'", "''") & "'")
            clearfields()
            FindResults()

            fErntegang.Text = "Erntegänge"
        End If
    End Sub

    Private Sub InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Click
        ' Row below 1 means no data row is selected.
        If Me.grdResults.Row < 1 Then Exit Sub
        CopyErntegang(IstNull(Me.grdResults(Me.grdResults.Row, 0)), Me.grdResults(Me.grdResults.Row, 1))
        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")
    End Sub

    Private Sub AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Click
        ' Each call to CopyErntegang creates its own GUID, so every listed run gets a distinct new
        ' code in nWirtschaftsJahr.
        For nRes As Integer = 1 To Me.grdResults.Rows.Count - 1
            CopyErntegang(IstNull(Me.grdResults(nRes, 0)), Me.grdResults(nRes, 1))
        Next
        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")
    End Sub

    ''' <summary>
    ''' Copies the harvest run sCode of year nJahr with its sections into nWirtschaftsJahr under a
    ''' new code, as the fertilising plans are copied.
    ''' </summary>
    Private Sub CopyErntegang(ByVal sCode As String, ByVal nJahr As Integer)
        ' One new code serves both inserts, so the copied section rows link to the copied run row.
        Dim sNeu As String = CreateGUID()
        Dim cmd As ADODB.Command
        ' The question marks are positional; the parameters are appended in the same order: new
        ' code, target year, source code, source year.
        For Each sSql As String In {"INSERT INTO Erntegang (Code, Wirtschaftsjahr, Erstellungsdatum, Enddatum, Kommentar) SELECT ?, ?, Erstellungsdatum, Enddatum, Kommentar FROM Erntegang WHERE (Code = ?) AND (Wirtschaftsjahr = ?)",
                                    "INSERT INTO ErntegangWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode, Zeile) SELECT ?, ?, WiesenabschnittCode, Zeile FROM ErntegangWiesenabschnitte WHERE (Code = ?) AND (Wirtschaftsjahr = ?)"}
            ' A fresh Command per statement keeps the appended parameters to exactly four.
            cmd = New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = sSql
            cmd.Parameters.Append(cmd.CreateParameter("neu", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 50, sNeu))
            cmd.Parameters.Append(cmd.CreateParameter("wj", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
            cmd.Parameters.Append(cmd.CreateParameter("code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 50, sCode))
            cmd.Parameters.Append(cmd.CreateParameter("jahr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, nJahr))
            cmd.Execute()
        Next
    End Sub
End Class
