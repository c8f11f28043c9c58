Option Strict Off
Option Explicit On

''' <summary>
''' Purchases of the current business year: products (plant protection, fertiliser) in Wareneinkauf
''' and material in WareneinkaufMaterial, one tab each. Rows are edited in the grid and saved at
''' once. Grid columns: 0 code, 1 delivery-note date, 2 delivery-note number, 3 farm, 4 supplier,
''' 5 product or material, 6 quantity, then (products only) 7 unit, then net price of the line and
''' VAT percent. Stock (frmLager, frmMateriallager) and costs (frmKosten) read these rows.
''' </summary>
Public Class frmWareneinkauf
    ' Field names in grid column order.
    Private ReadOnly sMittelFelder() As String = {"Code", "Lieferscheindatum", "Lieferscheinnr", "Betriebscode", "Lieferantcode", "Mittelnr", "Menge", "Einheit", "Preis", "Mwst"}
    Private ReadOnly sMaterialFelder() As String = {"Code", "Lieferscheindatum", "Lieferscheinnr", "Betriebscode", "Lieferantcode", "Materialnr", "Menge", "Preis", "Mwst"}

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmWareneinkauf_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    Private Sub frmWareneinkauf_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)
        Me.Text = "Wareneinkauf " & nWirtschaftsJahr
        LoadCombos()
        LoadEinkauf(grdEinkauf, "Wareneinkauf", sMittelFelder)
        LoadEinkauf(grdEinkaufMaterial, "WareneinkaufMaterial", sMaterialFelder)
    End Sub

    ''' <summary>
    ''' The farm, supplier and product or material columns store codes and show names.
    ''' </summary>
    Private Sub LoadCombos()
        Dim mBetriebe As System.Collections.Specialized.ListDictionary
        Dim mLieferanten As System.Collections.Specialized.ListDictionary

        mBetriebe = NamenListe("SELECT Code, Firma AS Name FROM Betriebe ORDER BY Firma")
        mLieferanten = NamenListe("SELECT Code, Bezeichnung AS Name FROM Lieferanten ORDER BY Bezeichnung")
        grdEinkauf.Cols(3).DataMap = mBetriebe
        grdEinkauf.Cols(4).DataMap = mLieferanten
        grdEinkauf.Cols(5).DataMap = NamenListe("SELECT Code, Bezeichnung AS Name FROM Mittel ORDER BY Bezeichnung")
        grdEinkaufMaterial.Cols(3).DataMap = mBetriebe
        grdEinkaufMaterial.Cols(4).DataMap = mLieferanten
        grdEinkaufMaterial.Cols(5).DataMap = NamenListe("SELECT Code, Bezeichnung AS Name FROM Material ORDER BY Bezeichnung")
    End Sub

    Private Function NamenListe(ByVal sSql As String) As System.Collections.Specialized.ListDictionary
        Dim rs As New ADODB.Recordset
        Dim mColl As New System.Collections.Specialized.ListDictionary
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

    Private Sub LoadEinkauf(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sTabelle As String, ByVal sFelder() As String)
        Dim rs As New ADODB.Recordset
        Dim nRow As Integer = 1
        Dim i As Integer

        grd.Rows.Count = 1
        rs.Open(JahrAbfrage("SELECT * FROM " & sTabelle & " WHERE Wirtschaftsjahr = ? ORDER BY Lieferscheindatum"), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            grd.AddItem("")
            For i = 0 To UBound(sFelder)
                grd(nRow, i) = IstNull(rs.Fields(sFelder(i)).Value)
            Next
            nRow = nRow + 1
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub NeueZeile(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim rs As New ADODB.Recordset
        Dim nRow As Integer

        grd.AddItem("")
        nRow = grd.Rows.Count - 1
        ' A new purchase is dated today and belongs to the standard farm.
        grd(nRow, 1) = Today
        rs.Open("SELECT Code, Standard FROM Betriebe", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            If CBool(IstNullB(rs.Fields("Standard").Value)) Then
                grd(nRow, 3) = IstNull(rs.Fields("Code").Value)
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        grd.Select(nRow, 5)
        grd.Focus()
    End Sub

    ''' <summary>
    ''' Writes one grid row, keyed on the code in column 0. A row is written once it has a product
    ''' or material; a row without a code gets a new one and the current business year.
    ''' </summary>
    Private Sub SaveZeile(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal sTabelle As String, ByVal sFelder() As String)
        Dim rs As New ADODB.Recordset
        Dim i As Integer
        Dim sFeld As String

        If grd(nRow, 5) & "" = "" Then Exit Sub
        If grd(nRow, 0) & "" = "" Then grd(nRow, 0) = CreateGUID()

        rs.Open(ParameterAbfrage("SELECT * FROM " & sTabelle & " WHERE Code = ?", grd(nRow, 0) & ""), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF And rs.BOF Then
            rs.AddNew()
            rs.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
        End If
        For i = 0 To UBound(sFelder)
            sFeld = sFelder(i)
            Select Case sFeld
                Case "Lieferscheindatum"
                    If IsDate(grd(nRow, i)) Then rs.Fields(sFeld).Value = CDate(grd(nRow, i))
                Case "Menge", "Preis", "Mwst"
                    rs.Fields(sFeld).Value = CDbl(IstNullN(grd(nRow, i)))
                Case Else
                    rs.Fields(sFeld).Value = grd(nRow, i) & ""
            End Select
        Next
        rs.Update()
        rs.Close()
    End Sub

    ''' <summary>
    ''' The unit of a product purchase is the unit of the product (Mittel.Einheitnr).
    ''' </summary>
    Private Function MittelEinheit(ByVal sMittelnr As String) As String
        Dim rs As New ADODB.Recordset
        MittelEinheit = ""
        rs.Open(ParameterAbfrage("SELECT Einheiten.Bezeichnung FROM (Mittel INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) WHERE Mittel.Code = ?", sMittelnr), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            MittelEinheit = IstNull(rs.Fields("Bezeichnung").Value)
        End If
        rs.Close()
    End Function

    Private Sub DeleteZeile(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sTabelle As String)
        If grd.Row < 1 Then Exit Sub
        If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
            If grd(grd.Row, 0) & "" <> "" Then
                ParameterAbfrage("DELETE FROM " & sTabelle & " WHERE Code = ?", grd(grd.Row, 0) & "").Execute()
            End If
            grd.RemoveItem(grd.Row)
        End If
    End Sub

    Private Function JahrAbfrage(ByVal sSql As String) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sSql
        cmd.Parameters.Append(cmd.CreateParameter("jahr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        Return cmd
    End Function

    Private Sub grdEinkauf_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdEinkauf.AfterEdit
        If e.Col = 5 Then grdEinkauf(e.Row, 7) = MittelEinheit(grdEinkauf(e.Row, 5) & "")
        SaveZeile(grdEinkauf, e.Row, "Wareneinkauf", sMittelFelder)
    End Sub

    Private Sub grdEinkaufMaterial_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdEinkaufMaterial.AfterEdit
        SaveZeile(grdEinkaufMaterial, e.Row, "WareneinkaufMaterial", sMaterialFelder)
    End Sub

    Private Sub cmdAddEinkauf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddEinkauf.Click
        NeueZeile(grdEinkauf)
    End Sub

    Private Sub cmdAddEinkaufMaterial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddEinkaufMaterial.Click
        NeueZeile(grdEinkaufMaterial)
    End Sub

    Private Sub cmdDelEinkauf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelEinkauf.Click
        DeleteZeile(grdEinkauf, "Wareneinkauf")
    End Sub

    Private Sub cmdDelEinkaufMaterial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelEinkaufMaterial.Click
        DeleteZeile(grdEinkaufMaterial, "WareneinkaufMaterial")
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' frmMain looks the window up under this key; Dispose removes the same one.
        fForms.Add("frmWareneinkauf", "frmWareneinkauf")
    End Sub

End Class
