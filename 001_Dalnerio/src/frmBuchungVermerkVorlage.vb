Option Strict Off
Option Explicit On

''' <summary>
''' Templates for the note (Vermerk) of a booking: a short name and the note text. Rows are edited
''' in the grid and saved at once. Grid columns: 0 code, 1 name, 2 note text.
''' </summary>
Public Class frmBuchungVermerkVorlage

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmBuchungVermerkVorlage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    Private Sub frmBuchungVermerkVorlage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)
        LoadVorlagen()
    End Sub

    Private Sub LoadVorlagen()
        Dim rs As New ADODB.Recordset
        Dim nRow As Integer = 1

        grdVorlagen.Rows.Count = 1
        rs.Open("SELECT * FROM BuchungVermerkVorlage ORDER BY Bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                grdVorlagen.AddItem("")
                grdVorlagen(nRow, 0) = IstNull(rs.Fields("Code").Value)
                grdVorlagen(nRow, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdVorlagen(nRow, 2) = IstNull(rs.Fields("Vermerk").Value)
                nRow = nRow + 1
                rs.MoveNext()
            Loop
        End If
        rs.Close()
    End Sub

    Private Sub cmdAddVorlage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddVorlage.Click
        grdVorlagen.AddItem("")
        grdVorlagen.Select(grdVorlagen.Rows.Count - 1, 1)
        grdVorlagen.Focus()
    End Sub

    Private Sub grdVorlagen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVorlagen.AfterEdit
        Dim rs As New ADODB.Recordset
        ' A row is written only once it has a name; until then it stays in the grid alone.
        If IstNull(grdVorlagen(e.Row, 1)) = "" Then Exit Sub
        ' The first save gives the row its code, which later edits and the delete use.
        If IstNull(grdVorlagen(e.Row, 0)) = "" Then grdVorlagen(e.Row, 0) = CreateGUID()

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT * FROM BuchungVermerkVorlage WHERE Code = ?"
        cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, grdVorlagen(e.Row, 0) & ""))
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF And rs.BOF Then
            rs.AddNew()
            rs.Fields("Code").Value = IstNull(grdVorlagen(e.Row, 0))
        End If
        rs.Fields("Bezeichnung").Value = IstNull(grdVorlagen(e.Row, 1))
        rs.Fields("Vermerk").Value = IstNull(grdVorlagen(e.Row, 2))
        rs.Update()
        rs.Close()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If grdVorlagen.Row < 1 Then Exit Sub
        If MsgBox("Wollen Sie die Vorlage wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = "DELETE FROM BuchungVermerkVorlage WHERE Code = ?"
            cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, grdVorlagen(grdVorlagen.Row, 0) & ""))
            cmd.Execute()
            grdVorlagen.RemoveItem(grdVorlagen.Row)
        End If
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' frmEinstellungen looks the window up under this key; Dispose removes the same one.
        fForms.Add("frmBuchungvermerkvorlage", "frmBuchungvermerkvorlage")
    End Sub

End Class
