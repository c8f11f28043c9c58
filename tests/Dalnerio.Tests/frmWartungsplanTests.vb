Option Strict Off
Option Explicit On

Public Class frmWartungsplanTests
    Private Function Open(ByVal nTab As Integer) As frmWartungsplan
        ' The tab is chosen only after the form is shown. The second DoEvents lets the tab change
        ' take effect before the caller uses that tab's controls.
        fWartungsplan = New frmWartungsplan
        fWartungsplan.Show()
        Application.DoEvents()
        fWartungsplan.docWartungsplan.SelectedIndex = nTab
        Application.DoEvents()
        Return fWartungsplan
    End Function

    ''' <summary>Two farms (GARVIVO and VOG association) and a sprayer, a herbicide sprayer and a spreader.</summary>
    Private Sub Farms()
        ' B1 reaches the association GARVIVO through V1, and B2 reaches VOG through V2. The
        ' Verband saved with a plan, and the report layout it prints in, follow these links in the
        ' tests below. Index 0 of the machine list gives M4 on the sprayer tab, M2 on the
        ' herbicide tab and M1 on the spreader tab.
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('V1', 'Obstgenossenschaft', 'GARVIVO')")
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('V2', 'Talkellerei', 'VOG')")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv, Vermarktungsbetrieb) VALUES ('B1', 'Hof Egger', 'Egger', 'Anna', -1, 'V1')")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv, Vermarktungsbetrieb) VALUES ('B2', 'Hof Zwei', 'Mair', 'Eva', -1, 'V2')")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Geraeteartcode) VALUES ('M4', 'Sprüher Turbo', '4')")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Geraeteartcode) VALUES ('M2', 'Herbizidbalken', '2')")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Geraeteartcode) VALUES ('M1', 'Streuer', '1')")
    End Sub

    Private Sub Plan(ByVal sCode As String, ByVal sArt As String, ByVal sBetrieb As String, ByVal sMaschine As String, ByVal sVerband As String)
        ' Writes one plan of 2026 with a single check point (row 02, Pumpe, dated 02.03.2026) and
        ' one repair whose text ends in the plan code. Assertions on "Düsen <code>" therefore show
        ' which plan was loaded or printed. The values are pasted into the SQL text, so they must
        ' not contain quotes.
        conn.Execute("INSERT INTO Wartungsplan (Code, Wirtschaftsjahr, Art, Betrieb, Bezeichnung, Baujahr, Kaufjahr, Ergebnis, Spruehertest, Verband) VALUES ('" & sCode & "', 2026, '" & sArt & "', '" & sBetrieb & "', '" & sMaschine & "', '2015', '2016', 'in Ordnung', '01.03.2026', '" & sVerband & "')")
        conn.Execute("INSERT INTO WartungsplanPunkte (Code, Wirtschaftsjahr, Kontrollpunkt, Kontrolldatum, Zeile) VALUES ('" & sCode & "', 2026, 'Pumpe', '02.03.2026', '02')")
        conn.Execute("INSERT INTO WartungsplanReparaturen (Code, Wirtschaftsjahr, Reparatur, Werkstatt, zeile) VALUES ('" & sCode & "', 2026, 'Düsen " & sCode & "', 'Werkstatt Gruber', '1')")
    End Sub

    <Fact>
    Public Sub NewSprayerPlanIsFilledAndSavedWithItsChecksAndRepairs()
        TestRun.Open()
        Farms()
        Using d As New Dialogs, f As frmWartungsplan = Open(0)
            f.cmdAddSpruehgeraet.PerformClick()
            ' The farm entry reads Firma, Nachname and Vorname joined by spaces.
            f.cboBetrieb.SelectedIndex = f.cboBetrieb.FindStringExact("Hof Egger Egger Anna")
            f.txtBaujahr.Text = "2015"
            f.txtSpruehertest.Text = "01.03.2026"
            f.dtAusfuellen.Value = #3/2/2026#
            ' Auto insert dates the check rows with the fill date, 02.03.2026.
            f.cmdAutoInsert.PerformClick()
            ' Clicking column 4 of check row 2 empties that row's date. That is why the query
            ' below shows dated points 01 and 03 but not 02.
            ClickCell(f.grdMainSpruehgeraet, 2, 4)
            TypeCell(f.grdSubSpruehgeraet, 1, 1, "Düsen getauscht")
            TypeCell(f.grdSubSpruehgeraet, 1, 2, "Werkstatt Gruber")
            f.cmdAddSpruehReparatur.PerformClick()
            ClickCell(f.grdSubSpruehgeraet, 2, 3)
            ' The first save has a farm but no machine yet. It only shows the "Sprühgerät aus…"
            ' message and writes nothing, as the count of zero checks.
            f.cmdSaveSpruehgeraet.PerformClick()
            Assert.Contains("Sprühgerät aus", d.Seen.Last)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Wartungsplan"))
            f.cboMaschine.SelectedIndex = 0
            f.cmdSaveSpruehgeraet.PerformClick()
            ' GARVIVO comes from B1's marketing company, not from any field on the form. Art SP
            ' marks the sprayer tab's plans.
            Assert.Equal("SP B1 M4 2015 GARVIVO", TestRun.Scalar("SELECT Art || ' ' || Betrieb || ' ' || Bezeichnung || ' ' || Baujahr || ' ' || Verband FROM Wartungsplan WHERE Wirtschaftsjahr = 2026"))
            ' Row 02 does not appear because its date was cleared. In all, 12 check points are
            ' saved for the sprayer.
            Assert.Equal("01 Ausbringmenge 02.03.2026|03 Rührwerk 02.03.2026", TestRun.Scalar("SELECT group_concat(Zeile || ' ' || Kontrollpunkt || ' ' || Kontrolldatum, '|') FROM (SELECT * FROM WartungsplanPunkte WHERE Zeile < '04' ORDER BY Zeile)"))
            Assert.Equal(12L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanPunkte"))
            ' Repair rows left blank are saved with the text Kein Eintrag, so the seven saved rows
            ' reduce to two distinct values. The ifnull keeps a missing workshop from turning the
            ' whole concatenation into NULL.
            Assert.Equal("Düsen getauscht Werkstatt Gruber|Kein Eintrag", TestRun.Scalar("SELECT group_concat(DISTINCT Reparatur || ifnull(' ' || Werkstatt, '')) FROM WartungsplanReparaturen").Replace(",", "|"))
            Assert.Equal(7L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanReparaturen"))
        End Using
    End Sub

    <Fact>
    Public Sub SprayerPlansAreListedLoadedAndDeleted()
        TestRun.Open()
        Farms()
        Plan("S1", "SP", "B1", "M4", "GARVIVO")
        Plan("S2", "SP", "B2", "M4", "VOG")
        Plan("H1", "HE", "B1", "M2", "GARVIVO")
        Using d As New Dialogs With {.Answer = DialogResult.OK}, f As frmWartungsplan = Open(0)
            ' The three rows are the header plus S1 and S2. H1 has Art HE and stays off the
            ' sprayer list.
            Assert.Equal(3, f.grdResultSpruehgeraet.Rows.Count)
            ' Setting Row loads the chosen plan into the form. Row 2 is S2 of farm B2, so farm,
            ' machine, purchase year, check date and repair all come from S2.
            f.grdResultSpruehgeraet.Row = 2
            Assert.Equal("Hof Zwei Mair Eva", f.cboBetrieb.Text)
            Assert.Equal("Sprüher Turbo", f.cboMaschine.Text)
            Assert.Equal("2016", f.txtKaufjahr.Text)
            Assert.Equal("02.03.2026", f.grdMainSpruehgeraet(2, 3))
            Assert.Equal("Düsen S2", f.grdSubSpruehgeraet(1, 1))
            ' Dialogs answers OK, so the confirmation is accepted. The plan goes together with its
            ' check points and repairs, and the list shrinks to the header plus S1.
            f.cmdDelSpruehgeraet.PerformClick()
            Assert.Equal("H1,S1", TestRun.Scalar("SELECT group_concat(Code) FROM (SELECT Code FROM Wartungsplan ORDER BY Code)"))
            ' The two counts are added, so one zero covers both the points and the repairs of S2.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanPunkte WHERE Code = 'S2'") + TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanReparaturen WHERE Code = 'S2'"))
            Assert.Equal(2, f.grdResultSpruehgeraet.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PlansWithARepairWithoutTextAreLoaded()
        TestRun.Open()
        Farms()
        Plan("S1", "SP", "B1", "M4", "GARVIVO")
        Plan("H1", "HE", "B1", "M2", "GARVIVO")
        ' Every repair text is now NULL. Loading must still fill the workshop column, and opening
        ' on the sprayer tab fills the herbicide tab's grid as well.
        conn.Execute("UPDATE WartungsplanReparaturen SET Reparatur = NULL")
        Using d As New Dialogs, f As frmWartungsplan = Open(0)
            Assert.Equal("Werkstatt Gruber", f.grdSubSpruehgeraet(1, 2))
            Assert.Equal("Werkstatt Gruber", f.grdSubHerbizid(1, 2))
        End Using
    End Sub

    <Fact>
    Public Sub SprayerPlanIsPrintedInTheLayoutOfItsAssociation()
        TestRun.Open()
        Farms()
        Plan("S1", "SP", "B1", "M4", "GARVIVO")
        Plan("S2", "SP", "B2", "M4", "VOG")
        Using d As New Dialogs, f As frmWartungsplan = Open(0)
            ' Row 1 is S1 of farm B1, so the preview output appears under the GARVIVO layout with
            ' S1's repair, farm and check date.
            f.grdResultSpruehgeraet.Row = 1
            f.cmdPreviewSpruehgeraet.PerformClick()
            Dim sOut As String = Report("WartungsplanSpruehgeraet_garvivo")
            Assert.Contains("Düsen S1", sOut)
            Assert.Contains("Hof Egger", sOut)
            Assert.Contains("02.03.2026", sOut)
            ' Row 2 is S2 of farm B2, so printing goes to the VOG layout.
            f.grdResultSpruehgeraet.Row = 2
            f.cmdPrintSpruehgeraet.PerformClick()
            Assert.Contains("Düsen S2", Report("WartungsplanSpruehgeraet_vog"))
            ' The double-click on the result label precedes the design click. The design run's
            ' output for the VOG layout then carries Mode Design.
            Raise(f.lblErgebnis, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesign.PerformClick()
            Assert.Contains("Mode Design", Report("wartungsplanspruehgeraet_vog"))
        End Using
    End Sub

    <Fact>
    Public Sub HerbicideSprayerPlanIsSavedLoadedAndDeleted()
        TestRun.Open()
        Farms()
        Using d As New Dialogs, f As frmWartungsplan = Open(1)
            f.cmdAddHerbizidgeraet.PerformClick()
            ' Index 1 is Hof Zwei (B2, VOG), and index 0 of this tab's machine list is M2, as the
            ' saved row confirms.
            f.cboBetriebHerbizid.SelectedIndex = 1
            f.cboMaschineHerbizid.SelectedIndex = 0
            f.txtBaujahrHerbizid.Text = "2012"
            f.dtAusfuellenHerbizid.Value = #3/5/2026#
            f.cmdAutoinsertHerbizid.PerformClick()
            ' Clicking column 4 clears the date of check row 1, so the first dated point found is
            ' 02 Pumpe. Nine check points are saved for this kind of plan.
            ClickCell(f.grdMainHerbizid, 1, 4)
            TypeCell(f.grdSubHerbizid, 1, 1, "Balken gerichtet")
            f.cmdAddHerbizidReparatur.PerformClick()
            ClickCell(f.grdSubHerbizid, 8, 3)
            f.cmdSaveHerbizidgeraet.PerformClick()
            Assert.Equal("HE B2 M2 2012 VOG", TestRun.Scalar("SELECT Art || ' ' || Betrieb || ' ' || Bezeichnung || ' ' || Baujahr || ' ' || Verband FROM Wartungsplan"))
            Assert.Equal("02 Pumpe 05.03.2026", TestRun.Scalar("SELECT Zeile || ' ' || Kontrollpunkt || ' ' || Kontrolldatum FROM WartungsplanPunkte ORDER BY Zeile"))
            Assert.Equal(9L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanPunkte"))
            ' Row 1 holds the typed repair, and unfilled rows such as 7 are saved as Kein Eintrag.
            Assert.Equal("1 Balken gerichtet|7 Kein Eintrag", TestRun.Scalar("SELECT group_concat(zeile || ' ' || Reparatur, '|') FROM (SELECT * FROM WartungsplanReparaturen WHERE zeile IN ('1', '7') ORDER BY zeile)"))
            ' Find lists the one saved plan under the header and loads it back, with purchase
            ' year, check date and repair.
            f.cmdFindHerbizid.PerformClick()
            Assert.Equal(2, f.grdResultsHerbizidgeraet.Rows.Count)
            Assert.Equal("2012", f.txtBaujahrHerbizid.Text)
            Assert.Equal("05.03.2026", f.grdMainHerbizid(2, 3))
            Assert.Equal("Balken gerichtet", f.grdSubHerbizid(1, 1))
            ' OK is the answer only from here on, so the delete's confirmation is accepted. The
            ' plan goes with its points, leaving only the header in the list.
            d.Answer = DialogResult.OK
            f.cmdDelHerbizidgeraet.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Wartungsplan"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanPunkte"))
            Assert.Equal(1, f.grdResultsHerbizidgeraet.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub HerbicideSprayerPlanSavedInTheNextYearKeepsItsPlanOfThisYear()
        TestRun.Open()
        Farms()
        Plan("H1", "HE", "B1", "M2", "GARVIVO")
        Using d As New Dialogs, f As frmWartungsplan = Open(1)
            ' nWirtschaftsJahr is the global current year. Raising it to 2027 and saving the
            ' loaded 2026 plan H1 writes a second set keyed by code and year. The join on code and
            ' year shows that the 2026 point stays beside the new 2027 one.
            nWirtschaftsJahr = 2027
            f.cmdSaveHerbizidgeraet.PerformClick()
            Assert.Equal("2026 Pumpe|2027 Pumpe", TestRun.Scalar("SELECT group_concat(s, '|') FROM (SELECT w.Wirtschaftsjahr || ' ' || p.Kontrollpunkt AS s FROM Wartungsplan w JOIN WartungsplanPunkte p ON p.Code = w.Code AND p.Wirtschaftsjahr = w.Wirtschaftsjahr WHERE w.Code = 'H1' ORDER BY 1)"))
        End Using
    End Sub

    <Fact>
    Public Sub HerbicideSprayerPlanIsPrintedInTheLayoutOfItsAssociation()
        TestRun.Open()
        Farms()
        Plan("H1", "HE", "B2", "M2", "VOG")
        Plan("H2", "HE", "B1", "M2", "GARVIVO")
        Using d As New Dialogs, f As frmWartungsplan = Open(1)
            ' Row 2 is H2 of farm B1, so its preview uses the GARVIVO herbicide layout. H1 belongs
            ' to B2 and VOG.
            f.grdResultsHerbizidgeraet.Row = 2
            f.cmdPreviewHerbizid.PerformClick()
            Dim sOut As String = Report("WartungsplanHerbizidgeraet_garvivo")
            Assert.Contains("Düsen H2", sOut)
            Assert.Contains("Herbizidbalken", sOut)
            ' Printing writes Mode Normal into the same layout's output, while the design run
            ' below writes Mode Design.
            f.cmdPrintHerbizid.PerformClick()
            Assert.Contains("Mode Normal", Report("WartungsplanHerbizidgeraet_garvivo"))
            Raise(f.lblErgebnisHerbizid, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesignHerbizid.PerformClick()
            Assert.Contains("Mode Design", Report("wartungsplanHerbizidgeraet_garvivo"))
        End Using
    End Sub

    <Fact>
    Public Sub SpreaderPlanIsSavedLoadedAndDeleted()
        TestRun.Open()
        Farms()
        Using d As New Dialogs, f As frmWartungsplan = Open(2)
            f.cmdAddDuengerstreuer.PerformClick()
            ' Index 0 picks farm B1 and machine M1 on this tab. The spreader's purchase year
            ' (Kaufjahr) is the year asserted later.
            f.cboBetriebDuenger.SelectedIndex = 0
            f.cboMaschineDuenger.SelectedIndex = 0
            f.txtKaufjahrDuenger.Text = "2019"
            f.dtAusfuellenDuenger.Value = #3/7/2026#
            f.cmdAutoinsertDuenger.PerformClick()
            TypeCell(f.grdSubDuenger, 1, 1, "Lager geschmiert")
            f.cmdAddDuengerReparatur.PerformClick()
            ClickCell(f.grdSubDuenger, 8, 3)
            f.cmdSaveDuengerstreuer.PerformClick()
            ' Nine check points and seven repair rows are saved. Row 08 carries the fill date
            ' 07.03.2026 from auto insert.
            Assert.Equal("DU B1 M1 2019 GARVIVO", TestRun.Scalar("SELECT Art || ' ' || Betrieb || ' ' || Bezeichnung || ' ' || Kaufjahr || ' ' || Verband FROM Wartungsplan"))
            Assert.Equal("08 Sicherheitsvorkehrungen 07.03.2026", TestRun.Scalar("SELECT Zeile || ' ' || Kontrollpunkt || ' ' || Kontrolldatum FROM WartungsplanPunkte WHERE Zeile = '08'"))
            Assert.Equal(9L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanPunkte"))
            Assert.Equal(7L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanReparaturen"))
            f.cmdFindDuengerstreuer.PerformClick()
            Assert.Equal(2, f.grdResultsDuengerstreuer.Rows.Count)
            Assert.Equal("2019", f.txtKaufjahrDuenger.Text)
            Assert.Equal("07.03.2026", f.grdMainDuenger(9, 3))
            Assert.Equal("Lager geschmiert", f.grdSubDuenger(1, 1))
            ' Clicking column 4 of a check row empties its date in column 3 right away in the
            ' grid.
            ClickCell(f.grdMainDuenger, 1, 4)
            Assert.Equal("", f.grdMainDuenger(1, 3) & "")
            d.Answer = DialogResult.OK
            f.cmdDelDuengerstreuer.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Wartungsplan"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanReparaturen"))
            Assert.Equal(1, f.grdResultsDuengerstreuer.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SpreaderPlanIsPrinted()
        TestRun.Open()
        Farms()
        ' D1 belongs to farm B2, so it prints in the VOG spreader layout.
        Plan("D1", "DU", "B2", "M1", "VOG")
        Using d As New Dialogs, f As frmWartungsplan = Open(2)
            f.grdResultsDuengerstreuer.Row = 1
            f.cmdPreviewDuenger.PerformClick()
            Dim sOut As String = Report("WartungsplanDuengerstreuer_vog")
            Assert.Contains("Düsen D1", sOut)
            Assert.Contains("Streuer", sOut)
            f.cmdPrintDuenger.PerformClick()
            Assert.Contains("Mode Normal", Report("WartungsplanDuengerstreuer_vog"))
            Raise(f.lblErgebnisDuenger, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesignDuenger.PerformClick()
            Assert.Contains("Mode Design", Report("wartungsplanDuengerstreuer_vog"))
        End Using
    End Sub

    <Fact>
    Public Sub NewSpreaderPlanOfAFarmWithoutAssociationIsNotPrintedInTheGarvivoLayoutOfThePlanShown()
        TestRun.Open()
        Farms()
        ' Hof Drei has no marketing company and so no association.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv) VALUES ('B3', 'Hof Drei', 'Kofler', 'Paul', -1)")
        Plan("D1", "DU", "B1", "M1", "GARVIVO")
        Using d As New Dialogs, f As frmWartungsplan = Open(2)
            f.cmdAddDuengerstreuer.PerformClick()
            f.cboBetriebDuenger.SelectedIndex = f.cboBetriebDuenger.FindStringExact("Hof Drei Kofler Paul")
            f.cboMaschineDuenger.SelectedIndex = 0
            ' D1, a GARVIVO plan, is on screen when the plan for Hof Drei is added and saved. The
            ' preview then writes the VOG layout and leaves the GARVIVO one empty, so the layout
            ' does not follow the plan shown before.
            f.cmdSaveDuengerstreuer.PerformClick()
            f.cmdPreviewDuenger.PerformClick()
            Assert.Equal("", Report("WartungsplanDuengerstreuer_garvivo"))
            Assert.NotEqual("", Report("WartungsplanDuengerstreuer_vog"))
        End Using
    End Sub

    <Fact>
    Public Sub FertigationPlanIsSavedLoadedAndDeleted()
        TestRun.Open()
        Farms()
        Using d As New Dialogs, f As frmWartungsplan = Open(3)
            f.cmdAddFertigBeregnung.PerformClick()
            ' Choosing fertigation relabels the check list: row 2 reads Tropfer.
            f.radFertig.Checked = True
            Assert.Equal("Tropfer", f.grdMainFertigBeregnung(2, 1))
            ' No machine is chosen. The plan is saved with Bezeichnung Fertigation and Art FE, and
            ' with six check points.
            f.cboBetriebFertigBeregnung.SelectedIndex = 1
            f.txtBaujahrFertigBeregnung.Text = "2018"
            f.dtAusfuellenFertigBeregnung.Value = #4/1/2026#
            f.cmdAutoinsertFertigBeregnung.PerformClick()
            ClickCell(f.grdMainFertigBeregnung, 7, 4)
            TypeCell(f.grdSubFertigBeregnung, 1, 1, "Filter gereinigt")
            f.cmdAddFertigBeregnungReparatur.PerformClick()
            ClickCell(f.grdSubFertigBeregnung, 8, 3)
            f.cmdSaveFertigBeregnung.PerformClick()
            Assert.Equal("FE B2 Fertigation 2018 VOG", TestRun.Scalar("SELECT Art || ' ' || Betrieb || ' ' || Bezeichnung || ' ' || Baujahr || ' ' || Verband FROM Wartungsplan"))
            Assert.Equal("02 Tropfer 01.04.2026", TestRun.Scalar("SELECT Zeile || ' ' || Kontrollpunkt || ' ' || Kontrolldatum FROM WartungsplanPunkte WHERE Zeile = '02'"))
            Assert.Equal(6L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanPunkte"))
            Assert.Equal(7L, TestRun.Scalar("SELECT COUNT(*) FROM WartungsplanReparaturen"))
            ' The radio is switched to irrigation before the search. Loading the saved plan must
            ' set it back to fertigation and restore the Tropfer labels.
            f.radBeregnung.Checked = True
            f.cmdFindFertigBeregnung.PerformClick()
            Assert.Equal(2, f.grdResultsFertigBeregnung.Rows.Count)
            Assert.True(f.radFertig.Checked)
            Assert.Equal("Tropfer", f.grdMainFertigBeregnung(2, 1))
            Assert.Equal("01.04.2026", f.grdMainFertigBeregnung(6, 3))
            Assert.Equal("Filter gereinigt", f.grdSubFertigBeregnung(1, 1))
            d.Answer = DialogResult.OK
            f.cmdDelFertigBeregnung.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Wartungsplan"))
            Assert.Equal(1, f.grdResultsFertigBeregnung.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NewIrrigationPlanStartsWithoutTheDatesOfTheShownOne()
        TestRun.Open()
        Farms()
        ' F1 is an irrigation plan (Art BE) whose Bezeichnung is the word Beregnung rather than a
        ' machine code.
        Plan("F1", "BE", "B1", "Beregnung", "GARVIVO")
        Using d As New Dialogs, f As frmWartungsplan = Open(3)
            f.grdResultsFertigBeregnung.Row = 1
            Assert.Equal("02.03.2026", f.grdMainFertigBeregnung(2, 3))
            ' A new plan is added while F1 with its dates is shown, and then saved. Only F1's
            ' single point remains in the table, so none of F1's dates are copied into the new
            ' plan.
            f.cmdAddFertigBeregnung.PerformClick()
            f.cboBetriebFertigBeregnung.SelectedIndex = 0
            f.cmdSaveFertigBeregnung.PerformClick()
            Assert.Equal("F1", TestRun.Scalar("SELECT group_concat(Code) FROM WartungsplanPunkte"))
        End Using
    End Sub

    <Fact>
    Public Sub IrrigationAndFertigationPlansArePrintedInTheirLayouts()
        TestRun.Open()
        Farms()
        Plan("F1", "BE", "B1", "Beregnung", "GARVIVO")
        Using d As New Dialogs, f As frmWartungsplan = Open(3)
            f.grdResultsFertigBeregnung.Row = 1
            ' Loading a BE plan checks the irrigation radio, so the preview uses the irrigation
            ' layout and its check texts.
            Assert.True(f.radBeregnung.Checked)
            f.cmdPreviewFertigBeregnung.PerformClick()
            Dim sOut As String = Report("WartungsplanBeregnung")
            Assert.Contains("Düsen F1", sOut)
            Assert.Contains("Regner (Düsen, Filter)", sOut)
            ' With the fertigation radio set, printing goes to the fertigation layout, still with
            ' F1's repair.
            f.radFertig.Checked = True
            f.cmdPrintFertigBeregnung.PerformClick()
            Assert.Contains("Düsen F1", Report("wartungsplanFertigation"))
            Raise(f.lblBaujahrFertigBeregnung, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesignFertigBeregnung.PerformClick()
            Assert.Contains("Mode Design", Report("wartungsplanFertigation"))
        End Using
    End Sub
End Class
