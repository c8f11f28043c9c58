Option Strict Off
Option Explicit On

Public Class frmBewaesserungTests
    ''' <summary>
    ''' Assigns the shared global fBewaesserung before showing the form, then pumps the message
    ''' queue once so the form's load work has finished before a test reads grids or tables.
    ''' </summary>
    Private Function Open() As frmBewaesserung
        fBewaesserung = New frmBewaesserung
        fBewaesserung.Show()
        Application.DoEvents()
        Return fBewaesserung
    End Function

    ''' <summary>A farm of the association sVerband with one meadow and one active GAP section.</summary>
    Private Sub Farm(Optional ByVal sVerband As String = "GARVIVO")
        ' The association given here decides the section report's layout: the default one leads to
        ' Bewaesserung.txt, the other association tested below leads to Bewaesserung_vog.txt.
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, Verband) VALUES ('V1', '" & sVerband & "')")
        ' The farm's MitgliedNr is the number the section report is later expected to print.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv, Vermarktungsbetrieb, MitgliedNr) VALUES ('B1', 'Hof', 'Gruber', 'Anna', -1, 'V1', '4711')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W1', 'Obere Wiese', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('S1', 'Gala')")
        ' Section A1 is typed and read back in the grids by its display text "Obere
        ' Wiese/Gala/2010-1"; Gap -1 and Aktiv -1 keep it among the listed sections.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, BetriebsCode, Pflanzdatum, Aktiv, Gap) VALUES ('A1', 'W1', 'S1', 'B1', 2010, -1, -1)")
    End Sub

    <Fact>
    Public Sub SectionAndMeadowRowsAreStoredShownAndDeleted()
        TestRun.Open()
        Farm()
        ' Dialogs records every message shown in Seen and answers questions and input boxes as
        ' configured; Using disposes it and the form at the end of each test.
        Using d As New Dialogs, f As frmBewaesserung = Open()
            ' With the section tab visible the add button appends row 1 to grdBewaesserung; after
            ' the tab switch below the same button adds to the meadow grid.
            f.cmdAddRow.PerformClick()
            ' Each typed cell is written at once: no save is pressed, yet the query finds the row,
            ' and its economic year comes from the typed date.
            TypeCell(f.grdBewaesserung, 1, 1, "02.05.2026")
            TypeCell(f.grdBewaesserung, 1, 2, "Obere Wiese/Gala/2010-1")
            TypeCell(f.grdBewaesserung, 1, 3, "25")
            Assert.Equal("A1|25", TestRun.Scalar("SELECT WiesenabschnittCode || '|' || Wassermenge FROM Bewaesserung WHERE Wirtschaftsjahr = 2026"))
            f.docMain.SelectedTab = f.tabWiesen
            f.cmdAddRow.PerformClick()
            TypeCell(f.grdBewaesserungWiesen, 1, 1, "03.05.2026")
            TypeCell(f.grdBewaesserungWiesen, 1, 2, "Obere Wiese")
            ' Column 4 of the meadow grid is stored as Wassermengeniederschlag, not as
            ' Wassermenge.
            TypeCell(f.grdBewaesserungWiesen, 1, 4, "8")
            Assert.Equal("W1|8", TestRun.Scalar("SELECT WiesenCode || '|' || Wassermengeniederschlag FROM BewaesserungWiesen WHERE Wirtschaftsjahr = 2026"))
            ' Findeintraege reloads the grids from the database, so the section cell must show the
            ' display text again rather than the stored code A1.
            f.Findeintraege()
            Assert.Equal("Obere Wiese/Gala/2010-1", f.grdBewaesserung.GetCellRange(1, 2).DataDisplay)
            ' Column 5 is the meadow row's delete cell; afterwards the table is empty and only the
            ' fixed header row is left, hence Rows.Count 1.
            ClickCell(f.grdBewaesserungWiesen, 1, 5)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM BewaesserungWiesen"))
            Assert.Equal(1, f.grdBewaesserungWiesen.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub EntriesAreListedByDate()
        TestRun.Open()
        ' Dates are stored as dd.MM.yyyy text and X2, the earlier date, is inserted second; as
        ' text X1's value sorts first, so the expected X2,X1 needs ordering by the date itself.
        conn.Execute("INSERT INTO Bewaesserung (Code, Datum, Wirtschaftsjahr) VALUES ('X1', '02.05.2026', 2026)")
        conn.Execute("INSERT INTO Bewaesserung (Code, Datum, Wirtschaftsjahr) VALUES ('X2', '10.04.2026', 2026)")
        conn.Execute("INSERT INTO BewaesserungWiesen (Code, Datum, Wirtschaftsjahr) VALUES ('Y1', '02.05.2026', 2026)")
        conn.Execute("INSERT INTO BewaesserungWiesen (Code, Datum, Wirtschaftsjahr) VALUES ('Y2', '10.04.2026', 2026)")
        Using d As New Dialogs, f As frmBewaesserung = Open()
            ' Column 0 of both grids holds the row's Code.
            Assert.Equal("X2,X1", f.grdBewaesserung(1, 0) & "," & f.grdBewaesserung(2, 0))
            Assert.Equal("Y2,Y1", f.grdBewaesserungWiesen(1, 0) & "," & f.grdBewaesserungWiesen(2, 0))
        End Using
    End Sub

    <Fact>
    Public Sub SelectedSectionsComeFromTheDialogWithDateAndWater()
        TestRun.Open()
        Farm()
        Using d As New Dialogs, f As frmBewaesserung = Open()
            ' PerformClick returns with the dialog still open, so it is reached through
            ' Application.OpenForms; Single also requires exactly one such dialog.
            f.cmdAuswahl.PerformClick()
            Dim dia As frmDiaWiesen = Application.OpenForms.OfType(Of frmDiaWiesen).Single
            ' With chkNurDatum checked the dialog enters the chosen date and the hl text as water
            ' amount for the listed sections; Farm gives one section, so exactly one row for A1
            ' results.
            dia.chkNurDatum.Checked = True
            dia.dtBluehbeginn.Value = New Date(2026, 5, 4)
            dia.txtHl.Text = "30"
            dia.cmdSelectInsertAll.PerformClick()
            Assert.Equal("A1|04.05.2026|30", TestRun.Scalar("SELECT WiesenabschnittCode || '|' || Datum || '|' || Wassermenge FROM Bewaesserung"))
            ' Two rows are the header plus the inserted entry, shown without a reload.
            Assert.Equal(2, f.grdBewaesserung.Rows.Count)
            Assert.Equal("30", CStr(f.grdBewaesserung(1, 3)))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAllRemovesOnlyTheCurrentYearOfTheVisibleTab()
        TestRun.Open()
        conn.Execute("INSERT INTO Bewaesserung (Code, Datum, Wirtschaftsjahr) VALUES ('X1', '01.05.2026', 2026)")
        conn.Execute("INSERT INTO Bewaesserung (Code, Datum, Wirtschaftsjahr) VALUES ('X2', '01.05.2025', 2025)")
        conn.Execute("INSERT INTO BewaesserungWiesen (Code, Datum, Wirtschaftsjahr) VALUES ('Y1', '01.05.2026', 2026)")
        Using d As New Dialogs, f As frmBewaesserung = Open()
            ' Only X1 of the current year is listed at start: header plus one row, while X2
            ' belongs to the year before.
            Assert.Equal(2, f.grdBewaesserung.Rows.Count)
            ' The delete acts on the visible section tab and the shown year: X2 of the other year
            ' and the meadow row Y1 must survive.
            f.cmdDeleteAll.PerformClick()
            Assert.Equal("X2", TestRun.Scalar("SELECT group_concat(Code) FROM Bewaesserung"))
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM BewaesserungWiesen"))
            Assert.Equal(1, f.grdBewaesserung.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MaintenanceRowsAreSavedPerFarmAndLoadedAgain()
        TestRun.Open()
        Farm()
        Using d As New Dialogs, f As frmBewaesserung = Open()
            ' The maintenance tab works per farm; index 1 of cbobetrieb is B1, the farm whose rows
            ' the query below reads.
            f.docMain.SelectedTab = f.tabrep
            f.cbobetrieb.SelectedIndex = 1
            TypeCell(f.grdWartungBeregnung, 1, 1, "10.04.2026")
            TypeCell(f.grdWartungBeregnung, 1, 2, "Filter getauscht")
            ' Row 2 is added but only its column 3 is filled, so its repair text stays empty.
            f.cmdAddReparatur.PerformClick()
            TypeCell(f.grdWartungBeregnung, 2, 3, "Werkstatt Huber")
            f.cmdSave.PerformClick()
            Assert.Equal("1|Filter getauscht|GARVIVO,2|Kein Eintrag|GARVIVO", TestRun.Scalar("SELECT group_concat(zeile || '|' || Reparatur || '|' || Verband) FROM (SELECT * FROM wartungberegnung WHERE betrieb = 'B1' AND Wirtschaftsjahr = 2026 ORDER BY zeile)"))
            ' Switching the farm away and back reloads the grid: three rows are header plus two
            ' lines, and the placeholder comes back as an empty cell.
            f.cbobetrieb.SelectedIndex = 0
            f.cbobetrieb.SelectedIndex = 1
            Assert.Equal(3, f.grdWartungBeregnung.Rows.Count)
            Assert.Equal("", f.grdWartungBeregnung(2, 2))
            Assert.Equal("Werkstatt Huber", f.grdWartungBeregnung(2, 3))
            ClickCell(f.grdWartungBeregnung, 1, 4)
            f.cmdSave.PerformClick()
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM wartungberegnung"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionReportPrintsTheFarmsRowsInItsAssociationsLayout()
        Dim sRun As String = TestRun.Open()
        Farm()
        conn.Execute("INSERT INTO Bewaesserung (Code, WiesenabschnittCode, Datum, Wassermenge, Wirtschaftsjahr) VALUES ('X1', 'A1', '02.05.2026', '25', 2026)")
        Using d As New Dialogs, f As frmBewaesserung = Open()
            ' Without a chosen farm the preview shows one message asking for a farm; Single fails
            ' if any further message appeared.
            f.cmdPreviewWAB.PerformClick()
            Assert.Contains("Betrieb auswählen", d.Seen.Single)
            f.cbobetrieb.SelectedIndex = 1
            f.cmdPreviewWAB.PerformClick()
            ' Report output lands in the run folder's reports directory, named after the layout,
            ' and must hold the variety and the farm's member number.
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "Bewaesserung.txt"))
            Assert.Contains("Gala", sOut)
            Assert.Contains("4711", sOut)
            ' Previewing also fills sortdate from the entry's Datum text.
            Assert.Equal("02.05.2026", TestRun.Scalar("SELECT sortdate FROM Bewaesserung"))
            ' The design item opens the same layout in design mode and rewrites the same output
            ' file.
            f.DesignToolStripMenuItem.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "Bewaesserung.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub VogSectionReportBindsFarmRepairsAndSections()
        Dim sRun As String = TestRun.Open()
        Farm("VOG")
        conn.Execute("INSERT INTO Bewaesserung (Code, WiesenabschnittCode, Datum, Wassermenge, Wirtschaftsjahr) VALUES ('X1', 'A1', '02.05.2026', '25', 2026)")
        Using d As New Dialogs, f As frmBewaesserung = Open()
            f.cbobetrieb.SelectedIndex = 1
            ' With the other association the preview uses Bewaesserung_vog; having no maintenance
            ' rows for B1, it adds one with Reparatur "Keine", which the report then prints.
            f.cmdPreviewWAB.PerformClick()
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "Bewaesserung_vog.txt"))
            Assert.Contains("Gala", sOut)
            Assert.Contains("Keine", sOut)
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM wartungberegnung WHERE betrieb = 'B1' AND Reparatur = 'Keine'"))
            f.docMain.SelectedTab = f.tabrep
            ' Row 1 of the maintenance grid shows that added row; group_concat returns a single
            ' value after the save, so the typed text replaced "Keine" instead of adding a row.
            TypeCell(f.grdWartungBeregnung, 1, 2, "Filter getauscht")
            f.cmdSave.PerformClick()
            Assert.Equal("Filter getauscht", TestRun.Scalar("SELECT group_concat(Reparatur) FROM wartungberegnung"))
        End Using
    End Sub

    <Fact>
    Public Sub MeadowReportPrintsEachMeadowEntryOnce()
        Dim sRun As String = TestRun.Open()
        Farm()
        ' A2 is a second section on the same meadow W1, so a join over sections could list the
        ' meadow entry twice.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, BetriebsCode, Aktiv, Gap) VALUES ('A2', 'W1', 'S1', 'B1', -1, -1)")
        conn.Execute("INSERT INTO BewaesserungWiesen (Code, WiesenCode, Datum, Wassermenge, Wirtschaftsjahr) VALUES ('Y1', 'W1', '03.05.2026', '40', 2026)")
        Using d As New Dialogs, f As frmBewaesserung = Open()
            f.cbobetrieb.SelectedIndex = 1
            f.cmdWiese.PerformClick()
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "Bewaesserung_wiese.txt"))
            Assert.Contains("Wiesenname = Obere Wiese", sOut)
            ' "1 record(s)" shows the single meadow entry Y1 is printed once although two sections
            ' lie on W1.
            Assert.Contains("1 record(s)", sOut)
            ' The meadow report's design item rewrites Bewaesserung_wiese.txt in design mode.
            f.ToolStripMenuItemWiese.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "Bewaesserung_wiese.txt")))
        End Using
    End Sub
End Class
