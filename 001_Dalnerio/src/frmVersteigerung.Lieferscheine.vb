' Lets the user list, show and edit auction delivery notes in Versteigerung, together with their
' field-section rows and sales rows. On load the form fills its lookup lists. FindLieferscheine
' then lists the notes of nWirtschaftsJahr that fall in the date range and match the search text,
' and shows the newest through LoadLieferschein. Listing notes and closing the form both pass
' first through Isedited, which compares the controls with their baselines (text tags and the sTag
' fields) and offers to save through SaveLieferschein. clearfields, LoadLieferschein and
' SaveLieferschein each reset those baselines and bEdit, and they share Lieferscheinfelder as the
' map from column to text box.
Partial Public Class frmVersteigerung
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Isedited returns False only when the save prompt ends without Yes or No, and that cancels
    ''' the close. The form position is stored even when the close is cancelled.
    ''' </summary>
    Private Sub frmVersteigerung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Isedited() = False Then
            e.Cancel = True
        End If
        SaveFormPos(Me)
    End Sub

    Private Sub frmVersteigerung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)
        panmain.Enabled = False

        cboBetrieb.DisplayMember = "Text"
        cboQualitaet.DisplayMember = "Text"

        ' Each picker and its sTag baseline get the same day, so the baselines start out equal to
        ' the pickers before FindLieferscheine calls Isedited.
        dtLieferscheindatum.Value = Now.Date
        sTagLieferDate = Now.Date
        dtSv.Value = Now.Date
        sTagSvDate = Now.Date
        dtEingang.Value = Now.Date
        sTagEingangDate = Now.Date
        dtAusgang.Value = Now.Date
        sTagAusgangDate = Now.Date

        dtSaldo.Value = Now.Date
        sTagSaldoDate = Now.Date

        'Comboboxen belegen

        LoadGridCombos()

        ' The list filter starts one year before today. dtFilterBis keeps the value it already
        ' has.
        dtFilterVon.Value = DateAdd(DateInterval.Year, -1, System.DateTime.Now.Date)

        'Lieferscheine aufbauen
        FindLieferscheine("")

    End Sub

    ''' <summary>
    ''' Fills three lookups: the DataMap that turns section codes in grdWiesen column 1 into
    ''' readable text, the company combo and the fixed quality combo. Index 0 of both combos is
    ''' "Keine Auswahl", which Isedited, LoadLieferschein and SaveLieferschein read as an empty
    ''' code.
    ''' </summary>
    Private Sub LoadGridCombos()
        Dim sCboList As New System.Collections.Specialized.ListDictionary
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        Dim sFilter As String = ""
        Dim sCboText As String = ""
        Dim xLevel As Integer = 0

        'COmboboxen für die Betriebe und Wiesen laden
        sCboList.Add("", "")
        ' Only active sections are read, joined to their meadow and variety. The sort keeps each
        ' meadow's sections together.
        sSQL = "SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Wiesen.Aktiv, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum AS Pflanzjahr"
        sSQL = sSQL & " FROM Wiesen, Wiesenabschnitte, Sorten"
        sSQL = sSQL & " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode And Wiesenabschnitte.SortenCode = Sorten.Code And (Wiesenabschnitte.Aktiv = " & IstTrue(-1) & ")"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, sorten.sortenname, wiesenabschnitte.Pflanzdatum"

        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)


        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                ' The display text is meadow/variety/planting value plus a running suffix from
                ' xLevel, so the third section read gets "-2". Two sections with the same name,
                ' variety and planting still show different texts. ListDictionary.Add throws on a
                ' duplicate key, so each section code may appear only once. The empty key added
                ' first maps a blank cell.
                sCboText = rs.Fields("Wiesenname").Value & "/" & rs.Fields("sortenname").Value _
                        & "/" & rs.Fields("Pflanzjahr").Value & "-" & xLevel
                sCboList.Add(rs.Fields("Code").Value, sCboText)
                xLevel += 1
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        ' C1FlexGrid shows the mapped text for the stored code and offers the map's entries as the
        ' column's choices.
        grdWiesen.Cols(1).DataMap = sCboList

        cboBetrieb.Items.Clear()

        cboBetrieb.Items.Add(New mytxtItem("Keine Auswahl", ""))
        cboBetrieb.SelectedIndex = 0

        'Betriebe laden
        rs.Open("SELECT Code, Firma + ' ' + nachname + ' ' + Vorname AS Name FROM Betriebe WHERE aktiv = " & IstTrue(-1) & " ORDER BY (Firma + Nachname + Vorname)  ", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                cboBetrieb.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        cboQualitaet.Items.Clear()

        ' Quality is stored as the text "1" to "5". The "0" of "Keine Auswahl" is never written,
        ' because selection index 0 yields an empty code in SaveLieferschein.
        cboQualitaet.Items.Add(New mytxtItem("Keine Auswahl", "0"))
        cboQualitaet.Items.Add(New mytxtItem("Normale Qualität", "1"))
        cboQualitaet.Items.Add(New mytxtItem("Industrie Gepflückt", "2"))
        cboQualitaet.Items.Add(New mytxtItem("Industrie Aufgesammelt", "3"))
        cboQualitaet.Items.Add(New mytxtItem("Schäler", "4"))
        cboQualitaet.Items.Add(New mytxtItem("Leergut", "5"))

        cboQualitaet.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Lists the notes and loads the first one, then sets the caption of fVersteigerung to slabel,
    ''' or to a default when slabel is empty.
    ''' </summary>
    Private Sub FindLieferscheine(ByVal slabel As String)

        Dim rsdLieferscheine As New ADODB.Recordset
        Dim xRow As Integer = 1
        Dim sSQL As String = ""


        ' A prompt that ends without Yes or No stops the search, so the list stays as it was.
        If Isedited() = False Then
            Exit Sub
        End If

        ' Only the header row is kept before refilling, which is why xRow starts at 1.
        grdResults.Rows.Count = 1
        sSQL = "SELECT Code, Lieferscheindatum, Wirtschaftsjahr, Vermerk, Lieferscheinnr"
        sSQL = sSQL & " FROM versteigerung"
        ' Grouping by every selected column, with the year in HAVING, yields one row per distinct
        ' note of nWirtschaftsJahr.
        sSQL = sSQL & " GROUP BY Code, Lieferscheindatum, Wirtschaftsjahr, Vermerk, Lieferscheinnr"
        sSQL = sSQL & " HAVING(Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        ' The date range and the search text (note number or remark) narrow the list.
        sSQL = sSQL & " AND (Lieferscheindatum BETWEEN ? AND ?) AND (Lieferscheinnr LIKE ? OR Vermerk LIKE ?)"

        sSQL = sSQL & " ORDER BY Lieferscheindatum DESC"

        grdWiesen.Rows.Count = 1

        Dim cmd As New ADODB.Command
        ' Wildcards on both sides make this a substring search. An empty box gives "%%", which
        ' matches any non-null value.
        Dim sSuche As String = "%" & txtSucheLf.Text & "%"
        cmd.ActiveConnection = conn
        cmd.CommandText = sSQL
        ' ADO binds parameters by position, so these four appends must follow the order of the ?
        ' marks: from, to, number, remark. Both dates are cut to the day, and BETWEEN includes
        ' both ends. SaveLieferschein also stores whole days, so notes dated on the Bis day are
        ' listed.
        cmd.Parameters.Append(cmd.CreateParameter("Von", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, 8, dtFilterVon.Value.Date))
        cmd.Parameters.Append(cmd.CreateParameter("Bis", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, 8, dtFilterBis.Value.Date))
        cmd.Parameters.Append(cmd.CreateParameter("Lieferscheinnr", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(sSuche), sSuche))
        cmd.Parameters.Append(cmd.CreateParameter("Vermerk", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(sSuche), sSuche))
        rsdLieferscheine.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rsdLieferscheine.EOF And Not rsdLieferscheine.BOF Then
            Do Until rsdLieferscheine.EOF
                grdResults.AddItem("")
                grdResults(xRow, 0) = IstNull(rsdLieferscheine.Fields("Code").Value)
                grdResults(xRow, 1) = IstNull(rsdLieferscheine.Fields("Lieferscheinnr").Value)
                grdResults(xRow, 2) = IstNull(rsdLieferscheine.Fields("Lieferscheindatum").Value)
                grdResults(xRow, 3) = IstNull(rsdLieferscheine.Fields("Wirtschaftsjahr").Value)
                grdResults(xRow, 4) = IstNull(rsdLieferscheine.Fields("Vermerk").Value)
                rsdLieferscheine.MoveNext()
                xRow = xRow + 1
            Loop
            ' With at least one hit, row 1 (the newest by date) is loaded. With no hits the detail
            ' fields keep their previous contents, while grdWiesen has already been emptied above.
            LoadLieferschein(grdResults(1, 0))
            grdResults.Focus()
        End If
        rsdLieferscheine.Close()
        If slabel = "" Then
            slabel = "Versteigerungslieferscheine"
        End If
        fVersteigerung.Text = slabel

    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on and False to stop it. This function only ever sets
    ''' bEdit; clearfields, LoadLieferschein and SaveLieferschein clear it. After the answer No,
    ''' bEdit stays set, so the next check prompts again.
    ''' </summary>
    Private Function Isedited() As Boolean

        Dim sBetrieb As String = ""
        Dim myItem As mytxtItem
        Dim sQualitaet As String = ""
        Dim sLieferscheindatum As String = ""
        Dim sSvdatum As String = ""
        Dim sAusgangdatum As String = ""
        Dim sEingangdatum As String = ""
        Dim sSaldodatum As String = ""

        ' Index 0 gives an empty code, the same rule that LoadLieferschein and SaveLieferschein
        ' use for their baselines.
        If cboBetrieb.SelectedIndex > 0 Then
            myItem = cboBetrieb.SelectedItem
            sBetrieb = myItem.mysData
        End If

        If cboQualitaet.SelectedIndex > 0 Then
            myItem = cboQualitaet.SelectedItem
            sQualitaet = myItem.mysData
        End If

        ' Dates pass through IstNullD, just as the baselines do in LoadLieferschein and
        ' SaveLieferschein, so an unchanged picker compares equal.
        sLieferscheindatum = IstNullD(dtLieferscheindatum.Value)
        sSvdatum = IstNullD(dtSv.Value)
        sAusgangdatum = IstNullD(dtAusgang.Value)
        sEingangdatum = IstNullD(dtEingang.Value)
        sSaldodatum = IstNullD(dtSaldo.Value)


        ' Every box in Lieferscheinfelder is checked here by name. A box added to that map must
        ' also be added to this list, or its edits never set bEdit.
        If TextChange(txtLieferscheinnr) = True Then bEdit = True
        If TextChange(txtSorte) = True Then bEdit = True
        If TextChange(txtMinPr) = True Then bEdit = True
        If TextChange(txtgroesse) = True Then bEdit = True
        If TextChange(txtPartienr) = True Then bEdit = True
        If TextChange(txtVermerk) = True Then bEdit = True
        If TextChange(txtPreis) = True Then bEdit = True
        If TextChange(txtKaeufer) = True Then bEdit = True
        If TextChange(txtBins) = True Then bEdit = True
        If TextChange(txtBinsP) = True Then bEdit = True
        If TextChange(txtstg) = True Then bEdit = True
        If TextChange(txtPal) = True Then bEdit = True
        If TextChange(txtFaller) = True Then bEdit = True
        If TextChange(txtkarton) = True Then bEdit = True
        If TextChange(txtsvBins) = True Then bEdit = True
        If TextChange(txtSvBinsP) = True Then bEdit = True
        If TextChange(txtsvStg) = True Then bEdit = True
        If TextChange(txtSvPal) = True Then bEdit = True
        If TextChange(txtSvFaller) = True Then bEdit = True
        If TextChange(txtSvKarton) = True Then bEdit = True
        If TextChange(txtEingangBins) = True Then bEdit = True
        If TextChange(txtEingangBinsP) = True Then bEdit = True
        If TextChange(txtEingangStg) = True Then bEdit = True
        If TextChange(txtEingangPal) = True Then bEdit = True
        If TextChange(txtEingangFaller) = True Then bEdit = True
        If TextChange(txtEingangKarton) = True Then bEdit = True
        If TextChange(txtAusgangBins) = True Then bEdit = True
        If TextChange(txtAusgangBinsP) = True Then bEdit = True
        If TextChange(txtAusgangStg) = True Then bEdit = True
        If TextChange(txtAusgangPal) = True Then bEdit = True
        If TextChange(txtAusgangFaller) = True Then bEdit = True
        If TextChange(txtAusgangKarton) = True Then bEdit = True
        If TextChange(txtSaldoBins) = True Then bEdit = True
        If TextChange(txtSaldoBinsP) = True Then bEdit = True
        If TextChange(txtSaldoStg) = True Then bEdit = True
        If TextChange(txtSaldoPal) = True Then bEdit = True
        If TextChange(txtSaldoFaller) = True Then bEdit = True
        If TextChange(txtSaldoKarton) = True Then bEdit = True

        If TextChange(txtEingang) = True Then bEdit = True
        If TextChange(txtBrutto) = True Then bEdit = True
        If TextChange(txtSvGewicht) = True Then bEdit = True
        If TextChange(txtFahrzeug) = True Then bEdit = True
        If TextChange(txtAusgang) = True Then bEdit = True

        If TextChange(txtEingang) = True Then bEdit = True
        If TextChange(txtNettogewicht) = True Then bEdit = True

        If sTagBetrieb <> sBetrieb Then bEdit = True
        If sTagQualitaet <> sQualitaet Then bEdit = True
        If sTagLieferDate <> sLieferscheindatum Then bEdit = True
        If sTagSvDate <> sSvdatum Then bEdit = True
        If sTagEingangDate <> sEingangdatum Then bEdit = True
        If sTagAusgangDate <> sAusgangdatum Then bEdit = True
        If sTagSaldoDate <> sSaldodatum Then bEdit = True

        If bEdit = True Then
            ' AbortRetryIgnore (2) Or OkCancel (1) gives 3, the YesNoCancel set, so the box shows
            ' Yes, No and Cancel. Cancel matches no Case and leaves the function at its default of
            ' False.
            Select Case MsgBox("Wollen Sie die Änderungen speichern?", MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, "Speichern....")
                Case MsgBoxResult.Yes
                    ' Saves first and then lets the caller go on. SaveLieferschein writes nothing
                    ' while no note code is shown.
                    SaveLieferschein()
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
    ''' The fields are reset to an empty note, and their baselines (text tags, sTag) to the empty
    ''' values and the shown dates; the note counts as unedited.
    ''' </summary>
    Private Sub clearfields()

        ' Index 0 is "Keine Auswahl", which matches the empty sTagBetrieb and sTagQualitaet set
        ' below.
        cboBetrieb.SelectedIndex = 0
        cboQualitaet.SelectedIndex = 0

        txtLieferscheinnr.Text = ""

        ' The note date takes the day of dFixDate, while the other pickers take today.
        If dFixDate.Date <> System.DateTime.Now.Date Then
            dtLieferscheindatum.Value = dFixDate.Date
        Else
            dtLieferscheindatum.Value = System.DateTime.Now.Date
        End If

        dtSv.Value = System.DateTime.Now.Date
        dtAusgang.Value = System.DateTime.Now.Date
        dtEingang.Value = System.DateTime.Now.Date
        dtSaldo.Value = System.DateTime.Now.Date


        txtVermerk.Text = ""
        txtPartienr.Text = ""
        txtKaeufer.Text = ""
        txtPreis.Text = ""


        txtMinPr.Text = ""
        txtSorte.Text = ""
        txtgroesse.Text = ""
        txtEingang.Text = ""
        txtBrutto.Text = ""
        txtSvGewicht.Text = ""
        txtNettogewicht.Text = ""
        txtAusgang.Text = ""
        txtFahrzeug.Text = ""
        txtBins.Text = ""
        txtBinsP.Text = ""
        txtstg.Text = ""
        txtPal.Text = ""
        txtFaller.Text = ""
        txtkarton.Text = ""

        txtsvBins.Text = ""
        txtSvBinsP.Text = ""
        txtsvStg.Text = ""
        txtSvPal.Text = ""
        txtSvFaller.Text = ""
        txtSvKarton.Text = ""

        txtEingangBins.Text = ""
        txtEingangBinsP.Text = ""
        txtEingangStg.Text = ""
        txtEingangPal.Text = ""
        txtEingangFaller.Text = ""
        txtEingangKarton.Text = ""

        txtAusgangBins.Text = ""
        txtAusgangBinsP.Text = ""
        txtAusgangStg.Text = ""
        txtAusgangPal.Text = ""
        txtAusgangFaller.Text = ""
        txtAusgangKarton.Text = ""

        txtSaldoBins.Text = ""
        txtSaldoBinsP.Text = ""
        txtSaldoStg.Text = ""
        txtSaldoPal.Text = ""
        txtSaldoFaller.Text = ""
        txtSaldoKarton.Text = ""
        ' Every box cleared above also sits in one of the two maps, so this SetText pass reaches
        ' all of them.
        For Each feld As KeyValuePair(Of String, TextBox) In Lieferscheinfelder(False).Concat(Lieferscheinfelder(True))
            SetText(feld.Value, "")
        Next

        sTagQualitaet = ""
        sTagBetrieb = ""

        ' The value is read back from the picker after it was set, so the baseline equals the date
        ' chosen above.
        sTagLieferDate = dtLieferscheindatum.Value.Date
        sTagSvDate = System.DateTime.Now.Date
        sTagEingangDate = System.DateTime.Now.Date
        sTagAusgangDate = System.DateTime.Now.Date
        sTagSaldoDate = System.DateTime.Now.Date

        ' Clearing grdWiesen keeps its header row only; grdErloese keeps an empty row to type into.
        grdWiesen.Rows.Count = 1
        grdErloese.Rows.Count = 1
        grdErloese.AddItem("")
        bEdit = False

    End Sub

    ''' <summary>
    ''' Versteigerung columns and the text boxes that show them; bZahl selects the numeric columns,
    ''' otherwise the text columns.
    ''' </summary>
    Private Function Lieferscheinfelder(ByVal bZahl As Boolean) As Dictionary(Of String, TextBox)
        ' Each key must be a column of Versteigerung, because LoadLieferschein and
        ' SaveLieferschein index rs.Fields with it. The text map has 5 entries and the numeric map
        ' has 39. SaveLieferschein writes the numeric ones through IstNullN.
        If Not bZahl Then
            Return New Dictionary(Of String, TextBox) From {{"Vermerk", txtVermerk}, {"Partienr", txtPartienr}, {"Sorte", txtSorte}, {"Groesse", txtgroesse}, {"Kaeufer", txtKaeufer}}
        End If
        ' A new dictionary is built on each call, so no state is shared between callers.
        Return New Dictionary(Of String, TextBox) From {
            {"Lieferscheinnr", txtLieferscheinnr}, {"MinPr", txtMinPr}, {"Preis", txtPreis},
            {"Eingang", txtEingang}, {"Brutto", txtBrutto}, {"SvGewicht", txtSvGewicht}, {"Fahrzeugtara", txtFahrzeug}, {"Ausgang", txtAusgang}, {"Netto", txtNettogewicht},
            {"Bins", txtBins}, {"BinsP", txtBinsP}, {"Stg", txtstg}, {"Pal", txtPal}, {"Faller", txtFaller}, {"Karton", txtkarton},
            {"SvBins", txtsvBins}, {"SvBinsP", txtSvBinsP}, {"SvStg", txtsvStg}, {"SvPal", txtSvPal}, {"SvFaller", txtSvFaller}, {"SvKarton", txtSvKarton},
            {"EingangBins", txtEingangBins}, {"EingangBinsP", txtEingangBinsP}, {"EingangStg", txtEingangStg}, {"EingangPal", txtEingangPal}, {"EingangFaller", txtEingangFaller}, {"EingangKarton", txtEingangKarton},
            {"AusgangBins", txtAusgangBins}, {"AusgangBinsP", txtAusgangBinsP}, {"AusgangStg", txtAusgangStg}, {"AusgangPal", txtAusgangPal}, {"AusgangFaller", txtAusgangFaller}, {"AusgangKarton", txtAusgangKarton},
            {"SaldoBins", txtSaldoBins}, {"SaldoBinsP", txtSaldoBinsP}, {"SaldoStg", txtSaldoStg}, {"SaldoPal", txtSaldoPal}, {"SaldoFaller", txtSaldoFaller}, {"SaldoKarton", txtSaldoKarton}}
    End Function

    ''' <summary>
    ''' A command on conn with the note code and, for iJahr other than 0, the year as parameters.
    ''' </summary>
    Private Function LieferscheinCommand(ByVal sql As String, ByVal sCode As String, ByVal iJahr As Integer) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sql
        ' Len of Nothing is 0, so the size is at least 1 and Nothing is sent as "". The SQL must
        ' contain one ? when iJahr is 0 and two otherwise, with the code first.
        cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sCode)), If(sCode, "")))
        If iJahr <> 0 Then cmd.Parameters.Append(cmd.CreateParameter("Wirtschaftsjahr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, iJahr))
        Return cmd
    End Function

    ''' <summary>
    ''' Shows the auction delivery note sCode with its field sections (grdWiesen: code, section,
    ''' area, share in percent) and its sales rows (grdErloese: code, size, packing). The sTag baselines take the loaded values, so Isedited sees no
    ''' change until the user edits.
    ''' </summary>
    Private Sub LoadLieferschein(ByVal sCode As String)
        Dim rs As New ADODB.Recordset
        Dim feld As KeyValuePair(Of String, TextBox)
        Dim nJahr As Integer = nWirtschaftsJahr
        Dim nRow As Integer = 1
        Dim myItem As mytxtItem

        ' Clearing first means an unknown code shows an empty note. lbllieferscheincode is set
        ' only when the note is found.
        clearfields()
        rs.Open(LieferscheinCommand("SELECT * FROM Versteigerung WHERE Code = ?", sCode, 0), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            lbllieferscheincode.Text = sCode
            ' The stored year, not nWirtschaftsJahr, selects the child rows below. If the note is
            ' not found, nWirtschaftsJahr stays in use.
            nJahr = CInt(IstNullN(rs.Fields("Wirtschaftsjahr").Value))
            ' The baseline comes from the item FindInCombo actually selected, so it equals what
            ' Isedited reads later.
            FindInCombo(cboBetrieb, IstNull(rs.Fields("BetriebsCode").Value))
            If cboBetrieb.SelectedIndex > 0 Then
                myItem = cboBetrieb.SelectedItem
                sTagBetrieb = myItem.mysData
            End If
            FindInCombo(cboQualitaet, IstNull(rs.Fields("Qualitaet").Value))
            If cboQualitaet.SelectedIndex > 0 Then
                myItem = cboQualitaet.SelectedItem
                sTagQualitaet = myItem.mysData
            End If
            dtLieferscheindatum.Value = CDate(IstNullD(rs.Fields("Lieferscheindatum").Value))
            dtSv.Value = CDate(IstNullD(rs.Fields("SvDatum").Value))
            dtEingang.Value = CDate(IstNullD(rs.Fields("EingangDatum").Value))
            dtAusgang.Value = CDate(IstNullD(rs.Fields("AusgangDatum").Value))
            dtSaldo.Value = CDate(IstNullD(rs.Fields("SaldoDatum").Value))
            ' Baselines are read from the pickers after they were set, through the same IstNullD
            ' that Isedited uses.
            sTagLieferDate = IstNullD(dtLieferscheindatum.Value)
            sTagSvDate = IstNullD(dtSv.Value)
            sTagEingangDate = IstNullD(dtEingang.Value)
            sTagAusgangDate = IstNullD(dtAusgang.Value)
            sTagSaldoDate = IstNullD(dtSaldo.Value)
            ' Indexing rs.Fields by a map key raises an ADO error if that key is not a column of
            ' Versteigerung.
            For Each feld In Lieferscheinfelder(False)
                SetText(feld.Value, IstNull(rs.Fields(feld.Key).Value))
            Next
            For Each feld In Lieferscheinfelder(True)
                SetText(feld.Value, IstNull(rs.Fields(feld.Key).Value))
            Next
        End If
        rs.Close()

        rs.Open(LieferscheinCommand("SELECT * FROM VersteigerungWiesenabschnitte WHERE Code = ? AND Wirtschaftsjahr = ?", sCode, nJahr), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rs.EOF
            grdWiesen.AddItem("")
            grdWiesen(nRow, 0) = IstNull(rs.Fields("Code").Value)
            grdWiesen(nRow, 1) = IstNull(rs.Fields("WiesenabschnittCode").Value)
            grdWiesen(nRow, 2) = IstNullN(rs.Fields("Flaeche").Value)
            grdWiesen(nRow, 3) = IstNullN(rs.Fields("Aufteilung").Value)
            ' Each loaded section gets the delete icon in column 4.
            AddDelPic(grdWiesen, nRow, 4)
            nRow = nRow + 1
            rs.MoveNext()
        Loop
        rs.Close()

        rs.Open(LieferscheinCommand("SELECT * FROM VersteigerungErloese WHERE Code = ? AND Wirtschaftsjahr = ?", sCode, nJahr), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rs.EOF
            ' Each record goes into the current last row, which is the empty row clearfields
            ' added, and NeueErloeszeile then appends a new empty row. Example: with the header
            ' and one empty row, Rows.Count is 2, so the first record lands in row 1 and the next
            ' in row 2. A record whose Groesse and Verpackung are both empty adds no row, so the
            ' next record is written into the same row.
            nRow = grdErloese.Rows.Count - 1
            grdErloese(nRow, 0) = IstNull(rs.Fields("Code").Value)
            grdErloese(nRow, 1) = IstNull(rs.Fields("Groesse").Value)
            grdErloese(nRow, 2) = IstNull(rs.Fields("Verpackung").Value)
            NeueErloeszeile(nRow)
            rs.MoveNext()
        Loop
        rs.Close()
        ' Reset after all fields are filled, so the loaded note starts out unedited.
        bEdit = False
    End Sub

    ''' <summary>
    ''' Writes the shown note to Versteigerung, inserting it in the current year when its code is not
    ''' stored yet, and replaces its field sections and sales rows by the rows of grdWiesen and
    ''' grdErloese. Without a code nothing is written.
    ''' </summary>
    Private Sub SaveLieferschein()
        Dim rs As New ADODB.Recordset
        Dim feld As KeyValuePair(Of String, TextBox)
        Dim sCode As String = lbllieferscheincode.Text
        Dim nJahr As Integer
        Dim nRow As Integer
        Dim myItem As mytxtItem

        If sCode = "" Then Exit Sub
        ' The combo baselines are taken from the current selection, and the same values are stored
        ' below.
        sTagBetrieb = ""
        If cboBetrieb.SelectedIndex > 0 Then
            myItem = cboBetrieb.SelectedItem
            sTagBetrieb = myItem.mysData
        End If
        sTagQualitaet = ""
        If cboQualitaet.SelectedIndex > 0 Then
            myItem = cboQualitaet.SelectedItem
            sTagQualitaet = myItem.mysData
        End If

        ' The pessimistic lock lets this recordset take AddNew and Update.
        rs.Open(LieferscheinCommand("SELECT * FROM Versteigerung WHERE Code = ?", sCode, 0), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' EOF together with BOF means no row was found. A new note gets the shown code and the
        ' current year, while an existing note keeps its stored year.
        If rs.EOF And rs.BOF Then
            rs.AddNew()
            rs.Fields("Code").Value = sCode
            rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
        End If
        nJahr = CInt(IstNullN(rs.Fields("Wirtschaftsjahr").Value))
        rs.Fields("BetriebsCode").Value = sTagBetrieb
        rs.Fields("Qualitaet").Value = sTagQualitaet
        rs.Fields("Lieferscheindatum").Value = dtLieferscheindatum.Value.Date
        rs.Fields("SvDatum").Value = dtSv.Value.Date
        rs.Fields("EingangDatum").Value = dtEingang.Value.Date
        rs.Fields("AusgangDatum").Value = dtAusgang.Value.Date
        rs.Fields("SaldoDatum").Value = dtSaldo.Value.Date
        For Each feld In Lieferscheinfelder(False)
            rs.Fields(feld.Key).Value = feld.Value.Text
            ' Passing each box its own text through SetText makes the saved text its new baseline.
            SetText(feld.Value, feld.Value.Text)
        Next
        For Each feld In Lieferscheinfelder(True)
            rs.Fields(feld.Key).Value = IstNullN(feld.Value.Text)
            SetText(feld.Value, feld.Value.Text)
        Next
        rs.Update()
        rs.Close()

        ' Child rows are replaced, not merged: all rows of this code and year are deleted, and
        ' then each grid row is added again.
        LieferscheinCommand("DELETE FROM VersteigerungWiesenabschnitte WHERE Code = ? AND Wirtschaftsjahr = ?", sCode, nJahr).Execute()
        rs.Open(LieferscheinCommand("SELECT * FROM VersteigerungWiesenabschnitte WHERE Code = ? AND Wirtschaftsjahr = ?", sCode, nJahr), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Row 0 is the header. Rows without a section in column 1 are skipped.
        For nRow = 1 To grdWiesen.Rows.Count - 1
            If IstNull(grdWiesen(nRow, 1)) <> "" Then
                rs.AddNew()
                rs.Fields("Code").Value = sCode
                rs.Fields("Wirtschaftsjahr").Value = nJahr
                rs.Fields("WiesenabschnittCode").Value = grdWiesen(nRow, 1)
                rs.Fields("Flaeche").Value = IstNullN(grdWiesen(nRow, 2))
                rs.Fields("Aufteilung").Value = IstNullN(grdWiesen(nRow, 3))
                rs.Update()
            End If
        Next
        rs.Close()

        LieferscheinCommand("DELETE FROM VersteigerungErloese WHERE Code = ? AND Wirtschaftsjahr = ?", sCode, nJahr).Execute()
        rs.Open(LieferscheinCommand("SELECT * FROM VersteigerungErloese WHERE Code = ? AND Wirtschaftsjahr = ?", sCode, nJahr), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        For nRow = 1 To grdErloese.Rows.Count - 1
            ' Rows with both size and packing empty, such as the trailing entry row, are skipped.
            ' Appending "" turns a Nothing cell into text.
            If IstNull(grdErloese(nRow, 1)) & IstNull(grdErloese(nRow, 2)) <> "" Then
                rs.AddNew()
                rs.Fields("Code").Value = sCode
                rs.Fields("Wirtschaftsjahr").Value = nJahr
                rs.Fields("Groesse").Value = IstNull(grdErloese(nRow, 1)) & ""
                rs.Fields("Verpackung").Value = IstNull(grdErloese(nRow, 2)) & ""
                rs.Update()
            End If
        Next
        rs.Close()

        ' Date baselines follow the saved values and go through IstNullD, as in Isedited.
        sTagLieferDate = IstNullD(dtLieferscheindatum.Value)
        sTagSvDate = IstNullD(dtSv.Value)
        sTagEingangDate = IstNullD(dtEingang.Value)
        sTagAusgangDate = IstNullD(dtAusgang.Value)
        sTagSaldoDate = IstNullD(dtSaldo.Value)
        bEdit = False
    End Sub

    ''' <summary>
    ''' A filled last row of grdErloese gets its delete icon (column 3) and a new empty row below.
    ''' </summary>
    Private Sub NeueErloeszeile(ByVal nRow As Integer)
        ' VB's And evaluates both sides. The check passes only for the last row when it holds a
        ' size or a packing. Example: with Rows.Count 3, row 1 is not the last row, so nothing
        ' happens.
        If nRow = grdErloese.Rows.Count - 1 And IstNull(grdErloese(nRow, 1)) & IstNull(grdErloese(nRow, 2)) <> "" Then
            AddDelPic(grdErloese, nRow, 3)
            grdErloese.AddItem("")
        End If
    End Sub

    ''' <summary>
    ''' Puts picDelete's image into one cell. Callers pass the icon column of their grid: 4 for
    ''' grdWiesen and 3 for grdErloese.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)

        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)

    End Sub

End Class
