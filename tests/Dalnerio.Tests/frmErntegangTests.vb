Option Strict Off
Option Explicit On

''' <summary>Field sections as the master data forms store them, for the forms that pick them.</summary>
Friend Module Orchard
    ''' <summary>Two meadows, one variety, three active Gap sections WAB1 (2000 m²), WAB2 (3000 m²), WAB3 (1000 m²).</summary>
    Sub Sections()
        ' B1 is active and marked as the standard farm.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv, Standard) VALUES ('B1', 'Hof Egger', 'Egger', 'Anna', -1, -1)")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W1', 'Obere', -1)")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W2', 'Untere', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('S1', 'Gala')")
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Aktiv) VALUES ('K1', 'Apfel', -1)")
        ' The three sections differ in area, gross area, water amount, planting year and height;
        ' WAB2 alone has Markflaeche set.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Bruttoflaeche, Markflaeche, Wassermenge, Pflanzdatum, Meereshoehe, Aktiv, Gap) VALUES ('WAB1', 'W1', 'S1', 'K1', 'B1', 2000, 2200, 0, 8, 2015, 400, -1, -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Bruttoflaeche, Markflaeche, Wassermenge, Pflanzdatum, Meereshoehe, Aktiv, Gap) VALUES ('WAB2', 'W1', 'S1', 'K1', 'B1', 3000, 3300, -1, 12, 2016, 900, -1, -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Bruttoflaeche, Markflaeche, Wassermenge, Pflanzdatum, Meereshoehe, Aktiv, Gap) VALUES ('WAB3', 'W2', 'S1', 'K1', 'B1', 1000, 1000, 0, 4, 2018, 300, -1, -1)")
    End Sub

    ''' <summary>When frmDiaWiesen shows, marks the sections sCodes and takes them over (Übernehmen).</summary>
    Sub PickSections(ByVal ParamArray sCodes() As String)
        WhenShown(Of frmDiaWiesen)(Sub(dia)
                                       ' Row 0 is skipped; every other row is selected when its
                                       ' column-0 code is one of sCodes and deselected otherwise.
                                       For r = 1 To dia.grdWiesen.Rows.Count - 1
                                           dia.grdWiesen.Rows(r).Selected = sCodes.Contains(CStr(dia.grdWiesen(r, 0)))
                                       Next
                                       ' Übernehmen is pressed only after all rows are marked.
                                       dia.cmdGet.PerformClick()
                                   End Sub)
    End Sub
End Module

Public Class frmErntegangTests
    Private Function Open() As frmErntegang
        ' The form goes into the shared fErntegang before Show, so code that reaches the form
        ' through that variable finds this instance.
        fErntegang = New frmErntegang
        fErntegang.Show()
        Application.DoEvents()
        Return fErntegang
    End Function

    Private Sub Run(ByVal sCode As String, ByVal nJahr As Integer, ByVal sDatum As String, ByVal ParamArray sSections() As String)
        ' Both dates are stored as the same text, and the comment is 'Pflücke ' followed by the
        ' code, e.g. 'Pflücke E1'.
        conn.Execute("INSERT INTO Erntegang (Code, Wirtschaftsjahr, Erstellungsdatum, Enddatum, Kommentar) VALUES ('" & sCode & "', " & nJahr & ", '" & sDatum & "', '" & sDatum & "', 'Pflücke " & sCode & "')")
        For i = 0 To sSections.Length - 1
            ' Zeile is '0' plus the position, so the first two sections get '01' and '02'.
            conn.Execute("INSERT INTO ErntegangWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode, Zeile) VALUES ('" & sCode & "', " & nJahr & ", '" & sSections(i) & "', '0" & (i + 1) & "')")
        Next
    End Sub

    <Fact>
    Public Sub RunsOfTheYearAreListedAndTheChosenOneIsLoaded()
        TestRun.Open()
        Sections()
        Run("E1", 2026, "2026-08-20 00:00:00", "WAB1", "WAB2")
        Run("E2", 2026, "2026-09-01 00:00:00", "WAB3")
        Run("E0", 2025, "2025-09-01 00:00:00", "WAB1")
        Using d As New Dialogs, f As frmErntegang = Open()
            ' Only the two 2026 runs are listed, below the header row.
            Assert.Equal(3, f.grdResults.Rows.Count)
            ' The first listed run, E1, is loaded on opening.
            Assert.Equal("Pflücke E1", f.rchKommentar.Text)
            ' Header plus E1's two sections WAB1 and WAB2.
            Assert.Equal(3, f.grdWiesen.Rows.Count)
            ' Moving the result row loads E2: its code, its date and its one section WAB3.
            f.grdResults.Row = 2
            Assert.Equal("E2", f.lblCode.Text)
            Assert.Equal(#9/1/2026#, f.dtDatum.Value)
            Assert.Equal("WAB3", f.grdWiesen(1, 1))
            f.cboFilterWiesenabschnitt.SelectedIndex = 1
            f.cmdFind.PerformClick()
            ' The filter at index 1 is expected to find the runs holding WAB1 in both years, E0
            ' and E1; the rows are sorted because their grid order is not fixed.
            Assert.Equal("E0 2025|E1 2026", String.Join("|", Enumerable.Range(1, f.grdResults.Rows.Count - 1).Select(Function(r) f.grdResults(r, 0) & " " & f.grdResults(r, 1)).OrderBy(Function(s) s)))
        End Using
    End Sub

    <Fact>
    Public Sub NewRunWithPickedSectionsIsSaved()
        TestRun.Open()
        Sections()
        Using d As New Dialogs, f As frmErntegang = Open()
            f.cmdNeueMassnahme.PerformClick()
            f.dtDatum.Value = #8/25/2026#
            f.rchKommentar.Text = "Erste Pflücke"
            ' The dialog answer is armed before the button that shows the section dialog.
            PickSections("WAB1", "WAB3")
            f.cmdShowDiaWiesen.PerformClick()
            ' Header plus the two picked sections.
            Assert.Equal(3, f.grdWiesen.Rows.Count)
            f.cmdSaveMassnahme.PerformClick()
            ' LIKE matches the date stored as text with a time part.
            Assert.Equal("Erste Pflücke", TestRun.Scalar("SELECT Kommentar FROM Erntegang WHERE Wirtschaftsjahr = 2026 AND Erstellungsdatum LIKE '2026-08-25%'"))
            ' Zeile follows the order of the picked sections: 01 WAB1, 02 WAB3.
            Assert.Equal("01 WAB1|02 WAB3", TestRun.Scalar("SELECT group_concat(Zeile || ' ' || WiesenabschnittCode, '|') FROM (SELECT * FROM ErntegangWiesenabschnitte WHERE Wirtschaftsjahr = 2026 ORDER BY Zeile)"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionRemovedByItsDeleteCellIsGoneAfterSaving()
        TestRun.Open()
        Sections()
        Run("E1", 2026, "2026-08-20 00:00:00", "WAB1", "WAB2")
        Using d As New Dialogs, f As frmErntegang = Open()
            ' Column 2 of the first section row is its delete cell, which removes WAB1 from the
            ' grid.
            ClickCell(f.grdWiesen, 1, 2)
            f.cmdSaveMassnahme.PerformClick()
            Assert.Equal("WAB2", TestRun.Scalar("SELECT group_concat(WiesenabschnittCode) FROM ErntegangWiesenabschnitte"))
        End Using
    End Sub

    <Fact>
    Public Sub RunWithoutSectionsIsNotSaved()
        TestRun.Open()
        Using d As New Dialogs, f As frmErntegang = Open()
            f.cmdNeueMassnahme.PerformClick()
            f.cmdSaveMassnahme.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Erntegang"))
            ' Single fails unless exactly one message was shown.
            Assert.Contains("Keine Wiesenabschnitte", d.Seen.Single)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheRunAndItsSections()
        TestRun.Open()
        Run("E1", 2026, "2026-08-20 00:00:00", "WAB1")
        Run("E2", 2026, "2026-09-01 00:00:00", "WAB3")
        Using d As New Dialogs With {.Answer = DialogResult.OK}, f As frmErntegang = Open()
            ' Answer OK confirms the delete of the loaded run E1.
            f.cmdDelMassnahme.PerformClick()
            Assert.Equal("E2", TestRun.Scalar("SELECT group_concat(Code) FROM Erntegang"))
            Assert.Equal("E2", TestRun.Scalar("SELECT group_concat(Code) FROM ErntegangWiesenabschnitte"))
            ' Header plus the remaining run E2.
            Assert.Equal(2, f.grdResults.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RunsOfAnEarlierYearAreCopiedIntoTheCurrentYear()
        TestRun.Open()
        Run("E0", 2025, "2025-09-01 00:00:00", "WAB1", "WAB2")
        Run("E9", 2025, "2025-09-10 00:00:00", "WAB3")
        Using d As New Dialogs, f As frmErntegang = Open()
            ' Searching year 2025 lists its runs, and the first, E0, is loaded.
            f.cboWirtschaftsjahr.Text = "2025"
            f.cmdFind.PerformClick()
            ' Copying the loaded run writes E0 into 2026 with its comment and its sections in
            ' their line order.
            f.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.PerformClick()
            Assert.Equal("Pflücke E0", TestRun.Scalar("SELECT Kommentar FROM Erntegang WHERE Wirtschaftsjahr = 2026"))
            Assert.Equal("01 WAB1|02 WAB2", TestRun.Scalar("SELECT group_concat(w.Zeile || ' ' || w.WiesenabschnittCode, '|') FROM (SELECT * FROM ErntegangWiesenabschnitte ORDER BY Zeile) w, Erntegang e WHERE w.Code = e.Code AND w.Wirtschaftsjahr = 2026 AND e.Wirtschaftsjahr = 2026"))
            ' Copying all listed runs adds both 2025 runs again, so 2026 holds 1 + 2 = 3 runs
            ' while 2025 keeps its 2.
            f.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.PerformClick()
            Assert.Equal(3L, TestRun.Scalar("SELECT COUNT(*) FROM Erntegang WHERE Wirtschaftsjahr = 2026"))
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Erntegang WHERE Wirtschaftsjahr = 2025"))
        End Using
    End Sub
End Class
