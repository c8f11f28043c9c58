Option Strict Off
Option Explicit On

Public Class frmProgrammbestellungTests
    Private Shared Function Open() As frmProgrammbestellung
        ' Shared because it touches only the global fProgrammbestellung and the new form.
        fProgrammbestellung = New frmProgrammbestellung
        fProgrammbestellung.Show()
        Application.DoEvents()
        Return fProgrammbestellung
    End Function

    <Fact>
    Public Sub AnOrderWithoutNameOrFirmIsNotSent()
        TestRun.Open()
        ' The connection string is emptied first, so the check below shows that the order stopped
        ' before any connection string was set.
        Reconn.ConnectionString = ""
        Using d As New Dialogs, f As frmProgrammbestellung = Open()
            f.txtNachname.Text = "Huber"
            f.txtVorname.Text = "Anna"
            ClickOnTab(f.cmdBestellungSenden)
            ' First and last names alone are not enough: the single message points to the address
            ' fields, and nothing is sent.
            Assert.Equal({"Adressfelder: Bitte kontrollieren Sie die Adressfelder !"}, d.Seen)
            Assert.Equal("", Reconn.ConnectionString)
        End Using
    End Sub

    <Fact>
    Public Sub TheEnteredKeyAndUserAreKeptInTheIniForTheNextStart()
        Dim sRun = TestRun.Open()
        ' The ini lives below the run directory, in a folder named as a drive path.
        Dim sIni = Path.Combine(sRun, "c:", "Dalnerio", "daten.ini")
        ' Key names carry their colon, as the ini reads at the end use them.
        File.AppendAllText(sIni, "[Keys]" & vbLf & "Username: Anna" & vbLf)
        Using d As New Dialogs, f As frmProgrammbestellung = Open()
            Assert.Equal("Anna", f.txtBenutzername.Text)
            ' The serial field is filled from the first hard disk when the form opens.
            Assert.Equal(GetHDDSerial(0), f.txtHdSerialnumber.Text)
            f.txtKey.Text = "kein-schluessel"
            ClickOnTab(f.cmdSaveKey)
            Assert.Equal({"Dalnerio: Bitte starten Sie Dalnerio neu, damit die Änderungen übernommen werden !"}, d.Seen)
            ' The save closes the form after its message.
            Assert.True(f.IsDisposed Or Not f.Visible)
        End Using
        Dim ini As New IniFile With {.FileName = sIni}
        Assert.Equal("kein-schluessel", ini.ReadString("Keys", "Activationkey:"))
        Assert.Equal("Anna", ini.ReadString("Keys", "Username:"))
    End Sub

    ' The start's licence check with a key whose 5th and 6th characters are not digits, in a
    ' process of its own (TestRun.Alone; the refusal ends the program): the ordering dialog shows
    ' the key already cleared, and is closed as a user does.
    Public Shared Sub StartWithAMistypedKey()
        Dim ini As New IniFile With {.FileName = Path.Combine(TestRun.Open(), "c:", "Dalnerio", "daten.ini")}
        ' The connection is closed, so Connection_Open goes through the start-up path with its
        ' licence check.
        conn.Close()
        ini.WriteString("Keys", "Activationkey:", "1234AB789012345678")
        Dim t As New Timer With {.Interval = 100}
        ' Every 100 ms, each open ordering form is closed after the stored key is written to the
        ' console, with "?" standing for a missing entry.
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.OfType(Of frmProgrammbestellung).ToList
                                   Console.WriteLine("Programmbestellung, Aktivierungsschlüssel [" & ini.ReadString("Keys", "Activationkey:", "?") & "]")
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        Using d As New Dialogs
            Connection_Open("Start")
        End Using
    End Sub

    <Fact>
    Public Sub AMistypedKeyIsRefusedClearedAndTheOrderingDialogShows()
        Dim nExit As Integer
        ' Empty brackets show that the entry was cleared rather than removed, since a missing
        ' entry would print "?". The separate process must also end with exit code 0.
        Assert.Equal("Programmbestellung, Aktivierungsschlüssel []", Alone(GetType(frmProgrammbestellungTests), NameOf(StartWithAMistypedKey), nExit).Trim)
        Assert.Equal(0, nExit)
    End Sub
End Class
