Option Strict Off
Option Explicit On

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' The open cost and revenue windows (no other code needs them).
    Private fKosten As frmKosten
    Private fErloese As frmErloese

    ''' <summary>
    ''' The window opens at most once: FindForms decides by name, and the Else branch relies on
    ''' fKosten still holding the window created here.
    ''' </summary>
    Private Sub KostenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KostenToolStripMenuItem.Click
        If Not FindForms("frmKosten") Then
            fKosten = New frmKosten
            ' Setting MdiParent before Show makes the window a child inside this main form.
            fKosten.MdiParent = Me
            fKosten.Show()
        Else
            fKosten.BringToFront()
        End If
    End Sub

    Private Sub ErlöseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErlöseToolStripMenuItem.Click
        If Not FindForms("frmErloese") Then
            fErloese = New frmErloese
            fErloese.MdiParent = Me
            fErloese.Show()
        Else
            fErloese.BringToFront()
        End If
    End Sub

    Private Sub DüngeplanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DüngeplanToolStripMenuItem.Click
        If Not FindForms("frmduengeplan") Then
            fDuengeplan = New frmduengeplan
            fDuengeplan.MdiParent = Me
            fDuengeplan.Show()
        Else
            fDuengeplan.BringToFront()
        End If
    End Sub

    Private Sub EndabrechnungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EndabrechnungToolStripMenuItem.Click
        If Not FindForms("frmOgImport") Then
            fOgImport = New frmOGImport
            fOgImport.MdiParent = Me
            fOgImport.Show()
        Else
            fOgImport.BringToFront()
        End If
    End Sub

    Private Sub VersteigerungslieferscheineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VersteigerungslieferscheineToolStripMenuItem.Click
        If Not FindForms("frmVersteigerung") Then
            fVersteigerung = New frmVersteigerung
            fVersteigerung.MdiParent = Me
            fVersteigerung.Show()
        Else
            fVersteigerung.BringToFront()
        End If
    End Sub

    Private Sub ErntelieferscheineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErntelieferscheineToolStripMenuItem.Click
        If Not FindForms("frmLieferscheine") Then
            fLieferscheine = New frmLieferscheine
            fLieferscheine.MdiParent = Me
            fLieferscheine.Show()
        Else
            fLieferscheine.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both update-check menu entries.
    ''' </summary>
    Private Sub mnupdatekontrolle_Click(sender As Object, e As EventArgs) Handles mnupdatekontrolle.Click, Dalnerio20UpdatekontrolleToolStripMenuItem.Click
        Updatekontrolle_XML()
    End Sub

    ''' <summary>
    ''' Remote support: the remote-support program from the download server, fetched beside the
    ''' program and started as the update check does with the update.
    ''' </summary>
    Private Sub mnuFernwartung_Click(sender As Object, e As EventArgs) Handles mnuFernwartung.Click
        ' The connection is checked first, so without one nothing is downloaded or started.
        If Not Interneton() Then
            MsgBox("Bitte kontrollieren Sie Ihre Internetverbindung !", MsgBoxStyle.Critical, "Internetverbindung")
            Exit Sub
        End If
        ' Shows a progress dialog, waits 500 ms for a connection, overwrites any earlier copy
        ' beside the program, and a cancel in the dialog raises no exception.
        My.Computer.Network.DownloadFile("http://downloads.example/download/app/Fernwartung.exe", Application.StartupPath & "\Fernwartung.exe", "<update-user>", "<update-password>", True, 500, True, FileIO.UICancelOption.DoNothing)
        ' Runs the file just saved under the startup path, in a normal window with focus.
        Shell(Application.StartupPath & "\Fernwartung.exe", AppWinStyle.NormalFocus)
    End Sub

    ' The program's name and version, as the splash screen shows them.
    Private Sub Dalnerio20InfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Dalnerio20InfoToolStripMenuItem.Click
        ' Application.ProductVersion comes from the assembly's version attributes, so the shown
        ' version follows the build.
        MsgBox("Dalnerio 2.0" & vbNewLine & "Version " & Application.ProductVersion, MsgBoxStyle.Information, "Dalnerio 2.0 Info")
    End Sub

    Private Sub mnuDatensicherung_Click(sender As Object, e As EventArgs) Handles mnuDatensicherung.Click, Dalnerio20OnlinesicherungToolStripMenuItem.Click
        ' Both backup menu entries call the routine with an empty string.
        Datensicherung("")
    End Sub

    ''' <summary>
    ''' The quick bookings of the right toolbar: the booking window (as "Buchungen" opens it) with a
    ''' new booking of that type, as its menu "Neue Buchung" starts one.
    ''' </summary>
    Private Sub mnuBuchung_Click(sender As Object, e As EventArgs) Handles mnuBuchungPFL.Click, mnuBuchungHerbizid.Click, mnnBuchungDuengen.Click, mnuNewEntry.Click
        ' Clicking the toolbar button opens the booking window or brings it forward, the same way
        ' a user click on it does.
        tsBuchungen.PerformClick()
        ' If no booking window is open after that click, the quick booking stops here, so
        ' fBuchungen is only used while its window exists.
        If Not FindForms("frmBuchungen") Then Exit Sub
        ' The sender is compared by reference to choose the booking type; mnuNewEntry, and any
        ' other sender, falls through to a plain new booking.
        If sender Is mnuBuchungPFL Then
            ' PerformClick runs the item's Click handlers as a user click would, and does nothing
            ' while the item is disabled or not available.
            fBuchungen.PflanzenschutzToolStripMenuItem.PerformClick()
        ElseIf sender Is mnuBuchungHerbizid Then
            fBuchungen.HerbizidToolStripMenuItem.PerformClick()
        ElseIf sender Is mnnBuchungDuengen Then
            fBuchungen.DüngungToolStripMenuItem.PerformClick()
        Else
            fBuchungen.NeuToolStripMenuItem.PerformClick()
        End If
    End Sub

End Class
