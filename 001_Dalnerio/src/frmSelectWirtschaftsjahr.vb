' Lets the user pick a fiscal year from a list and, on closing, writes the choice to the
' Einstellungen table, to nWirtschaftsJahr and to frmMain.
Imports ADODB

Public Class frmSelectWirtschaftsjahr
  Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
    Me.Close()
  End Sub

  Private Sub frmSelectWirtschaftsjahr_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    SaveFormPos(Me)
    Dim r_itWirtschaftsJahr As New Recordset

    r_itWirtschaftsJahr.Open("SELECT wirtschaftsjahr FROM Einstellungen",
                             conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

    ' With both EOF and BOF true the table has no row, so one is added for the update to write
    ' into.
    If r_itWirtschaftsJahr.EOF And r_itWirtschaftsJahr.BOF Then
      r_itWirtschaftsJahr.AddNew()
    End If

    r_itWirtschaftsJahr.Fields("Wirtschaftsjahr").Value = cboWirtschaftsjahr.Text
    ' CInt raises an error if the combo text is not a whole number.
    nWirtschaftsJahr = CInt(cboWirtschaftsjahr.Text)

    r_itWirtschaftsJahr.Update()
    r_itWirtschaftsJahr.Close()
    frmMain.ChangewirtschaftsJahr(CStr(nWirtschaftsJahr))
  End Sub

  Private Sub frmSelectWirtschaftsjahr_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    LoadFormPos(Me)

    Dim n_Year As Integer = 1900

    ' The loop fills the years 2001 through 2040.
    n_Year = 2001
    Do
      cboWirtschaftsjahr.Items.Add(n_Year)
      n_Year += 1
    Loop While n_Year <= 2040
    ' Preselects the current year, even when it is outside that range.
    cboWirtschaftsjahr.Text = CStr(nWirtschaftsJahr)
  End Sub

  Public Sub New()
    InitializeComponent()
    fForms.Add("frmWirtschaftsjahr", "frmWirtschaftsjahr")
  End Sub
End Class
