Option Strict Off
Option Explicit On

Public Class frmBluehErnteBeginnTests
    ''' <summary>
    ''' Same pattern as the other form tests: the shared global fBluehErnteBeginn is set, the form
    ''' shown and one DoEvents lets loading finish.
    ''' </summary>
    Private Function Open() As frmBluehErnteBeginn
        fBluehErnteBeginn = New frmBluehErnteBeginn
        fBluehErnteBeginn.Show()
        Application.DoEvents()
        Return fBluehErnteBeginn
    End Function

    ''' <summary>
    ''' Bluehende, Erntebeginn and an effective estimate of 2 are fixed for every row; a blank
    ''' Bluehbeginn or Schaetzung is stored as an empty string, not NULL, and nJahr lets a row fall
    ''' into another year.
    ''' </summary>
    Private Sub Entry(ByVal sCode As String, ByVal sSection As String, Optional ByVal sBlueh As String = "", Optional ByVal sSchaetzung As String = "", Optional ByVal nJahr As Integer = 2026)
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende, Erntebeginn, Schaetzung, SchaetzungEff, KeineErnte) VALUES ('" & sCode & "', " & nJahr & ", '" & sSection & "', '" & sBlueh & "', '20.04.2026', '01.09.2026', '" & sSchaetzung & "', '2', 0)")
    End Sub

    Private Function Column(ByVal sFeld As String) As String
        ' Returns "code=value" pairs joined by "|" for the test year, ordered by section code;
        ' ifnull prints NULL and empty alike, as "WAB2=", and sFeld may be any SQL expression, as
        ' later calls pass concatenations.
        Return TestRun.Scalar("SELECT group_concat(WiesenabschnittCode || '=' || ifnull(" & sFeld & ", ''), '|') FROM (SELECT * FROM BluehErnteBeginn WHERE Wirtschaftsjahr = 2026 ORDER BY WiesenabschnittCode)")
    End Function

    Private Function Shown(ByVal f As frmBluehErnteBeginn) As String
        ' Reads column 1 of each row after header row 0 and sorts the codes, so the result doesn't
        ' depend on the grid's row order.
        Return String.Join("|", Enumerable.Range(1, f.grdBluehErnte.Rows.Count - 1).Select(Function(r) CStr(f.grdBluehErnte(r, 1))).OrderBy(Function(s) s))
    End Function

    Private Sub Mark(ByVal f As frmBluehErnteBeginn, ByVal sSection As String)
        ' Clicks the mark cell in column 2 of every row showing the section.
        For r = 1 To f.grdBluehErnte.Rows.Count - 1
            If f.grdBluehErnte(r, 1) = sSection Then ClickCell(f.grdBluehErnte, r, 2)
        Next
    End Sub

    <Fact>
    Public Sub EntriesOfTheYearAreListedAndFiltered()
        TestRun.Open()
        ' WAB3 is moved to a second farm B2 and planted in the current year, and WAB2 gets a
        ' second variety S2, giving each filter below something to tell apart.
        Sections()
        conn.Execute("UPDATE Wiesenabschnitte SET Pflanzdatum = " & Now.Year & ", BetriebsCode = 'B2' WHERE Code = 'WAB3'")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv) VALUES ('B2', 'Hof Zwei', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('S2', 'Fuji')")
        conn.Execute("UPDATE Wiesenabschnitte SET SortenCode = 'S2' WHERE Code = 'WAB2'")
        Entry("E1", "WAB1")
        ' E2 carries a day that doesn't exist in its month; the form must still list it.
        Entry("E2", "WAB2", "31.02.2026")
        Entry("E3", "WAB3")
        ' E0 lies in the year before and must stay out of the list, the area and the estimate.
        Entry("E0", "WAB1", nJahr:=2025)
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            Assert.Equal("WAB1|WAB2|WAB3", Shown(f))
            Assert.Equal("Gesamtfläche: 6.300,00 m²", f.lblGFlaeche.Text)
            ' The estimate is the sum of the three effective estimates of the year, 2 + 2 + 2 = 6
            ' t; E0 adds nothing.
            Assert.Equal("Ernteschätzung: 6 t", f.lblSchaetzung.Text)
            Assert.Equal("3 Wiesenabschnitte in den Stammdaten vorhanden - 3 Wiesenabschnitte im Formular", f.lblCount.Text)
            ' Index 2 of the meadow filter leaves only WAB3; cmdAllesanzeigen then clears the
            ' filter.
            f.tcboWiesenfilter.SelectedIndex = 2
            Assert.Equal("WAB3", Shown(f))
            f.cmdAllesanzeigen.PerformClick()
            Assert.Equal("WAB1|WAB2|WAB3", Shown(f))
            ' FindStringExact picks the first farm by its name; with WAB3 moved to B2, WAB1 and
            ' WAB2 remain.
            f.tcboBetriebsfilter.SelectedIndex = f.tcboBetriebsfilter.ComboBox.FindStringExact("Hof Egger")
            Assert.Equal("WAB1|WAB2", Shown(f))
            ' The variety filter then leaves WAB2, the section changed to S2.
            f.tcboSortenfilter.SelectedIndex = f.tcboSortenfilter.ComboBox.FindStringExact("Fuji")
            Assert.Equal("WAB2", Shown(f))
            ' New plantings are the sections whose Pflanzdatum is the current year, set on WAB3
            ' above through Now.Year.
            f.AnzeigenNeuanlagenToolStripMenuItem.PerformClick()
            Assert.Equal("WAB3", Shown(f))
        End Using
    End Sub

    <Fact>
    Public Sub SectionsPickedInTheDialogGetTheirDates()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1", "10.04.2026")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            ' WhenShown is registered before the click because cmdAuswahl shows the dialog and the
            ' handler must act inside it; every row but WAB2 is selected.
            WhenShown(Of frmDiaWiesen)(Sub(dia)
                                           dia.dtBluehbeginn.Value = #4/12/2026#
                                           dia.dtErntebeginn.Value = #8/30/2026#
                                           For r = 1 To dia.grdWiesen.Rows.Count - 1
                                               dia.grdWiesen.Rows(r).Selected = dia.grdWiesen(r, 0) <> "WAB2"
                                           Next
                                           dia.cmdGet.PerformClick()
                                           dia.Close()
                                       End Sub)
            f.cmdAuswahl.PerformClick()
            ' WAB1 already had an entry and gets the new dates in place, WAB3 gets a new row, WAB2
            ' none; Column shows one pair per code, so nothing was doubled.
            Assert.Equal("WAB1=12.04.2026|WAB3=12.04.2026", Column("Bluehbeginn"))
            Assert.Equal("WAB1=30.08.2026|WAB3=30.08.2026", Column("Erntebeginn"))
            Assert.Equal("WAB1|WAB3", Shown(f))
        End Using
    End Sub

    <Fact>
    Public Sub RowTypedInTheGridIsStoredWithItsDateAndEstimate()
        TestRun.Open()
        Sections()
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            f.cmdAddRow.PerformClick()
            ' The section is typed by its display text, which resolves to WAB2.
            TypeCell(f.grdBluehErnte, 1, 1, "Obere/Gala/2016-2")
            TypeCell(f.grdBluehErnte, 1, 2, "15.04.2026")
            ' Column 5 is the estimate per hectare: 12 becomes an effective 3,60, consistent with
            ' WAB2 covering 0.3 ha (12 × 0.3).
            TypeCell(f.grdBluehErnte, 1, 5, "12")
            Assert.Equal("WAB2=15.04.2026", Column("Bluehbeginn"))
            Assert.Equal("WAB2=3,60", Column("SchaetzungEff"))
            ' Typing the effective amount in column 6 works backwards: 6 / 0.3 ha = 20,00 per
            ' hectare.
            TypeCell(f.grdBluehErnte, 1, 6, "6")
            Assert.Equal("WAB2=20,00", Column("Schaetzung"))
            ' No message may be shown along the way.
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub EstimateOfASectionDeletedMeanwhileIsStoredWithoutArea()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            ' The section disappears from the master data after the form loaded its rows, so no
            ' area can be found for it.
            conn.Execute("DELETE FROM Wiesenabschnitte WHERE Code = 'WAB1'")
            ' The estimate is stored as typed ("12", unformatted) and the effective one as 0,00
            ' for want of an area.
            TypeCell(f.grdBluehErnte, 1, 5, "12")
            Assert.Equal("WAB1=12", Column("Schaetzung"))
            Assert.Equal("WAB1=0,00", Column("SchaetzungEff"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionTypedTwiceIsRefused()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            f.cmdAddRow.PerformClick()
            ' Row 2 gets WAB1's display text although WAB1 is listed; the form refuses with one
            ' message, stores nothing and leaves the row's code cell empty (& "" turns Nothing
            ' into "").
            TypeCell(f.grdBluehErnte, 2, 1, "Obere/Gala/2015-1")
            Assert.Contains("schon vorhanden", d.Seen.Single)
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM BluehErnteBeginn"))
            Assert.Equal("", f.grdBluehErnte(2, 0) & "")
        End Using
    End Sub

    <Fact>
    Public Sub MissingSectionsAreAddedFromTheMasterData()
        TestRun.Open()
        Sections()
        ' Gap 0 keeps WAB3 out of the sections the menu item fills in.
        conn.Execute("UPDATE Wiesenabschnitte SET Gap = 0 WHERE Code = 'WAB3'")
        Entry("E1", "WAB1", "10.04.2026")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            f.FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem.PerformClick()
            ' WAB1 keeps its date; WAB2 is added with today's date, compared through the default
            ' conversion of Now.Date to text.
            Assert.Equal("WAB1=10.04.2026|WAB2=" & Now.Date, Column("Bluehbeginn"))
            Assert.Equal("WAB1|WAB2", Shown(f))
        End Using
    End Sub

    <Fact>
    Public Sub DatesAreSetForTheMarkedSections()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1")
        Entry("E2", "WAB2")
        Entry("E3", "WAB3")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            Mark(f, "WAB1")
            Mark(f, "WAB3")
            ' The date reaches the marked WAB1 and WAB3; WAB2 keeps its empty Bluehbeginn.
            f.txtBlueh.Text = "11.04.2026"
            f.cmdSetBlueh.PerformClick()
            Assert.Equal("WAB1=11.04.2026|WAB2=|WAB3=11.04.2026", Column("Bluehbeginn"))
            ' Only WAB2 is marked now, and WAB1 and WAB3 keep their Bluehende, so the marks of the
            ' earlier set weren't carried over.
            Mark(f, "WAB2")
            f.txtbluehende.Text = "22.04.2026"
            f.cmdSetBluehEnde.PerformClick()
            Assert.Equal("WAB1=20.04.2026|WAB2=22.04.2026|WAB3=20.04.2026", Column("Bluehende"))
            Mark(f, "WAB1")
            ' Text that is no date is refused with a message; WAB1 stays marked, since the valid
            ' date set next reaches WAB1 alone.
            f.txtErntebeginn.Text = "kein Datum"
            f.cmdSetErnte.PerformClick()
            Assert.Contains("korrektes Datum", d.Seen.Last)
            f.txtErntebeginn.Text = "02.09.2026"
            f.cmdSetErnte.PerformClick()
            Assert.Equal("WAB1=02.09.2026|WAB2=01.09.2026|WAB3=01.09.2026", Column("Erntebeginn"))
        End Using
    End Sub

    <Fact>
    Public Sub DatesStayWhenTheChangeIsRefused()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1")
        ' Dialogs answers No to each question, so each of the three setters asks once, three
        ' messages in all, and no date changes.
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As frmBluehErnteBeginn = Open()
            Mark(f, "WAB1")
            f.txtBlueh.Text = "11.04.2026"
            f.cmdSetBlueh.PerformClick()
            Mark(f, "WAB1")
            f.txtbluehende.Text = "22.04.2026"
            f.cmdSetBluehEnde.PerformClick()
            Mark(f, "WAB1")
            f.txtErntebeginn.Text = "02.09.2026"
            f.cmdSetErnte.PerformClick()
            Assert.Equal(3, d.Seen.Count)
            Assert.Equal("WAB1=|20.04.2026|01.09.2026", Column("Bluehbeginn || '|' || Bluehende || '|' || Erntebeginn"))
        End Using
    End Sub

    <Fact>
    Public Sub AllAreMarkedAndUnmarked()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1")
        Entry("E2", "WAB2")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            ' cmdSelectAll marks every row, so both sections get the date.
            f.cmdSelectAll.PerformClick()
            f.txtBlueh.Text = "11.04.2026"
            f.cmdSetBlueh.PerformClick()
            Assert.Equal("WAB1=11.04.2026|WAB2=11.04.2026", Column("Bluehbeginn"))
            ' The rows are marked again and cleared by cmdDelMarkWiesen; the next set reaches no
            ' row and both keep their earlier date.
            f.cmdSelectAll.PerformClick()
            f.cmdDelMarkWiesen.PerformClick()
            f.txtBlueh.Text = "01.05.2026"
            f.cmdSetBlueh.PerformClick()
            Assert.Equal("WAB1=11.04.2026|WAB2=11.04.2026", Column("Bluehbeginn"))
        End Using
    End Sub

    <Fact>
    Public Sub StateOfficeDatesFillTheEmptyBlossomDatesByAltitudeZone()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1")
        Entry("E2", "WAB2")
        ' WAB3 already has a blossom date, which the state-office entry must leave alone.
        Entry("E3", "WAB3", "01.04.2026")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            f.EintragenBlühbeginnLandesamtToolStripMenuItem.PerformClick()
            ' Only empty blossom dates are filled: WAB1 and WAB2 get the date of their altitude
            ' zone, WAB3 keeps its own.
            Assert.Equal("WAB1=25.03.2026|WAB2=15.04.2026|WAB3=01.04.2026", Column("Bluehbeginn"))
            ' Clearing Bluehende on every row lets the second item fill all three; WAB1 and WAB3
            ' end up with the same date, WAB2 with another.
            conn.Execute("UPDATE BluehErnteBeginn SET Bluehende = NULL")
            f.EintragenBlühendeLandesamtToolStripMenuItem.PerformClick()
            Assert.Equal("WAB1=05.05.2026|WAB2=31.05.2026|WAB3=05.05.2026", Column("Bluehende"))
        End Using
    End Sub

    <Fact>
    Public Sub HarvestEstimateIsSplitOverTheMarkedSectionsByArea()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1")
        Entry("E2", "WAB2")
        Entry("E3", "WAB3")
        ' Input "9" answers the input box for the harvest to be split, in tons.
        Using d As New Dialogs With {.Input = "9"}, f As frmBluehErnteBeginn = Open()
            ' With nothing marked the split stops with a single message.
            f.cmdAufteilungErnte.PerformClick()
            Assert.Contains("keine Wiesenabschnitte", d.Seen.Single)
            Mark(f, "WAB1")
            Mark(f, "WAB3")
            ' 9 t split by area gives WAB1 6 and WAB3 3, so WAB1 is twice WAB3's size; each
            ' per-hectare figure comes out as 30,00, while unmarked WAB2 keeps its 2 and an empty
            ' Schaetzung.
            f.cmdAufteilungErnte.PerformClick()
            Assert.Equal("WAB1=6,00|WAB2=2|WAB3=3,00", Column("SchaetzungEff"))
            Assert.Equal("WAB1=30,00|WAB2=|WAB3=30,00", Column("Schaetzung"))
            ' The label sums the effective estimates: 6 + 2 + 3 = 11 t.
            Assert.Equal("Ernteschätzung: 11 t", f.lblSchaetzung.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EffectiveEstimateIsComputedFromThePerHectareFigure()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1", sSchaetzung:="40")
        Entry("E2", "WAB2", sSchaetzung:="50")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            Mark(f, "WAB2")
            ' Only marked WAB2 is computed: 50 per ha × 0.3 ha = 15,00; WAB1 keeps its seeded 2.
            f.BerechnungEffektiveErntemengeToolStripMenuItem.PerformClick()
            Assert.Equal("WAB1=2|WAB2=15,00", Column("SchaetzungEff"))
        End Using
    End Sub

    <Fact>
    Public Sub ColumnsRowsAndTheYearAreDeleted()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1", "10.04.2026", "30")
        Entry("E2", "WAB2", "11.04.2026", "40")
        Entry("E3", "WAB3", "12.04.2026", "50")
        Entry("E0", "WAB1", nJahr:=2025)
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            ' The five buttons clear Bluehbeginn, Bluehende, Erntebeginn, Schaetzung and
            ' SchaetzungEff on every row of the year.
            f.cmdDeleteBlueh.PerformClick()
            f.cmdDeleteBluehende.PerformClick()
            f.cmdDeleteErnte.PerformClick()
            f.cmdDeleteSchaetzung.PerformClick()
            f.cmdDeleteschaetzungeff.PerformClick()
            ' All three rows of the year end up entirely empty; E0 of the other year isn't
            ' counted.
            Assert.Equal(3L, TestRun.Scalar("SELECT COUNT(*) FROM BluehErnteBeginn WHERE Wirtschaftsjahr = 2026 AND ifnull(Bluehbeginn, '') || ifnull(Bluehende, '') || ifnull(Erntebeginn, '') || ifnull(Schaetzung, '') || ifnull(SchaetzungEff, '') = ''"))
            ' Row positions aren't fixed, so WAB2's row is searched before its delete cell in
            ' column 9 is clicked.
            Dim r As Integer = Enumerable.Range(1, 3).First(Function(i) f.grdBluehErnte(i, 1) = "WAB2")
            ClickCell(f.grdBluehErnte, r, 9)
            Assert.Equal("WAB1=|WAB3=", Column("Bluehbeginn"))
            Mark(f, "WAB3")
            f.cmdMarkDelete.PerformClick()
            Assert.Equal("WAB1=", Column("Bluehbeginn"))
            ' The answer becomes Yes only before deleting the year, so the confirmation goes
            ' through.
            d.Answer = DialogResult.Yes
            f.cmdDeleteAll.PerformClick()
            ' Only the rows of the year go; E0 stays and the grid keeps just its header row.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM BluehErnteBeginn WHERE Wirtschaftsjahr = 2026"))
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM BluehErnteBeginn"))
            Assert.Equal(1, f.grdBluehErnte.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ColumnsAreDeletedBesideANewRowWithoutSection()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1", "10.04.2026", "30")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            ' The new row has no section yet; the column buttons must skip it and still clear
            ' WAB1, leaving two data rows.
            f.cmdAddRow.PerformClick()
            f.cmdDeleteBlueh.PerformClick()
            f.cmdDeleteBluehende.PerformClick()
            f.cmdDeleteErnte.PerformClick()
            f.cmdDeleteSchaetzung.PerformClick()
            f.cmdDeleteschaetzungeff.PerformClick()
            Assert.Equal("WAB1=", Column("ifnull(Bluehbeginn, '') || ifnull(Bluehende, '') || ifnull(Erntebeginn, '') || ifnull(Schaetzung, '') || ifnull(SchaetzungEff, '')"))
            Assert.Equal(2, f.grdBluehErnte.Rows.Count - 1)
        End Using
    End Sub

    <Fact>
    Public Sub MarkedRowsStayWhenTheDeletionIsRefused()
        TestRun.Open()
        Sections()
        Entry("E1", "WAB1")
        Entry("E2", "WAB2")
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As frmBluehErnteBeginn = Open()
            Mark(f, "WAB1")
            ' Answer No: one question is asked, and both rows stay in grid and table.
            f.cmdMarkDelete.PerformClick()
            Assert.Contains("löschen wollen", d.Seen.Single)
            Assert.Equal("WAB1|WAB2", Shown(f))
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM BluehErnteBeginn"))
        End Using
    End Sub

    <Fact>
    Public Sub PreviewPrintsTheEntriesOfTheChosenCrop()
        Dim sRun As String = TestRun.Open()
        Sections()
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Aktiv) VALUES ('K2', 'Birne', -1)")
        ' WAB3 gets crop K2; choosing that crop limits the preview to WAB3's entry, so its date is
        ' printed and WAB1's isn't.
        conn.Execute("UPDATE Wiesenabschnitte SET KulturCode = 'K2' WHERE Code = 'WAB3'")
        Entry("E1", "WAB1", "10.04.2026")
        Entry("E3", "WAB3", "12.04.2026")
        Using d As New Dialogs, f As frmBluehErnteBeginn = Open()
            f.cboKulturen.SelectedIndex = f.cboKulturen.FindStringExact("Birne")
            f.cmdPreview.PerformClick()
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "BluehErnteBeginn.txt"))
            Assert.Contains("12.04.2026", sOut)
            Assert.DoesNotContain("10.04.2026", sOut)
            ' Raise invokes the label's protected OnClick as a click would.
            Raise(f.lblSchaetzung, "OnClick", EventArgs.Empty)
            ' cmdDesign rewrites the same output file in design mode.
            f.cmdDesign.PerformClick()
            sOut = File.ReadAllText(Path.Combine(sRun, "reports", "BluehErnteBeginn.txt"))
            Assert.Contains("Mode Design", sOut)
        End Using
    End Sub
End Class
