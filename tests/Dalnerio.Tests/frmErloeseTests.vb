Option Strict Off
Option Explicit On

Public Class frmErloeseTests
    ''' <summary>
    ''' Unlike the other forms' Open helpers, this one keeps the form in a local only.
    ''' </summary>
    Private Function Open() As frmErloese
        Dim f As New frmErloese
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Sub Revenue(ByVal sTable As String, ByVal sCodeColumn As String, ByVal sCode As String, ByVal nJahr As Integer, ByVal nErloes As Integer)
        ' The Code joins code and year, so ("W1", 2025) gives 'W12025', and the description reads
        ' 'Ernte ' with the year.
        conn.Execute("INSERT INTO " & sTable & " (Code, Wirtschaftsjahr, " & sCodeColumn & ", Beschreibung, Erloes) VALUES ('" & sCode & nJahr & "', " & nJahr & ", '" & sCode & "', 'Ernte " & nJahr & "', " & nErloes & ")")
    End Sub

    <Fact>
    Public Sub FarmRevenueRowIsSavedAndDeletedByItsCell()
        TestRun.Open()
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv) VALUES ('B1', 'Hof Egger', 'Egger', 'Anna', -1)")
        Using d As New Dialogs, f As frmErloese = Open()
            ClickOnTab(f.cmdAddBetrieb)
            ' The name typed in column 1 is expected to resolve to the active farm B1.
            TypeCell(f.grdBetriebe, 1, 1, "Egger Anna")
            TypeCell(f.grdBetriebe, 1, 3, "1500")
            ' The cell edit is stored at once, for year 2026, with no save button.
            Assert.Equal("B1 1500.0", TestRun.Scalar("SELECT Betriebscode || ' ' || Erloes FROM JahrBetriebserloese WHERE Wirtschaftsjahr = 2026"))
            TypeCell(f.grdBetriebe, 1, 2, "Zuschuss")
            ' A single joined row shows the description went into the same row.
            Assert.Equal("Zuschuss 1500.0", TestRun.Scalar("SELECT group_concat(Beschreibung || ' ' || Erloes) FROM JahrBetriebserloese"))
            ' A click on column 4 deletes the row.
            ClickCell(f.grdBetriebe, 1, 4)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM JahrBetriebserloese"))
        End Using
    End Sub

    <Fact>
    Public Sub LastYearsMeadowRevenuesFillOnlyMeadowsMissingThisYear()
        TestRun.Open()
        Orchard.Sections()
        Revenue("JahrWiesenErloese", "Wiesencode", "W1", 2025, 700)
        Revenue("JahrWiesenErloese", "Wiesencode", "W2", 2025, 300)
        Revenue("JahrWiesenErloese", "Wiesencode", "W2", 2026, 350)
        Using d As New Dialogs, f As frmErloese = Open()
            ClickOnTab(f.cmdCopyWiesen)
            ' W1 had only a 2025 row, so it is copied with that row's description; W2 already had
            ' 2026, so it keeps 350 and gets no copy.
            Assert.Equal("W1 Ernte 2025 700.0|W2 Ernte 2026 350.0", TestRun.Scalar("SELECT group_concat(Wiesencode || ' ' || Beschreibung || ' ' || Erloes, '|') FROM (SELECT * FROM JahrWiesenErloese WHERE Wirtschaftsjahr = 2026 ORDER BY Wiesencode)"))
            ' The grid holds a header row plus the two meadows.
            Assert.Equal(3, f.grdWiesen.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyThisYearsSectionRevenues()
        TestRun.Open()
        Orchard.Sections()
        Revenue("JahrWiesenabschnitterloese", "Wiesenabschnittcode", "WAB1", 2026, 100)
        Revenue("JahrWiesenabschnitterloese", "Wiesenabschnittcode", "WAB1", 2025, 90)
        Using d As New Dialogs, f As frmErloese = Open()
            ' The first grid row names meadow, variety and planting year of WAB1.
            Assert.Equal("Obere/Gala/2015-1", f.grdWiesenabschnitte.GetCellRange(1, 1).DataDisplay)
            ClickOnTab(f.cmdDelWiesenab)
            ' Only the 2025 row, code 'WAB12025', is left.
            Assert.Equal("WAB12025", TestRun.Scalar("SELECT group_concat(Code) FROM JahrWiesenabschnitterloese"))
            ' Only the header row is left in the grid.
            Assert.Equal(1, f.grdWiesenabschnitte.Rows.Count)
        End Using
    End Sub
End Class
