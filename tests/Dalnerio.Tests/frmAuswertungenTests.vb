Option Strict Off
Option Explicit On

Public Class frmAuswertungenTests
    ''' <summary>
    ''' Run folder returned by TestRun.Open in Open. Bericht reads the report text files from its
    ''' "reports" subfolder, so Open has to run before any Bericht call.
    ''' </summary>
    Private sRun As String

    ' One meadow section (Leitenacker, Gala), one booking of today on it with two persons, two
    ' machines and a product; an auction note for the section.
    Private Function Open() As frmAuswertungen
        sRun = TestRun.Open()
        ' The seed rows are linked by Buchungsnr 1 with Wirtschaftsjahr 2026 and by section code
        ' WAB1. Their figures are the inputs of the sums asserted below: 3 h for P1 and 5 h for
        ' P2, 2 h for M1 and 4 h for M2, 2.5 of X1, and 1000 kg net at 0.5 on auction note V1.
        For Each sSql As String In {
            "INSERT INTO Kulturen (Code, Kulturname, aktiv) VALUES ('K1', 'Apfel', -1)",
            "INSERT INTO Kulturen (Code, Kulturname, aktiv) VALUES ('K2', 'Birne', -1)",
            "INSERT INTO Sorten (Code, Sortenname, kulturcode) VALUES ('S1', 'Gala', 'K1')",
            "INSERT INTO Sorten (Code, Sortenname, kulturcode) VALUES ('S2', 'Kaiser Alexander', 'K2')",
            "INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W1', 'Leitenacker', -1)",
            "INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Flaeche, Aktiv, Pflanzdatum) VALUES ('WAB1', 'W1', 'S1', 1, -1, 2015)",
            "INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('P1', 'Gruber', 'Sepp', -1)",
            "INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('P2', 'Huber', 'Toni', -1)",
            "INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('M1', 'Traktor', -1)",
            "INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('M2', 'Sprueher', -1)",
            "INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart) VALUES ('X1', 'Score', -1, '2')",
            "INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, GesamtFlaeche) VALUES ('B1', 1, 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', '2', 1)",
            "INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES ('BW1', 1, 2026, 'WAB1', 1, 10)",
            "INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode, Stunden, Taetigkeitscode) VALUES ('BP1', 1, 2026, 'P1', 3, 'T1')",
            "INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode, Stunden, Taetigkeitscode) VALUES ('BP2', 1, 2026, 'P2', 5, 'T1')",
            "INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode, Stunden) VALUES ('BM1', 1, 2026, 'M1', 2)",
            "INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode, Stunden) VALUES ('BM2', 1, 2026, 'M2', 4)",
            "INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Menge) VALUES ('BX1', 1, 2026, 'X1', 2.5)",
            "INSERT INTO Versteigerung (Code, Lieferscheinnr, Vermerk, Lieferscheindatum, Wirtschaftsjahr, Netto, Preis, Qualitaet) VALUES ('V1', '7', 'A', '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', 2026, 1000, 0.5, '1')",
            "INSERT INTO VersteigerungErloese (Code, Groesse, Verpackung, Wirtschaftsjahr) VALUES ('V1', '70-75', 'Bins', 2026)",
            "INSERT INTO VersteigerungWiesenabschnitte (Code, WiesenabschnittCode, Aufteilung, Wirtschaftsjahr) VALUES ('V1', 'WAB1', 100, 2026)"}
            conn.Execute(sSql)
        Next
        ' The form is shown and the message queue is pumped once, so its load work and the first
        ' fill of its grids have run before a test reads or clicks them.
        Dim f As New frmAuswertungen
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Opens a tab and puts the focus in it, as a user's click into the page does.</summary>
    Private Sub Reiter(ByVal f As frmAuswertungen, ByVal page As C1.Win.C1Command.C1DockingTabPage)
        ' Takes the last FlexGrid in the page's Controls collection. Enumerable.Last throws
        ' InvalidOperationException if the page holds none.
        f.tabMain.SelectedTab = page
        page.Controls.OfType(Of C1.Win.C1FlexGrid.C1FlexGrid).Last.Focus()
    End Sub

    Private Function Bericht(ByVal sName As String) As String
        ' Reads <run folder>\reports\<sName>.txt, the text a report call wrote. File.ReadAllText
        ' throws if that report was never written.
        Return File.ReadAllText(Path.Combine(sRun, "reports", sName & ".txt"))
    End Function

    <Fact>
    Public Sub PersonsReportOfTheMarkedPersonForBothYears()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            ' Row 2 holds P1 Gruber, so only his hours reach the report and P2 Huber stays out.
            ' The variable line shows the report also gets 2026 as its second year.
            ClickCell(f.grdPersonen, 2, 1)
            f.cmdPreview.PerformClick()
            Dim s As String = Bericht("AuswertungenPersonen")
            Assert.Contains("Gruber", s)
            Assert.DoesNotContain("Huber", s)
            Assert.Contains("Variable Wirtschaftsjahr2 = 2026", s)
        End Using
    End Sub

    <Fact>
    Public Sub MachinesReportGroupedByMachineOfTheMarkedMachine()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Reiter(f, f.docMaschinen)
            ' FindRow looks for M2 in column 0 from row 1, with a case-sensitive full match and no
            ' wrap, so the click does not depend on the grid's row order.
            ClickCell(f.grdMaschinen, f.grdMaschinen.FindRow("M2", 1, 0, True, True, False), 1)
            f.radMaschinenMaschinen.Checked = True
            f.cmdMaschinenPreview.PerformClick()
            Dim s As String = Bericht("AuswertungenMaschinenGRPMaschinen")
            Assert.Contains("Sprueher", s)
            Assert.DoesNotContain("Traktor", s)
            ' Double-clicking the label is what makes the hidden design button visible.
            Raise(f.lblMaschinenWiesen, "OnDoubleClick", EventArgs.Empty)
            Assert.True(f.cmdMaschinenDesign.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ProductsTabListsAndPrintsTheProductsUsed()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Reiter(f, f.docMittel)
            ' X1's name shows on row 2 because the seeded booking uses it. Printing then runs in
            ' normal mode with the booked 2.5 as MengeReal.
            Assert.Equal("Score", f.grdMittel(2, 1))
            ClickCell(f.grdMittel, 2, 1)
            f.cmdMittelPrint.PerformClick()
            Dim s As String = Bericht("AuswertungenMittel")
            Assert.Contains("Mode Normal", s)
            Assert.Contains("MengeReal = 2.5", s)
        End Using
    End Sub

    <Fact>
    Public Sub CropFilterListsItsVarietiesToMarkAndUnmark()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Reiter(f, f.docLieferscheine)
            ' Index 1 picks a crop. The variety grid then holds three rows with Gala on row 2, so
            ' Kaiser Alexander of the other crop is not offered.
            f.cboLFFilterKultur.SelectedIndex = 1
            Assert.Equal(3, f.grdLieferscheineSorten.Rows.Count)
            Assert.Equal("Gala", f.grdLieferscheineSorten(2, 1))
            ' Select-all marks row 2, and the unmark button clears that mark again.
            f.cmdSelectAllSorten.PerformClick()
            Assert.True(f.grdLieferscheineSorten.Rows(2).Selected)
            f.cmdDelMarkSorten.PerformClick()
            Assert.False(f.grdLieferscheineSorten.Rows(2).Selected)
        End Using
    End Sub

    <Fact>
    Public Sub AuctionChartOfTheMarkedVariety()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Reiter(f, f.docVersteigerung)
            ' S1 is Gala, the variety of WAB1. WAB1 carries 100 % of auction note V1, so the chart
            ' gets the note's full 1000 kg net.
            ClickCell(f.grdVersteigerungSorten, f.grdVersteigerungSorten.FindRow("S1", 1, 0, True, True, False), 1)
            f.cmdVersteigerungGrafik.PerformClick()
            Assert.Contains("Field Kg = 1000", Bericht("AuswertungenVersteigerungGrafik"))
        End Using
    End Sub

    <Fact>
    Public Sub CompleteEvaluationIsPreviewed()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Reiter(f, f.docKomplett)
            f.cmdKomplettPreview.PerformClick()
            Assert.Contains("Mode Preview", Bericht("AuswertungenKomplett"))
        End Using
    End Sub

    <Fact>
    Public Sub CostsByFarmTakeOnlyTheFarmListAndAreDesigned()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            ' The farm and the link of every section to it are written after the form has loaded.
            conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Firma) VALUES ('B1', -1, 'Obsthof')")
            conn.Execute("UPDATE Wiesenabschnitte SET BetriebsCode = 'B1'")
            Reiter(f, f.docKostenrechnung)
            ' Choosing farms enables the farm grid and disables the section grid.
            f.radKostenBetriebe.Checked = True
            Assert.True(f.grdKostenBetriebe.Enabled)
            Assert.False(f.grdKostenWiesenab.Enabled)
            Raise(f.lblKostenBetriebe, "OnDoubleClick", EventArgs.Empty)
            f.cmdKostenDesign.PerformClick()
            ' The farm designer opens the same report file as the section cost report, in design
            ' mode.
            Assert.Contains("Mode Design", Bericht("AuswertungenKostenWiesenab"))
        End Using
    End Sub

    <Fact>
    Public Sub FinalSettlementOfTheMarkedMeadow()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            ' Delivery note L1 has number 12, which the settlement row names in its Lieferschein
            ' column. With WAB1 taking 100 %, the meadow report shows Leitenacker with the settled
            ' 800 kg.
            conn.Execute("INSERT INTO Lieferscheine (Code, Lieferscheinnr, Lieferscheindatum, Wirtschaftsjahr, Weinbau) VALUES ('L1', '12', '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', 2026, 0)")
            conn.Execute("INSERT INTO LieferscheinWiesenabschnitte (Code, WiesenabschnittCode, Aufteilung, Wirtschaftsjahr) VALUES ('L1', 'WAB1', 100, 2026)")
            conn.Execute("INSERT INTO Endabrechnung (Lieferschein, Wirtschaftsjahr, Kg, Preis, Klasse1) VALUES ('12', 2026, 800, 0.6, 'I')")
            Reiter(f, f.docEndabrechnung)
            f.radEndAbWiesen.Checked = True
            ClickCell(f.grdEndAbWiesen, 2, 1)
            f.cmdEndAbPreview.PerformClick()
            Dim s As String = Bericht("AuswertungenEndabrechnungWiesen")
            Assert.Contains("Leitenacker", s)
            Assert.Contains("Field Kg = 800", s)
        End Using
    End Sub
    ''' <summary>A booking of the given year and date on the section with one person's hours.</summary>
    Private Sub Buchung(ByVal nNr As Integer, ByVal nJahr As Integer, ByVal dDatum As Date, ByVal sPerson As String, ByVal nStunden As Double)
        ' Codes are built from nNr, e.g. B2, BWN2 and BPN2 for nNr = 2, so they do not collide
        ' with the seeded B1, BW1 and BP1. Str writes the hours with a decimal point whatever the
        ' culture (4.5 becomes " 4.5"), which SQL reads as a number.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, GesamtFlaeche) VALUES ('B" & nNr & "', " & nNr & ", " & nJahr & ", '" & Format(dDatum, "yyyy-MM-dd 00:00:00") & "', '2', 1)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES ('BWN" & nNr & "', " & nNr & ", " & nJahr & ", 'WAB1', 1, 10)")
        conn.Execute("INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode, Stunden, Taetigkeitscode) VALUES ('BPN" & nNr & "', " & nNr & ", " & nJahr & ", '" & sPerson & "', " & Str(nStunden) & ", 'T1')")
    End Sub

    ''' <summary>A delivery note of today: 1000 kg net, 40 % of it from the section.</summary>
    Private Sub Lieferschein()
        ' With 1000 kg net and a 40 % share on WAB1, the tests below expect 1000 × 40 % = 400 kg
        ' for the section.
        conn.Execute("INSERT INTO Lieferscheine (Code, Lieferscheinnr, Lieferscheindatum, Wirtschaftsjahr, Netto, Qualitaet, Weinbau) VALUES ('L1', '12', '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', 2026, 1000, '1', 0)")
        conn.Execute("INSERT INTO LieferscheinWiesenabschnitte (Code, WiesenabschnittCode, Aufteilung, Wirtschaftsjahr) VALUES ('L1', 'WAB1', 40, 2026)")
    End Sub

    <Fact>
    Public Sub LoadSumsTheActiveSectionsOfEachMeadowAndVarietyWithoutTheHarvestTab()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            ' The harvest tab is absent from the tab control once the form has loaded.
            Assert.False(f.tabMain.TabPages.Contains(f.docErnte))
            ' WAB2 adds an active 0.5 to the same meadow and variety, while WAB3 with 2 is
            ' inactive. The expected sum is 1 (WAB1) + 0.5 = 1.5, with WAB3 left out.
            conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Flaeche, Pflanzmenge, Aktiv) VALUES ('WAB2', 'W1', 'S1', 0.5, 800, -1)")
            conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Flaeche, Aktiv) VALUES ('WAB3', 'W1', 'S1', 2, 0)")
            ' A fresh form is shown after the inserts, so the sum table is built from the new
            ' sections. g is disposed by its own Using, and f by the outer one.
            f.Close()
            Using g As New frmAuswertungen
                g.Show()
                Application.DoEvents()
            End Using
            ' There is a single row, because all counted sections share Leitenacker and Gala.
            Assert.Equal(1, CInt(TestRun.Scalar("SELECT COUNT(*) FROM AuswertungWiesenSortenFlaeche")))
            Assert.Equal(1.5, CDbl(TestRun.Scalar("SELECT Sortenflaeche FROM AuswertungWiesenSortenFlaeche WHERE Wiese = 'Leitenacker' AND Sorte = 'Gala'")))
        End Using
    End Sub

    <Fact>
    Public Sub PersonsReportTakesTheBookingsOfTheChosenPeriod()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            ' The extra 4 h booking is dated 10 days back: outside a one-week period, inside a
            ' two-week one. The trailing space in "= 4 " keeps the match off longer values such as
            ' 45.
            Buchung(2, 2026, Now.Date.AddDays(-10), "P1", 4)
            f.radWoche.Checked = True
            f.cmdPrint.PerformClick()
            Assert.DoesNotContain("Field Stunden = 4 ", Bericht("AuswertungenPersonen"))
            f.rad2Wochen.Checked = True
            f.cmdPrint.PerformClick()
            Assert.Contains("Field Stunden = 4 ", Bericht("AuswertungenPersonen"))
        End Using
    End Sub

    <Fact>
    Public Sub PersonsChartSumsHoursAndWagesPerPersonOfTheYear()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            ' In 2026, P1 has the seeded 3 h plus these 4 h, so 7 h × 15 = 105. P2's seeded 5 h
            ' form the other total. The 100 h of 2025 appear in no field.
            Buchung(2, 2026, Now.Date.AddDays(-10), "P1", 4)
            Buchung(3, 2025, Now.Date.AddYears(-1), "P1", 100)
            conn.Execute("INSERT INTO JahrPersonenKosten (Code, PersonenCode, Wirtschaftsjahr, NormalLohn) VALUES ('J1', 'P1', 2026, 15)")
            f.cmdPersonGrafik.PerformClick()
            Dim s As String = Bericht("AuswertungenPersonenGrafik")
            Assert.Contains("Field Gesamtstunden = 7 ", s)
            Assert.Contains("Field Gesamtlohn = 105 ", s)
            Assert.Contains("Field Gesamtstunden = 5 ", s)
            Assert.DoesNotContain("= 100 ", s)
        End Using
    End Sub

    <Fact>
    Public Sub MachinesChartPricesTheHoursOfEachMachine()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            ' M2's 4 booked hours at 40 give 4 × 40 = 160. M1 has no cost row for the year.
            conn.Execute("INSERT INTO JahrMaschinenKosten (Code, MaschinenCode, Wirtschaftsjahr, Kosten_Fix) VALUES ('J1', 'M2', 2026, 40)")
            Reiter(f, f.docMaschinen)
            f.cmdMaschinenGrafik.PerformClick()
            Assert.Contains("Field Gesamtlohn = 160 ", Bericht("AuswertungenMaschinenGrafik"))
        End Using
    End Sub

    <Fact>
    Public Sub ProductsChartPricesTheQuantityOfEachProduct()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            ' 2.5 units of X1 at a price of 10 give 2.5 × 10 = 25.
            conn.Execute("INSERT INTO JahrMittelKosten (Code, Mittelcode, Wirtschaftsjahr, Preis) VALUES ('J1', 'X1', 2026, 10)")
            Reiter(f, f.docMittel)
            f.cmdMittelGrafik.PerformClick()
            Assert.Contains("Field Gesamtkosten = 25 ", Bericht("AuswertungenMittelGrafik"))
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryNotesGroupedByVarietyGiveTheSectionsShareOfTheWeight()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Lieferschein()
            Reiter(f, f.docLieferscheine)
            ' Grouping by variety puts the section's 40 % of 1000 kg, 400 kg, under Gala.
            f.radLFSorten.Checked = True
            f.cmdLieferscheinPreview.PerformClick()
            Dim s As String = Bericht("AuswertungenLieferscheineGruppSorten")
            Assert.Contains("Field Kg = 400 ", s)
            Assert.Contains("Field Sortenname = Gala ", s)
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryNoteChartSumsTheKgOfEachVariety()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Lieferschein()
            ' A second WAB1 line of 10 % is added, and the chart sums both lines: (40 + 10) % of
            ' 1000 = 500 kg.
            conn.Execute("INSERT INTO LieferscheinWiesenabschnitte (Code, WiesenabschnittCode, Aufteilung, Wirtschaftsjahr) VALUES ('L1', 'WAB1', 10, 2026)")
            Reiter(f, f.docLieferscheine)
            ClickCell(f.grdLieferscheineQuali, 1, 1)
            f.cmdPreviewPrintGrafik.PerformClick()
            Assert.Contains("Field Kg = 500 ", Bericht("AuswertungenLieferscheineGrafik"))
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryNoteChartAndItsDesignerTakeOnlyTheMarkedSection()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Lieferschein()
            ' WAB2 takes a further 10 % of L1. With only WAB1 marked, both the chart and its
            ' designer must show 400 kg, not 500.
            conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Flaeche, Aktiv, Pflanzdatum) VALUES ('WAB2', 'W1', 'S1', 1, -1, 2016)")
            conn.Execute("INSERT INTO LieferscheinWiesenabschnitte (Code, WiesenabschnittCode, Aufteilung, Wirtschaftsjahr) VALUES ('L1', 'WAB2', 10, 2026)")
            Reiter(f, f.docLieferscheine)
            ClickCell(f.grdLieferscheineWiesenab, f.grdLieferscheineWiesenab.FindRow("WAB1", 1, 0, True, True, False), 1)
            Raise(f.lblLieferscheineSorten, "OnDoubleClick", EventArgs.Empty)
            For Each b As Button In {f.cmdPreviewPrintGrafik, f.cmdLFDesignGrafik}
                ' The file is deleted before each click, so the assert reads what that button
                ' wrote and not the earlier output.
                File.Delete(Path.Combine(sRun, "reports", "AuswertungenLieferscheineGrafik.txt"))
                b.PerformClick()
                Assert.Contains("Field Kg = 400 ", Bericht("AuswertungenLieferscheineGrafik"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AuctionNotesArePreviewedWithTheSectionsShare()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Reiter(f, f.docVersteigerung)
            f.cmdPreviewVersteigerung.PerformClick()
            Dim s As String = Bericht("AuswertungenVersteigerung")
            Assert.Contains("Mode Preview", s)
            ' The size of the proceeds row and the note's full 1000 kg (100 % on WAB1) both reach
            ' the preview.
            Assert.Contains("Field Groesse = 70-75 ", s)
            Assert.Contains("Field Kg = 1000 ", s)
        End Using
    End Sub

    <Fact>
    Public Sub CompleteEvaluationOfTheMarkedMeadowIsPrinted()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            Reiter(f, f.docKomplett)
            f.radWiesenKomplett.Checked = True
            ' Row 2 of the meadow grid is Leitenacker. The printed report carries its name and the
            ' booked product X1.
            ClickCell(f.grdKomplettWiesen, 2, 1)
            f.cmdKomplettPrint.PerformClick()
            Dim s As String = Bericht("AuswertungenKomplettWiesen")
            Assert.Contains("Mode Normal", s)
            Assert.Contains("Field Wiesenname = Leitenacker ", s)
            Assert.Contains("Field Mittelcode = X1 ", s)
        End Using
    End Sub

    <Fact>
    Public Sub CostAccountingWritesTheSectionsCostsAndPreviewsThem()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Firma) VALUES ('B1', -1, 'Obsthof')")
            conn.Execute("UPDATE Wiesenabschnitte SET BetriebsCode = 'B1'")
            conn.Execute("UPDATE Buchung SET Gesamthl = 10")
            ' Wages are 3 h × 15 + 5 h × 20 = 45 + 100 = 145. Machines: only M1 has a cost, so 2 h
            ' × 40 = 80. Products are 2.5 × 10 = 25.
            conn.Execute("INSERT INTO JahrPersonenKosten (Code, PersonenCode, Wirtschaftsjahr, NormalLohn) VALUES ('J1', 'P1', 2026, 15)")
            conn.Execute("INSERT INTO JahrPersonenKosten (Code, PersonenCode, Wirtschaftsjahr, NormalLohn) VALUES ('J2', 'P2', 2026, 20)")
            conn.Execute("INSERT INTO JahrMaschinenKosten (Code, MaschinenCode, Wirtschaftsjahr, Kosten_Fix) VALUES ('J1', 'M1', 2026, 40)")
            conn.Execute("INSERT INTO JahrMittelKosten (Code, Mittelcode, Wirtschaftsjahr, Preis) VALUES ('J1', 'X1', 2026, 10)")
            Reiter(f, f.docKostenrechnung)
            f.cmdKostenPreview.PerformClick()
            ' The preview writes these sums into Kostenrechnung, which is why they can be read
            ' back from that table after the click.
            Assert.Equal(145.0, CDbl(TestRun.Scalar("SELECT Betrag FROM Kostenrechnung WHERE wiesenabcode = 'WAB1' AND jahr = 2026")))
            Assert.Equal(80.0, CDbl(TestRun.Scalar("SELECT MaschinenBetrag FROM Kostenrechnung WHERE wiesenabcode = 'WAB1'")))
            Assert.Equal(25.0, CDbl(TestRun.Scalar("SELECT MittelBetrag FROM Kostenrechnung WHERE wiesenabcode = 'WAB1'")))
            Dim s As String = Bericht("AuswertungenKostenWiesenab")
            Assert.Contains("Mode Preview", s)
            Assert.Contains("Field Firma = Obsthof ", s)
        End Using
    End Sub

    <Fact>
    Public Sub CostAccountingTakesTheWagesOfTheChosenPeriod()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Firma) VALUES ('B1', -1, 'Obsthof')")
            conn.Execute("UPDATE Wiesenabschnitte SET BetriebsCode = 'B1'")
            conn.Execute("INSERT INTO JahrPersonenKosten (Code, PersonenCode, Wirtschaftsjahr, NormalLohn) VALUES ('J1', 'P1', 2026, 15)")
            ' P1 has 3 h today and 4 h ten days ago. With a one-week period only today's hours
            ' count: 3 × 15 = 45, not 7 × 15 = 105.
            Buchung(2, 2026, Now.Date.AddDays(-10), "P1", 4)
            ' The period is set on the persons tab before the cost tab is opened, and the cost
            ' preview follows it.
            f.radWoche.Checked = True
            Reiter(f, f.docKostenrechnung)
            f.cmdKostenPreview.PerformClick()
            Assert.Equal(45.0, CDbl(TestRun.Scalar("SELECT Betrag FROM Kostenrechnung WHERE wiesenabcode = 'WAB1'")))
        End Using
    End Sub

    <Fact>
    Public Sub CostsOfTwoMarkedSectionsOrMeadowsKeepToTheYear()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W2', 'Muehlfeld', -1)")
            conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Flaeche, Aktiv, Pflanzdatum) VALUES ('WAB2', 'W2', 'S1', 1, -1, 2016)")
            ' WAB2 of the second meadow has revenue only for 2025. The assert has no year filter,
            ' so no cost row for WAB2 may appear at all.
            conn.Execute("INSERT INTO JahrWiesenabschnitterloese (Code, Wiesenabschnittcode, Wirtschaftsjahr, Erloes) VALUES ('E2', 'WAB2', 2025, 70)")
            Reiter(f, f.docKostenrechnung)
            For Each b As Button In {f.cmdKostenPrint, f.cmdKostenPreview}
                For Each g As C1.Win.C1FlexGrid.C1FlexGrid In {f.grdKostenWiesenab, f.grdKostenWiesen}
                    ' Every combination of print or preview with sections or meadows is run, and
                    ' the matching radio is set before rows 2 and 3 are clicked.
                    If g Is f.grdKostenWiesen Then f.radKostenWiesen.Checked = True Else f.radKostenWiesenab.Checked = True
                    ClickCell(g, 2, 1)
                    ClickCell(g, 3, 1)
                    b.PerformClick()
                    Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Kostenrechnung WHERE wiesenabcode = 'WAB2'"))
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CostAccountingTakesAnAuctionNoteOnceWhateverItsSizes()
        Using d As New Dialogs, f As frmAuswertungen = Open()
            ' A second size row for V1 must not double the proceeds: 1000 kg × 0.5 = 500, taken
            ' once, not 1000.
            conn.Execute("INSERT INTO VersteigerungErloese (Code, Groesse, Verpackung, Wirtschaftsjahr) VALUES ('V1', '75-80', 'Bins', 2026)")
            Reiter(f, f.docKostenrechnung)
            f.cmdKostenPreview.PerformClick()
            Assert.Equal(500.0, CDbl(TestRun.Scalar("SELECT Ernteerloese FROM Kostenrechnung WHERE wiesenabcode = 'WAB1'")))
        End Using
    End Sub
End Class
