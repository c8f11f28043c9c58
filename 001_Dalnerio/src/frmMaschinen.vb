' Keeps the machine list (Maschinen) and the device types (dwlGeraeteart) in editable grids, and
' exchanges devices with the GARVIVO SOAP service or the VOG calls for the farm chosen in
' cboBetrieb. The AfterEdit handlers write a grid row as soon as a cell changes. The first save of
' a named row gives it a GUID code. The delete icons remove the database row before the grid row.
' The online tab works on the local dwlGeraete table: the download handler empties and refills it,
' findOnlineGeraet shows it, and grid column 6 marks the rows that the deactivate handler sends.
' Each handler that calls a service first reads the farm's login and Verband by joining Betriebe
' with dwlVermarktungsbetriebe, and stops when the user name or password is empty.
Imports System.Xml
Imports System.Collections.Specialized
Imports C1.Win.C1FlexGrid
Imports Dalnerio.garvivo.betriebsheft


Public Class frmMaschinen

    ''' <summary>
    ''' SOAP client for the GARVIVO service. In this form only cmdDownloadGeraete_Click uses it, through
    ''' getStammdaten.
    ''' </summary>
    Private WithEvents sGARVIVOSoapDaten As New XWSNutriExchangeService

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the same search as pressing Enter or F3 in the search box.
    ''' </summary>
    Private Sub cmdSucheMaschinen_Click(sender As Object, e As EventArgs) Handles cmdSucheMaschinen.Click
        FindMaschine()
    End Sub

    ''' <summary>
    ''' Reloads grdMaschinenSuche from Maschinen. It keeps rows whose Bezeichnung contains the
    ''' search text and whose aktiv equals the filter value. The type name comes through a left
    ''' join, so a machine without a matching type still appears, with an empty type. The column
    ''' order filled here (0 code up to 10 farm code, 11 delete icon) is the layout that AfterEdit,
    ''' the delete click and cmdFilterGap also use.
    ''' </summary>
    Private Sub FindMaschine()
        Dim rs1 As New ADODB.Recordset
        Dim nCounter As Integer
        Dim s As String
        Dim aktstat As String
        Dim Aux() As String
        nCounter = 1

        s = ""
        aktstat = ""
        ' Unchecked shows only rows stored with aktiv 0. Checked shows active rows, which are
        ' compared with -1 when sAccess is 1 and with 1 otherwise.
        If chkAktivAnzeigen.Checked = False Then
            aktstat = "0"
        ElseIf chkAktivAnzeigen.Checked = True Then
            If sAccess = 1 Then
                aktstat = "-1"
            Else
                aktstat = "1"
            End If

        End If
        s = "SELECT Maschinen.Code, Maschinen.inhalt, maschinen.betriebcode, maschinen.standardeinsatz, Maschinen.Bezeichnung, maschinen.verbandcode, maschinen.fahrgestellnummer, maschinen.standard, Maschinen.Kaufjahr, Maschinen.Kennzeichen, dwlGeraeteart.Geraeteart, Maschinen.Aktiv"
        s = s + " from (Maschinen LEFT OUTER JOIN dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
        ' Each single quote in the search text is doubled so it stays inside the SQL literal; for
        ' example, typing Spr'x gives Like '%Spr''x%'. An empty box gives Like '%%', which matches
        ' every non-null Bezeichnung.
        Aux = {s, " Where (Maschinen.Bezeichnung Like '%", Replace(txtSucheMaschinen.Text, "'", "''"), "%') and maschinen.aktiv=" & aktstat, " ORDER BY Maschinen.Bezeichnung"}
        s = String.Join("", Aux)
        ' Setting Rows.Count to 1 drops all data rows and keeps the header row 0, so each search
        ' replaces the list instead of appending to it.
        grdMaschinenSuche.Rows.Count = 1
        rs1.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' A recordset that is both BOF and EOF is empty. Testing this first keeps the Do…Loop
        ' Until from reading a row that does not exist.
        If rs1.EOF = False And rs1.BOF = False Then
            Do
                ' AddItem appends the row at index nCounter, which starts at 1 and grows by one
                ' per record, so the Item calls always address the row just added.
                grdMaschinenSuche.AddItem("")
                grdMaschinenSuche.Item(nCounter, 0) = IstNull(rs1.Fields("Code").Value)
                grdMaschinenSuche.Item(nCounter, 1) = IstNull(rs1.Fields("Bezeichnung").Value)
                grdMaschinenSuche.Item(nCounter, 2) = IstNull(rs1.Fields("Geraeteart").Value)
                ' Inhalt and Kaufjahr go through IstNullN, the text columns through IstNull.
                grdMaschinenSuche.Item(nCounter, 3) = IstNullN(rs1.Fields("inhalt").Value)
                grdMaschinenSuche.Item(nCounter, 4) = IstNullN(rs1.Fields("Kaufjahr").Value)
                grdMaschinenSuche.Item(nCounter, 5) = IstNull(rs1.Fields("Kennzeichen").Value)
                grdMaschinenSuche.Item(nCounter, 6) = IstNull(rs1.Fields("Aktiv").Value)
                grdMaschinenSuche.Item(nCounter, 7) = IstNull(rs1.Fields("standardeinsatz").Value)
                grdMaschinenSuche.Item(nCounter, 8) = IstNull(rs1.Fields("verbandcode").Value)
                grdMaschinenSuche.Item(nCounter, 9) = IstNull(rs1.Fields("fahrgestellnummer").Value)
                grdMaschinenSuche.Item(nCounter, 10) = IstNull(rs1.Fields("betriebcode").Value)
                ' Each row gets the delete icon in column 11, which grdMaschinenSuche_MouseClick
                ' reacts to.
                grdMaschinenSuche.SetCellImage(nCounter, 11, picDelete.Image)
                rs1.MoveNext()
                nCounter = nCounter + 1
            Loop Until rs1.EOF = True
            grdMaschinenSuche.Focus()
        End If
        rs1.Close()
    End Sub

    ''' <summary>
    ''' Saves the edited machine row to Maschinen right after a cell edit. A row is not written
    ''' until it has a Bezeichnung. The first save gives it a GUID code in column 0, and later edits
    ''' use that code to find the same record. Code and aktiv are written on every save; the other
    ''' fields are written only when their column is the one edited.
    ''' </summary>
    Private Sub grdMaschinenSuche_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMaschinenSuche.AfterEdit
        Dim rs1 As New ADODB.Recordset
        Dim nCounter As Integer
        Dim BeendeUpdate As Boolean

        BeendeUpdate = False
        nCounter = 0
        ' Row 0 is the header; the Else branch handles that case.
        If grdMaschinenSuche.Row > 0 Then
            ' A row without a name, such as one just added by cmdAddMaschinen, is left unsaved and
            ' keeps an empty code until a name is entered.
            If grdMaschinenSuche.Item(grdMaschinenSuche.Row, 1) = "" Then
                Exit Sub
            End If
            If grdMaschinenSuche.Item(grdMaschinenSuche.Row, 0) = "" Then
                ' The GUID is stored in the grid before the lookup. The SELECT therefore finds
                ' nothing and AddNew creates the record under that code; the next edit on this row
                ' updates it.
                grdMaschinenSuche.Item(grdMaschinenSuche.Row, 0) = CreateGUID()
            End If
            ' A pessimistic lock is used because the record is changed and written back through
            ' this recordset.
            rs1.Open("SELECT * FROM Maschinen " & "WHERE Code = '" & Replace(grdMaschinenSuche.Item(grdMaschinenSuche.Row, 0), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs1.EOF = True And rs1.BOF = True Then
                rs1.AddNew()
            End If
            ' Code is assigned for new and existing records alike; for an existing record it is
            ' the value it already holds.
            rs1.Fields("Code").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 0)
            If e.Col = 1 Then
                rs1.Fields("Bezeichnung").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 1)
            End If
            If e.Col = 2 Then
                rs1.Fields("Geraeteartcode").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 2)
            End If
            If e.Col = 3 Then
                rs1.Fields("Inhalt").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 3)
            End If
            If e.Col = 4 Then
                ' Kaufjahr passes through IstNullN, as it does when FindMaschine reads it.
                rs1.Fields("kaufjahr").Value = IstNullN(grdMaschinenSuche.Item(grdMaschinenSuche.Row, 4))
            End If
            If e.Col = 5 Then
                rs1.Fields("kennzeichen").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 5)
            End If
            ' aktiv is written on every edit, whatever column changed, so the grid value in column
            ' 6 always overwrites the stored flag.
            rs1.Fields("aktiv").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 6)
            If e.Col = 7 Then
                rs1.Fields("standardeinsatz").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 7)
            End If
            If e.Col = 8 Then
                rs1.Fields("Verbandcode").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 8)
            End If
            If e.Col = 9 Then
                rs1.Fields("fahrgestellnummer").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 9)
            End If
            If e.Col = 10 Then
                rs1.Fields("betriebcode").Value = grdMaschinenSuche.Item(grdMaschinenSuche.Row, 10)
            End If
            rs1.Update()
            rs1.Close()
        Else
            ' Reached only when the current row is 0 or below. It shows the message, sets column 7
            ' of that row to False and cancels the edit.
            MsgBox("Es sind schon 2 Standardmaschinen vorhanden !", MsgBoxStyle.Information, "StandardMaschinen")
            grdMaschinenSuche.Item(grdMaschinenSuche.Row, 7) = False
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Only Enter and F3 start a search, so typing in the box does not query on each key.
    ''' </summary>
    Private Sub txtSucheMaschinen_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSucheMaschinen.KeyUp
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.F3 Then
            FindMaschine()
        End If
    End Sub

    ''' <summary>
    ''' Stores the form position; LoadFormPos in the Load handler restores it.
    ''' </summary>
    Private Sub frmMaschinen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' Order matters. The Standardeinsatz map for column 7 is set before the first FindMaschine,
    ''' and the type map for column 2 and the farm map for column 10 after it. DisplayMember is set
    ''' before the combo boxes are filled.
    ''' </summary>
    Private Sub frmMaschinen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadFormPos(Me)

        ' Setting the checkbox before the first search makes the initial list show active
        ' machines.
        chkAktivAnzeigen.Checked = True
        LoadStandardArt()
        FindMaschine()
        LoadGeraeteart()
        FindGeraeteart()
        cboBetrieb.DisplayMember = "Text"
        cboGeraetAuswahl.DisplayMember = "Text"
        ' Fills cboBetrieb and the farm map of column 10; the default farm can only be selected
        ' after this fill.
        LoadComboBetrieb()
        LoadComboGeraet()
        Dim rst As New ADODB.Recordset
        ' The default farm is looked up with the backend's True value. With no match,
        ' FindInCombo receives 0.
        rst.Open("select code from betriebe where standard = " & IstTrue(-1), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False And rst.BOF = False Then
            FindInCombo(cboBetrieb, rst.Fields("code").Value)
        Else
            FindInCombo(cboBetrieb, 0)
        End If
        rst.Close()

        ' Without the digital logbook the online tab is removed. Otherwise its grid is filled with
        ' the GARVIVO query.
        If bDigitalesSpritzheft = False Then
            TabRemove()
        Else
            findOnlineGeraet("GARVIVO")
        End If
    End Sub

    ''' <summary>
    ''' Column 7 shows a label for each stored Standardeinsatz key; a stored "H", for example,
    ''' displays as Herbizid, and key "L" shows an empty label. The import handlers write keys from
    ''' this set.
    ''' </summary>
    Private Sub LoadStandardArt()
        Dim vlvs As New ListDictionary
        vlvs.Add("L", "")
        vlvs.Add("ST", "Standard")
        vlvs.Add("H", "Herbizid")
        vlvs.Add("S", "Spritzen")
        vlvs.Add("D", "Düngen")
        vlvs.Add("Di", "Dispenser")
        ' The DataMap translates between the stored key and the shown label. ListDictionary.Add
        ' throws on a repeated key, so the keys must stay distinct.
        grdMaschinenSuche.Cols(7).DataMap = vlvs

    End Sub
    ''' <summary>
    ''' Fills grdGeraetSenden from the local dwlGeraete table, which the download handler refills;
    ''' the verband argument only picks the query.
    ''' </summary>
    Private Sub findOnlineGeraet(ByVal verband As String)
        Dim rst As New ADODB.Recordset
        Dim nCounter As Integer
        Dim s As String
        Dim aktstat As Integer
        nCounter = 1
        s = ""
        aktstat = 1
        ' Uses the same active-value rule as FindMaschine's checked case.
        If sAccess = 1 Then
            aktstat = -1
        Else
            aktstat = 1
        End If

        ' Only "GARVIVO" and "VOG" build a query. GARVIVO inner-joins dwlGeraeteart, so devices whose type
        ' code has no match are left out, and it filters by the active value. VOG lists every row,
        ' active or not, and shows the raw GeraeteartCode as the type.
        If verband = "GARVIVO" Then
            s = "SELECT dwlGeraete.Code, dwlGeraete.Bezeichnung, dwlgeraete.kuerzel, dwlgeraete.fahrgestellnummer, dwlGeraete.Aktiv, dwlGeraeteart.Geraeteart"
            s = s & " FROM (dwlGeraete INNER JOIN"
            s = s & " dwlGeraeteart ON dwlGeraete.GeraeteartCode = dwlGeraeteart.Code) where dwlgeraete.aktiv = " & aktstat
        ElseIf verband = "VOG" Then
            ' The alias gives this query a Geraeteart field, so the same fill loop reads the same
            ' field names for both queries.
            s = "SELECT Code, Bezeichnung, Kuerzel, Fahrgestellnummer, GeraeteartCode as Geraeteart, Aktiv"
            s = s & " FROM dwlGeraete"
        End If

        ' The grid is cleared before the empty-query check, so an unknown verband leaves the
        ' online grid empty instead of showing old rows.
        grdGeraetSenden.Rows.Count = 1
        If s = "" Then Exit Sub
        rst.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rst.EOF = False And rst.BOF = False Then
            Do
                grdGeraetSenden.AddItem("")
                ' Columns 0 to 5 are filled. Column 6 stays empty here and holds the mark that
                ' grdGeraetSenden_Click sets.
                grdGeraetSenden.Item(nCounter, 0) = IstNull(rst.Fields("Code").Value)
                grdGeraetSenden.Item(nCounter, 1) = IstNull(rst.Fields("Bezeichnung").Value)
                grdGeraetSenden.Item(nCounter, 2) = IstNull(rst.Fields("Kuerzel").Value)
                grdGeraetSenden.Item(nCounter, 3) = IstNull(rst.Fields("Geraeteart").Value)
                grdGeraetSenden.Item(nCounter, 4) = IstNull(rst.Fields("aktiv").Value)
                grdGeraetSenden.Item(nCounter, 5) = IstNull(rst.Fields("fahrgestellnummer").Value)
                rst.MoveNext()
                nCounter = nCounter + 1
            Loop Until rst.EOF = True
        End If
        rst.Close()
    End Sub
    ''' <summary>
    ''' Removes the online tab; the Contains check makes a repeated call do nothing.
    ''' </summary>
    Sub TabRemove()
        If Me.tabMain.TabPages.Contains(tabOnlineSenden) Then
            tabMain.TabPages.Remove(tabOnlineSenden)
        End If
    End Sub

    ''' <summary>
    ''' Fills cboBetrieb with active farms ordered by name. It also builds the code-to-name map for
    ''' column 10 of the machine grid, so the farm code stored in each machine row displays as that
    ''' farm's Firma. Both start with a blank entry, so "no farm" can be chosen or shown.
    ''' </summary>
    Private Sub LoadComboBetrieb()
        Dim rs1 As New ADODB.Recordset
        Dim aktstat As Integer
        Dim vlvs As ListDictionary

        aktstat = 1
        vlvs = New ListDictionary
        ' The blank key "" is added first, so a farm code that is empty or repeats another makes
        ' ListDictionary.Add throw.
        vlvs.Add("", "")
        If sAccess = 1 Then
            aktstat = -1
        Else
            aktstat = 1
        End If
        cboBetrieb.Items.Clear()
        cboBetrieb.Items.Add(New mytxtItem("", ""))
        rs1.Open("SELECT Firma, Code, aktiv FROM betriebe where aktiv = " & aktstat & " ORDER BY firma", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs1.EOF = False And rs1.BOF = False Then
            Do
                ' Each combo item keeps Firma as its text and Code as mysData, which the handlers
                ' read back through DirectCast.
                cboBetrieb.Items.Add(New mytxtItem(rs1.Fields("Firma").Value, rs1.Fields("code").Value))
                vlvs.Add(rs1.Fields("Code").Value, Trim(rs1.Fields("Firma").Value))
                rs1.MoveNext()
            Loop Until rs1.EOF = True
        End If
        rs1.Close()
        ' The map is attached after the loop, so column 10 switches to the full set of names at
        ' once.
        grdMaschinenSuche.Cols(10).DataMap = vlvs

    End Sub
    ''' <summary>
    ''' Lists all machines, active or not, ordered by name, as choices for sending or changing a
    ''' single device. The item data is the machine Code, which the handlers look up in Maschinen.
    ''' </summary>
    Private Sub LoadComboGeraet()
        Dim rs1 As New ADODB.Recordset
        cboGeraetAuswahl.Items.Clear()
        cboGeraetAuswahl.Items.Add(New mytxtItem("", ""))
        ' The alias Name is the field the loop reads.
        rs1.Open("SELECT Bezeichnung as Name, Code, aktiv FROM Maschinen ORDER BY Bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs1.EOF = False And rs1.BOF = False Then
            Do
                cboGeraetAuswahl.Items.Add(New mytxtItem(IstNull(rs1.Fields("Name").Value), rs1.Fields("code").Value))
                rs1.MoveNext()
            Loop Until rs1.EOF = True
        End If
        rs1.Close()
    End Sub

    ''' <summary>
    ''' Builds the code-to-name map for column 2 of the machine grid, starting with a blank entry.
    ''' It runs at load and after each type edit, so new or renamed types appear. Names are trimmed,
    ''' and a repeated Code makes Add throw.
    ''' </summary>
    Private Sub LoadGeraeteart()
        Dim lvs As New ListDictionary
        Dim rst As New ADODB.Recordset
        lvs.Add("", "")
        rst.Open("SELECT Code, Geraeteart FROM dwlGeraeteart ORDER BY Geraeteart", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rst.EOF = False And rst.BOF = False Then
            Do
                lvs.Add(rst.Fields("Code").Value, Trim(rst.Fields("Geraeteart").Value))
                rst.MoveNext()
            Loop Until rst.EOF = True
        End If
        rst.Close()
        grdMaschinenSuche.Cols(2).DataMap = lvs

    End Sub
    ''' <summary>
    ''' Reloads grdGeraeteart with every row of dwlgeraeteart: code in column 0, name in column 1
    ''' and the delete icon in column 2. Unlike LoadGeraeteart, this query has no ORDER BY.
    ''' </summary>
    Private Sub FindGeraeteart()
        Dim rst As New ADODB.Recordset
        Dim nCounter As Integer

        nCounter = 1
        grdGeraeteart.Rows.Count = 1
        rst.Open("Select * from dwlgeraeteart", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rst.EOF = False And rst.BOF = False Then
            Do
                grdGeraeteart.AddItem("")
                grdGeraeteart.Item(nCounter, 0) = IstNull(rst.Fields("Code").Value)
                grdGeraeteart.Item(nCounter, 1) = IstNull(rst.Fields("Geraeteart").Value)
                grdGeraeteart.SetCellImage(nCounter, 2, picDelete.Image)
                rst.MoveNext()
                nCounter = nCounter + 1
            Loop Until rst.EOF = True
            grdGeraeteart.Focus()
        End If
        rst.Close()
    End Sub
    ''' <summary>
    ''' Adds an empty machine row with the delete icon and aktiv 1, then puts the cursor in the name
    ''' column. Nothing reaches the database until a name is entered, which triggers the save in
    ''' grdMaschinenSuche_AfterEdit.
    ''' </summary>
    Private Sub cmdAddMaschinen_Click(sender As Object, e As EventArgs) Handles cmdAddMaschinen.Click
        grdMaschinenSuche.AddItem("")
        grdMaschinenSuche.SetCellImage(grdMaschinenSuche.Rows.Count - 1, 11, picDelete.Image)
        ' Column 6 is set to 1 whatever sAccess is, and AfterEdit writes this value to aktiv.
        grdMaschinenSuche.Item(grdMaschinenSuche.Rows.Count - 1, 6) = 1
        grdMaschinenSuche.Select(grdMaschinenSuche.Rows.Count - 1, 1)
        grdMaschinenSuche.Focus()
    End Sub

    ''' <summary>
    ''' The form registers itself under its name in fForms after the designer controls exist.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        fForms.Add("frmMaschinen", "frmMaschinen", Nothing, Nothing)
    End Sub

    Private Sub grdMaschinenSuche_MouseClick(sender As Object, e As MouseEventArgs) Handles grdMaschinenSuche.MouseClick
        ' Column 11 holds the delete icon. The database row is deleted first, then the grid
        ' row. An unsaved row has an empty code, so its DELETE matches nothing.
        If grdMaschinenSuche.MouseCol = 11 And grdMaschinenSuche.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM Maschinen WHERE Code = '" & Replace(grdMaschinenSuche.Item(grdMaschinenSuche.Row, 0), "'", "''") & "'")
                grdMaschinenSuche.RemoveItem(grdMaschinenSuche.Row)
            End If
        ElseIf grdMaschinenSuche.MouseCol = 12 And grdMaschinenSuche.Row > 0 Then
            MsgBox("Funktion ist in Bearbeitung !")
        End If
    End Sub

    ''' <summary>
    ''' Adds a blank type row with its delete icon and selects the name cell;
    ''' grdGeraeteart_AfterEdit saves it once a name is typed.
    ''' </summary>
    Private Sub cmdAddGeraeteart_Click(sender As Object, e As EventArgs) Handles cmdAddGeraeteart.Click
        grdGeraeteart.AddItem("")
        grdGeraeteart.SetCellImage(grdGeraeteart.Rows.Count - 1, 2, picDelete.Image)
        grdGeraeteart.Select(grdGeraeteart.Rows.Count - 1, 1)
    End Sub

    ''' <summary>
    ''' Follows the same save pattern as grdMaschinenSuche_AfterEdit: skip rows without a name, give
    ''' a new row a GUID code, then update or insert the record. LoadGeraeteart then refreshes the
    ''' machine grid's type map. The early Exit Sub on an empty name skips that refresh.
    ''' </summary>
    Private Sub grdGeraeteart_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdGeraeteart.AfterEdit
        Dim rs1 As ADODB.Recordset

        If grdGeraeteart.Row > 0 Then
            rs1 = New ADODB.Recordset
            If grdGeraeteart.Item(grdGeraeteart.Row, 1) = "" Then
                Exit Sub
            End If
            If grdGeraeteart.Item(grdGeraeteart.Row, 0) = "" Then
                grdGeraeteart.Item(grdGeraeteart.Row, 0) = CreateGUID()
            End If
            rs1.Open("SELECT * FROM dwlgeraeteart " & "WHERE Code = '" & Replace(grdGeraeteart.Item(grdGeraeteart.Row, 0), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs1.EOF = True And rs1.BOF = True Then
                rs1.AddNew()
            End If
            rs1.Fields("Code").Value = grdGeraeteart.Item(grdGeraeteart.Row, 0)
            ' Both fields are written on every edit, since this grid holds only these two columns
            ' of data.
            rs1.Fields("Geraeteart").Value = grdGeraeteart.Item(grdGeraeteart.Row, 1)
            rs1.Update()
            rs1.Close()
        End If
        LoadGeraeteart()
    End Sub


    ''' <summary>
    ''' Deletes the type whose code is in column 0 of the current row, then its grid row. Machines
    ''' that still carry this code then show an empty type in FindMaschine, which left-joins the
    ''' type table. The map for column 2 is not reloaded here.
    ''' </summary>
    Private Sub grdGeraeteart_MouseClick(sender As Object, e As MouseEventArgs) Handles grdGeraeteart.MouseClick
        If grdGeraeteart.MouseCol = 2 And grdGeraeteart.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM dwlgeraeteart WHERE Code = '" & Replace(grdGeraeteart.Item(grdGeraeteart.Row, 0), "'", "''") & "'")
                grdGeraeteart.RemoveItem(grdGeraeteart.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the machine chosen in cboGeraetAuswahl for the farm chosen in cboBetrieb. The farm's
    ''' login, Verband, Mitgliednr and oidc flag are read first. GARVIVO then gets the record
    ''' through Geraetschicken with a ticket, and VOG gets a JSON body through Geraet_Senden_VOG.
    ''' </summary>
    Private Sub cmdSendGeraet_Click(sender As Object, e As EventArgs) Handles cmdSendGeraet.Click
        Dim sUsername As String = ""
        Dim sPW As String = ""
        Dim rst As New ADODB.Recordset
        Dim h_betrieb As String = ""
        Dim h_geraet As String = ""
        Dim vVerband As String = ""
        Dim s As String = ""
        Dim aktstat As Integer = 1
        Dim Aux() As String
        Dim oidc As Boolean = False
        Dim ticketid As String = ""
        Dim rst_json As String = ""
        Dim gAnswer As String = ""
        Dim selTyp As Boolean
        Dim myItem As mytxtItem

        If sAccess = 1 Then
            aktstat = -1
        Else
            aktstat = 1
        End If

        ' SelectedIndex is -1 only when nothing is chosen. The blank first item has index 0 and
        ' passes, giving an empty code that later finds no farm or machine.
        If cboBetrieb.SelectedIndex = -1 Or cboGeraetAuswahl.SelectedIndex = -1 Then
            MsgBox("Kein Betrieb/Gerät ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")
            Exit Sub
        Else
            If cboBetrieb.SelectedIndex > -1 Then
                myItem = DirectCast(cboBetrieb.SelectedItem, mytxtItem)
                h_betrieb = myItem.mysData
            Else
                h_betrieb = ""
            End If
            If cboGeraetAuswahl.SelectedIndex > -1 Then
                myItem = DirectCast(cboGeraetAuswahl.SelectedItem, mytxtItem)
                h_geraet = myItem.mysData
            Else
                h_geraet = ""
            End If

        End If

        ' A True result from VCodeMaschinenKontrolle stops the send before any query.
        If VCodeMaschinenKontrolle() = True Then
            Exit Sub
        End If
        s = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Mitgliednr, Betriebe.Aktiv, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        s = s & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        ' aktstat is turned into text when it is stored in the String array, and String.Join makes
        ' one statement. Quotes in the farm code are doubled as in FindMaschine.
        Aux = {s, " WHERE (Betriebe.Aktiv = ", aktstat, ") AND (Betriebe.Code = '", Replace(h_betrieb, "'", "''"), "')"}
        s = String.Join("", Aux)
        rst.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' The inner join gives no row when the farm is inactive or its Vermarktungsbetrieb has no
        ' entry. User name and password then stay empty, and the check below stops.
        If rst.EOF = False And rst.BOF = False Then
            sUsername = IstNull(rst.Fields("dwlusername").Value)
            sPW = IstNull(rst.Fields("dwlpassword").Value)
            vVerband = IstNull(rst.Fields("verband").Value)
            ' From here on, h_betrieb holds the farm's Mitgliednr instead of its Code; this is the
            ' value passed to Geraetschicken.
            h_betrieb = IstNull(rst.Fields("Mitgliednr").Value)
            oidc = IstNullB(rst.Fields("oidc").Value)
        End If
        rst.Close()

        If sUsername = "" Or sPW = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        ' The machine is looked up by the Code in the combo item. If no record has that code,
        ' nothing is sent and no message appears.
        rst.Open("Select * from maschinen where code ='" & Replace(h_geraet, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False And rst.BOF = False Then
            ' A Verband other than GARVIVO or VOG sends nothing and shows no message.
            If vVerband = "GARVIVO" Then
                ticketid = GetTicketid_user_pass(sUsername, sPW, vVerband)
                ' The arguments come from the Maschinen record, with Kaufjahr through IstNullN,
                ' the text fields through IstNull and today's date as short date text. An empty
                ' string sits in the place where the deactivate handler passes "Delete".
                Geraetschicken(rst.Fields("Code").Value, IstNull(rst.Fields("Verbandcode").Value), vVerband, ticketid, rst.Fields("Bezeichnung").Value, rst.Fields("aktiv").Value, Now.Date.ToShortDateString, h_betrieb, IstNull(rst.Fields("Geraeteartcode").Value), IstNullN(rst.Fields("Kaufjahr").Value), IstNull(rst.Fields("Kennzeichen").Value), "", IstNull(rst.Fields("fahrgestellnummer").Value))

            ElseIf vVerband = "VOG" Then
                If IstNull(rst.Fields("Verbandcode").Value) = "" Then
                    MsgBox("Für das Gerät " & rst.Fields("Bezeichnung").Value & " ist kein Verbandcode vorhanden ! Dies ist zwingend notwendig", MsgBoxStyle.Critical, "Verbandcode fehlt")
                    ' The recordset is closed here because Exit Sub skips the Close at the end.
                    rst.Close()
                    Exit Sub
                Else
                    ' The body has the form {"Fields" : {...}}. Code comes from Verbandcode,
                    ' Geraeteart from geraeteartcode, Kuerzel from Kennzeichen and Rahmennummer
                    ' from fahrgestellnummer; Chr(34) supplies each double quote.
                    rst_json = "{" & Chr(34) & "Fields" & Chr(34) & " : {" & Chr(34) & "Code" & Chr(34) & ":" & Chr(34) & rst.Fields("Verbandcode").Value & Chr(34) & "," _
                        & Chr(34) & "Geraeteart" & Chr(34) & ":" & Chr(34) & rst.Fields("geraeteartcode").Value & Chr(34) & "," _
                        & Chr(34) & "Name" & Chr(34) & ":" & Chr(34) & rst.Fields("Bezeichnung").Value & Chr(34) & "," _
                        & Chr(34) & "Kuerzel" & Chr(34) & ":" & Chr(34) & IstNull(rst.Fields("Kennzeichen").Value) & Chr(34) & "," _
                        & Chr(34) & "Rahmennummer" & Chr(34) & ":" & Chr(34) & IstNull(rst.Fields("fahrgestellnummer").Value) & Chr(34) & "}}"
                    ' selTyp is never set in this handler, so False is passed, where the change
                    ' handlers pass True.
                    gAnswer = Geraet_Senden_VOG(sUsername, sPW, rst_json, oidc, selTyp, rst.Fields("Verbandcode").Value)
                    MsgBox(gAnswer, MsgBoxStyle.Information, "VOG Gerät Senden: " & rst.Fields("Bezeichnung").Value)
                End If
            End If
        End If
        rst.Close()
    End Sub

    ''' <summary>
    ''' Always refreshes with the GARVIVO query, whatever farm is selected.
    ''' </summary>
    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        Call findOnlineGeraet("GARVIVO")
        LoadComboGeraet()
    End Sub

    ''' <summary>
    ''' Replaces the local dwlGeraete table with the devices the service reports for the selected
    ''' farm, then shows them. GARVIVO needs a ticket and reads the master data XML. Any other
    ''' Verband takes the VOG calls, which may also update a frame number in Maschinen.
    ''' </summary>
    Private Sub cmdDownloadGeraete_Click(sender As Object, e As EventArgs) Handles cmdDownloadGeraete.Click
        Dim ticketid As String = ""
        Dim myItem As mytxtItem
        Dim h_betrieb As String = ""
        Dim sUsername As String = ""
        Dim sPW As String = ""
        Dim rst As New ADODB.Recordset
        Dim s As String = ""
        Dim answer As String
        Dim oidc As Boolean = False
        Dim uuid As String = ""

        Dim vVerband As String = ""
        Dim Aux() As String
        Dim aktstat As Integer

        Dim Node As XmlNode
        aktstat = 1

        If sAccess = 1 Then
            aktstat = -1
        Else
            aktstat = 1
        End If

        ' -Auswahl Betrieb
        If cboBetrieb.SelectedIndex > -1 Then
            myItem = DirectCast(cboBetrieb.SelectedItem, mytxtItem)
            h_betrieb = myItem.mysData
        Else
            h_betrieb = ""
        End If
        ' -Kontrolle ob die Daten für das Betrieb vollständig sind
        s = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.UUID, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlVermarktungsbetriebe.Code as Vcode"
        s = s & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        Aux = {s, " WHERE (Betriebe.Aktiv = ", aktstat, ") AND (Betriebe.Code = '", Replace(h_betrieb, "'", "''"), "')"}
        s = String.Join("", Aux)
        rst.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False And rst.BOF = False Then
            sUsername = IstNull(rst.Fields("dwlusername").Value)
            sPW = IstNull(rst.Fields("dwlpassword").Value)
            vVerband = IstNull(rst.Fields("verband").Value)
            uuid = IstNull(rst.Fields("UUID").Value)
            oidc = IstNullB(rst.Fields("oidc").Value)
            ' Vermarktungsbetrieb codes "100" and "101" force the GARVIVO path, whatever the Verband
            ' column holds.
            If rst.Fields("vcode").Value = "100" Or rst.Fields("vcode").Value = "101" Then
                vVerband = "GARVIVO"
            End If
        End If
        rst.Close()

        If sUsername = "" Or sPW = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If
        If vVerband = "GARVIVO" Then
            ticketid = GetTicketid_user_pass(sUsername, sPW, vVerband)
            ' An empty ticket stops the download before dwlGeraete is emptied.
            If ticketid = "" Then
                MsgBox("Es konnte keine Ticketid generiert werden !", MsgBoxStyle.Critical, "TicketID")
                Exit Sub
            End If
        End If
        ' All local device rows are deleted before the service is asked, so if the following call
        ' fails, the table stays empty until the next download.
        conn.Execute("Delete from dwlGeraete")
        If vVerband = "GARVIVO" Then
            ' get_dwlGeraete inserts one row for each Geraet element under the returned node.
            Node = sGARVIVOSoapDaten.getStammdaten(ticketid)
            get_dwlGeraete(Node)
        Else
            answer = getVogGemeldeteSpruehgeraete(sUsername, sPW, uuid, oidc)
            ' An empty answer skips the frame number prompt, FindMaschine and getVogGeraete.
            If answer <> "" Then
                If MsgBox("Soll die Nr. aktualisiert werden ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Rahmennr anpassen") = MsgBoxResult.Yes Then
                    ' Only the first machine with Geraeteartcode '4' is changed, with a single
                    ' Update and no loop. The dynamic, optimistic cursor allows the write.
                    rst.Open("Select * from maschinen WHERE (Geraeteartcode = '4')", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rst.EOF = False And rst.BOF = False Then
                        rst.Fields("Fahrgestellnummer").Value = answer
                        rst.Update()
                    End If
                    rst.Close()

                End If
                ' The grid is reloaded so the new frame number shows, then getVogGeraete is called
                ' with the same login.
                FindMaschine()
                Call getVogGeraete(sUsername, sPW, uuid, oidc)
            End If
        End If
        ' The message appears on every path that reaches this line, including when the VOG answer
        ' was empty.
        MsgBox("Alle gesendeten Geräte empfangen !", MsgBoxStyle.Information, "Geräte Empfangen")
        ' findOnlineGeraet shows rows only for "GARVIVO" or "VOG"; any other Verband leaves the
        ' grid cleared.
        Call findOnlineGeraet(vVerband)
    End Sub

    ''' <summary>
    ''' Walks the children of the node returned by getStammdaten and stores each Geraet element as a
    ''' new dwlGeraete row, skipping other element names. It only inserts, so the caller empties the
    ''' table first to avoid duplicate rows.
    ''' </summary>
    Private Sub get_dwlGeraete(ByVal node As XmlNode)
        Dim sCode As String = ""
        Dim sBezeichnung As String = ""
        Dim sGeraeteartCode As String = ""
        Dim sFahrgestellnummer As String = ""
        Dim sKuerzel As String = ""
        Dim bAktiv As Boolean
        Dim rst As New ADODB.Recordset
        Dim child_node As Xml.XmlNode

        ' The loop variable is the parameter itself. The child collection is taken from the passed
        ' node once, and node then points at each child in turn.
        For Each node In node.ChildNodes
            Select Case node.Name
                ' -geräte
                Case Is = "Geraet"
                    ' The s-variables and bAktiv are reset per device, so a Geraet element that
                    ' lacks a child is stored with an empty value (False for Aktiv) for it.
                    sCode = ""
                    sBezeichnung = ""
                    sGeraeteartCode = ""
                    sFahrgestellnummer = ""
                    sKuerzel = ""
                    bAktiv = False
                    For Each child_node In node.ChildNodes
                        Select Case child_node.Name
                            Case Is = "Code" : sCode = child_node.InnerText
                            Case Is = "Bezeichnung" : sBezeichnung = child_node.InnerText
                            Case Is = "GeraeteartCode" : sGeraeteartCode = child_node.InnerText
                            ' The text is converted to Boolean by Visual Basic's string
                            ' conversion: "true" gives True and "0" gives False. Text that is
                            ' neither a Boolean nor a number throws.
                            Case Is = "Aktiv" : bAktiv = child_node.InnerText
                            Case Is = "Kuerzel" : sKuerzel = child_node.InnerText
                            Case Is = "Fahrgestellnummer" : sFahrgestellnummer = child_node.InnerText
                        End Select
                    Next
                    ' A recordset is opened, given one new row and closed for each device, so each
                    ' Geraet is stored by its own Update.
                    rst.Open("SELECT * FROM dwlGeraete", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    rst.AddNew()
                    rst.Fields("Code").Value = sCode
                    rst.Fields("Bezeichnung").Value = sBezeichnung
                    rst.Fields("GeraeteartCode").Value = sGeraeteartCode
                    rst.Fields("kuerzel").Value = sKuerzel
                    rst.Fields("Fahrgestellnummer").Value = sFahrgestellnummer
                    rst.Fields("Aktiv").Value = bAktiv
                    rst.Update()
                    rst.Close()
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Fills the machine grid with machines booked in year nWirtschaftsJahr under BuchungsartCode
    ''' 2, 5, 6, 7 or 8. It ignores the search text and the active checkbox. Grouping on every
    ''' selected column turns several bookings of one machine into a single row. The column layout
    ''' matches FindMaschine, so editing and deleting work the same way.
    ''' </summary>
    Private Sub cmdFilterGap_Click(sender As Object, e As EventArgs) Handles cmdFilterGap.Click
        Dim rs1 As New ADODB.Recordset
        Dim nCounter As Integer
        Dim s As String
        Dim aktstat As Integer
        nCounter = 1
        s = ""
        aktstat = 1
        If sAccess = 1 Then
            aktstat = -1
        Else
            aktstat = 1
        End If
        s = "SELECT BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, Maschinen.Betriebcode, Maschinen.Code, Maschinen.fahrgestellnummer, Maschinen.aktiv, Maschinen.Kaufjahr, "
        s = s & " Maschinen.Kennzeichen, Maschinen.Inhalt, Maschinen.Standardeinsatz, Maschinen.VerbandCode, dwlGeraeteart.Geraeteart"
        s = s & " FROM (((BuchungMaschinen INNER JOIN"
        s = s & " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code) INNER JOIN"
        ' Bookings are matched on both Buchungsnr and Wirtschaftsjahr.
        s = s & " Buchung ON BuchungMaschinen.Buchungsnr = Buchung.Buchungsnr AND BuchungMaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) "
        s = s & " LEFT OUTER JOIN"
        s = s & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
        s = s & " Where (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '7' OR"
        s = s & " Buchung.BuchungsartCode = '8')"
        s = s & " GROUP BY BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, Maschinen.Betriebcode, Maschinen.Code, Maschinen.fahrgestellnummer, Maschinen.aktiv, Maschinen.Kaufjahr, "
        s = s & " Maschinen.Kennzeichen, Maschinen.Inhalt, Maschinen.Standardeinsatz, Maschinen.VerbandCode, dwlGeraeteart.Geraeteart"
        ' The year filter sits in HAVING and keeps only the groups of that year. nWirtschaftsJahr
        ' is inserted as a number, without quotes.
        s = s & " HAVING (BuchungMaschinen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        grdMaschinenSuche.Rows.Count = 1
        rs1.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs1.EOF = False And rs1.BOF = False Then
            Do
                grdMaschinenSuche.AddItem("")
                grdMaschinenSuche.Item(nCounter, 0) = IstNull(rs1.Fields("Code").Value)
                grdMaschinenSuche.Item(nCounter, 1) = IstNull(rs1.Fields("Bezeichnung").Value)
                grdMaschinenSuche.Item(nCounter, 2) = IstNull(rs1.Fields("Geraeteart").Value)
                grdMaschinenSuche.Item(nCounter, 3) = IstNullN(rs1.Fields("inhalt").Value)
                grdMaschinenSuche.Item(nCounter, 4) = IstNullN(rs1.Fields("Kaufjahr").Value)
                grdMaschinenSuche.Item(nCounter, 5) = IstNull(rs1.Fields("Kennzeichen").Value)
                grdMaschinenSuche.Item(nCounter, 6) = IstNull(rs1.Fields("Aktiv").Value)
                grdMaschinenSuche.Item(nCounter, 7) = IstNull(rs1.Fields("standardeinsatz").Value)
                grdMaschinenSuche.Item(nCounter, 8) = IstNull(rs1.Fields("verbandcode").Value)
                grdMaschinenSuche.Item(nCounter, 9) = IstNull(rs1.Fields("fahrgestellnummer").Value)
                grdMaschinenSuche.Item(nCounter, 10) = IstNull(rs1.Fields("betriebcode").Value)
                grdMaschinenSuche.SetCellImage(nCounter, 11, picDelete.Image)
                rs1.MoveNext()
                nCounter = nCounter + 1
            Loop Until rs1.EOF = True
            grdMaschinenSuche.Focus()
        End If
        rs1.Close()
    End Sub

    ''' <summary>
    ''' Sends every active machine that has both a VerbandCode and a Kennzeichen through
    ''' Geraetschicken. It uses the login of the selected farm or, failing that, the login of the
    ''' standard farm. A ticket is requested whatever the Verband is.
    ''' </summary>
    Private Sub cmdSendAll_Click(sender As Object, e As EventArgs) Handles cmdSendAll.Click
        Dim sUsername As String = ""
        Dim sPW As String = ""
        Dim rst As New ADODB.Recordset
        Dim h_betrieb As String = ""
        Dim vVerband As String = ""
        Dim s As String = ""
        Dim ticketid As String = ""
        Dim sGeraete As String = ""
        Dim sVerband As String = ""
        Dim aktstat As Integer = 1
        Dim Aux() As String
        Dim myItem As mytxtItem

        If sAccess = 1 Then
            aktstat = -1
        Else
            aktstat = 1
        End If

        If cboBetrieb.SelectedIndex = -1 Then
            MsgBox("Kein Betrieb ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")
            Exit Sub
        Else
            If cboBetrieb.SelectedIndex > -1 Then
                myItem = DirectCast(cboBetrieb.SelectedItem, mytxtItem)
                h_betrieb = myItem.mysData
            Else
                h_betrieb = ""
            End If
        End If

        If VCodeMaschinenKontrolle() = True Then
            Exit Sub
        End If
        s = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Mitgliednr, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        s = s & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        Aux = {s, " WHERE (Betriebe.Aktiv = ", aktstat, ") AND (Betriebe.Code = '", Replace(h_betrieb, "'", "''"), "')"}
        s = String.Join("", Aux)
        rst.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False And rst.BOF = False Then
            sUsername = IstNull(rst.Fields("dwlusername").Value)
            sPW = IstNull(rst.Fields("dwlpassword").Value)
            vVerband = IstNull(rst.Fields("verband").Value)
            h_betrieb = IstNull(rst.Fields("Mitgliednr").Value)
        Else
            ' The first recordset is closed before it is reopened with the fallback query; the
            ' Close after the If closes whichever one is open.
            rst.Close()
            s = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Mitgliednr, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
            s = s & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
            Aux = {s, " WHERE (Betriebe.Aktiv = ", aktstat, ") AND (Betriebe.standard = ", aktstat, ")"}
            s = String.Join("", Aux)
            rst.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rst.EOF = False And rst.BOF = False Then
                sUsername = IstNull(rst.Fields("dwlusername").Value)
                sPW = IstNull(rst.Fields("dwlpassword").Value)
                vVerband = IstNull(rst.Fields("verband").Value)
                h_betrieb = IstNull(rst.Fields("Mitgliednr").Value)
            End If
        End If
        rst.Close()

        If sUsername = "" Or sPW = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        ticketid = GetTicketid_user_pass(sUsername, sPW, vVerband)
        s = "SELECT Code, Bezeichnung, kennzeichen, Geraeteartcode, Fahrgestellnummer, VerbandCode, Kaufjahr, aktiv"
        s = s & " FROM Maschinen"
        ' Rows with an empty VerbandCode or Kennzeichen are left out, and under SQL's comparison
        ' rules the <> '' test also drops null values.
        s = s & " WHERE (VerbandCode <> '') and (kennzeichen <> '') and aktiv = " & aktstat

        rst.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False And rst.BOF = False Then
            Do
                ' One call is made per machine; the date, ticket and Mitgliednr are the same for
                ' all of them.
                Geraetschicken(rst.Fields("Code").Value, IstNull(rst.Fields("Verbandcode").Value), vVerband, ticketid, rst.Fields("Bezeichnung").Value, rst.Fields("aktiv").Value, Now.Date.ToShortDateString, h_betrieb, IstNull(rst.Fields("Geraeteartcode").Value), IstNullN(rst.Fields("Kaufjahr").Value), IstNull(rst.Fields("Kennzeichen").Value), "", IstNull(rst.Fields("Fahrgestellnummer").Value))
                sGeraete = sGeraete & " and code <> '" & rst.Fields("verbandcode").Value & "'"
                rst.MoveNext()
            Loop Until rst.EOF = True
        Else
            MsgBox("Es sind keine Maschinen zum Senden vorhanden, oder keiner Maschine wurde ein Verbancode zugeordnet !", MsgBoxStyle.Information, "Maschinen Senden")
        End If
        rst.Close()
        Call findOnlineGeraet(vVerband)
    End Sub

    ''' <summary>
    ''' Handles the rows marked in grdGeraetSenden. For VOG, each marked device is sent as changed,
    ''' with a Verkaufdatum. For any other Verband, its aktiv value from the grid is stored in
    ''' dwlGeraete and the device is sent through Geraetschicken with "Delete".
    ''' </summary>
    Private Sub cmdDownloadDeakt_Click(sender As Object, e As EventArgs) Handles cmdDownloadDeakt.Click
        Dim sUsername As String = ""
        Dim sPW As String = ""
        Dim rst As New ADODB.Recordset
        Dim h_betrieb As String = ""
        Dim vVerband As String = ""
        Dim s As String = ""
        Dim ticketid As String = ""
        Dim rst_json As String = ""
        Dim geraetecode As String = ""
        Dim gAnswer As String = ""
        Dim nCounter As Integer = 0
        Dim aktstat As Integer = 1
        Dim Aux() As String
        Dim myItem As mytxtItem
        Dim selTyp As Boolean
        Dim oidc As Boolean = False
        Dim previousYear As Integer
        Dim dsdate As String = ""


        If sAccess = 1 Then
            aktstat = -1
        Else
            aktstat = 1
        End If

        If cboBetrieb.SelectedIndex = -1 Then
            MsgBox("Kein Betrieb ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")
            Exit Sub
        Else
            If cboBetrieb.SelectedIndex > -1 Then
                myItem = DirectCast(cboBetrieb.SelectedItem, mytxtItem)
                h_betrieb = myItem.mysData
            Else
                h_betrieb = ""
            End If
        End If

        If VCodeMaschinenKontrolle() = True Then
            Exit Sub
        End If

        s = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Mitgliednr, Betriebe.Aktiv, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        s = s & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        Aux = {s, " WHERE (Betriebe.Aktiv = ", aktstat, ") AND (Betriebe.Code = '", Replace(h_betrieb, "'", "''"), "')"}
        s = String.Join("", Aux)
        rst.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False And rst.BOF = False Then
            sUsername = IstNull(rst.Fields("dwlusername").Value)
            sPW = IstNull(rst.Fields("dwlpassword").Value)
            vVerband = IstNull(rst.Fields("verband").Value)
            h_betrieb = IstNull(rst.Fields("Mitgliednr").Value)
            oidc = IstNullB(rst.Fields("oidc").Value)
        End If
        rst.Close()


        If sUsername = "" Or sPW = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        If vVerband = "VOG" Then
            nCounter = 0
            ' Row 0 is the header. A row counts as marked when Selected is True, which
            ' SelectionSave keeps in line with column 6.
            For nCounter = 1 To grdGeraetSenden.Rows.Count - 1
                If grdGeraetSenden.Rows.Item(nCounter).Selected = True Then
                    ' The device is read from the local dwlgeraete table by the code in column 0;
                    ' a code that is missing there is skipped without a message.
                    rst.Open("Select * from dwlgeraete where code ='" & Replace(grdGeraetSenden.Item(nCounter, 0), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    If rst.EOF = False And rst.BOF = False Then
                        ' Verkaufsdatum = 31.12. des Vorjahres
                        previousYear = Now.Year - 1
                        ' For current year Y, the text is the number Y-1 followed by "-12-31". It
                        ' is built again for each device.
                        dsdate = previousYear.ToString & "-12-31"
                        rst_json = "{" & Chr(34) & "Fields" & Chr(34) & " : {" & Chr(34) & "Code" & Chr(34) & ":" & Chr(34) & rst.Fields("code").Value & Chr(34) & "," _
                          & Chr(34) & "Name" & Chr(34) & ":" & Chr(34) & rst.Fields("Bezeichnung").Value & Chr(34) & "," _
                          & Chr(34) & "Kuerzel" & Chr(34) & ":" & Chr(34) & IstNull(rst.Fields("kuerzel").Value) & Chr(34) & "," _
                          & Chr(34) & "Verkaufdatum" & Chr(34) & ":" & Chr(34) & dsdate & Chr(34) & "," _
                          & Chr(34) & "Rahmennummer" & Chr(34) & ":" & Chr(34) & IstNull(rst.Fields("fahrgestellnummer").Value) & Chr(34) & "}}"
                        ' True as the fifth argument matches the change handler, and the last
                        ' argument is the device code from dwlgeraete.
                        gAnswer = Geraet_Senden_VOG(sUsername, sPW, rst_json, oidc, True, rst.Fields("Code").Value)
                        ' The message shows the answer returned for the change.
                        MsgBox(gAnswer, MsgBoxStyle.Information, "VOG Gerät Ändern: " & rst.Fields("Bezeichnung").Value)
                    End If
                    rst.Close()
                End If
            Next nCounter
        Else
            ' The ticket is fetched once and used for every marked row.
            ticketid = GetTicketid_user_pass(sUsername, sPW, vVerband)
            nCounter = 0
            For nCounter = 1 To grdGeraetSenden.Rows.Count - 1
                If grdGeraetSenden.Rows.Item(nCounter).Selected = True Then
                    rst.Open("Select * from dwlgeraete where code ='" & Replace(grdGeraetSenden.Item(nCounter, 0), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    If rst.EOF = False And rst.BOF = False Then
                        ' Column 4 holds the aktiv value shown in the grid, and it is written back
                        ' before the send.
                        rst.Fields("aktiv").Value = grdGeraetSenden.Item(nCounter, 4)
                        ' If the device is not found, geraetecode keeps the value from an earlier
                        ' marked row, or stays empty for the first one.
                        geraetecode = rst.Fields("geraeteartcode").Value
                        rst.Update()
                    End If
                    rst.Close()
                    ' The first argument is empty and the device code comes second, Kaufjahr is 0,
                    ' and "Delete" takes the twelfth place, where the send handlers pass "".
                    Call Geraetschicken("", grdGeraetSenden.Item(nCounter, 0), vVerband, ticketid, grdGeraetSenden.Item(nCounter, 1), grdGeraetSenden.Item(nCounter, 4), Now.Date.ToShortDateString, h_betrieb, IstNull(geraetecode), 0, "", "Delete", "")
                End If
            Next nCounter

            ' Only this branch refreshes the grid afterwards.
            findOnlineGeraet(vVerband)
        End If

    End Sub

    ''' <summary>
    ''' A click toggles the mark in column 6: -1 becomes 0, and any other value, including the empty
    ''' cell left by findOnlineGeraet, becomes -1. SelectionSave then sets the selection of every
    ''' row from column 6, so rows clicked earlier stay selected.
    ''' </summary>
    Private Sub grdGeraetSenden_Click(sender As Object, e As EventArgs) Handles grdGeraetSenden.Click
        If grdGeraetSenden.Row < 1 Then Exit Sub
        If grdGeraetSenden.Item(grdGeraetSenden.Row, 6) = -1 Then
            grdGeraetSenden.Item(grdGeraetSenden.Row, 6) = 0
            SelectionSave(grdGeraetSenden)
        Else
            grdGeraetSenden.Item(grdGeraetSenden.Row, 6) = -1
            SelectionSave(grdGeraetSenden)
        End If
    End Sub

    ''' <summary>
    ''' Makes each data row's Selected state follow its column 6 value, where only -1 selects.
    ''' cmdDownloadDeakt reads this state.
    ''' </summary>
    Private Sub SelectionSave(ByVal grd As C1FlexGrid)
        Dim nCounter As Integer = 1

        For nCounter = 1 To grd.Rows.Count - 1
            If grd.Item(nCounter, 6) = -1 Then
                grd.Rows.Item(nCounter).Selected = True
            Else
                grd.Rows.Item(nCounter).Selected = False
            End If
        Next nCounter
    End Sub

    Private Sub cmdGCodeInsert_Click(sender As Object, e As EventArgs) Handles cmdGCodeInsert.Click
        Call GeraetecodeNachtragen("Message")
    End Sub

    ''' <summary>
    ''' Seeds Maschinen with six default machines, but only when the table has no rows at all;
    ''' otherwise it just reloads the grid. The Standardeinsatz values "S", "D" and "H" are keys of
    ''' LoadStandardArt's map. Aktiv gets -1 when sAccess is 1 and 1 otherwise.
    ''' </summary>
    Private Sub cmdMaschinenimport_Click(sender As Object, e As EventArgs) Handles cmdMaschinenimport.Click
        Dim rst As New ADODB.Recordset

        rst.Open("Select * from maschinen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' The recordset is only read for BOF and EOF to test for an empty table, then closed after
        ' the inserts.
        If rst.EOF = True And rst.BOF = True Then

            If sAccess = "1" Then
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Sprühgerät" & "', '" & "-1" & "', '" & "S" & "', '" & "4" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Düngerstreuer" & "', '" & "-1" & "', '" & "D" & "', '" & "1" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Düngebehälter" & "', '" & "-1" & "', '" & "" & "', '" & "1" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Herbizidgerät" & "', '" & "-1" & "', '" & "H" & "', '" & "2" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Rückenspritze" & "', '" & "-1" & "', '" & "" & "', '" & "2" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Mit Hand" & "', '" & "-1" & "', '" & "" & "', '" & "7" & "')")
            Else
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Sprühgerät" & "', '" & "1" & "', '" & "S" & "', '" & "4" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Düngerstreuer" & "', '" & "1" & "', '" & "D" & "', '" & "1" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Düngebehälter" & "', '" & "1" & "', '" & "" & "', '" & "1" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Herbizidgerät" & "', '" & "1" & "', '" & "H" & "', '" & "2" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Rückenspritze" & "', '" & "1" & "', '" & "" & "', '" & "2" & "')")
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Mit Hand" & "', '" & "1" & "', '" & "" & "', '" & "7" & "')")
            End If


        End If
        rst.Close()
        FindMaschine()
    End Sub

    ''' <summary>
    ''' Adds a "Mit Hand" machine with Standardeinsatz "Di" when no machine has exactly that name.
    ''' If the default import already created "Mit Hand", nothing is added, and that row keeps its
    ''' empty Standardeinsatz.
    ''' </summary>
    Private Sub DispensergerätImportierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DispensergerätImportierenToolStripMenuItem.Click
        Dim rst As New ADODB.Recordset

        rst.Open("Select * from maschinen where Bezeichnung ='" & "Mit Hand" & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = True And rst.BOF = True Then
            If sAccess = "1" Then
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Mit Hand" & "', '" & "-1" & "', '" & "Di" & "', '" & "7" & "')")
            Else
                conn.Execute("INSERT INTO Maschinen(Code, Bezeichnung, Aktiv, Standardeinsatz, Geraeteartcode) VALUES ('" & CreateGUID() & "', '" & "Mit Hand" & "', '" & "1" & "', '" & "Di" & "', '" & "7" & "')")
            End If
        End If
        rst.Close()
        FindMaschine()
    End Sub

    ''' <summary>
    ''' Sends a change of the chosen machine, but only for VOG farms; for other Verband values
    ''' nothing is sent and no message appears.
    ''' </summary>
    Private Sub cmdChangeGeraet_Click(sender As Object, e As EventArgs) Handles cmdChangeGeraet.Click
        Dim sUsername As String = ""
        Dim sPW As String = ""
        Dim rst As New ADODB.Recordset
        Dim h_betrieb As String = ""
        Dim h_geraet As String = ""
        Dim vVerband As String = ""
        Dim s As String = ""
        Dim aktstat As Integer = 1
        Dim Aux() As String
        Dim oidc As Boolean = False
        Dim ticketid As String = ""
        Dim rst_json As String = ""
        Dim gAnswer As String = ""
        Dim vkdate As String = ""
        Dim myItem As mytxtItem

        If sAccess = 1 Then
            aktstat = -1
        Else
            aktstat = 1
        End If

        If cboBetrieb.SelectedIndex = -1 Or cboGeraetAuswahl.SelectedIndex = -1 Then
            MsgBox("Kein Betrieb/Gerät ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")
            Exit Sub
        Else
            If cboBetrieb.SelectedIndex > -1 Then
                myItem = DirectCast(cboBetrieb.SelectedItem, mytxtItem)
                h_betrieb = myItem.mysData
            Else
                h_betrieb = ""
            End If
            If cboGeraetAuswahl.SelectedIndex > -1 Then
                myItem = DirectCast(cboGeraetAuswahl.SelectedItem, mytxtItem)
                h_geraet = myItem.mysData
            Else
                h_geraet = ""
            End If

        End If

        If VCodeMaschinenKontrolle() = True Then
            Exit Sub
        End If
        s = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Mitgliednr, Betriebe.Aktiv, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        s = s & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        Aux = {s, " WHERE (Betriebe.Aktiv = ", aktstat, ") AND (Betriebe.Code = '", Replace(h_betrieb, "'", "''"), "')"}
        s = String.Join("", Aux)
        rst.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False And rst.BOF = False Then
            sUsername = IstNull(rst.Fields("dwlusername").Value)
            sPW = IstNull(rst.Fields("dwlpassword").Value)
            vVerband = IstNull(rst.Fields("verband").Value)
            h_betrieb = IstNull(rst.Fields("Mitgliednr").Value)
            oidc = IstNullB(rst.Fields("oidc").Value)
        End If
        rst.Close()

        If sUsername = "" Or sPW = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        rst.Open("Select * from maschinen where code ='" & Replace(h_geraet, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False And rst.BOF = False Then
            If vVerband = "VOG" Then
                ' verkaufdatum = 31.12 des zuvor eingegebenen Jahres
                If IstNullN(rst.Fields("kaufjahr").Value) > 0 Then
                    vkdate = rst.Fields("kaufjahr").Value.ToString & "-12-31"
                Else
                    vkdate = ""
                End If
                ' Unlike the send body, this one has no Geraeteart field but carries Verkaufdatum;
                ' Chr(34) again supplies the double quotes.
                rst_json = "{" & Chr(34) & "Fields" & Chr(34) & " : {" & Chr(34) & "Code" & Chr(34) & ":" & Chr(34) & rst.Fields("Verbandcode").Value & Chr(34) & "," _
                    & Chr(34) & "Name" & Chr(34) & ":" & Chr(34) & rst.Fields("Bezeichnung").Value & Chr(34) & "," _
                    & Chr(34) & "Kuerzel" & Chr(34) & ":" & Chr(34) & IstNull(rst.Fields("Kennzeichen").Value) & Chr(34) & "," _
                    & Chr(34) & "Verkaufdatum" & Chr(34) & ":" & Chr(34) & vkdate & Chr(34) & "," _
                    & Chr(34) & "Rahmennummer" & Chr(34) & ":" & Chr(34) & IstNull(rst.Fields("fahrgestellnummer").Value) & Chr(34) & "}}"
                ' Unlike sending, this path does not stop on an empty Verbandcode. The message
                ' shows the answer returned for the change.
                gAnswer = Geraet_Senden_VOG(sUsername, sPW, rst_json, oidc, True, rst.Fields("Verbandcode").Value)
                MsgBox(gAnswer, MsgBoxStyle.Information, "VOG Gerät Ändern: " & rst.Fields("Bezeichnung").Value)
            End If
        End If
        rst.Close()
    End Sub

    ''' <summary>
    ''' Reads the farm's credentials and Verband the same way as the download handler, including the
    ''' override for codes 100 and 101, then asks the VOG service for the last Abgabe.
    ''' </summary>
    Private Sub cmdGetAbgabe_Click(sender As Object, e As EventArgs) Handles cmdGetAbgabe.Click
        Dim sUsername As String = ""
        Dim sPW As String = ""
        Dim rst As New ADODB.Recordset
        Dim h_betrieb As String = ""
        Dim vVerband As String = ""
        Dim s As String = ""
        Dim uuid As String = ""
        Dim gAnswer As String = ""
        Dim oidc As Boolean = False
        Dim aktstat As Integer = 1
        Dim Aux() As String
        Dim myItem As mytxtItem

        If sAccess = 1 Then
            aktstat = -1
        Else
            aktstat = 1
        End If

        If cboBetrieb.SelectedIndex > -1 Then
            myItem = DirectCast(cboBetrieb.SelectedItem, mytxtItem)
            h_betrieb = myItem.mysData
        Else
            h_betrieb = ""
        End If
        ' -Kontrolle ob die Daten für das Betrieb vollständig sind
        s = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.UUID, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlVermarktungsbetriebe.Code as Vcode"
        s = s & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        Aux = {s, " WHERE (Betriebe.Aktiv = ", aktstat, ") AND (Betriebe.Code = '", Replace(h_betrieb, "'", "''"), "')"}
        s = String.Join("", Aux)
        rst.Open(s, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False And rst.BOF = False Then
            sUsername = IstNull(rst.Fields("dwlusername").Value)
            sPW = IstNull(rst.Fields("dwlpassword").Value)
            vVerband = IstNull(rst.Fields("verband").Value)
            uuid = IstNull(rst.Fields("UUID").Value)
            oidc = IstNullB(rst.Fields("oidc").Value)
            If rst.Fields("vcode").Value = "100" Or rst.Fields("vcode").Value = "101" Then
                vVerband = "GARVIVO"
            End If
        End If
        rst.Close()

        If sUsername = "" Or sPW = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If
        ' Only VOG farms call the service; for the others an empty message box is shown. Codes 100
        ' and 101 count as GARVIVO here, so they make no call either.
        If vVerband = "VOG" Then
            ' The answer text from getAbgabeVog is shown unchanged in the message box below.
            gAnswer = getAbgabeVog(sUsername, sPW, oidc, uuid)
        End If
        MsgBox(gAnswer, MsgBoxStyle.Information, "Letzte Abgabe")
    End Sub
End Class
