Option Strict Off
Option Explicit On

Public Class frmOekologischeMassnahmenTests
    Private Function Open() As frmOekologischeMassnahmen
        ' The global fOekologischeMassnahmen holds the instance that the form code works on.
        ' DoEvents lets Load run, which lists the year's measures and loads the first one before
        ' any assertion.
        fOekologischeMassnahmen = New frmOekologischeMassnahmen
        fOekologischeMassnahmen.Show()
        Application.DoEvents()
        Return fOekologischeMassnahmen
    End Function

    Private Sub Types()
        ' This adds two measure types, by code and name, and one active person who serves as the
        ' user of every measure in these tests.
        conn.Execute("INSERT INTO MassnahmeTyp (Code, Bezeichnung) VALUES ('40009', 'Nistkästen')")
        conn.Execute("INSERT INTO MassnahmeTyp (Code, Bezeichnung) VALUES ('40018', 'Blühstreifen')")
        conn.Execute("INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('P1', 'Huber', 'Max', -1)")
    End Sub

    Private Sub Measure(ByVal sCode As String, ByVal nJahr As Integer, ByVal sDatum As String, ByVal sSection As String, ByVal sTyp As String)
        ' Writes a measure as three rows linked by Code and year: the header with the user's name
        ' stored beside the user code and the comment "Hecke <code>", one section row, and one
        ' type row, both with Zeile 01.
        conn.Execute("INSERT INTO Massnahmen (Code, Wirtschaftsjahr, Erstellungsdatum, Anwender, Anwendername, Kommentar, Gesendet) VALUES ('" & sCode & "', " & nJahr & ", '" & sDatum & "', 'P1', 'Huber Max', 'Hecke " & sCode & "', 0)")
        conn.Execute("INSERT INTO MassnahmenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode, Zeile) VALUES ('" & sCode & "', " & nJahr & ", '" & sSection & "', '01')")
        conn.Execute("INSERT INTO Massnahmenpunkte (Code, Wirtschaftsjahr, Massnahme, Zeile) VALUES ('" & sCode & "', " & nJahr & ", '" & sTyp & "', '01')")
    End Sub

    <Fact>
    Public Sub MeasuresOfTheYearAreListedAndTheChosenOneIsLoaded()
        TestRun.Open()
        Sections()
        Types()
        Measure("M1", 2026, "2026-04-10 00:00:00", "WAB1", "40009")
        Measure("M2", 2026, "2026-05-10 00:00:00", "WAB3", "40018")
        Measure("M0", 2025, "2025-05-10 00:00:00", "WAB1", "40018")
        Using d As New Dialogs, f As frmOekologischeMassnahmen = Open()
            ' The grid holds the header plus M1 and M2. M0 belongs to 2025 and is not listed.
            Assert.Equal(3, f.grdResults.Rows.Count)
            Assert.Equal("Huber Max", f.cboAnwender.Text)
            ' On open, the first listed measure, M1, is loaded into the fields and into both
            ' grids.
            Assert.Equal("WAB1", f.grdWiesen(1, 1))
            Assert.Equal("40009", f.grdMassnahme(1, 1))
            ' Moving the result row loads that measure: M2's comment and its type 40018.
            f.grdResults.Row = 2
            Assert.Equal("Hecke M2", f.rchKommentar.Text)
            Assert.Equal("40018", f.grdMassnahme(1, 1))
            f.cboFilterWiesenabschnitt.SelectedIndex = 1
            ' The section filter searches across years: M1 of 2026 and M0 of 2025 both lie on
            ' WAB1. The order of the list isn't fixed, so the codes are sorted before comparing.
            f.cmdFind.PerformClick()
            Assert.Equal("M0|M1", String.Join("|", Enumerable.Range(1, f.grdResults.Rows.Count - 1).Select(Function(r) CStr(f.grdResults(r, 0))).OrderBy(Function(s) s)))
        End Using
    End Sub

    <Fact>
    Public Sub NewMeasureWithSectionsAndTypeIsSaved()
        TestRun.Open()
        Sections()
        Types()
        Using d As New Dialogs, f As frmOekologischeMassnahmen = Open()
            f.cmdNeueMassnahme.PerformClick()
            ' Index 1 is the single person, as the name stored later shows.
            f.cboAnwender.SelectedIndex = 1
            f.rchKommentar.Text = "Hecken gepflanzt"
            ' PickSections sets the choice that the sections dialog returns before the button
            ' opens it. The sections are stored in that order, with Zeile 01 and 02.
            PickSections("WAB2", "WAB3")
            f.cmdShowDiaWiesen.PerformClick()
            ' The type is entered by its name and stored by its code, 40018.
            TypeCell(f.grdMassnahme, 1, 1, "Blühstreifen")
            f.cmdSaveMassnahme.PerformClick()
            ' The save shows no message at all.
            Assert.Empty(d.Seen)
            Assert.Equal("Huber Max Hecken gepflanzt", TestRun.Scalar("SELECT Anwendername || ' ' || Kommentar FROM Massnahmen WHERE Wirtschaftsjahr = 2026"))
            Assert.Equal("01 WAB2|02 WAB3", TestRun.Scalar("SELECT group_concat(Zeile || ' ' || WiesenabschnittCode, '|') FROM (SELECT * FROM MassnahmenWiesenabschnitte ORDER BY Zeile)"))
            Assert.Equal("40018", TestRun.Scalar("SELECT group_concat(Massnahme) FROM Massnahmenpunkte WHERE Wirtschaftsjahr = 2026"))
        End Using
    End Sub

    <Fact>
    Public Sub MeasureAndSectionRowsRemovedByTheirDeleteCellsAreGoneAfterSaving()
        TestRun.Open()
        Sections()
        Types()
        Measure("M1", 2026, "2026-04-10 00:00:00", "WAB1", "40009")
        Using d As New Dialogs, f As frmOekologischeMassnahmen = Open()
            f.cmdAddRow.PerformClick()
            ' The added second row takes a section by its shown text, and the save stores it as
            ' WAB3.
            TypeCell(f.grdWiesen, 2, 1, "Untere Gala 2018")
            ' The delete cell in column 2 removes the first row of each grid, so WAB1 and type
            ' 40009 are dropped while WAB3 stays.
            ClickCell(f.grdWiesen, 1, 2)
            ClickCell(f.grdMassnahme, 1, 2)
            f.cmdSaveMassnahme.PerformClick()
            Assert.Equal("WAB3", TestRun.Scalar("SELECT group_concat(WiesenabschnittCode) FROM MassnahmenWiesenabschnitte"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Massnahmenpunkte"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesOneMeasureAndTheMenuAllOfTheYear()
        TestRun.Open()
        Measure("M1", 2026, "2026-04-10 00:00:00", "WAB1", "40009")
        Measure("M2", 2026, "2026-05-10 00:00:00", "WAB3", "40018")
        Measure("M0", 2025, "2025-05-10 00:00:00", "WAB1", "40018")
        ' The delete button's question is answered with OK.
        Using d As New Dialogs With {.Answer = DialogResult.OK}, f As frmOekologischeMassnahmen = Open()
            f.cmdDelMassnahme.PerformClick()
            ' The shown measure, M1, goes from the header and type tables, while M0 and M2 stay.
            Assert.Equal("M0,M2", TestRun.Scalar("SELECT group_concat(Code) FROM (SELECT Code FROM Massnahmen ORDER BY Code)"))
            Assert.Equal("M0,M2", TestRun.Scalar("SELECT group_concat(Code) FROM (SELECT Code FROM Massnahmenpunkte ORDER BY Code)"))
            ' The menu's question is answered with Yes.
            d.Answer = DialogResult.Yes
            f.cboWirtschaftsjahr.Text = "2025"
            f.AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem.PerformClick()
            ' Although the year box reads 2025, the menu removes M2, the 2026 measure. Only M0 is
            ' left in the header and section tables.
            Assert.Equal("M0", TestRun.Scalar("SELECT group_concat(Code) FROM Massnahmen"))
            Assert.Equal("M0", TestRun.Scalar("SELECT group_concat(Code) FROM MassnahmenWiesenabschnitte"))
            ' The list is refreshed for 2025 and shows M0 below the header.
            Assert.Equal(2, f.grdResults.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MeasureOfAnotherYearFoundBySectionIsSavedAndDeletedInItsYear()
        TestRun.Open()
        Sections()
        Types()
        Measure("M0", 2025, "2025-05-10 00:00:00", "WAB1", "40018")
        Using d As New Dialogs With {.Answer = DialogResult.OK}, f As frmOekologischeMassnahmen = Open()
            f.cboFilterWiesenabschnitt.SelectedIndex = 1
            f.cmdFind.PerformClick()
            ' The found 2025 measure is loaded even though 2026 is the current year.
            Assert.Equal("Hecke M0", f.rchKommentar.Text)
            f.rchKommentar.Text = "Hecke geschnitten"
            f.cmdSaveMassnahme.PerformClick()
            ' Saving keeps the measure in 2025 instead of moving it into the current year.
            Assert.Equal("2025 Hecke geschnitten", TestRun.Scalar("SELECT group_concat(Wirtschaftsjahr || ' ' || Kommentar, '|') FROM Massnahmen"))
            f.cmdDelMassnahme.PerformClick()
            ' Deleting removes the measure and its section row from its own year.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Massnahmen"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM MassnahmenWiesenabschnitte"))
        End Using
    End Sub

    <Fact>
    Public Sub MeasuresOfAnEarlierYearAreCopiedIntoTheCurrentYear()
        TestRun.Open()
        Measure("M0", 2025, "2025-05-10 00:00:00", "WAB1", "40018")
        Measure("M9", 2025, "2025-06-10 00:00:00", "WAB3", "40009")
        Using d As New Dialogs, f As frmOekologischeMassnahmen = Open()
            f.cboWirtschaftsjahr.Text = "2025"
            f.cmdFind.PerformClick()
            ' Copies the shown measure, M0, into 2026 with its section and type. The creation date
            ' moves one year, from 2025-05-10 to 2026-05-10.
            f.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.PerformClick()
            Assert.Equal("2026-05-10 WAB1 40018", TestRun.Scalar("SELECT substr(m.Erstellungsdatum, 1, 10) || ' ' || w.WiesenabschnittCode || ' ' || p.Massnahme FROM Massnahmen m, MassnahmenWiesenabschnitte w, Massnahmenpunkte p WHERE m.Wirtschaftsjahr = 2026 AND w.Code = m.Code AND p.Code = m.Code AND w.Wirtschaftsjahr = 2026 AND p.Wirtschaftsjahr = 2026"))
            f.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.PerformClick()
            ' Copying all adds both listed 2025 measures again, next to the earlier copy: 1 + 2 =
            ' 3 in 2026. Both originals stay in 2025.
            Assert.Equal(3L, TestRun.Scalar("SELECT COUNT(*) FROM Massnahmen WHERE Wirtschaftsjahr = 2026"))
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Massnahmen WHERE Wirtschaftsjahr = 2025"))
        End Using
    End Sub

    <Fact>
    Public Sub MeasuresOfTwoYearsFoundBySectionAreAllCopiedIntoTheCurrentYear()
        TestRun.Open()
        Sections()
        Measure("M0", 2025, "2025-05-10 00:00:00", "WAB1", "40018")
        Measure("M5", 2024, "2024-05-10 00:00:00", "WAB1", "40009")
        Using d As New Dialogs, f As frmOekologischeMassnahmen = Open()
            f.cboFilterWiesenabschnitt.SelectedIndex = 1
            f.cmdFind.PerformClick()
            ' The grid holds the header plus M0 of 2025 and M5 of 2024, both on WAB1.
            Assert.Equal(3, f.grdResults.Rows.Count)
            f.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.PerformClick()
            ' Every listed row is copied, whatever its year.
            Assert.Equal("Hecke M0|Hecke M5", TestRun.Scalar("SELECT group_concat(Kommentar, '|') FROM (SELECT Kommentar FROM Massnahmen WHERE Wirtschaftsjahr = 2026 ORDER BY Kommentar)"))
        End Using
    End Sub

    <Fact>
    Public Sub AutoFillStoresTheActiveGapSectionsWithTheTwoStandardMeasures()
        TestRun.Open()
        Sections()
        Types()
        ' WAB2 is taken out of the Gap sections, so the automatic fill has to skip it.
        conn.Execute("UPDATE Wiesenabschnitte SET Gap = 0 WHERE Code = 'WAB2'")
        Using d As New Dialogs, f As frmOekologischeMassnahmen = Open()
            f.cmdAutomatisch.PerformClick()
            ' Without a user chosen in its own combo, the automatic fill stores nothing.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Massnahmen"))
            f.cboAnwenderAuto.SelectedIndex = 1
            f.cmdAutomatisch.PerformClick()
            Assert.Equal("Huber Max", TestRun.Scalar("SELECT Anwendername FROM Massnahmen WHERE Wirtschaftsjahr = 2026"))
            ' One measure covers WAB1 and WAB3. The Zeile numbers start at 00 and run on from the
            ' section rows into the type rows, so the two types get 02 and 03.
            Assert.Equal("00 WAB1|01 WAB3", TestRun.Scalar("SELECT group_concat(Zeile || ' ' || WiesenabschnittCode, '|') FROM (SELECT * FROM MassnahmenWiesenabschnitte ORDER BY Zeile)"))
            Assert.Equal("02 40009|03 40018", TestRun.Scalar("SELECT group_concat(Zeile || ' ' || Massnahme, '|') FROM (SELECT * FROM Massnahmenpunkte ORDER BY Zeile)"))
            ' The list is refreshed and shows the new measure below its header.
            Assert.Equal(2, f.grdResults.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewPrintsTheShownMeasureWithItsSectionsAndTypes()
        Dim sRun As String = TestRun.Open()
        Sections()
        Types()
        Measure("M1", 2026, "2026-04-10 00:00:00", "WAB1", "40009")
        Using d As New Dialogs, f As frmOekologischeMassnahmen = Open()
            f.cmdPreview.PerformClick()
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "OekologischeMassnahmen.txt"))
            Assert.Contains("Huber Max", sOut)
            Assert.Contains("Obere", sOut)
            ' The type appears by its name, not only by its code 40009.
            Assert.Contains("Nistkästen", sOut)
            ' The label's double-click is raised before the design button is used. Design then
            ' rewrites the same report file in design mode.
            Raise(f.lblResults, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesign.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "OekologischeMassnahmen.txt")))
        End Using
    End Sub
End Class
