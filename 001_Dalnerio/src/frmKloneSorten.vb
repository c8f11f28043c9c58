Option Strict Off
Option Explicit On

''' <summary>
''' Crops (Kulturen), varieties (Sorten) and clones (Klone), one tab each. Rows are edited in the
''' grid and saved at once. Grid columns: 0 code, 1 name, then the parent code where there is one
''' (a variety's crop, a clone's variety), then the association code, and last the active flag.
''' </summary>
Public Class frmKloneSorten
    ' Field names in grid column order, from column 0 up to the column before the active flag.
    Private ReadOnly sKulturFelder() As String = {"Code", "Kulturname", "Verbandcode"}
    Private ReadOnly sSortenFelder() As String = {"Code", "Sortenname", "Kulturcode", "Verbandcode"}
    Private ReadOnly sKlonFelder() As String = {"Code", "Klon", "SorteCode", "Verbandcode"}
    ' True when this instance put "frmKlone" into fForms, so only that instance removes it.
    Private bListed As Boolean = False

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmKloneSorten_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    Private Sub frmKloneSorten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)
        LoadListen()
    End Sub

    Private Sub LoadListen()
        LoadDataMaps()
        LoadGrid(grdKulturen, "SELECT * FROM Kulturen ORDER BY Kulturname", sKulturFelder)
        LoadGrid(grdSorten, "SELECT * FROM Sorten ORDER BY Sortenname", sSortenFelder)
        LoadGrid(grdKlone, "SELECT * FROM Klone ORDER BY Klon", sKlonFelder)
    End Sub

    ''' <summary>
    ''' Column 2 of the variety and clone grids stores the parent's code and shows its name.
    ''' </summary>
    Private Sub LoadDataMaps()
        grdSorten.Cols(2).DataMap = NamenListe("SELECT Code, Kulturname AS Name FROM Kulturen ORDER BY Kulturname")
        grdKlone.Cols(2).DataMap = NamenListe("SELECT Code, Sortenname AS Name FROM Sorten ORDER BY Sortenname")
    End Sub

    Private Function NamenListe(ByVal sSql As String) As System.Collections.Specialized.ListDictionary
        Dim rs As New ADODB.Recordset
        Dim mColl As New System.Collections.Specialized.ListDictionary
        ' The blank entry lets a row have no parent.
        mColl.Add("", "")
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            If Not mColl.Contains(IstNull(rs.Fields("Code").Value) & "") Then
                mColl.Add(IstNull(rs.Fields("Code").Value) & "", IstNull(rs.Fields("Name").Value))
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        Return mColl
    End Function

    Private Sub LoadGrid(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sSql As String, ByVal sFelder() As String)
        Dim rs As New ADODB.Recordset
        Dim nRow As Integer = 1
        Dim i As Integer

        grd.Rows.Count = 1
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            grd.AddItem("")
            For i = 0 To UBound(sFelder)
                grd(nRow, i) = IstNull(rs.Fields(sFelder(i)).Value)
            Next
            grd(nRow, i) = CBool(IstNullB(rs.Fields("aktiv").Value))
            nRow = nRow + 1
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Writes one grid row to its table, keyed on the code in column 0. A row without a name is
    ''' not written; a row without a code gets a new one.
    ''' </summary>
    Private Sub SaveZeile(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal sTabelle As String, ByVal sFelder() As String)
        Dim rs As New ADODB.Recordset
        Dim i As Integer

        If grd(nRow, 1) & "" = "" Then Exit Sub
        If grd(nRow, 0) & "" = "" Then grd(nRow, 0) = CreateGUID()

        rs.Open(ParameterAbfrage("SELECT * FROM " & sTabelle & " WHERE Code = ?", grd(nRow, 0) & ""), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF And rs.BOF Then
            rs.AddNew()
        End If
        For i = 0 To UBound(sFelder)
            rs.Fields(sFelder(i)).Value = grd(nRow, i) & ""
        Next
        rs.Fields("aktiv").Value = CBool(grd(nRow, i))
        rs.Update()
        rs.Close()
    End Sub

    Private Sub DeleteZeile(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sTabelle As String)
        If grd.Row < 1 Then Exit Sub
        If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
            If grd(grd.Row, 0) & "" <> "" Then
                ParameterAbfrage("DELETE FROM " & sTabelle & " WHERE Code = ?", grd(grd.Row, 0) & "").Execute()
            End If
            grd.RemoveItem(grd.Row)
        End If
    End Sub

    Private Sub NeueZeile(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)
        grd.AddItem("")
        ' A new row is active; the cursor goes to the name, which must be filled before it is saved.
        grd(grd.Rows.Count - 1, grd.Cols.Count - 1) = True
        grd.Select(grd.Rows.Count - 1, 1)
        grd.Focus()
    End Sub

    Private Sub grdKulturen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdKulturen.AfterEdit
        SaveZeile(grdKulturen, e.Row, "Kulturen", sKulturFelder)
        LoadDataMaps()
    End Sub

    Private Sub grdSorten_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdSorten.AfterEdit
        SaveZeile(grdSorten, e.Row, "Sorten", sSortenFelder)
        LoadDataMaps()
    End Sub

    Private Sub grdKlone_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdKlone.AfterEdit
        SaveZeile(grdKlone, e.Row, "Klone", sKlonFelder)
    End Sub

    Private Sub cmdAddKultur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddKultur.Click
        NeueZeile(grdKulturen)
    End Sub

    Private Sub cmdAddSorte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddSorte.Click
        NeueZeile(grdSorten)
    End Sub

    Private Sub cmdAddKlon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddKlon.Click
        NeueZeile(grdKlone)
    End Sub

    Private Sub cmdDelKultur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelKultur.Click
        DeleteZeile(grdKulturen, "Kulturen")
        LoadDataMaps()
    End Sub

    Private Sub cmdDelSorte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelSorte.Click
        DeleteZeile(grdSorten, "Sorten")
        LoadDataMaps()
    End Sub

    Private Sub cmdDelKlon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelKlon.Click
        DeleteZeile(grdKlone, "Klone")
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        KloneImport("", "")
    End Sub

    ''' <summary>
    ''' Takes the association's crops (dwlfrucht), varieties (dwlsorte) and clones (dwlklone) into
    ''' Kulturen, Sorten and Klone. A row whose association code is already there is left as it is.
    ''' A variety whose crop, or a clone whose variety, is not there is skipped. Both callers pass ""
    ''' for sCode and sVerband, which are not read.
    ''' </summary>
    Public Sub KloneImport(ByVal sCode As String, ByVal sVerband As String)
        Dim rsDwl As New ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim sParent As String

        ' Code 0 is the "Alle" entry of dwlfrucht, a filter value and no crop.
        rsDwl.Open("SELECT * FROM dwlfrucht WHERE Code <> '0'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rsDwl.EOF
            If LokalerCode("Kulturen", IstNull(rsDwl.Fields("Code").Value) & "") = "" Then
                rs = New ADODB.Recordset
                rs.Open("SELECT * FROM Kulturen", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Code").Value = CreateGUID()
                rs.Fields("Verbandcode").Value = IstNull(rsDwl.Fields("Code").Value)
                rs.Fields("Kulturname").Value = IstNull(rsDwl.Fields("Bezeichnung").Value)
                rs.Fields("aktiv").Value = True
                rs.Update()
                rs.Close()
            End If
            rsDwl.MoveNext()
        Loop
        rsDwl.Close()

        rsDwl.Open("SELECT * FROM dwlsorte", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rsDwl.EOF
            sParent = LokalerCode("Kulturen", IstNull(rsDwl.Fields("fruchtcode").Value) & "")
            If sParent <> "" And LokalerCode("Sorten", IstNull(rsDwl.Fields("Code").Value) & "") = "" Then
                rs = New ADODB.Recordset
                rs.Open("SELECT * FROM Sorten", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Code").Value = CreateGUID()
                rs.Fields("Verbandcode").Value = IstNull(rsDwl.Fields("Code").Value)
                rs.Fields("Sortenname").Value = IstNull(rsDwl.Fields("Bezeichnung").Value)
                rs.Fields("Kulturcode").Value = sParent
                rs.Fields("Verband").Value = IstNull(rsDwl.Fields("Verband").Value)
                ' The cadastral sections of VOG name their variety by this code (frmWiesen).
                If IstNull(rsDwl.Fields("Verband").Value) = "VOG" Then
                    rs.Fields("vogcode").Value = IstNull(rsDwl.Fields("Code").Value)
                End If
                rs.Fields("aktiv").Value = True
                rs.Update()
                rs.Close()
            End If
            rsDwl.MoveNext()
        Loop
        rsDwl.Close()

        rsDwl.Open("SELECT * FROM dwlklone", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rsDwl.EOF
            sParent = LokalerCode("Sorten", IstNull(rsDwl.Fields("sortecode").Value) & "")
            If sParent <> "" And LokalerCode("Klone", IstNull(rsDwl.Fields("Code").Value) & "") = "" Then
                rs = New ADODB.Recordset
                rs.Open("SELECT * FROM Klone", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Code").Value = CreateGUID()
                rs.Fields("Verbandcode").Value = IstNull(rsDwl.Fields("Code").Value)
                rs.Fields("Klon").Value = IstNull(rsDwl.Fields("Bezeichnung").Value)
                rs.Fields("SorteCode").Value = sParent
                rs.Fields("aktiv").Value = True
                rs.Update()
                rs.Close()
            End If
            rsDwl.MoveNext()
        Loop
        rsDwl.Close()

        MsgBox("Import Kulturen / Sorten / Klone fertig")
        LoadListen()
    End Sub

    ''' <summary>
    ''' The own code of the row whose association code is sVerbandcode, or "" when there is none.
    ''' </summary>
    Private Function LokalerCode(ByVal sTabelle As String, ByVal sVerbandcode As String) As String
        Dim rs As New ADODB.Recordset
        LokalerCode = ""
        If sVerbandcode = "" Then Exit Function
        rs.Open(ParameterAbfrage("SELECT Code FROM " & sTabelle & " WHERE Verbandcode = ?", sVerbandcode), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            LokalerCode = IstNull(rs.Fields("Code").Value)
        End If
        rs.Close()
    End Function

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' frmMain looks this window up as "frmKlone". frmWiesen creates one only to run
        ' KloneImport, possibly while the listed one is open, so only the first one is listed.
        If Not FindForms("frmKlone") Then
            fForms.Add("frmKlone", "frmKlone")
            bListed = True
        End If
    End Sub

End Class
