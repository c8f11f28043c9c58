Option Strict Off
Option Explicit On

''' <summary>The database update (frmMain's Datenbankupdate and start-up update, frmEinstellungen's
''' Update Datenbank): LVW.CDB and LVW.fill beside the program run on the databases. The download
''' of new files before it needs the update server and is left out.</summary>
Public Class DbupdateTests
    ''' <summary>
    ''' Asks the SQLite catalogue behind c how many tables have exactly this name, and gives True
    ''' only for a count of 1, so a missing table gives False.
    ''' </summary>
    Private Shared Function HasTable(ByVal c As Connection, ByVal sTable As String) As Boolean
        Dim rs As New Recordset
        rs.Open("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = '" & sTable & "'", c, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        HasTable = rs.Fields(0).Value = 1
        rs.Close()
    End Function

    ' A farm database "Hof" beside the standard one, listed in dbDaten.ini, without the table
    ' Lieferanten; the returned connection to it is closed.
    Private Shared Function FarmDatabaseWithoutLieferanten(ByVal sRun As String) As Connection
        ' Hof.mdb is copied before anything is dropped, so it starts with the standard schema and
        ' differs only in lacking Lieferanten.
        File.Copy(Path.Combine(sRun, "Dalnerio.mdb"), Path.Combine(sRun, "Hof.mdb"))
        File.WriteAllText(Path.Combine(sRun, "c:", "Dalnerio", "dbDaten.ini"), "[Hof]" & vbLf & "Datenbank=Hof" & vbLf)
        Dim c As New Connection
        c.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & Path.Combine(sRun, "Hof.mdb"))
        c.Execute("DROP TABLE Lieferanten")
        c.Close()
        ' The connection is returned closed, so the caller can reopen the same object on Hof.mdb
        ' after the update has run.
        Return c
    End Function

    <Fact>
    Public Sub UpdateDatenbankMendsTheStandardAndEveryFarmDatabase()
        Dim sRun = TestRun.Open()
        Dim c As Connection = FarmDatabaseWithoutLieferanten(sRun)
        ' The standard database also loses Lieferanten, and multidb = -1 switches farm databases
        ' on, so the assertions below can see whether both databases were mended.
        conn.Execute("DROP TABLE Lieferanten")
        conn.Execute("UPDATE Einstellungen SET multidb = -1")
        Using d As New Dialogs, f As New frmEinstellungen
            f.Show()
            ClickOnTab(f.cmdDbupdate)
            Assert.Equal("Datenbank Update: Update der Datenbankstruktur erfolgreich abgeschlossen !", d.Seen.Last)
        End Using
        c.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & Path.Combine(sRun, "Hof.mdb"))
        Assert.True(HasTable(c, "Lieferanten"))
        c.Close()
        Assert.True(HasTable(conn, "Lieferanten"))
        ' After visiting Hof.mdb, conn must point back at the standard database. Backslashes are
        ' turned into slashes so the path compares on either separator.
        Assert.EndsWith(Path.Combine(sRun, "Dalnerio.mdb"), conn.ConnectionString.Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub TheStartUpdateMendsTheDatabaseBeforeItIsOpened()
        TestRun.Open()
        conn.Execute("DROP TABLE Lieferanten")
        ' conn is closed first. The start update runs before the database is opened and must leave
        ' conn closed, which the check after it confirms.
        conn.Close()
        Using d As New Dialogs
            dbupdate("")
            Assert.Empty(d.Seen)
        End Using
        Assert.Equal(ObjectStateEnum.adStateClosed, conn.State)
        Connection_Open("Backup")
        Assert.True(HasTable(conn, "Lieferanten"))
    End Sub

    <Fact>
    Public Sub TheStartUpdateAlsoMendsEveryFarmDatabaseWhenMultiDbIsOn()
        Dim sRun = TestRun.Open()
        Dim c As Connection = FarmDatabaseWithoutLieferanten(sRun)
        conn.Execute("UPDATE Einstellungen SET multidb = -1")
        conn.Close()
        ' The global flag is false while the stored setting says -1, so only the setting in the
        ' database can lead the start update to Hof.mdb.
        bMultidb = False
        Using d As New Dialogs
            dbupdate("")
        End Using
        c.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & Path.Combine(sRun, "Hof.mdb"))
        Assert.True(HasTable(c, "Lieferanten"))
        c.Close()
    End Sub

    <Fact>
    Public Sub TheServerSetupRefillsTheRowsTheProgramLooksFor()
        TestRun.Open()
        conn.Execute("DELETE FROM MittelArt")
        dbfill("")
        Dim n = File.ReadAllLines(Path.Combine(Application.StartupPath, "LVW.fill")).Count(Function(l) l.StartsWith("INSERT INTO MittelArt"))
        ' Requiring n > 0 keeps the count comparison from passing when LVW.fill has no MittelArt
        ' rows and the table stays empty.
        Assert.True(n > 0)
        Assert.Equal(CLng(n), TestRun.Scalar("SELECT COUNT(*) FROM MittelArt"))
    End Sub
End Class
