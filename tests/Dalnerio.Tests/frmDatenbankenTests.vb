Option Strict Off
Option Explicit On

Public Class frmDatenbankenTests
    ''' <summary>
    ''' Stores the new form in fDatenbanken as well as returning it, then pumps the message queue
    ''' with DoEvents so the work done on showing the form has run before a test reads its controls.
    ''' </summary>
    Private Shared Function Open() As frmDatenbanken
        fDatenbanken = New frmDatenbanken
        fDatenbanken.Show()
        Application.DoEvents()
        Return fDatenbanken
    End Function

    ''' <summary>
    ''' Gives the path of the database list ini inside a test run, so every test that writes or
    ''' reads the ini addresses the same file the form is expected to list.
    ''' </summary>
    Private Shared Function Ini(ByVal sRun As String) As String
        Return Path.Combine(sRun, "c:", "Dalnerio", "dbDaten.ini")
    End Function

    <Fact>
    Public Sub TheFarmsOfTheIniAreListedOnceAfterARefresh()
        Dim sRun = TestRun.Open()
        File.WriteAllText(Ini(sRun), "[Hof]" & vbLf & "Datenbank=Hof" & vbLf)
        Using d As New Dialogs, f As frmDatenbanken = Open()
            Assert.Equal("Hof", f.grdDatenbanken(1, 1))
            ' The ini gains a second farm only after the form is open, so Berg can reach the grid
            ' only through cmdAkt; the expected count of 3 is one more than the two farms.
            File.AppendAllText(Ini(sRun), "[Berg]" & vbLf & "Datenbank=Berg" & vbLf)
            f.cmdAkt.PerformClick()
            Assert.Equal(3, f.grdDatenbanken.Rows.Count)
            Assert.Equal("Berg", f.grdDatenbanken(2, 1))
        End Using
    End Sub

    <Fact>
    Public Sub ANewFarmDatabaseGetsTheSettingsActivitiesAndCheckedData()
        Dim sRun = TestRun.Open()
        ' The empty database the new farms start from.
        Directory.CreateDirectory(Path.Combine(sRun, "backup"))
        Dim sTemplate = Path.Combine(sRun, "backup", "Dalnerio.mdb")
        ' The template copy under backup has its Einstellungen emptied, so the single 2026 year
        ' found later in Hof.mdb cannot come from the template's own settings.
        File.Copy(Path.Combine(sRun, "Dalnerio.mdb"), sTemplate)
        Dim c As New Connection
        c.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sTemplate)
        c.Execute("DELETE FROM Einstellungen")
        c.Close()
        ' These rows go into the open database conn; each one is expected in Hof.mdb because its
        ' table's checkbox is ticked below.
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('M1', 'Traktor', -1)")
        conn.Execute("INSERT INTO Personen (Code, Nachname, Aktiv) VALUES ('P1', 'Huber', -1)")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv) VALUES ('12', 'Kupfer', -1)")
        ' Each of the three Mittel detail tables gets two rows tied to Mittelnr '12', so the
        ' expected codes are the table name followed by 1 and 2.
        For Each t In {"MittelWirkstoffe", "MittelNaehrstoffe", "MittelEinsatzgrund"}
            conn.Execute("INSERT INTO " & t & " (Code, Mittelnr) VALUES ('" & t & "1', '12'), ('" & t & "2', '12')")
        Next
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv) VALUES ('B1', 'Obsthof', -1)")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('WI', 'Anger')")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, Aktiv, Flaeche) VALUES ('W1', 'WI', -1, 2500)")
        ' Dialogs.Input answers the name prompt, so the new farm and its file are both called Hof.
        Using d As New Dialogs With {.Input = "Hof"}, f As frmDatenbanken = Open()
            f.chkMaschinen.Checked = True
            f.chkPersonen.Checked = True
            f.chkMittelDuenger.Checked = True
            f.chkbetrieb.Checked = True
            f.radAllKat.Checked = True
            f.cmdNeu.PerformClick()
            ' Seen is joined with "|" so Contains can search every message shown during creation
            ' in one string.
            Assert.Contains("Datenbank/Betrieb Hof erfolgreich angelegt !", String.Join("|", d.Seen))
            Assert.Equal("Hof", f.grdDatenbanken(1, 1))
        End Using
        ' Creating a farm is expected to leave Dalneriobackup.mdb in the backup folder as well as
        ' Hof.mdb in the run folder.
        Assert.True(File.Exists(Path.Combine(sRun, "backup", "Dalneriobackup.mdb")))
        c.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & Path.Combine(sRun, "Hof.mdb"))
        Dim rs As New Recordset
        ' One query joins three parts with "|": the years in Einstellungen, the Tatigkeiten count
        ' and every copied code in UNION ALL order, which the expected string follows from M1
        ' through MittelEinsatzgrund2.
        rs.Open("SELECT (SELECT group_concat(wirtschaftsjahr) FROM Einstellungen) || '|' || (SELECT COUNT(*) FROM Tatigkeiten) || '|' || (SELECT group_concat(Code) FROM (SELECT Code FROM Maschinen UNION ALL SELECT Code FROM Personen UNION ALL SELECT Code FROM Mittel UNION ALL SELECT Code FROM Betriebe UNION ALL SELECT Code FROM Wiesenabschnitte UNION ALL SELECT Code FROM Wiesen UNION ALL SELECT Code FROM MittelWirkstoffe UNION ALL SELECT Code FROM MittelNaehrstoffe UNION ALL SELECT Code FROM MittelEinsatzgrund))", c, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Assert.Equal("2026|12|M1,P1,12,B1,W1,WI,MittelWirkstoffe1,MittelWirkstoffe2,MittelNaehrstoffe1,MittelNaehrstoffe2,MittelEinsatzgrund1,MittelEinsatzgrund2", rs.Fields(0).Value)
        rs.Close()
        c.Close()
    End Sub

    <Fact>
    Public Sub LoadingAFarmWithoutChoosingOneIsRefused()
        ' No grid cell is clicked before cmdSelect, so the refusal message must appear and conn
        ' must still be open afterwards.
        TestRun.Open()
        Using d As New Dialogs, f As frmDatenbanken = Open()
            f.cmdSelect.PerformClick()
            Assert.Contains("Datenbankauswahl: Bitte wählen Sie eine Datenbank !", d.Seen)
            Assert.Equal(ObjectStateEnum.adStateOpen, conn.State)
        End Using
    End Sub

    <Fact>
    Public Sub AFarmRefusedWithNoIsNotNamedInTheTitle()
        Dim sRun = TestRun.Open()
        File.WriteAllText(Ini(sRun), "[Hof]" & vbLf & "Datenbank=Hof" & vbLf)
        WithMainWindow(Sub(fMain)
                           fMain.Text = "Dalnerio"
                           ' Answer No declines the confirmation after Hof is chosen, so the main
                           ' window title set just above must stay unchanged.
                           Using d As New Dialogs With {.Answer = DialogResult.No}, f As frmDatenbanken = Open()
                               ClickCell(f.grdDatenbanken, 1, 1)
                               f.cmdSelect.PerformClick()
                           End Using
                           Assert.Equal("Dalnerio", fMain.Text)
                       End Sub)
    End Sub

    <Fact>
    Public Sub AFarmDatabaseIsDeletedByItsBinAfterTwoConfirmations()
        Dim sRun = TestRun.Open()
        File.WriteAllText(Ini(sRun), "[Hof]" & vbLf & "Datenbank=Hof" & vbLf & "[Berg]" & vbLf & "Datenbank=Berg" & vbLf)
        File.Copy(Path.Combine(sRun, "Dalnerio.mdb"), Path.Combine(sRun, "Hof.mdb"))
        Using d As New Dialogs, f As frmDatenbanken = Open()
            ' Clicking column 2 of Hof's row is the delete action; exactly two dialogs must
            ' appear, matching the two confirmations, and Berg moves up into row 1.
            ClickCell(f.grdDatenbanken, 1, 2)
            Assert.Equal(2, d.Seen.Count)
            Assert.Equal(2, f.grdDatenbanken.Rows.Count)
            Assert.Equal("Berg", f.grdDatenbanken(1, 1))
        End Using
        ' The delete must remove both the Hof.mdb file and its [Hof] section from the ini.
        Assert.False(File.Exists(Path.Combine(sRun, "Hof.mdb")))
        Assert.DoesNotContain("[Hof]", File.ReadAllText(Ini(sRun)))
    End Sub

    ' Loading the standard database titles the main window with the product name.
    <Fact>
    Public Sub TheStandardDatabaseLoadedTitlesTheMainWindowWithTheProductName()
        Dim sRun = TestRun.Open()
        WithMainWindow(Sub(fMain)
                           Using d As New Dialogs, f As frmDatenbanken = Open()
                               f.cmdStandard.PerformClick()
                           End Using
                           ' The expected title joins the product name, the year 2026 and the run
                           ' folder as the database location.
                           Assert.Equal("Dalnerio - Wirtschaftsjahr 2026 - DB: " & sRun, fMain.Text)
                       End Sub)
    End Sub
End Class
