Option Strict Off
Option Explicit On

''' <summary>The section dialog as the harvest, measure, count and blossom forms open it.</summary>
Public Class frmDiaWiesenTests
    ''' <summary>
    ''' Joins the codes of rows 1 to the last with "|" after sorting them, so click order does not
    ''' matter; grids with more than four columns hold the code in column 0, narrower ones in column
    ''' 1, which lets the same helper read both the dialog grid and the form grids. Example: rows
    ''' WAB3 and WAB1 give "WAB1|WAB3"; a grid with only its header gives "".
    ''' </summary>
    Private Function Codes(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid) As String
        Return String.Join("|", Enumerable.Range(1, g.Rows.Count - 1).Select(Function(r) CStr(g(r, If(g.Cols.Count > 4, 0, 1)))).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub FiltersNarrowTheListedSectionsAndShowAllResetsThem()
        TestRun.Open()
        Sections()
        ' WAB2 gets the second variety, WAB3 the second farm and culture, and WAB4 is inactive
        ' with Aktiv 0; none of the expected lists contains WAB4.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv) VALUES ('B2', 'Hof Zwei', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('S2', 'Fuji')")
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Aktiv) VALUES ('K2', 'Birne', -1)")
        conn.Execute("UPDATE Wiesenabschnitte SET SortenCode = 'S2' WHERE Code = 'WAB2'")
        conn.Execute("UPDATE Wiesenabschnitte SET BetriebsCode = 'B2', KulturCode = 'K2' WHERE Code = 'WAB3'")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, Flaeche, Aktiv) VALUES ('WAB4', 'W1', 'S1', 'K1', 500, 0)")
        Dim seen As New List(Of String)
        Using d As New Dialogs, f As New frmErntegang
            ' The shared form variable is set before the dialog opens, as every test here does for
            ' its calling form.
            fErntegang = f
            f.Show()
            f.cmdNeueMassnahme.PerformClick()
            ' WhenShown has to be armed before cmdShowDiaWiesen, because that click blocks while
            ' the modal dialog is open and returns only after cmdExit.
            WhenShown(Of frmDiaWiesen)(Sub(dia)
                                           seen.Add(Codes(dia.grdWiesen))
                                           dia.cboWiesen.SelectedIndex = dia.cboWiesen.FindStringExact("Obere")
                                           seen.Add(Codes(dia.grdWiesen))
                                           ' Filters combine: the variety narrows the meadow's
                                           ' WAB1 and WAB2 down to WAB2, and cmdShowAll has to
                                           ' clear both before the farm filter is tried.
                                           dia.cboSorten.SelectedIndex = dia.cboSorten.FindStringExact("Fuji")
                                           seen.Add(Codes(dia.grdWiesen))
                                           dia.cmdShowAll.PerformClick()
                                           dia.cboBetriebe.SelectedIndex = dia.cboBetriebe.FindStringExact("Hof Zwei")
                                           seen.Add(Codes(dia.grdWiesen))
                                           ' Index 0 lifts the farm filter; with Hof Zwei still
                                           ' set, Apfel would match nothing, since WAB3 has the
                                           ' culture Birne.
                                           dia.cboBetriebe.SelectedIndex = 0
                                           dia.cboKulturen.SelectedIndex = dia.cboKulturen.FindStringExact("Apfel")
                                           seen.Add(Codes(dia.grdWiesen))
                                           dia.cmdShowAll.PerformClick()
                                           seen.Add(Codes(dia.grdWiesen))
                                           dia.cmdExit.PerformClick()
                                       End Sub)
            f.cmdShowDiaWiesen.PerformClick()
            ' In order: all active sections, meadow Obere, plus variety Fuji, farm Hof Zwei,
            ' culture Apfel, then everything again after cmdShowAll.
            Assert.Equal({"WAB1|WAB2|WAB3", "WAB1|WAB2", "WAB2", "WAB3", "WAB1|WAB2", "WAB1|WAB2|WAB3"}, seen)
        End Using
    End Sub

    <Fact>
    Public Sub ClickedSectionsAreTakenOverAndDoubleClickSendsTheSelection()
        TestRun.Open()
        Sections()
        Using d As New Dialogs, f As New frmOekologischeMassnahmen
            fOekologischeMassnahmen = f
            f.Show()
            f.cmdNeueMassnahme.PerformClick()
            WhenShown(Of frmDiaWiesen)(Sub(dia)
                                           ' Row 1 is clicked twice; the expected WAB2|WAB3 shows
                                           ' that a second click takes a row out again.
                                           ClickCell(dia.grdWiesen, 1, 1)
                                           ClickCell(dia.grdWiesen, 3, 1)
                                           ClickCell(dia.grdWiesen, 1, 1)
                                           ClickCell(dia.grdWiesen, 2, 1)
                                           dia.cmdGet.PerformClick()
                                       End Sub)
            f.cmdShowDiaWiesen.PerformClick()
            Assert.Equal("WAB2|WAB3", Codes(f.grdWiesen))
            ' A second dialog session; the result WAB1 alone shows that the sections taken earlier
            ' were replaced, not added to.
            WhenShown(Of frmDiaWiesen)(Sub(dia)
                                           dia.grdWiesen.Rows(1).Selected = True
                                           Raise(dia.grdWiesen, "OnDoubleClick", EventArgs.Empty)
                                       End Sub)
            f.cmdShowDiaWiesen.PerformClick()
            Assert.Equal("WAB1", Codes(f.grdWiesen))
        End Using
    End Sub

    <Fact>
    Public Sub AllSectionsAreTakenOverWithTheirArea()
        TestRun.Open()
        Sections()
        Using d As New Dialogs, f As New frmAuszaehlungenDigital
            fAuszaehlungenDigital = f
            f.Show()
            f.cmdNeueZaehlung.PerformClick()
            WhenShown(Of frmDiaWiesen)(Sub(dia)
                                           ' cmdSelectAll is clicked twice before
                                           ' cmdSelectInsertAll, and all three sections are still
                                           ' expected to arrive.
                                           dia.cmdSelectAll.PerformClick()
                                           dia.cmdSelectAll.PerformClick()
                                           dia.cmdSelectInsertAll.PerformClick()
                                       End Sub)
            f.cmdShowDiaWiesen.PerformClick()
            Assert.Equal("WAB1|WAB2|WAB3", Codes(f.grdWiesen))
            ' German number format, dot for thousands and comma for decimals: the summed area of
            ' WAB1 to WAB3.
            Assert.Equal("Gesamtfläche 6.500,00 m²", f.lblGesamtflaeche.Text)
            Assert.Equal("Vorgeschlagener Zeitaufwand:7,8 Stunden", f.lblZeitaufwand.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SectionGroupIsAppliedToTheCountAndTheMeasure()
        TestRun.Open()
        Sections()
        conn.Execute("INSERT INTO standardbuchung (Code, Bezeichnung, typ, stcode, flaeche) VALUES ('G1', 'Obere Wiese', 'W', 'WAB1', 2000)")
        conn.Execute("INSERT INTO standardbuchung (Code, Bezeichnung, typ, stcode, flaeche) VALUES ('G1', 'Obere Wiese', 'W', 'WAB2', 3000)")
        conn.Execute("INSERT INTO standardbuchung (Code, Bezeichnung, typ, stcode, flaeche) VALUES ('G2', 'Untere Wiese', 'W', 'WAB3', 1000)")
        ' The same template steps drive the dialog from both calling forms: tab index 1 holds the
        ' groups, and row 1 is G1 with WAB1 and WAB2.
        Dim apply As Action(Of frmDiaWiesen) = Sub(dia)
                                                   dia.docMain.SelectedIndex = 1
                                                   dia.grdVorlagen.Row = 1
                                                   dia.cmdVorlageAnwenden.PerformClick()
                                               End Sub
        Using d As New Dialogs, f As New frmAuszaehlungenDigital
            fAuszaehlungenDigital = f
            f.Show()
            f.cmdNeueZaehlung.PerformClick()
            WhenShown(apply)
            f.cmdShowDiaWiesen.PerformClick()
            Assert.Equal("WAB1|WAB2", Codes(f.grdWiesen))
            ' 5.500 is not the 2000 + 3000 stored in the group rows; 6.500 for all three sections
            ' minus this 5.500 leaves 1.000 for WAB3, so the total comes from the sections' own
            ' areas.
            Assert.Equal("Gesamtfläche 5.500,00 m²", f.lblGesamtflaeche.Text)
        End Using
        Using d As New Dialogs, f As New frmOekologischeMassnahmen
            fOekologischeMassnahmen = f
            f.Show()
            f.cmdNeueMassnahme.PerformClick()
            WhenShown(apply)
            f.cmdShowDiaWiesen.PerformClick()
            Assert.Equal("WAB1|WAB2", Codes(f.grdWiesen))
        End Using
    End Sub

    <Fact>
    Public Sub SectionsPickedForADeliveryNoteStayOutOfAnOpenBooking()
        TestRun.Open()
        Sections()
        ' Both a new, still open booking in b and the delivery note form in f are open at the same
        ' time.
        Using d As New Dialogs, b As New frmBuchungen, f As New frmLieferscheine
            fBuchungen = b
            b.Show()
            b.cmdNew.PerformClick()
            fLieferscheine = f
            f.Show()
            f.cmdAddLieferschein.PerformClick()
            ' No WhenShown here: the click returns while the dialog stays open, so the dialog is
            ' fetched from Application.OpenForms and closed by the test.
            f.cmdAuswahl.PerformClick()
            Dim dia As frmDiaWiesen = Application.OpenForms.OfType(Of frmDiaWiesen).Single
            ' FindRow searches column 0 from row 1 for a full, case-insensitive match of WAB1
            ' without wrapping, and that row is selected.
            dia.grdWiesen.Rows(dia.grdWiesen.FindRow("WAB1", 1, 0, False, True, False)).Selected = True
            dia.cmdGet.PerformClick()
            dia.Close()
            Assert.Equal("WAB1", f.grdWiesen(1, 1))
            ' Appending "" turns a Nothing cell into "", so the assert holds whether the booking's
            ' cell is empty text or unset.
            Assert.Equal("", b.grdWiesen(1, 1) & "")
        End Using
    End Sub
End Class
