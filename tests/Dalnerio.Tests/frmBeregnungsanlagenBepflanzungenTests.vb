Option Strict Off
Option Explicit On

''' <summary>
''' Drives the assignment dialog through its grid and buttons, then checks which rows end up in
''' BeregnungsanlagenWiesenabschnitte.
''' </summary>
Public Class frmBeregnungsanlagenBepflanzungenTests
    ''' <summary>Opened for irrigation system A1, as frmBeregnungsanlagen's "Bepflanzungen" opens it.</summary>
    Private Function Open() As frmBeregnungsanlagenBepflanzungen
        ' The dialog takes the system whose sections it edits from this module-level variable, so
        ' it is set before the form is created and shown.
        sBeregungsanlageCode = "A1"
        Dim f As New frmBeregnungsanlagenBepflanzungen
        f.Show()
        ' Lets the load handlers and pending messages run, so the grid is filled before the test
        ' reads it.
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Active sections WAB1 (Leitenacker, Gala), WAB2 (Sonnhang, Pinova), WAB3 (Sonnhang, Gala, Birne, farm B2),
    ''' inactive WAB4; WAB2 is assigned to A1, WAB3 to A2.</summary>
    Private Sub Sections()
        ' WAB1, WAB2 and the meadows, variety and culture K1 they reference come from
        ' CadastralFarm; the inserts below add the second farm, the second culture and the two
        ' extra sections.
        CadastralFarm()
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv) VALUES ('B2', 'Hof Zwei', -1)")
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Aktiv) VALUES ('K2', 'Birne', -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Markflaeche, Wassermenge, Pflanzdatum, Aktiv) VALUES ('WAB3', 'W2', 'S1', 'K2', 'B2', 700, 0, 2, 2018, -1)")
        ' WAB4 is inactive, so it must stay out of the grid even after "show all", which is why
        ' that count is 3 and not 4.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, Markflaeche, Aktiv) VALUES ('WAB4', 'W1', 'S1', 'K1', 0, 0)")
        ' The dialog pre-marks this existing assignment when it opens.
        conn.Execute("INSERT INTO BeregnungsanlagenWiesenabschnitte (Code, WiesenabschnittCode) VALUES ('A1', 'WAB2')")
        ' Belongs to another system; saving for A1 must leave it in place.
        conn.Execute("INSERT INTO BeregnungsanlagenWiesenabschnitte (Code, WiesenabschnittCode) VALUES ('A2', 'WAB3')")
    End Sub

    ''' <summary>
    ''' Joins the codes in column 0 of the selected rows with commas. The range starts at 1 because
    ''' row 0 is the header, so an empty string means nothing is marked.
    ''' </summary>
    Private Shared Function Marked(ByVal f As frmBeregnungsanlagenBepflanzungen) As String
        Return String.Join(",", Enumerable.Range(1, f.grdWiesen.Rows.Count - 1).Where(Function(r) f.grdWiesen.Rows(r).Selected).Select(Function(r) f.grdWiesen(r, 0)))
    End Function

    <Fact>
    Public Sub SectionsAreFilteredMarkedAndTakenOverForTheSystem()
        TestRun.Open()
        Sections()
        Using d As New Dialogs, f As frmBeregnungsanlagenBepflanzungen = Open()
            Assert.Equal("WAB2", Marked(f))
            ' Row 2 is WAB2; columns 1, 2, 3 and 7 are joined with "|" so that one assertion
            ' covers all four cells.
            Assert.Equal("Sonnhang|Apfel / Pinova / |" & Now.Year & "|3300", String.Join("|", {1, 2, 3, 7}.Select(Function(c) f.grdWiesen(2, c))))
            Assert.Equal("Gesamte hl: 9,95", f.lblParzellenCountNr.Text)
            ' Only WAB3 carries culture K2, so the culture filter leaves it alone.
            ChooseCode(f.cboKulturen, "K2")
            Assert.Equal("WAB3", String.Join(",", Enumerable.Range(1, f.grdWiesen.Rows.Count - 1).Select(Function(r) f.grdWiesen(r, 0))))
            ' The farm filter is combined with the culture filter that is still set; WAB3 belongs
            ' to B2, so only the header row remains.
            ChooseCode(f.cboBetriebe, "B1")
            Assert.Equal(1, f.grdWiesen.Rows.Count)
            f.cmdShowAll.PerformClick()
            Assert.Equal("Anzahl Wiesenabschnitte/Sortenquartiere: 3", f.lblParzellenCount.Text)
            ' Clicking a row adds it to the existing marks instead of replacing them, so WAB2
            ' stays marked.
            ClickCell(f.grdWiesen, 1, 1)
            Assert.Equal("WAB1,WAB2", Marked(f))
            f.cmdSelectAll.PerformClick()
            Assert.Equal("WAB1,WAB2,WAB3", Marked(f))
            ' A second click on a marked row unmarks it, so WAB3 is not taken over for A1.
            ClickCell(f.grdWiesen, 3, 1)
            ' Saving also closes the dialog, which the IsDisposed check confirms.
            f.cmdGet.PerformClick()
            Assert.True(f.IsDisposed)
        End Using
        ' The ordered subquery fixes group_concat's order; A2's row for WAB3 survives the save for
        ' A1.
        Assert.Equal("A1 WAB1|A1 WAB2|A2 WAB3", TestRun.Scalar("SELECT group_concat(Code || ' ' || WiesenabschnittCode, '|') FROM (SELECT * FROM BeregnungsanlagenWiesenabschnitte ORDER BY Code, WiesenabschnittCode)"))
    End Sub

    <Fact>
    Public Sub DoubleClickTakesOverTheMarkedSections()
        TestRun.Open()
        Sections()
        Using d As New Dialogs, f As frmBeregnungsanlagenBepflanzungen = Open()
            ClickCell(f.grdWiesen, 1, 1)
            ' The double-click is raised directly on the grid and takes over the marks like
            ' cmdGet, as the check after closing shows.
            Raise(f.grdWiesen, "OnDoubleClick", EventArgs.Empty)
        End Using
        Assert.Equal("WAB1 WAB2", TestRun.Scalar("SELECT group_concat(WiesenabschnittCode, ' ') FROM (SELECT * FROM BeregnungsanlagenWiesenabschnitte WHERE Code = 'A1' ORDER BY WiesenabschnittCode)"))
    End Sub

    <Fact>
    Public Sub SavingUnderAFilterKeepsTheHiddenAndTheShownAssignments()
        TestRun.Open()
        Sections()
        ' WAB1 is already assigned to A1 but lies on W1, so the W2 filter below hides it.
        conn.Execute("INSERT INTO BeregnungsanlagenWiesenabschnitte (Code, WiesenabschnittCode) VALUES ('A1', 'WAB1')")
        Using d As New Dialogs, f As frmBeregnungsanlagenBepflanzungen = Open()
            ChooseCode(f.cboWiesen, "W2")
            Assert.Equal("WAB2", Marked(f))
            ' Under the W2 filter, row 2 is WAB3; marking it must not drop the hidden WAB1.
            ClickCell(f.grdWiesen, 2, 1)
            f.cmdGet.PerformClick()
        End Using
        Assert.Equal("WAB1 WAB2 WAB3", TestRun.Scalar("SELECT group_concat(WiesenabschnittCode, ' ') FROM (SELECT * FROM BeregnungsanlagenWiesenabschnitte WHERE Code = 'A1' ORDER BY WiesenabschnittCode)"))
    End Sub
End Class
