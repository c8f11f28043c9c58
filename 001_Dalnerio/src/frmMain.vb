' This is the main MDI window. Its constructor finds the Access database through Daten.ini, two
' fixed Program Files subfolders or a file dialog, then opens the shared connection, reads the
' Einstellungen table, and may open the setup wizard or the database chooser. Load then reads the
' business year, hides menus depending on sAccess and builds the caption. Menu handlers open child
' forms inside this window, reusing one that FindForms reports as open. Both exit paths ask for
' confirmation, release the tray icon and the connection, may copy dalnerio.mdb to a weekday-named
' backup, and stop the process with End.
Imports ADODB
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private WithEvents sGARVIVOSoapDaten As New Dalnerio.garvivo.betriebsheft.XWSNutriExchangeService

    ''' <summary>
    ''' Runs for every attempt to close the main window, including the title-bar button. On Yes the
    ''' End statement below stops the process, so control never comes back to this handler.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If MsgBox("Wollen Sie Dalnerio wirklich beenden?", vbYesNo + vbQuestion, "Dalnerio") = vbYes Then
            If notDalnerio.Visible = True Then notDalnerio.Visible = False
            notDalnerio.Dispose() : notDalnerio = Nothing
            ' The connection is closed before the backup below, so this process no longer has the
            ' database open when the file is copied.
            conn.Close() : conn = Nothing

            ' The backup prompt appears only when sAccess is 1. For any other value the process
            ' ends without asking.
            If sAccess = 1 Then
                If MsgBox("Wollen Sie eine Datensicherung machen ?", vbYesNo + vbQuestion, "Datensicherung") = vbYes Then
                    Dim sQuelldatei As String
                    Dim sZieldatei As String
                    Dim sTag As String
                    sTag = ""
                    ' Maps DayOfWeek to a two-letter German abbreviation. Sunday is the only value
                    ' left for the Else branch.
                    If Now.DayOfWeek = DayOfWeek.Monday Then
                        sTag = "Mo"
                    ElseIf Now.DayOfWeek = DayOfWeek.Tuesday Then
                        sTag = "Di"
                    ElseIf Now.DayOfWeek = DayOfWeek.Wednesday Then
                        sTag = "Mi"
                    ElseIf Now.DayOfWeek = DayOfWeek.Thursday Then
                        sTag = "Do"
                    ElseIf Now.DayOfWeek = DayOfWeek.Friday Then
                        sTag = "Fr"
                    ElseIf Now.DayOfWeek = DayOfWeek.Saturday Then
                        sTag = "Sa"
                    Else
                        sTag = "So"
                    End If
                    sQuelldatei = DalnerioMod.sAppPath & "\dalnerio.mdb"
                    sZieldatei = DalnerioMod.sAppPath & "\backup\dalnerio_" & sTag & ".mdb"
                    ' The backup folder is created on the first backup, because File.Copy fails if
                    ' the target folder does not exist.
                    If Not Directory.Exists(DalnerioMod.sAppPath & "\backup") Then Directory.CreateDirectory(DalnerioMod.sAppPath & "\backup")
                    ' The weekday name gives seven rotating copies, and each one overwrites the
                    ' copy from a week earlier. For example, on a Monday the file
                    ' backup\dalnerio_Mo.mdb is replaced.
                    File.Copy(sQuelldatei, sZieldatei, True)
                End If
            End If

            End
        End If
        ' This line is reached only when the answer is No. Cancelling keeps the application open.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Load runs after Sub New, so conn is already open and sAccess is already set. It reads the
    ''' year again from Einstellungen, replacing the value Sub New stored, and passes it through
    ''' ChangewirtschaftsJahr so that tbWJahr shows it.
    ''' </summary>
    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim rec As New Recordset

        rec.Open("SELECT * FROM Einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' EOF and BOF both False means there is at least one row. Only the first row is read. An
        ' empty table would leave the values set in Sub New, but Sub New already adds a row in
        ' that case.
        If (Not rec.EOF And Not rec.BOF) Then
            DalnerioMod.nWirtschaftsJahr = rec.Fields.Item("Wirtschaftsjahr").Value
            DalnerioMod.bDigitalesSpritzheft = DalnerioMod.IstNullB(rec.Fields.Item("digitalesspritzheft").Value)
        End If

        rec.Close()


        ' With sAccess 0, this hides the activation, import, calendar, database, update, backup,
        ' download and remote-maintenance entries, plus their separators. Any other value leaves
        ' them visible.
        If sAccess = 0 Then
            ProgrammaktivierungToolStripMenuItem.Visible = False
            ImportToolStripMenuItem.Visible = False
            KalenderToolStripMenuItem.Visible = False
            DatenbankenToolStripMenuItem.Visible = False

            mnupdatekontrolle.Visible = False
            mnuDatensicherung.Visible = False
            mnuDownload.Visible = False
            mnuFernwartung.Visible = False

            menuSepUpdates.Visible = False
            mnuSepBackup.Visible = False
            mnuSepKalender.Visible = False
            ToolStripSeparator17.Visible = False

            VersteigerungslieferscheineToolStripMenuItem.Visible = False

        End If

        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.EnableVisualStyles()

        ChangewirtschaftsJahr(nWirtschaftsJahr)

        DalnerioMod.LoadFormPos(Me)
        ' With sAccess 1, the caption ends with the folder in sAppPath. Otherwise it ends with
        ' sDBname. The demo flag adds a prefix and uses Application.ProductName instead of
        ' sProkutname.
        If sAccess = 1 Then
            If bDemoversion = True Then
                Me.Text = "Demoversion - " & Application.ProductName & " - Wirtschaftsjahr " & nWirtschaftsJahr & " - DB: " & sAppPath
            Else
                Me.Text = sProkutname & " - Wirtschaftsjahr " & nWirtschaftsJahr & " - DB: " & sAppPath
            End If
        Else
            If bDemoversion = True Then
                Me.Text = "Demoversion - " & Application.ProductName & " - Wirtschaftsjahr " & nWirtschaftsJahr & " - DB Name: " & sDBname
            Else
                Me.Text = sProkutname & " - Wirtschaftsjahr " & nWirtschaftsJahr & " - DB Name: " & sDBname
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles both exit menu entries. End stops the process without running any further Visual
    ''' Basic code, so frmMain_FormClosing does not ask a second time.
    ''' </summary>
    Private Sub tsBeenden_Click(sender As System.Object, e As System.EventArgs) Handles tsBeenden.Click, Dalnerio20BeendenToolStripMenuItem.Click
        If MsgBox("Wollen Sie Dalnerio wirklich beenden?", vbYesNo + vbQuestion, "Dalnerio") = vbYes Then
            ' From here on errors are ignored, except that a failed backup copy is reported, and
            ' End still runs.
            On Error Resume Next
            ' The connection and tray icon are released here in the opposite order to
            ' frmMain_FormClosing. In both cases they are released before the copy.
            conn.Close() : conn = Nothing
            notDalnerio.Visible = False
            notDalnerio.Dispose() : notDalnerio = Nothing

            If sAccess = 1 Then
                If MsgBox("Wollen Sie eine Datensicherung machen ?", vbYesNo + vbQuestion, "Datensicherung") = vbYes Then
                    Dim sQuelldatei As String
                    Dim sZieldatei As String
                    Dim sTag As String
                    sTag = ""
                    If Now.DayOfWeek = DayOfWeek.Monday Then
                        sTag = "Mo"
                    ElseIf Now.DayOfWeek = DayOfWeek.Tuesday Then
                        sTag = "Di"
                    ElseIf Now.DayOfWeek = DayOfWeek.Wednesday Then
                        sTag = "Mi"
                    ElseIf Now.DayOfWeek = DayOfWeek.Thursday Then
                        sTag = "Do"
                    ElseIf Now.DayOfWeek = DayOfWeek.Friday Then
                        sTag = "Fr"
                    ElseIf Now.DayOfWeek = DayOfWeek.Saturday Then
                        sTag = "Sa"
                    Else
                        sTag = "So"
                    End If
                    sQuelldatei = DalnerioMod.sAppPath & "\dalnerio.mdb"
                    sZieldatei = DalnerioMod.sAppPath & "\backup\dalnerio_" & sTag & ".mdb"
                    If Not Directory.Exists(DalnerioMod.sAppPath & "\backup") Then Directory.CreateDirectory(DalnerioMod.sAppPath & "\backup")
                    ' Clears any error left over from Close, Dispose or CreateDirectory, so that
                    ' Err.Number below reflects only File.Copy.
                    Err.Clear()
                    File.Copy(sQuelldatei, sZieldatei, True)
                    ' After a failed copy the message is shown, and End still ends the program.
                    If Err.Number <> 0 Then MsgBox("Die Datensicherung ist fehlgeschlagen: " & Err.Description, vbExclamation, "Datensicherung")
                End If

            End If
            End
        End If
    End Sub

    ''' <summary>
    ''' Child forms are held in module-level fields. FindForms looks for an open form by the string
    ''' passed in. If it finds none, a new instance is made an MDI child of this window. Otherwise
    ''' the existing reference is brought to the front. Reuse therefore depends on that string
    ''' matching the open form's name.
    ''' </summary>
    Private Sub KulturKloneSortenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles KulturKloneSortenToolStripMenuItem.Click
        If FindForms("frmKlone") = False Then
            fKlone = New frmKloneSorten
            fKlone.MdiParent = Me
            fKlone.Show()
        Else
            fKlone.BringToFront()
        End If
    End Sub

    Private Sub VermarktungsbetriebToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VermarktungsbetriebToolStripMenuItem.Click
        If FindForms("frmVerMark") = False Then
            fVermarkBetr = New frmVermarktungsBetriebe
            fVermarkBetr.MdiParent = Me
            fVermarkBetr.Show()
        Else
            fVermarkBetr.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Same open-or-activate pattern as the handlers above.
    ''' </summary>
    Private Sub WiesenAbschnitteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WiesenAbschnitteToolStripMenuItem.Click
        If DalnerioMod.FindForms("frmWiesen") = False Then
            fWiesen = New frmWiesen
            fWiesen.MdiParent = Me
            fWiesen.Show()
        Else
            fWiesen.BringToFront()
        End If
    End Sub


    ''' <summary>
    ''' Runs before Load. It must fill sAppPath, open conn, and set sAccess, nWirtschaftsJahr and
    ''' bMultidb, because Load and the child forms read them.
    ''' </summary>
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Setting this switch to False lets System.Net use the operating system's default TLS
        ' versions for outgoing connections, such as the SOAP service field, instead of older
        ' framework defaults. It has to be set before the first network call.
        AppContext.SetSwitch("Switch.System.Net.DontEnableSystemDefaultTlsVersions", False)

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Dim recEinstellungen As New ADODB.Recordset
        Dim bAssistentErledigt As Boolean
        bAssistentErledigt = True
        Dim objINI As IniFile
        Dim sNachrichtencenter As String
        Dim sPfad As String
        sNachrichtencenter = ""
        sPfad = ""

        objINI = New IniFile

        objINI.FileName = sLocalPath & "Daten.ini"

        ' Reads Daten.ini from sLocalPath. The keys include a trailing colon. If the Access key is
        ' missing, the default "1" is used.
        sPfad = objINI.ReadString("Server", "Dbpath:")
        sNachrichtencenter = objINI.ReadString("Update", "Nachrichtencenter:")
        sAccess = objINI.ReadString("Server", "Access:", "1")

        ' An empty Dbpath starts the search. It tries ProgramFiles first, then ProgramFiles(x86),
        ' and falls back to asking the user for the .mdb file.
        If sPfad = "" Then
            sPfad = System.Environment.GetEnvironmentVariable("ProgramFiles") & "\Alvara"
            If File.Exists((sPfad & "\dalnerio.mdb")) = False Then
                sPfad = System.Environment.GetEnvironmentVariable("ProgramFiles(x86)") & "\Alvara"
                If File.Exists((sPfad & "\dalnerio.mdb")) = False Then
                    openDB.InitialDirectory = "C:\"
                    openDB.Filter = "Access Datenbank (*.mdb)|*.mdb"
                    ' Cancelling the dialog ends the application, because nothing below can run
                    ' without a database path.
                    If openDB.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then End
                    ' Removes the last 12 characters, which are "\dalnerio.mdb", to get the folder.
                    ' For example, C:\Daten\dalnerio.mdb gives C:\Daten. This only works if the
                    ' chosen file has exactly that name.
                    sPfad = Mid$(openDB.FileName, 1, openDB.FileName.Length() - 12)
                End If
            End If
            ' The folder that was found is written back to Daten.ini, so the next start takes the
            ' Else branch and skips the search.
            objINI.WriteString("Server", "Dbpath:", sPfad)
            DalnerioMod.sAppPath = sPfad
        Else
            DalnerioMod.sAppPath = sPfad
        End If

        If sNachrichtencenter = "1" Then
            ' dbupdate is called before Connection_Open, and only when the Nachrichtencenter key
            ' is exactly "1".
            dbupdate("")
        End If

        ' Every recordset below uses conn, so the connection must be opened first.
        DalnerioMod.Connection_Open("Start")

        ' Clears the mittelhinweise flag in the first Einstellungen row, but only for this product
        ' version and with Nachrichtencenter on.
        If sNachrichtencenter = "1" And Application.ProductVersion = "2.1.5.0" Then
            recEinstellungen.Open("SELECT * FROM Einstellungen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If (Not recEinstellungen.EOF And Not recEinstellungen.BOF) Then
                recEinstellungen.Fields.Item("mittelhinweise").Value = False
                recEinstellungen.Update()
            End If
            recEinstellungen.Close()
        End If

        recEinstellungen.Open("SELECT * FROM Einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If (Not recEinstellungen.EOF And Not recEinstellungen.BOF) Then
            ' bMultidb is read here and used further down to decide whether the database chooser
            ' opens at startup.
            bMultidb = DalnerioMod.IstNullB(recEinstellungen.Fields.Item("multidb").Value)
        End If

        recEinstellungen.Close()

        recEinstellungen.Open("SELECT showassistent, wirtschaftsjahr FROM Einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' An empty Einstellungen table gets a first row with the current year. bAssistentErledigt
        ' False then opens the setup wizard below.
        If recEinstellungen.EOF And recEinstellungen.BOF Then
            recEinstellungen.AddNew()
            recEinstellungen.Fields.Item("Wirtschaftsjahr").Value = Year(Now)
            recEinstellungen.Update()
            nWirtschaftsJahr = Year(Now)
            bAssistentErledigt = False
        Else
            ' If showassistent converts to False, the wizard is treated as not yet completed.
            bAssistentErledigt = DalnerioMod.IstNullB(recEinstellungen.Fields.Item("showassistent").Value)
            nWirtschaftsJahr = DalnerioMod.IstNull(recEinstellungen.Fields.Item("Wirtschaftsjahr").Value)
        End If
        recEinstellungen.Close()

        If bAssistentErledigt = False Then
            ' The wizard is opened only if FindForms reports that it is not already open.
            If FindForms("frmassistent") = False Then
                fAssistent = New frmAssistent
                fAssistent.MdiParent = Me
                fAssistent.Show()
            End If
        End If

        ' Both conditions must hold: sAccess 1 and multidb set. Otherwise no database chooser
        ' opens at startup.
        If sAccess = 1 Then
            If bMultidb = True Then
                If FindForms("frmDatenbanken") = False Then
                    fDatenbanken = New frmDatenbanken
                    fDatenbanken.MdiParent = Me
                    fDatenbanken.Show()
                Else
                    fDatenbanken.BringToFront()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' MittelCodeKontrolle runs only when a new bookings window is about to be created. If it
    ''' returns False, nothing opens. An already open window is brought forward without the check.
    ''' </summary>
    Private Sub tsBuchungen_Click(sender As System.Object, e As System.EventArgs) Handles tsBuchungen.Click
        If FindForms("frmBuchungen") = False Then
            If MittelCodeKontrolle() = False Then Exit Sub
            fBuchungen = New frmBuchungen
            fBuchungen.MdiParent = Me
            fBuchungen.Show()
        Else
            fBuchungen.BringToFront()
        End If

    End Sub


    ''' <summary>
    ''' Keeps the module-wide year and the toolbar text in step, both set from one value. Load calls
    ''' it, and being Public it can also be called from outside this form. The String is assigned to
    ''' nWirtschaftsJahr through Visual Basic's implicit conversion.
    ''' </summary>
    Public Sub ChangewirtschaftsJahr(ByVal sJahr As String)

        DalnerioMod.nWirtschaftsJahr = sJahr
        tbWJahr.Text = sJahr
    End Sub

    ''' <summary>
    ''' Clicking the year on the toolbar opens the year selection form, or brings it forward if it
    ''' is already open.
    ''' </summary>
    Private Sub tbWJahr_Click(sender As System.Object, e As System.EventArgs) Handles tbWJahr.Click
        If FindForms("frmWirtschaftsjahr") = False Then
            fSelectWirtschaftsjahr = New frmSelectWirtschaftsjahr
            fSelectWirtschaftsjahr.MdiParent = Me
            fSelectWirtschaftsjahr.Show()
        Else
            fSelectWirtschaftsjahr.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Same open-or-activate pattern, keyed by "frmSpritzmittel".
    ''' </summary>
    Private Sub SpritzmittelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SpritzmittelToolStripMenuItem.Click
        If FindForms("frmSpritzmittel") = False Then
            fMittel = New frmSpritzmittel
            fMittel.MdiParent = Me
            fMittel.Show()
        Else
            fMittel.BringToFront()
        End If
    End Sub

    Private Sub MaschienenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MaschienenToolStripMenuItem.Click
        If FindForms("frmMaschinen") = False Then
            fmaschinen = New frmMaschinen
            fmaschinen.MdiParent = Me
            fmaschinen.Show()
        Else
            fmaschinen.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, with the lookup string "frmPersonen" and the field fPersonen.
    ''' </summary>
    Private Sub PersonenTaetigkeitenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PersonenTaetigkeitenToolStripMenuItem.Click
        If (DalnerioMod.FindForms("frmPersonen") = False) Then
            fPersonen = New frmPersonen_Taetigkeiten
            fPersonen.MdiParent = Me
            fPersonen.Show()
        Else
            fPersonen.BringToFront()
        End If
    End Sub

    Private Sub EinheitenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EinheitenToolStripMenuItem.Click
        If (DalnerioMod.FindForms("frmEinheiten") = False) Then
            fEinheiten = New frmEinheiten
            fEinheiten.MdiParent = Me
            fEinheiten.Show()
        Else
            fEinheiten.BringToFront()
        End If
    End Sub

    Private Sub DuengerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DuengerToolStripMenuItem.Click
        If (DalnerioMod.FindForms("frmduenger") = False) Then
            fDuenger = New frmDuenger
            fDuenger.MdiParent = Me
            fDuenger.Show()
        Else
            fDuenger.BringToFront()
        End If
    End Sub

    Private Sub MaterialToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MaterialToolStripMenuItem.Click
        ' The light-version check comes before FindForms, so in light mode the material form is
        ' never opened or brought forward from here.
        If bLightversion = True Then
            MsgBox("Sie benutzen die Lightversion, diese Funktion ist nur in der Vollversion verfügbar !", vbInformation, "Lightversion")
        Else
            If (DalnerioMod.FindForms("frmMaterial") = False) Then
                fMaterial = New frmMaterial
                fMaterial.MdiParent = Me
                fMaterial.Show()
            Else
                fMaterial.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Load hides this menu entry when sAccess is 0, so the handler is reachable only in the other
    ''' modes.
    ''' </summary>
    Private Sub ProgrammaktivierungToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ProgrammaktivierungToolStripMenuItem.Click

        If (DalnerioMod.FindForms("frmKeyeingabe") = False) Then
            fProgrammbestellung = New frmProgrammbestellung
            fProgrammbestellung.MdiParent = Me
            fProgrammbestellung.Show()
        Else
            fProgrammbestellung.BringToFront()
        End If

    End Sub

    Private Sub EinstellungenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EinstellungenToolStripMenuItem.Click
        If (DalnerioMod.FindForms("frmeinstellungen") = False) Then
            fEinstellungen = New frmEinstellungen
            fEinstellungen.MdiParent = Me
            fEinstellungen.Show()
        Else
            fEinstellungen.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Like the bookings handler, the MittelCodeKontrolle gate applies only when a new stock window
    ''' is about to be created.
    ''' </summary>
    Private Sub LagerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LagerToolStripMenuItem.Click
        If (DalnerioMod.FindForms("frmLager") = False) Then
            If MittelCodeKontrolle() = False Then Exit Sub
            fLager = New frmLager
            fLager.MdiParent = Me
            fLager.Show()
        Else
            fLager.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Load also hides the import entry when sAccess is 0.
    ''' </summary>
    Private Sub ImportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ImportToolStripMenuItem.Click
        If (DalnerioMod.FindForms("frmImport") = False) Then
            fImportAccess = New frmImportAccess
            fImportAccess.MdiParent = Me
            fImportAccess.Show()
        Else
            fImportAccess.BringToFront()
        End If
    End Sub

End Class
