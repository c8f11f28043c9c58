Option Strict Off
Option Explicit On

''' <summary>
''' CreateDB in SQL Server mode as a user starts it (daten.ini "Access: 0" with server
''' and login, dbconfig.ini in the home folder naming the database Hof1), its buttons pressed on
''' the real form. The server's databases are the files &lt;db&gt;.mdf in DALNERIO_SQLSERVER_DIR.
''' </summary>
Public Class CreateDBServerTests
    Private sRun As String
    Private sServer As String

    ''' <summary>Starts CreateDB; sOther are databases already on the server (created, no tables).</summary>
    Private Function Start(ByVal ParamArray sOther() As String) As Global.CreateDB.frmMain
        ' Each call gets its own folder under the temp path, named by a fresh GUID, so no test
        ' sees another's files. sRun and sServer are set only here and read by AssertSchema and
        ' the asserts, so every test calls Start first.
        sRun = Path.Combine(Path.GetTempPath(), "createdb-" & Guid.NewGuid.ToString("N"))
        sServer = Path.Combine(sRun, "sqlserver")
        Directory.CreateDirectory(Path.Combine(sRun, "c:", "Dalnerio"))
        Directory.CreateDirectory(Path.Combine(sRun, "C:", "Users", "bauer"))
        Directory.CreateDirectory(sServer)
        ' daten.ini says Access: 0 with server and login, so CreateDB runs in SQL Server mode. Its
        ' lines are joined with vbLf.
        File.WriteAllText(Path.Combine(sRun, "c:", "Dalnerio", "daten.ini"), "[Server]" & vbLf & "Access: 0" & vbLf & "Dbpath: " & sRun & vbLf &
                          "Servername: (local)" & vbLf & "Benutzer: sa" & vbLf & "Password: geheim" & vbLf)
        File.WriteAllText(Path.Combine(sRun, "C:", "Users", "bauer", "dbconfig.ini"), "[Server]" & vbLf & "Dbname: Hof1" & vbLf)
        ' Each name becomes an empty file on the server. For example, Start("Hof1", "Hof2") leaves
        ' Hof1.mdf and Hof2.mdf of zero bytes.
        For Each s As String In sOther
            File.WriteAllBytes(Path.Combine(sServer, s & ".mdf"), New Byte() {})
        Next
        ' The current directory and environment variables belong to the whole process, and they
        ' stay set after the test ends.
        Directory.SetCurrentDirectory(sRun)
        ' HOMEDRIVE plus HOMEPATH give C:\Users\bauer, the folder where the dbconfig.ini naming
        ' Hof1 was written.
        Environment.SetEnvironmentVariable("HOMEDRIVE", "C:")
        Environment.SetEnvironmentVariable("HOMEPATH", "\Users\bauer")
        Environment.SetEnvironmentVariable("DALNERIO_SQLSERVER_DIR", sServer)
        Dim f As New Global.CreateDB.frmMain
        f.Show()
        ' This lets the messages queued by Show run before a test presses any buttons.
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Every LVW.CDB table is in the database, holding the LVW.fill rows.</summary>
    Private Sub AssertSchema(ByVal sDb As String)
        Dim sBin As String = AppDomain.CurrentDomain.BaseDirectory
        ' The table name is the text after the 13 characters of "CREATE TABLE ", up to the first
        ' space or parenthesis. For example, "CREATE TABLE Kunde (ID INT" gives Kunde.
        Dim tables = File.ReadAllLines(Path.Combine(sBin, "LVW.CDB")).
            Where(Function(l) l.StartsWith("CREATE TABLE ", StringComparison.OrdinalIgnoreCase)).
            Select(Function(l) l.Substring(13).Split(" "c, "("c)(0)).ToList()
        ' Each non-blank LVW.fill line counts as one row. Only the total over all tables is
        ' compared, not the count per table.
        Dim nFill = File.ReadAllLines(Path.Combine(sBin, "LVW.fill")).Count(Function(l) l.Trim <> "")
        ' The .mdf file is opened as SQLite. FailIfMissing makes Open throw when the file is
        ' absent instead of creating an empty one.
        Using c As New SqliteConnection("Data Source=" & Path.Combine(sServer, sDb & ".mdf") & ";FailIfMissing=True")
            c.Open()
            Dim nRows As Long = 0
            For Each sTable As String In tables
                Using cmd As New SqliteCommand("SELECT COUNT(*) FROM [" & sTable & "]", c)
                    nRows += CLng(cmd.ExecuteScalar())
                End Using
            Next
            Assert.Equal(CLng(nFill), nRows)
        End Using
    End Sub

    <Fact>
    Public Sub StartWithoutKeyLeavesTheKeyAlone()
        Dim f = Start()
        f.Close()
        Assert.DoesNotContain("Activationkey", File.ReadAllText(Path.Combine(sRun, "c:", "Dalnerio", "daten.ini")))
        Assert.Equal("Datenbank Hof1 wird angepasst ....", f.Text)
    End Sub

    <Fact>
    Public Sub DbCreateMakesTheDatabaseWithTablesAndRows()
        ' Boxes must exist before the click, because a modal box blocks PerformClick until the
        ' timer confirms it.
        Using d As New Boxes
            Dim f = Start()
            f.cmdcreate.PerformClick()
            f.Close()
            Assert.Contains("DB: Hof1 erfolgreich erstellt !", d.Seen)
        End Using
        AssertSchema("Hof1")
    End Sub

    <Fact>
    Public Sub DbUpdateBringsTablesAndRowsIntoTheDatabase()
        Using d As New Boxes
            Dim f = Start("Hof1")
            f.cmdUpdate.PerformClick()
            f.Close()
            Assert.Equal("DB: Hof1 Update erfolgreich abgeschlossen !", d.Seen.Last)
        End Using
        AssertSchema("Hof1")
    End Sub

    <Fact>
    Public Sub DbDetachAfterCreateTakesTheDatabaseOffTheServer()
        Using d As New Boxes
            Dim f = Start()
            f.cmdcreate.PerformClick()
            f.cmdDetach.PerformClick()
            f.Close()
            Assert.Equal("DB ausgehängt - Hof1", d.Seen.Last)
        End Using
        Assert.False(File.Exists(Path.Combine(sServer, "Hof1.mdf")))
        Assert.True(File.Exists(Path.Combine(sServer, "detached", "Hof1.mdf")))
    End Sub

    <Fact>
    Public Sub DbLoeschenAfterUpdateDropsTheNamedDatabaseOnly()
        Using d As New Boxes
            ' Hof2 is there to show that Delete removes only the database named in dbconfig.ini.
            Dim f = Start("Hof1", "Hof2")
            f.cmdUpdate.PerformClick()
            f.cmdDelete.PerformClick()
            f.Close()
            Assert.Equal("DB gelöscht - Hof1", d.Seen.Last)
        End Using
        Assert.False(File.Exists(Path.Combine(sServer, "Hof1.mdf")))
        Assert.True(File.Exists(Path.Combine(sServer, "Hof2.mdf")))
    End Sub
End Class

''' <summary>
''' Confirms each message box with OK, as a user does, and keeps its text. The boxes are modal,
''' so their own message loop runs this timer.
''' </summary>
Public Class Boxes
    Implements IDisposable
    Public ReadOnly Seen As New List(Of String)
    ''' <summary>
    ''' The timer ticks every 100 ms on the form message loop, which a modal box keeps running.
    ''' </summary>
    Private WithEvents tmr As New Timer With {.Interval = 100}

    Public Sub New()
        tmr.Start()
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        ' OpenForms is copied first, so the loop does not run over the live collection while
        ' answered boxes close.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Only forms whose type has a non-public instance field msgbox_text are treated as
            ' message boxes. All other forms are skipped.
            Dim fText = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' A box that is already answered but not yet closed is skipped, so it is not recorded
            ' again on the next tick.
            If fText Is Nothing OrElse Not f.Modal OrElse f.DialogResult <> DialogResult.None Then Continue For
            Seen.Add(fText.GetValue(f))
            ' Setting DialogResult on a modal form ends its dialog and returns OK to the code that
            ' showed it.
            f.DialogResult = DialogResult.OK
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Dispose()
    End Sub
End Class
