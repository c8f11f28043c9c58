' Keeps farm records in the Betriebe table. A search grid lists farms by company name, the chosen
' row fills the edit fields, and Savebetrieb writes them back, updating the stored row or adding a
' new one for an unknown code. Lookup combos for OG, cultivation type, quality programme and
' assignment are filled from the dwl tables before the first search, because loading a farm
' selects combo entries by stored value. Each loaded or saved value goes through SetText or
' SetTextBoolean, and three tag strings keep the combo codes, so Geaendert can detect edits.
' Isedited wraps that check in a save prompt and guards closing, searching and grid moves.
' BetriebsImport copies every dwlbetriebe row into Betriebe through SendBetriebe, matching on
' member number.
Imports ADODB
Public Class frmVermarktungsBetriebe
    ''' <summary>
    ''' bEdit collects the change flag from Geaendert. LoadBetrieb and the end of Savebetrieb reset
    ''' it, so after a save attempt it stays True only when the name check made Savebetrieb exit
    ''' early.
    ''' </summary>
    Dim bEdit As Boolean = False
    ''' <summary>
    ''' bSave is set True by Savebetrieb when the required names are missing. Isedited, the search
    ''' button and the add button clear it around their own save calls.
    ''' </summary>
    Dim bSave As Boolean = False
    ''' <summary>
    ''' These tags hold the combo codes as last loaded or saved (quality, cultivation type, OG).
    ''' Geaendert compares the current selections against them, because the combos are not passed to
    ''' SetText.
    ''' </summary>
    Dim sTagquali As String = ""
    Dim sTaganbau As String = ""
    Dim stagog As String = ""

    Private Sub frmVermarktungsBetriebe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The position is stored before the prompt, so it is kept even when the close is then
        ' cancelled.
        Call SaveFormPos(Me)
        ' Isedited returns False for Cancel or a refused save. Setting e.Cancel then keeps the
        ' form open with the edits still on screen.
        If Isedited() = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub frmVermarktungsBetriebe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadFormPos(Me)
        cboOg.DisplayMember = "Text"
        cboQualitat.DisplayMember = "Text"
        cboAnbau.DisplayMember = "Text"
        cboZuordnung.DisplayMember = "Text"
        ' The combos must be filled before FindBetriebe, because LoadBetrieb selects their entries
        ' by the stored codes and would find nothing in empty lists.
        Call LoadCombos()
        docBetriebVermarkt.SelectedIndex = 1
        Call FindBetriebe()
    End Sub
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        fForms.Add("frmVerMark", "frmVerMark", Nothing, Nothing)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    Private Sub LoadCombos()
        ' One recordset is reused for all four queries, so each Open must be followed by Close
        ' before the next Open.
        Dim rs As New Recordset
        cboQualitat.Items.Clear()
        cboOg.Items.Clear()
        cboAnbau.Items.Clear()
        cboZuordnung.Items.Clear()
        ' Index 0 of every combo here is a blank entry. The rest of the form treats SelectedIndex
        ' > 0 as a real choice and 0 or -1 as none.
        cboZuordnung.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT code, name as betrieb FROM dwlbetriebe ORDER BY name", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' The EOF/BOF test skips empty results. The loop reads the current row before MoveNext and
        ' leaves once EOF is reached, so each row is read once; the same pattern repeats below.
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboZuordnung.Items.Add(New mytxtItem(rs.Fields("betrieb").Value, rs.Fields("code").Value))
                rs.MoveNext()
                If rs.EOF Then
                    Exit Do
                End If
            Loop
        End If
        rs.Close()
        cboOg.Items.Add(New mytxtItem("", ""))
        ' sAccess = 1 selects the Access dialect, where ISNULL takes one argument and iif supplies
        ' the blank. The other branch uses the two-argument ISNULL of SQL Server. Both turn NULL
        ' into an empty string before it reaches mytxtItem.
        If sAccess = 1 Then
            rs.Open("SELECT iif(ISNULL(OG),'',OG) AS Name, iif(ISNULL(Code),'',Code) AS Code, verband FROM dwlVermarktungsbetriebe ORDER BY OG", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Else
            rs.Open("SELECT ISNULL(OG,'') AS Name, ISNULL(Code,'') AS Code, verband FROM dwlVermarktungsbetriebe ORDER BY OG", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        End If
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboOg.Items.Add(New mytxtItem(rs.Fields("name").Value, rs.Fields("code").Value))
                rs.MoveNext()
                If rs.EOF Then
                    Exit Do
                End If
            Loop
        End If
        rs.Close()
        cboAnbau.Items.Add(New mytxtItem("", ""))
        If sAccess = 1 Then
            rs.Open("SELECT iif(ISNULL(Bezeichnung),'',Bezeichnung) AS Name, iif(ISNULL(Code),'',code) AS Code FROM dwlAnbauart  ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Else
            rs.Open("SELECT ISNULL(Bezeichnung,'') AS Name, ISNULL(Code,'') AS Code FROM dwlAnbauart  ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        End If
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboAnbau.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
                If rs.EOF Then
                    Exit Do
                End If
            Loop
        End If
        rs.Close()

        cboQualitat.Items.Add(New mytxtItem("", ""))
        If sAccess = 1 Then
            ' The Access query returns no Code column, so the loop below uses the name as both
            ' display text and data. In both dialects the quality programme is therefore stored
            ' and matched by its name.
            rs.Open("SELECT bezeichnung AS Name FROM dwlQualitaetsprogramm ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Else
            rs.Open("SELECT ISNULL(Bezeichnung,'') AS Name, ISNULL(Code,'') AS Code FROM dwlQualitaetsprogramm ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        End If
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboQualitat.Items.Add(New mytxtItem(rs.Fields("name").Value, rs.Fields("name").Value))
                rs.MoveNext()
                If rs.EOF Then
                    Exit Do
                End If
            Loop
        End If
        rs.Close()
    End Sub
    Private Sub ClearFields()
        lblCode.Text = ""
        ' The tags are blanked together with the combos, so a cleared form has no pending combo
        ' change in Geaendert.
        stagog = ""
        sTaganbau = ""
        sTagquali = ""
        cboOg.SelectedIndex = -1
        cboQualitat.SelectedIndex = -1
        cboQualitat.Text = ""
        cboAnbau.SelectedIndex = -1
        ' A blank farm starts out active.
        chkAktiv.Checked = True
        chkOidc.Checked = False
        chkStandard.Checked = False
        txtBetrieb.Text = ""
        txtNachname.Text = ""
        txtVorname.Text = ""
        txtMitgliedsnr.Text = ""
        txtPLZ.Text = ""
        txtOrt.Text = ""
        txtStrasse.Text = ""
        txtLeiterNachname.Text = ""
        txtLeiterOrt.Text = ""
        txtLeiterPLZ.Text = ""
        txtLeiterStrasse.Text = ""
        txtLeiterVorname.Text = ""
        txtdwlKennwort.Text = ""
        txtdwlUsername.Text = ""
        txtBerater.Text = ""
        txtberatungsorg.Text = ""
        txttel.Text = ""
        txtmail.Text = ""
        txtErsteHilfe.Text = ""
        txtArbeitssicherheit.Text = ""
        ' Passing the freshly blanked values hands the empty form to SetText and SetTextBoolean,
        ' the same calls LoadBetrieb and Savebetrieb make for the values Geaendert later checks.
        Call SetText(txtBetrieb, txtBetrieb.Text)
        Call SetText(txtMitgliedsnr, txtMitgliedsnr.Text)
        Call SetText(txtNachname, txtNachname.Text)
        Call SetText(txtVorname, txtVorname.Text)
        Call SetText(txtStrasse, txtStrasse.Text)
        Call SetText(txtPLZ, txtPLZ.Text)
        Call SetText(txtOrt, txtOrt.Text)
        Call SetText(txtmail, txtmail.Text)
        Call SetText(txttel, txttel.Text)
        Call SetTextBoolean(chkAktiv, chkAktiv.Checked)
        Call SetTextBoolean(chkOidc, chkOidc.Checked)
        Call SetTextBoolean(chkStandard, chkStandard.Checked)
        Call SetText(txtdwlUsername, txtdwlUsername.Text)
        Call SetText(txtdwlKennwort, txtdwlKennwort.Text)
        Call SetText(txtLeiterNachname, txtLeiterNachname.Text)
        Call SetText(txtLeiterVorname, txtLeiterVorname.Text)
        Call SetText(txtLeiterPLZ, txtLeiterPLZ.Text)
        Call SetText(txtLeiterOrt, txtLeiterOrt.Text)
        Call SetText(txtLeiterStrasse, txtLeiterStrasse.Text)
        Call SetText(txtBerater, txtBerater.Text)
        Call SetText(txtberatungsorg, txtberatungsorg.Text)
        Call SetText(txtErsteHilfe, txtErsteHilfe.Text)
        Call SetText(txtArbeitssicherheit, txtArbeitssicherheit.Text)
    End Sub

    Private Sub EnableBetriebe()
        grpBetrieb.Enabled = True
        grpBetriebsleiter.Enabled = True
        grpDwl.Enabled = True
        grpBeratung.Enabled = True
    End Sub
    Private Sub LoadBetrieb(ByVal sCode As String)
        Dim rs As New Recordset
        ' Clearing first means a code with no matching row leaves a blank but enabled form with an
        ' empty lblCode. Savebetrieb then writes nothing for it.
        ClearFields()
        EnableBetriebe()
        ' Quotes in the code are doubled so the value stays a single SQL string literal. The same
        ' escaping is used in every query here that is built from text.
        rs.Open("SELECT * FROM Betriebe WHERE Code ='" & Replace(sCode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            ' The code is expected to match one row; if several matched, the loop would leave the
            ' last one on screen.
            Do
                lblCode.Text = IstNull(rs.Fields("Code").Value)
                chkAktiv.Checked = IstNullB(rs.Fields("aktiv").Value)
                ' Each value is set on the control and also handed to SetText or SetTextBoolean,
                ' which is how Geaendert gets the loaded value to compare against later.
                Call SetTextBoolean(chkAktiv, IstNullB(rs.Fields("aktiv").Value))
                chkOidc.Checked = IstNullB(rs.Fields("oidc").Value)
                Call SetTextBoolean(chkOidc, IstNullB(rs.Fields("oidc").Value))
                chkStandard.Checked = IstNullB(rs.Fields("standard").Value)
                Call SetTextBoolean(chkStandard, IstNullB(rs.Fields("standard").Value))
                txtBetrieb.Text = IstNull(rs.Fields("Firma").Value)
                Call SetText(txtBetrieb, IstNull(rs.Fields("Firma").Value))
                txtMitgliedsnr.Text = IstNull(rs.Fields("MitgliedNr").Value)
                Call SetText(txtMitgliedsnr, IstNull(rs.Fields("mitgliednr").Value))
                txtNachname.Text = IstNull(rs.Fields("Nachname").Value)
                Call SetText(txtNachname, IstNull(rs.Fields("nachname").Value))
                txtVorname.Text = IstNull(rs.Fields("Vorname").Value)
                Call SetText(txtVorname, IstNull(rs.Fields("vorname").Value))
                txtStrasse.Text = IstNull(rs.Fields("Strasse").Value)
                Call SetText(txtStrasse, IstNull(rs.Fields("strasse").Value))
                txtmail.Text = IstNull(rs.Fields("email").Value)
                Call SetText(txtmail, IstNull(rs.Fields("email").Value))
                txttel.Text = IstNull(rs.Fields("telnr").Value)
                Call SetText(txttel, IstNull(rs.Fields("telnr").Value))
                txtOrt.Text = IstNull(rs.Fields("Ort").Value)
                Call SetText(txtOrt, IstNull(rs.Fields("ort").Value))
                txtErsteHilfe.Text = IstNull(rs.Fields("erstehilfe").Value)
                Call SetText(txtErsteHilfe, IstNull(rs.Fields("erstehilfe").Value))
                txtArbeitssicherheit.Text = IstNull(rs.Fields("sicherheit").Value)
                Call SetText(txtArbeitssicherheit, IstNull(rs.Fields("sicherheit").Value))
                txtPLZ.Text = IstNull(rs.Fields("plz").Value)
                Call SetText(txtPLZ, IstNull(rs.Fields("plz").Value))
                txtdwlUsername.Text = IstNull(rs.Fields("dwlusername").Value)
                Call SetText(txtdwlUsername, IstNull(rs.Fields("dwlusername").Value))
                txtdwlKennwort.Text = IstNull(rs.Fields("dwlpassword").Value)
                Call SetText(txtdwlKennwort, IstNull(rs.Fields("dwlpassword").Value))
                txtLeiterNachname.Text = IstNull(rs.Fields("Betriebsleiter_Nachname").Value)
                Call SetText(txtLeiterNachname, IstNull(rs.Fields("Betriebsleiter_Nachname").Value))
                txtLeiterVorname.Text = IstNull(rs.Fields("Betriebsleiter_Vorname").Value)
                Call SetText(txtLeiterVorname, IstNull(rs.Fields("Betriebsleiter_Vorname").Value))
                txtLeiterStrasse.Text = IstNull(rs.Fields("Betriebsleiter_Strasse").Value)
                Call SetText(txtLeiterStrasse, IstNull(rs.Fields("Betriebsleiter_Strasse").Value))
                txtLeiterPLZ.Text = IstNull(rs.Fields("Betriebsleiter_PLZ").Value)
                Call SetText(txtLeiterPLZ, IstNull(rs.Fields("Betriebsleiter_plz").Value))
                txtLeiterOrt.Text = IstNull(rs.Fields("Betriebsleiter_Ort").Value)
                Call SetText(txtLeiterOrt, IstNull(rs.Fields("Betriebsleiter_ort").Value))
                txtBerater.Text = IstNull(rs.Fields("berater").Value)
                Call SetText(txtBerater, IstNull(rs.Fields("berater").Value))
                txtberatungsorg.Text = IstNull(rs.Fields("beratungsorg").Value)
                Call SetText(txtberatungsorg, IstNull(rs.Fields("beratungsorg").Value))
                ' FindInCombo picks the entry for the stored value. If no real entry ends up
                ' selected, the tag becomes empty, so an unmatched stored code reads as "no
                ' selection" and does not count as a change by itself.
                Call FindInCombo(cboQualitat, IstNull(rs.Fields("qualitaetsprogramm").Value))
                If cboQualitat.SelectedIndex > 0 Then
                    Dim x As mytxtItem
                    x = cboQualitat.SelectedItem
                    sTagquali = x.mysData
                Else
                    sTagquali = ""
                End If
                ' Vermarktungsbetrieb holds the OG code rather than its name. Savebetrieb writes
                ' the name separately to the OG column.
                Call FindInCombo(cboOg, IstNull(rs.Fields("Vermarktungsbetrieb").Value))
                If cboOg.SelectedIndex > 0 Then
                    Dim x As mytxtItem
                    x = cboOg.SelectedItem

                    stagog = x.mysData
                Else
                    stagog = ""
                End If
                Call FindInCombo(cboAnbau, IstNull(rs.Fields("anbauartcode").Value))
                If cboAnbau.SelectedIndex > 0 Then
                    Dim x As mytxtItem
                    x = cboAnbau.SelectedItem
                    sTaganbau = x.mysData
                Else
                    sTaganbau = ""
                End If
                rs.MoveNext()
                If rs.EOF Then
                    Exit Do
                End If
            Loop
        End If
        rs.Close()
        ' The reset comes last, so the assignments made while loading never leave a pending
        ' change.
        bEdit = False
    End Sub

    ''' <summary>
    ''' Sets bEdit when a field differs from what was last loaded or saved, and returns it. bEdit
    ''' accumulates here and is cleared by LoadBetrieb and Savebetrieb.
    ''' </summary>
    Private Function Geaendert() As Boolean
        Dim sAnbau As String = ""
        Dim sQuali As String = ""
        Dim sOgCode As String = ""
        ' Index 0 is the blank entry, so both it and no selection give an empty code, which
        ' matches an empty tag.
        If cboOg.SelectedIndex > 0 Then
            Dim x As mytxtItem
            x = cboOg.SelectedItem
            sOgCode = x.mysData
        End If
        If cboAnbau.SelectedIndex > 0 Then
            Dim x As mytxtItem
            x = cboAnbau.SelectedItem
            sAnbau = x.mysData
        End If
        If cboQualitat.SelectedIndex > 0 Then
            Dim x As mytxtItem
            x = cboQualitat.SelectedItem
            sQuali = x.mysData
        End If
        ' Every check runs even after one has matched. bEdit is never cleared here, so once True
        ' it stays True until the next load or save.
        If TextChange(txtMitgliedsnr) = True Then bEdit = True
        If TextChange(txtNachname) = True Then bEdit = True
        If TextChange(txtVorname) = True Then bEdit = True
        If TextChange(txtBetrieb) = True Then bEdit = True
        If TextChange(txtStrasse) = True Then bEdit = True
        If TextChange(txtPLZ) = True Then bEdit = True
        If TextChange(txtOrt) = True Then bEdit = True
        If TextChange(txttel) = True Then bEdit = True
        If TextChange(txtmail) = True Then bEdit = True
        If TextChange(txtdwlUsername) = True Then bEdit = True
        If TextChange(txtdwlKennwort) = True Then bEdit = True
        If TextBooleanChange(chkAktiv) = True Then bEdit = True
        If TextBooleanChange(chkStandard) = True Then bEdit = True
        If TextBooleanChange(chkOidc) = True Then bEdit = True
        If TextChange(txtLeiterNachname) = True Then bEdit = True
        If TextChange(txtLeiterVorname) = True Then bEdit = True
        If TextChange(txtLeiterStrasse) = True Then bEdit = True
        If TextChange(txtLeiterPLZ) = True Then bEdit = True
        If TextChange(txtLeiterOrt) = True Then bEdit = True
        If TextChange(txtBerater) = True Then bEdit = True
        If TextChange(txtberatungsorg) = True Then bEdit = True
        If TextChange(txtErsteHilfe) = True Then bEdit = True
        If TextChange(txtArbeitssicherheit) = True Then bEdit = True
        ' Example: a farm is loaded with cultivation code "3" and then set to the blank entry.
        ' sTaganbau "3" differs from sAnbau "", which flags a change.
        If sTaganbau <> sAnbau Then
            bEdit = True
        End If
        If sTagquali <> sQuali Then
            bEdit = True
        End If
        If stagog <> sOgCode Then
            bEdit = True
        End If
        Return bEdit
    End Function

    ''' <summary>
    ''' Returns False when the user picks Cancel or the save is refused; closing, searching and
    ''' moving in the grid are then stopped.
    ''' </summary>
    Private Function Isedited() As Boolean
        If Geaendert() = True Then
            Select Case MsgBox("Wollen Sie die Änderungen speichern?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Speichern....")
                Case MsgBoxResult.Yes
                    ' Savebetrieb resets bEdit when it finishes. bEdit stays True only when the
                    ' required-name check stopped the save, which this branch reports as False
                    ' after clearing bSave.
                    Call Savebetrieb()
                    If bEdit = True Then
                        bSave = False
                        Return False
                    End If
                    Return True
                Case MsgBoxResult.No
                    Return True
                Case MsgBoxResult.Abort
                    Return False
                ' Cancel lands here. The function then ends without a Return, so it yields the
                ' Boolean default False, which stops the caller.
                Case Else
            End Select
        Else
            Return True
        End If
    End Function

    Private Sub Savebetrieb()
        ' The groups are disabled only after a search with no hits, so nothing is saved while the
        ' form shows no farm.
        If grpBetrieb.Enabled = True Then
            ' Company name and owner surname are required. bSave tells the callers that the save
            ' was refused, and bEdit is left as Geaendert set it.
            If IstNull(txtBetrieb.Text) = "" Or IstNull(txtNachname.Text) = "" Then
                MsgBox("Bitte geben Sie vor dem Speichern den Namen des Betriebes und des Besitzers an !", MsgBoxStyle.Exclamation, "Speichern Betriebsdaten")
                txtBetrieb.Focus()
                bSave = True
                Exit Sub
            End If
            ' An empty code means no farm is loaded or created. The fields are then not written,
            ' but bEdit is still reset below.
            If lblCode.Text <> "" Then
                Dim rs As New ADODB.Recordset, bStandard As Boolean = False
                bStandard = chkStandard.Checked
                ' Only the first row returned is compared. Example: farm A is the standard farm
                ' and farm B is saved with the box checked; A's code differs from B's, so B is
                ' written with standard False and A keeps the flag.
                rs.Open("select * from betriebe where standard = " & IstTrue(-1), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rs.EOF = False And rs.BOF = False Then
                    If bStandard = True Then
                        If rs.Fields("Code").Value <> lblCode.Text Then
                            MsgBox("Sie haben bereits einen Betrieb, als Standardbetrieb deklariert !", MsgBoxStyle.Information, "Standardbetrieb")
                            bStandard = False
                        End If
                    End If
                End If
                rs.Close()
                ' Pessimistic locking together with AddNew updates or inserts. An existing row is
                ' changed in place, and a code from cmdAddBetrieb that is not yet stored gets a
                ' new row.
                rs.Open("SELECT * FROM Betriebe WHERE Code = '" & Replace(lblCode.Text, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rs.EOF = True And rs.BOF = True Then
                    rs.AddNew()
                End If
                rs.Fields("Code").Value = lblCode.Text
                rs.Fields("Firma").Value = Me.txtBetrieb.Text
                Call SetText(txtBetrieb, txtBetrieb.Text)
                rs.Fields("MitgliedNr").Value = Me.txtMitgliedsnr.Text
                Call SetText(txtMitgliedsnr, txtMitgliedsnr.Text)
                rs.Fields("Nachname").Value = Me.txtNachname.Text
                Call SetText(txtNachname, txtNachname.Text)
                rs.Fields("Vorname").Value = Me.txtVorname.Text
                Call SetText(txtVorname, txtVorname.Text)
                rs.Fields("Strasse").Value = Me.txtStrasse.Text
                Call SetText(txtStrasse, txtStrasse.Text)
                rs.Fields("email").Value = Me.txtmail.Text
                Call SetText(txtmail, txtmail.Text)
                rs.Fields("telnr").Value = Me.txttel.Text
                Call SetText(txttel, txttel.Text)
                rs.Fields("Plz").Value = Me.txtPLZ.Text
                Call SetText(txtPLZ, txtPLZ.Text)
                rs.Fields("Ort").Value = Me.txtOrt.Text
                Call SetText(txtOrt, txtOrt.Text)
                rs.Fields("erstehilfe").Value = Me.txtErsteHilfe.Text
                Call SetText(txtErsteHilfe, txtErsteHilfe.Text)
                rs.Fields("sicherheit").Value = Me.txtArbeitssicherheit.Text
                Call SetText(txtArbeitssicherheit, txtArbeitssicherheit.Text)
                ' IstNullB is applied to the checkbox state, as it is on load, so aktiv and oidc
                ' are stored as booleans.
                rs.Fields("aktiv").Value = IstNullB(Me.chkAktiv.Checked)
                Call SetTextBoolean(chkAktiv, chkAktiv.Checked)
                rs.Fields("oidc").Value = IstNullB(Me.chkOidc.Checked)
                Call SetTextBoolean(chkOidc, chkOidc.Checked)
                ' bStandard is written instead of the checkbox, so the single-standard check above
                ' decides the stored value.
                rs.Fields("standard").Value = bStandard
                Call SetTextBoolean(chkStandard, chkStandard.Checked)
                rs.Fields("dwlusername").Value = IstNull(txtdwlUsername.Text)
                Call SetText(txtdwlUsername, txtdwlUsername.Text)
                rs.Fields("dwlpassword").Value = IstNull(txtdwlKennwort.Text)
                Call SetText(txtdwlKennwort, txtdwlKennwort.Text)

                rs.Fields("Betriebsleiter_Nachname").Value = Me.txtLeiterNachname.Text
                Call SetText(txtLeiterNachname, txtLeiterNachname.Text)
                rs.Fields("Betriebsleiter_Vorname").Value = Me.txtLeiterVorname.Text
                Call SetText(txtLeiterVorname, txtLeiterVorname.Text)
                rs.Fields("Betriebsleiter_PLZ").Value = Me.txtLeiterPLZ.Text
                Call SetText(txtLeiterPLZ, txtLeiterPLZ.Text)
                rs.Fields("Betriebsleiter_Ort").Value = Me.txtLeiterOrt.Text
                Call SetText(txtLeiterOrt, txtLeiterOrt.Text)
                rs.Fields("Betriebsleiter_strasse").Value = Me.txtLeiterStrasse.Text
                Call SetText(txtLeiterStrasse, txtLeiterStrasse.Text)
                rs.Fields("Berater").Value = Me.txtBerater.Text
                Call SetText(txtBerater, txtBerater.Text)
                rs.Fields("Beratungsorg").Value = Me.txtberatungsorg.Text
                Call SetText(txtberatungsorg, txtberatungsorg.Text)
                ' The tags are updated together with the row, so the saved selections become the
                ' new reference for Geaendert.
                If cboQualitat.SelectedIndex > 0 Then
                    Dim x As mytxtItem
                    x = cboQualitat.SelectedItem
                    rs.Fields("qualitaetsprogramm").Value = x.mysData
                    sTagquali = x.mysData
                Else
                    rs.Fields("qualitaetsprogramm").Value = ""
                    sTagquali = ""
                End If
                If cboOg.SelectedIndex > 0 Then
                    Dim x As mytxtItem
                    x = cboOg.SelectedItem
                    rs.Fields("Vermarktungsbetrieb").Value = x.mysData
                    ' Both the OG code and its display name are stored. LoadBetrieb reads back
                    ' only the code.
                    rs.Fields("OG").Value = x.mysShowText
                    stagog = x.mysData
                Else
                    rs.Fields("Vermarktungsbetrieb").Value = ""
                    rs.Fields("OG").Value = ""
                    stagog = ""
                End If
                If cboAnbau.SelectedIndex > 0 Then
                    Dim x As mytxtItem
                    x = cboAnbau.SelectedItem
                    rs.Fields("anbauartcode").Value = x.mysData
                    sTaganbau = x.mysData
                Else
                    rs.Fields("anbauartcode").Value = ""
                    sTaganbau = ""
                End If
                ' Nothing reaches the database before Update. The SetText calls above have already
                ' run with the values being saved.
                rs.Update()
                rs.Close()

            End If
        End If
        bEdit = False
    End Sub

    Private Sub FindBetriebe()
        Dim rs As New Recordset
        Dim x As Int16 = 1
        ' Setting the count to 1 keeps only the header row, so data rows start at 1, which is
        ' where x starts counting.
        grdSucheBetrieb.Rows.Count = 1
        ' The trimmed search text is matched anywhere in Firma. An empty box gives '%%', which
        ' lists every farm.
        rs.Open("SELECT Firma,Nachname,Vorname,Code FROM Betriebe where Firma LIKE '%" & Replace(txtSucheBetrieb.Text.Trim, "'", "''") & "%' ORDER BY Firma", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdSucheBetrieb.AddItem("")
                ' Column 0 holds the farm code that LoadBetrieb needs as its key; column 1 is the
                ' visible label.
                grdSucheBetrieb.Item(x, 0) = IstNull(rs.Fields("Code").Value)
                ' Example: Firma "Hof", Nachname "" and Vorname "Anna" give "Hof  Anna". Trim
                ' strips only the ends, so the inner double space stays.
                grdSucheBetrieb.Item(x, 1) = Trim(IstNull(rs.Fields("Firma").Value) & " " & IstNull(rs.Fields("Nachname").Value) & " " & IstNull(rs.Fields("Vorname").Value))
                rs.MoveNext()
                x = x + 1
                If rs.EOF Then
                    Exit Do
                End If
            Loop
            ' The first hit is loaded at once, so the form shows a farm whenever the list is not
            ' empty.
            Call LoadBetrieb(grdSucheBetrieb.Item(1, 0))
        Else
            Call ClearFields()
            ' With no hits the edit groups are locked, which also makes Savebetrieb skip writing.
            Call DisableBetriebe()
        End If
        rs.Close()
    End Sub
    Private Sub DisableBetriebe()
        grpBetrieb.Enabled = False
        grpBetriebsleiter.Enabled = False
        grpDwl.Enabled = False
        grpBeratung.Enabled = False
    End Sub

    Private Sub cmdSucheBetrieb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSucheBetrieb.Click
        ' Unsaved edits are settled first. Cancel or a refused save leaves both the list and the
        ' form as they are.
        If Isedited() = False Then
            Exit Sub
        End If
        If bSave = False Then
            Call FindBetriebe()
        End If
        fVermarkBetr.Text = "Betriebe - Vermarktungsbetriebe"
        bSave = False
    End Sub

    Private Sub cmdAddBetrieb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddBetrieb.Click
        ' The current farm is saved without a prompt before the form is cleared. A changed farm
        ' whose save is refused stays on screen.
        bSave = False
        Call Savebetrieb()
        If bSave = True AndAlso Geaendert() = True Then Exit Sub
        Call ClearFields()
        ' A fresh GUID becomes the key. It is stored only when Savebetrieb runs, which then
        ' inserts a row because no row has that code yet.
        lblCode.Text = CreateGUID()
        Call EnableBetriebe()
        fVermarkBetr.Text = "Betriebe - Vermarktungsbetriebe"
        txtMitgliedsnr.Focus()
    End Sub

    Private Sub grdSucheBetrieb_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdSucheBetrieb.AfterRowColChange
        ' Row 0 is the header and carries no code.
        If grdSucheBetrieb.Row > 0 Then
            Call LoadBetrieb(grdSucheBetrieb.Item(grdSucheBetrieb.Row, 0))
        End If
    End Sub

    Private Sub cmdDelBoot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelBoot.Click
        ' No Isedited check runs first, because the record is about to be removed.
        If MsgBox("Wollen Sie den Betrieb " & txtBetrieb.Text & " wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Betrieb löschen...") = MsgBoxResult.Yes Then
            Dim iRow As Integer = 0
            iRow = grdSucheBetrieb.Row
            ' Meadow sections are linked through BetriebsCode, which holds the farm code.
            ' Answering No leaves them in place.
            If MsgBox("Wollen Sie auch die Wiesenabschnitte des Betriebes löschen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Wiesenabschnitte löschen") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM wiesenabschnitte WHERE BetriebsCode = '" & Replace(lblCode.Text, "'", "''") & "'")
            End If
            conn.Execute("DELETE FROM betriebe WHERE code = '" & Replace(lblCode.Text, "'", "''") & "'")
            Call ClearFields()
            Call FindBetriebe()
            ' Example: deleting the farm in row 3 selects row 2 after the list is rebuilt. If the
            ' resulting row is the header, the Row > 0 test skips the reload and the farm loaded
            ' by FindBetriebe stays.
            grdSucheBetrieb.Select(iRow - 1, 1)
            If grdSucheBetrieb.Row > 0 Then
                Call LoadBetrieb(grdSucheBetrieb.Item(grdSucheBetrieb.Row, 0))
            End If
        End If
    End Sub

    Private Sub txtSucheBetrieb_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucheBetrieb.KeyUp
        ' Enter or F3 refreshes the list directly; the unsaved-changes prompt used by the search
        ' button is not called here.
        If (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.F3) Then
            Call FindBetriebe()
        End If
    End Sub

    Private Sub cmdSaveBetrieb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveBetrieb.Click
        Call Savebetrieb()
        fVermarkBetr.Text = "Betriebe -Vermarktungsbetriebe - Speichern erfolgreich"

    End Sub

    Private Sub cboZuordnung_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZuordnung.SelectedIndexChanged
        Dim rs As New Recordset
        Dim rs2 As New Recordset
        ' The blank entry at index 0 also passes this test and clears the member number through
        ' its empty data.
        If cboZuordnung.SelectedIndex > -1 Then
            Dim x As mytxtItem
            x = cboZuordnung.SelectedItem
            ' The code of the chosen dwl farm becomes the member number, the column SendBetriebe
            ' matches imported rows on.
            txtMitgliedsnr.Text = x.mysData
        Else
            txtMitgliedsnr.Text = ""
        End If
        ' The UUID is copied to the stored farm right away, outside Savebetrieb. A new farm that
        ' has not been saved yet has no row, so rs2 is empty and only the on-screen member number
        ' changes.
        rs.Open("select * from dwlbetriebe where code ='" & Replace(txtMitgliedsnr.Text, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            rs2.Open("Select * from betriebe where code ='" & Replace(lblCode.Text, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs2.EOF = False And rs2.BOF = False Then
                rs2.Fields("UUID").Value = IstNull(rs.Fields("UUID").Value)
                rs2.Update()
            End If
            rs2.Close()
        End If
        rs.Close()

    End Sub

    Private Sub cmdImportBetriebe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportBetriebe.Click
        ' Empty user and password leave the stored login fields untouched in SendBetriebe, and an
        ' empty OG code makes it take the OG from the member code prefix.
        Call Me.BetriebsImport("", "", "", "", "")
    End Sub


    ''' <summary>
    ''' sCode is only checked for emptiness. A non-empty value suppresses the list refresh and the
    ''' completion message at the end.
    ''' </summary>
    Public Sub BetriebsImport(ByVal sCode As String, ByVal sHof As String, ByVal spass As String, ByVal suser As String, ByVal sOg As String)

        Dim rs As New Recordset
        rs.Open("select * from dwlbetriebe", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' Each source row is inserted or updated by member code. sHof, suser, spass and
                ' sOg are the same for every row.
                Call SendBetriebe(rs.Fields("code").Value, rs.Fields("name").Value, IstNull(rs.Fields("hausname").Value), IstNull(rs.Fields("adresse").Value), rs.Fields("betriebsleitername").Value, IstNull(rs.Fields("qualitaetsprogramm").Value), sHof, IstNull(rs.Fields("Betriebsleiteradresse").Value), suser, spass, sOg, IstNull(rs.Fields("UUID").Value))
                rs.MoveNext()
                If rs.EOF Then
                    Exit Do
                End If
            Loop
        End If
        rs.Close()
        ' SendBetriebe writes standard 0 on each imported row. When exactly one farm exists
        ' afterwards, it is marked as standard here.
        rs.Open("SELECT COUNT(Code) AS Betriebsanzahl FROM Betriebe", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        Dim Betriebsanzahl As Integer
        Betriebsanzahl = rs.Fields("betriebsanzahl").Value
        rs.Close()
        If Betriebsanzahl = 1 Then
            ' With a count of 1 the recordset holds exactly that row, so no filter is needed.
            rs.Open("Select * from betriebe", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs.Fields("standard").Value = -1
            rs.Update()
            rs.Close()
        End If
        If sCode = "" Then
            Call FindBetriebe()
            MsgBox("Betriebsimport fertig")
        End If

    End Sub

    Private Sub SendBetriebe(ByVal sCode As String, ByVal sName As String, ByVal sHausname As String, ByVal sAdresse As String, ByVal sBeName As String, ByVal sQuali As String, ByVal shof As String, ByVal sBAdresse As String, ByVal suser As String, ByVal spass As String, ByVal sOgCode As String, ByVal sUUID As String)

        Dim rs As New Recordset
        Dim uBindex As String = ""
        Dim sNachname As String, sVorname As String, uVerband As String
        Dim sOg As String = ""
        sVorname = ""
        sNachname = ""
        Dim sLVName As String = ""
        Dim sLNname As String = ""
        Dim sBzNr As String = ""
        Dim iName As Integer = 0
        uVerband = ""


        'Create Betriebscode
        uBindex = sCode.IndexOf("-")
        ' The OG code is the member code's prefix before the first hyphen. For "12-345", IndexOf
        ' gives 2 and Mid(sCode, 1, 2) yields "12". A code without a hyphen gives -1 and yields
        ' no prefix.
        If uBindex < 0 Then
            sBzNr = ""
        Else
            sBzNr = Mid(sCode, 1, uBindex)
        End If
        ' An OG code of "100" or "101" from the caller replaces the prefix, so the lookup and the
        ' stored Vermarktungsbetrieb both use it instead.
        If sOgCode = "100" Or sOgCode = "101" Then
            sBzNr = sOgCode
        End If
        ' If no OG row matches, sOg and uVerband stay empty. OG is then stored blank and neither
        ' name-splitting branch below runs.
        rs.Open("Select * from dwlvermarktungsbetriebe where code = '" & Replace(sBzNr, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            sOg = rs.Fields("OG").Value
            uVerband = rs.Fields("Verband").Value
        End If
        rs.Close()
        ' Rows are matched by member number rather than by the GUID key, so a repeated import
        ' updates the same farm and only a new member number gets a fresh GUID.
        rs.Open("Select * from betriebe where mitgliednr = '" & Replace(sCode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rs.EOF = True And rs.BOF = True Then
            rs.AddNew()
            rs.Fields("code").Value = CreateGUID()
        End If
        rs.Fields("mitgliednr").Value = sCode
        rs.Fields("UUID").Value = sUUID
        rs.Fields("firma").Value = sName
        ' Every import sets the farm to active and not standard, overwriting what was set on the
        ' form.
        rs.Fields("aktiv").Value = -1
        rs.Fields("standard").Value = 0
        If uVerband = "GARVIVO" Then
            ' For GARVIVO the farm name is split as "Nachname Vorname ...". For "A B C", IndexOf gives
            ' 1, Nachname becomes "A" and Vorname "B", and later words are dropped. With no space,
            ' Nachname is empty and the whole name goes to Vorname.
            iName = sName.IndexOf(" ")
            If iName < 0 Then
                sNachname = ""
            Else
                sNachname = Mid(IstNull(sName), 1, iName)
            End If
            rs.Fields("nachname").Value = sNachname
            sVorname = Mid(IstNull(sName), iName + 2)
            iName = sVorname.IndexOf(" ")
            ' Index 0, a space right at the start of the rest, matches neither branch and keeps
            ' the whole rest as Vorname.
            If iName = -1 Then
                sVorname = sVorname
            ElseIf iName > 0 Then
                sVorname = Mid(sVorname, 1, iName)
            End If
            rs.Fields("Vorname").Value = sVorname

        ElseIf uVerband = "VOG" Then
            ' For VOG the house name is split instead, at its first space only. "X Y Z" gives
            ' Nachname "X" and Vorname "Y Z", with no further cut.
            iName = sHausname.IndexOf(" ")
            If iName < 0 Then
                sNachname = ""
            Else
                sNachname = Mid(IstNull(sHausname), 1, iName)
            End If
            rs.Fields("nachname").Value = sNachname
            sVorname = Mid(IstNull(sHausname), iName + 2)
            rs.Fields("Vorname").Value = sVorname
        End If
        rs.Fields("strasse").Value = sAdresse
        ' The manager name is split the same way as the GARVIVO farm name. When it is empty,
        ' betriebsleiter_nachname keeps its stored value, while betriebsleiter_vorname below is
        ' still written as empty.
        If IstNull(sBeName) <> "" Then
            iName = sBeName.IndexOf(" ")
            If iName < 0 Then
                sLNname = ""
            Else
                sLNname = Mid(IstNull(sBeName), 1, iName)
            End If
            rs.Fields("betriebsleiter_nachname").Value = sLNname
            sLVName = Mid(IstNull(sBeName), iName + 2)
            iName = sLVName.IndexOf(" ")
            If iName = -1 Then
                sLVName = sLVName
            ElseIf iName > 0 Then
                sLVName = Mid(sLVName, 1, iName)
            End If
        End If
        rs.Fields("betriebsleiter_vorname").Value = IstNull(sLVName)
        rs.Fields("Betriebsleiter_Strasse").Value = sBAdresse
        rs.Fields("qualitaetsprogramm").Value = sQuali
        rs.Fields("og").Value = sOg
        rs.Fields("vermarktungsbetrieb").Value = sBzNr

        ' Empty login values leave the stored ones in place, so an import without credentials
        ' keeps those entered on the form.
        If spass <> "" Then
            rs.Fields("dwlpassword").Value = spass
        End If
        If suser <> "" Then
            rs.Fields("dwlusername").Value = suser
        End If
        ' The cultivation code is fixed to "3" for every imported farm.
        rs.Fields("Anbauartcode").Value = "3"
        rs.Update()
        rs.Close()
    End Sub

    Private Sub grdSucheBetrieb_BeforeRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdSucheBetrieb.BeforeRowColChange
        ' Cancelling keeps the grid on the current farm.
        If Isedited() = False Then
            e.Cancel = True
        End If
    End Sub
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        ' Copies the owner's name and address into the manager fields. The values reach the
        ' database only through Savebetrieb.
        txtLeiterVorname.Text = IstNull(txtVorname.Text)
        txtLeiterNachname.Text = IstNull(txtNachname.Text)
        txtLeiterStrasse.Text = IstNull(txtStrasse.Text)
        txtLeiterPLZ.Text = IstNull(txtPLZ.Text)
        txtLeiterOrt.Text = IstNull(txtOrt.Text)
    End Sub

    Private Sub lbldwlKennwort_Click(sender As Object, e As EventArgs) Handles lbldwlKennwort.Click
        ' A click on the label switches the password box between masked and plain text.
        If txtdwlKennwort.UseSystemPasswordChar = True Then
            txtdwlKennwort.UseSystemPasswordChar = False

        ElseIf txtdwlKennwort.UseSystemPasswordChar = False Then
            txtdwlKennwort.UseSystemPasswordChar = True
        End If


    End Sub
End Class
