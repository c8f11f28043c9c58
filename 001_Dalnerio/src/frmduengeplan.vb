' Maintains fertilizer plans based on soil analyses. Each plan is a Bodenanalyse row keyed by a
' GUID code and a Wirtschaftsjahr, and its fertilizer rows sit in Bodenanalysemittel under the
' same key. FindResults fills the result grid for the year in wnr, and choosing a row runs
' LoadBuchung, which fills the edit fields, the fertilizer grid and a snapshot of the loaded
' values in the stag fields. Isedited compares the controls with that snapshot and asks whether to
' save before any reload, new plan, row switch or close. SaveDuengeplan rewrites both tables,
' while preview, print and design hand the stored plan to the ListLabel component LL through an
' OleDb reader.
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports System.Collections.Specialized
Imports System.Data.OleDb
Imports evrilix.ListLabel13

Public Class frmduengeplan
    ''' <summary>
    ''' Marks changes the snapshot comparison cannot see, such as a new plan or a deleted grid row;
    ''' Isedited also sets it, and it is cleared only at the end of LoadBuchung and SaveDuengeplan.
    ''' </summary>
    Dim bEdit As Boolean = False
    ''' <summary>
    ''' Snapshot of the last loaded or saved selections, held as the mysData codes of the combo
    ''' items and empty when nothing is chosen; Isedited compares the current selections with these
    ''' to detect edits.
    ''' </summary>
    Dim staganlage As String = ""
    Dim stagbetrieb As String = ""
    Dim stagphosphat As String = ""
    Dim stagkalium As String = ""
    Dim stagmagnesium As String = ""
    Dim stagbor As String = ""
    Dim stagkarbonat As String = ""
    ''' <summary>
    ''' Snapshot of the plan date, compared in Isedited with DalnerioMod.IstNullD(dtDatum.Value);
    ''' Load and ClearFields set it from Now.Date together with the picker.
    ''' </summary>
    Dim sTagDate As String = ""
    ''' <summary>
    ''' Becomes "Nr" in Load when the einstellungen flag sortierungwiese is set; loadcbo then orders
    ''' the Anlage lists by grundstuecksnr instead of by name, so Load must read it before calling
    ''' loadcbo.
    ''' </summary>
    Dim sSort As String = ""
    ''' <summary>
    ''' Year used by every query and write on this form; only
    ''' cboWirtschaftsjahr_SelectedIndexChanged sets it, so a plan loaded under one year and saved
    ''' after the year is changed is written under the new year.
    ''' </summary>
    Dim wnr As Integer

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. Hof's becomes
    ''' Hof''s; string values built into SQL on this form go through it, while numeric parts such as
    ''' wnr are inserted directly.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Closing is cancelled when the save prompt is cancelled; the window position is stored in
    ''' either case, because SaveFormPos runs after the check.
    ''' </summary>
    Private Sub frmduengeplan_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Isedited() = False Then
            e.Cancel = True
        End If
        DalnerioMod.SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' Order matters here: sSort must be known before loadcbo builds the Anlage lists,
    ''' DisplayMember is set before items are added, and FindResults runs last because it reads the
    ''' filter combo that loadcbo fills.
    ''' </summary>
    Private Sub frmduengeplan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As New ADODB.Recordset
        Dim nYear As Integer

        ' Only the first row of einstellungen is read; with no row sSort stays empty and the lists
        ' sort by name.
        rs.Open("Select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            If CBool(DalnerioMod.IstNullB(rs.Fields("sortierungwiese").Value)) = True Then sSort = "Nr"
        End If
        rs.Close()

        DalnerioMod.LoadFormPos(Me)
        ' LL gets its licensing info here, before any preview, print or design call uses it.
        LL.LicensingInfo = "YOUR_LISTLABEL_LICENSING_INFO"

        dtDatum.Value = Now.Date
        sTagDate = Now.Date

        ' The edit panel stays disabled until LoadBuchung or cmdNew enables it.
        panmain.Enabled = False
        cboBetrieb.DisplayMember = "Text"
        cboAnlage.DisplayMember = "Text"
        cboFilterAnlagen.DisplayMember = "Text"

        ' Fixed reference table: rows 1 to 4 hold one nutrient each, column 0 its name and columns
        ' 1 to 5 descending ranges ending in 0; grdKarbonat below holds lime advice in the same
        ' layout over four columns.
        grdVersorgungsklassen(1, 0) = "Phosphat (P2O5)"
        grdVersorgungsklassen(1, 1) = "40-70"
        grdVersorgungsklassen(1, 2) = "20-40"
        grdVersorgungsklassen(1, 3) = "10-20"
        grdVersorgungsklassen(1, 4) = "0"
        grdVersorgungsklassen(1, 5) = "0"

        grdVersorgungsklassen(2, 0) = "Kalium (K2O)"
        grdVersorgungsklassen(2, 1) = "140-180"
        grdVersorgungsklassen(2, 2) = "100-140"
        grdVersorgungsklassen(2, 3) = "60-100"
        grdVersorgungsklassen(2, 4) = "20-60"
        grdVersorgungsklassen(2, 5) = "0"

        grdVersorgungsklassen(3, 0) = "Magnesium (MgO)"
        grdVersorgungsklassen(3, 1) = "50-70"
        grdVersorgungsklassen(3, 2) = "30-50"
        grdVersorgungsklassen(3, 3) = "20-30"
        grdVersorgungsklassen(3, 4) = "0-20"
        grdVersorgungsklassen(3, 5) = "0"

        grdVersorgungsklassen(4, 0) = "Bor (B)"
        grdVersorgungsklassen(4, 1) = "1,0-1,5"
        grdVersorgungsklassen(4, 2) = "0,7-1,0"
        grdVersorgungsklassen(4, 3) = "0,5-0,7"
        grdVersorgungsklassen(4, 4) = "0,3-0,4"
        grdVersorgungsklassen(4, 5) = "0"

        grdKarbonat(1, 0) = "Düngekalk (CaCO3)"
        grdKarbonat(1, 1) = "kalk.Düng. 10-15 dt/2-3 Jahre"
        grdKarbonat(1, 2) = "kalkhaltige Dünger bevorzug."
        grdKarbonat(1, 3) = "kein Düngekalk"
        grdKarbonat(1, 4) = "kein Düngekalk"


        cboPhosphat.DisplayMember = "Text"
        cboKalium.DisplayMember = "Text"
        cboBor.DisplayMember = "Text"
        cboMagnesium.DisplayMember = "Text"
        cboKarbonat.DisplayMember = "Text"

        ' Years 1997 to 2100 are offered; the Text assignment below then selects the year held in
        ' DalnerioMod.nWirtschaftsJahr.
        For nYear = 1997 To 2100
            cboWirtschaftsjahr.Items.Add(nYear)
        Next

        cboWirtschaftsjahr.Text = DalnerioMod.nWirtschaftsJahr

        loadcbo()

        loadgridcbo()

        FindResults()
    End Sub

    ''' <summary>
    ''' Refills grdresults with the plans of year wnr, optionally limited to the Anlage chosen in
    ''' cboFilterAnlagen, and loads the first hit into the edit fields. Isedited runs first, so
    ''' pending edits are offered for saving before the grid is replaced, and a cancelled prompt
    ''' stops the search.
    ''' </summary>
    Private Sub FindResults()
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        Dim stxt As mytxtItem
        Dim sRes As Integer = 1
        Dim sWiesenCode As String = ""
        '---------------------------------------------------
        If Isedited() = False Then
            Exit Sub
        End If

        ' Index 0 is the "all" entry loadcbo adds with an empty code, so only a higher index
        ' narrows the query to one Anlage code.
        If cboFilterAnlagen.SelectedIndex > 0 Then
            stxt = CType(cboFilterAnlagen.SelectedItem, mytxtItem)
            sWiesenCode = stxt.mysData
        Else
            sWiesenCode = ""
        End If

        ' Both queries inner join Wiesen, so a plan whose Anlage matches no Wiesen code is not
        ' listed; rows come sorted by date.
        If sWiesenCode <> "" Then
            sSQL = "SELECT Bodenanalyse.Code, Bodenanalyse.Nr, Bodenanalyse.Datum, Wiesen.Wiesenname, Bodenanalyse.Wirtschaftsjahr, Bodenanalyse.Anlage"
            sSQL = sSQL & " FROM (Wiesen INNER JOIN"
            sSQL = sSQL & " Bodenanalyse ON Wiesen.Code = Bodenanalyse.Anlage)"
            sSQL = sSQL & " WHERE (Bodenanalyse.Wirtschaftsjahr = " & wnr & ") AND (Bodenanalyse.Anlage = '" & SqlText(sWiesenCode) & "')"
            sSQL = sSQL & " ORDER BY Bodenanalyse.Datum"
        Else
            sSQL = "SELECT Bodenanalyse.Code, Bodenanalyse.Nr, Bodenanalyse.Datum, Wiesen.Wiesenname, Bodenanalyse.Wirtschaftsjahr"
            sSQL = sSQL & " FROM (Wiesen INNER JOIN"
            sSQL = sSQL & " Bodenanalyse ON Wiesen.Code = Bodenanalyse.Anlage)"
            sSQL = sSQL & " WHERE (Bodenanalyse.Wirtschaftsjahr = " & wnr & ") ORDER BY Bodenanalyse.Datum"
        End If

        ' Setting Rows.Count to 1 keeps only the header row, so data starts at row 1, which is why
        ' sRes begins at 1.
        grdresults.Rows.Count = 1
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdresults.AddItem("")
                grdresults(sRes, 0) = DalnerioMod.IstNull(rs.Fields("Code").Value)
                grdresults(sRes, 1) = DalnerioMod.IstNull(rs.Fields("nr").Value)
                grdresults(sRes, 2) = DalnerioMod.IstNull(rs.Fields("datum").Value)
                grdresults(sRes, 3) = DalnerioMod.IstNull(rs.Fields("wiesenname").Value)
                rs.MoveNext()
                sRes = sRes + 1
            Loop Until rs.EOF = True
            grdresults.Focus()

            ' The first listed plan is loaded at once; with no hits nothing is loaded and the edit
            ' fields keep their previous content.
            LoadBuchung(CStr(grdresults(1, 0)), wnr)
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Fills the edit area from the Bodenanalyse row with this code and year and the fertilizer
    ''' grid from its Bodenanalysemittel rows, then records the loaded values in the stag snapshot
    ''' and clears bEdit. ClearFields runs first, so a code with no header row leaves empty fields
    ''' but an enabled panel.
    ''' </summary>
    Private Sub LoadBuchung(ByVal sCode As String, ByVal nWnr As Integer)
        Dim rs As New ADODB.Recordset
        Dim sRes As Integer = 1
        Dim fFlaeche As Single = 0
        '--------------------------------------------------------------------
        ClearFields()
        panmain.Enabled = True
        rs.Open("Select * from bodenanalyse where code ='" & SqlText(sCode) & "' and wirtschaftsjahr = " & nWnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            dtDatum.Value = rs.Fields("datum").Value
            txtNr.Text = DalnerioMod.IstNull(rs.Fields("nr").Value)
            ' FindInCombo selects the entry for the stored code; the same codes go into the stag
            ' fields below, so they match what Isedited later reads from mysData when nothing was
            ' changed.
            DalnerioMod.FindInCombo(cboBetrieb, DalnerioMod.IstNull(rs.Fields("betriebcode").Value))
            DalnerioMod.FindInCombo(cboAnlage, DalnerioMod.IstNull(rs.Fields("anlage").Value))
            DalnerioMod.FindInCombo(cboPhosphat, DalnerioMod.IstNull(rs.Fields("phosphat").Value))
            DalnerioMod.FindInCombo(cboKalium, DalnerioMod.IstNull(rs.Fields("kalium").Value))
            DalnerioMod.FindInCombo(cboMagnesium, DalnerioMod.IstNull(rs.Fields("magnesium").Value))
            DalnerioMod.FindInCombo(cboBor, DalnerioMod.IstNull(rs.Fields("bor_B").Value))
            DalnerioMod.FindInCombo(cboKarbonat, DalnerioMod.IstNull(rs.Fields("karbonat").Value))
            txtBetriebsleiter.Text = DalnerioMod.IstNull(rs.Fields("betriebsleiter").Value)
            fFlaeche = DalnerioMod.IstNullN(rs.Fields("Flaeche").Value)
            ' The area is shown with two decimals and group separators in the current culture,
            ' e.g. 1234.5 becomes 1,234.50 in an English culture.
            txtflaeche.Text = Format$(fFlaeche, "N2")
            lblcode.Text = DalnerioMod.IstNull(rs.Fields("Code").Value)
            chkBruttoflaeche.Checked = DalnerioMod.IstNullB(rs.Fields("Bruttoflaeche").Value)
            ' From here on the snapshot is taken: each stag field gets the same database value the
            ' controls were just filled from.
            sTagDate = DalnerioMod.IstNullD(rs.Fields("datum").Value)
            staganlage = DalnerioMod.IstNull(rs.Fields("anlage").Value)
            ' txtNr and txtBetriebsleiter also go through DalnerioMod.SetText, the same call
            ' ClearFields and SaveDuengeplan make; Isedited checks these two boxes with
            ' DalnerioMod.TextChange rather than with a stag field.
            DalnerioMod.SetText(txtNr, DalnerioMod.IstNull(rs.Fields("nr").Value))
            DalnerioMod.SetText(txtBetriebsleiter, DalnerioMod.IstNull(rs.Fields("betriebsleiter").Value))
            stagbetrieb = DalnerioMod.IstNull(rs.Fields("betriebcode").Value)
            stagphosphat = DalnerioMod.IstNull(rs.Fields("phosphat").Value)
            stagkalium = DalnerioMod.IstNull(rs.Fields("kalium").Value)
            stagmagnesium = DalnerioMod.IstNull(rs.Fields("magnesium").Value)
            stagbor = DalnerioMod.IstNull(rs.Fields("bor_B").Value)
            stagkarbonat = DalnerioMod.IstNull(rs.Fields("karbonat").Value)
        End If
        rs.Close()
        ' ClearFields left one blank row 1. Each pass appends a row but writes into row sRes, so
        ' with three records rows 1 to 3 get the data and row 4, the last appended one, stays
        ' blank for new entries.
        rs.Open("SELECT * FROM bodenanalysemittel WHERE  code ='" & SqlText(sCode) & "' AND Wirtschaftsjahr = " & nWnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            sRes = 1
            Do
                grdduenger.AddItem("")
                grdduenger(sRes, 0) = DalnerioMod.IstNull(rs.Fields("code").Value)
                grdduenger(sRes, 1) = DalnerioMod.IstNull(rs.Fields("jahr").Value)
                grdduenger(sRes, 2) = DalnerioMod.IstNull(rs.Fields("zeitpunkt").Value)
                grdduenger(sRes, 3) = DalnerioMod.IstNull(rs.Fields("handelsname").Value)
                ' Column 4 holds the marker "B"; a click on it opens the nutrient dialog for the
                ' fertilizer in column 3.
                grdduenger(sRes, 4) = "B"
                grdduenger(sRes, 5) = DalnerioMod.IstNullN(rs.Fields("mengeha").Value)
                grdduenger(sRes, 6) = DalnerioMod.IstNullN(rs.Fields("mengeflaeche").Value)
                grdduenger(sRes, 7) = DalnerioMod.IstNull(rs.Fields("anmerkung").Value)
                grdduenger(sRes, 8) = DalnerioMod.IstNull(rs.Fields("erstelltvon").Value)
                grdduenger(sRes, 9) = DalnerioMod.IstNull(rs.Fields("erstelltam").Value)
                ' Column 10 carries the delete image that grdduenger_MouseClick reacts to.
                AddDelPic(grdduenger, sRes, 10)
                grdduenger(sRes, 11) = DalnerioMod.IstNull(rs.Fields("naehrstoffe").Value)
                sRes = sRes + 1
                rs.MoveNext()
            Loop Until rs.EOF = True
            ' The trailing blank row gets the delete image as well.
            AddDelPic(grdduenger, grdduenger.Rows.Count - 1, 10)
        End If
        rs.Close()

        ' Clearing bEdit after the load means only later changes count as edits.
        bEdit = False
    End Sub

    ''' <summary>
    ''' Gives three columns of grdduenger a DataMap, so their cells store a key and show its text:
    ''' column 3 the active fertilizer products of Mittelart 6 or 7 by Code, column 1 the years,
    ''' column 2 the season. Each map starts with an empty key so a cell can stay blank.
    ''' </summary>
    Public Sub loadgridcbo()
        Dim rs As New ADODB.Recordset
        Dim ldView As New ListDictionary
        Dim ldYear As New ListDictionary
        Dim ldHalt As New ListDictionary
        Dim Sqlstring As String = ""
        Dim nAktiv As Integer = 0
        Dim yRes As Integer

        ' With sAccess = 1 the filter value is True converted to Integer, which is -1; otherwise
        ' it is 1. The same rule recurs in loadcbo, cboAnlage_SelectedIndexChanged and
        ' DuengeplanNaehrstoffCalc.
        If sAccess = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If

        ldView.Add("", "")
        Sqlstring = "SELECT Code, Bezeichnung"
        Sqlstring = Sqlstring & " FROM Mittel"
        Sqlstring = Sqlstring & " WHERE aktiv = " & nAktiv & " AND (Mittelart = '6' OR Mittelart = '7')"
        Sqlstring = Sqlstring & " ORDER BY Bezeichnung"
        rs.Open(Sqlstring, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ldView.Add(rs.Fields("Code").Value, rs.Fields("Bezeichnung").Value)
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        ' SaveDuengeplan writes the key of column 3, the Mittel code, to handelsname and stops at
        ' the first row whose column 3 is empty.
        grdduenger.Cols(3).DataMap = ldView

        '-----------------------------------------------------------------------------
        ldYear.Add("", "")
        ' Years run from one before nWirtschaftsJahr to 2100, e.g. 2019 to 2100 when
        ' nWirtschaftsJahr is 2020.
        For yRes = nWirtschaftsJahr - 1 To 2100
            ldYear.Add(yRes, yRes)
        Next
        grdduenger.Cols(1).DataMap = ldYear

        '-----------------------------------------------------------------------------
        ldHalt.Add("", "")
        ' The keys "1" and "2" are what gets stored in zeitpunkt.
        ldHalt.Add("1", "Frühjahr")
        ldHalt.Add("2", "Herbst")
        grdduenger.Cols(2).DataMap = ldHalt
    End Sub

    ''' <summary>
    ''' Fills the selection combos with mytxtItem entries whose mysData holds the stored code. Each
    ''' combo gets an empty entry at index 0, which is why the readers of these combos treat only
    ''' SelectedIndex &gt; 0 as a choice and write an empty string otherwise.
    ''' </summary>
    Private Sub loadcbo()

        Dim rs As New ADODB.Recordset
        Dim Sqlstring As String = ""
        Dim nAktiv As Integer = 0
        Dim bW As Boolean
        '-----------------------------------------------------------------
        If sAccess = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If
        ' The filter list starts with the "all" entry and an empty code; FindResults treats index
        ' 0 as no filter.
        cboFilterAnlagen.Items.Clear()
        cboFilterAnlagen.Items.Add(New mytxtItem("<<< Alle Anlagen >>>", ""))
        cboFilterAnlagen.SelectedIndex = 0

        cboBetrieb.Items.Add(New mytxtItem("", ""))
        Sqlstring = "SELECT Code, Firma"
        Sqlstring = Sqlstring & " FROM Betriebe"
        Sqlstring = Sqlstring & " WHERE aktiv = " & nAktiv
        Sqlstring = Sqlstring & " ORDER BY Firma"
        rs.Open(Sqlstring, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboBetrieb.Items.Add(New mytxtItem(rs.Fields("firma").Value, rs.Fields("code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        cboAnlage.Items.Add(New mytxtItem("", ""))
        ' bW is True when sortierungwise was not set, ordering by name; otherwise the Anlage lists
        ' follow grundstuecksnr.
        bW = (sSort = "")
        If bW = True Then
            Sqlstring = "SELECT Code, Wiesenname"
            Sqlstring = Sqlstring & " FROM wiesen"
            Sqlstring = Sqlstring & " WHERE aktiv = " & nAktiv
            Sqlstring = Sqlstring & " ORDER BY wiesenname"
        Else
            Sqlstring = "SELECT Code, Wiesenname"
            Sqlstring = Sqlstring & " FROM wiesen"
            Sqlstring = Sqlstring & " WHERE aktiv = " & nAktiv
            Sqlstring = Sqlstring & " ORDER BY grundstuecksnr"
        End If

        rs.Open(Sqlstring, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' The same active Wiesen fill both the edit combo and the filter combo, in the
                ' same order.
                cboAnlage.Items.Add(New mytxtItem(rs.Fields("wiesenname").Value, rs.Fields("code").Value))
                cboFilterAnlagen.Items.Add(New mytxtItem(rs.Fields("wiesenname").Value, rs.Fields("code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        ' Nutrient classes are the fixed letters A to E, with display text and stored code equal.
        cboPhosphat.Items.Clear()
        cboPhosphat.Items.Add(New mytxtItem("", ""))
        cboPhosphat.Items.Add(New mytxtItem("A", "A"))
        cboPhosphat.Items.Add(New mytxtItem("B", "B"))
        cboPhosphat.Items.Add(New mytxtItem("C", "C"))
        cboPhosphat.Items.Add(New mytxtItem("D", "D"))
        cboPhosphat.Items.Add(New mytxtItem("E", "E"))

        cboKalium.Items.Clear()
        cboKalium.Items.Add(New mytxtItem("", ""))
        cboKalium.Items.Add(New mytxtItem("A", "A"))
        cboKalium.Items.Add(New mytxtItem("B", "B"))
        cboKalium.Items.Add(New mytxtItem("C", "C"))
        cboKalium.Items.Add(New mytxtItem("D", "D"))
        cboKalium.Items.Add(New mytxtItem("E", "E"))

        cboBor.Items.Clear()
        cboBor.Items.Add(New mytxtItem("", ""))
        cboBor.Items.Add(New mytxtItem("A", "A"))
        cboBor.Items.Add(New mytxtItem("B", "B"))
        cboBor.Items.Add(New mytxtItem("C", "C"))
        cboBor.Items.Add(New mytxtItem("D", "D"))
        cboBor.Items.Add(New mytxtItem("E", "E"))

        cboMagnesium.Items.Clear()
        cboMagnesium.Items.Add(New mytxtItem("", ""))
        cboMagnesium.Items.Add(New mytxtItem("A", "A"))
        cboMagnesium.Items.Add(New mytxtItem("B", "B"))
        cboMagnesium.Items.Add(New mytxtItem("C", "C"))
        cboMagnesium.Items.Add(New mytxtItem("D", "D"))
        cboMagnesium.Items.Add(New mytxtItem("E", "E"))

        ' Carbonate entries store their display text as the code, symbols included.
        cboKarbonat.Items.Clear()
        cboKarbonat.Items.Add(New mytxtItem("", ""))
        cboKarbonat.Items.Add(New mytxtItem("0", "0"))
        cboKarbonat.Items.Add(New mytxtItem("+<1%", "+<1%"))
        cboKarbonat.Items.Add(New mytxtItem("++>1-10%", "++>1-10%"))
        cboKarbonat.Items.Add(New mytxtItem("+++>10%", "+++>10%"))
    End Sub

    ''' <summary>
    ''' Resets the edit area to an empty plan and disables it; the snapshot is emptied along with
    ''' the controls. The fertilizer grid is cut to the header plus one blank row marked "B", the
    ''' layout LoadBuchung fills and SaveDuengeplan reads.
    ''' </summary>
    Private Sub ClearFields()
        panmain.Enabled = False
        staganlage = ""
        stagbetrieb = ""
        stagphosphat = ""
        stagkalium = ""
        stagmagnesium = ""
        stagbor = ""
        stagkarbonat = ""
        dtDatum.Value = Now.Date
        sTagDate = Now.Date
        DalnerioMod.SetText(txtNr, "")
        DalnerioMod.SetText(txtBetriebsleiter, "")
        txtflaeche.Text = ""
        cboBetrieb.SelectedIndex = -1
        cboAnlage.SelectedIndex = -1
        cboPhosphat.SelectedIndex = -1
        cboBor.SelectedIndex = -1
        cboMagnesium.SelectedIndex = -1
        cboKalium.SelectedIndex = -1
        cboKarbonat.SelectedIndex = -1
        '---------------------------------------------------------------------------------
        grdduenger.Rows.Count = 1
        grdduenger.AddItem("")
        AddDelPic(grdduenger, 1, 10)
        grdduenger(grdduenger.Row, 4) = "B"
    End Sub

    ''' <summary>
    ''' Puts picDelete's image into the given cell, marking it as a delete cell.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Int32, ByVal nCol As Int32)
        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)
    End Sub

    ''' <summary>
    ''' Registers the form in fForms once the designer has built the controls.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        fForms.Add("frmduengeplan", "frmduengeplan")
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts a new plan: pending edits are offered for saving first, then a fresh GUID becomes the
    ''' code so SaveDuengeplan adds a row instead of updating one. bEdit is set so that an untouched
    ''' new plan still triggers the save prompt.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        If Isedited() = False Then
            Exit Sub
        End If

        ClearFields()
        lblcode.Text = CreateGUID()
        bEdit = True
        panmain.Enabled = True
        ' Resets the caption, dropping the success suffix SaveDuengeplan appends.
        fDuengeplan.Text = "Düngeplan laut Bodenanalyse"
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        SaveDuengeplan()
    End Sub
    ''' <summary>
    ''' Writes the form in two steps: the Bodenanalyse row for lblcode and wnr is updated, or added
    ''' when missing, and then all Bodenanalysemittel rows for that key are deleted and rebuilt from
    ''' the grid. Afterwards the stag snapshot is taken from the controls and bEdit cleared, so
    ''' Isedited sees no change until the next edit.
    ''' </summary>
    Private Sub SaveDuengeplan()
        Dim rs As New ADODB.Recordset, rs2 As New ADODB.Recordset
        Dim nZeilenNr As Integer = 0
        Dim stxt As mytxtItem
        Dim sTxt1 As String = ""
        Dim dummy As Object
        Dim nmycnt As Integer
        ' A plan without a code gets a new GUID here, so a save never writes an empty code.
        If lblcode.Text = "" Then lblcode.Text = CreateGUID()

        rs.Open("Select * from bodenanalyse where code = '" & SqlText(lblcode.Text) & "' and wirtschaftsjahr =" & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' An empty result means the key is new; otherwise the found row is overwritten in place.
        If rs.EOF = True And rs.BOF = True Then
            rs.AddNew()
        End If
        rs.Fields("Code").Value = lblcode.Text
        rs.Fields("Wirtschaftsjahr").Value = wnr
        rs.Fields("datum").Value = dtDatum.Text
        rs.Fields("nr").Value = DalnerioMod.IstNull(txtNr.Text)
        rs.Fields("betriebsleiter").Value = DalnerioMod.IstNull(txtBetriebsleiter.Text)
        ' A blank area text saves 0; any other text is converted with CSng.
        rs.Fields("flaeche").Value = DalnerioMod.IstNullN(If(txtflaeche.Text.Trim() = "", 0, CSng(txtflaeche.Text)))

        ' Index 0 is the empty entry, so it and no selection (-1) both store an empty code; the
        ' same rule holds for each combo below.
        If cboBetrieb.SelectedIndex > 0 Then
            stxt = CType(cboBetrieb.SelectedItem, mytxtItem)
            rs.Fields("betriebcode").Value = stxt.mysData
        Else
            rs.Fields("betriebcode").Value = ""
        End If

        rs.Fields("Bruttoflaeche").Value = DalnerioMod.IstNullB(chkBruttoflaeche.Checked)

        If cboAnlage.SelectedIndex > 0 Then
            stxt = CType(cboAnlage.SelectedItem, mytxtItem)
            rs.Fields("anlage").Value = stxt.mysData
        Else
            rs.Fields("anlage").Value = ""
        End If

        If cboPhosphat.SelectedIndex > 0 Then
            stxt = CType(cboPhosphat.SelectedItem, mytxtItem)
            rs.Fields("phosphat").Value = stxt.mysData
        Else
            rs.Fields("phosphat").Value = ""
        End If

        If cboKalium.SelectedIndex > 0 Then
            stxt = CType(cboKalium.SelectedItem, mytxtItem)
            rs.Fields("kalium").Value = stxt.mysData
        Else
            rs.Fields("kalium").Value = ""
        End If

        If cboMagnesium.SelectedIndex > 0 Then
            stxt = CType(cboMagnesium.SelectedItem, mytxtItem)
            rs.Fields("magnesium").Value = stxt.mysData
        Else
            rs.Fields("magnesium").Value = ""
        End If

        If cboBor.SelectedIndex > 0 Then
            stxt = CType(cboBor.SelectedItem, mytxtItem)
            rs.Fields("bor_B").Value = stxt.mysData
        Else
            rs.Fields("bor_B").Value = ""
        End If

        If cboKarbonat.SelectedIndex > 0 Then
            stxt = CType(cboKarbonat.SelectedItem, mytxtItem)
            rs.Fields("karbonat").Value = stxt.mysData
        Else
            rs.Fields("karbonat").Value = ""
        End If
        rs.Update()
        rs.Close()

        ' Delete then insert means rows removed from the grid also leave the database; the delete
        ' must come first because the reinserted rows use the same code and year.
        conn.Execute("Delete from bodenanalysemittel where code = '" & SqlText(lblcode.Text) & "' and wirtschaftsjahr = " & wnr, dummy)
        rs.Open("Select * from bodenanalysemittel where wirtschaftsjahr = " & wnr & " and code ='" & SqlText(lblcode.Text) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        For nmycnt = 1 To grdduenger.Rows.Count - 1

            ' The first row without a product in column 3 ends the loop, so the trailing blank row
            ' is never saved, and neither is any row below a blank one.
            If grdduenger(nmycnt, 3) = "" Then
                Exit For
            End If
            rs.AddNew()

            rs.Fields("Code").Value = lblcode.Text
            rs.Fields("Wirtschaftsjahr").Value = wnr

            rs.Fields("jahr").Value = grdduenger(nmycnt, 1)
            rs.Fields("zeitpunkt").Value = grdduenger(nmycnt, 2)
            rs.Fields("handelsname").Value = grdduenger(nmycnt, 3)
            rs.Fields("mengeha").Value = grdduenger(nmycnt, 5)
            rs.Fields("mengeflaeche").Value = grdduenger(nmycnt, 6)
            rs.Fields("anmerkung").Value = grdduenger(nmycnt, 7)
            rs.Fields("erstelltvon").Value = grdduenger(nmycnt, 8)
            rs.Fields("erstelltam").Value = DalnerioMod.IstNull(grdduenger(nmycnt, 9))
            rs.Fields("naehrstoffe").Value = grdduenger(nmycnt, 11)

            ' Zeile stores the grid position as at least two digits: row 3 becomes "03", row 12
            ' stays "12", row 105 stays "105".
            sTxt1 = CStr(nmycnt)
            If sTxt1.Length <= 1 Then
                rs.Fields("Zeile").Value = "0" & sTxt1
            Else
                rs.Fields("Zeile").Value = sTxt1
            End If
            rs.Update()
        Next nmycnt
        rs.Close()

        ' The snapshot is refreshed with the same SelectedIndex > 0 rule Isedited uses, so an
        ' unchanged form compares equal right after saving.
        If cboAnlage.SelectedIndex > 0 Then
            stxt = CType(cboAnlage.SelectedItem, mytxtItem)
            staganlage = stxt.mysData
        Else
            staganlage = ""
        End If
        If cboBetrieb.SelectedIndex > 0 Then
            stxt = CType(cboBetrieb.SelectedItem, mytxtItem)
            stagbetrieb = stxt.mysData
        Else
            stagbetrieb = ""
        End If

        If cboPhosphat.SelectedIndex > 0 Then
            stxt = CType(cboPhosphat.SelectedItem, mytxtItem)
            stagphosphat = stxt.mysData
        Else
            stagphosphat = ""
        End If
        If cboKalium.SelectedIndex > 0 Then
            stxt = CType(cboKalium.SelectedItem, mytxtItem)
            stagkalium = stxt.mysData
        Else
            stagkalium = ""
        End If
        If cboMagnesium.SelectedIndex > 0 Then
            stxt = CType(cboMagnesium.SelectedItem, mytxtItem)
            stagmagnesium = stxt.mysData
        Else
            stagmagnesium = ""
        End If
        If cboBor.SelectedIndex > 0 Then
            stxt = CType(cboBor.SelectedItem, mytxtItem)
            stagbor = stxt.mysData
        Else
            stagbor = ""
        End If
        If cboKarbonat.SelectedIndex > 0 Then
            stxt = CType(cboKarbonat.SelectedItem, mytxtItem)
            stagkarbonat = stxt.mysData
        Else
            stagkarbonat = ""
        End If
        sTagDate = DalnerioMod.IstNullD(dtDatum.Value)

        ' Re-applying the current text through SetText pairs with the TextChange checks in
        ' Isedited, as in LoadBuchung.
        DalnerioMod.SetText(txtNr, txtNr.Text)
        DalnerioMod.SetText(txtBetriebsleiter, txtBetriebsleiter.Text)

        bEdit = False
        fDuengeplan.Text = "Düngeplan laut Bodenanalyse - Speichern erfolgreich"
    End Sub

    Private Sub cmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        FindResults()
    End Sub

    ''' <summary>
    ''' Fills the manager name from the Betriebe row for the chosen code as first name, a space,
    ''' then last name; the empty entry clears the box instead.
    ''' </summary>
    Private Sub cboBetrieb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBetrieb.SelectedIndexChanged
        Dim rs As New ADODB.Recordset()
        Dim staysd As String = ""
        Dim stx As mytxtItem
        If cboBetrieb.SelectedIndex > 0 Then
            stx = CType(cboBetrieb.SelectedItem, mytxtItem)
            staysd = stx.mysData
        Else
            staysd = ""
            txtBetriebsleiter.Text = ""
            Exit Sub
        End If
        rs.Open("select * from betriebe where code ='" & SqlText(staysd) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            staysd = rs.Fields("betriebsleiter_vorname").Value & " " & rs.Fields("Betriebsleiter_nachname").Value
            rs.Close()
        Else
            rs.Close()
        End If
        txtBetriebsleiter.Text = staysd
    End Sub

    ''' <summary>
    ''' Decides whether leaving the current plan may go on, returning True to proceed and False to
    ''' stay. It reads the current selections and date, sets bEdit when any differs from the stag
    ''' snapshot or when a text box reports a change, and only then asks the user. Yes saves first
    ''' and No discards; both return True.
    ''' </summary>
    Private Function Isedited() As Boolean

        Dim satnAnlage As String = ""
        Dim satnBetrieb As String = ""
        Dim satnPhosphat As String = ""
        Dim satnKalium As String
        Dim satnMagnesium As String
        Dim satnBor As String
        Dim satnKarbonat As String
        Dim satnDate As String

        Dim stx As mytxtItem
        '-------------------------------------------------------
        satnKalium = ""
        satnMagnesium = ""
        satnBor = ""
        satnKarbonat = ""
        satnDate = ""

        If cboAnlage.SelectedIndex > 0 Then
            stx = CType(cboAnlage.SelectedItem, mytxtItem)
            satnAnlage = stx.mysData
        End If
        If cboBetrieb.SelectedIndex > 0 Then
            stx = CType(cboBetrieb.SelectedItem, mytxtItem)
            satnBetrieb = stx.mysData
        End If
        If cboPhosphat.SelectedIndex > 0 Then
            stx = CType(cboPhosphat.SelectedItem, mytxtItem)
            satnPhosphat = stx.mysData
        End If
        If cboKalium.SelectedIndex > 0 Then
            stx = CType(cboKalium.SelectedItem, mytxtItem)
            satnKalium = stx.mysData
        End If
        If cboMagnesium.SelectedIndex > 0 Then
            stx = CType(cboMagnesium.SelectedItem, mytxtItem)
            satnMagnesium = stx.mysData
        End If
        If cboBor.SelectedIndex > 0 Then
            stx = CType(cboBor.SelectedItem, mytxtItem)
            satnBor = stx.mysData
        End If
        If cboKarbonat.SelectedIndex > 0 Then
            stx = CType(cboKarbonat.SelectedItem, mytxtItem)
            satnKarbonat = stx.mysData
        End If
        satnDate = DalnerioMod.IstNullD(dtDatum.Value)

        If DalnerioMod.TextChange(txtNr) = True Then bEdit = True
        If DalnerioMod.TextChange(txtBetriebsleiter) = True Then bEdit = True
        ' Each comparison only sets bEdit and never clears it, so a flag set by cmdNew or a
        ' deleted grid row survives even when every value matches.
        If staganlage <> satnAnlage Then bEdit = True
        If stagbetrieb <> satnBetrieb Then bEdit = True
        If stagphosphat <> satnPhosphat Then bEdit = True
        If stagkalium <> satnKalium Then bEdit = True
        If stagmagnesium <> satnMagnesium Then bEdit = True
        If stagbor <> satnBor Then bEdit = True
        If stagkarbonat <> satnKarbonat Then bEdit = True
        If sTagDate <> satnDate Then bEdit = True

        If bEdit = True Then
            ' AbortRetryIgnore (2) plus OkCancel (1) gives 3, the YesNoCancel button set, combined
            ' with Question. Cancel matches no Case, so the function ends without Return and
            ' yields False, the Boolean default, which callers treat as staying.
            Select Case MsgBox("Wollen Sie die Änderungen speichern?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Speichern....")
                Case MsgBoxResult.Yes
                    SaveDuengeplan()
                    Return True
                Case MsgBoxResult.No
                    Return True
                Case MsgBoxResult.Abort
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Shows the area of the chosen Anlage in txtflaeche. With chkBruttoflaeche checked it takes
    ''' gesamtflaeche from Wiesen; otherwise it sums Flaeche over the active Wiesenabschnitte of
    ''' that Anlage. No matching row gives 0, e.g. an Anlage without active sections shows 0.00.
    ''' </summary>
    Private Sub cboAnlage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAnlage.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        Dim staysd As String = ""
        Dim stx As mytxtItem
        Dim sSql As String = ""
        Dim nAktiv As Integer = 0

        If sAccess = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If

        If cboAnlage.SelectedIndex > 0 Then
            stx = CType(cboAnlage.SelectedItem, mytxtItem)
            staysd = stx.mysData
        Else
            staysd = ""
            txtflaeche.Text = ""
            Exit Sub
        End If

        If chkBruttoflaeche.Checked = True Then
            sSql = "SELECT code, gesamtflaeche as Gesamtnettoflaeche"
            sSql = sSql & " FROM wiesen where (code = '" & SqlText(staysd) & "')"
        Else
            sSql = "SELECT WiesenCode, SUM(Flaeche) AS Gesamtnettoflaeche"
            sSql = sSql & " FROM Wiesenabschnitte where aktiv = " & nAktiv
            sSql = sSql & " GROUP BY WiesenCode HAVING (WiesenCode = '" & SqlText(staysd) & "')"
        End If
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            staysd = DalnerioMod.IstNullN(rs.Fields("Gesamtnettoflaeche").Value)
            rs.Close()
        Else
            staysd = "0"
            rs.Close()
        End If
        ' The area goes through Single and is shown with two decimals; grdduenger_AfterEdit reads
        ' this text back as the area for its conversions.
        txtflaeche.Text = Format$(CType(staysd, Single), "N2")
    End Sub

    ''' <summary>
    ''' Loads the plan in the newly selected row; row 0 is the header and is skipped.
    ''' </summary>
    Private Sub grdresults_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdresults.AfterRowColChange
        If grdresults.Row > 0 Then
            LoadBuchung(CStr(grdresults(grdresults.Row, 0)), wnr)
        End If
    End Sub

    ''' <summary>
    ''' Removes the fertilizer rows first and then the header row for lblcode and wnr, clears the
    ''' form and rebuilds the result list; the Isedited call inside FindResults then compares
    ''' against the cleared snapshot.
    ''' </summary>
    Private Sub cmdDelPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelPlan.Click
        If MsgBox("Wollen Sie den Düngeplan wirklich löschen ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Düngeplan löschen") = MsgBoxResult.Ok Then
            conn.Execute("Delete from bodenanalysemittel where wirtschaftsjahr = " & wnr & " and code = '" & SqlText(lblcode.Text) & "'")
            conn.Execute("Delete from bodenanalyse where wirtschaftsjahr = " & wnr & " and code = '" & SqlText(lblcode.Text) & "'")
            ClearFields()
            FindResults()
            fDuengeplan.Text = "Düngeplan laut Bodenanalyse"
        End If
    End Sub

    ''' <summary>
    ''' Runs before the selection moves: if the user cancels the save prompt, the move is cancelled
    ''' and AfterRowColChange does not reload.
    ''' </summary>
    Private Sub grdresults_BeforeRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdresults.BeforeRowColChange

        If Isedited() = False Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Shows the plan in a print preview. The report file depends on the Verband of the farm's
    ''' marketing partner, read through dwlVermarktungsbetriebe; a farm without a matching partner
    ''' row gets the same message as one with an empty Verband. cmdPrint_Click and cmdDesign_Click
    ''' follow the same steps with print or design instead.
    ''' </summary>
    Private Sub cmdPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        Dim stxt As mytxtItem
        Dim bcode As String = ""
        Dim sSQL As String = ""
        Dim rs As New ADODB.Recordset
        Dim cCode As String
        Dim bVerband As String = ""

        ' SelectedItem is Nothing when nothing is chosen, and the empty entry has an empty code;
        ' both cases end here.
        stxt = CType(cboBetrieb.SelectedItem, mytxtItem)
        If stxt IsNot Nothing Then bcode = stxt.mysData
        If bcode = "" Then
            MsgBox("Sie haben keinen Betrieb ausgewählt", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub
        End If

        sSQL = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Code = '" & SqlText(bcode) & "')"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            bVerband = DalnerioMod.IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()

        ' The report reads the plan with this code from the database, so it shows the last saved
        ' state, not unsaved edits.
        cCode = lblcode.Text

        Dim rdr As OleDbDataReader = Nothing
        Try
            ' The data binding is set after the Verband check and only for a known report, so no
            ' reader is opened when no report is shown.
            If bVerband = "" Then
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", MsgBoxStyle.Information, "Betrieb")
                cboBetrieb.Focus()
                Exit Sub
            End If
            If bVerband = "GARVIVO" Or bVerband = "VOG" Then rdr = InitDataReader(cCode) : LL.SetDataBinding(rdr)

            ' Only "GARVIVO" and "VOG" choose a report. Any other non-empty Verband does nothing and
            ' shows no message. Print and Design follow the same rule.
            If bVerband = "GARVIVO" Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\Duengeplan_GARVIVO.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
            ElseIf bVerband = "VOG" Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\Duengeplan_VOG.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")

            End If
        Catch exc As evrilix.ListLabel13.ListLabelException
            MessageBox.Show(("Information: " + (exc.Message + vbCrLf)), "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Exit Sub inside Try still passes through Finally; closing the reader also closes its
            ' OleDb connection.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report data for one plan and returns an open OleDbDataReader. An ADODB probe
    ''' first runs the full query joining Bodenanalyse with Wiesen, Betriebe, its fertilizer rows
    ''' and Mittel; when that yields nothing, for example for a plan without fertilizer rows, the
    ''' text falls back to the plan header alone. The chosen text then runs again over a new OleDb
    ''' connection.
    ''' </summary>
    Private Function InitDataReader(ByVal sCode As String) As OleDbDataReader
        Dim connstr As String = ""
        Dim DBconnection As OleDbConnection
        Dim stSQL As String = ""
        Dim DBcommand As OleDbCommand
        Dim rs As New ADODB.Recordset
        '--------------------------------------------------
        stSQL = "SELECT Wiesen.Wiesenname, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, Betriebe.Betriebsleiter_vorname, Betriebe.Betriebsleiter_nachname,"
        stSQL = stSQL & " Bodenanalyse.Wirtschaftsjahr, Bodenanalyse.Nr, Bodenanalyse.Flaeche, Bodenanalyse.Datum, Bodenanalyse.Phosphat, Bodenanalyse.Kalium,"
        stSQL = stSQL & " Bodenanalyse.magnesium, Bodenanalyse.Bor_B, Bodenanalyse.Karbonat, Bodenanalyse.Code, BodenanalyseMittel.Jahr,"
        stSQL = stSQL & " BodenanalyseMittel.Zeitpunkt, BodenanalyseMittel.Mengeha, BodenanalyseMittel.MengeFlaeche, BodenanalyseMittel.naehrstoffe, BodenanalyseMittel.Anmerkung,"
        stSQL = stSQL & " BodenanalyseMittel.Erstelltvon, BodenanalyseMittel.Erstelltam, Mittel.Bezeichnung AS Handelsname"
        stSQL = stSQL & " FROM ((((Wiesen INNER JOIN"
        stSQL = stSQL & " Bodenanalyse ON Wiesen.Code = Bodenanalyse.Anlage) INNER JOIN"
        stSQL = stSQL & " Betriebe ON Bodenanalyse.Betriebcode = Betriebe.Code) INNER JOIN"
        ' Fertilizer rows join on both code and year, the same key SaveDuengeplan writes.
        stSQL = stSQL & " BodenanalyseMittel ON Bodenanalyse.Code = BodenanalyseMittel.Code AND Bodenanalyse.Wirtschaftsjahr = BodenanalyseMittel.Wirtschaftsjahr)"
        stSQL = stSQL & " INNER Join Mittel ON BodenanalyseMittel.Handelsname = Mittel.Code)"
        stSQL = stSQL & " WHERE (Bodenanalyse.Code = '" & SqlText(sCode) & "') AND (Bodenanalyse.Wirtschaftsjahr = " & wnr & ") order by bodenanalysemittel.erstelltam"

        rs.Open(stSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = True And rs.BOF = True Then
            stSQL = "SELECT Wiesen.Wiesenname, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, Betriebe.Betriebsleiter_vorname, Betriebe.Betriebsleiter_nachname,"
            stSQL = stSQL & " Bodenanalyse.Wirtschaftsjahr, Bodenanalyse.Nr, Bodenanalyse.Flaeche, Bodenanalyse.Datum, Bodenanalyse.Phosphat, Bodenanalyse.Kalium,"
            stSQL = stSQL & " Bodenanalyse.magnesium, Bodenanalyse.Bor_B, Bodenanalyse.Karbonat, Bodenanalyse.Code"
            stSQL = stSQL & " FROM ((Wiesen INNER JOIN"
            stSQL = stSQL & " Bodenanalyse ON Wiesen.Code = Bodenanalyse.Anlage) INNER JOIN"
            stSQL = stSQL & " Betriebe ON Bodenanalyse.Betriebcode = Betriebe.Code)"
            stSQL = stSQL & " WHERE (Bodenanalyse.Code = '" & SqlText(sCode) & "') AND (Bodenanalyse.Wirtschaftsjahr = " & wnr & ")"
        End If

        rs.Close()
        '-------------------------------------------------------------
        connstr = ""
        ' With sAccess = 1 the reader reuses the connection string of the shared ADODB connection;
        ' otherwise it uses SQLConn.
        If sAccess = 1 Then
            connstr = conn.ConnectionString
        Else
            connstr = SQLConn
        End If

        DBconnection = New OleDbConnection(connstr)
        DBconnection.Open()
        DBcommand = New OleDbCommand(stSQL, DBconnection)
        ' CloseConnection ties the OleDb connection to the reader, so it closes when the caller
        ' closes the reader.
        Return DBcommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' Same steps as cmdPreview_Click, but LL.Print runs in LlPrintMode.Normal instead of Preview.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim stxt As mytxtItem
        Dim bcode As String = ""
        Dim sSQL As String = ""
        Dim rs As New ADODB.Recordset
        Dim cCode As String
        Dim bVerband As String = ""

        stxt = CType(cboBetrieb.SelectedItem, mytxtItem)
        If stxt IsNot Nothing Then bcode = stxt.mysData
        If bcode = "" Then
            MsgBox("Sie haben keinen Betrieb ausgewählt", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub
        End If

        sSQL = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Code = '" & SqlText(bcode) & "')"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            bVerband = DalnerioMod.IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()

        cCode = lblcode.Text

        Dim rdr As OleDbDataReader = Nothing
        Try
            If bVerband = "" Then
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", MsgBoxStyle.Information, "Betrieb")
                cboBetrieb.Focus()
                Exit Sub
            End If
            ' Only the two known Verband values open a reader; any other value leaves rdr Nothing
            ' and no report is started.
            If bVerband = "GARVIVO" Or bVerband = "VOG" Then rdr = InitDataReader(cCode) : LL.SetDataBinding(rdr)

            If bVerband = "GARVIVO" Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\Duengeplan_GARVIVO.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
            ElseIf bVerband = "VOG" Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\Duengeplan_VOG.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Wartungsplan", True, "")
            End If
        Catch exc As evrilix.ListLabel13.ListLabelException
            MessageBox.Show(("Information: " + (exc.Message + vbCrLf)), "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on the filter label toggles the visibility of the design button.
    ''' </summary>
    Private Sub lblFilterAnlagen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFilterAnlagen.DoubleClick
        If cmdDesign.Visible = True Then
            cmdDesign.Visible = False
        Else
            cmdDesign.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the report designer for the Verband's report file with the plan's data bound, after
    ''' the same farm and Verband checks as preview and print.
    ''' </summary>
    Private Sub cmdDesign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDesign.Click
        Dim stxt As mytxtItem
        Dim bcode As String = ""
        Dim sSQL As String = ""
        Dim rs As New ADODB.Recordset
        Dim cCode As String
        Dim bVerband As String = ""

        stxt = CType(cboBetrieb.SelectedItem, mytxtItem)
        If stxt IsNot Nothing Then bcode = stxt.mysData
        If bcode = "" Then
            MsgBox("Sie haben keinen Betrieb ausgewählt", MsgBoxStyle.Critical, "Betrieb auswählen")
            Exit Sub
        End If

        sSQL = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Code = '" & SqlText(bcode) & "')"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            bVerband = DalnerioMod.IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()

        cCode = lblcode.Text

        Dim rdr As OleDbDataReader = Nothing
        Try
            If bVerband = "" Then
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", MsgBoxStyle.Information, "Betrieb")
                cboBetrieb.Focus()
                Exit Sub
            End If
            If bVerband = "GARVIVO" Or bVerband = "VOG" Then rdr = InitDataReader(cCode) : LL.SetDataBinding(rdr)

            If bVerband = "GARVIVO" Then
                LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\Duengeplan_GARVIVO.lst", False)
            ElseIf bVerband = "VOG" Then
                LL.Design(0, Me.Handle, "", LlProject.List, sAppPath & "\reports\Duengeplan_VOG.lst", False)
            End If
        Catch exc As evrilix.ListLabel13.ListLabelException
            MessageBox.Show(("Information: " + (exc.Message + vbCrLf)), "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Defines the report variables for the plan in lblcode and wnr when LL starts a page. The full
    ''' join is tried first; if it returns nothing, the header-only query is used, the fertilizer
    ''' variables are declared empty and Komplett becomes False.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage
        Dim bKomplett As Boolean
        Dim rs As New ADODB.Recordset
        Dim sSql As String = ""
        Dim sCode As String = lblcode.Text
        Dim iIndex As Integer = 0
        bKomplett = True
        '----------------ListLabel-------------------
        sSql = "SELECT Wiesen.Wiesenname, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, Betriebe.Betriebsleiter_vorname, Betriebe.Betriebsleiter_nachname,"
        sSql = sSql & " Bodenanalyse.Wirtschaftsjahr, Bodenanalyse.Nr, Bodenanalyse.Flaeche, Bodenanalyse.Datum, Bodenanalyse.Phosphat, Bodenanalyse.Kalium,"
        sSql = sSql & " Bodenanalyse.magnesium, Bodenanalyse.Bor_B, Bodenanalyse.Karbonat, Bodenanalyse.Code, BodenanalyseMittel.Jahr,"
        sSql = sSql & " BodenanalyseMittel.Zeitpunkt, BodenanalyseMittel.Mengeha, BodenanalyseMittel.MengeFlaeche, BodenanalyseMittel.Anmerkung,"
        sSql = sSql & " BodenanalyseMittel.Erstelltvon, BodenanalyseMittel.Erstelltam, Mittel.Bezeichnung AS Handelsname"
        sSql = sSql & " FROM ((((Wiesen INNER JOIN"
        sSql = sSql & " Bodenanalyse ON Wiesen.Code = Bodenanalyse.Anlage) INNER JOIN"
        sSql = sSql & " Betriebe ON Bodenanalyse.Betriebcode = Betriebe.Code) INNER JOIN"
        sSql = sSql & " BodenanalyseMittel ON Bodenanalyse.Code = BodenanalyseMittel.Code AND Bodenanalyse.Wirtschaftsjahr = BodenanalyseMittel.Wirtschaftsjahr)"
        sSql = sSql & " INNER Join Mittel ON BodenanalyseMittel.Handelsname = Mittel.Code)"
        sSql = sSql & " WHERE (Bodenanalyse.Code = '" & SqlText(sCode) & "') AND (Bodenanalyse.Wirtschaftsjahr = " & wnr & ")"
        ' This first opening only tests for rows; the recordset is closed and the chosen text
        ' opened again below.
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rs.EOF = True And rs.BOF = True Then
            sSql = "SELECT Wiesen.Wiesenname, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, Betriebe.Betriebsleiter_vorname, Betriebe.Betriebsleiter_nachname,"
            sSql = sSql & " Bodenanalyse.Wirtschaftsjahr, Bodenanalyse.Nr, Bodenanalyse.Flaeche, Bodenanalyse.Datum, Bodenanalyse.Phosphat, Bodenanalyse.Kalium,"
            sSql = sSql & " Bodenanalyse.magnesium, Bodenanalyse.Bor_B, Bodenanalyse.Karbonat, Bodenanalyse.Code"
            sSql = sSql & " FROM ((Wiesen INNER JOIN"
            sSql = sSql & " Bodenanalyse ON Wiesen.Code = Bodenanalyse.Anlage) INNER JOIN"
            sSql = sSql & " Betriebe ON Bodenanalyse.Betriebcode = Betriebe.Code)"
            sSql = sSql & " WHERE (Bodenanalyse.Code = '" & SqlText(sCode) & "') AND (Bodenanalyse.Wirtschaftsjahr = " & wnr & ")"
            bKomplett = False

            LL.Variables.Add("jahr", "", LlFieldType.Text)
            LL.Variables.Add("zeitpunkt", "", LlFieldType.Text)
            LL.Variables.Add("Handelsname", "", LlFieldType.Text)
            LL.Variables.Add("mengeha", "", LlFieldType.Text)
            LL.Variables.Add("mengeflaeche", "", LlFieldType.Text)
            LL.Variables.Add("anmerkung", "", LlFieldType.Text)
            LL.Variables.Add("erstelltvon", "", LlFieldType.Text)
            LL.Variables.Add("erstelltam", "", LlFieldType.Text)
        End If

        rs.Close()

        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' Every field read here comes from Bodenanalyse, Wiesen or Betriebe, which the
                ' WHERE pins to one plan, so each joined row supplies the same values.
                ' Betriebsleiter is last name then first name here, the reverse of
                ' cboBetrieb_SelectedIndexChanged.
                LL.Variables.Add("Anlage", DalnerioMod.IstNull(rs.Fields("wiesenname").Value), LlFieldType.Text)
                ' Wirtschaftsjahr comes from wnr, not from the row.
                LL.Variables.Add("Wirtschaftsjahr", CStr(wnr), LlFieldType.Text)
                LL.Variables.Add("Datum", CStr(rs.Fields("Datum").Value), LlFieldType.Text)
                LL.Variables.Add("Nr", CStr(rs.Fields("Nr").Value), LlFieldType.Text)
                LL.Variables.Add("Betrieb", CStr(rs.Fields("Firma").Value), LlFieldType.Text)
                LL.Variables.Add("Betriebsleiter", CStr(rs.Fields("Betriebsleiter_nachname").Value & " " & rs.Fields("Betriebsleiter_vorname").Value), LlFieldType.Text)
                LL.Variables.Add("Flaeche", CStr(rs.Fields("flaeche").Value), LlFieldType.Text)
                LL.Variables.Add("Phosphat", CStr(rs.Fields("Phosphat").Value), LlFieldType.Text)
                LL.Variables.Add("Kalium", CStr(rs.Fields("Kalium").Value), LlFieldType.Text)
                LL.Variables.Add("Magnesium", CStr(rs.Fields("Magnesium").Value), LlFieldType.Text)
                LL.Variables.Add("Bor", CStr(rs.Fields("Bor_B").Value), LlFieldType.Text)
                LL.Variables.Add("Karbonat", CStr(rs.Fields("Karbonat").Value), LlFieldType.Text)
                ' Komplett is True only when the full query found rows.
                LL.Variables.Add("Komplett", CStr(bKomplett), LlFieldType.Boolean)
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Opens frmDiaDuengeplan modally; nothing is read back from it here.
    ''' </summary>
    Private Sub cmdVorschlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVorschlag.Click
        Dim Dia As frmDiaDuengeplan = New frmDiaDuengeplan
        Dia.ShowDialog()
    End Sub
    ''' <summary>
    ''' Builds a one-line nutrient summary for a fertilizer code from MittelNaehrstoffe, limited to
    ''' active products of Mittelart 6 or 7. Each row adds " / name - amount %", and Mid from
    ''' position 3 removes the leading " /": rows N 10 and P 5 give " N - 10 % / P - 5 %", still
    ''' with a leading space. No rows give an empty string.
    ''' </summary>
    Public Function DuengeplanNaehrstoffCalc(ByVal mcode As String) As String
        Dim rs As New ADODB.Recordset
        Dim sSql As String = ""
        Dim sRES As String = ""
        Dim nAktiv As Integer = 0

        If sAccess = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If

        sSql = "SELECT Mittel.Code, Mittel.Bezeichnung AS Duenger, MittelNaehrstoffe.Bezeichnung AS Naehrstoff, MittelNaehrstoffe.Menge_Einheit, Mittel.Hersteller,"
        sSql = sSql & " Mittel.Mittelart FROM (Mittel INNER JOIN"
        sSql = sSql & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr)"
        sSql = sSql & " WHERE (Mittel.Mittelart = '6' OR Mittel.Mittelart = '7') AND (Mittel.aktiv = " & nAktiv & ") AND (Mittel.Code = '" & SqlText(mcode) & "')"
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                sRES = sRES & " / " & rs.Fields("naehrstoff").Value & " - " & rs.Fields("menge_einheit").Value & " %"
                rs.MoveNext()
            Loop Until rs.EOF = True
            sRES = Mid(sRES, 3)
        End If
        rs.Close()
        Return sRES
    End Function

    ''' <summary>
    ''' Keeps a fertilizer row consistent after an edit: a new product in column 3 refreshes the
    ''' nutrient text in column 11, and the amount per hectare in column 5 and the amount for the
    ''' whole area in column 6 are converted into each other with the area from txtflaeche.
    ''' </summary>
    Private Sub grdduenger_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdduenger.AfterEdit

        If e.Col = 3 And grdduenger.Row > 0 Then grdduenger(grdduenger.Row, 11) = DuengeplanNaehrstoffCalc(CStr(grdduenger(grdduenger.Row, 3)))

        ' Column 6 = column 5 / 10000 * area; e.g. 300 per ha on an area of 5000 gives 300 / 10000
        ' * 5000 = 150.
        If e.Col = 5 And grdduenger.Row > 0 Then grdduenger(e.Row, 6) = CDbl(DalnerioMod.IstNullN(grdduenger(e.Row, 5))) / 10000 * CDbl(DalnerioMod.IstNullN(txtflaeche.Text))
        ' The reverse, column 5 = column 6 / area * 10000, runs only for a non-zero area: 150 /
        ' 5000 * 10000 = 300. With area 0, column 5 keeps its value.
        If e.Col = 6 And grdduenger.Row > 0 AndAlso CDbl(DalnerioMod.IstNullN(txtflaeche.Text)) <> 0 Then grdduenger(e.Row, 5) = CDbl(DalnerioMod.IstNullN(grdduenger(e.Row, 6))) / CDbl(DalnerioMod.IstNullN(txtflaeche.Text)) * 10000

    End Sub

    ''' <summary>
    ''' A click in column 10 deletes the current row after confirmation and sets bEdit, since a
    ''' removed row does not show in the snapshot comparison. A click in column 4 passes the row's
    ''' fertilizer code through the shared sdnCode to frmDuengerNaehrstoffe before opening it
    ''' modally.
    ''' </summary>
    Private Sub grdduenger_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdduenger.MouseClick
        If grdduenger.MouseCol = 10 And grdduenger.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                grdduenger.RemoveItem(grdduenger.Row)
                bEdit = True
            End If
        ElseIf grdduenger.MouseCol = 4 And grdduenger.MouseRow > 0 Then
            sdnCode = DalnerioMod.IstNull(grdduenger(grdduenger.Row, 3))
            Dim Dia As frmDuengerNaehrstoffe = New frmDuengerNaehrstoffe
            Dia.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' A new row gets the same delete image and "B" marker as loaded rows; it is appended below any
    ''' existing blank row, and SaveDuengeplan stops at the first blank product cell.
    ''' </summary>
    Private Sub cmdAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddRow.Click
        grdduenger.AddItem("")
        AddDelPic(grdduenger, grdduenger.Rows.Count - 1, 10)
        grdduenger(grdduenger.Rows.Count - 1, 4) = "B"
    End Sub


    ''' <summary>
    ''' Removes all data rows, leaving only the header; the stored rows go only on the next save,
    ''' which deletes before reinserting.
    ''' </summary>
    Private Sub AlleDüngerLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleDüngerLöschenToolStripMenuItem.Click
        grdduenger.Rows.Count = 1
    End Sub

    ''' <summary>
    ''' Only wnr changes here; the result list and the loaded plan stay as they are until the next
    ''' FindResults.
    ''' </summary>
    Private Sub cboWirtschaftsjahr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWirtschaftsjahr.SelectedIndexChanged
        wnr = CInt(cboWirtschaftsjahr.Text)
    End Sub

    ''' <summary>
    ''' Copies the plan in the selected result row into the year nWirtschaftsJahr under a new code,
    ''' then reports success.
    ''' </summary>
    Private Sub InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Click
        Dim scode As String = ""

        scode = CStr(grdresults(grdresults.Row, 0))
        copydaten(scode)
        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")
    End Sub

    ''' <summary>
    ''' Copies one plan from year wnr to the year in nWirtschaftsJahr, first its Bodenanalysemittel
    ''' rows and then its Bodenanalyse row, all under one fresh GUID so the copy never shares a code
    ''' with the source. Calling it twice for the same plan gives two separate copies, and when wnr
    ''' equals nWirtschaftsJahr the copy lands in the same year.
    ''' </summary>
    Private Sub copydaten(ByVal scode As String)
        Dim rs As New ADODB.Recordset, rs1 As New ADODB.Recordset
        Dim sAdd As String = ""
        '-----------------------------------------------------------------------------------
        sAdd = CreateGUID()

        rs.Open("select * from bodenanalysemittel where code ='" & SqlText(scode) & "' and wirtschaftsjahr =" & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' The whole table is opened only to append to it; AddNew and Update insert one
                ' record, and the recordset is closed again before the next source row.
                rs1.Open("Select * from bodenanalysemittel", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                rs1.AddNew()
                rs1.Fields("code").Value = sAdd
                rs1.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rs1.Fields("jahr").Value = rs.Fields("jahr").Value
                rs1.Fields("zeitpunkt").Value = rs.Fields("zeitpunkt").Value
                rs1.Fields("handelsname").Value = rs.Fields("handelsname").Value
                rs1.Fields("mengeha").Value = rs.Fields("mengeha").Value
                rs1.Fields("mengeflaeche").Value = rs.Fields("mengeflaeche").Value
                rs1.Fields("anmerkung").Value = rs.Fields("anmerkung").Value
                rs1.Fields("erstelltvon").Value = rs.Fields("erstelltvon").Value
                rs1.Fields("erstelltam").Value = rs.Fields("erstelltam").Value
                ' zeile is copied unchanged, so the copy keeps the source's row numbering.
                rs1.Fields("zeile").Value = rs.Fields("zeile").Value
                rs1.Fields("naehrstoffe").Value = rs.Fields("naehrstoffe").Value

                rs1.Update()
                rs1.Close()
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        rs.Open("select * from bodenanalyse where code ='" & SqlText(scode) & "' and wirtschaftsjahr =" & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                rs1.Open("Select * from bodenanalyse", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                rs1.AddNew()
                rs1.Fields("code").Value = sAdd
                rs1.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rs1.Fields("Nr").Value = rs.Fields("nr").Value
                rs1.Fields("betriebcode").Value = rs.Fields("betriebcode").Value
                rs1.Fields("betriebsleiter").Value = rs.Fields("betriebsleiter").Value
                rs1.Fields("anlage").Value = rs.Fields("anlage").Value
                rs1.Fields("flaeche").Value = rs.Fields("flaeche").Value
                rs1.Fields("datum").Value = rs.Fields("datum").Value
                rs1.Fields("phosphat").Value = rs.Fields("phosphat").Value
                rs1.Fields("kalium").Value = rs.Fields("kalium").Value
                rs1.Fields("magnesium").Value = rs.Fields("magnesium").Value
                rs1.Fields("bor_b").Value = rs.Fields("bor_b").Value
                rs1.Fields("karbonat").Value = rs.Fields("karbonat").Value
                rs1.Fields("bruttoflaeche").Value = rs.Fields("bruttoflaeche").Value
                rs1.Update()
                rs1.Close()
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Copies every plan listed in grdresults, each under its own new GUID; with a filter active,
    ''' only the filtered plans are copied.
    ''' </summary>
    Private Sub AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleEinträgeInsAktuelleWirtschaftsjahrÜbernehmenToolStripMenuItem.Click
        Dim nRes As Integer
        Dim scode As String = ""


        For nRes = 1 To grdresults.Rows.Count - 1
            scode = CStr(grdresults(nRes, 0))
            copydaten(scode)
        Next

        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")
    End Sub
End Class
