Option Strict Off
Option Explicit On

''' <summary>
''' Each step runs on a freshly opened test database, and the form is shown inside the main window's
''' callback, so the chosen year can be checked in the database, in the shared year variable and on
''' the main window.
''' </summary>
Public Class frmSelectWirtschaftsjahrTests
    <Fact>
    Public Sub ChosenYearIsStoredAndShownInTheMainWindow()
        TestRun.Open()
        TestRun.WithMainWindow(Sub(fMain)
                                   Using d As New Dialogs
                                       fSelectWirtschaftsjahr = New frmSelectWirtschaftsjahr
                                       fSelectWirtschaftsjahr.Show()
                                       ' Lets the form's load handlers run, so the combo box is
                                       ' filled before its text is read.
                                       Application.DoEvents()
                                       Assert.Equal("2026", fSelectWirtschaftsjahr.cboWirtschaftsjahr.Text)
                                       fSelectWirtschaftsjahr.cboWirtschaftsjahr.SelectedItem = 2025
                                       ' Closing through the exit button is what carries the
                                       ' selection over; all three checks below depend on this
                                       ' click.
                                       fSelectWirtschaftsjahr.cmdExit.PerformClick()
                                   End Using
                                   ' The year is read back from the settings table as an integer,
                                   ' so the assertion expects a Long.
                                   Assert.Equal(2025L, TestRun.Scalar("SELECT Wirtschaftsjahr FROM Einstellungen"))
                                   Assert.Equal(2025, nWirtschaftsJahr)
                                   Assert.Equal("2025", fMain.tbWJahr.Text)
                               End Sub)
    End Sub
End Class
