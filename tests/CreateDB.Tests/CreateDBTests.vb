Option Strict Off
Option Explicit On

Imports Mono.Data.Sqlite

''' <summary>
''' CDB-01: CreateDB started in Access mode on a new empty Dalnerio.mdb creates every table of
''' LVW.CDB, fills the rows of LVW.fill and ends by itself.
''' </summary>
Public Class CreateDBTests

    <Fact>
    Public Sub AccessStartCreatesSchemaAndFillsRows()
        Dim sBin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim sRun As String = Path.Combine(Path.GetTempPath(), "createdb-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(sRun, "c:", "Dalnerio"))
        File.WriteAllText(Path.Combine(sRun, "c:", "Dalnerio", "daten.ini"), "[Server]" & vbLf & "Access: 1" & vbLf & "Dbpath: " & sRun & vbLf)
        File.WriteAllBytes(Path.Combine(sRun, "Dalnerio.mdb"), New Byte() {})

        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(sBin, "CreateDB.exe") & """")
        psi.WorkingDirectory = sRun
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(120000), "CreateDB did not end")
        End Using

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
End Class
