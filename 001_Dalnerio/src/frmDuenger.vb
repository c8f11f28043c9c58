' Maintains fertiliser records of the Mittel table and the nutrients linked to them, reading and
' writing them through ADODB recordsets on the shared connection conn and showing them in FlexGrid
' lists. Loading fills the combo boxes and the grid lookup maps first. Then FindDuenger fills the
' list and hands the chosen code to LoadDuengerNaehrstoffe, which fills the edit panel and records
' each loaded value as a baseline. Isedited compares the panel against those baselines and, on a
' difference, offers to save through SaveDuenger; closing, changing rows and adding all pass
' through it first. Nutrient rows are written on each grid edit, not by SaveDuenger. The import
' and refresh paths read rows from dwlpositivlisteduenger by approval number and pass each one to
' SendDuenger.
Imports C1.Win.C1FlexGrid
Imports ADODB
Imports System.Data
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Specialized
Imports Dalnerio.garvivo.betriebsheft

Public Class frmDuenger
    Private WithEvents sSoapDaten As New XWSNutriExchangeService
    ''' <summary>
    ''' Set by Isedited when any control differs from its baseline, and cleared again by
    ''' LoadDuengerNaehrstoffe, SaveDuenger and the add button.
    ''' </summary>
    Dim bEdit As Boolean = False
    ''' <summary>
    ''' These four hold the combo data codes (mysData) as last loaded or saved. Isedited reads each
    ''' combo again and compares it with these to detect a change, so every path that fills or saves
    ''' the combos also resets them.
    ''' </summary>
    Dim sTagEinheit As String = ""
    Dim sTagDuengerArt As String = ""
    Dim sTagHersteller As String = ""
    Dim sTagkat As String = ""

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Isedited runs first so that pending changes to the shown record are offered for saving
    ''' before the panel is reset. A False result leaves the current record in place.
    ''' </summary>
    Private Sub cmdAddDuenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDuenger.Click
        If Not Isedited() Then Exit Sub
        bEdit = False
        txtDuenger.Focus()
        panmain.Enabled = True
        ' The new key exists only in the label until SaveDuenger runs. There the lookup by this
        ' code finds no row, so AddNew inserts it. Nutrient edits made before that already write
        ' link rows under this code.
        lblDuengercode.Text = CreateGUID()
        clearfields()
        chkAktiv.Checked = True
    End Sub

    ''' <summary>
    ''' clearfields does not touch lblDuengercode, so callers set or keep the key themselves. After
    ''' emptying the controls it passes each one's current value to SetText/SetTextBoolean, the same
    ''' calls made after a load or save.
    ''' </summary>
    Private Sub clearfields()
        ' Row 0 is the fixed header. Setting Count to 1 drops every data row, and AddItem then
        ' leaves a single blank row 1, which AddDelPic marks in column 3. The result is Count = 2.
        grdDuengerNaehrstoffe.Rows.Count = 1
        grdDuengerNaehrstoffe.AddItem("")
        AddDelPic(grdDuengerNaehrstoffe, 1, 3)
        txtDosierung.Text = ""
        txtZulassungsnr.Text = ""
        txtmenge_hl.Text = ""
        txtDuenger.Text = ""
        sTagEinheit = ""
        sTagHersteller = ""
        sTagkat = ""
        sTagDuengerArt = ""
        cboEinheit.SelectedIndex = -1
        cboHersteller.SelectedIndex = -1
        cboduengerkategorie.SelectedIndex = -1
        cboDuengerart.SelectedIndex = -1
        SetText(txtmenge_hl, txtmenge_hl.Text)
        SetTextBoolean(chkAktiv, chkAktiv.Checked)
        SetText(txtDosierung, txtDosierung.Text)
        SetText(txtZulassungsnr, txtZulassungsnr.Text)
        SetText(txtDuenger, txtDuenger.Text)
    End Sub

    ''' <summary>
    ''' Column 3 is the delete column in both nutrient grids. Their MouseClick handlers treat a
    ''' click there on a data row as a delete request.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)
    End Sub

    Private Sub frmDuenger_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtSucheDuenger.Focus()
    End Sub

    ''' <summary>
    ''' When Isedited returns False the close is cancelled. SaveFormPos still runs in both cases.
    ''' </summary>
    Private Sub frmDuenger_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not Isedited() Then
            e.Cancel = True
        End If
        SaveFormPos(Me)
    End Sub
    ''' <summary>
    ''' Returns True when the caller may go on: there were no changes, or the user chose to save
    ''' them or to discard them.
    ''' </summary>
    Private Function Isedited() As Boolean
        Dim Item As mytxtItem
        Dim sEinheit As String = ""
        Dim sDuengerArt As String = ""
        Dim sKat As String = ""
        Dim sHersteller As String = ""

        ' Index 0 is the empty placeholder that Loadcombos adds, so both the placeholder and no
        ' selection read as "". Example: the baseline is "" and the user picks the placeholder, so
        ' no change is seen for that combo.
        If cboEinheit.SelectedIndex > 0 Then
            Item = cboEinheit.SelectedItem
            sEinheit = Item.mysData
        End If
        If cboDuengerart.SelectedIndex > 0 Then
            Item = cboDuengerart.SelectedItem
            sDuengerArt = Item.mysData
        End If
        If cboduengerkategorie.SelectedIndex > 0 Then
            Item = cboduengerkategorie.SelectedItem
            sKat = Item.mysData
        End If
        If cboHersteller.SelectedIndex > 0 Then
            Item = cboHersteller.SelectedItem
            sHersteller = Item.mysData
        End If
        ' bEdit is only ever set here. LoadDuengerNaehrstoffe, SaveDuenger and the add button clear it, so a
        ' change flagged once stays flagged until one of them runs.
        If TextChange(txtDuenger) Then bEdit = True
        If TextChange(txtDosierung) Then bEdit = True
        If TextChange(txtZulassungsnr) Then bEdit = True
        If TextChange(txtmenge_hl) Then bEdit = True
        If TextBooleanChange(chkAktiv) Then bEdit = True
        If sTagEinheit <> sEinheit Then bEdit = True
        If sTagHersteller <> sHersteller Then bEdit = True
        If sTagkat <> sKat Then bEdit = True
        If sTagDuengerArt <> sDuengerArt Then bEdit = True
        ' Choosing No returns True without clearing bEdit. The next LoadDuengerNaehrstoffe clears
        ' it.
        If bEdit = True Then
            Select Case MsgBox("Wollen Sie die Änderungen speichern?" _
                         , MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Speichern....")
                Case vbAbort
                    Return False
                Case vbNo
                    Return True
                Case vbYes
                    ' SaveDuenger writes only the Mittel row. Nutrient links were already written
                    ' when each grid cell was edited.
                    SaveDuenger()
                    Return True
            End Select

        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The order matters here. DisplayMember is set before any items are added, so the combos show
    ''' the items' Text. Loadcombos fills the combos before FindDuenger loads the first record,
    ''' because FindInCombo needs the items to be present. The panel stays disabled until
    ''' FindDuenger finds at least one row.
    ''' </summary>
    Private Sub frmDuenger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadFormPos(Me)
        chkAktivAnzeigen.Checked = True
        cboEinheit.DisplayMember = "Text"
        cboHersteller.DisplayMember = "Text"
        cboZuordnung.DisplayMember = "Text"
        cboDuengerInsert.DisplayMember = "Text"
        cboduengerkategorie.DisplayMember = "Text"
        cboDuengerart.DisplayMember = "Text"
        Loadcombos()
        panmain.Enabled = False
        FindDuenger()
        FindNaehrstoffe()
    End Sub
    ''' <summary>
    ''' Every combo gets an empty placeholder at index 0, which the &gt; 0 tests in Isedited and
    ''' LoadDuengerNaehrstoffe rely on. For Access (sAccess = 1), assigning True to the Integer
    ''' gives -1, so the unit filter becomes "aktiv = -1". Otherwise it is "aktiv = 1".
    ''' </summary>
    Private Sub Loadcombos()
        Dim rsData As Recordset
        rsData = New Recordset
        Dim lstForm As ListDictionary = New ListDictionary
        Dim lstForm2 As ListDictionary = New ListDictionary
        Dim nAktiv As Integer = 1
        Dim sSql As String = ""
        If sAccess = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If
        loaddwlcombos()

        cboduengerkategorie.Items.Clear()
        cboduengerkategorie.Items.Add(New mytxtItem("", ""))

        sSql = "SELECT uid, name_de FROM sd_duenge_klassifizierung ORDER BY name_de"
        rsData.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' Neither EOF nor BOF being set means the recordset has at least one row. The Do ... Loop
        ' While body therefore runs once per row and never on an empty result. The same pattern
        ' recurs in every reader in this class.
        If Not (rsData.EOF) And Not (rsData.BOF) Then
            Do
                cboduengerkategorie.Items.Add(New mytxtItem(CStr(rsData.Fields("name_de").Value), CStr(rsData.Fields("uid").Value)))
                rsData.MoveNext()
            Loop While Not (rsData.EOF)
        End If
        rsData.Close()

        cboHersteller.Items.Clear()
        cboHersteller.Items.Add(New mytxtItem("", ""))

        rsData.Open("SELECT hersteller, code FROM dwlhersteller ORDER BY hersteller", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not (rsData.EOF) And Not (rsData.BOF) Then
            Do
                cboHersteller.Items.Add(New mytxtItem(CStr(rsData.Fields("hersteller").Value), CStr(rsData.Fields("code").Value)))
                rsData.MoveNext()
            Loop While Not (rsData.EOF)
        End If
        rsData.Close()

        cboEinheit.Items.Clear()
        cboEinheit.Items.Add(New mytxtItem("", ""))
        rsData.Open("SELECT Bezeichnung, Code, aktiv FROM einheiten where aktiv = " & nAktiv & " ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsData.EOF) And Not (rsData.BOF) Then
            Do
                cboEinheit.Items.Add(New mytxtItem(CStr(rsData.Fields("bezeichnung").Value), CStr(rsData.Fields("code").Value)))
                rsData.MoveNext()
            Loop While Not (rsData.EOF)
        End If
        rsData.Close()

        cboDuengerart.Items.Clear()
        cboDuengerart.Items.Add(New mytxtItem("", ""))
        ' Only type codes 5, 6 and 7 are offered. The same pass builds lstForm, the code-to-name
        ' map for the list grid.
        rsData.Open("SELECT Code, Mittelart FROM MittelArt WHERE (Code = '5') OR (Code = '6') OR (Code = '7') ORDER BY Mittelart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsData.EOF) And Not (rsData.BOF) Then
            Do
                ' ListDictionary.Add throws on a duplicate key, so each Code read here must be
                ' unique.
                lstForm.Add(rsData.Fields("Code").Value, Trim(CStr(rsData.Fields("Mittelart").Value)))

                cboDuengerart.Items.Add(New mytxtItem(CStr(rsData.Fields("Mittelart").Value), CStr(rsData.Fields("code").Value)))
                rsData.MoveNext()
            Loop While Not (rsData.EOF)
        End If
        rsData.Close()

        grdDuenger.Cols.Item(2).DataMap = lstForm

        ' This map is built only when combos are loaded. A nutrient added later in grdNaehrstoffe
        ' shows by name in the link grid only after cmdRefresh reloads it.
        rsData.Open("SELECT Code, Bezeichnung FROM Naehrstoffe ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsData.EOF) And Not (rsData.BOF) Then
            Do
                lstForm2.Add(rsData.Fields("Code").Value, Trim(CStr(rsData.Fields("Bezeichnung").Value)))
                rsData.MoveNext()
            Loop While Not (rsData.EOF)
        End If
        rsData.Close()
        ' Column 1 of the link grid stores the naehrstoffnr code, and the map shows its name. The
        ' AfterEdit handler reads DataDisplay to get the name and Item to get the code.
        grdDuengerNaehrstoffe.Cols.Item(1).DataMap = lstForm2

    End Sub
    ''' <summary>
    ''' Both combos receive the same duengemittel rows: Handelsname as text and id as data. A
    ''' cboZuordnung choice copies the id into the approval number field, and cboDuengerInsert's id
    ''' is passed to DuengerImport as the approval number.
    ''' </summary>
    Private Sub loaddwlcombos()
        Dim rs As Recordset
        rs = New Recordset
        Dim sText As String = ""
        cboZuordnung.Items.Clear()
        cboZuordnung.Items.Add(New mytxtItem("", ""))

        cboDuengerInsert.Items.Clear()
        cboDuengerInsert.Items.Add(New mytxtItem("", ""))

        rs.Open("SELECT Handelsname, id, Gruppentext FROM duengemittel where (Gruppentext like '%Bodendünger%') ORDER BY Handelsname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rs.EOF) And Not (rs.BOF) Then
            Do
                sText = rs.Fields("handelsname").Value
                cboDuengerInsert.Items.Add(New mytxtItem(sText, CStr(rs.Fields("id").Value)))
                cboZuordnung.Items.Add(New mytxtItem(sText, CStr(rs.Fields("id").Value)))
                rs.MoveNext()
            Loop While Not (rs.EOF)
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Column 0 holds the key that AfterEdit and the delete click use. nCount follows the row index
    ''' that AddItem creates, because row 0 is the header.
    ''' </summary>
    Private Sub FindNaehrstoffe()
        Dim rsLst As Recordset

        rsLst = New Recordset
        Dim nCount As Integer = 1
        Dim sSql As String = ""
        sSql = "SELECT naehrstoffe.code, naehrstoffe.bezeichnung, naehrstoffe.maxmenge from naehrstoffe"
        sSql = sSql & " order by naehrstoffe.bezeichnung"
        grdNaehrstoffe.Rows.Count = 1
        rsLst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsLst.EOF) And Not (rsLst.BOF) Then
            Do
                grdNaehrstoffe.AddItem("")
                grdNaehrstoffe.Item(nCount, 0) = IstNull(rsLst.Fields("Code").Value)
                grdNaehrstoffe.Item(nCount, 1) = IstNull(rsLst.Fields("Bezeichnung").Value)
                grdNaehrstoffe.Item(nCount, 2) = IstNull(rsLst.Fields("maxmenge").Value)
                grdNaehrstoffe.SetCellImage(nCount, 3, picDelete.Image)
                rsLst.MoveNext()
                nCount = nCount + 1
            Loop While Not (rsLst.EOF)
            grdNaehrstoffe.Focus()
        End If
        rsLst.Close()
    End Sub
    ''' <summary>
    ''' The checkbox selects one state, not all. Ticked gives aktiv = 1 (or -1 for Access). Unticked
    ''' assigns "0", which becomes the Integer 0, so the list then shows only inactive fertilisers
    ''' of types 6 and 7.
    ''' </summary>
    Private Sub FindDuenger()
        Dim rsLst As Recordset
        rsLst = New Recordset
        Dim nCount As Integer = 1
        Dim sSql As String = ""
        Dim nAktiv As Integer = 1
        If Not chkAktivAnzeigen.Checked Then
            nAktiv = "0"
        ElseIf chkAktivAnzeigen.Checked = True Then
            If sAccess = 1 Then
                nAktiv = True
            Else
                nAktiv = 1
            End If
        End If
        sSql = "SELECT MittelArt.Mittelart, Mittel.Code, Mittel.aktiv, Mittel.Bezeichnung, Mittel.Hersteller, MittelArt.Code AS Mittelartcode "
        sSql = sSql & " FROM Mittel, MittelArt"
        ' Doubling single quotes keeps the search text inside the LIKE literal. Example: O'Neil
        ' becomes O''Neil, wrapped as '%O''Neil%'.
        sSql = sSql & " Where (Mittel.aktiv = " & nAktiv & ") AND Mittel.Mittelart = MittelArt.Code AND (MittelArt.Code = '6' OR MittelArt.Code = '7') AND (Mittel.Bezeichnung LIKE '%" & Replace(txtSucheDuenger.Text, "'", "''") & "%')"
        sSql = sSql & " ORDER BY Mittel.Bezeichnung"
        grdDuenger.Rows.Count = 1
        ' Painting is suspended while rows are added. Both branches turn it back on.
        grdDuenger.Redraw = False
        rsLst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsLst.EOF) And Not (rsLst.BOF) Then
            Do
                grdDuenger.AddItem("")
                grdDuenger.Item(nCount, 0) = IstNull(rsLst.Fields("Code").Value)
                grdDuenger.Item(nCount, 1) = IstNull(rsLst.Fields("Bezeichnung").Value)
                grdDuenger.Item(nCount, 2) = IstNull(rsLst.Fields("Mittelart").Value)
                rsLst.MoveNext()
                nCount = nCount + 1
            Loop While Not (rsLst.EOF)
            grdDuenger.Redraw = True
            If grdDuenger.Rows.Count - 1 = 0 Then
                Exit Sub
            Else
                panmain.Enabled = True
                ' With results, the panel is enabled and the first row's record is loaded, which
                ' also resets the change baselines.
                LoadDuengerNaehrstoffe(grdDuenger.Item(1, 0))
            End If
        Else
            ' With no results, the panel is emptied and disabled so that nothing can be saved
            ' under the previous key.
            clearfields()
            panmain.Enabled = False
            grdDuenger.Redraw = True
        End If
        rsLst.Close()
        grdDuenger.Focus()
        ' Rows.Count includes the header row, so one is subtracted.
        lblDuengerCount.Text = CStr(grdDuenger.Rows.Count - 1) & " Dünger vorhanden"
    End Sub

    ''' <summary>
    ''' BeforeRowColChange has already passed Isedited, so loading here cannot discard unsaved
    ''' edits.
    ''' </summary>
    Private Sub grdDuenger_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdDuenger.AfterRowColChange
        Dim sZul As String = ""
        If grdDuenger.Row > 0 Then
            LoadDuengerNaehrstoffe(grdDuenger.Item(grdDuenger.Row, 0))
        End If
        ' Resets the title, dropping the success suffix that SaveDuenger sets.
        Me.Text = "Dünger / Nährstoffe"
        sZul = txtZulassungsnr.Text
        ' Clearing cboZuordnung fires its SelectedIndexChanged, which empties txtZulassungsnr.
        ' Saving the text first and writing it back keeps the approval number of the record just
        ' loaded.
        cboZuordnung.SelectedIndex = -1
        txtZulassungsnr.Text = sZul
    End Sub
    ''' <summary>
    ''' clearfields runs first. When no Mittel row matches, the fields stay empty and the label
    ''' keeps its previous code. Each text control gets its value and then the same value as its
    ''' baseline, so a fresh load never counts as an edit. bEdit is cleared at the end for the same
    ''' reason.
    ''' </summary>
    Private Sub LoadDuengerNaehrstoffe(ByVal sCode As String)
        clearfields()
        Dim rsData, rsLst As Recordset, sSql As String = ""
        Dim nCount As Integer = 1
        Dim Item As mytxtItem
        rsLst = New Recordset
        rsData = New Recordset
        rsData.Open("Select * from mittel where Code ='" & sCode & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsData.EOF) And Not (rsData.BOF) Then
            txtDuenger.Text = IstNull(rsData.Fields("bezeichnung").Value)
            SetText(txtDuenger, IstNull(rsData.Fields("Bezeichnung").Value))
            chkAktiv.Checked = IstNullB((rsData.Fields("aktiv").Value))
            SetTextBoolean(chkAktiv, IstNullB((rsData.Fields("aktiv").Value)))
            txtDosierung.Text = IstNull(rsData.Fields("einsatzmenge_ha").Value)
            SetText(txtDosierung, IstNull(rsData.Fields("einsatzmenge_ha").Value))
            txtmenge_hl.Text = IstNull(rsData.Fields("einsatzmenge_hl").Value)
            SetText(txtmenge_hl, IstNull(rsData.Fields("einsatzmenge_hl").Value))
            txtZulassungsnr.Text = IstNull(rsData.Fields("handelsregisternr").Value)
            SetText(txtZulassungsnr, IstNull(rsData.Fields("handelsregisternr").Value))
            ' Each combo baseline is read back from the combo after FindInCombo, not from the
            ' database field, so it equals what Isedited will later read from the same combo.
            FindInCombo(cboEinheit, IstNull(rsData.Fields("einheitnr").Value))
            If cboEinheit.SelectedIndex > 0 Then
                Item = cboEinheit.SelectedItem
                sTagEinheit = Item.mysData
            Else
                sTagEinheit = ""
            End If
            FindInCombo(cboDuengerart, IstNull(rsData.Fields("mittelart").Value))
            If cboDuengerart.SelectedIndex > 0 Then
                Item = cboDuengerart.SelectedItem
                sTagDuengerArt = Item.mysData
            Else
                sTagDuengerArt = ""
            End If
            FindInCombo(cboduengerkategorie, IstNull(rsData.Fields("wirkungsweise").Value))
            If cboduengerkategorie.SelectedIndex > 0 Then
                Item = cboduengerkategorie.SelectedItem
                sTagkat = Item.mysData
            Else
                sTagkat = ""
            End If
            FindInCombo(cboHersteller, IstNull(rsData.Fields("hersteller").Value))
            If cboHersteller.SelectedIndex > 0 Then
                Item = cboHersteller.SelectedItem
                sTagHersteller = Item.mysData
            Else
                sTagHersteller = ""
            End If
            lblDuengercode.Text = sCode
        End If
        rsData.Close()

        sSql = "SELECT mittelnaehrstoffe.Code, mittelnaehrstoffe.Bezeichnung, mittelnaehrstoffe.Menge_Einheit,"
        sSql = sSql & " mittelnaehrstoffe.mittelnr, mittelnaehrstoffe.naehrstoffnr from mittelnaehrstoffe"
        sSql = sSql & " where mittelnaehrstoffe.mittelnr = '" & sCode & "' order by mittelnaehrstoffe.bezeichnung"

        rsLst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsLst.EOF) And Not (rsLst.BOF) Then
            ' Unlike clearfields, this leaves no blank row. A fertiliser with no links shows the
            ' header only, and cmdAddDuengerNaehrstoff adds an editable row.
            grdDuengerNaehrstoffe.Rows.Count = 1
            Do
                grdDuengerNaehrstoffe.AddItem("")
                grdDuengerNaehrstoffe.Item(nCount, 0) = IstNull(rsLst.Fields("Code").Value)
                grdDuengerNaehrstoffe.Item(nCount, 1) = IstNull(rsLst.Fields("naehrstoffnr").Value)
                grdDuengerNaehrstoffe.Item(nCount, 2) = IstNull(rsLst.Fields("Menge_Einheit").Value)
                grdDuengerNaehrstoffe.SetCellImage(nCount, 3, picDelete.Image)
                rsLst.MoveNext()
                nCount = nCount + 1
            Loop While Not (rsLst.EOF)
        Else
            grdDuengerNaehrstoffe.Rows.Count = 1
        End If
        rsLst.Close()
        bEdit = False
    End Sub

    ''' <summary>
    ''' This fires on column changes too. With nothing edited Isedited returns True without a
    ''' prompt, so the move goes ahead.
    ''' </summary>
    Private Sub grdDuenger_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdDuenger.BeforeRowColChange
        If Isedited() = False Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Enter or F3 in the search box runs the same search as the button.
    ''' </summary>
    Private Sub txtSucheDuenger_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucheDuenger.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Enter Or e.KeyCode = Windows.Forms.Keys.F3 Then
            FindDuenger()
        End If
    End Sub

    Private Sub cmdSucheDuenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSucheDuenger.Click
        FindDuenger()
    End Sub

    ''' <summary>
    ''' Each valid edit is written at once as one mittelnaehrstoffe row keyed by column 0 and tied
    ''' to the current lblDuengercode. The duplicate check is given column 1 and the chosen
    ''' nutrient's displayed name, and a False result lets the write go ahead.
    ''' </summary>
    Private Sub grdDuengerNaehrstoffe_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdDuengerNaehrstoffe.AfterEdit
        Dim rsData As Recordset
        Dim nind As Integer = 0
        Dim sCode As String = ""
        If grdDuengerNaehrstoffe.Row > 0 Then
            rsData = New Recordset
            e.Cancel = True
            Dim oCell1 As C1.Win.C1FlexGrid.CellRange
            oCell1 = grdDuengerNaehrstoffe.GetCellRange(e.Row, 1)
            sCode = oCell1.DataDisplay
            If checkdblEntry(grdDuengerNaehrstoffe, 1, sCode) = False Then
                ' A row with no nutrient chosen yet writes nothing. Entering only an amount
                ' therefore saves nothing until a nutrient is picked.
                If grdDuengerNaehrstoffe.Item(grdDuengerNaehrstoffe.Row, 1) = "" Then
                    Exit Sub
                End If
                If grdDuengerNaehrstoffe.Item(grdDuengerNaehrstoffe.Row, 0) = "" Then
                    grdDuengerNaehrstoffe.Item(grdDuengerNaehrstoffe.Row, 0) = CreateGUID()
                End If
                ' The pessimistic lock opens the recordset for update. When no row exists, AddNew
                ' makes this an insert, otherwise the fields overwrite the found row.
                rsData.Open("SELECT * FROM mittelnaehrstoffe WHERE Code = '" & grdDuengerNaehrstoffe.Item(grdDuengerNaehrstoffe.Row, 0) & "' and Mittelnr = '" & lblDuengercode.Text & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If (rsData.EOF) And (rsData.BOF) Then rsData.AddNew()
                ' Bezeichnung stores the displayed nutrient name and Naehrstoffnr stores the
                ' mapped code, both taken from column 1.
                rsData.Fields("Code").Value = grdDuengerNaehrstoffe.Item(grdDuengerNaehrstoffe.Row, 0)
                rsData.Fields("Bezeichnung").Value = grdDuengerNaehrstoffe.GetCellRange(grdDuengerNaehrstoffe.Row, 1).DataDisplay
                rsData.Fields("Menge_Einheit").Value = grdDuengerNaehrstoffe.Item(grdDuengerNaehrstoffe.Row, 2)
                rsData.Fields("Naehrstoffnr").Value = grdDuengerNaehrstoffe.Item(grdDuengerNaehrstoffe.Row, 1)
                rsData.Fields("Mittelnr").Value = lblDuengercode.Text
                rsData.Update()
                rsData.Close()

            Else
                nind = grdDuengerNaehrstoffe.FindRow(grdDuengerNaehrstoffe.GetCellRange(grdDuengerNaehrstoffe.Row, 1).DataDisplay, 0, 1, True, True, False)
                MsgBox("Nährstoff  " & grdDuengerNaehrstoffe.GetCellRange(grdDuengerNaehrstoffe.Row, 1).DataDisplay & " schon vorhanden !", MsgBoxStyle.Information, "Nährstoff")
                ' The nutrient is cleared but a saved row keeps its key, so a later valid choice
                ' updates its record. The selection moves to the row FindRow returns for the name.
                grdDuengerNaehrstoffe.Item(grdDuengerNaehrstoffe.Row, 1) = Nothing
                grdDuengerNaehrstoffe.Select(nind, 1)
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds only a grid row. Nothing reaches the database until a nutrient is chosen in it.
    ''' </summary>
    Private Sub cmdAddDuengerNaehrstoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDuengerNaehrstoff.Click
        grdDuengerNaehrstoffe.AddItem("")
        grdDuengerNaehrstoffe.SetCellImage(grdDuengerNaehrstoffe.Rows.Count - 1, 3, picDelete.Image)
    End Sub

    ''' <summary>
    ''' A click in column 3 of a data row asks for confirmation, then deletes the link record by the
    ''' Code in column 0 of the current row and removes that row from the grid.
    ''' </summary>
    Private Sub grdDuengerNaehrstoffe_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdDuengerNaehrstoffe.MouseClick
        If grdDuengerNaehrstoffe.MouseCol() = 3 And grdDuengerNaehrstoffe.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM mittelnaehrstoffe WHERE Code = '" & grdDuengerNaehrstoffe.Item(grdDuengerNaehrstoffe.Row, 0) & "'")
                grdDuengerNaehrstoffe.RemoveItem(grdDuengerNaehrstoffe.Row)
            End If
        End If
    End Sub

    Private Sub cmdSaveDuenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDuenger.Click
        SaveDuenger()
    End Sub
    ''' <summary>
    ''' Inserts or updates the Mittel row keyed by lblDuengercode and returns at once when the label
    ''' is empty, for example before any record was loaded or added. Numbers go through IstNullN.
    ''' Afterwards the combo and text baselines and bEdit are reset, so Isedited sees no change.
    ''' </summary>
    Private Sub SaveDuenger()
        Dim rsData As Recordset, Item As mytxtItem

        rsData = New Recordset

        Dim nCount As Integer = 1

        If IstNull(lblDuengercode.Text) = "" Then
            Exit Sub
        End If

        rsData.Open("SELECT * FROM mittel WHERE Code = '" & lblDuengercode.Text & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If (rsData.EOF) And (rsData.BOF) Then rsData.AddNew()
        rsData.Fields("Code").Value = lblDuengercode.Text
        rsData.Fields("Bezeichnung").Value = IstNull(txtDuenger.Text)
        rsData.Fields("einsatzmenge_ha").Value = IstNullN(txtDosierung.Text)
        rsData.Fields("einsatzmenge_hl").Value = IstNullN(txtmenge_hl.Text)
        rsData.Fields("aktiv").Value = IstNullB(chkAktiv.Checked)
        rsData.Fields("handelsregisternr").Value = IstNull(txtZulassungsnr.Text)
        ' Here index 0, the placeholder, passes the > -1 test and writes its mysData of "". No
        ' selection (-1) writes "" explicitly. Both store "", which matches Isedited's reading of
        ' either state as "".
        If cboEinheit.SelectedIndex > -1 Then
            Item = cboEinheit.SelectedItem
            rsData.Fields("einheitnr").Value = Item.mysData
            sTagEinheit = Item.mysData
        Else
            rsData.Fields("einheitnr").Value = ""
            sTagEinheit = ""
        End If
        If cboDuengerart.SelectedIndex > -1 Then
            Item = cboDuengerart.SelectedItem
            rsData.Fields("mittelart").Value = Item.mysData
            sTagDuengerArt = Item.mysData
        Else
            rsData.Fields("mittelart").Value = ""
            sTagDuengerArt = ""
        End If
        If cboHersteller.SelectedIndex > -1 Then
            Item = cboHersteller.SelectedItem
            rsData.Fields("hersteller").Value = Item.mysData
            sTagHersteller = Item.mysData
        Else
            rsData.Fields("hersteller").Value = ""
            sTagHersteller = ""
        End If
        If cboduengerkategorie.SelectedIndex > -1 Then
            Item = cboduengerkategorie.SelectedItem
            rsData.Fields("wirkungsweise").Value = Item.mysData
            sTagkat = Item.mysData
        Else
            rsData.Fields("wirkungsweise").Value = ""
            sTagkat = ""
        End If
        rsData.Update()
        rsData.Close()
        SetText(txtDosierung, txtDosierung.Text)
        SetText(txtZulassungsnr, txtZulassungsnr.Text)
        SetText(txtmenge_hl, txtmenge_hl.Text)
        SetText(txtDuenger, txtDuenger.Text)
        SetTextBoolean(chkAktiv, chkAktiv.Checked)
        ' The suffix is removed again by the next row change.
        Me.Text = "Dünger / Nährstoffe - Speichern erfolgreich"
        bEdit = False
    End Sub

    ''' <summary>
    ''' Clicking this label shows or hides cmdDelAll, the button that deletes the shown fertiliser.
    ''' </summary>
    Private Sub lblDuengerHersteller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDuengerHersteller.Click
        If cmdDelAll.Visible = False Then
            cmdDelAll.Visible = True
        ElseIf cmdDelAll.Visible = True Then
            cmdDelAll.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Reloads the combo items and grid maps only. The shown record is not reloaded.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Loadcombos()
    End Sub

    Private Sub cmdDuengerAkt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuengerAkt.Click
        AlleDuengerAktualisieren()
    End Sub
    ''' <summary>
    ''' Only active fertilisers of types 5 to 7 with a non-empty approval number take part. A first
    ''' open only tests for rows. The same SQL is then passed to DuengerAktualisieren, which opens
    ''' it again and does the work.
    ''' </summary>
    Sub AlleDuengerAktualisieren()
        Dim rsData As Recordset, sSql As String = ""
        rsData = New Recordset
        Dim nAktiv As Integer = 1
        If sAccess = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If
        sSql = "select * from mittel where aktiv = " & nAktiv & " and handelsregisternr <> '' and (Mittelart = '5' or Mittelart = '6' OR Mittelart = '7')"
        If MsgBox("Wollen Sie die Dünger aktualisieren ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Dünger aktualisieren") = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        rsData.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If (rsData.EOF) And (rsData.BOF) Then
            MsgBox("Es sind keine Dünger zum Aktualisieren vorhanden !", MsgBoxStyle.Information, "Dünger aktualisieren")
            rsData.Close()
            Exit Sub
        Else
            rsData.Close()
            DuengerAktualisieren(sSql)
            MsgBox("Aktualisierung aller Dünger erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Düngeraktualisierung")
        End If
    End Sub
    ''' <summary>
    ''' Used for the full refresh and for the single-fertiliser refresh alike; only the SQL differs.
    ''' The nutrient grid is reloaded first, each selected row is imported by its approval number,
    ''' and the shown record is loaded again at the end.
    ''' </summary>
    Private Sub DuengerAktualisieren(ByVal sSql As String)
        Dim rsData As Recordset
        rsData = New Recordset
        Dim nCount As Integer = 0, nAktiv As Integer = 1
        If sAccess = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If
        FindNaehrstoffe()
        ' Any registry entry for the wait form is removed first, so the second check always fails
        ' and a new wait window is created for each run.
        If FindForms("frmBitteWarten") = True Then
            fForms.Remove("frmBitteWarten")
        End If
        If FindForms("frmBitteWarten") = False Then
            sBitteWarten = "Bitte haben Sie einen Moment Geduld !" & vbNewLine & "Die Mittel/Blattdünger werden gerade aktualisiert ......"
            fBitteWarten = New frmBitteWarten
            fBitteWarten.Show()
            fBitteWarten.Text = "Dalnerio 2.0 - Daten aktualisieren"
            fBitteWarten.BringToFront()
            fBitteWarten.progBar.Value = 0
        End If
        ' Lets the wait window paint before the blocking loop starts.
        Application.DoEvents()
        rsData.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not (rsData.EOF) And Not (rsData.BOF) Then
            ' The first pass only counts rows to set the progress maximum. MoveFirst then rewinds
            ' for the import pass. Example: three rows give Maximum = 3, and Value steps through
            ' 1, 2 and 3.
            Do
                nCount = nCount + 1
                rsData.MoveNext()
            Loop While Not rsData.EOF
            fBitteWarten.progBar.Maximum = nCount
            rsData.MoveFirst()
            Do
                fBitteWarten.Text = "Dalnerio 2.0 - Daten aktualisieren  - VBCode: " & IstNull(rsData.Fields("mittelcodevb").Value) & " / " & IstNull(rsData.Fields("bezeichnung").Value)
                ' nAktiv is passed to a String parameter, so it arrives as "-1" or "1". The string
                ' "0" converts to the Boolean False for bherkunft, while cmdDuengerInsert passes
                ' "-1", which converts to True.
                DuengerImport(rsData.Fields("handelsregisternr").Value, nAktiv, "0")
                fBitteWarten.progBar.Value = fBitteWarten.progBar.Value + 1
                rsData.MoveNext()
            Loop While Not rsData.EOF
        End If
        rsData.Close()
        fBitteWarten.Close()
        LoadDuengerNaehrstoffe(lblDuengercode.Text)
    End Sub
    ''' <summary>
    ''' An empty approval number imports nothing. Every positive-list row with that number is passed
    ''' to SendDuenger along with the active value, the origin flag and the fixed dTag.
    ''' </summary>
    Private Sub DuengerImport(ByVal sZulassung As String, ByVal bAktiv As String, ByVal bherkunft As Boolean)
        Dim rsMittel As Recordset, sSql As String = ""
        rsMittel = New Recordset
        Dim dTag As Date = CDate("01.01.2050")

        If sZulassung <> "" Then
            ' Quotes are doubled so the approval number stays inside the SQL literal.
            sSql = "Select * from dwlpositivlisteduenger where zulassungsnr = '" & Replace(sZulassung, "'", "''") & "'"
        Else
            Exit Sub
        End If
        rsMittel.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not (rsMittel.EOF) And Not (rsMittel.BOF) Then
            Do
                SendDuenger(IstNull(rsMittel.Fields("Code").Value), IstNull(rsMittel.Fields("handelsname").Value), IstNull(rsMittel.Fields("Zulassungsnr").Value), IstNull(rsMittel.Fields("Duengerartcode").Value), IstNull(rsMittel.Fields("duengerkategoriecode").Value), _
                IstNull(rsMittel.Fields("herstellercode").Value), IstNull(rsMittel.Fields("ausbringmethodecode").Value), IstNull(rsMittel.Fields("Anmerkung").Value), bAktiv, IstNull(rsMittel.Fields("mengeneh").Value), IstNull(rsMittel.Fields("zulassungstatuscode").Value), dTag)
                rsMittel.MoveNext()
            Loop While Not rsMittel.EOF
        End If
        rsMittel.Close()
    End Sub
    ''' <summary>
    ''' The placeholder at index 0 counts as no choice. The selected item's text is taken as the
    ''' name and its data as the approval number, and a Mittel row with both already present blocks
    ''' the import.
    ''' </summary>
    Private Sub cmdDuengerInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuengerInsert.Click
        Dim rsData As Recordset, Item As mytxtItem, sZul As String = ""
        rsData = New Recordset
        Dim sZnr As String = ""
        Dim nind As Integer = 1
        Dim nAktiv As Integer = 1
        If sAccess = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If
        If cboDuengerInsert.SelectedIndex > 0 Then
            Item = cboDuengerInsert.SelectedItem
            sZnr = Item.mysData
            sZul = Item.mysShowText
        Else
            MsgBox("Bitte wählen Sie zuerst einen Dünger aus der untenstehenden Liste aus !", MsgBoxStyle.Critical, "Dünger auswählen")
            Exit Sub
        End If
        rsData.Open("Select * from mittel where bezeichnung ='" & Replace(sZul, "'", "''") & "' and handelsregisternr ='" & Replace(sZnr, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not (rsData.EOF) And Not (rsData.BOF) Then
            MsgBox("Der Dünger " & sZul & " mit der Zulassungsnr. " & sZnr & " ist bereits vorhanden !", MsgBoxStyle.Critical, "Bereits vorhanden")
            rsData.Close()
            Exit Sub
        Else
            rsData.Close()
            DuengerImport(sZnr, nAktiv, "-1")
            ' The list is searched again with the current search text and active filter. If the
            ' new fertiliser falls outside them, checkgrdrowlocation finds no row above 0 and
            ' nothing is selected or loaded.
            FindDuenger()
            nind = checkgrdrowlocation(sZul, 1, grdDuenger)
            If nind > 0 Then
                grdDuenger.Select(nind, 2)
                LoadDuengerNaehrstoffe(grdDuenger.Item(nind, 0))
                LoadDuengerNaehrstoffe(grdDuenger.Item(nind, 0))
            End If
        End If
    End Sub

    Private Sub cboZuordnung_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboZuordnung.KeyUp
        Dim Item As mytxtItem
        ' Enter copies the selected item's id into the approval number, the same as a selection
        ' change does.
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            If cboZuordnung.SelectedIndex > -1 Then
                Item = cboZuordnung.SelectedItem
                txtZulassungsnr.Text = Item.mysData
            Else
                txtZulassungsnr.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any selection writes its data into the approval number field. Clearing the selection (-1)
    ''' empties it, which is why AfterRowColChange saves and restores the field.
    ''' </summary>
    Private Sub cboZuordnung_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZuordnung.SelectedIndexChanged
        Dim Item As mytxtItem
        If cboZuordnung.SelectedIndex > -1 Then
            Item = cboZuordnung.SelectedItem
            txtZulassungsnr.Text = Item.mysData
        Else
            txtZulassungsnr.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' An empty code takes the interactive path of deleteduenger, which acts on the shown
    ''' fertiliser.
    ''' </summary>
    Private Sub cmdDelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelAll.Click
        deleteduenger("")
    End Sub
    ''' <summary>
    ''' An empty sCode deletes the current fertiliser after asking, then reloads the list. Any
    ''' other value is taken as a code and deleted without asking, and the caller reloads. Nutrient
    ''' links are deleted before the fertiliser row.
    ''' </summary>
    Private Sub deleteduenger(ByVal sCode As String)
        ' Example: with lblDuengercode holding a record's key, confirming removes its link rows
        ' and then its Mittel row. The search is then cleared, so FindDuenger lists every
        ' fertiliser that matches the active filter.
        If sCode = "" Then
            If MsgBox("Wollen Sie den Dünger " & txtDuenger.Text & " löschen ?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "Dünger löschen") = MsgBoxResult.Cancel Then Exit Sub
            conn.Execute("delete from mittelnaehrstoffe where mittelnr = '" & lblDuengercode.Text & "'")
            conn.Execute("delete from mittel where code = '" & lblDuengercode.Text & "'")
            txtSucheDuenger.Text = ""
            FindDuenger()
        Else
            conn.Execute("delete from mittelnaehrstoffe where mittelnr = '" & sCode & "'")
            conn.Execute("delete from mittel where code = '" & sCode & "'")
        End If
    End Sub

    ''' <summary>
    ''' The form adds itself under its name to the shared fForms collection, which FindForms
    ''' consults.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        fForms.Add("frmduenger", "frmduenger", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Selects the name cell of the new row. The row is saved only once a name is entered.
    ''' </summary>
    Private Sub cmdAddNaehrstoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddNaehrstoff.Click
        grdNaehrstoffe.AddItem("")
        grdNaehrstoffe.SetCellImage(grdNaehrstoffe.Rows.Count - 1, 3, picDelete.Image)
        grdNaehrstoffe.Focus()
        grdNaehrstoffe.Select(grdNaehrstoffe.Rows.Count - 1, 1)
    End Sub

    ''' <summary>
    ''' Empty names are ignored. A row without a key gets a new GUID in column 0, and the
    ''' naehrstoffe row is then inserted or updated by that key.
    ''' </summary>
    Private Sub grdNaehrstoffe_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdNaehrstoffe.AfterEdit
        Dim rsData As Recordset

        If grdNaehrstoffe.Row > 0 Then
            rsData = New Recordset
            If grdNaehrstoffe.Item(grdNaehrstoffe.Row, 1) = "" Then
                Exit Sub
            End If
            If grdNaehrstoffe.Item(grdNaehrstoffe.Row, 0) = "" Then
                grdNaehrstoffe.Item(grdNaehrstoffe.Row, 0) = CreateGUID()
            End If
            rsData.Open("SELECT * FROM naehrstoffe WHERE Code = '" & grdNaehrstoffe.Item(grdNaehrstoffe.Row, 0) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If (rsData.EOF) And (rsData.BOF) Then rsData.AddNew()
            rsData.Fields("Code").Value = grdNaehrstoffe.Item(grdNaehrstoffe.Row, 0)
            rsData.Fields("Bezeichnung").Value = grdNaehrstoffe.Item(grdNaehrstoffe.Row, 1)
            ' A non-numeric maximum only raises a message. Update still runs, so the name is saved
            ' and maxmenge keeps its stored value, or stays unset on a new row. Example: typing
            ' abc saves the name without any amount.
            If IsNumeric(grdNaehrstoffe.Item(grdNaehrstoffe.Row, 2)) = True Then
                rsData.Fields("maxmenge").Value = grdNaehrstoffe.Item(grdNaehrstoffe.Row, 2)
            Else
                MsgBox("Bitte geben Sie nur numerische Werte bei Max. Menge ein !", MsgBoxStyle.Information, "Max. Menge")
            End If
            rsData.Update()
            rsData.Close()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the master nutrient whose Code is in column 0 of the current row, then removes that
    ''' grid row.
    ''' </summary>
    Private Sub grdNaehrstoffe_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdNaehrstoffe.MouseClick
        If grdNaehrstoffe.MouseCol() = 3 And grdNaehrstoffe.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM naehrstoffe WHERE Code = '" & grdNaehrstoffe.Item(grdNaehrstoffe.Row, 0) & "'")
                grdNaehrstoffe.RemoveItem(grdNaehrstoffe.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The inner joins keep only fertilisers of types 6 and 7 that have bookings in
    ''' nWirtschaftsJahr. GROUP BY folds many bookings of one fertiliser into a single row.
    ''' </summary>
    Private Sub AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem.Click
        Dim rsLst As Recordset
        rsLst = New Recordset
        Dim nCount As Integer = 1
        Dim sSql As String = ""
        sSql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSql = sSql & " FROM ((MittelArt INNER JOIN"
        sSql = sSql & " Mittel ON MittelArt.Code = Mittel.Mittelart) INNER JOIN"
        sSql = sSql & " BuchungMittel ON Mittel.Code = BuchungMittel.Mittelcode)"
        sSql = sSql & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '6' OR"
        sSql = sSql & " Mittel.Mittelart = '7')"
        sSql = sSql & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSql = sSql & " ORDER BY Mittel.Bezeichnung"

        grdDuenger.Rows.Count = 1
        rsLst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsLst.EOF) And Not (rsLst.BOF) Then
            Do
                grdDuenger.AddItem("")
                grdDuenger.Item(nCount, 0) = IstNull(rsLst.Fields("Code").Value)
                grdDuenger.Item(nCount, 1) = IstNull(rsLst.Fields("Bezeichnung").Value)
                grdDuenger.Item(nCount, 2) = IstNull(rsLst.Fields("Mittelart").Value)
                ' Column 3 starts unticked. This is the column that Mehrfachauswahl makes
                ' editable and that the selected-delete reads.
                grdDuenger.Item(nCount, 3) = False
                rsLst.MoveNext()
                nCount = nCount + 1
            Loop While Not (rsLst.EOF)
            ' Loads the record of the grid's current row once the list is filled.
            LoadDuengerNaehrstoffe(grdDuenger.Item(grdDuenger.Row, 0))
            grdDuenger.Focus()
        End If
        rsLst.Close()
        ' This view's label uses the short "vorh." text.
        lblDuengerCount.Text = CStr(grdDuenger.Rows.Count - 1) & " Dünger vorh."
    End Sub

    ''' <summary>
    ''' The confirmation comes before the check for a selected fertiliser, so both messages can
    ''' appear in turn.
    ''' </summary>
    Private Sub cmdAktDuengerAkt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAktDuengerAkt.Click
        If MsgBox("Wollen Sie den Dünger " & txtDuenger.Text & " aktualisieren ?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "Dünger aktualisieren") = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        If IstNull(lblDuengercode.Text) = "" Then
            MsgBox("Es ist kein Dünger zum Aktualisieren ausgewählt !", MsgBoxStyle.Information, "Dünger aktualisieren")
            Exit Sub
        End If
        ' Only a fertiliser with Mittelart 6 or 7 matches this query. For any other type the import
        ' loop runs on no rows.
        DuengerAktualisieren("select * from mittel where code ='" & lblDuengercode.Text & "' and (Mittelart ='6' OR Mittelart ='7')")
        MsgBox("Aktualisierung des Düngers " & txtDuenger.Text & " erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Düngeraktualisierung")
    End Sub

    Private Sub AlleDüngerAktivierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleDüngerAktivierenToolStripMenuItem.Click
        Dim rsData As Recordset
        rsData = New Recordset
        ' Each row is updated one by one through a pessimistic recordset, across types 5 to 7,
        ' whatever the list currently shows.
        rsData.Open("Select * from mittel where mittelart = '5' OR Mittelart = '6' OR Mittelart = '7'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not (rsData.EOF) And Not (rsData.BOF) Then
            Do
                rsData.Fields("aktiv").Value = True
                rsData.Update()
                rsData.MoveNext()
            Loop While Not (rsData.EOF)
        End If
        rsData.Close()
        FindDuenger()
    End Sub

    Private Sub AlleDüngerDeaktivierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleDüngerDeaktivierenToolStripMenuItem.Click
        Dim rsData As Recordset
        rsData = New Recordset
        rsData.Open("Select * from mittel where mittelart = '5' OR Mittelart = '6' OR Mittelart = '7'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not (rsData.EOF) And Not (rsData.BOF) Then
            Do
                rsData.Fields("aktiv").Value = False
                rsData.Update()
                rsData.MoveNext()
            Loop While Not (rsData.EOF)
        End If
        rsData.Close()
        ' The list is reloaded with the current filter. With "aktive anzeigen" ticked,
        ' deactivating all empties the list, and FindDuenger then clears and disables the panel.
        FindDuenger()
    End Sub

    ''' <summary>
    ''' After confirmation this removes fertilisers of types 5 to 7, then every link row and every
    ''' nutrient, whatever their types. Both grids are then reloaded.
    ''' </summary>
    Private Sub AlleDüngerLöschenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleDüngerLöschenToolStripMenuItem1.Click
        If MsgBox("Wollen Sie alle Dümger löschen ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Dünger löschen") = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        conn.Execute("delete from mittel where (Mittelart = '5' OR Mittelart = '6' OR Mittelart = '7')")
        conn.Execute("delete from mittelnaehrstoffe")
        conn.Execute("delete from naehrstoffe")
        MsgBox("Alle Düngerdaten gelöscht !")
        FindNaehrstoffe()
        FindDuenger()
    End Sub

    ''' <summary>
    ''' The menu text follows the state of column 3, the tick column that the selected-delete reads.
    ''' </summary>
    Private Sub MehrfachauswahlAktivierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MehrfachauswahlAktivierenToolStripMenuItem.Click
        If grdDuenger.Cols.Item(3).AllowEditing = False Then
            grdDuenger.Cols.Item(3).AllowEditing = True
            MehrfachauswahlAktivierenToolStripMenuItem.Text = "Mehrfachauswahl deaktivieren"
        Else
            grdDuenger.Cols.Item(3).AllowEditing = False
            MehrfachauswahlAktivierenToolStripMenuItem.Text = "Mehrfachauswahl aktivieren"
        End If
    End Sub

    ''' <summary>
    ''' After one confirmation, each ticked row is deleted through deleteduenger with its code, so
    ''' no further question is asked per row. The search is then cleared and the list reloaded.
    ''' </summary>
    Private Sub AlleAusgewähltenDüngerLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleAusgewähltenDüngerLöschenToolStripMenuItem.Click
        If MsgBox("Wollen Sie die ausgewählten Dünger wirklich löschen ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Dünger löschen") = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        For i As Integer = 1 To grdDuenger.Rows.Count - 1
            If grdDuenger.Item(i, 3) = True Then
                deleteduenger(grdDuenger.Item(i, 0))
            End If
        Next
        txtSucheDuenger.Text = ""
        FindDuenger()
    End Sub

    ''' <summary>
    ''' Lists fertilisers of types 6 and 7 booked in nWirtschaftsJahr or the year before it. For
    ''' each one, the positive list is looked up by mittelcodevb, and the name and type cells are
    ''' marked orange when the trimmed names differ.
    ''' </summary>
    Private Sub cmdAllejahr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAllejahr.Click
        Dim rsLst, rsMittel As Recordset
        rsLst = New Recordset
        rsMittel = New Recordset
        Dim nCount As Integer = 1
        Dim sSql As String = ""
        Dim sZul As String = ""

        sSql = "SELECT BuchungMittel.Mittelcode as Code, mittel.mittelcodevb, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSql = sSql & " FROM ((BuchungMittel INNER JOIN"
        sSql = sSql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSql = sSql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' nWirtschaftsJahr - 1 is computed before concatenation, so the filter covers the year
        ' value and the value one below it.
        sSql = sSql & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & " OR BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr - 1 & ") AND (Mittel.Mittelart = '6' OR"
        sSql = sSql & " Mittel.Mittelart = '7')"
        sSql = sSql & " GROUP BY MittelArt.Mittelart, mittel.mittelcodevb, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSql = sSql & " ORDER BY Mittel.Bezeichnung"

        grdDuenger.Rows.Count = 1
        rsLst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsLst.EOF) And Not (rsLst.BOF) Then
            Do
                sZul = ""
                rsMittel.Open("select * from dwlpositivlisteduenger where zulassungsnr ='" & rsLst.Fields("mittelcodevb").Value & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not (rsMittel.EOF) And Not (rsMittel.BOF) Then
                    sZul = IstNull(rsMittel.Fields("handelsname").Value)
                End If
                rsMittel.Close()
                grdDuenger.AddItem("")
                grdDuenger.Item(nCount, 0) = IstNull(rsLst.Fields("Code").Value)
                grdDuenger.Item(nCount, 1) = IstNull(rsLst.Fields("Bezeichnung").Value)
                grdDuenger.Item(nCount, 2) = IstNull(rsLst.Fields("Mittelart").Value)
                ' Example: "Kalk " and "Kalk" match after Trim, so the row stays uncoloured. When
                ' no positive-list row is found, sZul stays "", so any named fertiliser is
                ' coloured.
                If Trim(grdDuenger.Item(nCount, 1)) <> Trim(sZul) Then
                    SetCellColor(grdDuenger, nCount, 1, Color.Orange, "Negativ")
                    SetCellColor(grdDuenger, nCount, 2, Color.Orange, "Negativ")
                End If
                rsLst.MoveNext()
                nCount = nCount + 1
            Loop While Not (rsLst.EOF)
            LoadDuengerNaehrstoffe(grdDuenger.Item(1, 0))
            grdDuenger.Focus()
        End If
        rsLst.Close()
        lblDuengerCount.Text = CStr(grdDuenger.Rows.Count - 1) & " Dünger vorhanden"
    End Sub

    ''' <summary>
    ''' The exclusion here goes by stock rows, not bookings. The stock end balance is recomputed
    ''' first, through the open stock form or a temporary one that is disposed afterwards. Codes
    ''' with Lager rows in the current year are then left out of the list.
    ''' </summary>
    Private Sub AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem.Click
        Dim rsLst As Recordset
        rsLst = New Recordset
        Dim nCount As Integer = 1
        Dim sSql As String = ""
        Dim sMittelCode As String = ""
        If FindForms("frmLager") = True Then
            fLager.ErmittelungLagerEndbestand("")
        Else
            Dim fLager As New frmLager
            fLager.ErmittelungLagerEndbestand("")
            fLager.Dispose()
        End If
        sSql = "SELECT Lager.Mittelnr AS Code, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSql = sSql & " FROM ((Lager INNER JOIN"
        sSql = sSql & " Mittel ON Lager.Mittelnr = Mittel.Code) LEFT OUTER JOIN"
        sSql = sSql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSql = sSql & " WHERE (Lager.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND"
        sSql = sSql & " (Mittel.Mittelart = '6' OR"
        sSql = sSql & " Mittel.Mittelart = '7')"
        sSql = sSql & " GROUP BY MittelArt.Mittelart, Lager.Mittelnr, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv"
        sSql = sSql & " ORDER BY Mittel.Bezeichnung"


        rsLst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not (rsLst.EOF) And Not (rsLst.BOF) Then
            Do
                ' Each code adds "Mittel.Code = '...' OR ". Example: codes A and B build
                ' "Mittel.Code = 'A' OR Mittel.Code = 'B' OR ". The Mid call removes the final
                ' four characters, " OR ", and the result is wrapped as "AND (NOT (...))".
                sMittelCode = sMittelCode & "Mittel.Code = '" & rsLst.Fields("code").Value & "' OR "
                rsLst.MoveNext()
            Loop While Not (rsLst.EOF)
        End If
        rsLst.Close()
        ' If the current year has no stock rows, no fertiliser is excluded.
        If sMittelCode.Length > 0 Then
            sMittelCode = Mid(sMittelCode, 1, sMittelCode.Length - 4)
            sMittelCode = "AND (NOT (" & sMittelCode & "))"
        End If
        sSql = "SELECT Mittel.Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSql = sSql & " FROM (Mittel LEFT OUTER JOIN"
        sSql = sSql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSql = sSql & " WHERE (Mittel.Mittelart = '6' OR"
        ' Unlike the other views, this one also includes fertilisers with an empty Mittelart.
        sSql = sSql & " Mittel.Mittelart = '7' OR Mittel.Mittelart ='') " & sMittelCode
        sSql = sSql & " GROUP BY MittelArt.Mittelart, Mittel.Code, Mittel.Bezeichnung, Mittel.aktiv"
        sSql = sSql & " ORDER BY Mittel.Bezeichnung"
        grdDuenger.Rows.Count = 1
        rsLst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsLst.EOF) And Not (rsLst.BOF) Then
            Do
                grdDuenger.AddItem("")
                grdDuenger.Item(nCount, 0) = IstNull(rsLst.Fields("Code").Value)
                grdDuenger.Item(nCount, 1) = IstNull(rsLst.Fields("Bezeichnung").Value)
                grdDuenger.Item(nCount, 2) = IstNull(rsLst.Fields("Mittelart").Value)
                grdDuenger.Item(nCount, 3) = False
                rsLst.MoveNext()
                nCount = nCount + 1
            Loop While Not (rsLst.EOF)
            LoadDuengerNaehrstoffe(grdDuenger.Item(grdDuenger.Row, 0))
            grdDuenger.Focus()

        End If
        rsLst.Close()
        lblDuengerCount.Text = CStr(grdDuenger.Rows.Count - 1) & " Dünger vorh."
    End Sub

    ''' <summary>
    ''' The inner joins need both a booking and a Lager row. The year filter applies only to
    ''' Lager.Wirtschaftsjahr, so bookings from any year count.
    ''' </summary>
    Private Sub AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem.Click
        Dim rsLst As Recordset
        rsLst = New Recordset
        Dim nCount As Integer = 1
        Dim sSql As String = ""
        sSql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSql = sSql & " FROM (((BuchungMittel INNER JOIN"
        sSql = sSql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSql = sSql & " Lager ON Mittel.Code = Lager.Mittelnr) LEFT OUTER JOIN"
        sSql = sSql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSql = sSql & " WHERE (Lager.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '6' OR"
        sSql = sSql & " Mittel.Mittelart = '7')"
        sSql = sSql & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv"
        sSql = sSql & " ORDER BY Mittel.Bezeichnung"

        grdDuenger.Rows.Count = 1
        rsLst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not (rsLst.EOF) And Not (rsLst.BOF) Then
            Do
                grdDuenger.AddItem("")
                grdDuenger.Item(nCount, 0) = IstNull(rsLst.Fields("Code").Value)
                grdDuenger.Item(nCount, 1) = IstNull(rsLst.Fields("Bezeichnung").Value)
                grdDuenger.Item(nCount, 2) = IstNull(rsLst.Fields("Mittelart").Value)
                rsLst.MoveNext()
                nCount = nCount + 1
            Loop While Not (rsLst.EOF)
            ' Loads the first listed fertiliser into the panel.
            LoadDuengerNaehrstoffe(grdDuenger.Item(1, 0))
            grdDuenger.Focus()
        End If
        rsLst.Close()
        lblDuengerCount.Text = CStr(grdDuenger.Rows.Count - 1) & " Dünger vorhanden"
    End Sub


End Class
