''' <summary>
''' Shows a list of meadow sections (Wiesenabschnitte) in grdWiesen, narrowed by four filter combos,
''' and passes the rows the user marks to another window chosen by the global mode sDiaWiesen. On
''' load the form reads one setting, shows or hides controls for the mode, fills the combos and then
''' the grid and the template list. A row's marked state lives in two places, the grid row's
''' Selected flag and a marker of -1 in column 5: SelectionInsert copies Selected into column 5,
''' SelectionSave copies column 5 back, and both total column 4 into the hl labels.
''' WiesenabschnitteSenden reads the Selected flags and either writes ADO records or fills the
''' target form's grid. In "Buchung" mode it first expands grouped Wiesen rows into section codes
''' with proportional hl amounts.
''' </summary>
Public Class frmDiaWiesen
    ''' <summary>
    ''' This records which view is in grdWiesen for sending: "Wiesenabschnitte", "Wiesen" or
    ''' "WiesenSorten". The grouping buttons set it, and LoadWiesenAbschnitt resets it.
    ''' </summary>
    Dim status As String = "Wiesenabschnitte"
    ''' <summary>
    ''' Set at load from the data of the booking type chosen in the open bookings window, and stays
    ''' empty if that window is not open or its first entry is chosen. When it equals "6", the hl
    ''' column and totals use herbizidwassermenge instead of wassermenge, both here and in the
    ''' grouped loaders.
    ''' </summary>
    Dim sstatus As String = ""
    ''' <summary>
    ''' Empty means rows are ordered by culture or Wiese name. Any other value (load sets "Nr")
    ''' makes LoadWiesenAbschnitt, LoadGruppWiesen and LoadGruppWiesenSorten order by
    ''' Wiesen.grundstuecksnr instead.
    ''' </summary>
    Dim sSort As String = ""

    ''' <summary>
    ''' Resets every filter to its "Alle ..." entry at index 0. Each change also fires the shared
    ''' SelectedIndexChanged handler, so the grid can reload several times. The final explicit
    ''' reload makes sure the grid is rebuilt even when no index changed, and it also brings the
    ''' grid back from a grouped view to the section view.
    ''' </summary>
    Private Sub cmdShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowAll.Click
        cboBetriebe.SelectedIndex = 0
        cboKulturen.SelectedIndex = 0
        cboSorten.SelectedIndex = 0
        cboWiesen.SelectedIndex = 0
        LoadWiesenAbschnitt(sstatus)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmDiaWiesen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the first row of einstellungen is read. An empty table leaves sSort empty, so the
        ' name-based ordering is used.
        Dim rs As New ADODB.Recordset, item As mytxtItem
        rs.Open("Select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            ' sSort becomes "Nr" only when IstNullB returns True for the Sortierungwiese value.
            ' Otherwise it keeps its empty start value.
            If IstNullB(rs.Fields("Sortierungwiese").Value) Then
                sSort = "Nr"
            End If
        End If
        rs.Close()
        ' The booking type is read only while the bookings window is open. Its item data becomes
        ' sstatus, which later picks between the two water amount columns.
        If FindForms("frmBuchungen") = True Then
            If fBuchungen.cboBuchungsart.SelectedIndex > 0 Then
                item = fBuchungen.cboBuchungsart.SelectedItem
                sstatus = item.mysData
            Else
                sstatus = ""
            End If
        End If
        ' WinForms shows each item's Text property in the combo. The item's data string is what
        ' the loaders put into their SQL filters.
        cboWiesen.DisplayMember = "Text"
        cboSorten.DisplayMember = "Text"
        cboKulturen.DisplayMember = "Text"
        cboBetriebe.DisplayMember = "Text"
        docMain.SelectedIndex = 0
        ' Each mode shows a different set of controls. Most modes hide the grouping buttons and
        ' the hl and concentration controls, while "ErnteBlueh" also shows the bloom and harvest
        ' date pickers that WiesenabschnitteSenden writes.
        If sDiaWiesen = "ErnteBlueh" Then
            lblErntebeginn.Visible = True
            lblBluehbeginn.Visible = True
            dtBluehbeginn.Visible = True
            dtErntebeginn.Visible = True
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
        ElseIf sDiaWiesen = "AuszaehlungenAlt" Then
            ' In this mode the grid holds distinct Wiese/Sorte pairs instead of sections. The
            ' method returns early, so the shared tail (LoadWiesenAbschnitt, concentration text,
            ' templates) never runs. LoadCombos also stops before the Betriebe and Kulturen lists
            ' in this mode, which is why those two combos are disabled.
            LoadCombos()
            LoadWiesenSorten()
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
            cboKulturen.Enabled = False
            cboBetriebe.Enabled = False
            cmdShowAll.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            grdWiesen.Select()
            Exit Sub
        ElseIf sDiaWiesen = "Lieferscheine" Then
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
        ElseIf sDiaWiesen = "Versteigerung" Then
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
        ElseIf sDiaWiesen = "Ökologische Massnahmen" Then
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
        ElseIf sDiaWiesen = "Erntegang" Then
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
        ElseIf sDiaWiesen = "Auszaehlungen" Then
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
        ElseIf sDiaWiesen = "Bewaesserungen" Then
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
        ElseIf sDiaWiesen = "Bewaesserung" Then
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
            lblErntebeginn.Visible = True
            lblBluehbeginn.Visible = True
            dtBluehbeginn.Visible = True
            dtErntebeginn.Visible = True
            chkNurDatum.Visible = True
            chkWassermengeNiederschlag.Visible = True
            lblErntebeginn.Text = "Ende"
            lblBluehbeginn.Text = "Beginn"
            dtBluehbeginn.Format = DateTimePickerFormat.Custom
            ' In .NET custom formats, HH is the 24-hour clock, so no AM/PM part is needed.
            dtBluehbeginn.CustomFormat = "dd.MM.yyyy - HH:mm"
            dtErntebeginn.Format = DateTimePickerFormat.Custom
            dtErntebeginn.CustomFormat = "dd.MM.yyyy - HH:mm"
            lblGesamtHl.Text = "Wasser in mm"
            lblGesamtHl.Visible = True
            txtHl.Visible = True
            lblKonzentrierteParzHl.Visible = False
        ElseIf sDiaWiesen = "BewaesserungWiesen" Then
            cmdWiesengruppierung.Visible = True
            cmdWiesenSortengruppierung.Visible = False
            lblGesamtHl.Visible = False
            txtHl.Visible = False
            lblAusgewaehlteParzHl.Visible = False
            lblParzellenCountNr.Visible = False
            lblX.Visible = False
            lblKonzentration.Visible = False
            txtKonzentration.Visible = False
            lblErntebeginn.Visible = True
            lblBluehbeginn.Visible = True
            dtBluehbeginn.Visible = True
            dtErntebeginn.Visible = True
            chkNurDatum.Visible = True
            chkWassermengeNiederschlag.Visible = True
            lblErntebeginn.Text = "Ende"
            lblBluehbeginn.Text = "Beginn"
            dtBluehbeginn.Format = DateTimePickerFormat.Custom
            dtBluehbeginn.CustomFormat = "dd.MM.yyyy - HH:mm"
            dtErntebeginn.Format = DateTimePickerFormat.Custom
            dtErntebeginn.CustomFormat = "dd.MM.yyyy - HH:mm"
            lblGesamtHl.Text = "Wasser in mm"
            lblGesamtHl.Visible = True
            txtHl.Visible = True
            lblKonzentrierteParzHl.Visible = False
        ElseIf sDiaWiesen = "Wiesenabschnittgruppen" Then
            ' This mode has no template tab, so the template grid on that tab cannot be applied
            ' here. The "insert all" button is hidden as well.
            docMain.TabPages.Remove(tabVorlagen)
            cmdWiesengruppierung.Visible = False
            cmdWiesenSortengruppierung.Visible = False
            cmdSelectInsertAll.Visible = False
        End If
        ' This shared tail runs for every mode except "AuszaehlungenAlt". The combos must be
        ' filled before LoadWiesenAbschnitt, because it reads their selected items as filters.
        LoadCombos()
        LoadWiesenAbschnitt(sstatus)
        ' sKonz is the global concentration factor. SelectionSave, SelectionInsert and InsertKonz
        ' divide the selected hl total by it.
        txtKonzentration.Text = sKonz
        LoadVorlagen()
        grdWiesen.Select()
    End Sub

    ''' <summary>
    ''' Fills grdVorlagen with one row per code/name pair of standard bookings of type 'W', ordered
    ''' by name. Column 0 holds the code that cmdVorlageAnwenden passes to the target form's
    ''' ladenstandardwiesen.
    ''' </summary>
    Private Sub LoadVorlagen()
        Dim rs As New ADODB.Recordset, sSQL As String = "", row As Integer = 1
        sSQL = "SELECT standardbuchung.Code, Standardbuchung.Bezeichnung"
        sSQL = sSQL + " FROM standardbuchung"
        sSQL = sSQL + " where (standardbuchung.typ ='W')"
        sSQL = sSQL + " GROUP BY standardbuchung.bezeichnung, standardbuchung.code"
        sSQL = sSQL + " ORDER BY standardbuchung.bezeichnung"
        ' Setting Rows.Count to 1 keeps only the header row, so the rows are numbered from 1 to
        ' match the row counter.
        grdVorlagen.Rows.Count = 1
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' The EOF/BOF check is needed because Do ... Loop Until runs its body before testing. On
        ' an empty recordset the first field read would fail. The same guard comes before every
        ' read loop in this form.
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdVorlagen.AddItem("")
                grdVorlagen(row, 0) = IstNull(rs.Fields("Code").Value)
                grdVorlagen(row, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                row += 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub
    'Wird jeweils einmal beim Öffnen des DialogFensters durchlaufen
    Private Sub LoadCombos()
        ' Runs once from Load (twice in "AuszaehlungenAlt", which calls it in its own branch and
        ' then returns). Each list starts with an "Alle ..." item with empty data at index 0, and
        ' every loader treats SelectedIndex > 0 as "filter active".
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        Dim nWahr As Integer = 1, sVerband As String = ""
        Dim bMehfachSorten As Boolean = False

        sSQL = ""
        ' With sAccess = 1, active flags are compared against -1 (the value Access stores for
        ' True); otherwise they are compared against 1. The same switch is repeated in every
        ' loader.
        If sAccess = 1 Then nWahr = -1 Else nWahr = 1
        'Mehrfach Sorten haben zwei verschiedene Codes
        sSQL = "SELECT Sortenname, COUNT(Code) AS AnzahlSorte"
        sSQL = sSQL & " FROM Sorten"
        sSQL = sSQL & " GROUP BY Sortenname"
        sSQL = sSQL & " HAVING(COUNT(Code) = 2)"
        sSQL = sSQL & " ORDER BY Sortenname"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            bMehfachSorten = True
        End If
        rs.Close()

        'Alle Sorten finden welche verwendet wurden
        sSQL = "SELECT Sorten.Code, Sorten.Sortenname AS Name, Sorten.Verband FROM (Sorten INNER JOIN "
        sSQL = sSQL & " Wiesenabschnitte ON Sorten.Code = Wiesenabschnitte.SortenCode) GROUP BY Sorten.Code, Sorten.Sortenname, Sorten.Verband "
        sSQL = sSQL & " ORDER BY Sorten.Sortenname"
        cboSorten.Items.Clear()
        cboSorten.Items.Add(New mytxtItem("Alle Sorten", ""))
        ' Setting the index programmatically can raise the shared SelectedIndexChanged handler,
        ' which reloads the grid while the other combos are still being filled.
        cboSorten.SelectedIndex = 0
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                'Mehrfach SortenNamen
                If bMehfachSorten = True Then
                    'Alle Sorten in GARVIVO Verband und Original anzeigen
                    sVerband = IstNull(rs.Fields("verband").Value)
                    ' An empty Verband is shown as "GARVIVO".
                    If sVerband = "" Then sVerband = "GARVIVO"
                    ' For example, a variety with Verband "X" is listed as "Name - X". The Name
                    ' and Code values are used directly here, while Verband goes through IstNull.
                    cboSorten.Items.Add(New mytxtItem(rs.Fields("Name").Value & " - " & sVerband, rs.Fields("Code").Value))
                Else
                    cboSorten.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                End If
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        cboWiesen.Items.Clear()
        cboWiesen.Items.Add(New mytxtItem("Alle Wiesen", ""))
        cboWiesen.SelectedIndex = 0
        ' All active Wiesen are listed, not only those used by sections, so picking one without
        ' active sections gives an empty grid.
        rs.Open("SELECT code, Wiesenname AS Name FROM Wiesen WHERE aktiv = " & nWahr & " ORDER BY Wiesenname", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboWiesen.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        ' In "AuszaehlungenAlt" the Betriebe and Kulturen combos are left unfilled, and that mode
        ' disables them.
        If sDiaWiesen = "AuszaehlungenAlt" Then Exit Sub
        cboBetriebe.Items.Clear()
        cboBetriebe.Items.Add(New mytxtItem("Alle Betriebe", ""))
        cboBetriebe.SelectedIndex = 0
        rs.Open("SELECT code, Firma AS Name FROM Betriebe WHERE aktiv = " & nWahr & " ORDER BY Firma", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboBetriebe.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        cboKulturen.Items.Clear()
        cboKulturen.Items.Add(New mytxtItem("Alle Kulturen", ""))
        cboKulturen.SelectedIndex = 0
        ' Cultures come from the join with Wiesenabschnitte, so only cultures used by some section
        ' appear. The section's active flag is not checked here, and no ORDER BY is given.
        sSQL = "SELECT Kulturen.Code, Kulturen.Kulturname"
        sSQL = sSQL & " FROM (Wiesenabschnitte INNER JOIN"
        sSQL = sSQL & " Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code)"
        sSQL = sSQL & " GROUP BY Kulturen.Code, Kulturen.Kulturname"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboKulturen.Items.Add(New mytxtItem(rs.Fields("Kulturname").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub
    'wird nur in AuszählungenAlt durchlaufen
    Private Sub LoadWiesenSorten()
        Dim rs As New ADODB.Recordset, item As mytxtItem
        Dim row As Integer = 1
        Dim sSQL As String = ""
        Dim nWahr As Integer = 1
        sSQL = ""
        If sAccess = 1 Then nWahr = -1 Else nWahr = 1
        'alle Sorten finden welche in Wiesenabschnitte verwendet werden
        sSQL = "SELECT Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.aktiv"
        sSQL = sSQL & " FROM ((Wiesen INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSQL = sSQL & " GROUP BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.aktiv, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode"
        ' HAVING can test aktiv because aktiv is part of the GROUP BY. The optional filters below
        ' are appended to this HAVING with AND.
        sSQL = sSQL & " HAVING (Wiesenabschnitte.aktiv = " & nWahr & ") "
        If cboSorten.SelectedIndex > 0 Then
            item = cboSorten.SelectedItem
            ' Single quotes in the code are doubled so that the value stays inside the SQL string
            ' literal.
            sSQL = sSQL & " AND (Wiesenabschnitte.SortenCode = '" & Replace(item.mysData, "'", "''") & "') "
        End If
        If cboWiesen.SelectedIndex > 0 Then
            item = cboWiesen.SelectedItem
            sSQL = sSQL & " AND (Wiesenabschnitte.WiesenCode = '" & Replace(item.mysData, "'", "''") & "') "
        End If
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        grdWiesen.Rows.Count = 1
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdWiesen.AddItem("")
                grdWiesen(row, 0) = IstNull(rs.Fields("wiesencode").Value) & "-" & IstNull(rs.Fields("Sortencode").Value)
                grdWiesen(row, 1) = IstNull(rs.Fields("wiesenname").Value)
                grdWiesen(row, 2) = IstNull(rs.Fields("sortenname").Value)
                grdWiesen(row, 3) = ""
                grdWiesen(row, 4) = ""
                row += 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
        ' Rows.Count - 1 leaves out the header row. In this mode the count goes to
        ' lblParzellenCountNr, which is hidden.
        lblParzellenCountNr.Text = grdWiesen.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' Rebuilds the section view: column 0 code, 1 Wiese name with its remark, 2 culture / variety
    ''' / clone, 3 planting date, 4 hl, 7 area. It also totals column 4 for the label. It sets
    ''' status back to "Wiesenabschnitte" and rewrites the header texts, because the grouping
    ''' buttons change both.
    ''' </summary>
    Private Sub LoadWiesenAbschnitt(ByVal sStat As String)
        Dim rs As New ADODB.Recordset, item As mytxtItem
        Dim row As Integer = 1
        Dim sSQL As String = ""
        Dim nWahr As Integer = 1, dHl As Single = 0
        sSQL = ""
        If sAccess = 1 Then nWahr = -1 Else nWahr = 1
        lblParzellenCount.Text = "Anzahl Wiesenabschnitte/Sortenquartiere:"
        status = "Wiesenabschnitte"
        grdWiesen(0, 1) = "Wiesenabschnitt"
        grdWiesen(0, 2) = "Kultur - Sorte - Klon"
        grdWiesen(0, 3) = "Pfl.Jahr"
        sSQL = "SELECT Wiesen.Wiesenname, wiesenabschnitte.wassermenge, wiesenabschnitte.bemerkung, wiesenabschnitte.markflaeche, wiesenabschnitte.flaeche, wiesenabschnitte.bruttoflaeche, wiesenabschnitte.herbizidwassermenge, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.aktiv, Wiesenabschnitte.Code, Kulturen.Kulturname, Klone.Klon"
        ' Klone RIGHT JOIN Wiesenabschnitte keeps every section even without a clone. The
        ' following LEFT JOINs keep sections that lack a culture, variety or Wiese, so only the
        ' active flag and the combo filters limit the rows.
        sSQL = sSQL & " FROM ((((Klone RIGHT OUTER JOIN Wiesenabschnitte ON Klone.Code = Wiesenabschnitte.Klon) LEFT OUTER JOIN"
        sSQL = sSQL & " Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) LEFT OUTER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = " & nWahr & ") "

        ' Each combo past its "Alle" entry adds one AND clause, so all four filters combine. For
        ' example, a chosen variety and Betrieb together give sections of that variety on that
        ' Betrieb only.
        If cboSorten.SelectedIndex > 0 Then
            item = cboSorten.SelectedItem
            sSQL = sSQL & " AND (Wiesenabschnitte.SortenCode = '" & Replace(item.mysData, "'", "''") & "') "
        End If
        If cboWiesen.SelectedIndex > 0 Then
            item = cboWiesen.SelectedItem
            sSQL = sSQL & " AND (Wiesenabschnitte.WiesenCode = '" & Replace(item.mysData, "'", "''") & "') "
        End If
        If cboBetriebe.SelectedIndex > 0 Then
            item = cboBetriebe.SelectedItem
            sSQL = sSQL & " AND (Wiesenabschnitte.Betriebscode = '" & Replace(item.mysData, "'", "''") & "') "
        End If
        If cboKulturen.SelectedIndex > 0 Then
            item = cboKulturen.SelectedItem
            sSQL = sSQL & " AND (Wiesenabschnitte.KulturCode = '" & Replace(item.mysData, "'", "''") & "') "
        End If
        ' Without the sort setting, rows are ordered by culture, then Wiese, variety and planting
        ' date. With it, the Wiese parcel number (grundstuecksnr) comes first.
        If sSort = "" Then
            sSQL = sSQL & " ORDER BY Kulturen.Kulturname, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        Else
            sSQL = sSQL & " ORDER BY Wiesen.grundstuecksnr, Kulturen.Kulturname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        End If
        grdWiesen.Rows.Count = 1
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdWiesen.AddItem("")
                grdWiesen(row, 0) = IstNull(rs.Fields("Code").Value)
                ' A non-empty remark is appended to the Wiese name, for example "Name - remark",
                ' so that several sections of one Wiese can be told apart.
                If (IstNull(rs.Fields("bemerkung").Value) <> "") Then
                    grdWiesen(row, 1) = IstNull(rs.Fields("Wiesenname").Value) & " - " & IstNull(rs.Fields("bemerkung").Value)
                Else
                    grdWiesen(row, 1) = IstNull(rs.Fields("Wiesenname").Value)
                End If
                grdWiesen(row, 2) = IstNull(rs.Fields("Kulturname").Value) & " / " & IstNull(rs.Fields("Sortenname").Value) & " / " & IstNull(rs.Fields("Klon").Value)
                grdWiesen(row, 3) = IstNullN(rs.Fields("Pflanzdatum").Value)
                ' sStat "6" takes herbizidwassermenge for both the cell and the running total. Any
                ' other value takes wassermenge.
                If sStat = "6" Then
                    grdWiesen(row, 4) = IstNullN(rs.Fields("herbizidwassermenge").Value)
                    dHl += IstNullN(rs.Fields("herbizidwassermenge").Value)
                Else
                    grdWiesen(row, 4) = IstNullN(rs.Fields("wassermenge").Value)
                    dHl += IstNullN(rs.Fields("wassermenge").Value)
                End If

                ' When markflaeche is set, the gross area goes into column 7; otherwise the net
                ' area does. The "Auszaehlungen" and "Bewaesserungen" modes forward this column to
                ' their target grids.
                If rs.Fields("markflaeche").Value = True Then
                    grdWiesen(row, 7) = IstNullN(rs.Fields("bruttoflaeche").Value)
                Else
                    grdWiesen(row, 7) = IstNullN(rs.Fields("flaeche").Value)
                End If
                row += 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
        lblParzellenCount.Text = "Anzahl Wiesenabschnitte/Sortenquartiere: " & grdWiesen.Rows.Count - 1
        lblParzellenCountNr.Text = "Gesamte hl: " & Format(dHl, "N2")
        lblAusgewaehlteParzHl.Text = "Ausgewählte hl:"
    End Sub

    ''' <summary>
    ''' One handler serves all four filter combos. Any change rebuilds the grid, which drops a
    ''' grouped view and every marker in column 5.
    ''' </summary>
    Private Sub cboSorten_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSorten.SelectedIndexChanged, cboBetriebe.SelectedIndexChanged, cboKulturen.SelectedIndexChanged, cboWiesen.SelectedIndexChanged
        If sDiaWiesen = "AuszaehlungenAlt" Then
            LoadWiesenSorten()
        Else
            LoadWiesenAbschnitt(sstatus)
        End If
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        ' With only the header row there is nothing to select. If AlleZeilenAusgewaehlt reports
        ' that every row is selected, selecting the header cell clears the row selection; the -1
        ' markers in column 5 are left as they are, so a later SelectionSave selects those rows
        ' again.
        If grdWiesen.Rows.Count > 1 Then
            ' If every row is already selected, selecting the header cell clears the row
            ' selection. Otherwise all data rows are selected and marked.
            If AlleZeilenAusgewaehlt(grdWiesen) Then
                grdWiesen.Select(0, 0, 0, 0, True)
            Else
                ' Selects every data row across all columns. SelectionInsert then copies that
                ' selection into the column 5 markers and updates the hl labels.
                grdWiesen.Select(1, 0, grdWiesen.Rows.Count - 1, grdWiesen.Cols.Count - 1, True)
                SelectionInsert()
            End If
        End If
    End Sub

    Private Sub cmdGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGet.Click
        ' The order matters. SelectionInsert turns the current selection into markers,
        ' SelectionSave("Konz") turns the markers back into the selection and may divide column 4
        ' by sKonz, and only then does WiesenabschnitteSenden read the Selected flags and the hl
        ' values.
        SelectionInsert()
        SelectionSave("Konz")
        WiesenabschnitteSenden()
    End Sub

    ''' <summary>
    ''' Sends the selected rows to the target chosen by sDiaWiesen, then closes the dialog. Paths
    ''' that find nothing to send leave through Exit Sub first, so the dialog stays open.
    ''' "ErnteBlueh", "Bewaesserung" and "BewaesserungWiesen" write ADO records directly; the other
    ''' modes fill a grid on another form or call that form's Set method.
    ''' </summary>
    Sub WiesenabschnitteSenden()
        Dim sSQL As String = "", nWahr As Integer = 1, row As Integer = 1
        Dim rs As New ADODB.Recordset, nZeile As Integer = 1, mwert As Decimal = 0
        Dim sWiesenabHl As String = "", svorumnach As String = ""
        Dim SIDs As String = ""
        'herbizide und kunstdünger fix eingebaut !
        'Farbe grün für wiese, keingabe in markierter grüner zelle
        'kunstdünger wie Herbizide in namen übernehmen
        If sAccess = 1 Then nWahr = -1 Else nWahr = 1
        ' For each selected section, the row for this year and section is opened. AddNew runs only
        ' if none exists; otherwise the found row is updated. Both dates are stored as short date
        ' strings, so their time part is dropped.
        If sDiaWiesen = "ErnteBlueh" Then
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    rs.Open("Select * from blueherntebeginn where wirtschaftsjahr = " & nWirtschaftsJahr & " and wiesenabschnittcode = '" & Replace(CStr(grdWiesen(row, 0)), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    If rs.EOF = True And rs.BOF = True Then rs.AddNew()
                    rs.Fields("Code").Value = CreateGUID()
                    rs.Fields("wiesenabschnittcode").Value = grdWiesen(row, 0)
                    rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
                    rs.Fields("Bluehbeginn").Value = dtBluehbeginn.Value.Date.ToShortDateString
                    rs.Fields("Erntebeginn").Value = dtErntebeginn.Value.Date.ToShortDateString
                    rs.Update()
                    rs.Close()
                End If
            Next
            ' Makes the bloom/harvest window reload its entries so the new or changed rows show
            ' up.
            fBluehErnteBeginn.Findeintraege("")
        ElseIf sDiaWiesen = "Bewaesserung" Then
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    ' The query only gives the recordset a target for AddNew. Each selected
                    ' section always gets a new row with its own GUID.
                    rs.Open("Select * from bewaesserung where wirtschaftsjahr = " & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    rs.AddNew()
                    rs.Fields("Code").Value = CreateGUID()
                    rs.Fields("wiesenabschnittcode").Value = grdWiesen(row, 0)
                    rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
                    ' With "date only", just the start date is stored. Otherwise datum holds both
                    ' full date-time values as text, joined by " - ".
                    If chkNurDatum.Checked = True Then
                        rs.Fields("datum").Value = dtBluehbeginn.Value.Date.ToShortDateString
                    Else
                        rs.Fields("datum").Value = CStr(dtBluehbeginn.Value) & " - " & CStr(dtErntebeginn.Value)
                    End If
                    rs.Fields("Wassermenge").Value = IstNullN(txtHl.Text)
                    ' When the box is checked, the same amount from txtHl is also stored as
                    ' wassermengeniederschlag.
                    If chkWassermengeNiederschlag.Checked = True Then rs.Fields("wassermengeniederschlag").Value = IstNullN(txtHl.Text)
                    rs.Update()
                    rs.Close()
                End If
            Next
            fBewaesserung.Findeintraege()
        ElseIf sDiaWiesen = "BewaesserungWiesen" Then
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    rs.Open("Select * from bewaesserungwiesen where wirtschaftsjahr = " & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    rs.AddNew()
                    rs.Fields("Code").Value = CreateGUID()
                    ' Unlike "Bewaesserung", column 0 is stored in wiesencode.
                    rs.Fields("wiesencode").Value = grdWiesen(row, 0)
                    rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
                    If chkNurDatum.Checked = True Then
                        rs.Fields("datum").Value = dtBluehbeginn.Value.Date.ToShortDateString
                    Else
                        rs.Fields("datum").Value = CStr(dtBluehbeginn.Value) & " - " & CStr(dtErntebeginn.Value)
                    End If
                    rs.Fields("Wassermenge").Value = IstNullN(txtHl.Text)
                    If chkWassermengeNiederschlag.Checked = True Then rs.Fields("wassermengeniederschlag").Value = IstNullN(txtHl.Text)
                    rs.Update()
                    rs.Close()
                End If
            Next
            fBewaesserung.FindeintraegeWiesen()
        ElseIf sDiaWiesen = "Lieferscheine" Then
            ' Two passes: the first totals the areas of all selected rows, the second adds each
            ' selected row to the delivery note grid with its area and percentage share. The
            ' target grid is cleared first, and nZeile counts its rows from 1.
            Dim dflaechegesamt As Single = 0
            fLieferscheine.grdWiesen.Rows.Count = 1
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then dflaechegesamt += getFlaeche(grdWiesen(row, 0))
            Next
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    fLieferscheine.grdWiesen.AddItem("")
                    fLieferscheine.grdWiesen(nZeile, 0) = fLieferscheine.lbllieferscheincode
                    fLieferscheine.grdWiesen(nZeile, 1) = grdWiesen(row, 0)
                    fLieferscheine.grdWiesen(nZeile, 2) = getFlaeche(grdWiesen(row, 0))
                    ' 100 / (total / area) equals area * 100 / total. For example, with selected
                    ' areas 300 and 100 the total is 400 and the shares are 75 and 25.
                    fLieferscheine.grdWiesen(nZeile, 3) = (100 / (dflaechegesamt / fLieferscheine.grdWiesen(nZeile, 2)))
                    fLieferscheine.grdWiesen.SetCellImage(nZeile, 4, fLieferscheine.picDelete.Image)
                    nZeile += 1
                End If
            Next
        ElseIf sDiaWiesen = "Versteigerung" Then
            ' Same two-pass area share as in "Lieferscheine", written to the auction window's
            ' grid.
            Dim dflaechegesamt As Single = 0
            fVersteigerung.grdWiesen.Rows.Count = 1
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then dflaechegesamt += getFlaeche(grdWiesen(row, 0))
            Next
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    fVersteigerung.grdWiesen.AddItem("")
                    fVersteigerung.grdWiesen(nZeile, 0) = fVersteigerung.lbllieferscheincode
                    fVersteigerung.grdWiesen(nZeile, 1) = grdWiesen(row, 0)
                    fVersteigerung.grdWiesen(nZeile, 2) = getFlaeche(grdWiesen(row, 0))
                    fVersteigerung.grdWiesen(nZeile, 3) = (100 / (dflaechegesamt / fVersteigerung.grdWiesen(nZeile, 2)))
                    fVersteigerung.grdWiesen.SetCellImage(nZeile, 4, fVersteigerung.picDelete.Image)
                    nZeile += 1
                End If
            Next
        ElseIf sDiaWiesen = "Ökologische Massnahmen" Then
            ' Only the record code, the section code and a delete image go to the target grid; no
            ' area or hl.
            fOekologischeMassnahmen.grdWiesen.Rows.Count = 1
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    fOekologischeMassnahmen.grdWiesen.AddItem("")
                    fOekologischeMassnahmen.grdWiesen(nZeile, 0) = fOekologischeMassnahmen.lblCode
                    fOekologischeMassnahmen.grdWiesen(nZeile, 1) = grdWiesen(row, 0)
                    fOekologischeMassnahmen.grdWiesen.SetCellImage(nZeile, 2, fOekologischeMassnahmen.picDelete.Image)
                    nZeile += 1
                End If
            Next
        ElseIf sDiaWiesen = "Erntegang" Then
            fErntegang.grdWiesen.Rows.Count = 1
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    fErntegang.grdWiesen.AddItem("")
                    fErntegang.grdWiesen(nZeile, 0) = fErntegang.lblCode
                    fErntegang.grdWiesen(nZeile, 1) = grdWiesen(row, 0)
                    fErntegang.grdWiesen.SetCellImage(nZeile, 2, fErntegang.picDelete.Image)
                    nZeile += 1
                End If
            Next
        ElseIf sDiaWiesen = "Auszaehlungen" Then
            ' Besides the code, column 7 (net or gross area) goes to the target grid. Afterwards
            ' the total gross area of all rows in that grid is read back from the database.
            fAuszaehlungenDigital.grdWiesen.Rows.Count = 1
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    fAuszaehlungenDigital.grdWiesen.AddItem("")
                    fAuszaehlungenDigital.grdWiesen(nZeile, 0) = fAuszaehlungenDigital.lblCode
                    fAuszaehlungenDigital.grdWiesen(nZeile, 1) = grdWiesen(row, 0)
                    fAuszaehlungenDigital.grdWiesen(nZeile, 2) = grdWiesen(row, 7)
                    fAuszaehlungenDigital.grdWiesen.SetCellImage(nZeile, 3, fAuszaehlungenDigital.picDelete.Image)
                    nZeile += 1
                End If
            Next
            For row = 1 To fAuszaehlungenDigital.grdWiesen.Rows.Count - 1
                ' Builds "(Wiesenabschnitte.Code LIKE 'a') OR (... 'b') OR ". Mid then cuts the
                ' last three characters, "OR ", so the WHERE clause ends on the last condition.
                sSQL = sSQL & "(Wiesenabschnitte.Code LIKE '" & Replace(CStr(fAuszaehlungenDigital.grdWiesen(row, 1)), "'", "''") & "') OR "
            Next
            ' With no rows in the target grid there is no condition to query. The method returns,
            ' which also leaves this dialog open.
            If sSQL = "" Then Exit Sub
            rs.Open("SELECT SUM(Bruttoflaeche) AS Gesamtflaeche FROM Wiesenabschnitte WHERE " & Mid(sSQL, 1, sSQL.Length - 3), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                fAuszaehlungenDigital.lblGesamtflaeche.Text = "Gesamtfläche " & Format(rs.Fields("gesamtflaeche").Value, "N2") & " m²"
                ' The suggested time is total area / 10000 * 12. For example, 25000 m² gives 2.5 *
                ' 12 = 30.0 hours.
                fAuszaehlungenDigital.lblZeitaufwand.Text = "Vorgeschlagener Zeitaufwand:" & Format(rs.Fields("gesamtflaeche").Value / 10000 * 12, "N1") & " Stunden"
            End If
            rs.Close()
        ElseIf sDiaWiesen = "Bewaesserungen" Then
            ' Same as "Auszaehlungen", except that only the total area label is set.
            fBewaesserungsDigital.grdWiesen.Rows.Count = 1
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    fBewaesserungsDigital.grdWiesen.AddItem("")
                    fBewaesserungsDigital.grdWiesen(nZeile, 0) = fBewaesserungsDigital.lblCode
                    fBewaesserungsDigital.grdWiesen(nZeile, 1) = grdWiesen(row, 0)
                    fBewaesserungsDigital.grdWiesen(nZeile, 2) = grdWiesen(row, 7)
                    fBewaesserungsDigital.grdWiesen.SetCellImage(nZeile, 3, fBewaesserungsDigital.picDelete.Image)
                    nZeile += 1
                End If
            Next
            For row = 1 To fBewaesserungsDigital.grdWiesen.Rows.Count - 1
                sSQL = sSQL & "(Wiesenabschnitte.Code LIKE '" & Replace(CStr(fBewaesserungsDigital.grdWiesen(row, 1)), "'", "''") & "') OR "
            Next
            If sSQL = "" Then Exit Sub
            rs.Open("SELECT SUM(Bruttoflaeche) AS Gesamtflaeche FROM Wiesenabschnitte WHERE " & Mid(sSQL, 1, sSQL.Length - 3), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then fBewaesserungsDigital.lblGesamtflaeche.Text = "Gesamtfläche " & Format(rs.Fields("gesamtflaeche").Value, "N2") & " m²"
            rs.Close()
        ElseIf sDiaWiesen = "Wiesenabschnittgruppen" Then
            ' Gathers the selected codes and their column 4 hl values, each ending in a line feed
            ' (for example "A" & vbLf & "B" & vbLf), and totals the hl in mwert. svorumnach only
            ' notes that at least one row was selected.
            fWiesenabschnittgruppen.grdWiesen.Rows.Count = 1
            For row = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Rows(row).Selected = True Then
                    SIDs = SIDs & grdWiesen(row, 0) & vbLf
                    mwert = mwert + IstNullN(grdWiesen(row, 4))
                    sWiesenabHl = sWiesenabHl & grdWiesen(row, 4) & vbLf
                    svorumnach = "1"
                End If
            Next
            If svorumnach = "" Then
                MsgBox("Bitte wählen Sie einen Wiesenabschnitt aus !", vbInformation, "Wiesenabschnittauswahl")
                Exit Sub
            End If
            If SIDs.Length > 0 Then
                ' A numeric txtHl is passed as the amount to distribute; anything else is passed
                ' as 0.
                If IsNumeric(txtHl.Text) = True Then
                    fWiesenabschnittgruppen.SetWiesenabschnittgruppen(SIDs, txtHl.Text, mwert, sWiesenabHl)
                Else
                    fWiesenabschnittgruppen.SetWiesenabschnittgruppen(SIDs, 0, mwert, sWiesenabHl)
                End If
            End If
        End If
        ' This runs only when the bookings window asked for the sections. svorumnach is cleared
        ' here, but SIDs, mwert and sWiesenabHl keep whatever the mode branch already added.
        If sDiaWiesen = "Buchung" Then
            svorumnach = ""
            Select Case status
                ' Section view: the same gathering as for "Wiesenabschnittgruppen", passed to the
                ' bookings window through SetWiesen.
                Case "Wiesenabschnitte"
                    For row = 1 To grdWiesen.Rows.Count - 1
                        If grdWiesen.Rows(row).Selected = True Then
                            SIDs = SIDs & grdWiesen(row, 0) & vbLf
                            mwert = mwert + IstNullN(grdWiesen(row, 4))
                            sWiesenabHl = sWiesenabHl & grdWiesen(row, 4) & vbLf
                            svorumnach = "1"
                        End If
                    Next row
                    If svorumnach = "" Then
                        MsgBox("Bitte wählen Sie einen Wiesenabschnitt aus !", vbInformation, "Wiesenabschnittauswahl")
                        Exit Sub
                    End If
                    If SIDs.Length > 0 Then
                        If IsNumeric(txtHl.Text) = True Then
                            fBuchungen.SetWiesen(SIDs, txtHl.Text, mwert, sWiesenabHl)
                        Else
                            fBuchungen.SetWiesen(SIDs, 0, mwert, sWiesenabHl)
                        End If
                    End If
                Case "Wiesen"
                    ' Each selected Wiese row is expanded into its active sections. The Wiese's hl
                    ' from column 4 is shared out in proportion to each section's own wassermenge.
                    ' For example, Wiese hl 10 and sections with 2 and 3 give a sum of 5 and a
                    ' factor of 2, so the shares are 4 and 6; a sum of 0 gives every section 0.
                    Dim dHlWiese As Single = 0, dWassermengeSumme As Single = 0, dHlWiese2 As Single = 1
                    For row = 1 To grdWiesen.Rows.Count - 1
                        If grdWiesen.Rows(row).Selected = True Then
                            ' svorumnach is rebuilt for each selected row, so after the loop it is
                            ' non-empty exactly when at least one row was selected. The check
                            ' below relies on that.
                            svorumnach = ""
                            dWassermengeSumme = 0
                            svorumnach = svorumnach & "Wiesenabschnitte.WiesenCode = '" & Replace(CStr(grdWiesen(row, 0)), "'", "''") & "' OR "
                            mwert = mwert + IstNullN(grdWiesen(row, 4))
                            dHlWiese = grdWiesen(row, 4)
                            ' Cuts the trailing " OR " (four characters) and wraps the single
                            ' condition in parentheses.
                            svorumnach = Mid(svorumnach, 1, svorumnach.Length - 4)
                            svorumnach = "(" & svorumnach & ")"
                            sSQL = "SELECT Wiesen.Wiesenname, wiesenabschnitte.wassermenge, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.aktiv, Wiesenabschnitte.Code, Kulturen.Kulturname"
                            sSQL = sSQL & " FROM (((Kulturen RIGHT OUTER JOIN Wiesenabschnitte ON Kulturen.Code = Wiesenabschnitte.Kulturcode) LEFT OUTER JOIN"
                            sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
                            sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = " & nWahr & " ) AND " & svorumnach
                            rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                            If rs.EOF = False And rs.BOF = False Then
                                Do
                                    dWassermengeSumme += IstNullN(rs.Fields("Wassermenge").Value)
                                    rs.MoveNext()
                                Loop Until rs.EOF = True
                                ' The first pass only totals the water amounts. MoveFirst goes
                                ' back to the first row so the second pass can emit codes and
                                ' shares.
                                rs.MoveFirst()
                                Do
                                    SIDs = SIDs & IstNull(rs.Fields("Code").Value) & vbLf
                                    If dWassermengeSumme <> 0 Then dHlWiese2 = dHlWiese / dWassermengeSumme Else dHlWiese2 = 0
                                    sWiesenabHl = sWiesenabHl & (IstNullN(rs.Fields("Wassermenge").Value) * dHlWiese2) & vbLf
                                    rs.MoveNext()
                                Loop Until rs.EOF = True
                            End If
                            rs.Close()
                        End If
                    Next row
                    If svorumnach = "" Then
                        MsgBox("Bitte wählen Sie eine Wiese aus !", vbInformation, "Wiesenauswahl")
                        Exit Sub
                    End If
                    If SIDs.Length > 0 Then
                        If IsNumeric(txtHl.Text) = True Then
                            fBuchungen.SetWiesen(SIDs, txtHl.Text, mwert, sWiesenabHl)
                        Else
                            fBuchungen.SetWiesen(SIDs, 0, mwert, sWiesenabHl)
                        End If
                    End If
                Case "WiesenSorten"
                    ' Same proportional expansion as the "Wiesen" case, but limited to the variety
                    ' in column 6, which LoadGruppWiesenSorten fills with the variety code.
                    Dim dHlWiese As Single = 0, dWassermengeSumme As Single = 0, dHlWiese2 As Single = 1, sWDSC As String = ""
                    For row = 1 To grdWiesen.Rows.Count - 1
                        If grdWiesen.Rows(row).Selected = True Then
                            svorumnach = ""
                            sWDSC = ""
                            dWassermengeSumme = 0
                            svorumnach = svorumnach & "Wiesenabschnitte.WiesenCode = '" & Replace(CStr(grdWiesen(row, 0)), "'", "''") & "' OR "
                            mwert = mwert + IstNullN(grdWiesen(row, 4))
                            dHlWiese = grdWiesen(row, 4)
                            svorumnach = Mid(svorumnach, 1, svorumnach.Length - 4)
                            svorumnach = "(" & svorumnach & ")"
                            ' Column 6 is only filled in the Wiesen/Sorten view, so this case
                            ' depends on status being "WiesenSorten", which only the grouping
                            ' button sets.
                            sWDSC = "Wiesenabschnitte.Sortencode = '" & Replace(CStr(grdWiesen(row, 6)), "'", "''") & "'"
                            sWDSC = " and (" & sWDSC & ")"
                            sSQL = "SELECT Wiesen.Wiesenname, wiesenabschnitte.wassermenge, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.aktiv, Wiesenabschnitte.Code, Kulturen.Kulturname"
                            sSQL = sSQL & " FROM (((Kulturen RIGHT OUTER JOIN Wiesenabschnitte ON Kulturen.Code = Wiesenabschnitte.Kulturcode) LEFT OUTER JOIN"
                            sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
                            sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = " & nWahr & ") AND " & svorumnach & sWDSC
                            rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                            If rs.EOF = False And rs.BOF = False Then
                                Do
                                    dWassermengeSumme += IstNullN(rs.Fields("Wassermenge").Value)
                                    rs.MoveNext()
                                Loop Until rs.EOF = True
                                rs.MoveFirst()
                                Do
                                    SIDs = SIDs & IstNull(rs.Fields("Code").Value) & vbLf
                                    If dWassermengeSumme <> 0 Then dHlWiese2 = dHlWiese / dWassermengeSumme Else dHlWiese2 = 0
                                    sWiesenabHl = sWiesenabHl & (IstNullN(rs.Fields("Wassermenge").Value) * dHlWiese2) & vbLf
                                    rs.MoveNext()
                                Loop Until rs.EOF = True
                            End If
                            rs.Close()
                        End If
                    Next row
                    If svorumnach = "" Then
                        MsgBox("Bitte wählen Sie eine Wiese aus !", vbInformation, "Wiesenauswahl")
                        Exit Sub
                    End If
                    If SIDs.Length > 0 Then
                        If IsNumeric(txtHl.Text) = True Then
                            fBuchungen.SetWiesen(SIDs, txtHl.Text, mwert, sWiesenabHl)
                        Else
                            fBuchungen.SetWiesen(SIDs, 0, mwert, sWiesenabHl)
                        End If
                    End If
            End Select
        End If
        ' Reached after every branch that did not exit early. The dialog closes even when nothing
        ' matched the mode.
        Me.Close()
    End Sub

    Private Sub txtHl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHl.KeyDown
        ' Enter in the hl box sends at once with the typed amount. Grid Enter moves the focus here
        ' first.
        If e.KeyCode = Keys.Enter Then
            WiesenabschnitteSenden()
        End If
    End Sub

    Private Sub grdWiesen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesen.AfterEdit
        ' After a cell edit, the grid selection is taken from the column 5 markers again.
        SelectionSave("")
    End Sub

    Private Sub grdWiesen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdWiesen.Click
        ' Row 0 is the header, and clicks on it are ignored.
        If grdWiesen.Row < 1 Then Exit Sub
        ' Toggles the marker: -1 becomes 0, and any other value, empty included, becomes -1.
        ' SelectionSave then updates the row selection and the hl labels.
        If grdWiesen(grdWiesen.Row, 5) = -1 Then
            grdWiesen(grdWiesen.Row, 5) = 0
            SelectionSave("")
        Else
            grdWiesen(grdWiesen.Row, 5) = -1
            SelectionSave("")
        End If
    End Sub

    ''' <summary>
    ''' Makes the grid selection follow the column 5 markers and totals column 4 of the marked rows.
    ''' With sender "Konz", bKonzBerech set and sKonz &gt; 0, column 4 is divided in place, for
    ''' example 8 / 2 = 4; a second call divides again.
    ''' </summary>
    Sub SelectionSave(ByVal sSender As String)
        Dim row As Integer = 1, dHl As Single = 0
        For row = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen(row, 5) = -1 Then
                If bKonzBerech = True Then
                    If sSender = "Konz" Then
                        If sKonz > 0 Then grdWiesen(row, 4) = grdWiesen(row, 4) / sKonz
                    End If
                End If
                dHl = dHl + grdWiesen(row, 4)
                grdWiesen.Rows(row).Selected = True
            Else
                grdWiesen.Rows(row).Selected = False
            End If
        Next
        ' The concentrated label is only updated for factors above 1. For example, 12 hl at factor
        ' 3 shows 4.00.
        If sKonz > 1 Then lblKonzentrierteParzHl.Text = "Konzentrierte hl " & txtKonzentration.Text & "X: " & Format(dHl / sKonz, "N2")
        lblAusgewaehlteParzHl.Text = "Ausgewählte hl: " & Format(dHl, "N2")
    End Sub

    ''' <summary>
    ''' Copies each row's Selected flag into column 5 (-1 or 0) and totals column 4 of the selected
    ''' rows. It does the reverse of SelectionSave, without the division by sKonz.
    ''' </summary>
    Sub SelectionInsert()
        Dim row As Integer = 1, dHl As Single = 0
        For row = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Rows(row).Selected = True Then
                grdWiesen(row, 5) = -1
                dHl = dHl + grdWiesen(row, 4)
            Else
                grdWiesen(row, 5) = 0
            End If
        Next
        If sKonz > 1 Then lblKonzentrierteParzHl.Text = "Konzentrierte hl " & txtKonzentration.Text & "X: " & Format(dHl / sKonz, "N2")
        lblAusgewaehlteParzHl.Text = "Ausgewählte hl: " & Format(dHl, "N2")
    End Sub

    Private Sub grdWiesen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdWiesen.DoubleClick
        ' Double-clicking sends the current selection at once, with txtHl as it stands.
        WiesenabschnitteSenden()
    End Sub

    Private Sub grdWiesen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdWiesen.KeyDown
        ' Space only sets the marker and never clears it; clearing takes a click. Enter moves to
        ' txtHl, where a second Enter sends.
        If e.KeyCode = Keys.Space Then
            grdWiesen(grdWiesen.Row, 5) = -1
            SelectionSave("")
        ElseIf e.KeyCode = Keys.Enter Then
            txtHl.Focus()
            txtHl.SelectAll()
        End If
    End Sub

    Private Sub cmdWiesengruppierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWiesengruppierung.Click
        ' The header texts are set before the load and status after it. WiesenabschnitteSenden
        ' reads status to know that column 0 holds Wiese codes.
        grdWiesen(0, 1) = "Wiesen"
        grdWiesen(0, 2) = ""
        grdWiesen(0, 3) = ""
        LoadGruppWiesen()
        status = "Wiesen"
    End Sub

    ''' <summary>
    ''' Fills grdWiesen with one row per active Wiese, with column 4 holding the summed hl of its
    ''' active sections. The filter combos are not applied here, and the view stays until
    ''' LoadWiesenAbschnitt runs again, for example from a combo change.
    ''' </summary>
    Sub LoadGruppWiesen()
        Dim rs As New ADODB.Recordset
        Dim row As Integer = 1
        Dim sSQL As String = ""
        Dim nWahr As Integer = 1, dhl As Single = 0
        sSQL = ""
        If sAccess = 1 Then nWahr = -1 Else nWahr = 1
        If sSort = "" Then
            sSQL = "SELECT Wiesen.Code, Wiesen.Wiesenname, SUM(Wiesenabschnitte.Wassermenge) AS Wiesenhl, sum(wiesenabschnitte.herbizidwassermenge) as Herbizidhl, Wiesen.Aktiv"
            sSQL = sSQL & " FROM (((Kulturen RIGHT OUTER JOIN"
            sSQL = sSQL & " Wiesenabschnitte ON Kulturen.Code = Wiesenabschnitte.KulturCode) LEFT OUTER JOIN"
            sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
            sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
            sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = " & nWahr & ")"
            sSQL = sSQL & " GROUP BY Wiesen.Wiesenname, Wiesen.Aktiv, Wiesen.Code"
            ' HAVING keeps only active Wiesen. The WHERE clause already limited the sum to active
            ' sections.
            sSQL = sSQL & " HAVING(Wiesen.Aktiv = " & nWahr & ")"
            sSQL = sSQL & " ORDER BY Wiesen.Wiesenname"
        Else
            sSQL = "SELECT Wiesen.Code, Wiesen.Wiesenname, Wiesen.grundstuecksnr, SUM(Wiesenabschnitte.Wassermenge) AS Wiesenhl, sum(wiesenabschnitte.herbizidwassermenge) as Herbizidhl, Wiesen.Aktiv"
            sSQL = sSQL & " FROM (((Kulturen RIGHT OUTER JOIN"
            sSQL = sSQL & " Wiesenabschnitte ON Kulturen.Code = Wiesenabschnitte.KulturCode) LEFT OUTER JOIN"
            sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
            sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
            sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = " & nWahr & ")"
            sSQL = sSQL & " GROUP BY Wiesen.Wiesenname, Wiesen.Aktiv, Wiesen.Code, Wiesen.grundstuecksnr"
            sSQL = sSQL & " HAVING(Wiesen.Aktiv = " & nWahr & ")"
            sSQL = sSQL & " ORDER BY Wiesen.grundstuecksnr"
        End If
        grdWiesen.Rows.Count = 1
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdWiesen.AddItem("")
                grdWiesen(row, 0) = IstNull(rs.Fields("code").Value)
                grdWiesen(row, 1) = IstNull(rs.Fields("wiesenname").Value)
                grdWiesen(row, 2) = ""
                grdWiesen(row, 3) = ""
                ' "6" again chooses the herbicide water sums, the same rule as in
                ' LoadWiesenAbschnitt.
                If sstatus = "6" Then
                    grdWiesen(row, 4) = IstNullN(rs.Fields("herbizidhl").Value)
                    dhl += IstNullN(rs.Fields("herbizidhl").Value)
                Else
                    grdWiesen(row, 4) = IstNullN(rs.Fields("Wiesenhl").Value)
                    dhl += IstNullN(rs.Fields("Wiesenhl").Value)
                End If
                row += 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
        ' The label count leaves out the header row.
        lblParzellenCount.Text = "Anzahl Wiesen: " & grdWiesen.Rows.Count - 1
        lblParzellenCountNr.Text = "Gesamte hl: " & Format(dhl, "N2")
    End Sub


    Private Sub cmdWiesenSortengruppierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWiesenSortengruppierung.Click
        ' Column 2 shows the variety. Column 6, filled by the loader, carries the variety code
        ' that the "WiesenSorten" send case needs.
        grdWiesen(0, 1) = "Wiesen"
        grdWiesen(0, 2) = "Sorten"
        grdWiesen(0, 3) = ""
        LoadGruppWiesenSorten()
        status = "WiesenSorten"
    End Sub

    ''' <summary>
    ''' Like LoadGruppWiesen, but grouped per Wiese and variety code, so a Wiese with two varieties
    ''' gives two rows with separate hl sums.
    ''' </summary>
    Private Sub LoadGruppWiesenSorten()
        Dim rs As New ADODB.Recordset
        Dim row As Integer = 1
        Dim sSQL As String = ""
        Dim nWahr As Integer = 1, dHl As Single = 0
        sSQL = ""
        If sAccess = 1 Then nWahr = -1 Else nWahr = 1
        If sSort = "" Then
            sSQL = "SELECT Wiesen.Code, Wiesen.Wiesenname, SUM(Wiesenabschnitte.Wassermenge) AS Wiesenhl, SUM(Wiesenabschnitte.herbizidWassermenge) AS herbizidhl, wiesenabschnitte.sortencode, Wiesen.Aktiv, Sorten.Sortenname"
            sSQL = sSQL & " FROM (((Kulturen RIGHT OUTER JOIN"
            sSQL = sSQL & " Wiesenabschnitte ON Kulturen.Code = Wiesenabschnitte.KulturCode) LEFT OUTER JOIN"
            sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
            sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
            sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = " & nWahr & ")"
            sSQL = sSQL & " GROUP BY Wiesen.Wiesenname, wiesenabschnitte.sortencode, Wiesen.Aktiv, Wiesen.Code, Sorten.Sortenname"
            sSQL = sSQL & " HAVING(Wiesen.Aktiv = " & nWahr & ")"
            sSQL = sSQL & " ORDER BY Wiesen.Wiesenname"
        Else
            sSQL = "SELECT Wiesen.Code, Wiesen.Wiesenname, SUM(Wiesenabschnitte.Wassermenge) AS Wiesenhl, SUM(Wiesenabschnitte.herbizidWassermenge) AS herbizidhl, wiesenabschnitte.sortencode, Wiesen.Aktiv, Sorten.Sortenname,Wiesen.grundstuecksnr"
            sSQL = sSQL & " FROM (((Kulturen RIGHT OUTER JOIN"
            sSQL = sSQL & " Wiesenabschnitte ON Kulturen.Code = Wiesenabschnitte.KulturCode) LEFT OUTER JOIN"
            sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
            sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
            sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = " & nWahr & ")"
            sSQL = sSQL & " GROUP BY Wiesen.Wiesenname, wiesenabschnitte.sortencode, Wiesen.Aktiv, Wiesen.Code, Sorten.Sortenname, Wiesen.grundstuecksnr"
            sSQL = sSQL & " HAVING(Wiesen.Aktiv = " & nWahr & ")"
            sSQL = sSQL & " ORDER BY Wiesen.grundstuecksnr"
        End If
        grdWiesen.Rows.Count = 1
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdWiesen.AddItem("")
                grdWiesen(row, 0) = IstNull(rs.Fields("code").Value)
                grdWiesen(row, 1) = IstNull(rs.Fields("wiesenname").Value)
                grdWiesen(row, 2) = IstNull(rs.Fields("sortenname").Value)
                grdWiesen(row, 3) = ""
                If sstatus = "6" Then
                    grdWiesen(row, 4) = IstNullN(rs.Fields("herbizidhl").Value)
                    dHl += IstNullN(rs.Fields("herbizidhl").Value)
                Else
                    grdWiesen(row, 4) = IstNullN(rs.Fields("Wiesenhl").Value)
                    dHl += IstNullN(rs.Fields("Wiesenhl").Value)
                End If
                ' The variety code goes into column 6, which the "WiesenSorten" case reads to
                ' limit its section query.
                grdWiesen(row, 6) = IstNull(rs.Fields("sortencode").Value)
                row += 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
        lblParzellenCount.Text = "Anzahl Wiesen/Sorten: " & grdWiesen.Rows.Count - 1
        lblParzellenCountNr.Text = "Gesamte hl: " & Format(dHl, "N2")
    End Sub

    Private Sub cmdVorlageAnwenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVorlageAnwenden.Click
        ' With only the header row there is no template to apply.
        If grdVorlagen.Rows.Count - 1 = 0 Then Exit Sub
        ' Only these three modes accept a template. The current template row's code is passed with
        ' type "W", and every mode closes the dialog afterwards.
        If sDiaWiesen = "Ökologische Massnahmen" Then
            fOekologischeMassnahmen.ladenstandardwiesen(Me.grdVorlagen(Me.grdVorlagen.Row, 0), "W", "")
        ElseIf sDiaWiesen = "Buchung" Then
            fBuchungen.ladenstandardwiesen(Me.grdVorlagen(Me.grdVorlagen.Row, 0), "W", "")
        ElseIf sDiaWiesen = "Auszaehlungen" Then
            fAuszaehlungenDigital.ladenstandardwiesen(Me.grdVorlagen(Me.grdVorlagen.Row, 0), "W", "")
        End If
        Me.Close()
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Scaling follows the screen DPI, and AutoSize lets the form grow to fit its controls.
        AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
    End Sub

    Private Sub cmdSelectInsertAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectInsertAll.Click
        ' Clearing the selection first, then selecting every data row, makes sure all listed rows
        ' are sent, whatever was selected before.
        grdWiesen.Select(0, 0, 0, 0, True)
        grdWiesen.Select(1, 0, grdWiesen.Rows.Count - 1, grdWiesen.Cols.Count - 1, True)
        SelectionInsert()
        SelectionSave("Konz")
        WiesenabschnitteSenden()
    End Sub

    Private Sub lblKonzentrierteParzHl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblKonzentrierteParzHl.DoubleClick
        InsertKonz()
    End Sub

    ''' <summary>
    ''' Totals column 4 of the selected rows and writes total / sKonz to txtHl with two decimals,
    ''' for example 12 / 3 = 4.00. Unselected rows get their column 5 marker cleared, while selected
    ''' rows keep theirs.
    ''' </summary>
    Private Sub InsertKonz()
        Dim row As Integer = 1, dHl As Single = 0
        For row = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Rows(row).Selected = True Then
                dHl = dHl + grdWiesen(row, 4)
            Else
                grdWiesen(row, 5) = 0
            End If
        Next
        txtHl.Text = Format(dHl / sKonz, "N2")
    End Sub

    Private Sub cmdInsertKonzHl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsertKonzHl.Click
        InsertKonz()
        ' The bookings window's concentration combo is set to sKonz before sending. The hl amount
        ' in txtHl is numeric by now, so it is passed to SetWiesen as the amount.
        FindInCombo(fBuchungen.cboKonzentration, sKonz)
        WiesenabschnitteSenden()
    End Sub

    Private Sub txtKonzMan_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKonzMan.KeyDown
    End Sub
End Class
