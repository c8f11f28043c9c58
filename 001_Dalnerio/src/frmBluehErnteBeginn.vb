' Keeps one record per Wiesenabschnitt and business year (nWirtschaftsJahr) in the
' BluehErnteBeginn table, with bloom start and end, harvest start, a per-hectare and an effective
' estimate, a no-harvest flag and a note, all edited in grdBluehErnte. Load fills the filter lists
' and the column-1 display map, then Findeintraege reads the year's records into the grid and
' totals area and effective estimate in the labels. AfterEdit writes one cell at a time back to
' the table and creates the record on first edit, keyed by a GUID kept in column 0. Column 10
' holds a mark flag (-1 marked, 0 not) that SelectionSave mirrors into row selection, and the bulk
' set, delete and estimate actions work on the selected rows. Many actions end by calling
' Findeintraege again, so grid and labels are rebuilt from the table.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports evrilix.ListLabel13
Public Class frmBluehErnteBeginn
    ''' <summary>
    ''' Text built by LoadWiesenabschnitte with the count of sections in the master data;
    ''' Findeintraege puts it in front of the grid count in lblCount, so LoadWiesenabschnitte must
    ''' run first.
    ''' </summary>
    Dim wabcount As String

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Registers this form in fForms under its own name, once for each instance created.
        fForms.Add("frmBluehErntebeginn", "frmBluehErntebeginn")
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Stores the window position when closing; Load reads it back with LoadFormPos.
    ''' </summary>
    Private Sub frmBluehErnteBeginn_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' The order matters: LoadWiesenabschnitte sets the column-1 DataMap and wabcount before
    ''' Findeintraege fills the grid and writes lblCount, and LoadComboBetrieb runs last, so its
    ''' list replaces the items LoadBetrieb put into cbobetrieb.
    ''' </summary>
    Private Sub frmBluehErnteBeginn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        LoadFormPos(Me)
        ' With DisplayMember set to "Text", each combo shows the Text property of its mytxtItem
        ' entries instead of their ToString result.
        cbobetrieb.DisplayMember = "Text"
        cboKulturen.DisplayMember = "Text"
        Me.tcboBetriebsfilter.ComboBox.DisplayMember = "Text"
        Me.tcboSortenfilter.ComboBox.DisplayMember = "Text"
        Me.tcboWiesenfilter.ComboBox.DisplayMember = "Text"
        LoadBetrieb()
        LoadSorten()
        LoadWiesen()
        LoadWiesenabschnitte()
        LoadKulturen()
        LoadWiesenabschnitte()
        Findeintraege("")
        FinddoppeltWABErnteBlueh()
        LL.LicensingInfo = "YOUR_LISTLABEL_LICENSE_KEY"

        LoadComboBetrieb()
    End Sub
    ''' <summary>
    ''' Rebuilds cbobetrieb with active businesses only. When sAccess is 1 the aktiv column is
    ''' compared with -1, the integer value of True in Visual Basic, and otherwise with 1. No
    ''' SelectedIndex is set after Clear, so it stays -1 until the user picks an item, and the
    ''' report code treats -1 and 0 alike as "all businesses".
    ''' </summary>
    Private Sub LoadComboBetrieb()
        Dim sAktiv As String
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset

        sAktiv = ""
        If sAccess = 1 Then
            sAktiv = -1
        Else
            sAktiv = 1
        End If

        cbobetrieb.Items.Clear()
        ' The "all" entry carries the code "0"; the report handlers never read it, because they
        ' check SelectedIndex > 0 before using the item's data.
        cbobetrieb.Items.Add(New mytxtItem("<--Alle Betriebe-->", "0"))

        rs.Open("SELECT Firma, Code, aktiv FROM betriebe where aktiv = " & sAktiv & " ORDER BY firma", conn)
        ' Testing both EOF and BOF skips the Do loop for an empty result; the loop runs at least
        ' once, so it must not start on an empty recordset.
        If rs.EOF = False And rs.BOF = False Then
            Do
                cbobetrieb.Items.Add(New mytxtItem(rs.Fields("Firma").Value, rs.Fields("code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Copies the mark flags in column 10 onto the grid's row selection: rows holding -1 are
    ''' selected and all other rows are deselected. For unmarked rows it also resets the focus style
    ''' to white, black and a thin light-gray flat border, so the focused cell does not look marked.
    ''' The bulk actions read Rows(i).Selected, so this method is what links the flags to them.
    ''' </summary>
    Private Sub SelectionSave(ByVal grd As C1FlexGrid)
        Dim intRow As Integer
        ' Starts at 1 because row 0 is the header row.
        For intRow = 1 To grd.Rows.Count - 1
            If grd(intRow, 10) = -1 Then
                grd.Rows(intRow).Selected = True
            Else
                grd.Rows(intRow).Selected = False
                grd.Styles.Focus.BackColor = System.Drawing.Color.White
                grd.Styles.Focus.ForeColor = System.Drawing.Color.Black
                grd.Styles.Focus.Border.Color = System.Drawing.Color.LightGray
                grd.Styles.Focus.Border.Width = 1
                grd.Styles.Focus.Border.Style = BorderStyleEnum.Flat

            End If
        Next intRow
    End Sub
    ''' <summary>
    ''' Fills cbobetrieb with the owner's name per business and tcboBetriebsfilter with the company
    ''' name, both carrying the business Code. Load calls LoadComboBetrieb afterwards, which clears
    ''' cbobetrieb again, so only tcboBetriebsfilter keeps this list.
    ''' </summary>
    Private Sub LoadBetrieb
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        cbobetrieb.Items.Clear()
        cbobetrieb.Items.Add(New mytxtItem("-> Alle Betriebe <-", ""))
        cbobetrieb.SelectedIndex = 0
        ' The "Alles" entry has an empty code; tcboBetriebsfilter_SelectedIndexChanged passes that
        ' empty string to Findeintraege, which then applies no business filter.
        Me.tcboBetriebsfilter.ComboBox.Items.Add(New mytxtItem("Alles", ""))
        rs.Open("SELECT Code, Firma, nachname, Vorname FROM Betriebe ORDER BY Firma, Nachname, vorname  ", conn)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cbobetrieb.Items.Add(New mytxtItem(IstNull(rs.Fields("Nachname").Value & " " & rs.Fields("vorname").Value), rs.Fields("Code").Value))
                Me.tcboBetriebsfilter.ComboBox.Items.Add(New mytxtItem(rs.Fields("firma").Value, rs.Fields("code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Lists only varieties that appear in at least one Wiesenabschnitt: the inner join drops
    ''' unused varieties and GROUP BY removes the repeats that several sections of the same variety
    ''' would produce.
    ''' </summary>
    Private Sub LoadSorten()
        Dim rs As Recordset
        rs = New Recordset
        ' Items are appended without clearing first, so calling this method a second time would
        ' list each variety twice.
        Me.tcboSortenfilter.ComboBox.Items.Add(New mytxtItem("Alles", ""))
        rs.Open("SELECT Sorten.Code, Sorten.Sortenname AS Name " & _
                "FROM (Sorten INNER JOIN Wiesenabschnitte ON Sorten.Code = Wiesenabschnitte.SortenCode) " & _
                "GROUP BY Sorten.Code, Sorten.Sortenname ORDER BY Sorten.Sortenname", conn)
        If rs.EOF = False And rs.BOF = False Then
            Do
                Me.tcboSortenfilter.ComboBox.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Same pattern as LoadSorten for meadows: only meadows that have sections, one entry per
    ''' meadow, sorted by name, after an "Alles" entry with an empty code.
    ''' </summary>
    Private Sub LoadWiesen()
        Dim rs As Recordset
        rs = New Recordset
        Me.tcboWiesenfilter.ComboBox.Items.Add(New mytxtItem("Alles", ""))
        rs.Open("SELECT Wiesen.Code, Wiesen.Wiesenname AS Name " & _
                "FROM (Wiesen INNER JOIN Wiesenabschnitte ON " & _
                "Wiesen.Code = Wiesenabschnitte.Wiesencode) " & _
                "GROUP BY wiesen.Code, Wiesen.wiesenname ORDER BY wiesen.wiesenname", conn)
        If rs.EOF = False And rs.BOF = False Then
            Do
                Me.tcboWiesenfilter.ComboBox.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Fills cboKulturen with active crops behind an "Alle Kulturen" entry at index 0, using the
    ''' same -1 or 1 test on aktiv as LoadComboBetrieb. cmdPreview filters the report by the
    ''' selected crop code only when the index is above 0.
    ''' </summary>
    Private Sub LoadKulturen()
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        Dim iAktiv As Integer = 1
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If
        cboKulturen.Items.Clear()
        cboKulturen.Items.Add(New mytxtItem("Alle Kulturen", ""))
        cboKulturen.SelectedIndex = 0
        rs.Open("SELECT code, Kulturname AS Name" & _
                " FROM Kulturen WHERE aktiv = " & iAktiv & " ORDER BY Kulturname", conn)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboKulturen.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Reloads grdBluehErnte with the records of nWirtschaftsJahr. bcode selects an extra filter:
    ''' "Neuanlage" keeps sections planted in the current calendar year; "Sorte" or "Wiese" followed
    ''' by a code filters by variety or meadow; any other non-empty text is taken as a business
    ''' code; an empty string adds no filter. After filling the grid it writes the total area, the
    ''' summed effective estimate and the row count into the three labels.
    ''' </summary>
    Public Sub Findeintraege(ByVal bcode As String)
        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        rs = New ADODB.Recordset
        Dim strSuche As String = ""
        Dim dblSchaetzung As Double = 0
        rs1 = New ADODB.Recordset
        Dim temppFlaeche As Single = 0
        ' The prefixes are tested before the business branch, so a business code reaches the last
        ' branch only when it doesn't begin with "Sorte" or "Wiese".
        If bcode <> "" And bcode = "Neuanlage" Then
            bcode = "AND (Wiesenabschnitte.Pflanzdatum = " & Now.Year & ")"
        ElseIf bcode <> "" And Mid(bcode, 1, 5) = "Sorte" Then
            ' Mid is 1-based: for "SorteA12" it returns the text from position 6, "A12". A length
            ' past the end is allowed and just returns the rest of the string.
            bcode = "AND (Wiesenabschnitte.Sortencode = '" & SqlText(Mid(bcode, 6, bcode.Length)) & "')"
        ElseIf bcode <> "" And Mid(bcode, 1, 5) = "Wiese" Then
            bcode = "AND (Wiesenabschnitte.Wiesencode = '" & SqlText(Mid(bcode, 6, bcode.Length)) & "')"
        ElseIf bcode <> "" And bcode <> "Neuanlage" Then
            bcode = "AND (Wiesenabschnitte.BetriebsCode = '" & SqlText(bcode) & "')"
        End If

        strSuche = "SELECT BluehErnteBeginn.*"
        strSuche += " FROM (BluehErnteBeginn INNER JOIN"
        strSuche += " Wiesenabschnitte ON BluehErnteBeginn.WiesenabschnittCode = Wiesenabschnitte.Code)"
        ' bcode is now either empty or a complete "AND (...)" clause, so it can be appended
        ' straight after the year condition.
        strSuche += " WHERE (BluehErnteBeginn.Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & bcode

        ' Setting Rows.Count to 1 removes all data rows and keeps only the header, so repeated
        ' calls don't stack results.
        Me.grdBluehErnte.Rows.Count = 1
        rs.Open(strSuche, conn)
        Dim Row As Integer = 1 'Start Cell = 1, 0 is Header for FlexGrid ;-)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' AddItem appends a row at the end; because the grid was cut back to the header,
                ' the new row's index equals Row.
                Me.grdBluehErnte.AddItem("")
                ' Column layout used throughout the form: 0 record Code, 1 section code (shown
                ' through the DataMap), 2 to 4 the dates, 5 estimate per hectare, 6 effective
                ' estimate, 7 no harvest, 8 note, 9 delete icon, 10 mark flag, 11 erntebeginn1.
                grdBluehErnte(Row, 0) = IstNull(rs.Fields("Code").Value)
                grdBluehErnte(Row, 1) = IstNull(rs.Fields("wiesenabschnittcode").Value)
                grdBluehErnte(Row, 2) = IstNull(rs.Fields("bluehbeginn").Value)
                grdBluehErnte(Row, 3) = IstNull(rs.Fields("bluehende").Value)
                grdBluehErnte(Row, 4) = IstNull(rs.Fields("erntebeginn").Value)
                grdBluehErnte(Row, 5) = IstNull(rs.Fields("schaetzung").Value)
                grdBluehErnte(Row, 6) = IstNull(rs.Fields("schaetzungeff").Value)
                ' Sums the effective estimates in tonnes shown in lblSchaetzung.
                dblSchaetzung += IstNullN(rs.Fields("schaetzungeff").Value)
                grdBluehErnte(Row, 7) = IstNull(rs.Fields("keineernte").Value)
                grdBluehErnte(Row, 8) = IstNull(rs.Fields("vermerk").Value)
                ' Column 9 shows the delete picture; grdBluehErnte_MouseClick deletes the row when
                ' this column is clicked.
                grdBluehErnte.SetCellImage(Row, 9, Me.picDelete.Image)
                grdBluehErnte(Row, 11) = IstNull(rs.Fields("erntebeginn1").Value)

                'Prüfe auf Datum für Blühbeginn
                If IstNull(grdBluehErnte(Row, 2)) <> "" And Not IsDate(grdBluehErnte(Row, 2)) Then
                    SetCellColor(grdBluehErnte, Row, 2, Color.Red, "Negativ")
                End If
                If IstNull(grdBluehErnte(Row, 2)) <> "" Then
                    If IsDate(grdBluehErnte(Row, 2)) = True AndAlso Year(grdBluehErnte(Row, 2)) <> Now.Year Then
                        SetCellColor(grdBluehErnte, Row, 2, Color.Red, "Negativ")
                    End If
                End If
                'Prüfe auf Datum für Blühende
                If IstNull(grdBluehErnte(Row, 3)) <> "" And Not IsDate(grdBluehErnte(Row, 3)) Then
                    SetCellColor(grdBluehErnte, Row, 3, Color.Red, "Negativ")
                End If
                If IstNull(grdBluehErnte(Row, 3)) <> "" Then
                    If IsDate(grdBluehErnte(Row, 3)) = True AndAlso Year(grdBluehErnte(Row, 3)) <> Now.Year Then
                        SetCellColor(grdBluehErnte, Row, 3, Color.Red, "Negativ")
                    End If
                End If


                'Prüfe auf Datum für Erntebeginn
                If IstNull(grdBluehErnte(Row, 4)) <> "" And Not IsDate(grdBluehErnte(Row, 4)) Then
                    SetCellColor(grdBluehErnte, Row, 4, Color.Red, "Negativ")
                End If
                If IstNull(grdBluehErnte(Row, 4)) <> "" Then
                    If IsDate(grdBluehErnte(Row, 4)) = True AndAlso Year(grdBluehErnte(Row, 4)) <> Now.Year Then
                        SetCellColor(grdBluehErnte, Row, 4, Color.Red, "Negativ")
                    End If
                End If

                ' Looks up the row's section once per record to add its area to the total shown in
                ' lblGFlaeche.
                rs1.Open("select * from wiesenabschnitte where code ='" & SqlText(rs.Fields("wiesenabschnittcode").Value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rs1.EOF = False And rs1.BOF = False Then
                    ' When markflaeche is 0 the net area (flaeche) is added, otherwise
                    ' bruttoflaeche; for example two sections with 5000 and 3000 give
                    ' "Gesamtfläche: 8.000,00 m²" on a German system.
                    If rs1.Fields("markflaeche").Value = 0 Then
                        temppFlaeche += rs1.Fields("flaeche").value
                    Else
                        temppFlaeche += rs1.Fields("bruttoflaeche").value
                    End If

                End If
                ' rs1 is closed after every row so that the same Recordset object can be opened
                ' again for the next section.
                rs1.Close()
                rs.MoveNext()
                Row = Row + 1
            Loop Until rs.EOF = True
            ' Focus moves to the grid only when at least one record was loaded.
            grdBluehErnte.Focus()
        End If

        lblGFlaeche.Text = "Gesamtfläche: " & Format(temppFlaeche, "N2") & " m²"
        lblSchaetzung.Text = "Ernteschätzung: " & (dblSchaetzung) & " t"
        ' Row started at 1 and was raised once per record, so Row - 1 is the number of grid rows;
        ' with 12 records the label ends in "- 12 Wiesenabschnitte im Formular".
        lblCount.Text = wabcount & " - " & Row - 1 & " Wiesenabschnitte im Formular"


    End Sub
    ''' <summary>
    ''' Builds the lookup that column 1 uses: each active section (with Gap matching the same flag
    ''' value) maps its Code to "Wiesenname/Sortenname/Pflanzjahr-n", where n counts up from 1 in
    ''' meadow-name order. The grid cell keeps the code while the user sees and picks the text. The
    ''' counter also feeds wabcount.
    ''' </summary>
    Private Sub LoadWiesenabschnitte()
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        Dim mydict As New Specialized.ListDictionary
        Dim sSearch As String = ""
        Dim mySText As String = ""
        Dim result As Integer = 1
        Dim iAktiv As Integer = 1
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If

        sSearch = "SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Wiesen.Aktiv, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum AS Pflanzjahr"
        sSearch += " FROM Wiesen, Wiesenabschnitte, Sorten"
        sSearch += " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode And Wiesenabschnitte.SortenCode = Sorten.Code And (Wiesenabschnitte.Aktiv = " & iAktiv & ") and (Wiesenabschnitte.Gap = " & iAktiv & ")"
        sSearch += " ORDER BY Wiesen.Wiesenname"
        rs.Open(sSearch, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do
                mySText = rs.Fields("Wiesenname").Value & "/" & rs.Fields("sortenname").Value & "/" & rs.Fields("Pflanzjahr").Value & "-" & result
                ' ListDictionary.Add throws an ArgumentException when the same key is added twice,
                ' so each section Code has to appear only once in this result.
                mydict.Add(rs.Fields("Code").Value, mySText)
                result = result + 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        ' Assigning the dictionary as DataMap makes column 1 display the mapped text and offer
        ' those entries for editing; a code missing from the map shows as the raw code.
        Me.grdBluehErnte.Cols(1).DataMap = mydict
        ' result starts at 1 and grows by one per section, so result - 1 is the number of
        ' sections; for 40 sections the text begins with "40".
        wabcount = (result - 1) & " Wiesenabschnitte in den Stammdaten vorhanden"
    End Sub

    ''' <summary>
    ''' Adds an empty row with the delete icon and places the cursor on column 1. Nothing is stored
    ''' until AfterEdit finds a section code in that column.
    ''' </summary>
    Private Sub cmdAddRow_Click(sender As Object, e As EventArgs) Handles cmdAddRow.Click
        grdBluehErnte.AddItem("")

        Me.grdBluehErnte.SetCellImage(grdBluehErnte.Rows.Count - 1, 9, Me.picDelete.Image)
        Me.grdBluehErnte.Select(Me.grdBluehErnte.Rows.Count - 1, 1)
    End Sub

    ''' <summary>
    ''' Saves the edited cell of the current row. The key text "code-displaytext" is passed to
    ''' checkdblEntryErnteBlueh: when it returns False, the record is looked up by Code and year,
    ''' created if missing, and only the field of the edited column is written, together with
    ''' keineernte and vermerk, which are written on every save. When it returns True, the section
    ''' already has a row, so the new entry is cleared and the cursor jumps to the existing row.
    ''' </summary>
    Private Sub grdBluehErnte_AfterEdit(sender As Object, e As RowColEventArgs) Handles grdBluehErnte.AfterEdit


        Dim iFound As Integer = 0
        Dim sglFlaeche As Double = 0
        Dim rsBluehErnte As ADODB.Recordset
        Dim rsfind As ADODB.Recordset
        Dim mycell1row As String = ""
        rsBluehErnte = New ADODB.Recordset
        rsfind = New ADODB.Recordset
        'prüfen ob die Wiesenabschnittnummer bisher nicht abgespeichert wurde:
        If Me.grdBluehErnte.Row > 0 Then
            e.Cancel = True
            mycell1row = grdBluehErnte(Me.grdBluehErnte.Row, 1) & "-" & Me.grdBluehErnte.GetCellRange(e.Row, 1).DataDisplay
            If Not checkdblEntryErnteBlueh(grdBluehErnte, 1, mycell1row) Then
                ' Without a section no record can be stored, so the edit stays in the grid only.
                If grdBluehErnte(Me.grdBluehErnte.Row, 1) = "" Then Exit Sub
                ' A new row gets its GUID here on the first save; later edits of that row find the
                ' same record through this Code.
                If grdBluehErnte(Me.grdBluehErnte.Row, 0) = "" Then grdBluehErnte(Me.grdBluehErnte.Row, 0) = CreateGUID()
                rsBluehErnte.Open("SELECT * FROM blueherntebeginn WHERE Code = '" & SqlText(grdBluehErnte(Me.grdBluehErnte.Row, 0)) & "' and wirtschaftsjahr =" & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                ' An empty result means this Code has no record for the year yet, so AddNew
                ' creates one; otherwise the fields of the found record are overwritten.
                If rsBluehErnte.EOF = True And rsBluehErnte.BOF = True Then rsBluehErnte.AddNew()
                rsBluehErnte.Fields("Code").Value = grdBluehErnte(Me.grdBluehErnte.Row, 0)
                rsBluehErnte.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr

                rsBluehErnte.Fields("wiesenabschnittcode").Value = grdBluehErnte(Me.grdBluehErnte.Row, 1)
                If grdBluehErnte.Col = 2 Then
                    rsBluehErnte.Fields("bluehbeginn").Value = IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 2))
                    ' The message is only a warning: the value has already been put into the field
                    ' and is stored by the Update at the end.
                    If Not IsDate(IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 2))) And IstNull(grdBluehErnte(Me.grdBluehErnte.Row, 2)) <> "" Then
                        MsgBox("Das von Ihnen eingebene Datum 'Blühbeginn' ist fehlerhaft:" & IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 2)) & " ! Bitte korrigieren Sie das Datum", MsgBoxStyle.Exclamation, "Fehlerhaftes Datum")
                    End If
                End If
                If grdBluehErnte.Col = 3 Then
                    rsBluehErnte.Fields("bluehende").Value = IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 3))
                    If Not IsDate(IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 3))) And IstNull(grdBluehErnte(Me.grdBluehErnte.Row, 3)) <> "" Then
                        MsgBox("Das von Ihnen eingebene Datum 'Blühende' ist fehlerhaft:" & IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 3)) & " ! Bitte korrigieren Sie das Datum", MsgBoxStyle.Exclamation, "Fehlerhaftes Datum")
                    End If
                End If
                If grdBluehErnte.Col = 4 Then
                    rsBluehErnte.Fields("erntebeginn").Value = IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 4))
                    If Not IsDate(IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 4))) And IstNull(grdBluehErnte(Me.grdBluehErnte.Row, 4)) <> "" Then
                        MsgBox("Das von Ihnen eingebene Datum 'Erntebeginn' ist fehlerhaft:" & IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 4)) & " ! Bitte korrigieren Sie das Datum", MsgBoxStyle.Exclamation, "Fehlerhaftes Datum")
                    End If
                End If
                ' Editing the per-hectare estimate derives the effective one from the section
                ' area: schaetzungeff = schaetzung / 10000 * flaeche. With 8 per hectare and 25000
                ' m² that gives 20,00, written both to the table and to column 6. If no area is
                ' found, sglFlaeche stays 0 and the result is 0.
                If grdBluehErnte.Col = 5 Then
                    rsBluehErnte.Fields("schaetzung").Value = IstNull(grdBluehErnte(Me.grdBluehErnte.Row, 5))
                    rsfind.Open("select flaeche from wiesenabschnitte where code ='" & SqlText(grdBluehErnte(Me.grdBluehErnte.Row, 1)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsfind.EOF = False And rsfind.BOF = False Then
                        sglFlaeche = IstNullN(rsfind.Fields("flaeche").Value)
                    End If
                    rsfind.Close()
                    rsBluehErnte.Fields("schaetzungeff").Value = Format(((IstNullN(grdBluehErnte(Me.grdBluehErnte.Row, 5))) / 10000 * sglFlaeche), "N2")
                    grdBluehErnte(Me.grdBluehErnte.Row, 6) = Format(((IstNullN(grdBluehErnte(Me.grdBluehErnte.Row, 5))) / 10000 * sglFlaeche), "N2")
                End If
                ' The reverse case: editing the effective estimate recomputes the per-hectare
                ' value as schaetzungeff / flaeche * 10000. With 20 and 25000 m² that gives 8,00,
                ' written to the table and to column 5.
                If grdBluehErnte.Col = 6 Then
                    rsBluehErnte.Fields("schaetzungeff").Value = IstNull(grdBluehErnte(Me.grdBluehErnte.Row, 6))
                    rsfind.Open("select flaeche from wiesenabschnitte where code ='" & SqlText(grdBluehErnte(Me.grdBluehErnte.Row, 1)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsfind.EOF = False And rsfind.BOF = False Then
                        sglFlaeche = IstNullN(rsfind.Fields("flaeche").Value)
                    End If
                    rsfind.Close()
                    rsBluehErnte.Fields("schaetzung").Value = Format(((IstNullN(grdBluehErnte(Me.grdBluehErnte.Row, 6))) / sglFlaeche * 10000), "N2")
                    grdBluehErnte(Me.grdBluehErnte.Row, 5) = Format(((IstNullN(grdBluehErnte(Me.grdBluehErnte.Row, 6))) / sglFlaeche * 10000), "N2")
                End If
                rsBluehErnte.Fields("keineernte").Value = IstNullB(grdBluehErnte(Me.grdBluehErnte.Row, 7))
                rsBluehErnte.Fields("vermerk").Value = IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 8))

                ' Column 11 is stored in the field erntebeginn1, with the same date warning as the
                ' other date columns.
                If grdBluehErnte.Col = 11 Then
                    rsBluehErnte.Fields("erntebeginn1").Value = IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 11))
                    If Not IsDate(IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 11))) And IstNull(grdBluehErnte(Me.grdBluehErnte.Row, 11)) <> "" Then
                        MsgBox("Das von Ihnen eingebene Datum 'NDF Datum' ist fehlerhaft:" & IstNullD(grdBluehErnte(Me.grdBluehErnte.Row, 11)) & " ! Bitte korrigieren Sie das Datum", MsgBoxStyle.Exclamation, "Fehlerhaftes Datum")
                    End If
                End If
                rsBluehErnte.Update()
                rsBluehErnte.Close()
            Else
                Dim iFindRow As Integer
                ' Searches column 1, starting at row 0, for the displayed text with case-sensitive
                ' full-match search and no wrap-around, to find the row that already holds this
                ' section.
                iFindRow = Me.grdBluehErnte.FindRow(Me.grdBluehErnte.GetCellRange(Me.grdBluehErnte.Row, 1).DataDisplay, 0, 1, True, True, False)
                MsgBox("Wiesenabschnitt  " & Me.grdBluehErnte.GetCellRange(Me.grdBluehErnte.Row, 1).DataDisplay & " schon vorhanden !", MsgBoxStyle.Information, "Wiesenabschnitt")
                ' Both key cells are cleared, so the duplicate row keeps no section and no record
                ' code, and a later edit in it can't overwrite the existing record.
                Me.grdBluehErnte(Me.grdBluehErnte.Row, 1) = Nothing
                Me.grdBluehErnte(Me.grdBluehErnte.Row, 0) = Nothing
                Me.grdBluehErnte.Select(iFindRow, 1)
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click toggles the mark flag in column 10 between -1 and 0; SelectionSave then rebuilds the
    ''' row selection from all flags, so a marked row stays selected when another row is clicked.
    ''' </summary>
    Private Sub grdBluehErnte_Click(sender As Object, e As EventArgs) Handles grdBluehErnte.Click
        If grdBluehErnte(Me.grdBluehErnte.Row, 10) = -1 Then
            Me.grdBluehErnte(Me.grdBluehErnte.Row, 10) = 0
            SelectionSave(grdBluehErnte)
        Else
            Me.grdBluehErnte(Me.grdBluehErnte.Row, 10) = -1
            SelectionSave(grdBluehErnte)
        End If

    End Sub

    ''' <summary>
    ''' A click in the icon column 9 of a data row deletes the record by the Code in column 0, after
    ''' a yes/no question, and removes the grid row. The delete has no year condition, but Code
    ''' identifies one record.
    ''' </summary>
    Private Sub grdBluehErnte_MouseClick(sender As Object, e As MouseEventArgs) Handles grdBluehErnte.MouseClick
        'LÖSCHEN IN DER FLEXGRID
        If Me.grdBluehErnte.MouseCol = 9 And Me.grdBluehErnte.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM blueherntebeginn WHERE Code = '" & SqlText(Me.grdBluehErnte(Me.grdBluehErnte.Row, 0)) & "'")
                Me.grdBluehErnte.RemoveItem(Me.grdBluehErnte.Row)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the report preview for the year, filtered by the business and crop chosen in the two
    ''' combos. Index 0 or -1 means no choice, and "%" with LIKE then matches every code.
    ''' </summary>
    Private Sub cmdPreview_Click(sender As Object, e As EventArgs) Handles cmdPreview.Click
        Dim strSQL As String = ""
        Dim strBetrieb As String = ""
        Dim MyItem As mytxtItem
        Dim myKulturen As String = ""
        If cbobetrieb.SelectedIndex > 0 Then
            MyItem = cbobetrieb.SelectedItem
            strBetrieb = MyItem.mysData
        Else
            strBetrieb = "%"
        End If
        If cboKulturen.SelectedIndex > 0 Then
            MyItem = cboKulturen.SelectedItem
            myKulturen = MyItem.mysData
        Else
            myKulturen = "%"
        End If
        strSQL = "SELECT BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Bluehende, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Schaetzung, BluehErnteBeginn.Wirtschaftsjahr, BluehErnteBeginn.WiesenabschnittCode,"
        strSQL += " Sorten.Sortenname, Kulturen.Kulturname, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname"
        strSQL += " FROM ((((Wiesenabschnitte INNER JOIN"
        strSQL += " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        strSQL += " Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) INNER JOIN"
        strSQL += " BluehErnteBeginn ON Wiesenabschnitte.Code = BluehErnteBeginn.WiesenabschnittCode) INNER JOIN"
        strSQL += " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        strSQL += " WHERE(BluehErnteBeginn.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.BetriebsCode like '" & SqlText(strBetrieb) & "') AND (Kulturen.Code like '" & SqlText(myKulturen) & "')"
        strSQL += " Order by Wiesen.Wiesenname, Sorten.Sortenname, wiesenabschnitte.pflanzdatum"
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try


            ' GetDaten opens its own OleDb connection; the reader is bound and used for the
            ' preview and closed in Finally, which with CommandBehavior.CloseConnection also
            ' closes that connection.
            rdr = GetDaten(strSQL)
            LL.SetDataBinding(rdr)
            ' The report layout is read from reports\BluehErnteBeginn.lst below sAppPath; only
            ' ListLabelException is caught here.
            LL.Print(0, LlProject.List, sAppPath & "\reports\BluehErnteBeginn.lst", False, LlPrintMode.Preview, CType(6, LlBoxType), Me.Handle, "Ernte/Blühbeginn", True, "")
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information",
              MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Returns a reader for the query on a new OleDb connection. When sAccess is 1 the connection
    ''' string of conn is reused, otherwise SQLConn. The connection is opened with
    ''' CommandBehavior.CloseConnection, so it closes as soon as the caller closes the reader, which
    ''' both report handlers do in Finally.
    ''' </summary>
    Private Function GetDaten(ByVal ExSql As String) As OleDb.OleDbDataReader
        Dim g_CNString As String = ""
        If sAccess = 1 Then
            g_CNString = conn.ConnectionString
        Else
            g_CNString = SQLConn
        End If
        Dim DBCommand As OleDb.OleDbCommand
        Dim DBConn As OleDb.OleDbConnection
        DBConn = New OleDb.OleDbConnection(g_CNString)
        DBConn.Open()
        DBCommand = New OleDb.OleDbCommand(ExSql, DBConn)

        Return DBCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function
    ''' <summary>
    ''' Prepares a value for a quoted SQL literal: Nothing and DBNull give an empty string, and each
    ''' single quote is doubled, so "Hof's" becomes "Hof''s" and can't end the literal early.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return Replace(CStr(value), "'", "''")
    End Function
    ''' <summary>
    ''' Opens the report designer for the same layout file. The query matches the preview but
    ''' filters by business only, not by crop.
    ''' </summary>
    Private Sub cmdDesign_Click(sender As Object, e As EventArgs) Handles cmdDesign.Click
        Dim strSQL As String = ""
        Dim strBetrieb As String = ""
        Dim MyItem As mytxtItem

        If cbobetrieb.SelectedIndex > 0 Then
            MyItem = cbobetrieb.SelectedItem
            strBetrieb = MyItem.mysData
        Else
            strBetrieb = "%"
        End If

        strSQL = "SELECT BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Bluehende, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Schaetzung, BluehErnteBeginn.Wirtschaftsjahr, BluehErnteBeginn.WiesenabschnittCode,"
        strSQL += " Sorten.Sortenname, Kulturen.Kulturname, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname"
        strSQL += " FROM ((((Wiesenabschnitte INNER JOIN"
        strSQL += " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        strSQL += " Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) INNER JOIN"
        strSQL += " BluehErnteBeginn ON Wiesenabschnitte.Code = BluehErnteBeginn.WiesenabschnittCode) INNER JOIN"
        strSQL += " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        strSQL += " WHERE(BluehErnteBeginn.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.BetriebsCode like '" & SqlText(strBetrieb) & "')"
        strSQL += " Order by Wiesen.Wiesenname, Sorten.Sortenname, wiesenabschnitte.pflanzdatum"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(strSQL)
            LL.SetDataBinding(rdr)
            ' The designer is shown only after lblSchaetzung_Click has made cmdDesign visible.
            LL.Design(0, Me.Handle, "Blüh/Ernte Beginn", LlProject.List, sAppPath & "\reports\BluehErnteBeginn.lst", False)
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the variables Betrieb and Wirtschaftsjahr for each new report page. Betrieb is the
    ''' display text of the selected business, or "Alle Betriebe" when nothing beyond index 0 is
    ''' chosen, matching the filter used in the query.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage
        Dim sMyBetrieb As String = ""
        Dim MyItem As mytxtItem
        If cbobetrieb.SelectedIndex > 0 Then
            MyItem = cbobetrieb.SelectedItem
            sMyBetrieb = MyItem.mysShowText
        Else
            sMyBetrieb = "Alle Betriebe"
        End If
        LL.Variables.Add("Betrieb", sMyBetrieb, LlFieldType.Text)
        LL.Variables.Add("Wirtschaftsjahr", nWirtschaftsJahr, LlFieldType.Text)

    End Sub

    ''' <summary>
    ''' Sets the global sDiaWiesen to "ErnteBlueh" before the modal dialog opens, so the dialog can
    ''' tell which form started it.
    ''' </summary>
    Private Sub cmdAuswahl_Click(sender As Object, e As EventArgs) Handles cmdAuswahl.Click
        Dim frmDiaWiesen As New frmDiaWiesen
        sDiaWiesen = "ErnteBlueh"
        frmDiaWiesen.ShowDialog()
    End Sub

    ''' <summary>
    ''' Clears the harvest-start column for all grid rows, marked or not. The cell is cleared before
    ''' the field is written, so the cleared cell content is what gets stored; rows without a stored
    ''' record for the year are only cleared in the grid.
    ''' </summary>
    Private Sub cmdDeleteErnte_Click(sender As Object, e As EventArgs) Handles cmdDeleteErnte.Click
        Dim iRow As Integer = 0
        Dim rstemp As ADODB.Recordset
        rstemp = New ADODB.Recordset
        If MsgBox("Wollen Sie die Spalte 'Erntebeginn' wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
            For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
                rstemp.Open("SELECT * FROM blueherntebeginn WHERE wirtschaftsjahr = " & nWirtschaftsJahr & " and Code ='" & SqlText(grdBluehErnte(iRow, 0)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                grdBluehErnte.Clear(ClearFlags.Content, iRow, 4)
                If rstemp.EOF = False And rstemp.BOF = False Then
                    rstemp.Fields("erntebeginn").Value = IstNull(grdBluehErnte(iRow, 4))
                    rstemp.Update()
                End If
                rstemp.Close()
            Next iRow
        End If
    End Sub

    ''' <summary>
    ''' Same as cmdDeleteErnte_Click for the bloom-start column, column 2 and field bluehbeginn.
    ''' </summary>
    Private Sub cmdDeleteBlueh_Click(sender As Object, e As EventArgs) Handles cmdDeleteBlueh.Click
        Dim iRow As Integer = 0
        Dim rstemp As ADODB.Recordset
        rstemp = New ADODB.Recordset
        If MsgBox("Wollen Sie die Spalte 'Blühbeginn' wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
            For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
                rstemp.Open("SELECT * FROM blueherntebeginn WHERE wirtschaftsjahr = " & nWirtschaftsJahr & " and Code ='" & SqlText(grdBluehErnte(iRow, 0)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                grdBluehErnte.Clear(ClearFlags.Content, iRow, 2)
                If rstemp.EOF = False And rstemp.BOF = False Then
                    rstemp.Fields("bluehbeginn").Value = IstNull(grdBluehErnte(iRow, 2))
                    rstemp.Update()
                End If
                rstemp.Close()
            Next iRow
        End If
    End Sub

    ''' <summary>
    ''' Writes the date from txtErntebeginn into every selected row's record for the year, then
    ''' reloads the grid. Rows without a stored record are skipped, and text that IsDate rejects
    ''' stops the handler before anything is written.
    ''' </summary>
    Private Sub cmdSetErnte_Click(sender As Object, e As EventArgs) Handles cmdSetErnte.Click
        Dim iRow As Integer
        Dim mymark As Integer
        Dim rsErntebeginn As ADODB.Recordset
        rsErntebeginn = New ADODB.Recordset
        Dim terntebeginn As String = IstNull(txtErntebeginn.Text)
        If Not IsDate(terntebeginn) Then
            MsgBox("Bitte geben Sie ein korrektes Datum ein !", MsgBoxStyle.Information, "Datum")
            Exit Sub
        End If
        iRow = 0
        mymark = grdBluehErnte.Rows.Count - 1
        If MsgBox("Sind Sie sicher, dass Sie den Erntebeginn für die ausgewählten Wiesenabschnitte ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Wiesenabschnitte ändern") = MsgBoxResult.Yes Then
            ' Row selection, not the column-10 flag, decides which rows change; both agree after
            ' SelectionSave, cmdSelectAll or cmdDelMarkWiesen.
            For iRow = 1 To mymark
                If Me.grdBluehErnte.Rows(iRow).Selected = True Then
                    rsErntebeginn.Open("Select * from blueherntebeginn where wirtschaftsjahr =" & nWirtschaftsJahr & " and Code = '" & SqlText(grdBluehErnte(iRow, 0)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsErntebeginn.EOF = False And rsErntebeginn.BOF = False Then
                        rsErntebeginn.Fields("Erntebeginn").Value = terntebeginn
                        rsErntebeginn.Update()
                    End If
                    rsErntebeginn.Close()
                End If
            Next iRow
            iRow = 0
        End If
        ' The reload also runs when the user answers No.
        Findeintraege("")
    End Sub

    ''' <summary>
    ''' Same pattern as cmdSetErnte_Click, but writes txtBlueh into the field Bluehbeginn.
    ''' </summary>
    Private Sub cmdSetBlueh_Click(sender As Object, e As EventArgs) Handles cmdSetBlueh.Click
        Dim iRow As Integer
        Dim mymark As Integer
        Dim rsblueh As ADODB.Recordset
        rsblueh = New ADODB.Recordset
        Dim tbluehbeginn As String = IstNull(txtBlueh.Text)
        If Not IsDate(tbluehbeginn) Then
            MsgBox("Bitte geben Sie ein korrektes Datum ein !", MsgBoxStyle.Information, "Datum")
            Exit Sub
        End If
        iRow = 0
        mymark = grdBluehErnte.Rows.Count - 1
        If MsgBox("Sind Sie sicher, dass Sie den Blühbeginn für die ausgewählten Wiesenabschnitte ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Wiesenabschnitte ändern") = MsgBoxResult.Yes Then
            For iRow = 1 To mymark
                If Me.grdBluehErnte.Rows(iRow).Selected = True Then
                    rsblueh.Open("Select * from blueherntebeginn where wirtschaftsjahr =" & nWirtschaftsJahr & " and Code = '" & SqlText(grdBluehErnte(iRow, 0)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsblueh.EOF = False And rsblueh.BOF = False Then
                        rsblueh.Fields("Bluehbeginn").Value = tbluehbeginn
                        rsblueh.Update()
                    End If
                    rsblueh.Close()
                End If
            Next iRow
            iRow = 0
        End If
        Findeintraege("")
    End Sub

    ''' <summary>
    ''' Deletes all records of nWirtschaftsJahr, not just the rows shown by the current filter, then
    ''' reloads the now empty grid.
    ''' </summary>
    Private Sub cmdDeleteAll_Click(sender As Object, e As EventArgs) Handles cmdDeleteAll.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Ernte-Blühbeginnangaben des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Daten löschen") = MsgBoxResult.Yes Then
            conn.Execute("Delete from blueherntebeginn where wirtschaftsjahr =" & nWirtschaftsJahr)
            Findeintraege("")
        End If

    End Sub

    Private Sub AufteilungErntemengeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AufteilungErntemengeToolStripMenuItem.Click
        erntemenge()
    End Sub

    ''' <summary>
    ''' Splits a total estimate typed by the user over the selected sections in proportion to their
    ''' areas. The first pass sums the areas of the selected sections; the second gives each one the
    ''' share total * flaeche / sum. For example, with a total of 10 and areas 2000 and 3000 m², the
    ''' sum is 5000, the shares are 40 % and 60 %, and the effective estimates are 4,00 and 6,00.
    ''' The per-hectare value is then derived, 4 / 2000 * 10000 = 20,00, and both are stored.
    ''' </summary>
    Private Sub erntemenge()
        Dim strErntemenge As String = ""
        Dim ergebnis As Double = 0
        Dim mymark As Integer
        Dim rsflaeche As ADODB.Recordset
        Dim rsSchaetzung As ADODB.Recordset
        rsflaeche = New ADODB.Recordset
        rsSchaetzung = New ADODB.Recordset

        Dim temppFlaeche As Double = 0

        Dim EffSchaetzung As Single = 0 'EffektiveSchaetzung= SchätzungEff in Recordset
        Dim Prozente As Single = 0
        Dim foundit As Boolean = False

        'PRÜFUNG UNDTEMPFLÄCHE
        For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
            If Me.grdBluehErnte.Rows(iRow).Selected = True Then foundit = True
        Next
        If foundit = False Then
            MsgBox("Es wurden keine Wiesenabschnitte zum Aufteilen der Ernteschätzung markiert !", MsgBoxStyle.Information, "Ernteschätzung")
            Exit Sub
        End If
        ' The default answer is "10"; a cancelled InputBox returns an empty string, which
        ' IsNumeric rejects, so the handler ends without changes.
        strErntemenge = InputBox("Bitte geben Sie die Gesamtschätzung aller markierten Wiesenabschnitte ein !", "Ernteschätzung-Aufteilung", "10")
        If Not IsNumeric(strErntemenge) Then
            MsgBox("Bitte geben Sie einen gültigen Wert ein !", MsgBoxStyle.Critical, "Ernteschätzwert")
            Exit Sub
        End If
        ergebnis = CDbl(strErntemenge)
        For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
            If Me.grdBluehErnte.Rows(iRow).Selected = True Then
                rsflaeche.Open("select flaeche from wiesenabschnitte where code ='" & SqlText(grdBluehErnte(iRow, 1)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rsflaeche.EOF = False And rsflaeche.BOF = False Then
                    temppFlaeche = temppFlaeche + rsflaeche.Fields("flaeche").value
                End If
                rsflaeche.Close()
            End If
        Next iRow


        For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
            If Me.grdBluehErnte.Rows(iRow).Selected = True Then
                rsflaeche.Open("select flaeche from wiesenabschnitte where code ='" & SqlText(grdBluehErnte(iRow, 1)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rsflaeche.EOF = False And rsflaeche.BOF = False Then
                    ' 100 / (sum / area) is the section's percentage of the total area: 100 /
                    ' (5000 / 2000) = 40.
                    Prozente = 100 / (temppFlaeche / rsflaeche.Fields("flaeche").Value)
                End If
                ' This cell only holds the share until the closing Findeintraege reloads the grid
                ' from the table, where schaetzung holds the per-hectare value.
                Me.grdBluehErnte(iRow, 5) = Format((ergebnis * Prozente / 100), "N2")

                ' The record is found by section code and year rather than by Code, so it must
                ' already exist; the Fields writes assume the recordset is not empty.
                rsSchaetzung.Open("Select * from blueherntebeginn where wirtschaftsjahr =" & nWirtschaftsJahr & " and wiesenabschnittcode='" & SqlText(Me.grdBluehErnte(iRow, 1)) & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                EffSchaetzung = CSng(ergebnis * Prozente / 100)
                rsSchaetzung.Fields("SchaetzungEff").Value = Format(EffSchaetzung, "N2")
                ' Turns the effective share into a per-hectare value: 4 / 2000 * 10000 = 20.
                EffSchaetzung = EffSchaetzung / rsflaeche.Fields("flaeche").Value * 10000
                rsSchaetzung.Fields("schaetzung").Value = Format(EffSchaetzung, "N2")
                rsSchaetzung.Update()
                rsSchaetzung.Close()
                EffSchaetzung = 0
                rsflaeche.Close()
            End If
        Next iRow


        ' The label is first set from the grid's column 6; Findeintraege then rewrites it from the
        ' summed schaetzungeff values in the table.
        ergebnis = 0
        For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
            ergebnis = ergebnis + CDbl(IstNullN(Me.grdBluehErnte(iRow, 6)))
        Next iRow


        Me.lblSchaetzung.Text = "Ernteschätzung: " & ergebnis & " t"
        Findeintraege("")

    End Sub

    ''' <summary>
    ''' Unmarks all rows in both places, row selection and column-10 flag, so the next SelectionSave
    ''' call does not select them again.
    ''' </summary>
    Private Sub cmdDelMarkWiesen_Click(sender As Object, e As EventArgs) Handles cmdDelMarkWiesen.Click
        Dim iRow As Integer
        For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
            Me.grdBluehErnte.Rows(iRow).Selected = False
            Me.grdBluehErnte(iRow, 10) = 0
        Next iRow
    End Sub

    ''' <summary>
    ''' Clears the per-hectare estimate, column 5 and field schaetzung, for all grid rows, in the
    ''' same clear-then-store order as cmdDeleteErnte_Click.
    ''' </summary>
    Private Sub cmdDeleteSchaetzung_Click(sender As Object, e As EventArgs) Handles cmdDeleteSchaetzung.Click
        Dim iRow As Integer = 0
        Dim rstemp As ADODB.Recordset
        rstemp = New ADODB.Recordset
        If MsgBox("Wollen Sie die Spalte 'E. Schätzung/Ha' wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
            For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
                rstemp.Open("SELECT * FROM blueherntebeginn WHERE wirtschaftsjahr = " & nWirtschaftsJahr & " and Code ='" & SqlText(grdBluehErnte(iRow, 0)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                grdBluehErnte.Clear(ClearFlags.Content, iRow, 5)
                If rstemp.EOF = False And rstemp.BOF = False Then
                    rstemp.Fields("schaetzung").Value = IstNull(grdBluehErnte(iRow, 5))
                    rstemp.Update()
                End If
                rstemp.Close()
            Next iRow
        End If
    End Sub

    ''' <summary>
    ''' Same as cmdDeleteSchaetzung_Click for the effective estimate, column 6 and field
    ''' schaetzungeff.
    ''' </summary>
    Private Sub cmdDeleteschaetzungeff_Click(sender As Object, e As EventArgs) Handles cmdDeleteschaetzungeff.Click
        Dim iRow As Integer = 0
        Dim rstemp As ADODB.Recordset
        rstemp = New ADODB.Recordset
        If MsgBox("Wollen Sie die Spalte 'E. Schätzung Eff.' wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
            For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
                rstemp.Open("SELECT * FROM blueherntebeginn WHERE wirtschaftsjahr = " & nWirtschaftsJahr & " and Code ='" & SqlText(grdBluehErnte(iRow, 0)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                grdBluehErnte.Clear(ClearFlags.Content, iRow, 6)
                If rstemp.EOF = False And rstemp.BOF = False Then
                    rstemp.Fields("schaetzungeff").Value = IstNull(grdBluehErnte(iRow, 6))
                    rstemp.Update()
                End If
                rstemp.Close()
            Next iRow
        End If
    End Sub

    ''' <summary>
    ''' Marks all rows by setting both the selection and the column-10 flag, so a later click and
    ''' SelectionSave keep them selected.
    ''' </summary>
    Private Sub cmdSelectAll_Click(sender As Object, e As EventArgs) Handles cmdSelectAll.Click
        Dim iRow As Integer
        For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
            Me.grdBluehErnte.Rows(iRow).Selected = True
            Me.grdBluehErnte(iRow, 10) = -1
        Next iRow
    End Sub

    ''' <summary>
    ''' For each selected row with a per-hectare estimate above 0, computes the effective estimate
    ''' as column 5 / 10000 * flaeche and writes it to column 6 and to SchaetzungEff of the record
    ''' found by section code and year. With 8 and 25000 m², for example, that gives 20. Rows with
    ''' an empty or zero estimate are skipped.
    ''' </summary>
    Private Sub BerechnungEffektiveErntemengeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BerechnungEffektiveErntemengeToolStripMenuItem.Click
        Dim ergebnis As Double = 0
        Dim mymark As Integer
        Dim rsflaeche As ADODB.Recordset
        Dim rsSchaetzung As ADODB.Recordset
        rsflaeche = New ADODB.Recordset
        rsSchaetzung = New ADODB.Recordset
        Dim temppFlaeche As Double = 0
        Dim EffSchaetzung As Single = 0
        Dim Prozente As Single = 0
        Dim foundit As Boolean = False
        'PRÜFUNG UNDTEMPFLÄCHE
        For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
            If Me.grdBluehErnte.Rows(iRow).Selected = True Then foundit = True
        Next
        If foundit = False Then
            MsgBox("Es wurden keine Wiesenabschnitte zum Aufteilen der Ernteschätzung markiert !", MsgBoxStyle.Information, "Ernteschätzung")
            Exit Sub
        End If

        'PROZENTAUSRECHNUNG
        For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
            If Me.grdBluehErnte.Rows(iRow).Selected = True Then
                If CDbl(IstNullN(Me.grdBluehErnte(iRow, 5))) > 0 Then
                    rsflaeche.Open("select flaeche from wiesenabschnitte where code ='" & SqlText(grdBluehErnte(iRow, 1)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsflaeche.EOF = False And rsflaeche.BOF = False Then
                        Prozente = 100 / (temppFlaeche / rsflaeche.Fields("flaeche").Value)
                        EffSchaetzung = (Me.grdBluehErnte(iRow, 5) / 10000) * rsflaeche.Fields("flaeche").Value
                        Me.grdBluehErnte(iRow, 6) = EffSchaetzung

                    End If
                    rsSchaetzung.Open("Select * from blueherntebeginn where wirtschaftsjahr =" & nWirtschaftsJahr & " and wiesenabschnittcode='" & SqlText(Me.grdBluehErnte(iRow, 1)) & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                    rsSchaetzung.Fields("SchaetzungEff").Value = Format(EffSchaetzung, "N2")
                    rsSchaetzung.Update()
                    rsSchaetzung.Close()
                    rsflaeche.Close()
                End If
            End If
        Next iRow

        ' Sums column 6 for the label; the closing Findeintraege recomputes it from the table.
        ergebnis = 0
        For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
            ergebnis = ergebnis + CDbl(IstNullN(Me.grdBluehErnte(iRow, 6)))
        Next iRow

        Me.lblSchaetzung.Text = "Ernteschätzung: " & ergebnis & " t"
        Findeintraege("")
    End Sub

    ''' <summary>
    ''' Deletes the records of all selected rows by their Code in column 0, then reloads the grid;
    ''' the reload also runs when the question is answered No.
    ''' </summary>
    Private Sub cmdMarkDelete_Click(sender As Object, e As EventArgs) Handles cmdMarkDelete.Click
        Dim iRow As Integer
        Dim mymark As Integer
        iRow = 0
        mymark = grdBluehErnte.Rows.Count - 1
        If MsgBox("Sind Sie sicher, dass Sie die ausgewählten Wiesenabschnitte löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Wiesenabschnitte löschen") = MsgBoxResult.Yes Then
            For iRow = 1 To mymark
                If Me.grdBluehErnte.Rows(iRow).Selected = True Then
                    conn.Execute("DELETE FROM blueherntebeginn WHERE Code = '" & SqlText(Me.grdBluehErnte(iRow, 0)) & "'")
                End If
            Next iRow
            iRow = 0
        End If
        Findeintraege("")
    End Sub

    ''' <summary>
    ''' Button path to the same split as the menu entry AufteilungErntemengeToolStripMenuItem.
    ''' </summary>
    Private Sub cmdAufteilungErnte_Click(sender As Object, e As EventArgs) Handles cmdAufteilungErnte.Click
        erntemenge()
    End Sub

    ''' <summary>
    ''' Same as cmdDeleteErnte_Click for the bloom-end column, column 3 and field bluehende.
    ''' </summary>
    Private Sub cmdDeleteBluehende_Click(sender As Object, e As EventArgs) Handles cmdDeleteBluehende.Click
        Dim iRow As Integer = 0
        Dim rstemp As ADODB.Recordset
        rstemp = New ADODB.Recordset
        If MsgBox("Wollen Sie die Spalte 'Blühende' wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
            For iRow = 1 To Me.grdBluehErnte.Rows.Count - 1
                rstemp.Open("SELECT * FROM blueherntebeginn WHERE wirtschaftsjahr = " & nWirtschaftsJahr & " and Code ='" & SqlText(grdBluehErnte(iRow, 0)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                grdBluehErnte.Clear(ClearFlags.Content, iRow, 3)
                If rstemp.EOF = False And rstemp.BOF = False Then
                    rstemp.Fields("bluehende").Value = IstNull(grdBluehErnte(iRow, 3))
                    rstemp.Update()
                End If
                rstemp.Close()
            Next iRow
        End If
    End Sub

    ''' <summary>
    ''' Same as cmdSetBlueh_Click, but takes the date from txtbluehende and writes it into the field
    ''' Bluehende.
    ''' </summary>
    Private Sub cmdSetBluehEnde_Click(sender As Object, e As EventArgs) Handles cmdSetBluehEnde.Click
        Dim iRow As Integer
        Dim mymark As Integer
        Dim rsblueh As ADODB.Recordset
        rsblueh = New ADODB.Recordset
        Dim tbluehende As String = IstNull(txtbluehende.Text)
        If Not IsDate(tbluehende) Then
            MsgBox("Bitte geben Sie ein korrektes Datum ein !", MsgBoxStyle.Information, "Datum")
            Exit Sub
        End If
        iRow = 0
        mymark = grdBluehErnte.Rows.Count - 1
        If MsgBox("Sind Sie sicher, dass Sie das Blühende für die ausgewählten Wiesenabschnitte ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Wiesenabschnitte ändern") = MsgBoxResult.Yes Then
            For iRow = 1 To mymark
                If Me.grdBluehErnte.Rows(iRow).Selected = True Then
                    rsblueh.Open("Select * from blueherntebeginn where wirtschaftsjahr =" & nWirtschaftsJahr & " and Code = '" & SqlText(grdBluehErnte(iRow, 0)) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If rsblueh.EOF = False And rsblueh.BOF = False Then
                        rsblueh.Fields("Bluehende").Value = tbluehende
                        rsblueh.Update()
                    End If
                    rsblueh.Close()
                End If
            Next iRow
            iRow = 0
        End If
        Findeintraege("")
    End Sub

    ''' <summary>
    ''' Clicking the estimate label toggles cmdDesign, which is otherwise the only way the report
    ''' designer can be reached.
    ''' </summary>
    Private Sub lblSchaetzung_Click(sender As Object, e As EventArgs) Handles lblSchaetzung.Click
        If cmdDesign.Visible = False Then
            cmdDesign.Visible = True
        ElseIf cmdDesign.Visible = True Then
            cmdDesign.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs Kontrollbluehende, confirms with a message and then reloads the grid so the entered
    ''' values show up.
    ''' </summary>
    Private Sub EintragenBlühendeLandesamtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EintragenBlühendeLandesamtToolStripMenuItem.Click
        Kontrollbluehende()
        MsgBox("Blühende eingetragen !", MsgBoxStyle.Information, "Blühende")
        Findeintraege("")
    End Sub

    ''' <summary>
    ''' A selected business item passes its code straight to Findeintraege, which treats it as a
    ''' business filter; the "Alles" item's empty code shows all records of the year.
    ''' </summary>
    Private Sub tcboBetriebsfilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcboBetriebsfilter.SelectedIndexChanged
        Dim bCode As String = ""
        If Me.tcboBetriebsfilter.ComboBox.SelectedIndex > -1 Then
            Dim MyItem As mytxtItem = Me.tcboBetriebsfilter.ComboBox.SelectedItem
            bCode = MyItem.mysData
        End If
        Me.Findeintraege(bCode)
    End Sub

    ''' <summary>
    ''' The keyword "Neuanlage" makes Findeintraege show only sections whose Pflanzdatum equals the
    ''' current year.
    ''' </summary>
    Private Sub AnzeigenNeuanlagenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnzeigenNeuanlagenToolStripMenuItem.Click
        Findeintraege("Neuanlage")
    End Sub

    Private Sub cmdAllesanzeigen_Click(sender As Object, e As EventArgs) Handles cmdAllesanzeigen.Click
        Findeintraege("")
    End Sub

    ''' <summary>
    ''' Adds the "Sorte" prefix so Findeintraege can tell a variety code from a business code; the
    ''' empty code of "Alles" shows everything.
    ''' </summary>
    Private Sub tcboSortenfilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcboSortenfilter.SelectedIndexChanged
        Dim sSCode As String = ""
        If Me.tcboSortenfilter.ComboBox.SelectedIndex > -1 Then
            Dim MyItem As mytxtItem = Me.tcboSortenfilter.ComboBox.SelectedItem
            sSCode = MyItem.mysData
        End If
        If sSCode = "" Then
            Me.Findeintraege("")
        Else
            Me.Findeintraege("Sorte" & sSCode)
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the bloom-end menu entry: Kontrollbluehbeginn, a message, then a reload.
    ''' </summary>
    Private Sub EintragenBlühbeginnLandesamtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EintragenBlühbeginnLandesamtToolStripMenuItem.Click
        Kontrollbluehbeginn()
        MsgBox("Blühbeginn eingetragen !", MsgBoxStyle.Information, "Blühbeginn")
        Findeintraege("")
    End Sub

    ''' <summary>
    ''' Creates a record for the year for every section that matches the gap and aktiv conditions
    ''' and has none yet. A new record gets a fresh GUID and today's date as bloom start, bloom end
    ''' and harvest start. Sections that already have a record for the year are left as they are, so
    ''' running the import twice adds nothing new.
    ''' </summary>
    Private Sub FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem.Click
        Dim rs As ADODB.Recordset
        Dim rstemp As ADODB.Recordset
        rs = New ADODB.Recordset
        rstemp = New ADODB.Recordset
        rs.Open("Select * from wiesenabschnitte where gap =" & IstTrue(True) & " and aktiv =" & IstTrue(True), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                rstemp.Open("Select * from blueherntebeginn where wirtschaftsjahr =" & nWirtschaftsJahr & " and wiesenabschnittcode ='" & SqlText(rs.Fields("Code").Value) & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Both EOF and BOF true means no record for this section and year exists yet.
                If rstemp.EOF = True And rstemp.BOF = True Then
                    rstemp.AddNew()
                    rstemp.Fields("Code").Value = CreateGUID()
                    rstemp.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
                    rstemp.Fields("wiesenabschnittcode").Value = rs.Fields("code").Value
                    rstemp.Fields("Bluehbeginn").Value = Now.Date
                    rstemp.Fields("Bluehende").Value = Now.Date
                    rstemp.Fields("Erntebeginn").Value = Now.Date
                    rstemp.Update()
                End If
                ' rstemp is closed for each section so the same object can be reopened for the
                ' next one; the outer rs stays open until the loop ends.
                rstemp.Close()
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
        Findeintraege("")
        MsgBox("Import fehlender Wiesenabschnitte erfolgreich abgeschlossen", MsgBoxStyle.Information, "Import Wiesenabschnitte")

    End Sub

    ''' <summary>
    ''' Same as the variety filter, but with the "Wiese" prefix, so Findeintraege filters on
    ''' Wiesencode.
    ''' </summary>
    Private Sub tcboWiesenfilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcboWiesenfilter.SelectedIndexChanged
        Dim sSCode As String = ""
        If Me.tcboWiesenfilter.ComboBox.SelectedIndex > -1 Then
            Dim MyItem As mytxtItem = Me.tcboWiesenfilter.ComboBox.SelectedItem
            sSCode = MyItem.mysData
        End If
        If sSCode = "" Then
            Me.Findeintraege("")
        Else
            Me.Findeintraege("Wiese" & sSCode)
        End If
    End Sub
End Class
