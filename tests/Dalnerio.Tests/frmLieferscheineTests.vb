Option Strict Off
Option Explicit On

Public Class frmLieferscheineTests
    Private Function Open() As frmLieferscheine
        fLieferscheine = New frmLieferscheine
        fLieferscheine.Show()
        Application.DoEvents()
        Return fLieferscheine
    End Function

    <Fact>
    Public Sub NoteWithTwoSectionsIsSavedFoundAgainAndEvaluatedWithTheirShares()
        TestRun.Open()
        Sections()
        Using d As New Dialogs, f As frmLieferscheine = Open()
            f.cmdAddLieferschein.PerformClick()
            Pick(f.cboBetrieb, "Hof Egger Egger Anna")
            Pick(f.cboQualitaet, "Normale Qualität")
            f.txtLieferscheinnr.Text = "21"
            f.txtNettogewicht.Text = "1000"
            f.cmdAuswahl.PerformClick()
            Dim dia As frmDiaWiesen = Application.OpenForms.OfType(Of frmDiaWiesen).Single
            ' Row 0 is the header, so the loop starts at 1, and each row is set explicitly: only
            ' WAB1 and WAB2 end up selected and every other section is deselected.
            For r = 1 To dia.grdWiesen.Rows.Count - 1
                dia.grdWiesen.Rows(r).Selected = {"WAB1", "WAB2"}.Contains(CStr(dia.grdWiesen(r, 0)))
            Next
            dia.cmdGet.PerformClick()
            dia.Close()
            f.cmdSave.PerformClick()
        End Using
        ' A fresh form instance is opened so that the search has to read the note back from the
        ' database, not from the first window's controls.
        Using d As New Dialogs, f As frmLieferscheine = Open()
            f.txtSucheLf.Text = "21"
            f.cmdSucheLf.PerformClick()
            ' Two rows means the header plus exactly one note found for number 21.
            Assert.Equal(2, f.grdResults.Rows.Count)
            Assert.Equal({"Hof Egger Egger Anna", "Normale Qualität", "1000"}, {f.cboBetrieb.Text, f.cboQualitaet.Text, f.txtNettogewicht.Text})
            ' Column 3 holds each section's share of the note in percent, here 40 and 60 for the
            ' two picked sections.
            Assert.Equal("WAB1|40;WAB2|60", String.Join(";", Enumerable.Range(1, f.grdWiesen.Rows.Count - 1).Select(Function(r) f.grdWiesen(r, 1) & "|" & f.grdWiesen(r, 3))))
        End Using
        Using d As New Dialogs, a As New frmAuswertungen
            a.Show()
            a.tabMain.SelectedTab = a.docLieferscheine
            a.grdLieferscheineQuali.Focus()
            a.cmdLieferscheinPreview.PerformClick()
            ' The preview's text output is fetched by report name, and the weights checked below
            ' come from it.
            Dim s As String = TestRun.Report("AuswertungenLieferscheine")
            ' The evaluation splits the 1000 kg net weight by the shares: 1000 × 40 / 100 = 400 kg
            ' and 1000 × 60 / 100 = 600 kg.
            Assert.Contains("Field Kg = 400 ", s)
            Assert.Contains("Field Kg = 600 ", s)
        End Using
    End Sub

    ''' <summary>In SQL-Server mode (daten.ini Access: 0, the database of dbconfig.ini in the home folder) a bit
    ''' column has no default and True is 1: a new note of an active farm is written as no vineyard note, which
    ''' the evaluations select.</summary>
    <Fact>
    Public Sub NoteSavedInSqlServerModeIsNoVineyardNote()
        Dim sRun As String = TestRun.Open()
        ' Access: 0 in this daten.ini selects SQL-Server mode.
        File.WriteAllText(Path.Combine(sRun, "c:", "Dalnerio", "daten.ini"), "[Server]" & vbLf & "Access: 0" & vbLf & "Servername: (local)" & vbLf)
        File.WriteAllText(Path.Combine(sRun, "dbconfig.ini"), "[Server]" & vbLf & "Dbname: Hof1" & vbLf)
        ' An empty database file under the name Dbname is put into the run folder.
        File.WriteAllBytes(Path.Combine(sRun, "Hof1.mdf"), New Byte() {})
        ' HOMEDRIVE plus an empty HOMEPATH makes the run folder the home folder, which is where
        ' dbconfig.ini is read from.
        Environment.SetEnvironmentVariable("HOMEDRIVE", sRun)
        Environment.SetEnvironmentVariable("HOMEPATH", "")
        Environment.SetEnvironmentVariable("DALNERIO_SQLSERVER_DIR", sRun)
        Try
            ' The current connection is closed first so that Connection_Open connects again under
            ' the new ini settings.
            conn.Close()
            Connection_Open("Backup")
            CreateTables()
            ' Aktiv is 1 here, not -1, because in this mode a bit column stores True as 1.
            conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv) VALUES ('B1', 'Hof Egger', 'Egger', 'Anna', 1)")
            Using d As New Dialogs, f As frmLieferscheine = Open()
                f.cmdAddLieferschein.PerformClick()
                Pick(f.cboBetrieb, "Hof Egger Egger Anna")
                f.txtLieferscheinnr.Text = "22"
                f.cmdSave.PerformClick()
            End Using
            ' Only the farm and number were entered, so Weinbau = 0 must come from the save code
            ' itself, since the bit column has no default.
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Lieferscheine WHERE BetriebsCode = 'B1' AND Weinbau = 0"))
        Finally
            ' The directory variable is cleared in Finally, so it is reset even when an assertion
            ' above fails.
            Environment.SetEnvironmentVariable("DALNERIO_SQLSERVER_DIR", Nothing)
        End Try
    End Sub
End Class
