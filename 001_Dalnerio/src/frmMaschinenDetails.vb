''' <summary>
''' Shows the machine code held in DalnerioMod.sMaschinencode, restoring the window position on load
''' and saving it on close.
''' </summary>
Public Class frmMaschinenDetails
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmMaschinenDetails_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DalnerioMod.SaveFormPos(Me)
    End Sub

    Private Sub frmMaschinenDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim rs As New ADODB.Recordset
        DalnerioMod.LoadFormPos(Me)
        ' Doubling single quotes keeps a code that contains an apostrophe inside the SQL string
        ' literal.
        rs.Open("Select * from maschinen where code ='" & Replace(DalnerioMod.sMaschinencode, "'", "''") & "'", DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then

        End If
        rs.Close()
        ' The label shows the shared code whether or not a matching row was found.
        lblcode.Text = DalnerioMod.sMaschinencode
    End Sub

End Class
