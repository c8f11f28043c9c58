''' <summary>
''' Lets the user pick fertilisers for a fertilisation plan held on the form fDuengeplan and works
''' out how much product covers a nutrient requirement. Soil classes A to E per nutrient become
''' requirement figures, and grdDuenger lists fertilisers with their nutrient contents spread over
''' columns 4 to 13, taken either from the local Mittel tables or, with chkAlleDuenger checked, from
''' the dwl positive-list tables. Loadduenger and Findduenger both reset the grid and the shared
''' fields duengercode and ndRow before feeding rows to grdcreator, which merges consecutive rows of
''' one code into one grid row. Marked rows are written into fDuengeplan.grdduenger by
''' cmdSetData_Click. A positive-list fertiliser can first be copied into Mittel and
''' MittelNaehrstoffe through tsfreischalten_Click, DuengerImport, SendDuenger and
''' NaehrstoffimportAktDuenger.
''' </summary>
Public Class frmDiaDuengeplan
    ''' <summary>
    ''' Re-entry guard for Loadduenger: while True, any call returns at once. cmdShowAll_Click sets
    ''' it around resetting cboNahrstoffe so the reload from SelectedIndexChanged is skipped and
    ''' only the unfiltered load runs.
    ''' </summary>
    Dim bWait As Boolean = False
    ''' <summary>
    ''' Stays True until the load handler has filled the combos. Both the SelectedIndexChanged fired
    ''' when LoadCombo sets cboNahrstoffe to index 0 and the Loadduenger("") call in the load
    ''' handler therefore return without querying; during load the grid is filled only by the final
    ''' Findduenger call.
    ''' </summary>
    Dim bNotLoaded As Boolean = True
    ''' <summary>
    ''' Code of the fertiliser last written to the grid. grdcreator compares each incoming code with
    ''' it to decide between opening a new row and filling the current one; it is reset to "" before
    ''' each reload.
    ''' </summary>
    Dim duengercode As String = ""
    ''' <summary>
    ''' Index of the grdDuenger row grdcreator is filling; it is 0 before a reload so the first code
    ''' lands in row 1. cmdSetData_Click also uses it as its loop counter.
    ''' </summary>
    Dim ndRow As Integer = 1

    Private Sub frmDiaDuengeplan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim myDaten As mytxtItem

        ' Restores the stored window position; FormClosing stores it again through SaveFormPos.
        DalnerioMod.LoadFormPos(Me)
        radPhosphat.Checked = True
        cboNahrstoffe.DisplayMember = "Text"
        ' LoadCombo must run while bNotLoaded is still True: setting cboNahrstoffe to its first
        ' item inside it fires the SelectedIndexChanged handler, which would otherwise query the
        ' database before the form is ready.
        LoadCombo()
        ' Returns immediately because bNotLoaded is still True; the visible list comes from
        ' Findduenger at the end of this handler.
        Loadduenger("")
        bNotLoaded = False
        cboPhosphat.DisplayMember = "Text"
        cboKalium.DisplayMember = "Text"
        cboMagnesium.DisplayMember = "Text"
        cboBor.DisplayMember = "Text"
        cboKarbonat.DisplayMember = "Text"
        cbojahr.DisplayMember = "text"
        cbozeitpunkt.DisplayMember = "text"
        chkAlleDuenger.Checked = False

        ' Only when the plan form is open are its soil classes copied and the year and time combos
        ' filled; otherwise cbojahr and cbozeitpunkt stay empty.
        If DalnerioMod.FindForms("frmduengeplan") Then
            ' Reads the phosphate class chosen on the plan form. If nothing is chosen there, the
            ' requirement is 0. Otherwise this form's combo is passed the same letter through
            ' FindInCombo, and the figure is set from the same table as in
            ' cboPhosphat_SelectedIndexChanged: for example, class B gives 30.
            myDaten = DalnerioMod.fDuengeplan.cboPhosphat.SelectedItem
            If DalnerioMod.fDuengeplan.cboPhosphat.SelectedIndex = -1 Then
                txtphosphat.Text = 0
            Else
                DalnerioMod.FindInCombo(cboPhosphat, myDaten.mysData)
                Select Case myDaten.mysData
                    Case "A"
                        txtphosphat.Text = 55
                    Case "B"
                        txtphosphat.Text = 30
                    Case "C"
                        txtphosphat.Text = 15
                    Case "D"
                        txtphosphat.Text = 0
                    Case "E"
                        txtphosphat.Text = 0
                    Case ""
                        txtphosphat.Text = 0
                End Select
            End If

            ' Same pattern for potassium, where the letters A to E map to 160, 120, 80, 40 and 0,
            ' matching cboKalium_SelectedIndexChanged.
            myDaten = DalnerioMod.fDuengeplan.cboKalium.SelectedItem
            If DalnerioMod.fDuengeplan.cboKalium.SelectedIndex = -1 Then
                txtkalium.Text = 0
            Else
                DalnerioMod.FindInCombo(cboKalium, myDaten.mysData)
                Select Case myDaten.mysData
                    Case "A"
                        txtkalium.Text = 160
                    Case "B"
                        txtkalium.Text = 120
                    Case "C"
                        txtkalium.Text = 80
                    Case "D"
                        txtkalium.Text = 40
                    Case "E"
                        txtkalium.Text = 0
                    Case ""
                        txtkalium.Text = 0
                End Select
            End If

            ' Magnesium uses 60, 40, 25, 10 and 0 for A to E, as in
            ' cboMagnesium_SelectedIndexChanged.
            myDaten = DalnerioMod.fDuengeplan.cboMagnesium.SelectedItem
            If DalnerioMod.fDuengeplan.cboMagnesium.SelectedIndex = -1 Then
                txtMagnesium.Text = 0
            Else
                DalnerioMod.FindInCombo(cboMagnesium, myDaten.mysData)
                Select Case myDaten.mysData
                    Case "A"
                        txtMagnesium.Text = 60
                    Case "B"
                        txtMagnesium.Text = 40
                    Case "C"
                        txtMagnesium.Text = 25
                    Case "D"
                        txtMagnesium.Text = 10
                    Case "E"
                        txtMagnesium.Text = 0
                    Case ""
                        txtMagnesium.Text = 0
                End Select
            End If

            ' Boron uses decimal figures from 1.25 down to 0. They reach Text through implicit
            ' conversion, so the decimal separator shown follows the current culture.
            myDaten = DalnerioMod.fDuengeplan.cboBor.SelectedItem
            If DalnerioMod.fDuengeplan.cboBor.SelectedIndex = -1 Then
                txtBor.Text = 0
            Else
                DalnerioMod.FindInCombo(cboBor, myDaten.mysData)
                Select Case myDaten.mysData
                    Case "A"
                        txtBor.Text = 1.25
                    Case "B"
                        txtBor.Text = 0.85
                    Case "C"
                        txtBor.Text = 0.6
                    Case "D"
                        txtBor.Text = 0.35
                    Case "E"
                        txtBor.Text = 0
                    Case ""
                        txtBor.Text = 0
                End Select
            End If

            ' The carbonate class is only mirrored into this form's combo; no requirement figure
            ' is derived from it, and the Karbonat option computes nothing in lblBerechnung_Click.
            myDaten = DalnerioMod.fDuengeplan.cboKarbonat.SelectedItem
            If DalnerioMod.fDuengeplan.cboKarbonat.SelectedIndex <> -1 Then
                DalnerioMod.FindInCombo(cboKarbonat, myDaten.mysData)
            End If

            ' A blank first entry makes index 0 mean no year; cmdSetData_Click reads the selection
            ' only when the index is above 0.
            cbojahr.Items.Add(New mytxtItem("", ""))
            ' The start value is overwritten by the For. The list runs from
            ' DalnerioMod.nWirtschaftsJahr to 2100 inclusive and holds only the blank entry if
            ' that year is above 2100.
            Dim nJahr As Integer = 1900
            For nJahr = DalnerioMod.nWirtschaftsJahr To 2100
                cbojahr.Items.Add(New mytxtItem(CStr(nJahr), CStr(nJahr)))
            Next

            ' Index 0 again means no time. Frühjahr and Herbst are created with 1 and 2 as their
            ' second argument, and cmdSetData_Click writes the selected item's mysData into column
            ' 2 of the plan grid.
            cbozeitpunkt.Items.Add(New mytxtItem("", ""))
            cbozeitpunkt.Items.Add(New mytxtItem("Frühjahr", "1"))
            cbozeitpunkt.Items.Add(New mytxtItem("Herbst", "2"))
        End If

        ' Fills the grid from the search text and marks row 1. With an empty search text the LIKE
        ' pattern %% matches every name.
        Findduenger()
    End Sub

    ''' <summary>
    ''' The context menu with the activation entry opens only in positive-list mode. In that mode
    ''' column 0 holds a Zulassungsnr, which is what tsfreischalten_Click expects.
    ''' </summary>
    Private Sub conFreischaltung_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles conFreischaltung.Opening
        If chkAlleDuenger.Checked = False Then
            e.Cancel = True
        Else
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Puts the caret in the search box each time the form becomes active, so Enter or F3 starts a
    ''' search straight away.
    ''' </summary>
    Private Sub frmDiaDuengeplan_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtSucheDuenger.Focus()
    End Sub

    Private Sub frmDiaDuengeplan_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' Reloads the grid from Mittel, restricted to Mittelart 6 or 7 and the aktiv value chosen by
    ''' sAccess. With sSender "NAEHRSTOFFE" and a nutrient picked in cboNahrstoffe, it keeps only
    ''' fertilisers containing that nutrient; any other sSender uses the default query built first.
    ''' Unlike Findduenger, it ignores the search text and chkAlleDuenger.
    ''' </summary>
    Private Sub Loadduenger(ByVal sSender As String)
        Dim mySQL As String = ""
        Dim rs As New ADODB.Recordset
        Dim i As Integer = 1
        Dim scode As String = ""
        Dim myData As mytxtItem
        Dim nWahr As Integer = 0

        ' An sAccess of 1 selects aktiv = -1, and any other value selects aktiv = 1; Findduenger
        ' applies the same rule.
        If DalnerioMod.sAccess = 1 Then
            nWahr = -1
        Else
            nWahr = 1
        End If

        ' Both guards come before bWait is set, so an early return leaves the flag as it was.
        If bWait = True Then
            Exit Sub
        End If

        If bNotLoaded = True Then
            Exit Sub
        End If

        bWait = True

        mySQL = "SELECT Mittel.Code as mcode, Mittel.Bezeichnung, MittelArt.Mittelart, MittelNaehrstoffe.Bezeichnung AS Naehrstoff, MittelNaehrstoffe.Menge_Einheit,"
        mySQL = mySQL & " Mittel.Mittelart AS mittelartcode, Einheiten.Bezeichnung AS Einheit"
        mySQL = mySQL & " FROM (((Mittel INNER JOIN"
        mySQL = mySQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
        mySQL = mySQL & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr) INNER JOIN"
        mySQL = mySQL & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        mySQL = mySQL & " WHERE (Mittel.Mittelart = '6' OR"
        mySQL = mySQL & " Mittel.Mittelart = '7') AND (Mittel.aktiv = " & nWahr & ") order by Mittel.Bezeichnung, Mittel.Code"

        ' Keeps only the header row. Clearing duengercode and ndRow makes grdcreator open row 1
        ' for the first code.
        grdDuenger.Rows.Count = 1
        Me.duengercode = ""
        Me.ndRow = 0

        Select Case sSender
            Case "NAEHRSTOFFE"
                ' Index 0 is the "*** Alles ***" entry, which the Else branch handles with the
                ' unfiltered query.
                If cboNahrstoffe.SelectedIndex > 0 Then
                    myData = cboNahrstoffe.SelectedItem
                    mySQL = "SELECT Mittel.Code as mcode, Mittel.Bezeichnung, MittelArt.Mittelart, MittelNaehrstoffe.Bezeichnung AS Naehrstoff, MittelNaehrstoffe.Menge_Einheit,"
                    mySQL = mySQL & " Mittel.Mittelart AS mittelartcode, Einheiten.Bezeichnung AS Einheit"
                    mySQL = mySQL & " FROM (((Mittel INNER JOIN"
                    mySQL = mySQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
                    mySQL = mySQL & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr) INNER JOIN"
                    mySQL = mySQL & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
                    mySQL = mySQL & " WHERE (Mittel.Mittelart = '6' OR"
                    mySQL = mySQL & " Mittel.Mittelart = '7') AND (Mittel.aktiv = " & nWahr & ") AND (MittelNaehrstoffe.NaehrstoffNr = '" & myData.mysData & "') order by Mittel.Bezeichnung"

                    ' The first pass only collects codes of fertilisers containing the chosen
                    ' nutrient, matching MittelNaehrstoffe.NaehrstoffNr against the Code loaded
                    ' from the Naehrstoffe table.
                    rs.Open(mySQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

                    If Not rs.EOF And Not rs.BOF Then
                        Do Until rs.EOF

                            ' A fertiliser returned several times just repeats its condition, and
                            ' the OR list still selects the same set.
                            scode = scode & " or mittel.code ='" & rs.Fields("mcode").Value & "'"
                            rs.MoveNext()
                        Loop
                    Else

                    End If

                    rs.Close()

                    ' If no fertiliser has the nutrient, the grid has already been emptied, bWait
                    ' is released, and lblDuengerCount keeps its previous text.
                    If scode = "" Then
                        bWait = False
                        Exit Sub
                    End If
                    ' Drops the leading " or " (four characters): " or mittel.code ='12' or
                    ' mittel.code ='15'" becomes "mittel.code ='12' or mittel.code ='15'".
                    scode = Mid(scode, 5)
                    ' The second pass fetches every nutrient row of the collected fertilisers, so
                    ' the grid shows their full composition, not only the filtered nutrient.
                    mySQL = "SELECT Mittel.Code as mcode, Mittel.Bezeichnung, MittelArt.Mittelart, MittelNaehrstoffe.Bezeichnung AS Naehrstoff, MittelNaehrstoffe.Menge_Einheit,"
                    mySQL = mySQL & " Mittel.Mittelart AS mittelartcode, Einheiten.Bezeichnung AS Einheit"
                    mySQL = mySQL & " FROM (((Mittel INNER JOIN"
                    mySQL = mySQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
                    mySQL = mySQL & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr) INNER JOIN"
                    mySQL = mySQL & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
                    mySQL = mySQL & " WHERE (Mittel.Mittelart = '6' OR"
                    mySQL = mySQL & " Mittel.Mittelart = '7') AND (Mittel.aktiv = " & nWahr & ") and (" & scode & ") order by Mittel.Bezeichnung, Mittel.Code"
                Else
                    mySQL = "SELECT Mittel.Code as mcode, Mittel.Bezeichnung, MittelArt.Mittelart, MittelNaehrstoffe.Bezeichnung AS Naehrstoff, MittelNaehrstoffe.Menge_Einheit,"
                    mySQL = mySQL & " Mittel.Mittelart AS mittelartcode, Einheiten.Bezeichnung AS Einheit"
                    mySQL = mySQL & " FROM (((Mittel INNER JOIN"
                    mySQL = mySQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
                    mySQL = mySQL & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr) INNER JOIN"
                    mySQL = mySQL & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
                    mySQL = mySQL & " WHERE (Mittel.Mittelart = '6' OR"
                    mySQL = mySQL & " Mittel.Mittelart = '7') AND (Mittel.aktiv = " & nWahr & ") order by Mittel.Bezeichnung, Mittel.Code"
                End If

        End Select

        ' Sorting by name and then by code keeps all rows of one fertiliser together, which
        ' grdcreator needs in order to merge them into one grid row.
        rs.Open(mySQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                grdcreator(DalnerioMod.IstNull(rs.Fields("MCode").Value).Trim, DalnerioMod.IstNull(rs.Fields("bezeichnung").Value).Trim, DalnerioMod.IstNull(rs.Fields("mittelart").Value).Trim, DalnerioMod.IstNull(rs.Fields("einheit").Value).Trim, DalnerioMod.IstNull(rs.Fields("naehrstoff").Value).Trim, DalnerioMod.IstNullN(rs.Fields("menge_einheit").Value).Trim)
                ' grdcreator does not update duengercode itself; setting it here after each row is
                ' what lets the next row with the same code be merged.
                duengercode = DalnerioMod.IstNull(rs.Fields("mcode").Value).Trim
                rs.MoveNext()
            Loop
        Else

        End If

        rs.Close()

        ' Rows.Count includes the header row, hence the minus one. The number counts fertilisers,
        ' not nutrient rows.
        lblDuengerCount.Text = CStr(Me.grdDuenger.Rows.Count - 1) & " Dünger vorhanden"
        bWait = False
    End Sub


    ''' <summary>
    ''' Fills cboNahrstoffe from the Naehrstoffe table behind an "*** Alles ***" entry with empty
    ''' data, and gives the five class combos fixed items. The leading blank item in each class
    ''' combo maps to a requirement of 0 in the SelectedIndexChanged handlers.
    ''' </summary>
    Private Sub LoadCombo()
        Dim rs As New ADODB.Recordset

        cboNahrstoffe.Items.Clear()
        cboNahrstoffe.Items.Add(New mytxtItem("*** Alles ***", ""))
        ' Setting the index fires cboNahrstoffe_SelectedIndexChanged; during load, bNotLoaded
        ' turns that reload into a no-op.
        cboNahrstoffe.SelectedIndex = 0


        rs.Open("SELECT Code, Bezeichnung AS Beschreibung FROM Naehrstoffe ORDER BY Bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                ' The Code stored as item data here is what Loadduenger compares with
                ' MittelNaehrstoffe.NaehrstoffNr when filtering by nutrient.
                cboNahrstoffe.Items.Add(New mytxtItem(CStr(rs.Fields("Beschreibung").Value), CStr(rs.Fields("Code").Value)))
                rs.MoveNext()
            Loop
        Else

        End If

        rs.Close()

        'cboPhosphat
        cboPhosphat.Items.Clear()
        ' The letters A to E serve as both display text and data; the Select Case tables in the
        ' load handler and in the SelectedIndexChanged handlers match on them.
        cboPhosphat.Items.Add(New mytxtItem("", ""))
        cboPhosphat.Items.Add(New mytxtItem("A", "A"))
        cboPhosphat.Items.Add(New mytxtItem("B", "B"))
        cboPhosphat.Items.Add(New mytxtItem("C", "C"))
        cboPhosphat.Items.Add(New mytxtItem("D", "D"))
        cboPhosphat.Items.Add(New mytxtItem("E", "E"))

        'cboKalium
        cboKalium.Items.Clear()
        cboKalium.Items.Add(New mytxtItem("", ""))
        cboKalium.Items.Add(New mytxtItem("A", "A"))
        cboKalium.Items.Add(New mytxtItem("B", "B"))
        cboKalium.Items.Add(New mytxtItem("C", "C"))
        cboKalium.Items.Add(New mytxtItem("D", "D"))
        cboKalium.Items.Add(New mytxtItem("E", "E"))

        'cboBor
        cboBor.Items.Clear()
        cboBor.Items.Add(New mytxtItem("", ""))
        cboBor.Items.Add(New mytxtItem("A", "A"))
        cboBor.Items.Add(New mytxtItem("B", "B"))
        cboBor.Items.Add(New mytxtItem("C", "C"))
        cboBor.Items.Add(New mytxtItem("D", "D"))
        cboBor.Items.Add(New mytxtItem("E", "E"))

        'cboMagnesium
        cboMagnesium.Items.Clear()
        cboMagnesium.Items.Add(New mytxtItem("", ""))
        cboMagnesium.Items.Add(New mytxtItem("A", "A"))
        cboMagnesium.Items.Add(New mytxtItem("B", "B"))
        cboMagnesium.Items.Add(New mytxtItem("C", "C"))
        cboMagnesium.Items.Add(New mytxtItem("D", "D"))
        cboMagnesium.Items.Add(New mytxtItem("E", "E"))

        'cboKarbonat
        cboKarbonat.Items.Clear()
        ' Carbonate uses its own labels instead of letters; only FindInCombo in the load handler
        ' matches them.
        cboKarbonat.Items.Add(New mytxtItem("", ""))
        cboKarbonat.Items.Add(New mytxtItem("0", "0"))
        cboKarbonat.Items.Add(New mytxtItem("+<1%", "+<1%"))
        cboKarbonat.Items.Add(New mytxtItem("++>1-10%", "++>1-10%"))
        cboKarbonat.Items.Add(New mytxtItem("+++>10%", "+++>10%"))

    End Sub

    ''' <summary>
    ''' bWait suppresses the reload that resetting the nutrient filter would trigger, then a single
    ''' unfiltered Loadduenger runs. It reads Mittel even when chkAlleDuenger is checked.
    ''' </summary>
    Private Sub cmdShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowAll.Click
        bWait = True
        cboNahrstoffe.SelectedIndex = 0
        bWait = False

        Loadduenger("")
    End Sub

    Private Sub cmdSucheDuenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSucheDuenger.Click
        Findduenger()
    End Sub

    ''' <summary>
    ''' Searches by name. Without chkAlleDuenger it searches Mittel (Mittelart 6 or 7 with the
    ''' matching aktiv value); with it checked, it searches the positive list, leaving out the
    ''' Düngerart Blattdünger. Single quotes in the search text are doubled, so a quote stays part
    ''' of the SQL literal.
    ''' </summary>
    Private Sub Findduenger()
        Dim mySQL As String = ""
        Dim rs As New ADODB.Recordset
        Dim i As Integer = 1
        Dim nWahr As Integer = 0

        ' sAccess decides which aktiv value counts as active here. Loadduenger uses the same rule
        ' but ignores the search text and the full-list checkbox.
        If DalnerioMod.sAccess = 1 Then
            nWahr = -1
        Else
            nWahr = 1
        End If

        If Not chkAlleDuenger.Checked = True Then
            mySQL = "SELECT Mittel.Code as mcode, Mittel.Bezeichnung, MittelArt.Mittelart, MittelNaehrstoffe.Bezeichnung AS Naehrstoff, MittelNaehrstoffe.Menge_Einheit,"
            mySQL = mySQL & " Mittel.Mittelart AS mittelartcode, Einheiten.Bezeichnung AS Einheit"
            mySQL = mySQL & " FROM (((Mittel INNER JOIN"
            mySQL = mySQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
            mySQL = mySQL & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr) INNER JOIN"
            mySQL = mySQL & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
            mySQL = mySQL & " WHERE (Mittel.Mittelart = '6' OR"
            mySQL = mySQL & " Mittel.Mittelart = '7') AND (Mittel.aktiv = " & nWahr & ") AND (Mittel.Bezeichnung LIKE '%" & Replace(txtSucheDuenger.Text, "'", "''") & "%') order by Mittel.Bezeichnung, Mittel.Code"
        Else
            ' Positive-list columns are aliased to the names grdcreator's callers read, with the
            ' Zulassungsnr serving as code. The comma-joined tables are linked in the WHERE
            ' clause, so dwlDuengerkategorie only keeps rows that have a matching category.
            mySQL = "SELECT dwlPositivlisteDuenger.Zulassungsnr AS Mcode, dwlPositivlisteDuenger.Handelsname AS Bezeichnung, dwlDuengerart.Bezeichnung AS Mittelart, "
            mySQL = mySQL & " dwlNaehrstoffZuPositivlisteDuenger.Gehalt AS Menge_Einheit, dwlNaehrstoffZuPositivlisteDuenger.Element AS Naehrstoff"
            mySQL = mySQL & " FROM dwlNaehrstoffZuPositivlisteDuenger, dwlPositivlisteDuenger, dwlDuengerkategorie, dwlDuengerart"
            mySQL = mySQL & " WHERE dwlNaehrstoffZuPositivlisteDuenger.Code = dwlPositivlisteDuenger.Zulassungsnr AND "
            mySQL = mySQL & " dwlPositivlisteDuenger.DuengerKategorieCode = dwlDuengerkategorie.Code AND dwlPositivlisteDuenger.DuengerArtCode = dwlDuengerart.Code AND "
            mySQL = mySQL & " (dwlDuengerart.Bezeichnung <> 'Blattdünger') AND (dwlPositivlisteDuenger.Handelsname LIKE '%" & Replace(txtSucheDuenger.Text, "'", "''") & "%') ORDER BY Bezeichnung, dwlPositivlisteDuenger.Zulassungsnr"
        End If

        ' Same reset as in Loadduenger, required for grdcreator's merging.
        grdDuenger.Rows.Count = 1
        Me.duengercode = ""
        Me.ndRow = 0


        rs.Open(mySQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                ' The positive-list query selects no unit column, so that branch passes the fixed
                ' unit "Kg" instead of reading einheit.
                If Not chkAlleDuenger.Checked = True Then
                    grdcreator(DalnerioMod.IstNull(rs.Fields("MCode").Value).Trim, DalnerioMod.IstNull(rs.Fields("bezeichnung").Value).Trim, DalnerioMod.IstNull(rs.Fields("mittelart").Value).Trim, DalnerioMod.IstNull(rs.Fields("einheit").Value).Trim, DalnerioMod.IstNull(rs.Fields("naehrstoff").Value).Trim, DalnerioMod.IstNullN(rs.Fields("menge_einheit").Value).Trim)
                    duengercode = DalnerioMod.IstNull(rs.Fields("mcode").Value).Trim
                Else
                    grdcreator(DalnerioMod.IstNull(rs.Fields("MCode").Value).Trim, DalnerioMod.IstNull(rs.Fields("bezeichnung").Value).Trim, DalnerioMod.IstNull(rs.Fields("mittelart").Value).Trim, "Kg", DalnerioMod.IstNull(rs.Fields("naehrstoff").Value).Trim, DalnerioMod.IstNullN(rs.Fields("menge_einheit").Value).Trim)
                    duengercode = DalnerioMod.IstNull(rs.Fields("mcode").Value).Trim
                End If

                rs.MoveNext()
            Loop

        Else

        End If

        rs.Close()

        ' Marks the first fertiliser as selected, so a single result can be used without clicking.
        If Me.grdDuenger.Rows.Count > 1 Then
            Me.grdDuenger.Rows(1).Selected = True
        End If


        lblDuengerCount.Text = CStr(Me.grdDuenger.Rows.Count - 1) & " Dünger vorhanden"
    End Sub

    ''' <summary>
    ''' Merges one fertiliser's nutrient rows into a single grid row. A new row starts only when
    ''' mcode differs from duengercode, the code of the previous row. So all rows of one code must
    ''' arrive one after another, so the queries sort by name and then code. Example: (12, P2O5,
    ''' 18) then (12, K2O, 46) gives one row with column 4 = 18 and column 5 = 46.
    ''' </summary>
    Private Sub grdcreator(ByVal mcode As String, ByVal bez As String, ByVal mittelart As String, ByVal einheit As String, ByVal naehrstoff As String, ByVal menge_einheit As Single)
        If Not duengercode = mcode Then
            ndRow = ndRow + 1
            Me.grdDuenger.AddItem("")
            Me.grdDuenger(ndRow, 0) = mcode
            Me.grdDuenger(ndRow, 1) = bez
            Me.grdDuenger(ndRow, 2) = mittelart
            Me.grdDuenger(ndRow, 3) = einheit
            ' Maps nutrient names to columns: P2O5 to 4, K2O to 5, MgO to 6, B to 7, CaO to 8, Zn
            ' to 9, Fe to 10, Mn to 11, Org M to 12 and N to 13. Names not listed are not shown.
            ' The names must match MittelNaehrstoffe.Bezeichnung exactly, which
            ' NaehrstoffimportAktDuenger copies from dwlnaehrstoffe.
            Select Case naehrstoff
                Case "K2O"
                    Me.grdDuenger(ndRow, 5) = menge_einheit
                Case "P2O5"
                    Me.grdDuenger(ndRow, 4) = menge_einheit
                Case "MgO"
                    Me.grdDuenger(ndRow, 6) = menge_einheit
                Case "Mn"
                    Me.grdDuenger(ndRow, 11) = menge_einheit
                Case "Zn"
                    Me.grdDuenger(ndRow, 9) = menge_einheit
                Case "Org M"
                    Me.grdDuenger(ndRow, 12) = menge_einheit
                Case "Fe"
                    Me.grdDuenger(ndRow, 10) = menge_einheit
                Case "B"
                    Me.grdDuenger(ndRow, 7) = menge_einheit
                Case "N"
                    Me.grdDuenger(ndRow, 13) = menge_einheit
                Case "CaO"
                    Me.grdDuenger(ndRow, 8) = menge_einheit

            End Select
        Else
            ' Continuation row of the same fertiliser: only the nutrient cell is filled, and name,
            ' type and unit stay those of the first row.
            Select Case naehrstoff
                Case "K2O"
                    Me.grdDuenger(ndRow, 5) = menge_einheit
                Case "P2O5"
                    Me.grdDuenger(ndRow, 4) = menge_einheit
                Case "MgO"
                    Me.grdDuenger(ndRow, 6) = menge_einheit
                Case "Mn"
                    Me.grdDuenger(ndRow, 11) = menge_einheit
                Case "Zn"
                    Me.grdDuenger(ndRow, 9) = menge_einheit
                Case "Org M"
                    Me.grdDuenger(ndRow, 12) = menge_einheit
                Case "Fe"
                    Me.grdDuenger(ndRow, 10) = menge_einheit
                Case "B"
                    Me.grdDuenger(ndRow, 7) = menge_einheit
                Case "N"
                    Me.grdDuenger(ndRow, 13) = menge_einheit
                Case "CaO"
                    Me.grdDuenger(ndRow, 8) = menge_einheit

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Column 14 is a marker column that SelectionSave mirrors into row selection. All markers are
    ''' cleared first, so after the test the clicked data row is the one carrying -1, and the
    ''' selection follows it.
    ''' </summary>
    Private Sub grdDuenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdDuenger.Click
        Dim i As Integer = 1

        ' Only the header row is present, so there is nothing to mark.
        If Me.grdDuenger.Rows.Count < 2 Then
            Exit Sub
        End If

        For i = 1 To Me.grdDuenger.Rows.Count - 1
            Me.grdDuenger(i, 14) = 0
        Next

        If Me.grdDuenger(Me.grdDuenger.Row, 14) = -1 Then
            Me.grdDuenger(Me.grdDuenger.Row, 14) = 0
            SelectionSave()
        Else
            Me.grdDuenger(Me.grdDuenger.Row, 14) = -1
            SelectionSave()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the selection from column 14: -1 selects a row and any other value deselects it.
    ''' lblBerechnung_Click and cmdSetData_Click read the resulting Selected flags.
    ''' </summary>
    Private Sub SelectionSave()
        Dim i As Integer = 1

        For i = 1 To Me.grdDuenger.Rows.Count - 1
            If Me.grdDuenger(i, 14) = -1 Then
                Me.grdDuenger.Rows(i).Selected = True
            Else
                Me.grdDuenger.Rows(i).Selected = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enter or F3 in the search box runs the search and moves focus to the grid.
    ''' </summary>
    Private Sub txtSucheDuenger_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucheDuenger.KeyUp
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.F3 Then
            Findduenger()
            Me.grdDuenger.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Every change of the nutrient filter reloads from Mittel; bWait and bNotLoaded decide whether
    ''' the reload actually runs.
    ''' </summary>
    Private Sub cboNahrstoffe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNahrstoffe.SelectedIndexChanged
        Loadduenger("NAEHRSTOFFE")
    End Sub

    ''' <summary>
    ''' Copies the marked fertilisers into the plan form's grid with year, time, amount and
    ''' area-scaled amount, then closes this form. The current row's code must exist in Mittel, so a
    ''' positive-list entry has to be activated first.
    ''' </summary>
    Private Sub cmdSetData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetData.Click
        Dim i As Integer = 1
        Dim myjahr As String = ""
        Dim myzeitangabe As String = ""
        Dim mydata As mytxtItem
        Dim myMenge As Single = 0.0
        Dim myMenge_ha As Single = 0.0
        Dim myZeitpunkt As String = ""
        Dim rs As New ADODB.Recordset

        ' A Row below 1 means no data row is current.
        If Me.grdDuenger.Row < 1 Then
            MsgBox("Bitte wählen Sie einen Dünger aus !", MsgBoxStyle.Information, "Düngerauswahl")
            Exit Sub
        End If
        ' Column 0 holds the Mittel code, or a Zulassungsnr for positive-list rows not yet
        ' activated; only an existing Mittel record lets the method continue.
        rs.Open("Select * from mittel where code = '" & Me.grdDuenger(Me.grdDuenger.Row, 0) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rs.EOF And rs.BOF Then
            MsgBox("Bitte schalten Sie den Dünger " & Me.grdDuenger(Me.grdDuenger.Row, 1) & " zuerst frei !", MsgBoxStyle.Information, "Freischalten")
            rs.Close()
            Exit Sub
        Else
            rs.Close()
        End If

        ' ndRow is reused here and below as a loop counter, overwriting grdcreator's state; both
        ' Loadduenger and Findduenger reset it before they use grdcreator again.
        ndRow = 1

        If cbojahr.SelectedIndex > 0 Then
            mydata = cbojahr.SelectedItem
            myjahr = mydata.mysData
        Else
            myjahr = ""
        End If

        If cbozeitpunkt.SelectedIndex > 0 Then
            mydata = cbozeitpunkt.SelectedItem
            myZeitpunkt = mydata.mysData
        Else
            myZeitpunkt = ""
        End If

        ' The amount comes from the requirement box of the chosen nutrient, which
        ' lblBerechnung_Click fills. The per-area value is amount × fläche ÷ 10000: for example,
        ' 200 with a plan area of 5000 gives 100. Karbonat sets the amount to 0 and leaves the
        ' area value at 0.
        If radPhosphat.Checked = True Then
            myMenge = DalnerioMod.IstNullN(txtBedarfDuengerPhosphat.Text)
            myMenge_ha = DalnerioMod.IstNullN(txtBedarfDuengerPhosphat.Text) * DalnerioMod.IstNullN(fDuengeplan.txtflaeche.Text) / 10000
        ElseIf radKalium.Checked = True Then
            myMenge = DalnerioMod.IstNullN(txtBedarfDuengerKalium.Text)
            myMenge_ha = DalnerioMod.IstNullN(txtBedarfDuengerKalium.Text) * DalnerioMod.IstNullN(fDuengeplan.txtflaeche.Text) / 10000

        ElseIf radmagnesium.Checked = True Then
            myMenge = DalnerioMod.IstNullN(txtBedarfDuengerMagnesium.Text)
            myMenge_ha = DalnerioMod.IstNullN(txtBedarfDuengerMagnesium.Text) * DalnerioMod.IstNullN(fDuengeplan.txtflaeche.Text) / 10000
        ElseIf radBor.Checked = True Then
            myMenge = DalnerioMod.IstNullN(txtBedarfDuengerBor.Text)
            myMenge_ha = DalnerioMod.IstNullN(txtBedarfDuengerBor.Text) * DalnerioMod.IstNullN(fDuengeplan.txtflaeche.Text) / 10000
        ElseIf radKarbonat.Checked = True Then
            myMenge = 0.0
        End If

        ' Target row in the plan grid: the first row without a fertiliser code in column 3, found
        ' after findfirstemptyrow has appended a row and trimmed the blank rows behind it.
        Dim ncalc As Integer = findfirstemptyrow(fDuengeplan.grdduenger)

        For ndRow = 1 To Me.grdDuenger.Rows.Count - 1
            ' Only rows flagged Selected are copied, and their values go into row ncalc.
            If Me.grdDuenger.Rows(Me.ndRow).Selected = True Then

                fDuengeplan.grdduenger(ncalc, 0) = fDuengeplan.lblcode
                fDuengeplan.grdduenger(ncalc, 1) = myjahr
                fDuengeplan.grdduenger(ncalc, 2) = myZeitpunkt
                fDuengeplan.grdduenger(ncalc, 3) = Me.grdDuenger.Item(Me.ndRow, 0)
                ' Column 4 gets the fixed letter B. Columns 8 and 9 take the operator name from
                ' the plan form and this form's date text, and column 7 is not written.
                fDuengeplan.grdduenger(ncalc, 4) = "B"
                'Mittelmenge_ha
                fDuengeplan.grdduenger(ncalc, 5) = myMenge
                'myMenge_ha
                fDuengeplan.grdduenger(ncalc, 6) = myMenge_ha

                fDuengeplan.grdduenger(ncalc, 8) = fDuengeplan.txtBetriebsleiter.Text
                fDuengeplan.grdduenger(ncalc, 9) = dtDatum.Text
                'lösch button
                fDuengeplan.grdduenger.SetCellImage(ncalc, 10, fDuengeplan.picDelete.Image)
                ' Column 11 receives whatever fDuengeplan.DuengeplanNaehrstoffCalc returns for the
                ' fertiliser code in column 0.
                fDuengeplan.grdduenger(ncalc, 11) = fDuengeplan.DuengeplanNaehrstoffCalc(Me.grdDuenger.Item(Me.ndRow, 0))


            Else
            End If
        Next

        Me.Close()

    End Sub

    ''' <summary>
    ''' Appends an empty row to fDuengeplan.grdduenger, returns the first data row whose column 3 is
    ''' empty, and has delemptygrdrows drop the rows after it. Example: header, rows 1 and 2 filled,
    ''' row 3 empty. Appending adds row 4, the search returns 3, and one row is removed, leaving row
    ''' 3 as the single blank row.
    ''' </summary>
    Private Function findfirstemptyrow(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid) As Integer
        Dim rowCount As Integer = 0
        Dim nRowCount As Integer = 0
        Dim nRow As Integer = 0

        fDuengeplan.grdduenger.AddItem("")

        ' A grid reporting a single row falls back to row 1; otherwise the loop below decides.
        If fDuengeplan.grdduenger.Rows.Count = 1 Then
            rowCount = 1
        Else
            rowCount = 0
        End If

        nRowCount = fDuengeplan.grdduenger.Rows.Count - 1

        ' The appended row has an empty column 3, so the search stops there at the latest. Exit
        ' For leaves nRow on the found row, which is passed on as the last row to keep.
        For nRow = 1 To nRowCount
            If fDuengeplan.grdduenger.Item(nRow, 3) = "" Then
                rowCount = nRow
                Exit For
            End If
        Next

        delemptygrdrows(fDuengeplan.grdduenger, nRow)

        Return rowCount

    End Function

    ''' <summary>
    ''' Calls the parameterless RemoveItem, which removes the last row, once per pass, nrowcount −
    ''' nrow times in all, so nrow ends up as the last data row. Example: a last index of 5 and nrow
    ''' 3 gives two passes. Nothing happens when nrow is the last row or beyond it.
    ''' </summary>
    Private Sub delemptygrdrows(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nrow As Integer)
        Dim nrowcount As Integer = 0

        nrowcount = fDuengeplan.grdduenger.Rows.Count - 1

        If nrowcount < nrow Or nrowcount = nrow Then
            Exit Sub
        End If


        ' Do…Loop While runs the body before testing, which is why the guard above rules out nrow
        ' ≥ nrowcount; otherwise nrow would move past nrowcount and never equal it.
        Do
            fDuengeplan.grdduenger.RemoveItem()
            nrow = nrow + 1
        Loop While nrow <> nrowcount


    End Sub

    ''' <summary>
    ''' Clears both the Selected flag and the column 14 marker, so SelectionSave and
    ''' grdDuenger_Click start from no marks.
    ''' </summary>
    Private Sub cmdMarkierungEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMarkierungEntfernen.Click
        Dim nrow As Integer = 0

        For nrow = 1 To Me.grdDuenger.Rows.Count - 1
            Me.grdDuenger.Rows(nrow).Selected = False
            Me.grdDuenger(nrow, 14) = 0
        Next
    End Sub

    ''' <summary>
    ''' Works out the product amount needed for the chosen nutrient from the single marked
    ''' fertiliser: requirement ÷ nutrient content × 100. Example: phosphate class B gives 30, and a
    ''' content of 18 in column 4 then gives 30 ÷ 18 × 100 ≈ 166.7. The result goes into the
    ''' nutrient's Bedarf box, which cmdSetData_Click reads.
    ''' </summary>
    Private Sub lblBerechnung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBerechnung.Click

        Dim nAnz As Integer = 0
        Dim i As Integer
        Dim nselrow As Integer = 0
        Dim rs As New ADODB.Recordset
        Dim mySql As String = ""

        ' nselrow ends on the last selected row; with exactly one marked row, that is the row
        ' used.
        For i = 1 To Me.grdDuenger.Rows.Count - 1
            If Me.grdDuenger.Rows(i).Selected = True Then
                nselrow = i
                nAnz = nAnz + 1
            End If
        Next

        ' No marked row or more than one is refused. The calculation uses the last marked row
        ' found.
        If nAnz = 0 Then
            MsgBox("Bitte wählen Sie einen Dünger für die Berechnung aus !", MsgBoxStyle.Information, "Düngerauswahl")
            Exit Sub
        End If
        If nAnz > 1 Then
            MsgBox("Bitte wählen Sie nur einen Dünger für die Berechnung aus !", MsgBoxStyle.Information, "Düngerauswahl")
            Exit Sub
        End If

        ' Of these columns only Einsatzmenge_ha and the unit name are used, for the label text.
        mySql = "SELECT Mittel.Code, Mittel.aktiv, Mittel.Bezeichnung, Mittel.Hersteller, Mittel.Einheitnr, Mittel.Mittelart, Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha,"
        mySql = mySql & " Mittel.Hinweise, Mittel.Karenzzeit, Mittel.AnmerkungEinschraenkung, Mittel.Tag, Mittel.Monat, Mittel.Wirkungsweise, Mittel.Handelsregisternr,"
        mySql = mySql & " Mittel.MaxDosis, Mittel.Giftklasse, Mittel.Karenzzeit_bio, Mittel.Karenzzeit_gesetz, Mittel.eancode, Mittel.maxbehandlung, Mittel.ausbringung,"
        mySql = mySql & " Einheiten.Bezeichnung AS Einheit"
        mySql = mySql & " FROM (Mittel INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        mySql = mySql & " WHERE (Mittel.Code = '" & Me.grdDuenger(nselrow, 0) & "')"


        rs.Open(mySql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' A positive-list row not yet copied into Mittel has no match, so the label shows only the
        ' name.
        If Not rs.EOF And Not rs.BOF Then
            Me.lblBerechneterDuenger.Text = "Berechnung durchgeführt für Dünger - " & Me.grdDuenger(nselrow, 1) & " - Menge/ha: " & rs.Fields("Einsatzmenge_ha").Value & " " & rs.Fields("einheit").Value
        Else
            Me.lblBerechneterDuenger.Text = "Berechnung durchgeführt für Dünger - " & Me.grdDuenger(nselrow, 1)
        End If

        rs.Close()


        If radPhosphat.Checked = True Then
            ' A content of 0 or empty would divide by zero, so the requirement box is set to 0 and
            ' the method stops.
            If IstNullN(Me.grdDuenger(nselrow, 4)) = 0 Then
                Me.txtBedarfDuengerPhosphat.Text = 0
                Exit Sub
            End If
            ' The text box holds the class figure set from the soil class, and the cell holds the
            ' content written by grdcreator; both are converted implicitly for the division.
            Me.txtBedarfDuengerPhosphat.Text = (txtphosphat.Text / Me.grdDuenger(nselrow, 4)) * 100
        ElseIf radKalium.Checked = True Then
            If IstNullN(Me.grdDuenger(nselrow, 5)) = 0 Then
                Me.txtBedarfDuengerKalium.Text = 0
                Exit Sub
            End If
            Me.txtBedarfDuengerKalium.Text = (txtkalium.Text / Me.grdDuenger(nselrow, 5)) * 100
        ElseIf radmagnesium.Checked = True Then
            If IstNullN(Me.grdDuenger(nselrow, 6)) = 0 Then
                Me.txtBedarfDuengerMagnesium.Text = 0
                Exit Sub
            End If
            Me.txtBedarfDuengerMagnesium.Text = (txtMagnesium.Text / Me.grdDuenger(nselrow, 6)) * 100
        ElseIf radBor.Checked = True Then
            If IstNullN(Me.grdDuenger(nselrow, 7)) = 0 Then
                Me.txtBedarfDuengerBor.Text = 0
                Exit Sub
            End If
            Me.txtBedarfDuengerBor.Text = (txtBor.Text / Me.grdDuenger(nselrow, 7)) * 100
        ElseIf radKarbonat.Checked = True Then

        End If
    End Sub

    ''' <summary>
    ''' Turns the phosphate class into the requirement figure: A gives 55, B 30, C 15, and D, E and
    ''' blank give 0. The same table appears in the load handler, so both have to be changed
    ''' together.
    ''' </summary>
    Private Sub cboPhosphat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPhosphat.SelectedIndexChanged
        Dim myDaten As mytxtItem = cboPhosphat.SelectedItem

        Select Case myDaten.mysData
            Case "A"
                txtphosphat.Text = 55
            Case "B"
                txtphosphat.Text = 30
            Case "C"
                txtphosphat.Text = 15
            Case "D"
                txtphosphat.Text = 0
            Case "E"
                txtphosphat.Text = 0
            Case ""
                txtphosphat.Text = 0
        End Select
    End Sub

    ''' <summary>
    ''' Potassium table: A 160, B 120, C 80, D 40, E and blank 0. It is kept identical to the table
    ''' in the load handler.
    ''' </summary>
    Private Sub cboKalium_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKalium.SelectedIndexChanged
        Dim myDaten As mytxtItem = cboKalium.SelectedItem

        Select Case myDaten.mysData
            Case "A"
                txtkalium.Text = 160
            Case "B"
                txtkalium.Text = 120
            Case "C"
                txtkalium.Text = 80
            Case "D"
                txtkalium.Text = 40
            Case "E"
                txtkalium.Text = 0
            Case ""
                txtkalium.Text = 0
        End Select

    End Sub

    ''' <summary>
    ''' Magnesium table: A 60, B 40, C 25, D 10, E and blank 0, matching the load handler.
    ''' </summary>
    Private Sub cboMagnesium_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMagnesium.SelectedIndexChanged
        Dim myDaten As mytxtItem = cboMagnesium.SelectedItem

        Select Case myDaten.mysData
            Case "A"
                txtMagnesium.Text = 60
            Case "B"
                txtMagnesium.Text = 40
            Case "C"
                txtMagnesium.Text = 25
            Case "D"
                txtMagnesium.Text = 10
            Case "E"
                txtMagnesium.Text = 0
            Case ""
                txtMagnesium.Text = 0
        End Select

    End Sub

    ''' <summary>
    ''' Boron table: A 1.25, B 0.85, C 0.6, D 0.35, E and blank 0, matching the load handler.
    ''' </summary>
    Private Sub cboBor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBor.SelectedIndexChanged
        Dim myDaten As mytxtItem = cboBor.SelectedItem

        Select Case myDaten.mysData
            Case "A"
                txtBor.Text = 1.25
            Case "B"
                txtBor.Text = 0.85
            Case "C"
                txtBor.Text = 0.6
            Case "D"
                txtBor.Text = 0.35
            Case "E"
                txtBor.Text = 0
            Case ""
                txtBor.Text = 0
        End Select

    End Sub

    ''' <summary>
    ''' Activates the current positive-list fertiliser. It refuses if a Mittel record with the same
    ''' name exists; otherwise it imports the fertiliser with aktiv "-1" and forced name and notes.
    ''' It then writes the new Mittel code into column 0 so cmdSetData_Click and lblBerechnung_Click
    ''' find the fertiliser, and asks the plan form to reload its fertiliser list.
    ''' </summary>
    Private Sub tsfreischalten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsfreischalten.Click
        Dim Handelsreg As String = ""
        Dim Handelsname As String = ""
        Dim rs As New ADODB.Recordset

        '1. Bereits vorhanden ?

        Handelsreg = Me.grdDuenger(Me.grdDuenger.Row, 0)
        ' Column 0 holds the Zulassungsnr in positive-list mode, the only mode in which this menu
        ' opens.
        Handelsname = Me.grdDuenger(Me.grdDuenger.Row, 1)

        ' The duplicate check is by name only, across all Mittel types.
        rs.Open("Select * from mittel where bezeichnung ='" & Replace(Handelsname, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            MsgBox("Der Dünger " & Handelsname & " ist bereits vorhanden !", MsgBoxStyle.Critical, "Bereits vorhanden")
            rs.Close()
            Exit Sub
        End If

        rs.Close()

        'Dünger anlegen
        DuengerImport(Handelsreg, "-1", True)

        ' Looked up by registration number and name together because SendDuenger may have kept an
        ' existing Mittel code instead of the positive-list Code.
        rs.Open("select * from mittel where handelsregisternr ='" & Replace(Handelsreg, "'", "''") & "' and bezeichnung ='" & Replace(Handelsname, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Me.grdDuenger.Item(Me.grdDuenger.Row, 0) = rs.Fields("code").Value
        End If
        rs.Close()

        MsgBox("Das Mittel " & Handelsname & " wurde erfolgreich freigeschaltet !", MsgBoxStyle.Information, "Freischaltung")

        'aktualisieren des Düngergrids
        fDuengeplan.loadgridcbo()

    End Sub

    ''' <summary>
    ''' Passes every positive-list row with the given Zulassungsnr to SendDuenger; an empty number
    ''' does nothing. bAktiv is written as the aktiv value, and a bherkunft of True forces name and
    ''' notes to be overwritten.
    ''' </summary>
    Private Sub DuengerImport(ByVal sZulassung As String, ByVal bAktiv As String, ByVal bherkunft As Boolean)
        Dim duenger As New ADODB.Recordset
        Dim sSucheDuenger As String = ""

        If Not sZulassung = "" Then
            sSucheDuenger = "Select * from dwlpositivlisteduenger where zulassungsnr = '" & sZulassung & "'"
        Else
            Exit Sub
        End If


        duenger.Open(sSucheDuenger, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not duenger.EOF And Not duenger.BOF Then
            Do Until duenger.EOF
                'Übertragen in die Mittelliste
                SendDuenger(IstNull(duenger.Fields("Code").Value), _
                                IstNull(duenger.Fields("handelsname").Value), _
                                IstNull(duenger.Fields("Zulassungsnr").Value), _
                                IstNull(duenger.Fields("Duengerartcode").Value), _
                                IstNull(duenger.Fields("duengerkategoriecode").Value), _
                                IstNull(duenger.Fields("herstellercode").Value), _
                                IstNull(duenger.Fields("ausbringmethodecode").Value), _
                                IstNull(duenger.Fields("Anmerkung").Value), bAktiv, bherkunft)
                duenger.MoveNext()
            Loop
        End If
        duenger.Close()
    End Sub

    ''' <summary>
    ''' Creates or updates one Mittel record from a positive-list row, then replaces its nutrient
    ''' rows.
    ''' </summary>
    Private Sub SendDuenger(ByVal scode As String, ByVal Handelsname As String, ByVal Zulassung As String, ByVal duengerart As String, ByVal dkatCode As String, ByVal hersteller As String, ByVal ausbringung As String, ByVal anmerkung As String, ByVal baktiv As String, ByVal bherkunft As Boolean)
        Dim rs As New ADODB.Recordset
        Dim sMittelart As String = ""
        Dim sSQLMittel As String = ""
        Dim kg_ha As String = ""
        Dim bEinheitAkt As Boolean = False
        Dim bDosierungAkt As Boolean = False
        Dim bBezeichAkt As Boolean = False
        Dim bAnmerkungAkt As Boolean = False

        ' Settings are read from the first einstellungen row; bezeichakt and hinweisakt decide
        ' whether an update with bherkunft False may overwrite name and notes.
        rs.Open("Select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            bEinheitAkt = DalnerioMod.IstNullB(rs.Fields("einheitakt").Value)
            bDosierungAkt = DalnerioMod.IstNullB(rs.Fields("dosierungakt").Value)
            bBezeichAkt = DalnerioMod.IstNullB(rs.Fields("bezeichakt").Value)
            bAnmerkungAkt = DalnerioMod.IstNullB(rs.Fields("hinweisakt").Value)
        End If

        rs.Close()

        ' Code of the unit named kg/ha; it stays empty if no such unit exists.
        rs.Open("Select * from einheiten where bezeichnung = 'kg/ha'", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
        If Not rs.EOF And Not rs.BOF Then
            kg_ha = rs.Fields("code").Value
        Else
            kg_ha = ""
        End If

        rs.Close()

        ' Düngerart 1 becomes Mittelart 5, 2 becomes 7 and 3 becomes 6; any other value leaves
        ' sMittelart empty. Only Mittelart 6 and 7 appear in this form's lists.
        Select Case duengerart
            Case 1
                sMittelart = 5
            Case 2
                sMittelart = 7
            Case 3
                sMittelart = 6
        End Select

        ' An existing record is matched by registration number, among Mittelart 6 and 7 only.
        sSQLMittel = "select * from mittel where handelsregisternr ='" & Zulassung & "' and (Mittelart = '6' OR Mittelart = '7')"

        rs.Open(sSQLMittel, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF And rs.BOF Then

            ' A new record takes the positive-list Code as its Mittel code.
            rs.AddNew()
            rs.Fields("Code").Value = scode
        End If

        ' Re-reading the code keeps an existing record's own code, which is used below to replace
        ' its nutrient rows.
        scode = rs.Fields("code").Value

        ' With bherkunft False the settings flags decide; with True, name and notes are always
        ' written.
        If bherkunft = False Then
            If bBezeichAkt = True Then
                rs.Fields("Bezeichnung").Value = Handelsname
            End If
            If bAnmerkungAkt = True Then
                rs.Fields("hinweise").Value = anmerkung
            End If
        Else
            rs.Fields("Bezeichnung").Value = Handelsname
            rs.Fields("hinweise").Value = anmerkung
        End If
        'Handelsreg
        rs.Fields("Handelsregisternr").Value = Zulassung
        'Mittelart
        rs.Fields("Mittelart").Value = sMittelart
        'Aktiv
        rs.Fields("Aktiv").Value = baktiv
        'Einheit

        If sMittelart = "6" Or sMittelart = "7" Then
            ' The kg/ha unit is set only for Mittelart 6 or 7; records of other types keep their
            ' unit.
            rs.Fields("Einheitnr").Value = kg_ha
        End If
        'Wirkungsweise
        rs.Fields("wirkungsweise").Value = dkatCode

        'Hersteller
        rs.Fields("hersteller").Value = hersteller

        'Ausbringung
        rs.Fields("ausbringung").Value = ausbringung

        ' Saves the Mittel record. Its nutrient rows are then deleted and rebuilt, so repeating an
        ' import replaces them rather than adding duplicates.
        rs.Update()
        rs.Close()

        'Nährstoffeinträge löschen
        conn.Execute("delete * from mittelnaehrstoffe where mittelnr ='" & scode & "'")

        ' Nutrients are looked up by Zulassungsnr but stored under the Mittel code.
        NaehrstoffimportAktDuenger(Zulassung, scode)
    End Sub

    ''' <summary>
    ''' Appends one MittelNaehrstoffe row per nutrient listed for the Zulassungsnr, under Mittel
    ''' code mcode, with a new GUID as the row code. The nutrient name copied into Bezeichnung is
    ''' what grdcreator uses to choose the grid column, and Naehrstoffnr is what the nutrient filter
    ''' in Loadduenger matches.
    ''' </summary>
    Private Sub NaehrstoffimportAktDuenger(ByVal sZulassung As String, ByVal mcode As String)
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim sSQLVon As String = ""

        sSQLVon = "SELECT dwlnaehrstoffZuPositivlisteduenger.Code, dwlnaehrstoffZuPositivlisteduenger.Gehalt, dwlnaehrstoffZuPositivlisteduenger.naehrstoffCode, dwlnaehrstoffe.Bezeichnung"
        sSQLVon = sSQLVon & " FROM (dwlnaehrstoffZuPositivlisteduenger INNER JOIN"
        sSQLVon = sSQLVon & " dwlnaehrstoffe ON dwlnaehrstoffZuPositivlisteduenger.naehrstoffcode = dwlnaehrstoffe.Code)"
        sSQLVon = sSQLVon & " WHERE (dwlnaehrstoffZuPositivlisteduenger.Code = '" & sZulassung & "')"

        ' Opened on the whole table only to append rows with AddNew; existing rows are not read.
        rs2.Open("Select * from mittelnaehrstoffe", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)


        'Nährstoffe einlesen
        rs1.Open(sSQLVon, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs1.EOF And Not rs1.BOF Then
            Do Until rs1.EOF

                ' Nutrients without a matching dwlnaehrstoffe entry are dropped by the inner join
                ' before this loop.
                rs2.AddNew()
                rs2.Fields("Mittelnr").Value = mcode
                rs2.Fields("Menge_einheit").Value = rs1.Fields("gehalt").Value
                rs2.Fields("Naehrstoffnr").Value = rs1.Fields("naehrstoffCode").Value
                rs2.Fields("code").Value = CreateGUID()
                rs2.Fields("Bezeichnung").Value = rs1.Fields("Bezeichnung").Value
                rs2.Update()

                rs1.MoveNext()
            Loop
        End If
        rs1.Close()
        rs2.Close()
    End Sub
End Class
