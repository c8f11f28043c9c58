' Lets the user pick materials from a grid, optionally narrowed by material type, and hands their
' codes and a quantity to fBuchungen.SetMaterial. On load the type combo is filled first, then the
' grid, and every later change of the combo reloads the grid. Column 4 of each grid row holds a
' mark, -1 for marked and 0 for unmarked, which clicks, Space and the select-all button change.
' SelectionSave copies these marks into the rows' Selected state, and cmdSetData reads only that
' Selected state.
Imports Dalnerio.DalnerioMod
Imports C1.Win.C1FlexGrid
Public Class frmDiaMaterial

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form Designer erforderlich.
        InitializeComponent()

        'Die Initialisierung executen
    End Sub

    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Fills the type combo with a leading "*** Alles ***" entry followed by every type whose aktiv
    ''' flag matches, sorted by Bezeichnung.
    ''' </summary>
    Private Sub LoadMaterialArt()
        Dim rsList As New ADODB.Recordset()
        Dim Aktiv As Integer

        Aktiv = 1
        ' The value the aktiv column is compared with depends on sAccess: -1 when sAccess is 1,
        ' otherwise 1. LoadMaterial applies the same rule.
        If sAccess = 1 Then
            Aktiv = -1
        Else
            Aktiv = 1
        End If

        cboMaterialArt.Items.Clear()
        ' This entry has an empty code, and LoadMaterial skips the type filter whenever index 0 is
        ' selected.
        cboMaterialArt.Items.Add(New mytxtItem("*** Alles ***", ""))
        ' After Items.Clear the index is -1, so setting it to 0 raises SelectedIndexChanged and
        ' runs LoadMaterial once before the load handler runs it again.
        cboMaterialArt.SelectedIndex = 0
        rsList.Open("SELECT * FROM MaterialArt WHERE aktiv = " & Aktiv & "  ORDER BY Bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' The Do…Loop Until body runs before its test, so an empty recordset has to be caught
        ' here.
        If rsList.EOF = False And rsList.BOF = False Then
            Do
                cboMaterialArt.Items.Add(New mytxtItem(rsList.Fields("Bezeichnung").Value, rsList.Fields("Code").Value))

                rsList.MoveNext()
            Loop Until rsList.EOF = True
        End If
        rsList.Close()

    End Sub
    Private Sub LoadMaterial()
        Dim rsList As New ADODB.Recordset()
        Dim i As Integer
        Dim sSQL As String = ""
        Dim strFilter As String = ""
        Dim myItem As mytxtItem
        Dim Aktiv As Integer

        i = 1
        Aktiv = 1
        If sAccess = 1 Then
            Aktiv = -1
        Else
            Aktiv = 1
        End If

        ' Keeps only the header row and drops earlier results, so data rows start at index 1 and
        ' line up with i.
        grdMaterial.Rows.Count = 1

        If cboMaterialArt.SelectedIndex > 0 Then
            myItem = cboMaterialArt.SelectedItem
            ' Doubling single quotes lets the type code sit inside a SQL string literal.
            strFilter = " and (MaterialArtCode = '" & Replace(myItem.mysData, "'", "''") & "')"

        End If

        sSQL = "SELECT Material.Code, Material.Bezeichnung AS Material, Einheiten.Bezeichnung AS Einheit, Materialart.Bezeichnung AS Materialart, Material.aktiv,"
        ' The LEFT JOIN keeps materials that have no type. The INNER JOIN drops materials whose
        ' EinheitCode has no matching unit.
        sSQL &= " Materialart.Code AS Materialartcode FROM ((Material LEFT OUTER JOIN Materialart ON Material.Materialartcode = Materialart.Code) INNER JOIN"
        sSQL &= " Einheiten ON Material.EinheitCode = Einheiten.Code)"
        sSQL &= " WHERE (Material.aktiv = " & Aktiv & ")" & strFilter & ""
        sSQL &= " ORDER BY Material.Bezeichnung"

        rsList.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rsList.EOF = False And rsList.BOF = False Then
            Do
                ' AddItem appends the row that index i then addresses.
                grdMaterial.AddItem("")

                grdMaterial.Item(i, 0) = IstNull(rsList.Fields("Code").Value)
                grdMaterial.Item(i, 1) = IstNull(rsList.Fields("Material").Value)
                grdMaterial.Item(i, 2) = IstNull(rsList.Fields("Einheit").Value)
                grdMaterial.Item(i, 3) = IstNull(rsList.Fields("Materialart").Value)

                i = i + 1

                rsList.MoveNext()
            Loop Until rsList.EOF = True
        End If
        rsList.Close()

    End Sub
    Private Sub frmDiaMaterial_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        cboMaterialArt.DisplayMember = "Text"
        LoadMaterialArt()
        LoadMaterial()


    End Sub

    Private Sub cmdShowAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdShowAll.Click

        cboMaterialArt.SelectedIndex = 0
        LoadMaterial()

    End Sub

    Private Sub cboMaterialArt_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboMaterialArt.SelectedIndexChanged

        LoadMaterial()


    End Sub

    Private Sub cmdSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelectAll.Click

        If grdMaterial.Rows.Count > 1 Then

            Dim l As Integer = 0
            Dim j As Integer = 1
            ' Toggle: if every row is already marked, all marks are cleared. Otherwise all
            ' rows are selected and marked.
            Dim allMarked As Boolean = True
            For l = j To grdMaterial.Rows.Count - 1
                If grdMaterial.Item(l, 4) <> -1 Then allMarked = False
            Next
            If allMarked Then
                grdMaterial.Select(0, 0, 0, 0, True)
                For l = j To grdMaterial.Rows.Count - 1

                    grdMaterial.Item(l, 4) = 0

                Next
            Else
                ' Selects every data row across all columns.
                grdMaterial.Select(1, 0, grdMaterial.Rows.Count - 1, grdMaterial.Cols.Count - 1, True)
                For l = j To grdMaterial.Rows.Count - 1

                    grdMaterial.Item(l, 4) = -1

                Next
            End If
        End If


    End Sub

    Private Sub cmdSetData_Click(sender As System.Object, e As System.EventArgs) Handles cmdSetData.Click

        'Damit die Selektion übernommen wird
        Call SelectionSave()

        Dim strMatCodes As String = ""
        Dim i As Integer = 1

        ' Each selected row's code is followed by vbLf, so two rows give "A" & vbLf & "B" & vbLf.
        For i = 1 To grdMaterial.Rows.Count - 1
            If grdMaterial.Rows(i).Selected = True Then
                strMatCodes = strMatCodes & grdMaterial.Item(i, 0) & vbLf
            End If
        Next

        ' An empty or non-numeric quantity is sent as 0. When no rows are selected nothing is
        ' sent, but the dialog still closes.
        If Not IsNumeric(txtMenge.Text) Or txtMenge.Text.Length = 0 Then
            If strMatCodes.Length > 0 Then
                fBuchungen.SetMaterial(strMatCodes, 0)
            End If
        Else
            If strMatCodes.Length > 0 Then
                fBuchungen.SetMaterial(strMatCodes, CDec(txtMenge.Text))
            End If
        End If

        Me.Close()


    End Sub

    Private Sub grdMaterial_Click(sender As System.Object, e As System.EventArgs) Handles grdMaterial.Click

        ' Row 0 is the header, so clicks there or with no current row change nothing. Otherwise
        ' the click flips the row's mark between -1 and 0.
        If grdMaterial.Row < 1 Then Exit Sub
        If grdMaterial.Item(grdMaterial.Row, 4) = -1 Then   ' Bei Click auf die Zeile muss zuerst die eigene Auswahl
            grdMaterial.Item(grdMaterial.Row, 4) = 0         'übernommen werden
            Call SelectionSave()
        Else
            grdMaterial.Item(grdMaterial.Row, 4) = -1
            Call SelectionSave()
        End If

    End Sub
    ''' <summary>
    ''' Rewrites Selected for every data row from column 4, so any selection the grid made without a
    ''' matching mark is dropped.
    ''' </summary>
    Private Sub SelectionSave()

        Dim j As Integer = 1

        For j = 1 To grdMaterial.Rows.Count - 1
            If grdMaterial.Item(j, 4) = -1 Then
                grdMaterial.Rows(j).Selected = True
            Else
                grdMaterial.Rows(j).Selected = False
            End If

        Next

    End Sub

    Private Sub grdMaterial_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles grdMaterial.KeyDown

        ' Space only sets the mark; unlike a click it never clears one.
        If e.KeyCode = Keys.Space Then
            grdMaterial.Item(grdMaterial.Row, 4) = -1 'Markieren Materialzeile
            Call SelectionSave()
        End If

    End Sub
End Class
