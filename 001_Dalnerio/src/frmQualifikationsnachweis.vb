' Lets the user browse, edit, save, delete and print qualification records from
' qualifikationsnachweis for the current nWirtschaftsJahr, each with a grid of further-training
' rows kept in qualifikationsnachweisweiterbildung. On load the combos are filled, then
' FindResults lists the matching header rows and passes the first one to LoadBuchung, which fills
' the edit panel and the training grid; choosing another result row reloads through the same
' method. saveMassnahme writes the header row by Code and year, replaces that key's training rows
' with the grid contents and then runs FindResults again. lblCode.Text holds the Code of the
' record in the panel and is the key that save, delete, the report reader and the report page
' variables all read. The preview, print and design handlers first look up the Verband of the
' selected Betrieb and use it to pick the report file.
Option Explicit On

Imports evrilix.ListLabel13
Imports ADODB
Imports C1.Win.C1FlexGrid
Partial Public Class frmQualifikationsnachweis

    ''' <summary>
    ''' Stores the window position through SaveFormPos when the form closes, the counterpart of the
    ''' LoadFormPos call in the Load handler.
    ''' </summary>
    Private Sub frmQualifikationsnachweis_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' Runs the startup order the rest of the form relies on: the edit panel is locked, the combos
    ''' are filled, the training grid is cut back to its header, and only then are the results
    ''' listed.
    ''' </summary>
    Private Sub frmQualifikationsnachweis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadFormPos(Me)
        ' Stays disabled until LoadBuchung or cmdNeueMassnahme_Click enables it, so nothing can be
        ' typed into the panel before a record is loaded or a new one is started.
        panMain.Enabled = False

        LL.LicensingInfo = "<LISTLABEL_LICENSING_INFO>"

        LoadFormPos(Me)

        ' Must run before FindResults, which reads the selected index of cboFilterPersonen;
        ' LoadCombos leaves it at index 0, the all-persons entry.
        LoadCombos()

        cboBetrieb.DisplayMember = "Text"
        cboPerson.DisplayMember = "Text"
        cboFilterPersonen.DisplayMember = "Text"

        ' Keeps only the fixed header row; LoadBuchung, reached from FindResults, rebuilds the
        ' data rows when a record is found.
        grdweiterbildung.Rows.Count = 1

        FindResults()

    End Sub

    ''' <summary>
    ''' After the designer setup, adds an entry keyed by the lower-case form name to fForms.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        fForms.Add("frmqualifikationsnachweis", "frmqualifikationsnachweis", Nothing, Nothing)

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills grdResults with the header rows of the current Wirtschaftsjahr, narrowed to one person
    ''' when a real entry of the filter combo is chosen, then loads the first row into the panel.
    ''' Index 0 (all persons) and index 1 (the blank entry) both carry an empty code, so both give
    ''' the unfiltered query; only index 2 and above add the personencode condition.
    ''' </summary>
    Private Sub FindResults()

        Dim rsResult As Recordset = New Recordset
        Dim sStr As String = ""
        Dim mycboItem As mytxtItem
        ' Grid row for the next record; row 0 is the header and the grid is cut to that row below,
        ' so each AddItem appends exactly at row cnt, starting at 1.
        Dim cnt As Integer = 1
        Dim sPersonencode As String = ""

        If cboFilterPersonen.SelectedIndex > 0 Then
            mycboItem = cboFilterPersonen.SelectedItem
            sPersonencode = mycboItem.mysData
        Else
            sPersonencode = ""
        End If

        If sPersonencode <> "" Then

            sStr = "SELECT qualifikationsnachweis.Code, qualifikationsnachweis.Wirtschaftsjahr, qualifikationsnachweis.Erstellungsdatum, qualifikationsnachweis.Person"
            sStr = sStr & " FROM qualifikationsnachweis"
            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal (ab'c becomes ab''c); the year is appended as a bare number.
            sStr = sStr & " WHERE (qualifikationsnachweis.personencode = '" & Replace(sPersonencode, "'", "''") & "') and wirtschaftsjahr =" & nWirtschaftsJahr

        Else

            sStr = "SELECT qualifikationsnachweis.Code, qualifikationsnachweis.Wirtschaftsjahr, qualifikationsnachweis.Erstellungsdatum, qualifikationsnachweis.Person"
            sStr = sStr & " FROM qualifikationsnachweis" & " where wirtschaftsjahr =" & nWirtschaftsJahr

        End If

        ' Drops the old result rows but keeps the header before refilling.
        grdResults.Rows.Count = 1

        rsResult.Open(sStr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' EOF and BOF together mean no rows; then the grid stays empty and LoadBuchung is not
        ' called, so the panel keeps whatever it showed before.
        If Not rsResult.EOF And Not rsResult.BOF Then

            ' A Do…Loop While fits here because the first record is already known to exist; EOF is
            ' checked after each row is copied.
            Do

                grdResults.AddItem("")
                grdResults(cnt, 0) = IstNull(rsResult("Code").Value)
                grdResults(cnt, 1) = IstNull(rsResult("Wirtschaftsjahr").Value)
                grdResults(cnt, 2) = IstNull(rsResult("Erstellungsdatum").Value)
                grdResults(cnt, 3) = IstNull(rsResult("Person").Value)

                rsResult.MoveNext()
                cnt = cnt + 1

            Loop While Not rsResult.EOF

            grdResults.Focus()

            ' Row 1 is the first result; its column 0 (Code) and column 1 (Wirtschaftsjahr) are
            ' the key LoadBuchung expects.
            LoadBuchung(grdResults(1, 0), grdResults(1, 1))

        End If

        rsResult.Close()

    End Sub

    ''' <summary>
    ''' Fills the two person combos from personen, filtered by the aktiv column, and cboBetrieb from
    ''' betriebe sorted by firma; every entry is a mytxtItem carrying display text and the row's
    ''' Code, which other methods read back through mysData.
    ''' </summary>
    Private Sub LoadCombos()

        Dim sStr As String = ""
        Dim sPersonencode As String = ""
        Dim rsResults As Recordset = New Recordset
        Dim nActiv As Integer = 0

        ' The aktiv value compared depends on sAccess: with sAccess = 1 the Boolean True is
        ' assigned to an Integer, which VB converts to -1; any other sAccess uses 1.
        If sAccess = 1 Then
            nActiv = True
        Else
            nActiv = 1
        End If

        cboPerson.Items.Clear()
        cboBetrieb.Items.Clear()
        cboFilterPersonen.Items.Clear()

        ' The first filter entry has an empty code and is selected at once, so the first
        ' FindResults call lists all persons.
        cboFilterPersonen.Items.Add(New mytxtItem("<<< Alle Personen >>>", ""))
        cboFilterPersonen.SelectedIndex = 0

        ' A blank second entry also has an empty code; picking it filters exactly like the
        ' all-persons entry.
        cboFilterPersonen.Items.Add(New mytxtItem("", ""))

        ' The same rows go into cboFilterPersonen and cboPerson; cboPerson gets no leading
        ' placeholder, so its index 0 is the first real person.
        rsResults.Open("SELECT Code, nachname,  vorname FROM personen where aktiv = " & nActiv & " ORDER BY nachname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rsResults.EOF And Not rsResults.BOF Then


            Do

                ' Display text is nachname, a space, then vorname; the Code becomes the item data
                ' that FindResults filters on and saveMassnahme stores as personencode.
                cboFilterPersonen.Items.Add(New mytxtItem(rsResults.Fields("nachname").Value & " " & rsResults.Fields("vorname").Value, rsResults.Fields("Code").Value))
                cboPerson.Items.Add(New mytxtItem(rsResults.Fields("nachname").Value & " " & rsResults.Fields("vorname").Value, rsResults.Fields("Code").Value))
                rsResults.MoveNext()

            Loop While Not rsResults.EOF

        End If

        rsResults.Close()

        ' Leading blank entry of cboBetrieb with an empty code; selecting it gives index 0, not
        ' -1, so saving writes an empty betriebscode and the report handlers look up Betriebe with
        ' an empty Code.
        cboBetrieb.Items.Add(New mytxtItem("", ""))

        rsResults.Open("SELECT firma, Code FROM betriebe ORDER BY firma", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rsResults.EOF And Not rsResults.BOF Then

            Do

                cboBetrieb.Items.Add(New mytxtItem(rsResults("firma").Value, rsResults("code").Value))
                rsResults.MoveNext()

            Loop While Not rsResults.EOF

        End If

    End Sub

    ''' <summary>
    ''' Loads one record, keyed by Code and Wirtschaftsjahr, into the panel and its training rows
    ''' into grdweiterbildung. The fields are cleared and the panel enabled first, so a key with no
    ''' matching row leaves an empty, editable panel while lblCode keeps its previous value, because
    ''' only a found row sets it.
    ''' </summary>
    Private Sub LoadBuchung(ByVal sCode As String, ByVal nWnr As Integer)

        Dim rsResults As Recordset = New Recordset
        Dim rsGrid As Recordset = New Recordset
        Dim nNr As Integer = 1

        clearfields()
        panMain.Enabled = True

        rsResults.Open("Select * from qualifikationsnachweis where code ='" & Replace(sCode, "'", "''") & "' and wirtschaftsjahr = " & nWnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rsResults.EOF And Not rsResults.BOF Then

            dtDatum.Value = rsResults.Fields("erstellungsdatum").Value
            txtBerater.Text = rsResults.Fields("berater").Value
            txtBeratungsorganisation.Text = rsResults.Fields("beratungsorganisation").Value
            txtSonstiges.Text = rsResults.Fields("sonstiges").Value
            txtStudium.Text = rsResults.Fields("studium").Value
            txtLandwirtschaftsschule.Text = rsResults.Fields("landwirtschaftsschule").Value

            FindInCombo(cboPerson, IstNull(rsResults.Fields("personencode").Value))
            FindInCombo(cboBetrieb, IstNull(rsResults.Fields("betriebscode").Value))

            chkAbschlusszeugnis.Checked = IstNullB(rsResults.Fields("abschlusszeugnis").Value)
            chkMitgliedschaft.Checked = IstNullB(rsResults.Fields("mitgliedschaft").Value)
            chkGiftpass.Checked = IstNullB(rsResults.Fields("giftpass").Value)
            chkArbeitssicherheitskurs.Checked = IstNullB(rsResults.Fields("arbeitssicherheit").Value)
            chkErsteHilfe.Checked = IstNullB(rsResults.Fields("erstehilfe").Value)
            chkSonstiges.Checked = IstNullB(rsResults.Fields("bSonstiges").Value)
            chkStudium.Checked = IstNullB(rsResults.Fields("bStudium").Value)
            chkBeratungsorganisation.Checked = IstNullB(rsResults.Fields("bBeratungsorganisation").Value)
            chkLandwirtschaftsschule.Checked = IstNullB(rsResults.Fields("bLandwirtschaftsschule").Value)

            ' lblCode takes the stored Code, which makes this record the one that save, delete,
            ' printing and LL_AutoDefineNewPage act on.
            lblCode.Text = IstNull(rsResults.Fields("Code").Value)
            rchVermerk.Text = IstNull(rsResults.Fields("vermerk").Value)

        End If

        rsResults.Close()

        ' Training rows for the same key; with no rows the grid keeps only the blank row added by
        ' clearfields.
        rsResults.Open("SELECT * FROM qualifikationsnachweisweiterbildung WHERE  code ='" & Replace(sCode, "'", "''") & "' AND Wirtschaftsjahr = " & nWnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rsResults.EOF And Not rsResults.BOF Then

            nNr = 1

            Do

                ' Adding a row before writing to row nNr keeps one blank row at the end: with two
                ' stored entries, clearfields leaves rows 0 and 1, the first pass adds row 2 and
                ' fills row 1, the second adds row 3 and fills row 2, so row 3 stays free for
                ' input.
                grdweiterbildung.AddItem("")
                grdweiterbildung(nNr, 0) = IstNull(rsResults.Fields("code").Value)
                grdweiterbildung(nNr, 1) = IstNull(rsResults.Fields("datum").Value)
                grdweiterbildung(nNr, 2) = IstNull(rsResults.Fields("referent").Value)
                grdweiterbildung(nNr, 3) = IstNull(rsResults.Fields("schulung").Value)
                grdweiterbildung(nNr, 4) = IstNull(rsResults.Fields("stunden").Value)
                grdweiterbildung(nNr, 5) = IstNull(rsResults.Fields("thema").Value)
                ' Column 6 holds the delete image, the column grdweiterbildung_MouseClick reacts
                ' to.
                AddDelPic(grdweiterbildung, nNr, 6)

                nNr = nNr + 1
                rsResults.MoveNext()

            Loop While Not rsResults.EOF

            ' Marks the trailing blank row left by the extra AddItem of the last pass, so it too
            ' shows the delete image.
            AddDelPic(grdweiterbildung, grdweiterbildung.Rows.Count - 1, 6)

        End If

        rsResults.Close()

    End Sub

    ''' <summary>
    ''' Resets the text boxes, combos and check boxes and leaves grdweiterbildung as header plus one
    ''' blank input row with the delete image. lblCode and dtDatum are not touched, so callers set
    ''' them themselves.
    ''' </summary>
    Private Sub clearfields()

        txtBeratungsorganisation.Text = ""
        txtBerater.Text = ""
        txtLandwirtschaftsschule.Text = ""
        txtStudium.Text = ""
        txtSonstiges.Text = ""
        rchVermerk.Text = ""

        cboPerson.SelectedIndex = -1
        cboBetrieb.SelectedIndex = -1

        chkAbschlusszeugnis.Checked = False
        chkMitgliedschaft.Checked = False
        chkGiftpass.Checked = False
        chkArbeitssicherheitskurs.Checked = False
        chkErsteHilfe.Checked = False
        chkSonstiges.Checked = False
        chkStudium.Checked = False
        chkBeratungsorganisation.Checked = False
        chkLandwirtschaftsschule.Checked = False

        grdweiterbildung.Rows.Count = 1
        grdweiterbildung.AddItem("")
        AddDelPic(grdweiterbildung, 1, 6)

    End Sub

    ''' <summary>
    ''' Puts the image of the picDelete control into the given cell; the grid and position are
    ''' parameters so any row can be marked.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)

        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)

    End Sub

    Private Sub cmdSaveMassnahme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveMassnahme.Click

        saveMassnahme()

    End Sub

    ''' <summary>
    ''' Writes the header record for lblCode and the current year, then rewrites its training rows:
    ''' old rows are deleted and each grid row with a Schulung value is inserted again with a
    ''' two-digit Zeile. An empty lblCode first gets a new value from CreateGUID, so saving a panel
    ''' that was never loaded creates a new record.
    ''' </summary>
    Private Sub saveMassnahme()

        Dim rsMassnahme As Recordset = New Recordset
        Dim rsGrid As Recordset = New Recordset
        Dim nCnt As Integer = 0
        Dim mycboitem As mytxtItem
        Dim sZeile As String = ""

        If lblCode.Text = "" Then
            lblCode.Text = CreateGUID()
        End If

        rsMassnahme.Open("Select * from qualifikationsnachweis where code = '" & Replace(lblCode.Text, "'", "''") & "' and wirtschaftsjahr =" & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' EOF and BOF together mean no row for this key, so a new one is appended; otherwise the
        ' fields below overwrite the existing row.
        If rsMassnahme.EOF And rsMassnahme.BOF Then

            rsMassnahme.AddNew()

        End If

        rsMassnahme.Fields("Code").Value = lblCode.Text
        ' The record is always stored under the current nWirtschaftsJahr, the same year
        ' FindResults and the report reader filter on.
        rsMassnahme.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
        rsMassnahme.Fields("Erstellungsdatum").Value = dtDatum.Value
        rsMassnahme.Fields("studium").Value = IstNull(txtStudium.Text)
        rsMassnahme.Fields("landwirtschaftsschule").Value = IstNull(txtLandwirtschaftsschule.Text)
        rsMassnahme.Fields("sonstiges").Value = IstNull(txtSonstiges.Text)
        rsMassnahme.Fields("berater").Value = IstNull(txtBerater.Text)
        rsMassnahme.Fields("beratungsorganisation").Value = IstNull(txtBeratungsorganisation.Text)
        rsMassnahme.Fields("abschlusszeugnis").Value = IstNullB(chkAbschlusszeugnis.Checked)
        rsMassnahme.Fields("mitgliedschaft").Value = IstNullB(chkMitgliedschaft.Checked)
        rsMassnahme.Fields("giftpass").Value = IstNullB(chkGiftpass.Checked)
        rsMassnahme.Fields("arbeitssicherheit").Value = IstNullB(chkArbeitssicherheitskurs.Checked)
        rsMassnahme.Fields("erstehilfe").Value = IstNullB(chkErsteHilfe.Checked)
        rsMassnahme.Fields("bsonstiges").Value = IstNullB(chkSonstiges.Checked)
        rsMassnahme.Fields("bstudium").Value = IstNullB(chkStudium.Checked)
        rsMassnahme.Fields("bBeratungsorganisation").Value = IstNullB(chkBeratungsorganisation.Checked)
        rsMassnahme.Fields("bLandwirtschaftsschule").Value = IstNullB(chkLandwirtschaftsschule.Checked)
        rsMassnahme.Fields("vermerk").Value = IstNull(rchVermerk.Text)

        ' With no person selected, both the code and the shown name are stored empty; person keeps
        ' the display text, which FindResults later shows in column 3.
        If cboPerson.SelectedIndex > -1 Then

            mycboitem = cboPerson.SelectedItem
            rsMassnahme.Fields("personencode").Value = mycboitem.mysData
            rsMassnahme.Fields("person").Value = mycboitem.mysShowText

        Else

            rsMassnahme.Fields("personencode").Value = ""
            rsMassnahme.Fields("person").Value = ""

        End If

        ' Index 0 of cboBetrieb is the blank entry, so choosing it also ends in an empty
        ' betriebscode.
        If cboBetrieb.SelectedIndex > -1 Then

            mycboitem = cboBetrieb.SelectedItem
            rsMassnahme.Fields("betriebscode").Value = mycboitem.mysData

        Else

            rsMassnahme.Fields("betriebscode").Value = ""

        End If

        ' Update commits the header row before its training rows are replaced below.
        rsMassnahme.Update()

        rsMassnahme.Close()

        ' Deleting all training rows for this key first makes the grid the complete new set, so
        ' rows removed in the grid also disappear from the table.
        conn.Execute("Delete from qualifikationsnachweisweiterbildung where code = '" & Replace(lblCode.Text, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr)

        ' Opened only to append rows; right after the delete it holds no records for this key.
        rsMassnahme.Open("Select * from qualifikationsnachweisweiterbildung where wirtschaftsjahr = " & nWirtschaftsJahr & " and code ='" & Replace(lblCode.Text, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' Starts at 1 to skip the header row; nCnt is also the grid position that becomes Zeile
        ' below.
        For nCnt = 1 To grdweiterbildung.Rows.Count - 1

            ' A row whose Schulung column is empty is skipped, such as the trailing blank row;
            ' the rows below it are still saved.
            If IstNull(grdweiterbildung(nCnt, 3)) = "" Then Continue For

            rsMassnahme.AddNew()

            rsMassnahme("Code").Value = lblCode.Text
            rsMassnahme("Wirtschaftsjahr").Value = nWirtschaftsJahr
            rsMassnahme("datum").Value = grdweiterbildung(nCnt, 1)
            rsMassnahme("referent").Value = IstNull(grdweiterbildung(nCnt, 2))
            rsMassnahme("schulung").Value = IstNull(grdweiterbildung(nCnt, 3))
            rsMassnahme("stunden").Value = IstNullN(grdweiterbildung(nCnt, 4))
            rsMassnahme("thema").Value = IstNull(grdweiterbildung(nCnt, 5))

            ' Zeile is the grid row number as text, padded to two digits: row 3 gives 03 and row
            ' 12 gives 12. Skipped rows leave gaps, so saving rows 1 and 3 stores 01 and 03.
            ' Ordering Zeile as text matches row order up to row 99; InitDataReader sorts by this
            ' column.
            sZeile = nCnt

            If sZeile.Length <= 1 Then
                rsMassnahme.Fields("Zeile").Value = "0" & sZeile
            Else
                rsMassnahme.Fields("Zeile").Value = sZeile
            End If

            rsMassnahme.Update()

        Next

        rsMassnahme.Close()

        ' The window caption signals success; delete and new-record reset it to the plain title.
        fQualifikationsnachweis.Text = "Qualifikationsnachweis - Speichern erfolgreich"

        ' The reload also calls LoadBuchung for result row 1, which is not necessarily the record
        ' just saved.
        FindResults()

    End Sub

    ''' <summary>
    ''' Appends another blank training row at the end and marks it with the delete image.
    ''' </summary>
    Private Sub cmdAddMassnahmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMassnahmen.Click

        grdweiterbildung.AddItem("")
        AddDelPic(grdweiterbildung, grdweiterbildung.Rows.Count - 1, 6)

    End Sub

    ''' <summary>
    ''' Row 0 is the header, so only data rows load a record; column 0 is the Code and column 1 the
    ''' Wirtschaftsjahr.
    ''' </summary>
    Private Sub grdResults_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResults.AfterRowColChange

        If grdResults.Row > 0 Then

            LoadBuchung(grdResults(grdResults.Row, 0), grdResults(grdResults.Row, 1))

        End If

    End Sub


    ''' <summary>
    ''' After confirmation, deletes the training rows and then the header record for lblCode and the
    ''' current year, clears the panel and refreshes the list.
    ''' </summary>
    Private Sub cmdDelMassnahme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelMassnahme.Click

        If MsgBox("Wollen Sie den Eintrag wirklich löschen ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Eintrag löschen") = MsgBoxResult.Ok Then

            conn.Execute("Delete from qualifikationsnachweisweiterbildung where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblCode.Text, "'", "''") & "'")
            conn.Execute("Delete from qualifikationsnachweis where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblCode.Text, "'", "''") & "'")

            ' clearfields leaves lblCode unchanged; it is replaced only when FindResults still
            ' finds rows and loads row 1.
            clearfields()
            FindResults()

            fQualifikationsnachweis.Text = "Qualifikationsnachweis"

        End If

    End Sub

    ''' <summary>
    ''' A click in column 6 of a data row removes the grid's current row after a Yes answer; the
    ''' table changes only on the next save, because saveMassnahme rewrites all training rows of the
    ''' record.
    ''' </summary>
    Private Sub grdweiterbildung_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdweiterbildung.MouseClick

        If grdweiterbildung.MouseCol = 6 And grdweiterbildung.MouseRow > 0 Then

            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then

                grdweiterbildung.RemoveItem(grdweiterbildung.Row)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows two reports in preview for lblCode, first the qualification report and then the
    ''' training report, each bound to its own reader from InitDataReader. A Betrieb must be
    ''' selected and must yield a non-empty Verband, which picks the report files; otherwise a
    ''' message is shown and no report is opened.
    ''' </summary>
    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click

        Dim sCode As String
        Dim mycboItem As mytxtItem
        Dim sStr As String = ""
        Dim rsBetrieb As Recordset
        Dim sVerband As String = ""
        Dim sBetrieb As String

        sCode = lblCode.Text

        rsBetrieb = New Recordset

        ' Only the no-selection case (-1) is stopped here; the blank entry at index 0 passes and
        ' reaches the Verband check with an empty Code.
        If cboBetrieb.SelectedIndex = -1 Then

            MsgBox("Bitte wählen Sie einen Betrieb aus !", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub

        End If

        mycboItem = cboBetrieb.SelectedItem
        sBetrieb = mycboItem.mysData

        sStr = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        ' The inner join returns no row for a Betrieb without a matching dwlVermarktungsbetriebe
        ' entry, and sVerband then stays empty.
        sStr = sStr & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sStr = sStr & " WHERE (Betriebe.Code = '" & Replace(sBetrieb, "'", "''") & "')"

        rsBetrieb.Open(sStr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rsBetrieb.EOF And Not rsBetrieb.BOF Then
            sVerband = IstNull(rsBetrieb.Fields("Verband").Value)
        End If

        rsBetrieb.Close()

        If sVerband = "" Then

            MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", MsgBoxStyle.Information, "Betrieb")
            cboBetrieb.Focus()

            Exit Sub

        End If

        ' Each report gets a fresh reader, since a data reader only moves forward and is used up
        ' by one run; the Finally closes it, which also closes its connection through
        ' CommandBehavior.CloseConnection.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = InitDataReader(sCode)
            LL.SetDataBinding(rdr)

            ' Only the exact value "GARVIVO" selects the plain project file; every other non-empty
            ' Verband uses the _VOG file.
            If sVerband = "GARVIVO" Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\Qualifikationsnachweis.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Qualifikationsnachweis", False, "")
            Else
                LL.Print(0, LlProject.List, sAppPath & "\reports\Qualifikationsnachweis_VOG.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Qualifikationsnachweis", False, "")
            End If


        Catch ex As ListLabelException

        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

        ' A ListLabelException from the first report is caught, so the training report is still
        ' attempted afterwards.
        Dim rdr2 As OleDb.OleDbDataReader = Nothing
        Try
            rdr2 = InitDataReader(sCode)
            LL.SetDataBinding(rdr2)

            If sVerband = "GARVIVO" Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\Qualifikationsnachweisweiterbildung.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Weiterbildungsnachweis", False, "")
            Else
                LL.Print(0, LlProject.List, sAppPath & "\reports\Qualifikationsnachweisweiterbildung_VOG.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Qualifikationsnachweis", False, "")
            End If


        Catch ex As ListLabelException

        Finally
            If rdr2 IsNot Nothing Then rdr2.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Opens its own OleDb connection, separate from the ADODB conn used elsewhere, and returns a
    ''' reader over the record for sCode in the current year left-joined with its training rows,
    ''' sorted by Zeile. The left join yields one row even without training rows, with the training
    ''' columns empty.
    ''' </summary>
    Private Function InitDataReader(ByVal sCode As String) As System.Data.OleDb.OleDbDataReader

        Dim sSQL As String

        sSQL = ""
        sSQL = sSQL & "SELECT Qualifikationsnachweis.Wirtschaftsjahr, Qualifikationsnachweis.Code, QualifikationsnachweisWeiterbildung.Datum,"
        sSQL = sSQL & " QualifikationsnachweisWeiterbildung.Referent, QualifikationsnachweisWeiterbildung.Schulung, QualifikationsnachweisWeiterbildung.stunden, QualifikationsnachweisWeiterbildung.Thema,"
        sSQL = sSQL & " QualifikationsnachweisWeiterbildung.Zeile"
        sSQL = sSQL & " FROM  (Qualifikationsnachweis  LEFT OUTER JOIN"
        sSQL = sSQL & " QualifikationsnachweisWeiterbildung ON Qualifikationsnachweis.Code = QualifikationsnachweisWeiterbildung.Code AND"
        sSQL = sSQL & " Qualifikationsnachweis.Wirtschaftsjahr = QualifikationsnachweisWeiterbildung.Wirtschaftsjahr)"
        sSQL = sSQL & " WHERE (Qualifikationsnachweis.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Qualifikationsnachweis.Code = '" & Replace(sCode, "'", "''") & "')"
        sSQL = sSQL & " ORDER BY QualifikationsnachweisWeiterbildung.Zeile"

        Dim sConnection As String = ""
        ' sAccess = 1 selects the Jet 4.0 provider on Dalnerio.mdb in the application folder; any
        ' other value uses the SQLConn string.
        If sAccess = 1 Then
            sConnection = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb"
        Else
            sConnection = SQLConn
        End If

        Dim dbConn As New System.Data.OleDb.OleDbConnection(sConnection)

        dbConn.Open()

        Dim dbCommand As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sSQL, dbConn)

        ' CloseConnection ties dbConn to the reader: the connection closes only when the caller
        ' closes the reader, as the report handlers do in their Finally blocks.
        Return dbCommand.ExecuteReader(CommandBehavior.CloseConnection)

    End Function

    ''' <summary>
    ''' Same Betrieb and Verband checks and report choice as cmdPreview_Click, but
    ''' LlPrintMode.Normal prints instead of previewing.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        Dim sCode As String
        Dim mycboItem As mytxtItem
        Dim sStr As String = ""
        Dim rsBetrieb As Recordset
        Dim sVerband As String = ""
        Dim sBetrieb As String

        sCode = lblCode.Text

        rsBetrieb = New Recordset

        If cboBetrieb.SelectedIndex = -1 Then

            MsgBox("Bitte wählen Sie einen Betrieb aus !", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub

        End If

        mycboItem = cboBetrieb.SelectedItem
        sBetrieb = mycboItem.mysData

        sStr = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sStr = sStr & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sStr = sStr & " WHERE (Betriebe.Code = '" & Replace(sBetrieb, "'", "''") & "')"

        rsBetrieb.Open(sStr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rsBetrieb.EOF And Not rsBetrieb.BOF Then
            sVerband = IstNull(rsBetrieb.Fields("Verband").Value)
        End If

        rsBetrieb.Close()

        If sVerband = "" Then

            MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", MsgBoxStyle.Information, "Betrieb")
            cboBetrieb.Focus()

            Exit Sub

        End If

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = InitDataReader(sCode)
            LL.SetDataBinding(rdr)

            If sVerband = "GARVIVO" Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\Qualifikationsnachweis.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Qualifikationsnachweis", False, "")
            Else
                LL.Print(0, LlProject.List, sAppPath & "\reports\Qualifikationsnachweis_VOG.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Qualifikationsnachweis", False, "")
            End If

        Catch ex As ListLabelException

        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

        ' As in the preview, the training report follows the qualification report with a new
        ' reader for the same Code.
        Dim rdr2 As OleDb.OleDbDataReader = Nothing
        Try
            rdr2 = InitDataReader(sCode)
            LL.SetDataBinding(rdr2)

            If sVerband = "GARVIVO" Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\Qualifikationsnachweisweiterbildung.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Weiterbildungsnachweis", False, "")
            Else
                LL.Print(0, LlProject.List, sAppPath & "\reports\Qualifikationsnachweisweiterbildung_VOG.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Qualifikationsnachweis", False, "")
            End If

        Catch ex As ListLabelException

        Finally
            If rdr2 IsNot Nothing Then rdr2.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reruns the query with the current person filter and reloads result row 1.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click

        FindResults()

    End Sub

    ''' <summary>
    ''' Opens the designer for the qualification report file chosen by the same Verband rule, with a
    ''' reader for lblCode bound as its data; unlike print and preview, a ListLabelException is
    ''' shown to the user here.
    ''' </summary>
    Private Sub cmdDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesign.Click

        Dim sCode As String
        Dim mycboItem As mytxtItem
        Dim sStr As String = ""
        Dim rsBetrieb As Recordset
        Dim sVerband As String = ""
        Dim sBetrieb As String

        sCode = lblCode.Text

        rsBetrieb = New Recordset

        If cboBetrieb.SelectedIndex = -1 Then

            MsgBox("Bitte wählen Sie einen Betrieb aus !", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub

        End If

        mycboItem = cboBetrieb.SelectedItem
        sBetrieb = mycboItem.mysData

        sStr = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sStr = sStr & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sStr = sStr & " WHERE (Betriebe.Code = '" & Replace(sBetrieb, "'", "''") & "')"

        rsBetrieb.Open(sStr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rsBetrieb.EOF And Not rsBetrieb.BOF Then
            sVerband = IstNull(rsBetrieb.Fields("Verband").Value)
        End If

        rsBetrieb.Close()

        If sVerband = "" Then

            MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", MsgBoxStyle.Information, "Betrieb")
            cboBetrieb.Focus()

            Exit Sub

        End If

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = InitDataReader(sCode)
            LL.SetDataBinding(rdr)

            If sVerband = "GARVIVO" Then
                LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\Qualifikationsnachweis.lst", False)
            Else
                LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\Qualifikationsnachweis_VOG.lst", False)
            End If

        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)


        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking the results label toggles both design buttons together, showing or hiding
    ''' access to the two report designers.
    ''' </summary>
    Private Sub lblResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblResults.DoubleClick

        If Not cmdDesign.Visible Then

            cmdDesign.Visible = True
            cmdDesignWeiter.Visible = True

        Else

            If cmdDesign.Visible Then

                cmdDesign.Visible = False
                cmdDesignWeiter.Visible = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' Starts a new record: enables the panel, clears the fields, sets today's date and gives
    ''' lblCode a fresh value from CreateGUID, so the next save finds no row and inserts one instead
    ''' of overwriting the loaded record.
    ''' </summary>
    Private Sub cmdNeueMassnahme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeueMassnahme.Click

        panMain.Enabled = True

        clearfields()

        cboPerson.SelectedIndex = -1
        dtDatum.Value = Now.Date

        txtStudium.Text = ""
        txtLandwirtschaftsschule.Text = ""
        txtBerater.Text = ""
        txtBeratungsorganisation.Text = ""
        txtSonstiges.Text = ""
        chkAbschlusszeugnis.Checked = False
        chkMitgliedschaft.Checked = False
        chkGiftpass.Checked = False
        chkArbeitssicherheitskurs.Checked = False
        chkErsteHilfe.Checked = False

        lblCode.Text = CreateGUID()

        fQualifikationsnachweis.Text = "Qualifikationsnachweis"

    End Sub

    ''' <summary>
    ''' Before a report page, defines report variables from the qualifikationsnachweis row for
    ''' lblCode and the current year: text variables for person, year, date, the free texts and
    ''' Vermerk, and Boolean variables for the check flags.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage

        Dim rsData As Recordset = New Recordset
        Dim sSQL As String = ""
        ' Reads lblCode at event time, so the variables describe the same record as the reader
        ' built by InitDataReader from that Code.
        Dim sCode As String = lblCode.Text
        Dim nNr As Integer = 0

        sSQL = "SELECT qualifikationsnachweis.Wirtschaftsjahr, qualifikationsnachweis.Erstellungsdatum,"
        sSQL = sSQL & " qualifikationsnachweis.studium, qualifikationsnachweis.vermerk, qualifikationsnachweis.landwirtschaftsschule, qualifikationsnachweis.Person, qualifikationsnachweis.Code,"
        sSQL = sSQL & " qualifikationsnachweis.sonstiges, qualifikationsnachweis.berater, qualifikationsnachweis.beratungsorganisation,"
        sSQL = sSQL & " qualifikationsnachweis.abschlusszeugnis, qualifikationsnachweis.mitgliedschaft, qualifikationsnachweis.giftpass,"
        sSQL = sSQL & " qualifikationsnachweis.arbeitssicherheit, qualifikationsnachweis.erstehilfe, qualifikationsnachweis.bsonstiges, qualifikationsnachweis.bstudium, qualifikationsnachweis.bberatungsorganisation, qualifikationsnachweis.blandwirtschaftsschule"
        sSQL = sSQL & " FROM qualifikationsnachweis"
        sSQL = sSQL & " where qualifikationsnachweis.code ='" & Replace(sCode, "'", "''") & "' and qualifikationsnachweis.wirtschaftsjahr = " & nWirtschaftsJahr

        rsData.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rsData.EOF And Not rsData.BOF Then

            Do

                LL.Variables.Add("person", IstNull(rsData.Fields("person").Value), LlFieldType.Text)

                ' The year comes from nWirtschaftsJahr rather than from the row, which holds the
                ' same value because the query filters on it.
                LL.Variables.Add("Wirtschaftsjahr", CStr(nWirtschaftsJahr), LlFieldType.Text)
                LL.Variables.Add("Datum", CStr(rsData.Fields("erstellungsdatum").Value), LlFieldType.Text)

                LL.Variables.Add("Studium", CStr(rsData.Fields("studium").Value), LlFieldType.Text)
                LL.Variables.Add("Landwirtschaftsschule", CStr(rsData.Fields("Landwirtschaftsschule").Value), LlFieldType.Text)
                LL.Variables.Add("Sonstiges", CStr(rsData.Fields("sonstiges").Value), LlFieldType.Text)
                LL.Variables.Add("Berater", CStr(rsData.Fields("Berater").Value), LlFieldType.Text)
                LL.Variables.Add("Beratungsorganisation", CStr(rsData.Fields("Beratungsorganisation").Value), LlFieldType.Text)

                LL.Variables.Add("Abschlusszeugnis", CStr(rsData.Fields("Abschlusszeugnis").Value), LlFieldType.Boolean)
                LL.Variables.Add("Mitgliedschaft", CStr(rsData.Fields("Mitgliedschaft").Value), LlFieldType.Boolean)
                LL.Variables.Add("Giftpass", CStr(rsData.Fields("Giftpass").Value), LlFieldType.Boolean)
                ' Registered under the name Arbeitssicherhiet, which differs from the column name
                ' Arbeitssicherheit; report expressions must use this exact name.
                LL.Variables.Add("Arbeitssicherhiet", CStr(rsData.Fields("Arbeitssicherheit").Value), LlFieldType.Boolean)
                LL.Variables.Add("ErsteHilfe", CStr(rsData.Fields("ErsteHilfe").Value), LlFieldType.Boolean)
                LL.Variables.Add("bSonstiges", CStr(rsData.Fields("bSonstiges").Value), LlFieldType.Boolean)
                LL.Variables.Add("bStudium", CStr(rsData.Fields("bStudium").Value), LlFieldType.Boolean)
                LL.Variables.Add("bLandwirtschaftsschule", CStr(rsData.Fields("bLandwirtschaftsschule").Value), LlFieldType.Boolean)
                LL.Variables.Add("bBeratungsorganisation", CStr(rsData.Fields("bBeratungsorganisation").Value), LlFieldType.Boolean)

                LL.Variables.Add("Vermerk", CStr(rsData.Fields("vermerk").Value), LlFieldType.Text)

                rsData.MoveNext()

            Loop While Not rsData.EOF

        End If

        rsData.Close()

    End Sub

    ''' <summary>
    ''' Same checks and Verband rule as cmdDesign_Click, but opens the designer for the training
    ''' report file.
    ''' </summary>
    Private Sub cmdDesignWeiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesignWeiter.Click

        Dim sCode As String
        Dim mycboItem As mytxtItem
        Dim sStr As String = ""
        Dim rsBetrieb As Recordset
        Dim sVerband As String = ""
        Dim sBetrieb As String

        sCode = lblCode.Text

        rsBetrieb = New Recordset

        If cboBetrieb.SelectedIndex = -1 Then

            MsgBox("Bitte wählen Sie einen Betrieb aus !", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub

        End If

        mycboItem = cboBetrieb.SelectedItem
        sBetrieb = mycboItem.mysData

        sStr = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sStr = sStr & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sStr = sStr & " WHERE (Betriebe.Code = '" & Replace(sBetrieb, "'", "''") & "')"

        rsBetrieb.Open(sStr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rsBetrieb.EOF And Not rsBetrieb.BOF Then
            sVerband = IstNull(rsBetrieb.Fields("Verband").Value)
        End If

        rsBetrieb.Close()

        If sVerband = "" Then

            MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", MsgBoxStyle.Information, "Betrieb")
            cboBetrieb.Focus()

            Exit Sub

        End If

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = InitDataReader(sCode)
            LL.SetDataBinding(rdr)

            ' GARVIVO selects the plain training project, and every other non-empty Verband
            ' selects the _VOG one.
            If sVerband = "GARVIVO" Then
                LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\Qualifikationsnachweisweiterbildung.lst", False)
            Else
                LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\Qualifikationsnachweisweiterbildung_VOG.lst", False)
            End If

        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)


        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub


End Class
