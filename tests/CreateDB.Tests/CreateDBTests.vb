Option Strict Off
Option Explicit On

Imports Mono.Data.Sqlite

''' <summary>
''' CreateDB started in Access mode on a new empty Dalnerio.mdb creates every table of
''' LVW.CDB, fills the rows of LVW.fill and ends by itself.
''' </summary>
Public Class CreateDBTests
    Private ReadOnly sBin As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly sRun As String = Path.Combine(Path.GetTempPath(), "createdb-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(sRun, "c:", "Dalnerio"))
        File.WriteAllText(Path.Combine(sRun, "c:", "Dalnerio", "daten.ini"), "[Server]" & vbLf & "Access: 1" & vbLf & "Dbpath: " & sRun & vbLf)
        File.WriteAllBytes(Path.Combine(sRun, "Dalnerio.mdb"), New Byte() {})
    End Sub

    ''' <summary>Starts CreateDB in the run folder, as a user does, and waits for its end.</summary>
    Private Sub CreateDB()
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(sBin, "CreateDB.exe") & """")
        psi.WorkingDirectory = sRun
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(120000), "CreateDB did not end")
        End Using
    End Sub

    Private Function Sql(ByVal sDb As String, ByVal sSql As String) As Object
        Using c As New SqliteConnection("Data Source=" & Path.Combine(sRun, sDb)), cmd As New SqliteCommand(sSql, c)
            c.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub AccessStartCreatesSchemaAndFillsRows()
        CreateDB()

        Dim tables = File.ReadAllLines(Path.Combine(sBin, "LVW.CDB")).
            Where(Function(l) l.StartsWith("CREATE TABLE ", StringComparison.OrdinalIgnoreCase)).
            Select(Function(l) l.Substring(13).Split(" "c, "("c)(0)).ToList()
        Dim fills = File.ReadAllLines(Path.Combine(sBin, "LVW.fill")).Where(Function(l) l.Trim <> "").ToList()
        Assert.NotEmpty(tables)

        Using c As New SqliteConnection("Data Source=" & Path.Combine(sRun, "Dalnerio.mdb"))
            c.Open()
            Dim nRows As Long = 0
            For Each sTable As String In tables
                Using cmd As New SqliteCommand("SELECT COUNT(*) FROM [" & sTable & "]", c)
                    nRows += CLng(cmd.ExecuteScalar())
                End Using
            Next
            Assert.Equal(CLng(fills.Count), nRows)
        End Using
    End Sub

    ' With farms (Multi-Datenbanken, MultiDB set; LVW.CDB made the column), the start also updates
    ' each farm database of dbDaten.ini, read where Dalnerio's window writes it.
    <Fact>
    Public Sub AccessStartAlsoUpdatesTheFarmDatabasesOfDbDaten()
        CreateDB()
        File.Copy(Path.Combine(sRun, "Dalnerio.mdb"), Path.Combine(sRun, "Hof.mdb"))
        File.WriteAllText(Path.Combine(sRun, "c:", "Dalnerio", "dbDaten.ini"), "[Hof]" & vbLf & "Datenbank Hof" & vbLf)
        Sql("Dalnerio.mdb", "INSERT INTO Einstellungen (Wirtschaftsjahr, MultiDB) VALUES (2026, -1)")
        Sql("Hof.mdb", "DROP TABLE Lieferanten")
        CreateDB()
        Assert.Equal(1L, CLng(Sql("Hof.mdb", "SELECT COUNT(*) FROM sqlite_master WHERE name = 'Lieferanten'")))
    End Sub
End Class
