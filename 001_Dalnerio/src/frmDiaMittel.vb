' Lets the user pick one or more products from the Mittel table, such as fertilizers, herbicides
' or dispensers, and passes their codes back to the booking form. On load, the booking type chosen
' on frmBuchungen sets sStatus. sStatus hides some filters and narrows the queries. LoadCombo
' fills the filter combos. The grid is then filled by one of three routes: LoadMittel for a combo
' filter, FindMittel for a text search, or FindMittelKeyDown for a typed first letter. Rows are
' marked with -1 in column 8, SelectionSave copies those marks onto the grid's row selection, and
' Mittel_Uebernehmen reads that selection to build the code list for fBuchungen.SetMittel.
Imports ADODB

Public Class frmDiaMittel
    ''' <summary>
    ''' Re-entrancy guard for LoadMittel. While True, LoadMittel returns at once. This lets code
    ''' reset the other combos to index 0 without each SelectedIndexChanged handler starting its own
    ''' reload.
    ''' </summary>
    Private bWait As Boolean = False
    ''' <summary>
    ''' Stays True until the Load handler has filled the combos, so the SelectedIndexChanged events
    ''' fired while LoadCombo sets SelectedIndex do not query the grid too early.
    ''' </summary>
    Private bNotLoaded As Boolean = True
    ''' <summary>
    ''' Booking type code taken from frmBuchungen. "5" is the fertilizer mode, "6" the herbicide
    ''' mode, "8" the dispenser mode, and any other value is the general mode. It drives captions,
    ''' hidden filters, the SQL filters and the count label.
    ''' </summary>
    Private sStatus As String = ""
    ''' <summary>
    ''' Puts the cursor in the search box each time the dialog becomes active, so the user can type
    ''' a search term at once.
    ''' </summary>
    Private Sub frmDiaMittel_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtSucheMittel.Focus()
    End Sub
    Private Sub frmDiaMittel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' sStatus is only taken when the booking form is open and a booking type other than index
        ' 0 is chosen. Otherwise it stays "", and the dialog runs in general mode with every
        ' filter visible.
        If FindForms("frmBuchungen") Then
            If fBuchungen.cboBuchungsart.SelectedIndex > 0 Then
                Dim myItem As mytxtItem = fBuchungen.cboBuchungsart.SelectedItem
                sStatus = myItem.mysData
            Else
                sStatus = ""
            End If
        End If
        ' Each mode hides the filter combos that do not apply to it. Mode "8" hides every filter
        ' combo, so only the text search and the letter keys can narrow the list.
        If sStatus = "5" Then
            Me.Text = "Auswahl Dünger"
            chkWarnungen.Visible = False
            cmdSetData.Text = "Dünger übernehmen"
            lblEinsatzgrund.Visible = False
            cboEinsatzgrund.Visible = False
            lblWirkstoffe.Visible = False
            cboWirkstoffe.Visible = False
        ElseIf sStatus = "6" Then
            Me.Text = "Auswahl Herbizide"
            cmdSetData.Text = "Herbizid/e übernehmen"
            lblNahrstoffe.Visible = False
            cboNahrstoffe.Visible = False
        ElseIf sStatus = "8" Then
            Me.Text = "Auswahl Dispenser"
            cmdSetData.Text = "Dispenser übernehmen"
            lblNahrstoffe.Visible = False
            cboNahrstoffe.Visible = False
            lblEinsatzgrund.Visible = False
            cboEinsatzgrund.Visible = False
            lblWirkstoffe.Visible = False
            cboWirkstoffe.Visible = False
            cboMittelArt.Visible = False
            lblMittelart.Visible = False
        End If
        ' The combos hold mytxtItem objects, so DisplayMember tells them which property of each
        ' item to show.
        cboMittelArt.DisplayMember = "Text"
        cboEinsatz.DisplayMember = "Text"
        cboEinsatzgrund.DisplayMember = "Text"
        cboNahrstoffe.DisplayMember = "Text"
        cboWirkstoffe.DisplayMember = "Text"
        ' The end-stock routine of frmLager is run before the grid is filled, because column 7 is
        ' later read from Lager.endmenge by getEndmengeMittel. If no frmLager is open, a temporary
        ' instance is created only for this call and disposed afterwards.
        If FindForms("frmLager") Then
            fLager.ErmittelungLagerEndbestand("")
        Else
            Dim fLagerNeu As New frmLager
            fLagerNeu.ErmittelungLagerEndbestand("")
            fLagerNeu.Dispose()
        End If
        ' Header of the scaled-rate column. For example, with sKonz "3" the caption reads "hl 3X".
        grdMittel(0, 4) = "hl " & sKonz & "X"
        ' The order here matters. The combos are filled while bNotLoaded is still True, so their
        ' index changes do not reload the grid.
        LoadCombo(sStatus)
        ' Because bNotLoaded is still True at this point, this call returns before any query runs.
        LoadMittel("")
        bNotLoaded = False
        ' Clears the guard and then fills the grid by name search for the current mode. The search
        ' box is normally empty here, so this lists every active product allowed in the mode.
        FindMittel(sStatus)
    End Sub
    ''' <summary>
    ''' Fills the four filter combos and cboEinsatz from lookup tables. Each filter combo gets "***
    ''' Alles ***" with empty data at index 0. Everywhere in this form, index 0 means "no filter".
    ''' </summary>
    Private Sub LoadCombo(ByVal sstatus As String)
        Dim rs As Recordset = New Recordset
        Dim nWahr As Integer = 1
        ' Assigning True to an Integer stores -1 in VB. When sAccess is 1 the active flag is
        ' compared with -1, otherwise with 1. The same switch is repeated in every query method.
        If CDbl(sAccess) = 1 Then
            nWahr = True
        Else
            nWahr = 1
        End If
        cboMittelArt.Items.Clear()
        cboMittelArt.Items.Add(New mytxtItem("*** Alles ***", ""))
        cboMittelArt.SelectedIndex = 0
        ' The product-type list follows the mode. Fertilizer mode offers type codes 6 and 7,
        ' herbicide mode offers code 2, and the other modes offer all active types. FindMittel and
        ' FindMittelKeyDown use the same codes.
        If sstatus = "5" Then
            rs.Open("SELECT Code, Mittelart AS Beschreibung FROM Mittelart WHERE (aktiv = " & nWahr & ") " & " and (code ='6' or code ='7') ORDER BY Mittelart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ElseIf sstatus = "6" Then
            rs.Open("SELECT Code, Mittelart AS Beschreibung FROM Mittelart WHERE (aktiv = " & nWahr & ") " & " and (code ='2') ORDER BY Mittelart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Else
            rs.Open("SELECT Code, Mittelart AS Beschreibung FROM Mittelart WHERE aktiv = " & nWahr & "  ORDER BY Mittelart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        End If
        ' The EOF/BOF check keeps the post-tested Do loop from reading fields of an empty
        ' recordset. The same pattern is used for every read below.
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboMittelArt.Items.Add(New mytxtItem(rs.Fields("Beschreibung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop While rs.EOF = False
        End If
        rs.Close()
        ' The same Recordset object is reused, so each Close must come before the next Open.
        cboWirkstoffe.Items.Clear()
        cboWirkstoffe.Items.Add(New mytxtItem("*** Alles ***", ""))
        cboWirkstoffe.SelectedIndex = 0
        rs.Open("SELECT Code, Bezeichnung AS Beschreibung FROM Wirkstoffe ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboWirkstoffe.Items.Add(New mytxtItem(rs.Fields("Beschreibung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop While rs.EOF = False
        End If
        rs.Close()

        cboNahrstoffe.Items.Clear()
        cboNahrstoffe.Items.Add(New mytxtItem("*** Alles ***", ""))
        cboNahrstoffe.SelectedIndex = 0
        rs.Open("SELECT Code, Bezeichnung AS Beschreibung FROM Naehrstoffe ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboNahrstoffe.Items.Add(New mytxtItem(rs.Fields("Beschreibung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop While rs.EOF = False
        End If
        rs.Close()

        cboEinsatzgrund.Items.Clear()
        cboEinsatzgrund.Items.Add(New mytxtItem("*** Alles ***", ""))
        cboEinsatzgrund.SelectedIndex = 0
        ' cboEinsatz starts with an empty entry instead of "Alles". Index 0 there means that no
        ' usage reason is passed to the booking form.
        cboEinsatz.Items.Clear()
        cboEinsatz.Items.Add(New mytxtItem("", ""))
        cboEinsatz.SelectedIndex = 0
        ' A single pass over the active usage reasons fills both the filter combo and cboEinsatz,
        ' so their entries match one for one after the first item.
        rs.Open("SELECT Code, Einsatzgrund AS Beschreibung FROM Einsatzgrund " & " WHERE aktiv = " & nWahr & " ORDER BY Einsatzgrund", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboEinsatzgrund.Items.Add(New mytxtItem(rs.Fields("Beschreibung").Value, rs.Fields("Code").Value))
                cboEinsatz.Items.Add(New mytxtItem(rs.Fields("Beschreibung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop While rs.EOF = False
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Reloads the grid through one filter combo. sSender names the combo that changed; an empty
    ''' value or an unknown name keeps the base query of all active products.
    ''' </summary>
    Private Sub LoadMittel(ByVal sSender As String)
        Dim rs As Recordset = New Recordset
        Dim myItem As mytxtItem
        Dim sWhere As String = ""
        Dim nRow As Integer = 1
        Dim nWahr As Integer = 1
        If CDbl(sAccess) = 1 Then
            nWahr = True
        Else
            nWahr = 1
        End If
        ' Exits while another load is in progress or before the form has finished loading. The
        ' combo resets below depend on this to stay silent.
        If bWait Or bNotLoaded Then Exit Sub
        bWait = True
        sWhere = " SELECT Mittel.Code AS MCode,MittelArt.Code, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha"
        sWhere &= " FROM ((Mittel LEFT OUTER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN  MittelArt ON Mittel.Mittelart = MittelArt.Code) where Mittel.aktiv = " & nWahr & " order by Mittel.Bezeichnung"
        ' Setting the row count to 1 keeps only the header row before new rows are added.
        grdMittel.Rows.Count = 1
        Select Case sSender
            Case "MITTELART"
                ' Only one filter applies at a time. The other three combos go back to "Alles",
                ' and their change handlers hit the bWait guard and return.
                cboWirkstoffe.SelectedIndex = 0
                cboNahrstoffe.SelectedIndex = 0
                cboEinsatzgrund.SelectedIndex = 0
                If cboMittelArt.SelectedIndex > 0 Then
                    myItem = cboMittelArt.SelectedItem
                    sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha"
                    ' Single quotes in the code are doubled before it is placed inside the SQL
                    ' literal.
                    sWhere &= " FROM ((Mittel LEFT OUTER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN  MittelArt ON Mittel.Mittelart = MittelArt.Code)" & " WHERE (MittelArt.Code = '" & Replace(myItem.mysData, "'", "''") _
                        & "') and Mittel.aktiv = " & nWahr & " order by Mittel.Bezeichnung"
                Else
                    sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha"
                    sWhere &= " FROM ((Mittel LEFT OUTER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN  MittelArt ON Mittel.Mittelart = MittelArt.Code) where mittel.aktiv = " & nWahr & " order by Mittel.Bezeichnung"
                End If
            Case "WIRKSTOFF"
                cboMittelArt.SelectedIndex = 0
                cboNahrstoffe.SelectedIndex = 0
                cboEinsatzgrund.SelectedIndex = 0
                If cboWirkstoffe.SelectedIndex > 0 Then
                    myItem = cboWirkstoffe.SelectedItem
                    ' The ingredient, nutrient and usage-reason filters join the matching link
                    ' table on Mittel.Code and test its number column. For example, choosing an
                    ' ingredient with code 12 yields WHERE MittelWirkstoffe.WirkstoffNr = '12'.
                    sWhere = "SELECT Mittel.Code AS MCode, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha,MittelWirkstoffe.WirkstoffNr"
                    sWhere &= " FROM (((Mittel LEFT OUTER JOIN MittelWirkstoffe ON Mittel.Code = Mittelwirkstoffe.MittelNr) LEFT OUTER JOIN  Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN MittelArt ON Mittel.Mittelart = MittelArt.Code)" _
                        & " WHERE (MittelWirkstoffe.WirkstoffNr = '" & Replace(myItem.mysData, "'", "''") & "') and Mittel.aktiv = " & nWahr & " order by Mittel.Bezeichnung"
                Else
                    sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha"
                    sWhere &= " FROM ((Mittel LEFT OUTER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN  MittelArt ON Mittel.Mittelart = MittelArt.Code) where Mittel.aktiv = " & nWahr & " order by Mittel.Bezeichnung"
                End If
            Case "NAEHRSTOFFE"
                cboMittelArt.SelectedIndex = 0
                cboWirkstoffe.SelectedIndex = 0
                cboEinsatzgrund.SelectedIndex = 0
                If cboNahrstoffe.SelectedIndex > 0 Then
                    myItem = cboNahrstoffe.SelectedItem
                    sWhere = "SELECT  Mittel.Code AS MCode, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha,MittelNaehrstoffe.NaehrstoffNr"
                    sWhere &= " FROM (((Mittel LEFT OUTER JOIN MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr) LEFT OUTER JOIN  Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN MittelArt ON Mittel.Mittelart = MittelArt.Code)" _
                        & " WHERE (MittelNaehrstoffe.NaehrstoffNr = '" & Replace(myItem.mysData, "'", "''") & "') and mittel.aktiv = " & nWahr & " order by Mittel.Bezeichnung"
                Else
                    sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha"
                    sWhere &= " FROM ((Mittel LEFT OUTER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN  MittelArt ON Mittel.Mittelart = MittelArt.Code) where mittel.aktiv = " & nWahr & "  order by Mittel.Bezeichnung"
                End If
            Case "EINSATZGRUND"
                cboMittelArt.SelectedIndex = 0
                cboWirkstoffe.SelectedIndex = 0
                cboNahrstoffe.SelectedIndex = 0
                If cboEinsatzgrund.SelectedIndex > 0 Then
                    myItem = cboEinsatzgrund.SelectedItem
                    sWhere = "SELECT Mittel.Code AS MCode, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha, MittelEinsatzgrund.EinsatzGrundNr"
                    sWhere &= " FROM (((Mittel LEFT OUTER JOIN MittelEinsatzgrund ON Mittel.Code = MittelEinsatzgrund.MittelNr) LEFT OUTER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN MittelArt ON Mittel.Mittelart = MittelArt.Code)" _
                        & " WHERE (MittelEinsatzgrund.EinsatzGrundNr = '" & Replace(myItem.mysData, "'", "''") & "') and Mittel.aktiv = " & nWahr & " order by Mittel.Bezeichnung"
                Else
                    sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha"
                    sWhere &= " FROM ((Mittel LEFT OUTER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN  MittelArt ON Mittel.Mittelart = MittelArt.Code) where Mittel.aktiv = " & nWahr & " order by Mittel.Bezeichnung"
                End If
        End Select
        ' Rows are written from index 1 onward, because row 0 is the header.
        rs.Open(sWhere, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdMittel.AddItem("")
                grdMittel(nRow, 0) = IstNull(rs.Fields("MCode").Value).Trim
                grdMittel(nRow, 1) = IstNull(rs.Fields("Bezeichnung").Value).Trim
                grdMittel(nRow, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdMittel(nRow, 3) = IstNull(rs.Fields("Einheit").Value)
                ' Column 4 is the hl rate times sKonz, column 5 the plain hl rate and column 6 the
                ' ha rate. For example, 0.5 per hl with sKonz "2" gives 1 in column 4.
                grdMittel(nRow, 4) = IstNull(rs.Fields("Einsatzmenge_hl").Value * sKonz)
                grdMittel(nRow, 5) = IstNull(rs.Fields("Einsatzmenge_hl").Value)
                grdMittel(nRow, 6) = IstNull(rs.Fields("Einsatzmenge_ha").Value)
                nRow += 1
                rs.MoveNext()
            Loop While rs.EOF = False
        End If
        rs.Close()
        ' Rows.Count includes the header, so the count shown is one less.
        lblMittelCount.Text = grdMittel.Rows.Count - 1 & " Mittel vorhanden"
        ' Released only at the end, so resets triggered during the load cannot start another load.
        bWait = False
    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    Private Sub cmdSetData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetData.Click
        Mittel_Uebernehmen()
    End Sub
    ''' <summary>
    ''' Collects the codes of all selected rows, each followed by a line feed; for example,
    ''' selecting A1 and B2 gives "A1" &amp; vbLf &amp; "B2" &amp; vbLf. It also takes the chosen
    ''' usage reason, hands both with sKonz to fBuchungen.SetMittel, and always closes the dialog.
    ''' </summary>
    Private Sub Mittel_Uebernehmen()
        Dim sMCode As String = ""
        Dim sEinsatz As String = ""
        Dim nRow As Integer = 1
        ' Reads the grid's own row selection, which SelectionSave keeps in step with the column 8
        ' marks.
        For nRow = 1 To grdMittel.Rows.Count - 1
            If grdMittel.Rows(nRow).Selected Then sMCode &= grdMittel(nRow, 0) & vbLf
        Next
        ' Index 0 of cboEinsatz is the empty entry, so in that case sEinsatz stays "".
        If cboEinsatz.SelectedIndex > 0 Then
            Dim myItem As mytxtItem = cboEinsatz.SelectedItem
            sEinsatz = myItem.mysData
        End If
        ' The booking form is only called when at least one row was selected. The dialog closes
        ' either way.
        If sMCode.Length > 0 Then fBuchungen.SetMittel(sMCode, CDec(sKonz), IstNull(sEinsatz))
        Me.Close()
    End Sub
    ''' <summary>
    ''' Each filter combo reloads the grid with its own sender key, which LoadMittel uses to pick
    ''' the join and the filter.
    ''' </summary>
    Private Sub cboMittelArt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMittelArt.SelectedIndexChanged
        LoadMittel("MITTELART")
    End Sub
    Private Sub cboWirkstoffe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWirkstoffe.SelectedIndexChanged
        LoadMittel("WIRKSTOFF")
    End Sub
    Private Sub cboNahrstoffe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNahrstoffe.SelectedIndexChanged
        LoadMittel("NAEHRSTOFFE")
    End Sub
    Private Sub cboEinsatzgrund_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEinsatzgrund.SelectedIndexChanged
        LoadMittel("EINSATZGRUND")
    End Sub
    ''' <summary>
    ''' Holds the guard while all four combos are set back to "Alles", so they trigger no reloads.
    ''' It then releases the guard and runs a single unfiltered LoadMittel.
    ''' </summary>
    Private Sub cmdShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowAll.Click
        bWait = True
        cboWirkstoffe.SelectedIndex = 0
        cboNahrstoffe.SelectedIndex = 0
        cboEinsatzgrund.SelectedIndex = 0
        cboMittelArt.SelectedIndex = 0
        bWait = False
        LoadMittel("")
    End Sub
    Private Sub cmdSucheMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSucheMittel.Click
        FindMittel(sStatus)
    End Sub
    ''' <summary>
    ''' Fills the grid by a substring search on the product name. It branches on the form field
    ''' sStatus, adds the stock in column 7, and colors stock and approval state.
    ''' </summary>
    Private Sub FindMittel(ByVal sstat As String)
        Dim sWhere As String = ""
        Dim rs As Recordset = New Recordset
        Dim nRow As Integer = 1
        Dim nWahr As Integer = 1
        Dim dKonz As Single = 0
        ' Doubles quotes so the text fits inside the SQL literal, for example O'Neil becomes
        ' O''Neil. An empty box gives LIKE '%%', which matches every non-null name.
        Dim sSuche As String = Replace(txtSucheMittel.Text, "'", "''")
        If CDbl(sAccess) = 1 Then
            nWahr = True
        Else
            nWahr = 1
        End If
        ' The mode filters mirror LoadCombo: type codes 6 and 7 for fertilizer and code 2 for
        ' herbicide. Dispenser mode uses Mittel.Pflart = '7' instead of a product type.
        If sStatus = "5" Then
            sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Mittel.Zulassungsstatus, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl,"
            sWhere &= " Mittel.Einsatzmenge_ha"
            sWhere &= " FROM ((Mittel LEFT OUTER JOIN"
            sWhere &= " Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sWhere &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sWhere &= " WHERE (Mittel.aktiv = " & nWahr & ") AND (Mittel.Bezeichnung LIKE '%" & sSuche & "%') and (MittelArt.code ='6' or MittelArt.code ='7')"
            sWhere &= " ORDER BY Mittel.Bezeichnung"
        ElseIf sStatus = "6" Then
            sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Mittel.Zulassungsstatus, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl,"
            sWhere &= " Mittel.Einsatzmenge_ha"
            sWhere &= " FROM ((Mittel LEFT OUTER JOIN"
            sWhere &= " Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sWhere &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sWhere &= " WHERE (Mittel.aktiv = " & nWahr & ") AND (Mittel.Bezeichnung LIKE '%" & sSuche & "%') and (MittelArt.code ='2')"
            sWhere &= " ORDER BY Mittel.Bezeichnung"
        ElseIf sStatus = "8" Then
            sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Mittel.Zulassungsstatus, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl,"
            sWhere &= " Mittel.Einsatzmenge_ha"
            sWhere &= " FROM ((Mittel LEFT OUTER JOIN"
            sWhere &= " Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sWhere &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sWhere &= " WHERE (Mittel.aktiv = " & nWahr & ") AND (Mittel.Bezeichnung LIKE '%" & sSuche & "%') and (Mittel.Pflart ='7')"
            sWhere &= " ORDER BY Mittel.Bezeichnung"
        Else
            sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Mittel.Zulassungsstatus,  Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl,"
            sWhere &= " Mittel.Einsatzmenge_ha"
            sWhere &= " FROM ((Mittel LEFT OUTER JOIN"
            sWhere &= " Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sWhere &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sWhere &= " WHERE (Mittel.aktiv = " & nWahr & ") AND (Mittel.Bezeichnung LIKE '%" & sSuche & "%')"
            sWhere &= " ORDER BY Mittel.Bezeichnung"
        End If
        ' Clears every row except the header before the search results are added.
        grdMittel.Rows.Count = 1
        rs.Open(sWhere, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            ' Repainting is switched off during the fill and switched back on only inside this
            ' branch, which is the only place it was switched off.
            grdMittel.Redraw = False
            Do
                grdMittel.AddItem("")
                grdMittel(nRow, 0) = IstNull(rs.Fields("MCode").Value)
                grdMittel(nRow, 1) = IstNull(rs.Fields("Bezeichnung").Value).Trim
                grdMittel(nRow, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdMittel(nRow, 3) = IstNull(rs.Fields("Einheit").Value)
                ' Here the null check runs before the multiplication, so a null rate gives 0 in
                ' column 4 instead of being multiplied.
                grdMittel(nRow, 4) = IstNullN(rs.Fields("Einsatzmenge_hl").Value) * sKonz
                grdMittel(nRow, 5) = IstNullN(rs.Fields("Einsatzmenge_hl").Value)
                grdMittel(nRow, 6) = IstNullN(rs.Fields("Einsatzmenge_ha").Value)
                ' Each row runs its own Lager query for the current year, so the cost grows with
                ' the number of rows found.
                grdMittel(nRow, 7) = getEndmengeMittel(grdMittel(nRow, 0), nWirtschaftsJahr)
                ' A negative end stock turns the stock cell red. Zero or a positive stock turns it
                ' green-yellow.
                If CDbl(IstNullN(grdMittel(nRow, 7))) < 0 Then
                    SetCellColor(grdMittel, nRow, 7, Color.Red, "Negativ")
                Else
                    SetCellColor(grdMittel, nRow, 7, Color.GreenYellow, "Positiv")
                End If
                ' A Zulassungsstatus of "3" marks columns 1 to 8 of the row in red, but not in
                ' fertilizer mode. This can override the green stock color set just above.
                If IstNull(rs.Fields("Zulassungsstatus").Value) = "3" And sStatus <> "5" Then
                    SetCellColor(grdMittel, nRow, 1, Color.Red, "Negativ")
                    SetCellColor(grdMittel, nRow, 2, Color.Red, "Negativ")
                    SetCellColor(grdMittel, nRow, 3, Color.Red, "Negativ")
                    SetCellColor(grdMittel, nRow, 4, Color.Red, "Negativ")
                    SetCellColor(grdMittel, nRow, 5, Color.Red, "Negativ")
                    SetCellColor(grdMittel, nRow, 6, Color.Red, "Negativ")
                    SetCellColor(grdMittel, nRow, 7, Color.Red, "Negativ")
                    SetCellColor(grdMittel, nRow, 8, Color.Red, "Negativ")
                End If
                nRow += 1
                rs.MoveNext()
            Loop While rs.EOF = False
            grdMittel.Redraw = True
        End If
        rs.Close()
        ' Moves the focus to the grid so that Space, Enter and letter keys go to
        ' grdMittel_Keydown.
        grdMittel.Focus()
        ' The label wording follows the mode, and the header row is left out of the count.
        If sStatus = "5" Then
            lblMittelCount.Text = grdMittel.Rows.Count - 1 & " Dünger vorhanden"
        ElseIf sStatus = "6" Then
            lblMittelCount.Text = grdMittel.Rows.Count - 1 & " Herbizid/e vorhanden"
        ElseIf sStatus = "8" Then
            lblMittelCount.Text = grdMittel.Rows.Count - 1 & " Dispenser vorhanden"
        Else
            lblMittelCount.Text = grdMittel.Rows.Count - 1 & " Mittel/Dünger vorhanden"
        End If
    End Sub
    ''' <summary>
    ''' Returns endmenge from the Lager row for the given year, empty betriebscode and product code.
    ''' If no such row exists, it returns 0.
    ''' </summary>
    Private Function getEndmengeMittel(ByVal mcode As String, ByVal nJahr As Integer) As Single
        getEndmengeMittel = 0
        Dim rs As Recordset = New Recordset
        rs.Open("select * from lager where (Lager.Wirtschaftsjahr = " & nJahr & ") and (lager.betriebscode='') and (Lager.mittelnr='" & Replace(mcode, "'", "''") & "')", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            getEndmengeMittel = rs.Fields("endmenge").Value
            rs.Close()
        Else
            rs.Close()
        End If
    End Function
    ''' <summary>
    ''' Enter or F3 in the search box runs the name search. The mode still comes from the field
    ''' sStatus.
    ''' </summary>
    Private Sub txtSucheMittel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucheMittel.KeyUp
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.F3 Then
            FindMittel("")
            grdMittel.Focus()
        End If
    End Sub
    ''' <summary>
    ''' A click toggles the mark of the current row between -1 and 0 and then copies all marks to
    ''' the row selection. When only the header row exists, the click does nothing.
    ''' </summary>
    Private Sub grdMittel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdMittel.Click
        If grdMittel.Rows.Count < 2 Then
            Exit Sub
        End If
        ' Column 8 holds the mark, with -1 for marked and anything else for unmarked. The marks,
        ' not the grid's own click selection, decide which rows stay selected.
        If grdMittel(grdMittel.Row, 8) = -1 Then
            grdMittel(grdMittel.Row, 8) = 0
            SelectionSave()
        Else
            grdMittel(grdMittel.Row, 8) = -1
            SelectionSave()
        End If
    End Sub
    ''' <summary>
    ''' Copies the marks to the selection: each data row is selected exactly when column 8 holds -1.
    ''' Mittel_Uebernehmen then reads the selection.
    ''' </summary>
    Private Sub SelectionSave()
        Dim nRow As Integer = 1
        For nRow = 1 To grdMittel.Rows.Count - 1
            If grdMittel(nRow, 8) = -1 Then
                grdMittel.Rows(nRow).Selected = True
            Else
                grdMittel.Rows(nRow).Selected = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies in the opposite direction, writing -1 or 0 into column 8 from each row's current
    ''' selection.
    ''' </summary>
    Private Sub SelectionInsert()
        Dim nRow As Integer = 1
        For nRow = 1 To grdMittel.Rows.Count - 1
            If grdMittel.Rows(nRow).Selected Then
                grdMittel(nRow, 8) = -1
            Else
                grdMittel(nRow, 8) = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' Keyboard handling for the grid. Space toggles the mark, Enter takes over the selection, and
    ''' a letter key rebuilds the list for that first letter; every path ends by copying marks to
    ''' the selection.
    ''' </summary>
    Private Sub grdMittel_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdMittel.KeyDown
        Dim sKey As String = ""
        ' If the grid holds only its header, a name search runs first, so the key has rows to act
        ' on.
        If grdMittel.Rows.Count < 2 Then FindMittel("")
        If e.KeyCode = Keys.Space Then
            If grdMittel(grdMittel.Row, 8) = -1 Then
                grdMittel(grdMittel.Row, 8) = 0
            Else
                grdMittel(grdMittel.Row, 8) = -1
            End If
        Else
            ' Enter closes the dialog through Mittel_Uebernehmen, and the code after it still runs
            ' afterwards.
            If e.KeyCode = Keys.Enter Then Mittel_Uebernehmen()
            ' The key name from KeyCode.ToString is used, for example "A" for Keys.A. Only names
            ' that IsAlphabetic accepts start the first-letter rebuild; arrow keys are left to the
            ' grid's own navigation.
            If Not (e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down) Then
                sKey = e.KeyCode.ToString
                If IsAlphabetic(sKey) Then
                    FindMittelKeyDown(sKey)
                End If
            End If
        End If
        ' Runs after every key, so a mark toggled with Space is shown as a selected row at once.
        SelectionSave()
    End Sub
    ''' <summary>
    ''' Moves the grid selection to the row that FindRow returns for skey, selecting column 1 of
    ''' that row.
    ''' </summary>
    Private Sub FindMittelRow(ByVal skey As String)
        Dim xRow As Integer = 0
        xRow = grdMittel.FindRow(skey, 0, 1, False, False, True)
        grdMittel.Select(xRow, 1)
    End Sub
    ''' <summary>
    ''' This rebuilds the grid around a typed letter. Rows marked in column 8 are buffered in
    ''' grdHidden and put back at the top with the mark -1. Then every active product whose name
    ''' starts with skey is appended below them. The buffer loop stops at the first such row with an
    ''' empty name.
    ''' </summary>
    Private Sub FindMittelKeyDown(ByVal skey As String)
        Dim rs As Recordset = New Recordset
        Dim sWhere As String = ""
        Dim nRow As Integer = 1
        Dim xRow As Integer = 1
        Dim nHiddenRows As Integer = 1
        Dim nWahr As Integer = 1
        ' Same switch as in LoadCombo: -1 when sAccess is 1, otherwise 1.
        If CDbl(sAccess) = 1 Then
            nWahr = True
        Else
            nWahr = 1
        End If
        ' Clears the buffer grid down to its header before the marked rows are copied into it.
        grdHidden.Rows.Count = 1
        For xRow = 1 To grdMittel.Rows.Count - 1
            If grdMittel(xRow, 8) = True Then
                If grdMittel(xRow, 1) <> "" Then
                    grdHidden.AddItem("")
                    grdHidden(nHiddenRows, 0) = grdMittel(xRow, 0)
                    grdHidden(nHiddenRows, 1) = grdMittel(xRow, 1)
                    grdHidden(nHiddenRows, 2) = grdMittel(xRow, 2)
                    grdHidden(nHiddenRows, 3) = grdMittel(xRow, 3)
                    grdHidden(nHiddenRows, 4) = grdMittel(xRow, 4)
                    grdHidden(nHiddenRows, 5) = grdMittel(xRow, 5)
                    grdHidden(nHiddenRows, 6) = grdMittel(xRow, 6)
                    grdHidden(nHiddenRows, 7) = grdMittel(xRow, 7)
                    grdHidden(nHiddenRows, 8) = -1
                    nHiddenRows += 1
                Else
                    Exit For
                End If
            End If
        Next
        ' There is no branch for "8" here, so in dispenser mode the letter search uses the general
        ' query without the Pflart filter.
        If sStatus = "5" Then
            sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl,"
            sWhere &= " Mittel.Einsatzmenge_ha"
            sWhere &= " FROM ((Mittel LEFT OUTER JOIN"
            sWhere &= " Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sWhere &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            ' Prefix match on the name. For example, the key "B" gives LIKE 'B%', which lists the
            ' active products whose names start with B.
            sWhere &= " WHERE (Mittel.aktiv = " & nWahr & ") AND (Mittel.Bezeichnung LIKE '" & skey & "%') and (MittelArt.code ='6' or MittelArt.code ='7')"
            sWhere &= " ORDER BY Mittel.Bezeichnung"
        ElseIf sStatus = "6" Then
            sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl,"
            sWhere &= " Mittel.Einsatzmenge_ha"
            sWhere &= " FROM ((Mittel LEFT OUTER JOIN"
            sWhere &= " Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sWhere &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sWhere &= " WHERE (Mittel.aktiv = " & nWahr & ") AND (Mittel.Bezeichnung LIKE '" & skey & "%') and (MittelArt.code ='2')"
            sWhere &= " ORDER BY Mittel.Bezeichnung"
        Else
            sWhere = "SELECT Mittel.Code AS MCode, MittelArt.Code, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart, Mittel.Bezeichnung, Mittel.Einsatzmenge_hl,"
            sWhere &= " Mittel.Einsatzmenge_ha"
            sWhere &= " FROM ((Mittel LEFT OUTER JOIN"
            sWhere &= " Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sWhere &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sWhere &= " WHERE (Mittel.aktiv = " & nWahr & ") AND (Mittel.Bezeichnung LIKE '" & skey & "%')"
            sWhere &= " ORDER BY Mittel.Bezeichnung"
        End If
        nHiddenRows = 1
        nRow = 1
        ' The grid is emptied down to the header, so the buffered rows go back in starting at row
        ' 1.
        grdMittel.Rows.Count = 1
        For xRow = 1 To grdHidden.Rows.Count - 1
            If grdHidden(xRow, 1) <> "" Then
                grdMittel.AddItem("")
                ' Since the grid was just reset and one row is added per buffered row, the buffer
                ' index xRow is also the row index in grdMittel.
                grdMittel(xRow, 0) = grdHidden(xRow, 0)
                grdMittel(xRow, 1) = grdHidden(xRow, 1)
                grdMittel(xRow, 2) = grdHidden(xRow, 2)
                grdMittel(xRow, 3) = grdHidden(xRow, 3)
                grdMittel(xRow, 4) = grdHidden(xRow, 4)
                grdMittel(xRow, 5) = grdHidden(xRow, 5)
                grdMittel(xRow, 6) = grdHidden(xRow, 6)
                grdMittel(xRow, 7) = grdHidden(xRow, 7)
                grdMittel(xRow, 8) = -1
            Else
                xRow -= 1
                Exit For
            End If
        Next
        ' Query results are appended after the restored rows. For example, with two restored rows
        ' Rows.Count is 3, so the first new product goes into row 3.
        nRow = grdMittel.Rows.Count
        If nRow = 0 Then nRow = 1
        rs.Open(sWhere, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdMittel.AddItem("")
                grdMittel(nRow, 0) = IstNull(rs.Fields("MCode").Value)
                grdMittel(nRow, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdMittel(nRow, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdMittel(nRow, 3) = IstNull(rs.Fields("Einheit").Value)
                grdMittel(nRow, 4) = IstNull(rs.Fields("Einsatzmenge_hl").Value * sKonz)
                grdMittel(nRow, 5) = IstNull(rs.Fields("Einsatzmenge_hl").Value)
                grdMittel(nRow, 6) = IstNull(rs.Fields("Einsatzmenge_ha").Value)
                ' As in FindMittel, each row reads its stock from Lager and colors the cell red
                ' when it is negative, otherwise green-yellow. Approval-state coloring is not
                ' applied on this route.
                grdMittel(nRow, 7) = getEndmengeMittel(grdMittel(nRow, 0), nWirtschaftsJahr)
                If CDbl(IstNullN(grdMittel(nRow, 7))) < 0 Then
                    SetCellColor(grdMittel, nRow, 7, Color.Red, "Negativ")
                Else
                    SetCellColor(grdMittel, nRow, 7, Color.GreenYellow, "Positiv")
                End If
                nRow += 1
                rs.MoveNext()
            Loop While rs.EOF = False
        End If
        rs.Close()
        ' Dispenser mode has no wording of its own here and falls back to "Mittel vorhanden".
        If sStatus = "5" Then
            lblMittelCount.Text = grdMittel.Rows.Count - 1 & " Dünger vorhanden"
        ElseIf sStatus = "6" Then
            lblMittelCount.Text = grdMittel.Rows.Count - 1 & " Herbizid/e vorhanden"
        Else
            lblMittelCount.Text = grdMittel.Rows.Count - 1 & " Mittel vorhanden"
        End If
    End Sub
End Class
