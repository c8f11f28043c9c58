' Maintains two lookup tables in two editable grids: materials in grdMaterialSuche and material
' types in grdMaterialart. Load fills the unit and type code-to-name maps for the material grid,
' then both grids. Each AfterEdit writes the edited row straight back through ADODB, keyed by the
' code in column 0; clicking the delete-image column removes the record and the row. All queries
' share the connection DalnerioMod.conn, and any user value goes in through CreateCommand as a
' parameter. Saving a type reloads the type map, so the material grid's type column shows new or
' renamed types.
Imports ADODB
Imports C1.Win.C1FlexGrid
Public Class frmMaterial

    Private Sub cmdExit_Click_1(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Nothing reaches the database here. AddItem appends at the end, so Rows.Count - 1 is the new
    ''' row. Aktiv is preset to 1, and the cursor lands on the name column because AfterEdit saves a
    ''' row only once it has a name.
    ''' </summary>
    Private Sub cmdAddMaterial_Click(sender As Object, e As EventArgs) Handles cmdAddMaterial.Click
        'Neue Zeile hinzufügen
        grdMaterialSuche.AddItem("")
        grdMaterialSuche.SetCellImage(grdMaterialSuche.Rows.Count - 1, 5, picDelete.Image)
        grdMaterialSuche(grdMaterialSuche.Rows.Count - 1, 4) = 1
        grdMaterialSuche.Select(grdMaterialSuche.Rows.Count - 1, 1)
        grdMaterialSuche.Focus()
    End Sub

    ''' <summary>
    ''' Builds a command with one input parameter (adVarWChar, size 255) for the single ?
    ''' placeholder. Every caller passes SQL with exactly one placeholder.
    ''' </summary>
    Private Function CreateCommand(ByVal strSQL As String, ByVal strValue As String) As Command
        Dim cmd As New Command
        cmd.ActiveConnection = DalnerioMod.conn
        cmd.CommandText = strSQL
        cmd.Parameters.Append(cmd.CreateParameter("p1", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, strValue))
        Return cmd
    End Function

    ''' <summary>
    ''' Row 0 is the header, so setting Rows.Count to 1 clears the old results, and lCounter starts
    ''' at 1 to match the first row AddItem appends. Columns: 0 code, 1 name, 2 unit code, 3 type
    ''' code, 4 active, 5 delete image.
    ''' </summary>
    Private Sub FindMaterial()
        Dim rs As New Recordset
        Dim lCounter As Integer
        lCounter = 1

        Dim strSQL As String = ""

        strSQL = "SELECT Material.Code, Material.Bezeichnung, materialart.bezeichnung as Materialart, Material.Einheitcode, Material.Materialartcode, Material.Aktiv"
        strSQL = strSQL & " FROM (Material LEFT OUTER JOIN Materialart ON Material.Materialartcode = Materialart.Code)"
        strSQL = strSQL & " WHERE material.Bezeichnung Like ?"
        strSQL = strSQL & " ORDER BY material.Bezeichnung"

        grdMaterialSuche.Rows.Count = 1

        ' The text is wrapped in % on both sides, so "holz" matches any name containing it. Empty
        ' text gives "%%", which matches every row whose name is not null.
        rs.Open(CreateCommand(strSQL, "%" & txtSucheMaterial.Text & "%"), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                grdMaterialSuche.AddItem("")
                ' Each field passes through IstNull before it is written to the grid.
                grdMaterialSuche(lCounter, 0) = IstNull(rs.Fields("Code").Value)
                grdMaterialSuche(lCounter, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdMaterialSuche(lCounter, 2) = IstNull(rs.Fields("einheitcode").Value)
                grdMaterialSuche(lCounter, 3) = IstNull(rs.Fields("materialartcode").Value)
                grdMaterialSuche(lCounter, 4) = IstNull(rs.Fields("Aktiv").Value)
                grdMaterialSuche.SetCellImage(lCounter, 5, picDelete.Image)
                rs.MoveNext()
                lCounter += 1
            Loop
        End If
    End Sub
    Private Sub frmMaterial_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        txtSucheMaterial.Focus()
    End Sub

    ''' <summary>
    ''' LoadMaterialart and LoadEinheit set the DataMaps for columns 2 and 3 of the material grid,
    ''' so the stored codes show as names.
    ''' </summary>
    Private Sub frmMaterial_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadMaterialart()
        LoadEinheit()
        FindMaterial()
        FindMaterialart()

    End Sub

    ''' <summary>
    ''' Builds a code-to-name map of active units for column 2. If sAccess equals 1, the filter
    ''' value is -1; otherwise it is 1.
    ''' </summary>
    Private Sub LoadEinheit()
        Dim EDictionary As Specialized.ListDictionary = New Specialized.ListDictionary
        Dim rs As New Recordset
        Dim iAktiv As Integer

        iAktiv = 1
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If

        rs.Open("SELECT Code, Bezeichnung FROM Einheiten where aktiv = " & iAktiv & " ORDER BY Bezeichnung", DalnerioMod.conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                ' ListDictionary.Add throws on a duplicate key, so a Code appearing twice in the
                ' result would stop the load.
                EDictionary.Add(rs.Fields("Code").Value, Trim(rs.Fields("Bezeichnung").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        grdMaterialSuche.Cols(2).DataMap = EDictionary
    End Sub

    ''' <summary>
    ''' Same as LoadEinheit, but the map comes from the active rows of Materialart and goes on
    ''' column 3. grdMaterialart_AfterEdit calls it again after each save.
    ''' </summary>
    Private Sub LoadMaterialart()
        Dim MDictionary As Specialized.ListDictionary = New Specialized.ListDictionary
        Dim rs As New Recordset
        Dim iAktiv As Integer

        iAktiv = 1
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If

        rs.Open("SELECT Code, Bezeichnung FROM Materialart where aktiv = " & iAktiv & " ORDER BY Bezeichnung", DalnerioMod.conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                MDictionary.Add(rs.Fields("Code").Value, Trim(rs.Fields("Bezeichnung").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        grdMaterialSuche.Cols(3).DataMap = MDictionary
    End Sub

    ''' <summary>
    ''' Unlike the type map, this lists every type, active or not, so inactive types can still be
    ''' edited. Columns: 0 code, 1 name, 2 active, 3 delete image.
    ''' </summary>
    Private Sub FindMaterialart()
        Dim rs As New Recordset
        Dim lCounter As Integer
        lCounter = 1

        Dim strSQL As String = ""

        strSQL = "SELECT Materialart.Code, Materialart.Bezeichnung, Materialart.Aktiv from materialart order by materialart.bezeichnung"

        grdMaterialart.Rows.Count = 1

        rs.Open(strSQL, DalnerioMod.conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                grdMaterialart.AddItem("")
                grdMaterialart(lCounter, 0) = IstNull(rs.Fields("Code").Value)
                grdMaterialart(lCounter, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdMaterialart(lCounter, 2) = IstNull(rs.Fields("Aktiv").Value)
                grdMaterialart.SetCellImage(lCounter, 3, picDelete.Image)
                rs.MoveNext()
                lCounter += 1
            Loop
            grdMaterialart.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Upsert of the current row. A row with an empty name is skipped. A row with no code gets a
    ''' new GUID, which is also written into column 0, so later edits to that row find the same
    ''' record.
    ''' </summary>
    Private Sub grdMaterialSuche_AfterEdit(sender As Object, e As RowColEventArgs) Handles grdMaterialSuche.AfterEdit
        Dim rs As Recordset
        If grdMaterialSuche.Row > 0 Then
            rs = New Recordset
            If grdMaterialSuche(grdMaterialSuche.Row, 1) = "" Then Exit Sub
            If grdMaterialSuche(grdMaterialSuche.Row, 0) = "" Then grdMaterialSuche(grdMaterialSuche.Row, 0) = CreateGUID()
            rs.Open(CreateCommand("SELECT * FROM Material WHERE Code = ?", CStr(grdMaterialSuche(grdMaterialSuche.Row, 0) & "")), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            ' When no record has this code, the cursor is at both EOF and BOF, so AddNew inserts.
            ' Otherwise the fields below overwrite the existing record. Example: a row from
            ' cmdAddMaterial gets its name typed, a GUID is created and a record inserted with
            ' Aktiv 1; changing its unit afterwards finds that GUID and updates it.
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs.Fields("Code").Value = grdMaterialSuche(grdMaterialSuche.Row, 0)
            rs.Fields("Bezeichnung").Value = grdMaterialSuche(grdMaterialSuche.Row, 1)
            rs.Fields("Einheitcode").Value = grdMaterialSuche(grdMaterialSuche.Row, 2)
            rs.Fields("Materialartcode").Value = grdMaterialSuche(grdMaterialSuche.Row, 3)
            rs.Fields("aktiv").Value = grdMaterialSuche(grdMaterialSuche.Row, 4)
            rs.Update()
            rs.Close()
        End If
    End Sub

    Private Sub cmdAddMaterialart_Click(sender As Object, e As EventArgs) Handles cmdAddMaterialart.Click
        'Neue Zeile hinzufügen
        grdMaterialart.AddItem("")
        grdMaterialart.SetCellImage(grdMaterialart.Rows.Count - 1, 3, picDelete.Image)
        grdMaterialart(grdMaterialart.Rows.Count - 1, 2) = 1
        grdMaterialart.Select(grdMaterialart.Rows.Count - 1, 1)
        grdMaterialart.Focus()
    End Sub

    ''' <summary>
    ''' Same upsert as grdMaterialSuche_AfterEdit, but for types, with only name and active.
    ''' </summary>
    Private Sub grdMaterialart_AfterEdit(sender As Object, e As RowColEventArgs) Handles grdMaterialart.AfterEdit
        Dim rs As Recordset
        If grdMaterialart.Row > 0 Then
            rs = New Recordset
            If grdMaterialart(grdMaterialart.Row, 1) = "" Then Exit Sub
            If grdMaterialart(grdMaterialart.Row, 0) = "" Then grdMaterialart(grdMaterialart.Row, 0) = CreateGUID()
            rs.Open(CreateCommand("SELECT * FROM Materialart WHERE Code = ?", CStr(grdMaterialart(grdMaterialart.Row, 0) & "")), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs.Fields("Code").Value = grdMaterialart(grdMaterialart.Row, 0)
            rs.Fields("Bezeichnung").Value = grdMaterialart(grdMaterialart.Row, 1)
            rs.Fields("aktiv").Value = grdMaterialart(grdMaterialart.Row, 2)
            rs.Update()
            rs.Close()
        End If
        ' Runs after the If, so it reloads the type map for the material grid even when the row is
        ' not above the header. It is skipped when the name is empty, because Exit Sub returns
        ' first.
        LoadMaterialart()
    End Sub

    ''' <summary>
    ''' MouseCol and MouseRow check that the click hit the delete image on a data row. The record
    ''' deleted is the one whose code is in column 0 of the current Row.
    ''' </summary>
    Private Sub grdMaterialart_MouseClick(sender As Object, e As MouseEventArgs) Handles grdMaterialart.MouseClick
        If grdMaterialart.MouseCol = 3 And grdMaterialart.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                ' Appending "" turns an empty cell into an empty string. An unsaved row then
                ' matches no record, and only the grid row is removed.
                CreateCommand("DELETE FROM Materialart WHERE Code = ?", CStr(grdMaterialart(grdMaterialart.Row, 0) & "")).Execute()
                grdMaterialart.RemoveItem(grdMaterialart.Row)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same delete flow as grdMaterialart_MouseClick, using column 5 and the Material table.
    ''' </summary>
    Private Sub grdMaterialSuche_MouseClick(sender As Object, e As MouseEventArgs) Handles grdMaterialSuche.MouseClick
        If grdMaterialSuche.MouseCol = 5 And grdMaterialSuche.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                CreateCommand("DELETE FROM Material WHERE Code = ?", CStr(grdMaterialSuche(grdMaterialSuche.Row, 0) & "")).Execute()
                grdMaterialSuche.RemoveItem(grdMaterialSuche.Row)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Enter or F3 in the search box runs the same search as the search button.
    ''' </summary>
    Private Sub txtSucheMaterial_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSucheMaterial.KeyUp
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.F3 Then
            FindMaterial()
        End If
    End Sub


    ''' <summary>
    ''' Registers the form in fForms under the key "frmMaterial" after the designer has built the
    ''' controls.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        fForms.Add("frmMaterial", "frmMaterial")

    End Sub

    Private Sub cmdSucheMaterial_Click(sender As Object, e As EventArgs) Handles cmdSucheMaterial.Click
        FindMaterial()
    End Sub

    ''' <summary>
    ''' This uses the same Like filter as FindMaterial but without the type join; the type column
    ''' gets the type code, as in FindMaterial.
    ''' </summary>
    Private Sub AllesAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllesAnzeigenToolStripMenuItem.Click
        Dim rs As New Recordset
        Dim lCounter As Integer
        lCounter = 1

        Dim strSQL As String = ""

        strSQL = "SELECT Material.Code, Material.Bezeichnung, Material.Einheitcode, Material.Materialartcode, Material.Aktiv"
        strSQL = strSQL & " FROM material"
        strSQL = strSQL & " WHERE material.Bezeichnung Like ?"
        strSQL = strSQL & " ORDER BY material.Bezeichnung"

        grdMaterialSuche.Rows.Count = 1

        rs.Open(CreateCommand(strSQL, "%" & txtSucheMaterial.Text & "%"), , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                grdMaterialSuche.AddItem("")
                grdMaterialSuche(lCounter, 0) = IstNull(rs.Fields("Code").Value)
                grdMaterialSuche(lCounter, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdMaterialSuche(lCounter, 2) = IstNull(rs.Fields("einheitcode").Value)
                grdMaterialSuche(lCounter, 3) = IstNull(rs.Fields("materialartcode").Value)
                grdMaterialSuche(lCounter, 4) = IstNull(rs.Fields("Aktiv").Value)
                grdMaterialSuche.SetCellImage(lCounter, 5, picDelete.Image)
                rs.MoveNext()
                lCounter += 1
            Loop
            ' Focus moves to the grid only when at least one row was found.
            grdMaterialSuche.Focus()
        End If
    End Sub
End Class
