' Edits people and lists activities, person groups, companies and online users on this form, all
' read from and written through the shared ADODB connection conn. The Load handler fills the
' combos and grids first. Adding a person clears the fields and assigns a new code, and savePerson
' then inserts or updates the row with that code. Isedited runs when the form closes: it sets the
' shared bEdit flag if any tracked control changed, then offers to save. Boolean columns are
' compared with -1 when sAccess = 1 and with 1 otherwise, in every query that filters on a flag.
Imports ADODB

Partial Public Class frmPersonen_Taetigkeiten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a command with one positional "?" parameter bound as a Unicode string, so user text
    ''' is never spliced into the SQL. The declared size is the text length but at least 1, because
    ''' ADO rejects a variable-length parameter of size 0: "abc" gives size 3, and "" gives size 1.
    ''' </summary>
    Private Function CreateTextCommand(ByVal sql As String, ByVal value As String) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sql
        cmd.Parameters.Append(cmd.CreateParameter("p1", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(Len(value), 1), value))
        Return cmd
    End Function

    ''' <summary>
    ''' Writes the form fields into the personen row whose Code is lblpersonencode.Text, updating
    ''' that row if it exists and adding it otherwise. Nothing is written while the label is empty.
    ''' bEdit is reset at the end in every case except the failed name check, which leaves it
    ''' unchanged.
    ''' </summary>
    Private Sub savePerson()
        Dim rsPersonen As New ADODB.Recordset
        Dim bStandard As Boolean
        bStandard = False


        '-------------------------Check --------------------'
        If IstNull(txtNachname.Text) = "" Or IstNull(txtVorname.Text) = "" Then
            MsgBox("Bitte geben Sie vor dem Speichern den Nachnamen und Vornamen der Person ein !", MsgBoxStyle.Exclamation, "Speichern Person")
            txtNachname.Focus()
            bSave = True
            Exit Sub
        End If
        '---------------------------------------------------'
        If lblpersonencode.Text <> "" Then
            ' bStandard starts from the checkbox and is cleared again if another person already
            ' holds the default flag. Only bStandard, not the checkbox, is written to the standard
            ' column.
            bStandard = chkPersonenStd.Checked
            ' Only the first row with the default flag set is compared, so this check assumes at
            ' most one person carries the default flag.
            rsPersonen.Open("select * from personen where standard = " & If(sAccess = 1, -1, 1), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not rsPersonen.EOF And Not rsPersonen.BOF Then
                If bStandard = True Then
                    ' If the existing default person is this same person, the recordset is closed
                    ' here and the jump skips the second Close below. Both paths therefore reach
                    ' the label with rsPersonen closed and ready to reopen.
                    If rsPersonen.Fields("Code").Value = lblpersonencode.Text Then
                        rsPersonen.Close()
                        GoTo leave
                    Else
                        MsgBox("Sie haben bereits eine Person, als Standardperson deklariert !", MsgBoxStyle.Information, "Standardperson")
                        bStandard = False
                    End If
                End If
            End If
            rsPersonen.Close()
leave:
            rsPersonen.Open(CreateTextCommand("SELECT * FROM personen where code = ?", lblpersonencode.Text), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            ' EOF and BOF both true means no row has this code, so the save becomes an insert with
            ' the same field assignments.
            If rsPersonen.EOF And rsPersonen.BOF Then rsPersonen.AddNew()
            rsPersonen.Fields("Code").Value = lblpersonencode.Text
            rsPersonen.Fields("Nachname").Value = IstNull(txtNachname.Text)
            ' After each field is stored, its control's current value is passed to SetText or
            ' SetTextBoolean. These are the same controls that Isedited later checks with
            ' TextChange and TextBooleanChange.
            SetText(Me.txtNachname, Me.txtNachname.Text)
            rsPersonen.Fields("Vorname").Value = IstNull(txtVorname.Text)
            SetText(Me.txtVorname, Me.txtVorname.Text)
            ' Index 0 is the empty entry added by LoadPersonengruppe, so choosing it stores its
            ' empty code. Index -1, meaning nothing selected, also stores "".
            If Me.cboGruppe.SelectedIndex > -1 Then
                Dim mySelected As mytxtItem = Me.cboGruppe.SelectedItem
                rsPersonen.Fields("gruppe").Value = mySelected.mysData
            Else
                rsPersonen.Fields("gruppe").Value = ""
            End If
            rsPersonen.Fields("Strasse").Value = IstNull(txtStrasse.Text)
            SetText(Me.txtStrasse, Me.txtStrasse.Text)
            rsPersonen.Fields("kuerzel").Value = IstNull(txtKuerzel.Text)
            SetText(Me.txtKuerzel, Me.txtKuerzel.Text)
            rsPersonen.Fields("Plz").Value = IstNull(txtPlz.Text)
            SetText(Me.txtPlz, Me.txtPlz.Text)
            rsPersonen.Fields("ort").Value = IstNull(Me.txtOrt.Text)
            SetText(Me.txtOrt, Me.txtOrt.Text)
            rsPersonen.Fields("steuernr").Value = IstNull(txtSteuernr.Text)
            SetText(Me.txtSteuernr, Me.txtSteuernr.Text)
            rsPersonen.Fields("mwstr").Value = IstNull(txtIva.Text)
            SetText(Me.txtIva, Me.txtIva.Text)
            rsPersonen.Fields("land").Value = IstNull(txtLand.Text)
            SetText(Me.txtLand, Me.txtLand.Text)
            rsPersonen.Fields("tel").Value = IstNull(txtTel.Text)
            SetText(Me.txtTel, Me.txtTel.Text)
            rsPersonen.Fields("fax").Value = IstNull(txtFax.Text)
            SetText(Me.txtFax, Me.txtFax.Text)
            rsPersonen.Fields("geburtsort").Value = IstNull(txtGeburtsort.Text)
            SetText(Me.txtGeburtsort, Me.txtGeburtsort.Text)
            ' An empty birth date field stores the current date and time. Otherwise the raw text
            ' is handed to the field, so it must be in a form the provider can convert to a date.
            rsPersonen.Fields("geburtsdatum").Value = IIf(Me.txtGeburtsdatum.Text = "", Now, Me.txtGeburtsdatum.Text)
            SetText(Me.txtGeburtsdatum, Me.txtGeburtsdatum.Text)
            rsPersonen.Fields("ausweisnr").Value = IstNull(txtAusweisnr.Text)
            SetText(Me.txtAusweisnr, Me.txtAusweisnr.Text)
            rsPersonen.Fields("mobil").Value = IstNull(txtMobil.Text)
            SetText(Me.txtMobil, Me.txtMobil.Text)
            rsPersonen.Fields("aktiv").Value = chkAktivPersonen.Checked
            SetTextBoolean(Me.chkAktivPersonen, Me.chkAktivPersonen.Checked)
            rsPersonen.Fields("email").Value = IstNull(txtemail.Text)
            SetText(Me.txtemail, Me.txtemail.Text)
            rsPersonen.Fields("standard").Value = bStandard
            SetTextBoolean(Me.chkPersonenStd, Me.chkPersonenStd.Checked)
            rsPersonen.Fields("Verbandcode").Value = IstNull(Me.txtVCode.Text)
            SetText(Me.txtVCode, Me.txtVCode.Text)
            rsPersonen.Update()
            rsPersonen.Close()
        End If

        bEdit = False

    End Sub

    ''' <summary>
    ''' Starts a new person: the fields are cleared, the edit panel is enabled, and a fresh code
    ''' from CreateGUID is placed in the label. savePerson then finds no row with that code and
    ''' inserts one.
    ''' </summary>
    Private Sub cmdAddPersonen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddPersonen.Click
        clearfieldspersonen()
        panmain.Enabled = True
        lblpersonencode.Text = CreateGUID()
        txtNachname.Focus()
    End Sub

    ''' <summary>
    ''' Resets every field to the state of a new person, with active checked, default unchecked and
    ''' no group. Afterwards the cleared values are passed to SetText and SetTextBoolean, the same
    ''' calls savePerson makes after storing.
    ''' </summary>
    Private Sub clearfieldspersonen()
        txtNachname.Text = ""
        txtVorname.Text = ""
        txtStrasse.Text = ""
        txtKuerzel.Text = ""
        txtPlz.Text = ""
        txtOrt.Text = ""
        txtLand.Text = ""
        txtVCode.Text = ""
        chkAktivPersonen.Checked = True
        chkPersonenStd.Checked = False
        txtAusweisnr.Text = ""
        txtSteuernr.Text = ""
        txtFax.Text = ""
        txtTel.Text = ""
        txtGeburtsdatum.Text = ""
        txtGeburtsort.Text = ""
        txtMobil.Text = ""
        txtIva.Text = ""
        txtemail.Text = ""
        cboGruppe.SelectedIndex = -1
        SetText(Me.txtemail, Me.txtemail.Text)
        SetText(Me.txtFax, Me.txtFax.Text)
        SetText(Me.txtNachname, Me.txtNachname.Text)
        SetText(Me.txtVorname, Me.txtVorname.Text)
        SetText(Me.txtStrasse, Me.txtStrasse.Text)
        SetText(Me.txtPlz, Me.txtPlz.Text)
        SetText(Me.txtOrt, Me.txtOrt.Text)
        SetText(Me.txtMobil, Me.txtMobil.Text)
        SetText(Me.txtTel, Me.txtTel.Text)
        SetTextBoolean(Me.chkAktivPersonen, Me.chkAktivPersonen.Checked)
        SetTextBoolean(Me.chkPersonenStd, Me.chkPersonenStd.Checked)
        SetText(Me.txtGeburtsort, Me.txtGeburtsort.Text)
        SetText(Me.txtGeburtsdatum, Me.txtGeburtsdatum.Text)
        SetText(Me.txtAusweisnr, Me.txtAusweisnr.Text)
        SetText(Me.txtLand, Me.txtLand.Text)
        SetText(Me.txtSteuernr, Me.txtSteuernr.Text)
        SetText(Me.txtIva, Me.txtIva.Text)
    End Sub
    ''' <summary>
    ''' Deletes the person whose code is shown in the label, but only after the user confirms. The
    ''' form is then cleared and findpersonen(0) is called again.
    ''' </summary>
    Private Sub cmbDelPersonen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDelPersonen.Click
        If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
            CreateTextCommand("DELETE FROM personen WHERE Code = ?", lblpersonencode.Text).Execute()
            clearfieldspersonen()
            findpersonen(0)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on (no changes, Yes or No) and False otherwise. Any
    ''' changed control sets the shared bEdit flag, and that flag stays set until savePerson clears
    ''' it.
    ''' </summary>
    Private Function Isedited() As Boolean
        If DalnerioMod.TextChange(txtLand) = True Then bEdit = True
        If DalnerioMod.TextChange(txtVCode) = True Then bEdit = True
        If DalnerioMod.TextChange(txtNachname) = True Then bEdit = True
        If DalnerioMod.TextChange(txtVorname) = True Then bEdit = True
        If DalnerioMod.TextChange(txtSteuernr) = True Then bEdit = True
        If DalnerioMod.TextChange(txtStrasse) = True Then bEdit = True
        If DalnerioMod.TextChange(txtPlz) = True Then bEdit = True
        If DalnerioMod.TextChange(txtOrt) = True Then bEdit = True
        If DalnerioMod.TextChange(txtTel) = True Then bEdit = True
        If DalnerioMod.TextChange(txtIva) = True Then bEdit = True
        If DalnerioMod.TextChange(txtFax) = True Then bEdit = True
        If DalnerioMod.TextChange(txtMobil) = True Then bEdit = True
        If DalnerioMod.TextChange(txtemail) = True Then bEdit = True
        If DalnerioMod.TextChange(txtGeburtsort) = True Then bEdit = True
        If DalnerioMod.TextChange(txtGeburtsdatum) = True Then bEdit = True
        If DalnerioMod.TextChange(txtAusweisnr) = True Then bEdit = True
        If DalnerioMod.TextChange(txtKuerzel) = True Then bEdit = True
        If DalnerioMod.TextBooleanChange(Me.chkAktivPersonen) = True Then bEdit = True
        If DalnerioMod.TextBooleanChange(Me.chkPersonenStd) = True Then bEdit = True

        If bEdit = True Then
            ' Cancel matches none of the cases, so the function keeps its default value False and
            ' FormClosing then cancels the close.
            Select Case MsgBox("Wollen Sie die Änderungen speichern?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Speichern....")
                Case MsgBoxResult.Yes
                    'speicher.... 
                    savePerson()
                    Isedited = True
                Case MsgBoxResult.No
                    Isedited = True
                Case MsgBoxResult.Abort
                    Isedited = False
            End Select
        Else
            Isedited = True
        End If
    End Function
    ''' <summary>
    ''' The window position is saved before the user is asked about unsaved changes, so it is stored
    ''' even when the close is cancelled.
    ''' </summary>
    Private Sub frmPersonen_Taetigkeiten_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
        If Isedited() = False Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the group combo is filled before findpersonen(0) runs, and the company
    ''' combo is filled before the default company is selected in it.
    ''' </summary>
    Private Sub frmPersonen_Taetigkeiten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iAktiv As Integer = 1
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If

        LL.LicensingInfo = "YOUR_LICENSING_INFO"
        panmain.Enabled = False
        LoadFormPos(Me)
        'find Personen
        Me.chkAktivAnzeigen.Checked = True
        LoadPersonengruppe()
        findpersonen(0)
        findtatigkeiten()
        findpersonengruppen()
        Me.cboBetrieb.DisplayMember = "Text"
        Me.cboPersonenAuswahl.DisplayMember = "Text"
        Me.cboGruppe.DisplayMember = "Text"
        LoadComboBetrieb()
        LoadComboAnwender()
        Dim rsFind As New ADODB.Recordset
        ' Selects the company whose standard flag is set. If none exists, FindInCombo is called
        ' with 0 instead.
        rsFind.Open("select code from betriebe where standard = " & iAktiv, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rsFind.EOF And Not rsFind.BOF Then
            FindInCombo(cboBetrieb, rsFind.Fields("code").Value)
        Else
            FindInCombo(cboBetrieb, 0)
        End If
        rsFind.Close()
        'Versteckte Funktionen
        If bDigitalesSpritzheft = False Then
            TabRemove()
        Else
            findOnlineAnwender()
        End If

    End Sub
    ''' <summary>
    ''' Fills the group grid with every group, active or not, sorted by name. This differs from
    ''' LoadPersonengruppe, which loads only the active groups.
    ''' </summary>
    Private Sub findpersonengruppen()
        Dim rsFind As New ADODB.Recordset
        Dim iCount As Integer = 1

        Dim mySQL As String = ""
        mySQL = "SELECT personengruppe.Code, personengruppe.Bezeichnung, personengruppe.Aktiv from personengruppe order by personengruppe.bezeichnung"

        ' Setting Rows.Count to 1 keeps only the header row. Data rows therefore start at index 1,
        ' matching iCount, and each new row gets the delete image in column 3.
        Me.grdPersonengruppe.Rows.Count = 1
        rsFind.Open(mySQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rsFind.EOF And Not rsFind.BOF Then
            Do While Not rsFind.EOF
                grdPersonengruppe.AddItem("")
                grdPersonengruppe.Item(iCount, 0) = IstNull(rsFind.Fields("Code").Value)
                grdPersonengruppe.Item(iCount, 1) = IstNull(rsFind.Fields("Bezeichnung").Value)
                grdPersonengruppe.Item(iCount, 2) = IstNull(rsFind.Fields("Aktiv").Value)
                grdPersonengruppe.SetCellImage(iCount, 3, Me.picDelete.Image)
                rsFind.MoveNext()
                iCount = iCount + 1
            Loop
            Me.grdPersonengruppe.Focus()

        End If
        rsFind.Close()

    End Sub
    ''' <summary>
    ''' Fills cboGruppe with the active person groups (name, code). The empty first entry allows no
    ''' group to be chosen.
    ''' </summary>
    Private Sub LoadPersonengruppe()
        Dim rsFind As New ADODB.Recordset
        Dim iAktiv As Integer = 1
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If
        Me.cboGruppe.Items.Clear()
        Me.cboGruppe.Items.Add(New mytxtItem("", ""))
        rsFind.Open("SELECT Bezeichnung, Code FROM personengruppe where aktiv = " & iAktiv & " ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rsFind.EOF
            Me.cboGruppe.Items.Add(New mytxtItem(IstNull(rsFind.Fields("Bezeichnung").Value), IstNull(rsFind.Fields("Code").Value)))
            rsFind.MoveNext()
        Loop
        rsFind.Close()
    End Sub
    ''' <summary>
    ''' Removes the online tab only if it is present, so a repeated call does nothing.
    ''' </summary>
    Sub TabRemove()
        If Me.tabMain.TabPages.Contains(tabOnlineSenden) Then
            Me.tabMain.TabPages.Remove(tabOnlineSenden)
        End If
    End Sub
    ''' <summary>
    ''' Lists the active companies by name, each item carrying its code, behind an empty first
    ''' entry.
    ''' </summary>
    Private Sub LoadComboBetrieb()
        Dim rsFind As New ADODB.Recordset
        Dim iAktiv As Integer = 1
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If
        Me.cboBetrieb.Items.Clear()
        Me.cboBetrieb.Items.Add(New mytxtItem("", ""))
        rsFind.Open("SELECT Firma, Code, aktiv FROM betriebe where aktiv = " & iAktiv & " ORDER BY firma", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsFind.EOF And Not rsFind.BOF Then
            Do While Not rsFind.EOF
                Me.cboBetrieb.Items.Add(New mytxtItem(rsFind.Fields("Firma").Value, rsFind.Fields("code").Value))

                rsFind.MoveNext()
            Loop

        End If
        rsFind.Close()

    End Sub
    ''' <summary>
    ''' Lists every person, active or not, as "Nachname Vorname" with the person's code as the item
    ''' data, behind an empty first entry.
    ''' </summary>
    Private Sub LoadComboAnwender()
        Dim rsFind As New ADODB.Recordset
        Dim personVollname As String = ""
        Dim sSQL As String = ""

        sSQL = "SELECT Nachname, vorname, Code, aktiv FROM personen ORDER BY Nachname"
        Me.cboPersonenAuswahl.Items.Clear()
        Me.cboPersonenAuswahl.Items.Add(New mytxtItem("", ""))
        rsFind.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsFind.EOF And Not rsFind.BOF Then
            Do While Not rsFind.EOF
                personVollname = rsFind.Fields("nachname").Value & " " & rsFind.Fields("vorname").Value
                Me.cboPersonenAuswahl.Items.Add(New mytxtItem(personVollname, rsFind.Fields("code").Value))
                rsFind.MoveNext()
            Loop

        End If
        rsFind.Close()
    End Sub
    Private Sub findtatigkeiten()
        Dim rsFind As New ADODB.Recordset
        Dim iCount As Integer = 1


        Me.grdTaetigkeiten.Rows.Count = 1
        ' The search text is wrapped in % on both sides and passed as a parameter. An empty search
        ' box gives "%%", which matches every non-null description.
        rsFind.Open(CreateTextCommand("SELECT * FROM tatigkeiten WHERE Beschreibung LIKE ?", "%" & txtSucheTatigkeit.Text & "%"), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsFind.EOF And Not rsFind.BOF Then
            Do While Not rsFind.EOF
                grdTaetigkeiten.AddItem("")
                grdTaetigkeiten.Item(iCount, 0) = IstNull(rsFind.Fields("Code").Value)
                grdTaetigkeiten.Item(iCount, 1) = IstNull(rsFind.Fields("Beschreibung").Value)
                grdTaetigkeiten.Item(iCount, 2) = IstNull(rsFind.Fields("Aktiv").Value)
                grdTaetigkeiten.SetCellImage(iCount, 3, Me.picDelete.Image)
                rsFind.MoveNext()
                iCount = iCount + 1
            Loop
            Me.grdTaetigkeiten.Focus()
        End If
        rsFind.Close()
        ' Row 0 is the header, so the number of activities found is the row count minus one. For
        ' example, 5 rows mean "4 Tätigkeiten gefunden".
        Me.lblcount.Text = CStr(Me.grdTaetigkeiten.Rows.Count - 1) & " Tätigkeiten gefunden"
    End Sub
    Private Sub findOnlineAnwender()
        Dim rsFind As New ADODB.Recordset
        Dim iCount As Integer = 1
        Dim iAktiv As Integer = 1
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If

        ' Column 0 is left empty, and the user fields go into columns 1 to 5, starting at row 1
        ' below the header.
        Me.grdPersonenSenden.Rows.Count = 1
        rsFind.Open("SELECT * FROM dwlanwender where aktiv = " & iAktiv, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsFind.EOF And Not rsFind.BOF Then
            Do While Not rsFind.EOF
                grdPersonenSenden.AddItem("")
                grdPersonenSenden.Item(iCount, 1) = IstNull(rsFind.Fields("Code").Value)
                grdPersonenSenden.Item(iCount, 2) = IstNull(rsFind.Fields("Vorname").Value)
                grdPersonenSenden.Item(iCount, 3) = IstNull(rsFind.Fields("Nachname").Value)
                grdPersonenSenden.Item(iCount, 4) = IstNull(rsFind.Fields("Kuerzel").Value)
                grdPersonenSenden.Item(iCount, 5) = IstNull(rsFind.Fields("aktiv").Value)
                rsFind.MoveNext()
                iCount = iCount + 1
            Loop
        End If
        rsFind.Close()
    End Sub
    ''' <summary>
    ''' Appends an empty activity row with Aktiv set to 1 and the delete image in column 3. It then
    ''' selects column 1 of that row so the description can be typed in. Nothing is written to the
    ''' database here.
    ''' </summary>
    Private Sub cmdAddTatigkeiten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddTatigkeiten.Click
        grdTaetigkeiten.AddItem("")
        grdTaetigkeiten.SetCellImage(grdTaetigkeiten.Rows.Count - 1, 3, Me.picDelete.Image)
        grdTaetigkeiten.Item(grdTaetigkeiten.Rows.Count - 1, 2) = 1
        grdTaetigkeiten.Select(grdTaetigkeiten.Rows.Count - 1, 1)
        grdTaetigkeiten.Focus()
    End Sub

    Private Sub cmdSucheTatigkeit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSucheTatigkeit.Click
        findtatigkeiten()

    End Sub

End Class
