Option Strict Off
Option Explicit On

''' <summary>
''' Tests the digital irrigation log after TestRun.Open: search and filter, saving with sections,
''' validation, the assistant, deleting, copying, the missing-irrigation check, the type download
''' and printing.
''' </summary>
Public Class frmBewaesserungDigitalTests
    Private Function Open() As frmBewaesserungDigital
        ' The instance is also kept in the module-level fBewaesserungsDigital, so code that
        ' reaches the form through that variable finds this one.
        fBewaesserungsDigital = New frmBewaesserungDigital
        fBewaesserungsDigital.Show()
        Application.DoEvents()
        Return fBewaesserungsDigital
    End Function

    ''' <summary>Irrigation types, a person and two active GAP sections (A1 1000 m², A2 marked 600 gross).</summary>
    Private Sub Basics()
        ' The type combo shows these entries; with the table empty the form starts a download
        ' instead, as the empty-type-list test shows.
        conn.Execute("INSERT INTO dwlBewaesserung (BewaesserungCode, BewaesserungArt) VALUES ('T', 'Tropfbewässerung')")
        conn.Execute("INSERT INTO dwlBewaesserung (BewaesserungCode, BewaesserungArt) VALUES ('F', 'Frostschutzberegnung')")
        conn.Execute("INSERT INTO Personen (Code, Nachname, Vorname) VALUES ('P1', 'Gruber', 'Anna')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W1', 'Obere Wiese', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('S1', 'Gala')")
        ' A1 has net 1000 and gross 1100 with Markflaeche 0. A2 has net 500 and gross 600 with
        ' Markflaeche -1, and the grid shows 600 for A2, so a marked section counts with its gross
        ' area.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Pflanzdatum, Flaeche, Bruttoflaeche, Markflaeche, Aktiv, Gap) VALUES ('A1', 'W1', 'S1', 2010, 1000, 1100, 0, -1, -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Pflanzdatum, Flaeche, Bruttoflaeche, Markflaeche, Aktiv, Gap) VALUES ('A2', 'W1', 'S1', 2015, 500, 600, -1, -1, -1)")
    End Sub

    ''' <summary>
    ''' Inserts one irrigation with type T, person P1, two hours, no frost and Gesamtflaeche 1000.
    ''' It also adds one section row per code in sAbschnitte, in the order given.
    ''' </summary>
    Private Sub Irrigation(ByVal sCode As String, ByVal nJahr As Integer, ByVal sDatum As String, ByVal dMenge As Double, ByVal ParamArray sAbschnitte() As String)
        conn.Execute("INSERT INTO Bewaesserungen (Code, Wirtschaftsjahr, Erstellungsdatum, Menge, Bewaesserungsart, Anwender, Anwendername, DauerStunden, Frostberegnung, Gesamtflaeche) VALUES ('" & sCode & "', " & nJahr & ", '" & sDatum & "', " & dMenge & ", 'T', 'P1', 'Gruber Anna', 2, 0, 1000)")
        For i As Integer = 0 To sAbschnitte.Length - 1
            ' Zeile is text: "0" & (i + 1) gives "01", "02", matching the numbering the form
            ' itself writes.
            conn.Execute("INSERT INTO BewaesserungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode, Zeile) VALUES ('" & sCode & "', " & nJahr & ", '" & sAbschnitte(i) & "', '0" & (i + 1) & "')")
        Next
    End Sub

    <Fact>
    Public Sub SearchListsTheYearFiltersBySectionAndLoadsTheChosenEntry()
        TestRun.Open()
        Basics()
        ' B1 and B2 fall in 2026 and B3 in 2025, so the year filter can be told apart from the
        ' section filter.
        Irrigation("B1", 2026, "2026-05-02 00:00:00", 20, "A1")
        Irrigation("B2", 2026, "2026-05-09 00:00:00", 15, "A1", "A2")
        Irrigation("B3", 2025, "2025-05-09 00:00:00", 10, "A2")
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            ' Only the 2026 entries are listed, and the first, B1 with Menge 20, is loaded into
            ' the edit fields.
            Assert.Equal("2 Bewässerungen vorhanden", f.lblCountBewaesserungen.Text)
            Assert.Equal("20", f.txtMenge.Text)
            Assert.Equal("Tropfbewässerung", f.cboArt.Text)
            ' Selecting row 2 of the results loads B2, whose two sections give the header plus two
            ' rows.
            f.grdResults.Select(2, 1)
            Assert.Equal("B2", f.lblCode.Text)
            Assert.Equal(3, f.grdWiesen.Rows.Count)
            ' A2 is marked, so its gross area of 600 is shown rather than its net 500.
            Assert.Equal(600.0, f.grdWiesen(2, 2))
            ' Sections are picked as "meadow / variety / planting year"; A2 is the 2015 one, and
            ' in 2026 only B2 includes it.
            Pick(f.cboFilterWiesenabschnitt, "Obere Wiese / Gala / 2015")
            f.cmdFind.PerformClick()
            Assert.Equal("1 Bewässerungen vorhanden", f.lblCountBewaesserungen.Text)
            ' In 2025 the only entry, B3, also includes A2, so it passes both filters.
            f.cboWirtschaftsjahr.Text = "2025"
            f.cmdFind.PerformClick()
            Assert.Equal("B3", f.grdResults(1, 0))
        End Using
    End Sub

    <Fact>
    Public Sub NewIrrigationIsSavedWithItsSectionsAndArea()
        TestRun.Open()
        Basics()
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            f.cmdNeueBewaesserung.PerformClick()
            f.cmdAddRow.PerformClick()
            ' Typing the section text resolves it and fills in its area: A1 is not marked, so its
            ' net 1000 appears.
            TypeCell(f.grdWiesen, 1, 1, "Obere Wiese / Gala / 2010")
            Assert.Equal(1000.0, f.grdWiesen(1, 2))
            f.cmdAddRow.PerformClick()
            TypeCell(f.grdWiesen, 2, 1, "Obere Wiese / Gala / 2015")
            ' 1000 for A1 plus 600, the gross area of the marked A2, gives 1.600,00, shown with
            ' German separators.
            Assert.Equal("Gesamtfläche 1.600,00 m²", f.lblGesamtflaeche.Text)
            f.dtDatum.Value = New Date(2026, 6, 1)
            Pick(f.cboArt, "Tropfbewässerung")
            Pick(f.cboAnwender, "Gruber Anna")
            ' The comma is the decimal separator; the value is stored as 12.5.
            f.txtMenge.Text = "12,5"
            f.txtDauer.Text = "3"
            f.cmdSaveBewaesserung.PerformClick()
            ' No message means every check passed.
            Assert.Empty(d.Seen)
            Dim sCode As String = f.lblCode.Text
            Assert.Equal("2026|12.5|1600.0|T|P1|Gruber Anna|3.0", TestRun.Scalar("SELECT Wirtschaftsjahr || '|' || Menge || '|' || Gesamtflaeche || '|' || Bewaesserungsart || '|' || Anwender || '|' || Anwendername || '|' || DauerStunden FROM Bewaesserungen WHERE Code = '" & sCode & "'"))
            ' The sections are saved in grid order as rows "01" and "02".
            Assert.Equal("01A1,02A2", TestRun.Scalar("SELECT group_concat(Zeile || WiesenabschnittCode) FROM (SELECT * FROM BewaesserungenWiesenabschnitte WHERE Code = '" & sCode & "' ORDER BY Zeile)"))
            ' Clicking column 3 removes that row. After the next save A2 is stored as row "01", so
            ' section rows are rewritten and renumbered on save.
            ClickCell(f.grdWiesen, 1, 3)
            f.cmdSaveBewaesserung.PerformClick()
            Assert.Equal("01A2", TestRun.Scalar("SELECT group_concat(Zeile || WiesenabschnittCode) FROM BewaesserungenWiesenabschnitte"))
            ' Clearing all section rows leaves only the header row.
            f.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.PerformClick()
            Assert.Equal(1, f.grdWiesen.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWithAnEmptyFirstSectionRowAsksForASection()
        TestRun.Open()
        Basics()
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            f.cmdNeueBewaesserung.PerformClick()
            ' The added row stays empty, and with no section in row 1 the save stops with one
            ' message.
            f.cmdAddRow.PerformClick()
            Pick(f.cboArt, "Tropfbewässerung")
            Pick(f.cboAnwender, "Gruber Anna")
            f.txtDauer.Text = "3"
            f.txtMenge.Text = "10"
            f.cmdSaveBewaesserung.PerformClick()
            Assert.Equal(1, d.Seen.Count)
            Assert.Contains("Auswahl Wiesenabschnitt", d.Seen(0))
        End Using
    End Sub

    <Fact>
    Public Sub SaveRefusesFrostWithAnotherTypeAndMoreThan35mm()
        TestRun.Open()
        Basics()
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            f.cmdNeueBewaesserung.PerformClick()
            f.cmdAddRow.PerformClick()
            TypeCell(f.grdWiesen, 1, 1, "Obere Wiese / Gala / 2010")
            Pick(f.cboArt, "Tropfbewässerung")
            Pick(f.cboAnwender, "Gruber Anna")
            f.txtDauer.Text = "3"
            f.txtMenge.Text = "40"
            ' Tropfbewässerung with 40 is above the limit of 35, so this save is refused with the
            ' "Max Menge" message.
            f.cmdSaveBewaesserung.PerformClick()
            f.chkFrostberegnung.Checked = True
            ' Frost ticked together with a non-frost type is refused as well, so neither attempt
            ' writes anything.
            f.cmdSaveBewaesserung.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Bewaesserungen"))
            Pick(f.cboArt, "Frostschutzberegnung")
            ' With the frost type, 40 passes, so the 35 limit does not apply to frost irrigation;
            ' the row is stored with Frostberegnung -1.
            f.cmdSaveBewaesserung.PerformClick()
            Assert.Equal(40.0, TestRun.Scalar("SELECT Menge FROM Bewaesserungen WHERE Frostberegnung = -1"))
            ' Each of the two refusals produced exactly one message, in that order.
            Assert.Equal(2, d.Seen.Count)
            Assert.Contains("Max Menge", d.Seen(0))
            Assert.Contains("Bewässerungsart", d.Seen(1))
        End Using
    End Sub

    <Fact>
    Public Sub SectionsPickedInTheDialogFillTheSectionGrid()
        TestRun.Open()
        Basics()
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            f.cmdNeueBewaesserung.PerformClick()
            ' Registered before the click because the section dialog opens modally. The handler
            ' selects and inserts all offered sections, then exits.
            WhenShown(Of frmDiaWiesen)(Sub(dia)
                                           dia.cmdSelectInsertAll.PerformClick()
                                           dia.cmdExit.PerformClick()
                                       End Sub)
            f.cmdShowDiaWiesen.PerformClick()
            ' Both GAP sections come back as two rows, and column 1 holds the section code.
            Assert.Equal(3, f.grdWiesen.Rows.Count)
            Assert.Equal("A1", f.grdWiesen(1, 1))
            ' 1.700,00 is 1100 + 600, the gross areas of A1 and A2; in the save test, a typed A1
            ' counts with its net 1000.
            Assert.Equal("Gesamtfläche 1.700,00 m²", f.lblGesamtflaeche.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AssistantCreatesOneIrrigationPerIntervalToTheEndDateInTheWindowsYear()
        TestRun.Open()
        Basics()
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            ' The assistant's window, June 1 to July 1, 2025, lies inside this business year.
            f.cboWirtschaftsjahr.Text = "2025"
            f.cmdNeueBewaesserung.PerformClick()
            f.cmdAddRow.PerformClick()
            TypeCell(f.grdWiesen, 1, 1, "Obere Wiese / Gala / 2015")
            f.dtVon.Value = New Date(2025, 6, 1)
            f.dtBis.Value = New Date(2025, 7, 1)
            ' Every 7 days from June 1 gives 1, 8, 15, 22 and 29 June. July 6 lies past the end
            ' date, so five irrigations are expected.
            f.txtfrequenz.Text = "7"
            Pick(f.cboAssistentBewaesserungsart, "Tropfbewässerung")
            f.txtAssistentDauer.Text = "2"
            f.txtAssistentMenge.Text = "10"
            ' Without a person the assistant stops with one message and writes nothing.
            f.cmdAssistent.PerformClick()
            Assert.Contains("Person", d.Seen.Single)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Bewaesserungen"))
            Pick(f.cboAssistentAnwender, "Gruber Anna")
            f.cmdAssistent.PerformClick()
            Assert.Equal("01.06.2025,08.06.2025,15.06.2025,22.06.2025,29.06.2025", TestRun.Scalar("SELECT group_concat(strftime('%d.%m.%Y', Erstellungsdatum)) FROM (SELECT * FROM Bewaesserungen WHERE Menge = 10 AND Anwender = 'P1' ORDER BY Erstellungsdatum)"))
            ' Each of the five entries carries A2 as its row "01" in 2025.
            Assert.Equal(5L, TestRun.Scalar("SELECT COUNT(*) FROM BewaesserungenWiesenabschnitte b JOIN Bewaesserungen USING (Code, Wirtschaftsjahr) WHERE b.WiesenabschnittCode = 'A2' AND b.Zeile = '01' AND Wirtschaftsjahr = 2025"))
            ' The list is refreshed for 2025 afterwards.
            Assert.Equal("5 Bewässerungen vorhanden", f.lblCountBewaesserungen.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteTheShownTheMarkedOrAllOfTheYear()
        TestRun.Open()
        Basics()
        Irrigation("B1", 2026, "2026-05-02 00:00:00", 20, "A1")
        Irrigation("B2", 2026, "2026-05-09 00:00:00", 15, "A1")
        Irrigation("B3", 2026, "2026-05-16 00:00:00", 15, "A2")
        Irrigation("B4", 2026, "2026-05-23 00:00:00", 15, "A2")
        Irrigation("B5", 2025, "2025-05-23 00:00:00", 15, "A2")
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            ' OK confirms the delete prompt for the shown entry, which is B1 as the first one
            ' loaded.
            d.Answer = DialogResult.OK
            f.cmdDelBewaesserung.PerformClick()
            ' The entry and its section rows are both gone; the two counts are summed so one
            ' assertion covers both tables.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Bewaesserungen WHERE Code = 'B1'") + TestRun.Scalar("SELECT COUNT(*) FROM BewaesserungenWiesenabschnitte WHERE Code = 'B1'"))
            Assert.Equal(3, f.grdResults.Rows.Count - 1)
            ' Marks B2 by a click, then B3 by selecting row 2 as well, so two entries are marked.
            ClickCell(f.grdResults, 1, 1)
            f.grdResults.Rows(2).Selected = True
            f.AlleMarkiertenEinträgeLöschenToolStripMenuItem.PerformClick()
            Assert.Equal("B4", TestRun.Scalar("SELECT group_concat(Code) FROM Bewaesserungen WHERE Wirtschaftsjahr = 2026"))
            ' The message reports both deleted entries, leaving B4.
            Assert.Contains("2 Bewässerungen wurden gelöscht", d.Seen.Last)
            ' This prompt is answered with Yes, not OK. It deletes the rest of 2026 but leaves B5
            ' from 2025 and its section row.
            d.Answer = DialogResult.Yes
            f.AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.PerformClick()
            Assert.Equal("B5", TestRun.Scalar("SELECT group_concat(Code) FROM Bewaesserungen"))
            Assert.Equal("B5", TestRun.Scalar("SELECT group_concat(Code) FROM BewaesserungenWiesenabschnitte"))
        End Using
    End Sub

    <Fact>
    Public Sub CopiesGoIntoTheCurrentYearUnderNewCodes()
        TestRun.Open()
        Basics()
        Irrigation("B1", 2026, "2026-05-02 00:00:00", 20, "A1", "A2")
        Irrigation("B5", 2025, "2025-05-23 00:00:00", 15, "A2")
        Irrigation("B6", 2025, "2025-06-23 00:00:00", 16, "A1")
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            ' The answer to the input box: two copies of the shown entry.
            d.Input = "2"
            f.EintragKopierenToolStripMenuItem.PerformClick()
            ' B1 plus its two copies, each under its own new code. Each copy also carries B1's two
            ' sections, so 3 × 2 = 6 section rows.
            Assert.Equal(3L, TestRun.Scalar("SELECT COUNT(*) FROM Bewaesserungen WHERE Wirtschaftsjahr = 2026 AND Menge = 20"))
            Assert.Equal(6L, TestRun.Scalar("SELECT COUNT(*) FROM BewaesserungenWiesenabschnitte WHERE Wirtschaftsjahr = 2026"))
            Assert.Equal("3 Bewässerungen vorhanden", f.lblCountBewaesserungen.Text)
            f.cboWirtschaftsjahr.Text = "2025"
            f.cmdFind.PerformClick()
            ' Copies the shown 2025 entry, B5, into 2026 under a new code while keeping its
            ' original date.
            f.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.PerformClick()
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Bewaesserungen WHERE Wirtschaftsjahr = 2026 AND Menge = 15 AND Code <> 'B5' AND Erstellungsdatum LIKE '2025-05-23%'"))
            ' Copies both 2025 entries again, giving 3 + 1 + 2 = 6 in 2026. The two 2025 originals
            ' remain, so copying does not move them.
            f.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.PerformClick()
            Assert.Equal(6L, TestRun.Scalar("SELECT COUNT(*) FROM Bewaesserungen WHERE Wirtschaftsjahr = 2026"))
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Bewaesserungen WHERE Wirtschaftsjahr = 2025"))
        End Using
    End Sub

    <Fact>
    Public Sub CheckNamesTheSectionsWithoutIrrigationThisYear()
        TestRun.Open()
        Basics()
        Irrigation("B1", 2026, "2026-05-02 00:00:00", 20, "A1")
        Irrigation("B5", 2025, "2025-05-23 00:00:00", 15, "A2")
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            ' A2 has only a 2025 irrigation, so it is named as lacking one this year. A1, planted
            ' in 2010, has B1 and is not listed.
            f.cmdKontrolle.PerformClick()
            Assert.Contains("Obere Wiese Gala 2015;", d.Seen.Single)
            Assert.DoesNotContain("2010", d.Seen.Single)
            ' Added straight to the database; the next check reads it, so A2 now counts as
            ' irrigated.
            Irrigation("B2", 2026, "2026-05-02 00:00:00", 20, "A2")
            f.cmdKontrolle.PerformClick()
            Assert.Contains("Keine fehlenden", d.Seen.Last)
        End Using
    End Sub

    <Fact>
    Public Sub EmptyTypeListStartsTheDownloadWhichNeedsTheStandardFarmsLogin()
        TestRun.Open()
        ' Basics is not called here, so dwlBewaesserung is empty; opening the form shows two
        ' messages, the second about the login data.
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            Assert.Equal(2, d.Seen.Count)
            Assert.Contains("Benutzerdaten", d.Seen(1))
            Assert.Equal(1, f.cboArt.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PrintsTheShownIrrigationOrTheWholeYear()
        ' TestRun.Open returns the run folder, under whose reports folder the print output is
        ' written.
        Dim sRun As String = TestRun.Open()
        Basics()
        Irrigation("B1", 2026, "2026-05-02 00:00:00", 20, "A1", "A2")
        Irrigation("B2", 2026, "2026-05-09 00:00:00", 15, "A2")
        Irrigation("B5", 2025, "2025-05-23 00:00:00", 15, "A2")
        Using d As New Dialogs, f As frmBewaesserungDigital = Open()
            Dim sFile As String = Path.Combine(sRun, "reports", "BewaesserungDigital.txt")
            ' Prints only the shown entry, B1: one record, with its meadow name joined in.
            f.cmdPrint.PerformClick()
            Dim sOut As String = File.ReadAllText(sFile)
            Assert.Contains("Field Code = B1", sOut)
            Assert.Contains("Field Wiesenname = Obere Wiese", sOut)
            Assert.Contains("1 record(s)", sOut)
            ' Prints every entry of the shown year 2026, B1 and B2, but not B5 from 2025.
            f.cmdPrintAll.PerformClick()
            sOut = File.ReadAllText(sFile)
            Assert.Contains("Field Code = B2", sOut)
            Assert.DoesNotContain("B5", sOut)
            Assert.Contains("2 record(s)", sOut)
            Raise(f.lblResults, "OnDoubleClick", EventArgs.Empty)
            ' The design button is pressed after the double-click on lblResults, and the report
            ' then records design mode.
            f.cmdDesign.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(sFile))
        End Using
    End Sub
End Class
