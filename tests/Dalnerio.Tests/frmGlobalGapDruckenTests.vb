Option Strict Off
Option Explicit On

Public Class frmGlobalGapDruckenTests
    ''' <summary>
    ''' Assigns the shared form variable before Show, so any code that reaches the form through that
    ''' variable during loading finds this instance. DoEvents then runs the queued window messages,
    ''' so the grids are filled before a test reads them.
    ''' </summary>
    Private Function Open() As frmGlobalGapDrucken
        fGlobalGapDrucken = New frmGlobalGapDrucken
        fGlobalGapDrucken.Show()
        Application.DoEvents()
        Return fGlobalGapDrucken
    End Function

    ' The standard farm B1 with meadow W1 (sections of Gala and Fuji, each sprayed once this year)
    ' and farm B2 with meadow W2.
    Private Sub Betrieb()
        ' The -1 values are True in the VB sense. B1 is the active standard farm, which the form
        ' loads first. B2 is active but not standard, so it appears only when a test chooses it.
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma) VALUES ('B1', -1, -1, 'Obsthof Sonnleiten')")
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma) VALUES ('B2', -1, 0, 'Hof Nachbar')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('W1', 'Leitenacker')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('W2', 'Moosfeld')")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung) VALUES ('M1', 'Score')")
        ' Each string holds an index, a variety code, a variety name, a meadow and a farm. The
        ' index builds the section code (WAB1…), the booking number and the codes of that
        ' booking's product and section rows. Gala and Fuji end up on meadow W1 of farm B1, and
        ' Pinova on W2 of farm B2.
        For Each s In {"1,S1,Gala,W1,B1", "2,S2,Fuji,W1,B1", "3,S3,Pinova,W2,B2"}
            Dim v() As String = s.Split(","c)
            conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('" & v(1) & "', '" & v(2) & "')")
            conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, BetriebsCode, Gap, Aktiv, Pflanzdatum) VALUES ('WAB" & v(0) & "', '" & v(3) & "', '" & v(1) & "', '" & v(4) & "', -1, -1, 2015)")
            ' Every booking is dated today, so the current-season filters of the form include it.
            ' All three bookings share the same product M1, so only the section and variety tell
            ' them apart.
            conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode) VALUES ('B" & v(0) & "', " & v(0) & ", 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', '2')")
            conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES ('BM" & v(0) & "', " & v(0) & ", 2026, 'M1')")
            conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('BW" & v(0) & "', " & v(0) & ", 2026, 'WAB" & v(0) & "')")
        Next
    End Sub

    <Fact>
    Public Sub LogbookOfTheMarkedMeadowAndVarietyIsPrinted()
        Dim sRun As String = TestRun.Open()
        Betrieb()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ' Row counts include the fixed header row 0, because data rows start at index 1 (see
            ' grdWiesen(1, 1) below). So 2 here means the standard farm shows a single meadow, and
            ' 4 means three variety rows.
            Assert.Equal(2, f.grdWiesen.Rows.Count)
            Assert.Equal(4, f.grdSorten.Rows.Count)
            ClickCell(f.grdWiesen, 1, 1)
            ' FindRow searches column 0 from row 1 for the exact, case-sensitive text "S2" without
            ' wrapping. The returned row is then clicked to mark Fuji.
            ClickCell(f.grdSorten, f.grdSorten.FindRow("S2", 1, 0, True, True, False), 1)
            f.cmdPreview.PerformClick()
            ' The preview writes its text output under reports in the run folder. Reading the file
            ' right after the click works only because the print finishes within the click.
            Dim sHeft As String = File.ReadAllText(Path.Combine(sRun, "reports", "Spritzheft.txt"))
            Assert.Contains("Fuji", sHeft)
            ' Gala sits on the same meadow but was not marked, so its absence shows the logbook is
            ' limited to the marked variety.
            Assert.DoesNotContain("Gala", sHeft)
            f.cmdDelMark.PerformClick()
            ' After clearing the marks, no variety row may stay selected. A remaining selection
            ' would carry into the detail print below.
            Assert.DoesNotContain(f.grdSorten.Rows.Cast(Of C1.Win.C1FlexGrid.Row), Function(r) r.Selected)
            ' The group is double-clicked before the detail buttons are pressed. The same order is
            ' kept in the supplementary-sheet test, where the design buttons follow the
            ' double-click.
            Raise(f.grpSpritzheft, "OnDoubleClick", EventArgs.Empty)
            f.cmdPreviewDetail.PerformClick()
            ' The detail print is checked through the Report helper and in preview mode. The
            ' design click after it must switch the same report file to design mode.
            Assert.Contains("Mode Preview", Report("SpritzheftDetail"))
            f.cmdDesignDetail.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "SpritzheftDetail.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub CoverSheetOfTheChosenFarmIsPrinted()
        Dim sRun As String = TestRun.Open()
        Betrieb()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ' FindIndex returns the position of the item whose data code is B2, or -1 if none
            ' exists. Setting SelectedIndex raises the selection change that reloads the meadow
            ' grid, which the next assert reads.
            f.cboBetrieb.SelectedIndex = f.cboBetrieb.Items.Cast(Of mytxtItem).ToList.FindIndex(Function(i) i.mysData = "B2")
            ' Only B2's meadow is listed after the switch. The grid therefore follows the chosen
            ' farm and no longer shows the standard farm's meadow.
            Assert.Equal("Moosfeld", f.grdWiesen(1, 1))
            f.cmdPreviewBetrieb.PerformClick()
            ' The cover sheet names the chosen farm's company, not the standard farm's. This shows
            ' the print uses the combo box choice.
            Assert.Contains("Hof Nachbar", File.ReadAllText(Path.Combine(sRun, "reports", "Spritzheft_Deckblatt.txt")))
        End Using
    End Sub

    ''' <summary>Against the logbook stand-in (started as ServerTests starts it).</summary>
    <Fact>
    Public Sub DigitalLogbookIsDeletedFromTheChosenDate()
        ' RunClassConstructor runs the static constructor of ServerTests if it has not run yet.
        ' This test therefore gets the same server setup without depending on which test class ran
        ' first.
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(ServerTests).TypeHandle)
        TestRun.Open()
        ' Turning on the digital logbook setting is needed before the form opens. The online
        ' buttons and the delete date depend on it.
        conn.Execute("UPDATE Einstellungen SET digitalesspritzheft = -1")
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('OG67', '67', 'GARVIVO')")
        ' The farm carries a member number, a marketing company of the association and logbook
        ' login data. The delete request needs all three to reach the association's data.
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma, MitgliedNr, Vermarktungsbetrieb, dwlUsername, dwlpassword) VALUES ('B1', -1, -1, 'Obsthof Sonnleiten', '67-175', 'OG67', 'mitglied-67-175', 'Apfelbaum1')")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdAllesAktivieren.PerformClick()
            ' An old date is set on purpose. The asserted message names today's date, so the label
            ' click in the next step must replace it.
            f.dtLoeschdatum.Value = #1/1/2020#
            Raise(f.lblKontrolldatum, "OnClick", EventArgs.Empty)
            f.cmdOnlineDelete.PerformClick()
            ' The delete is judged only by the message it shows. The message must name today's
            ' date in dd.MM.yyyy form.
            Assert.Contains(d.Seen, Function(s) s.Contains("Massnahmen ab " & Format(Now.Date, "dd.MM.yyyy") & " gelöscht"))
        End Using
    End Sub

    ' --- The checks and prints before sending ---

    ''' <summary>Farm B1 (GARVIVO member) with Gap section WAB1 (Leitenacker/Gala 2015, 5000 m², 400 m) and two
    ''' products: Score (substance 2444 Difenoconazol, group 3 Triazole, max. one use) and Cuprozin (2486 copper,
    ''' group 5). Bookings 1 (30 days ago: Score 0,2 and Cuprozin 0,5 per hl) and 2 (10 days ago: Score 0,2 per hl),
    ''' each on WAB1 with 10 hl, so Score comes to 4 kg/ha a treatment.</summary>
    Private Function Spritzungen() As String
        ' Opens a fresh run and returns its folder. Tests that read print files or JSON files take
        ' their paths from the returned folder.
        Dim sRun As String = TestRun.Open()
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('OG67', '67', 'GARVIVO')")
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma, Vorname, Nachname, Vermarktungsbetrieb) VALUES ('B1', -1, -1, 'Obsthof Sonnleiten', 'Anna', 'Gruber', 'OG67')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('W1', 'Leitenacker')")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('S1', 'Gala')")
        ' The section is 5000 m², that is 0,5 ha. Per-hectare values in the later checks are
        ' therefore twice the per-section amounts. Gross area equals net area here; the correction
        ' test raises it to compare them.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, BetriebsCode, Gap, Aktiv, Pflanzdatum, Flaeche, Bruttoflaeche, Meereshoehe) VALUES ('WAB1', 'W1', 'S1', 'B1', -1, -1, 2015, 5000, 5000, 400)")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv, VerbandCode) VALUES ('E1', 'kg', -1, '1')")
        ' Score's limits are the ones the dose checks hit: a maximum of 1 per hectare for the
        ' season, 1 per application and 0,1 per hl of spray. It allows one treatment and has a
        ' 14-day pre-harvest interval. Cuprozin has none of these limits.
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Einheitnr, MittelcodeVB, Handelsregisternr, Karenzzeit, MaxDosis, MaxDosisProAnw, MaxDosisProAnwBruehe, maxbehandlung) VALUES ('M1', 'Score', -1, '1', 'E1', '710', '710', 14, 1, 1, 0.1, 1)")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Einheitnr, MittelcodeVB, Handelsregisternr) VALUES ('M2', 'Cuprozin', -1, '1', 'E1', '720', '720')")
        ' Einsatzbeschr is 1 for the Triazole group and 0 for copper. Only the Triazole group can
        ' therefore exceed a use limit in the group check.
        conn.Execute("INSERT INTO Wirkstoffgruppe (Code, Bezeichnung, Einsatzbeschr) VALUES ('3', 'Triazole', 1)")
        conn.Execute("INSERT INTO Wirkstoffgruppe (Code, Bezeichnung, Einsatzbeschr) VALUES ('5', 'Kupfer', 0)")
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, WirkstoffgruppeCode, MaxDosis, MaxDosisProAnw, maxbehandlung) VALUES ('2444', 'Difenoconazol', '3', 0.5, 0.1, 1)")
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, WirkstoffgruppeCode, MaxDosis, MaxDosisProAnw) VALUES ('2486', 'Kupferhydroxid', '5', 3, 1)")
        ' Each product is linked to one active substance. The substance and group checks find
        ' their uses only through these links, as the test that deletes them shows.
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr, Bezeichnung, Menge_Einheit) VALUES ('MW1', 'M1', '2444', 'Difenoconazol', 250)")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr, Bezeichnung, Menge_Einheit) VALUES ('MW2', 'M2', '2486', 'Kupferhydroxid', 300)")
        ' Each entry holds the booking number, the day offset from today, and the
        ' product:amount-per-hl pairs. Booking 1 lies 30 days back and has two products; booking 2
        ' lies 10 days back and has Score only.
        For Each b In {"1,-30,M1:0.2 M2:0.5", "2,-10,M1:0.2"}
            Dim v() As String = b.Split(","c)
            ' Konzentration is 1 here, so dose per hl is taken as booked. The per-hl test raises
            ' it to 2 to halve the checked dose.
            conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Gap, Konzentration) VALUES ('BU" & v(0) & "', " & v(0) & ", 2026, '" & Format(Now.Date.AddDays(CInt(v(1))), "yyyy-MM-dd 00:00:00") & "', '2', -1, 1)")
            ' Each booking treats WAB1 with 10 hl on 5000 m². For Score, 0,2 kg/hl × 10 hl = 2 kg
            ' per treatment, which on 0,5 ha is 4 kg/ha.
            conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES ('BW" & v(0) & "', " & v(0) & ", 2026, 'WAB1', 5000, 10)")
            For Each m In v(2).Split(" "c)
                ' The pair splits by position: characters 0 to 1 are the product code and
                ' everything from index 3 on is the amount. For "M1:0.2" this gives M1 and 0.2,
                ' and the row code becomes BM1M1.
                conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einheit, Menge_hl) VALUES ('BM" & v(0) & m.Substring(0, 2) & "', " & v(0) & ", 2026, '" & m.Substring(0, 2) & "', 'kg', " & m.Substring(3) & ")")
            Next
        Next
        Return sRun
    End Function

    ''' <summary>A hidden design button, clicked as its handler is wired (no code shows it).</summary>
    Private Sub Design(ByVal b As Button)
        ' PerformClick raises no click on a button that cannot be selected, such as a hidden one.
        ' So the protected OnClick is raised directly.
        Raise(b, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub SupplementarySheetOfTheChosenFarmIsPrintedAndBothSheetsDesigned()
        Spritzungen()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ' Index 0 counts as no farm chosen, as the message asserted next shows. The
            ' supplementary sheet must refuse to print in that state.
            f.cboBetrieb.SelectedIndex = 0
            f.cmdPreviewZusatz.PerformClick()
            Assert.Contains("Betriebsauswahl: Es wurde kein Betrieb ausgewählt !", d.Seen)
            ' Choosing B1 by its code after the refusal shows the same button prints once a farm
            ' is set. There is no need to reopen the form.
            ChooseCode(f.cboBetrieb, "B1")
            f.cmdPreviewZusatz.PerformClick()
            ' The report helper returns the report's text output, and the Field line shows the
            ' farm's company. The sheet is therefore filled from the chosen farm.
            Assert.Contains("Field Firma = Obsthof Sonnleiten (Text)", Report("Spritzheft_Zusatz"))
            Raise(f.grpSpritzheft, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesign_Deckblattzusatz.PerformClick()
            Assert.Contains("Mode Design", Report("Spritzheft_Zusatz"))
            f.cmdDesign_Deckblatt.PerformClick()
            Assert.Contains("Mode Design", Report("Spritzheft_Deckblatt"))
        End Using
    End Sub

    <Fact>
    Public Sub PreHarvestIntervalCheckPrintsTheTreatmentsTooCloseToHarvest()
        Spritzungen()
        ' The harvest start lies 5 days back. Booking 2, 10 days back, plus the 14-day interval
        ' ends 4 days from now, after harvest. Booking 1, 30 days back, plus 14 days ends 16 days
        ' ago, before harvest. So exactly one record is printed.
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Erntebeginn, KeineErnte) VALUES ('E1', 2026, 'WAB1', '" & Format(Now.Date.AddDays(-5), "dd.MM.yyyy") & "', 0)")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdPreviewKarenz.PerformClick()
            Dim s As String = Report("karenzzeitkontrolle")
            ' The date field is written as its OLE automation number. The expected value is
            ' therefore built with ToOADate from booking 2's date.
            Assert.Contains("Field Buchungsdatum = " & Now.Date.AddDays(-10).ToOADate & " (Date)", s)
            Assert.Contains("End 1 page(s), 1 record(s)", s)
            Design(f.cmdDesignKarenz)
            Assert.Contains("Mode Design", Report("Karenzzeitkontrolle"))
            ' With a 1-day interval, booking 2 ends 9 days ago, before the harvest start 5 days
            ' ago. No treatment is left to print, so the check reports that all harvest dates are
            ' allowed.
            conn.Execute("UPDATE Mittel SET Karenzzeit = 1")
            f.cmdPreviewKarenz.PerformClick()
            Assert.Contains("Karenzzeitkontrolle: Alle voraussichtlichen Erntetermine sind zulässig !", d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub ApprovalCheckNamesDifferingTradeNamesAndPrintsExpiredProducts()
        Spritzungen()
        ' The association list holds 'Score 250 EC' for code 710 but the local product is called
        ' 'Score'. Only that pair should be named. Code 720 matches its local name exactly.
        conn.Execute("INSERT INTO dwlpositivliste (Code, MittelCode, Handelsname) VALUES ('P1', '710', 'Score 250 EC')")
        conn.Execute("INSERT INTO dwlpositivliste (Code, MittelCode, Handelsname) VALUES ('P2', '720', 'Cuprozin')")
        ' Score's approval ended 20 days ago, between its use 30 days ago and its use 10 days ago.
        ' Cuprozin has no end date, so at most Score can appear in the approval print.
        conn.Execute("UPDATE Mittel SET zugelassenbis = '" & Format(Now.Date.AddDays(-20), "yyyy-MM-dd 00:00:00") & "' WHERE Code = 'M1'")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdPreviewWirkstoffe.PerformClick()
            ' Single fails if the comparison message is shown twice or not at all. The check must
            ' therefore show exactly one message listing all differing names.
            Dim sName As String = d.Seen.Single(Function(x) x.StartsWith("Handelsnamenvergleich"))
            Assert.Contains("Handelsname Dalnerio: 'Score' - Handelsname Verbandsdatenbank: 'Score 250 EC'", sName)
            Assert.DoesNotContain("Cuprozin", sName)
            Dim s As String = Report("mittelzulassungskontrolle")
            Assert.Contains("Field Bezeichnung = Score (Text)", s)
            ' Record 1 without Record 2 means exactly one row in the approval print.
            Assert.Contains("Record 1", s)
            Assert.DoesNotContain("Record 2", s)
            Design(f.cmdDesignMittelzulassung)
            Assert.Contains("Mode Design", Report("mittelzulassungskontrolle"))
            Design(f.cmdDesignWirkstoff)
            Assert.Contains("Mode Design", Report("wirkstoffkontrolle"))
        End Using
    End Sub

    <Fact>
    Public Sub ActiveSubstanceGroupUsesAboveTheirLimitAreNamed()
        Spritzungen()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdPreviewWirkstoffgruppe.PerformClick()
            ' Both bookings use Score, whose substance belongs to the Triazole group limited to
            ' one use. The section line must report 2 uses against a maximum of 1.
            Assert.Contains(d.Seen, Function(x) x.StartsWith("Überschreitung Einsatzhäufigkeit von Wirkstoffengruppen:") And x.Contains("Überschreitung Triazole: Leitenacker Gala 2015 - Einsätze: 2 - max. zulässige Einsätze: 1"))
            ' The groups have no per-hectare maximum set here, so the yearly amount part of the
            ' same check finds nothing. It says so in its own message.
            Assert.Contains("Überschreitung der Maximalmenge Jahr/Ha: Keine Überschreitungen der Maximalmenge Jahr/Ha der Wirkstoffgruppen vorhanden !", d.Seen)
            Design(f.cmdDesignWirkstoffgruppe)
            Assert.Contains("Mode Design", Report("wirkstoffgruppenkontrolle"))
        End Using
    End Sub

    <Fact>
    Public Sub MaxDoseCheckPrintsTheTreatmentsAboveTheDosePerApplication()
        Spritzungen()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdMaxdosis.PerformClick()
            Dim s As String = Report("maxdosiskontrolleanwendung")
            Assert.Contains("Field Handelsname = Score (Text)", s)
            ' Referenz is the dose per hectare of one treatment: 0,2 kg/hl × 10 hl = 2 kg on 0,5
            ' ha = 4 kg/ha. That is above Score's 1 per application.
            Assert.Contains("Field Referenz = 4 (Numeric)", s)
            ' Record 2 shows both treatments are printed, since each one reaches 4 kg/ha on its
            ' own.
            Assert.Contains("Record 2", s)
            ' The season print stays empty while treatments exceed the dose per application. The
            ' season sum is checked only once that first check passes, as the next test shows.
            Assert.Equal("", Report("maxdosiskontrolle"))
            ' All three hidden design buttons are raised before any report is read. Each must
            ' leave its own report in design mode, and the loop below checks them by name.
            For Each b In {f.cmdDesignMaxDosis, f.cmdDesignMaxDosisAnwendung, f.cmdDesignMaxDosisHerbizid}
                Design(b)
            Next
            For Each sName In {"maxdosiskontrolle", "maxdosiskontrolleanwendung", "maxdosiskontrolleherbizid"}
                Assert.Contains("Mode Design", Report(sName))
            Next
        End Using
    End Sub

    ' Below the dose per application, the season's sum is checked next.
    <Fact>
    Public Sub MaxDoseCheckGoesOnToTheSeasonDose()
        Spritzungen()
        ' With 5 per application, each 4 kg/ha treatment passes. The season sum of 4 + 4 = 8 kg/ha
        ' is then above the maximum of 6.
        conn.Execute("UPDATE Mittel SET MaxDosisProAnw = 5, MaxDosis = 6 WHERE Code = 'M1'")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdMaxdosis.PerformClick()
            ' Referenz here is the season sum of 8 kg/ha, not the 4 kg/ha of one treatment.
            Assert.Contains("Field Referenz = 8 (Numeric)", Report("maxdosiskontrolle"))
        End Using
    End Sub

    ' Within every limit, the summary names each of the checks.
    <Fact>
    Public Sub MaxDoseCheckSumsUpEveryCheckWithinTheLimits()
        Spritzungen()
        ' Raising the season maximum to 10 lets the 8 kg/ha sum pass too. Both parts of the check
        ' then report no overrun.
        conn.Execute("UPDATE Mittel SET MaxDosisProAnw = 5, MaxDosis = 10 WHERE Code = 'M1'")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdMaxdosis.PerformClick()
            Dim s As String = d.Seen.Single(Function(x) x.StartsWith("Kontrolle Maximaldosierung:"))
            ' The summary joins both results with a CRLF in a fixed order: per application first,
            ' then the season.
            Assert.Contains("Keine Überschreitungen der Maximaldosis pro Anwendung/Ha bei den Behandlungen vorhanden !" & vbCrLf & "Keine Überschreitungen der Maximaldosis bei den Behandlungen vorhanden !", s)
        End Using
    End Sub

    <Fact>
    Public Sub MaxDosePerHlCheckPrintsTheTreatmentsAboveIt()
        Spritzungen()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdMaxDosisMittelBruehe.PerformClick()
            ' Score is booked at 0,2 kg/hl against a per-hl maximum of 0,1. Cuprozin has no per-hl
            ' maximum and must not appear in the print.
            Dim s As String = Report("maxdosiskontrollemittelbruehe")
            Assert.Contains("Field Handelsname = Score (Text)", s)
            Assert.Contains("Field Buchungsnr = 2 (Numeric)", s)
            Assert.DoesNotContain("Cuprozin", s)
            Design(f.cmdDesignMaxDosisMittelBruehe)
            Assert.Contains("Mode Design", Report("maxdosiskontrollemittelbruehe"))
            ' Printed for the concentration, the dose per hl of the double-concentrated spraying is halved.
            f.chkDruckKonz.Checked = True
            ' Checking the concentration print clears the single-concentration box. The two
            ' options exclude each other.
            Assert.False(f.chk1Konz.Checked)
            ' At double concentration the booked 0,2 kg/hl counts as 0,2 / 2 = 0,1 per hl. That
            ' equals the maximum and is no longer above it, so the check ends with its no-overrun
            ' message.
            conn.Execute("UPDATE Buchung SET Konzentration = 2")
            f.cmdMaxDosisMittelBruehe.PerformClick()
            Assert.Contains("Kontrolle Maximaldosierung Mittel/Hl: Keine Überschreitungen der Mittelmaximaldosis/Hl vorhanden !", d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub NitrogenCheckNamesWinterFertilisingAndTheDosesAboveTheLimits()
        Spritzungen()
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Einheitnr) VALUES ('M3', 'Kalkammonsalpeter', -1, '6', 'E1')")
        ' The fertiliser carries 27 per unit of nitrogen. Booked at 250 kg this gives 250 × 0,27 =
        ' 67,5 kg N.
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr, Kontrollelement, Menge_Einheit) VALUES ('MN1', 'M3', 'N', 27)")
        ' BuchungsartCode '5' with a date 5 days back marks this as the fertilising booking. The
        ' month of that date decides whether the winter message is expected.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Gap, GesamtFlaeche) VALUES ('BU3', 3, 2026, '" & Format(Now.Date.AddDays(-5), "yyyy-MM-dd 00:00:00") & "', '5', -1, 5000)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES ('BW3', 3, 2026, 'WAB1', 5000, 0)")
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einheit, Menge) VALUES ('BM3', 3, 2026, 'M3', 'kg', 250)")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdPreviewDuenger.PerformClick()
            ' The expected result follows the calendar. In December, January or February the
            ' winter message must appear; in any other month it must not.
            Dim bWinter As Boolean = Now.Date.AddDays(-5).Month = 12 Or Now.Date.AddDays(-5).Month < 3
            Assert.Equal(bWinter, d.Seen.Contains("Düngemassnahme im falschen Zeitraum: Düngemassnahmen sind vom 1. Dezember bis Ende Februar untersagt ! Kontrollieren Sie die Buchung Nr. 3/ Buchungsdatum " & Now.Date.AddDays(-5)))
            Dim sN As String = d.Seen.Single(Function(x) x.StartsWith("Stickstoffüberschreitung:"))
            ' 67,5 kg N on 0,5 ha is 135 kg/ha. That is above the 60 kg/ha per application and, as
            ' the only nitrogen booking, also above the 110 kg/ha per year.
            Assert.Contains("Überschreitungen Stickstoffgabe pro Gabe von 60 KG / HA" & vbCrLf & " Leitenacker Gala 2015 - Stickstoff/Ha: 135 Kg", sN)
            Assert.Contains("Überschreitungen Stickstoffgabe pro Jahr von 110 KG / HA" & vbCrLf & " Leitenacker Gala 2015 - Stickstoff/Ha: 135 Kg", sN)
            ' No nutrient row names potassium, so the potassium part reports no overrun.
            Assert.Contains("Kaliumeinsätze: Es liegen keine Überschreitungen bei den Kaliumeinsätzen vor !", d.Seen)
            f.cmdAnzeigeNaehrstoffe.PerformClick()
            Assert.Contains("Field Bezeichnung = Kalkammonsalpeter (Text)", Report("SpritzheftDuengerKontrolle"))
            ' Menge_Ha is the fertiliser amount per hectare: 250 kg on 0,5 ha = 500 kg/ha of
            ' product. The 135 asserted here matches the nitrogen per hectare instead.
            Assert.Contains("Field Menge_Ha = 135 (Numeric)", Report("SpritzheftDuengerKontrolle"))
            Design(f.cmdDesignNaehrstoffe)
            Assert.Contains("Mode Design", Report("SpritzheftDuengerKontrolle"))
        End Using
    End Sub

    <Fact>
    Public Sub ActiveSubstanceChecksNameOveruseAndUsesInForbiddenPeriods()
        Spritzungen()
        ' Difenoconazol may only be used up to blossom start. Blossom starts 20 days back, so the
        ' use 10 days back is too late and the one 30 days back is before it.
        conn.Execute("UPDATE Wirkstoffe SET BisBluehbeginn = -1 WHERE Code = '2444'")
        ' Copper hydroxide is allowed only from the day and month 20 days back. Booking 1, 30 days
        ' back, falls before that start and is reported as a wrong period.
        conn.Execute("UPDATE Wirkstoffe SET erlaubtabtag = '" & Now.Date.AddDays(-20).Day & "', erlaubtabmonat = '" & Now.Date.AddDays(-20).Month & "' WHERE Code = '2486'")
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende, KeineErnte) VALUES ('E1', 2026, 'WAB1', '" & Format(Now.Date.AddDays(-20), "dd.MM.yyyy") & "', '" & Format(Now.Date.AddDays(-15), "dd.MM.yyyy") & "', 0)")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdPreviewWirk.PerformClick()
            ' Difenoconazol allows one treatment but is in both bookings. The frequency check must
            ' report 2 uses against a maximum of 1 for the section.
            Assert.Contains(d.Seen, Function(x) x.StartsWith("Überschreitung Einsatzhäufigkeit von Wirkstoffen/Mittel:") And x.Contains("Überschreitung Difenoconazol: Leitenacker Gala 2015 - Einsätze: 2 - max. zulässige Einsätze: 1"))
            Assert.Contains(d.Seen, Function(x) x.StartsWith("Einsatz Wirkstoff in nicht zulässigen Zeitraum:") And x.Contains("Falscher Zeitraum Kupferhydroxid: Leitenacker Gala 2015 - Cuprozin - Einsatz am " & Format(Now.Date.AddDays(-30), "dd.MM.yyyy")))
            ' The blossom message must name the use 10 days back and leave out the one 30 days
            ' back, because that use lay before blossom start.
            Assert.Contains(d.Seen, Function(x) x.StartsWith("Einsatz nicht erlaubter Zeitraum von Wirkstoffen bis Blühbeginn:") And x.Contains("Einsatz am " & Format(Now.Date.AddDays(-10), "dd.MM.yyyy") & " - Score - Difenoconazol") And Not x.Contains(Format(Now.Date.AddDays(-30), "dd.MM.yyyy")))
            Design(f.cmdDesignWirkstoffeinsatzhaeufigkeit)
            ' The design click opens the report with data. The Field line shows the substance rows
            ' are loaded even in design mode.
            Assert.Contains("Field wirkstoff = Difenoconazol (Text)", Report("wirkstoffeinsatzkontrolle"))
            ' A Gap section without altitude stops the blossom checks.
            conn.Execute("UPDATE Wiesenabschnitte SET Meereshoehe = 0")
            ' Clearing the seen messages makes the asserts below judge only the second run.
            d.Seen.Clear()
            f.cmdPreviewWirk.PerformClick()
            Assert.Contains(d.Seen, Function(x) x.StartsWith("Keine Meereshöhe bei den Wiesenabschnitten:"))
            Assert.DoesNotContain(d.Seen, Function(x) x.Contains("Blühbeginn"))
        End Using
    End Sub

    <Fact>
    Public Sub UsesOfTheCountedActiveSubstancesArePrinted()
        Spritzungen()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdEinsatzWirkstoffe.PerformClick()
            ' The single-product print shows a count of 1 here.
            Assert.Contains("Field wirkstoffeinsatz = 1 (Numeric)", Report("wirkstoffeeinsatz"))
            Design(f.cmdDesignWirkstoffeinsatz)
            Assert.Contains("Mode Design", Report("wirkstoffeeinsatz"))
            ' The print over all substances lists Difenoconazol with 2 uses and copper hydroxide
            ' with 1. Those counts are the bookings that hold each product.
            f.cmdAnzahlwirkstoffeinsätze.PerformClick()
            Dim s As String = Report("wirkstoffeeinsatzalles")
            Assert.Contains("  Field wirkstoffeinsatz = 2 (Numeric)" & vbLf & "  Field Wirkstoff = Difenoconazol (Text)", s)
            Assert.Contains("  Field wirkstoffeinsatz = 1 (Numeric)" & vbLf & "  Field Wirkstoff = Kupferhydroxid (Text)", s)
            Design(f.cmdDesignWirkstoffeinsaetze)
            Assert.Contains("Mode Design", Report("wirkstoffeeinsatzalles"))
            f.cmdSterol.PerformClick()
            ' Only Difenoconazol shows up in the sterol print, with its 2 uses. It prints as a
            ' single record on one page.
            Assert.Contains("  Field Wirkstoff = Difenoconazol (Text)" & vbLf & "  Field wirkstoffeinsatz = 2 (Numeric)" & vbLf & "End 1 page(s), 1 record(s)", Report("steroleinsatz"))
            Design(f.cmdDesignSterol)
            Assert.Contains("Mode Design", Report("steroleinsatz"))
            ' Without product–substance links none of the three checks finds a use. Each then
            ' shows its empty-result message instead of a print.
            conn.Execute("DELETE FROM MittelWirkstoffe")
            f.cmdEinsatzWirkstoffe.PerformClick()
            f.cmdSterol.PerformClick()
            f.cmdAnzahlwirkstoffeinsätze.PerformClick()
            ' Assert.Equal compares the whole list in order. The prints and design clicks earlier
            ' in this test must therefore have shown no message, and the three messages must
            ' arrive in click order.
            Assert.Equal({"Kontrolle Wirkstoffeinsätze: Keine Überschreitungen der Wirkstoffeinsätze !", "Kontrolle SSH: Keine Überschreitungen der Wirkstoffeinsätze !", "Wirkstoffeinsätze: Es wurden keine Wirkstoffeinsätze gefunden !"}, d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub ActiveSubstanceGroupUsesAndCopperPerHectareArePrinted()
        Spritzungen()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdAnzahlWirkstoffgruppeneinsaetze.PerformClick()
            Dim s As String = Report("wirkstoffgruppeneinsatzalles")
            ' Group counts follow the substance links: Triazole through Difenoconazol in both
            ' bookings (2), copper through copper hydroxide in booking 1 only (1).
            Assert.Contains("  Field wirkstoffeinsatz = 2 (Numeric)" & vbLf & "  Field Wirkstoff = Triazole (Text)", s)
            Assert.Contains("  Field wirkstoffeinsatz = 1 (Numeric)" & vbLf & "  Field Wirkstoff = Kupfer (Text)", s)
            Design(f.cmdDesignWirkstoffgruppeneinsaetze)
            Assert.Contains("Mode Design", Report("wirkstoffgruppeneinsatzalles"))
            f.cmdEinsatzWirkstoffgruppen.PerformClick()
            Assert.Contains("Field wirkreferenz = 3 (Numeric)", Report("wirkstoffgruppeeinsatz"))
            Design(f.cmdDesignWirkstoffgruppenMenge)
            Assert.Contains("Mode Design", Report("wirkstoffgruppeeinsatz"))
        End Using
    End Sub

    <Fact>
    Public Sub HerbicideEthrelAndChosenProductUsesArePrinted()
        Spritzungen()
        ' Giving Cuprozin the association code 116 is what makes it appear in the ethrel print
        ' below. No other setup change is made for that print.
        conn.Execute("UPDATE Mittel SET MittelcodeVB = '116' WHERE Code = 'M2'")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdEinsatzHerbizide.PerformClick()
            Dim s As String = Report("einsatzherbizide")
            ' Gesamtmenge 4 matches Score's 2 kg per booking, booked twice. The fields are checked
            ' in their written order: substance, reference, total.
            Assert.Contains("  Field Wirkstoff = Difenoconazol (Text)" & vbLf & "  Field Wirkreferenz = 20 (Numeric)" & vbLf & "  Field Gesamtmenge = 4 (Numeric)", s)
            Assert.Contains("  Field Wirkstoff = Kupferhydroxid (Text)" & vbLf & "  Field Wirkreferenz = 30 (Numeric)", s)
            Design(f.cmdDesignEinsatzHerbizide)
            Assert.Contains("Mode Design", Report("einsatzherbizide"))
            f.cmdEthrel.PerformClick()
            s = Report("ethreleinsatz")
            Assert.Contains("Field Handelsname = Cuprozin (Text)", s)
            ' Cuprozin was booked once, at concentration 1, so the print has a single record.
            Assert.Contains("  Field konzentration = 1 (Numeric)" & vbLf & "  Field wirkstoffeinsatz = 1 (Numeric)" & vbLf & "End 1 page(s), 1 record(s)", s)
            Design(f.cmdDesignEthrel)
            Assert.Contains("Mode Design", Report("ethreleinsatz"))
            ' With a product chosen in this box, the all-substances button prints the ethrel
            ' report for that product. The report is back in preview mode after the design click
            ' above.
            ChooseCode(f.cboMittelWirkstoffAnzeige, "M2")
            f.cmdAnzahlwirkstoffeinsätze.PerformClick()
            Assert.Contains("Mode Preview", Report("ethreleinsatz"))
            Assert.Contains("Field Handelsname = Cuprozin (Text)", Report("ethreleinsatz"))
        End Using
    End Sub

    <Fact>
    Public Sub EarliestHarvestDateOfTheMarkedMeadowIsPrinted()
        Spritzungen()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdEmEt.PerformClick()
            ' The earliest harvest date needs a marked meadow. Without one, the click only shows a
            ' message.
            Assert.Contains("Wiesenauswahl: Bitte wählen Sie eine Wiese aus !", d.Seen)
            ClickCell(f.grdWiesen, 1, 1)
            f.cmdEmEt.PerformClick()
            Dim s As String = Report("ErstmoeglicherErntebeginn")
            ' The latest date first: booking 2 (10 days ago) + 14 + 1 days.
            Assert.Contains("  Field Buchungsnr = 2 (Numeric)", s.Split({"Record 2"}, StringSplitOptions.None)(0))
            Assert.Contains("Field Erst_Erntetermin = " & Now.Date.AddDays(5).ToOADate & " (Date)", s)
            ' Two records are printed on one page, and the later booking comes first.
            Assert.Contains("End 1 page(s), 2 record(s)", s)
            Design(f.cmdDesignEmet)
            Assert.Contains("Mode Design", Report("ErstmoeglicherErntebeginn"))
        End Using
    End Sub

    <Fact>
    Public Sub CountHoursBelowTheMinimumPerHectareAreNamed()
        Spritzungen()
        ' A count for the season by the user code on section WAB1, with one point of 2 hours.
        conn.Execute("INSERT INTO Zaehlungen (Code, Wirtschaftsjahr, Anwender, ZaehlungsArt, ZaehlMethode) VALUES ('Z1', 2026, 'P1', '1', '1')")
        conn.Execute("INSERT INTO ZaehlungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('Z1', 2026, 'WAB1')")
        conn.Execute("INSERT INTO ZaehlungenPunkte (Code, Wirtschaftsjahr, Stunden, Zaehlergebnisart) VALUES ('Z1', 2026, 2, '1')")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdStundenzaehlung.PerformClick()
            ' The check writes the section's 5000 m² into the count's total area before it
            ' compares hours.
            Assert.Equal(5000.0, Scalar("SELECT Gesamtflaeche FROM Zaehlungen WHERE Code = 'Z1'"))
            ' 2 hours on 0,5 ha is 4 h/ha, below the 8 h/ha minimum. The message shows the numbers
            ' in German format with a trailing CRLF.
            Assert.Contains("Auszählungen mind. 8 h / Ha:  Zu wenige Stunden ausgezählt bei Betrieb Obsthof Sonnleiten - Stunden gezählt: 2,00 bei einer Gesamtfläche von: 5.000,00 m²" & vbCrLf, d.Seen)
            ' The same 4 h/ha is also below the 4,5 h/ha asked for beneficial counts, so a second
            ' message names the farm.
            Assert.Contains(d.Seen, Function(x) x.StartsWith("Auszählungen Nützlinge mind. 4,5 h / Ha:  Zu wenige Stunden bei den Nützlingsauszählungen bei Betrieb Obsthof Sonnleiten"))
            ' With 4 hours the count reaches 8 h/ha, meeting both minimums. Both parts then show
            ' their no-missing-hours messages, and nothing else is shown.
            conn.Execute("UPDATE ZaehlungenPunkte SET Stunden = 4")
            d.Seen.Clear()
            f.cmdStundenzaehlung.PerformClick()
            Assert.Equal({"Auszählungen mind. 8 h / Ha: Keine fehlenden Stunden bei den Auszählungen !", "Auszählungen Nützlinge mind. 4,5 h / Ha: Keine fehlenden Stunden bei den Nützlingsauszählungen !"}, d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub MeadowsAndNewSectionsAreListedMarkedAndUnmarked()
        Spritzungen()
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma) VALUES ('B2', -1, 0, 'Hof Nachbar')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('W2', 'Moosfeld')")
        ' Both new sections are planted this year: WAB2 for farm B2 on meadow W2, WAB3 for farm B1
        ' on the already-listed meadow W1.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, BetriebsCode, Gap, Aktiv, Pflanzdatum) VALUES ('WAB2', 'W2', 'S1', 'B2', -1, -1, " & Now.Year & ")")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, BetriebsCode, Gap, Aktiv, Pflanzdatum) VALUES ('WAB3', 'W1', 'S1', 'B1', -1, -1, " & Now.Year & ")")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ' Before showing all, only the standard farm's meadow is listed. The new section on W1
            ' adds no second row.
            Assert.Equal(2, f.grdWiesen.Rows.Count)
            f.cmdShowAllWiesen.PerformClick()
            ' Showing all lists the meadows of both farms, in the order Leitenacker, then
            ' Moosfeld.
            Assert.Equal({"Leitenacker", "Moosfeld"}, {f.grdWiesen(1, 1), f.grdWiesen(2, 1)})
            f.cmdSelectAll.PerformClick()
            Assert.True(f.grdWiesen.Rows(1).Selected And f.grdWiesen.Rows(2).Selected)
            f.cmdDelMarkWiesen.PerformClick()
            Assert.False(f.grdWiesen.Rows(1).Selected Or f.grdWiesen.Rows(2).Selected)
            f.cmdWiesenabAnzeigen.PerformClick()
            ' The section list holds one row after the header: WAB3, which is farm B1's and
            ' planted this year. WAB1, planted long ago, is not listed, and neither is WAB2 of the
            ' other farm.
            Assert.Equal(2, f.grdWiesen.Rows.Count)
            Assert.Equal("WAB3", f.grdWiesen(1, 0))
            ' The row text joins meadow, variety and planting year with " / ".
            Assert.Equal("Leitenacker / Gala / " & Now.Year, f.grdWiesen(1, 1))
            f.dtFilterVon.Value = #1/1/2020#
            ' Clicking the dash resets the filter to the last year: from one year before today to
            ' today. The old date set above is overwritten.
            Raise(f.lblBindestrich, "OnClick", EventArgs.Empty)
            Assert.Equal(Now.Date.AddYears(-1), f.dtFilterVon.Value.Date)
            Assert.Equal(Now.Date, f.dtFilterBis.Value.Date)
        End Using
    End Sub

    <Fact>
    Public Sub BookingCorrectionsRewriteWeatherAreasWaterAndDevices()
        Spritzungen()
        ' The gross area of 5500 m² is now larger than the net 5000 m². The reference-area
        ' correction below picks the larger one.
        conn.Execute("UPDATE Wiesenabschnitte SET Bruttoflaeche = 5500")
        conn.Execute("INSERT INTO dwlGeraeteart (Code, Geraeteart) VALUES ('4', 'Sprühgerät')")
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode) VALUES ('MA1', -1, 'Sprüher alt', '4', 'G-1')")
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode, Standardeinsatz, betriebcode) VALUES ('MA2', -1, 'Lipco', '4', 'G-2', 'S', 'B1')")
        conn.Execute("INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('BMA1', 1, 2026, 'MA1')")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.WitterungAnpassenToolStripMenuItem.PerformClick()
            Assert.Contains("Speichern Witterung: Speichern der Witterung erfolgreich abgeschlossen !", d.Seen)
            ' The weather correction writes one of three codes into booking 2. Which one is not
            ' fixed by the test.
            Assert.Contains(Scalar("SELECT Witterungcode FROM Buchung WHERE Buchungsnr = 2"), {"101", "102", "104"})
            ' Reference area (the larger gross area), into the bookings, water 15 l/m² x 0,97 for it, into the bookings.
            f.AnpassenRefFlächeToolStripMenuItem.PerformClick()
            Assert.Contains(d.Seen, Function(x) x.StartsWith("Durchgeführte Änderungen:"))
            Assert.Equal(-1, CInt(Scalar("SELECT Markflaeche FROM Wiesenabschnitte WHERE Code = 'WAB1'")))
            Assert.Equal(5500.0, Scalar("SELECT Flaeche FROM BuchungWiesenabschnitte WHERE Code = 'BW1'"))
            ' Water for the section is 5500 m² = 0,55 ha × 15 × 0,97 = 8,0025. It is compared to
            ' four decimals, and the same value is written to the booking's section row.
            Assert.Equal(8.0025, CDbl(Scalar("SELECT Wassermenge FROM Wiesenabschnitte WHERE Code = 'WAB1'")), 4)
            Assert.Equal(8.0025, CDbl(Scalar("SELECT hl FROM BuchungWiesenabschnitte WHERE Code = 'BW1'")), 4)
            f.VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem.PerformClick()
            ' The device correction copies the association code of the booked machine MA1 into the
            ' booking.
            Assert.Equal("G-1", Scalar("SELECT GeraeteCode FROM Buchung WHERE Buchungsnr = 1"))
            ' Each Gap booking of the chosen farm gets the farm's standard machine.
            f.AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem.PerformClick()
            ' MA2 is marked 'S' for standard use and tied to farm B1. It replaces MA1 in booking 1
            ' and is added to booking 2, whose Buchung row also gets the machine's name.
            Assert.Equal("MA2", Scalar("SELECT Maschinencode FROM BuchungMaschinen WHERE Buchungsnr = 1"))
            Assert.Equal("Lipco", Scalar("SELECT Maschine FROM Buchung WHERE Buchungsnr = 2"))
            ' With MA2 now tied to another farm and no machine rows left, the plain exchange must
            ' still pick MA2 for booking 2. This shows that menu item does not depend on the farm.
            conn.Execute("UPDATE Maschinen SET betriebcode = 'B9'")
            conn.Execute("DELETE FROM BuchungMaschinen")
            f.AustauschMaschinenInBuchungToolStripMenuItem.PerformClick()
            Assert.Equal("MA2", Scalar("SELECT Maschinencode FROM BuchungMaschinen WHERE Buchungsnr = 2"))
            ' Each of the two exchange menu items reports its own success, so the message appears
            ' exactly twice.
            Assert.Equal(2, d.Seen.Where(Function(x) x = "Speichern: Austausch Geräte erfolgreich abgeschlossen !").Count)
        End Using
    End Sub

    ' With no standard machine for its type, a booking keeps the machine it has.
    <Fact>
    Public Sub DeviceExchangeKeepsTheMachineWhenThereIsNoStandardMachine()
        Spritzungen()
        conn.Execute("INSERT INTO dwlGeraeteart (Code, Geraeteart) VALUES ('4', 'Sprühgerät')")
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode) VALUES ('MA1', -1, 'Sprüher alt', '4', 'G-1')")
        conn.Execute("INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('BMA1', 1, 2026, 'MA1')")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.AustauschMaschinenInBuchungToolStripMenuItem.PerformClick()
            ' MA1 is not marked as a standard machine and no other machine of type 4 exists. The
            ' booking therefore keeps MA1.
            Assert.Equal("MA1", Scalar("SELECT Maschinencode FROM BuchungMaschinen WHERE Buchungsnr = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub AllButtonsAreEnabledAndHiddenOptionsShown()
        Spritzungen()
        conn.Execute("UPDATE Einstellungen SET digitalesspritzheft = -1")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ' With the digital logbook on and nothing sent, the print buttons, the harvest-date
            ' button and the logbook group start disabled.
            Assert.False(f.cmdPreview.Enabled Or f.cmdEmEt.Enabled Or f.grpSpritzheft.Enabled)
            f.cmdAllesAktivieren.PerformClick()
            Assert.True(f.cmdPreview.Enabled And f.cmdEmEt.Enabled And f.cmdPreviewZusatz.Enabled And f.dtLoeschdatum.Enabled)
            ' The same button toggles: after enabling, its caption offers to disable all buttons,
            ' and a second click does so.
            Assert.Equal("Alle Schaltflächen deaktivieren", f.cmdAllesAktivieren.Text)
            f.cmdAllesAktivieren.PerformClick()
            Assert.False(f.cmdPreview.Enabled)
            f.chkNachreichung.Checked = True
            ' Checking the late-submission box enables printing again and clears the send-all box.
            Assert.True(f.cmdPreview.Enabled And Not f.chkSendAlles.Checked)
            ' Shown from the start with several farm databases (bMultidb).
            Dim bShown As Boolean = f.chkNichtLoeschen.Visible
            Raise(f.lblKontrolldatum, "OnDoubleClick", EventArgs.Empty)
            Assert.NotEqual(bShown, f.chkNichtLoeschen.Visible)
            Raise(f.lblKontrolldatum, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(bShown, f.chkNichtLoeschen.Visible)
            f.dtErsteAbgabe.Value = #3/15/2026#
            ' Double-clicking the first-submission label copies its date into both the filter end
            ' and the control date.
            Raise(f.lblersteabgabe, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(#3/15/2026#, f.dtFilterBis.Value.Date)
            Assert.Equal(#3/15/2026#, f.dtkontrolldatum.Value.Date)
            ' The menu item shows the button for fetching a submission, which starts hidden.
            f.AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem.PerformClick()
            Assert.True(f.cmdGetAbgabe.Visible)
        End Using
    End Sub

    ' With the Katasterdaten already open, as the step-1 button finds them; opening them anew sets frmMain as their parent.
    <Fact>
    Public Sub BlossomAndHarvestStepShowsTheFarmsSectionsForUpload()
        Spritzungen()
        conn.Execute("UPDATE Einstellungen SET digitalesspritzheft = -1")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, BetriebsCode, Gap, Aktiv, Pflanzdatum) VALUES ('WAB2', 'W1', 'S1', 'B2', -1, -1, 2020)")
        ' The shared flag is set before the form opens so the form starts in digital-logbook mode,
        ' then reset below.
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ' The meadows form is opened before the step-1 button is pressed, so the button finds
            ' it already open.
            fWiesen = New frmWiesen
            fWiesen.Show()
            Application.DoEvents()
            ' Before filtering, the upload grid lists both sections, from both farms, under the
            ' header.
            Assert.Equal(3, fWiesen.grdUploadWiesenabschnitte.Rows.Count)
            f.cmdErnteBluehOpen.PerformClick()
            Assert.Same(fWiesen.tabOnlineSenden, fWiesen.tabMain.SelectedTab)
            Assert.Equal("B1", CType(fWiesen.cboDwlBetrieb.SelectedItem, mytxtItem).mysData)
            ' After the step-1 button, only farm B1's section WAB1 remains. The grid follows the
            ' farm chosen on the send form.
            Assert.Equal(2, fWiesen.grdUploadWiesenabschnitte.Rows.Count)
            Assert.Equal("WAB1", fWiesen.grdUploadWiesenabschnitte(1, 0))
        End Using
        ' Resets the shared flag so later tests start with the digital logbook off. It is not
        ' reached if an assert inside the block fails.
        bDigitalesSpritzheft = False
    End Sub

    <Fact>
    Public Sub PreCheckWritesTheAreasAndPassesOnceEveryUseHasItsReason()
        Spritzungen()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdVorkontrolle.PerformClick()
            ' Without marked sections the pre-check stops before writing anything. The booking's
            ' total area stays DBNull.
            Assert.Contains("Wiesenabschnitte auswählen: Sie haben keine Wiesenabschnitte ausgewählt !", d.Seen)
            Assert.IsType(Of DBNull)(Scalar("SELECT GesamtFlaeche FROM Buchung WHERE Buchungsnr = 1"))
            ClickCell(f.grdWiesen, 1, 1)
            f.cmdVorkontrolle.PerformClick()
            ' After marking the meadow, the pre-check writes the section's 5000 m² into the
            ' booking's total area.
            Assert.Equal(5000.0, Scalar("SELECT GesamtFlaeche FROM Buchung WHERE Buchungsnr = 1"))
            ' No product use has a reason yet. The message lists each booking and product missing
            ' one, sorted by booking.
            Assert.Contains(d.Seen, Function(x) x.StartsWith("Kontrolle Einsatzgrund:") And x.Contains("Buchung Nr. 1/2026 - Mittel: Cuprozin" & vbCrLf & "Buchung Nr. 2/2026 - Mittel: Score"))
            For Each m In {"1,M1", "1,M2", "2,M1"}
                ' Each entry joins booking number and product code with a comma. The comma-joined
                ' text also forms the row code, so the three uses get distinct codes.
                conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrund) VALUES ('E" & m & "', " & m.Split(","c)(0) & ", 2026, '" & m.Split(","c)(1) & "', '101')")
            Next
            d.Seen.Clear()
            ' Removing Cuprozin's unit is reported as a message but does not stop the pre-check.
            ' The same run still ends without errors.
            conn.Execute("UPDATE Mittel SET Einheitnr = NULL WHERE Code = 'M2'")
            f.cmdVorkontrolle.PerformClick()
            Assert.Contains("Folgende Mittel haben keine Einheitsangabe in den Stammdaten, bitte kontrollieren !:  Cuprozin" & vbCrLf, d.Seen)
            Assert.Contains("Vorkontrolle: Vorkontrolle ohne Fehler abgeschlossen !", d.Seen)
        End Using
    End Sub

    ' The blocking checks show their bookings or master data in the window the user has open.
    <Fact>
    Public Sub PreCheckShowsTheFaultyBookingsAndFertilisersInTheOpenWindows()
        Spritzungen()
        ' Booking 2 now has 0 hl on its section, which the pre-check must name along with its
        ' date.
        conn.Execute("UPDATE BuchungWiesenabschnitte SET hl = 0 WHERE Buchungsnr = 2")
        ' The fertiliser has no unit. It is used in the fertilising booking 3, so the pre-check's
        ' fertiliser part has a use to report.
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart) VALUES ('M3', 'Kalkammonsalpeter', -1, '6')")
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Gap) VALUES ('BU3', 3, 2026, '" & Format(Now.Date.AddDays(-5), "yyyy-MM-dd 00:00:00") & "', '5', -1)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES ('BW3', 3, 2026, 'WAB1', 5000, 1)")
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einheit, Menge) VALUES ('BM3', 3, 2026, 'M3', 'kg', 250)")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            fBuchungen = New frmBuchungen
            fBuchungen.Show()
            fDuenger = New frmDuenger
            fDuenger.Show()
            ' Keeps the fertiliser window instance so the check can later confirm the pre-check
            ' reused it instead of opening a new one.
            Dim dng As frmDuenger = fDuenger
            ClickCell(f.grdWiesen, 1, 1)
            f.cmdVorkontrolle.PerformClick()
            Assert.Contains("Folgende Buchungen haben 0 hl Wassermenge bei den Wiesenabschnitten, bitte kontrollieren !:  2-" & Now.Date.AddDays(-10) & vbCrLf, d.Seen)
            ' The bookings window is filtered to the faulty booking: header plus booking 2.
            Assert.Equal(2, fBuchungen.grdResults.Rows.Count)
            Assert.Equal("2", CStr(fBuchungen.grdResults(1, 1)))
            ' Giving every section row 10 hl lets the pre-check get past the water check to the
            ' fertiliser unit check.
            conn.Execute("UPDATE BuchungWiesenabschnitte SET hl = 10")
            f.cmdVorkontrolle.PerformClick()
            Assert.Contains("Fehlende Einheit bei eingesetzten Düngern: Kalkammonsalpeter - Bodenduenger" & vbCrLf, d.Seen)
            Assert.Same(dng, fDuenger)
        End Using
    End Sub

    ' What the send and the portal login check before they reach the association.
    <Fact>
    Public Sub SendAndPortalLoginWantTheSubmissionTimeAndTheFarmsLogbookUser()
        Spritzungen()
        conn.Execute("UPDATE Einstellungen SET digitalesspritzheft = -1")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdOnlineSend.PerformClick()
            ' Sending without a submission time only shows this request, before any data is
            ' checked or sent.
            Assert.Contains("Abgabezeitpunkt auswählen: Bitte wählen Sie zuerst den Abgabezeitpunkt aus, damit Dalnerio die Datumseinstellungen für Sie vornehmen kann !", d.Seen)
            ' The first submission starts at the year's first booking.
            f.radErsteabgabe.Checked = True
            ' The first submission starts at the season's first booking, 30 days back. It sets
            ' both the filter start and the delete date.
            Assert.Equal(Now.Date.AddDays(-30), f.dtFilterVon.Value.Date)
            Assert.Equal(Now.Date.AddDays(-30), f.dtLoeschdatum.Value.Date)
            f.cmdOnlineSend.PerformClick()
            f.cmdAutologin.PerformClick()
            Raise(f.cmdSession, "OnClick", EventArgs.Empty)
            ' The farm has no logbook login. The send, the auto-login and the session button each
            ' stop with the same message, so it appears three times.
            Assert.Equal(3, d.Seen.Where(Function(x) x = "Benutzerdaten: Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !").Count)
        End Using
    End Sub

    ' --- The sends to the association, against the stand-in server (started as ServerTests starts it) ---

    ''' <summary>Farm B1, member 67-175 of sVerband with the logbook login of stubs/server/data/accounts.txt, with
    ''' Gap section WAB1 (Leitenacker/Gala 2015, 5000 m², blossom and harvest dates) and user Anna Gruber (P1).</summary>
    Private Function Mitglied(ByVal sVerband As String) As String
        ' Runs the server setup of ServerTests first, so the sends below reach its server whatever
        ' test ran before.
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(ServerTests).TypeHandle)
        Dim sRun As String = TestRun.Open()
        conn.Execute("UPDATE Einstellungen SET digitalesspritzheft = -1")
        ' The association is a parameter, so the same farm can be sent under either association's
        ' rules.
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('OG67', '67', '" & sVerband & "')")
        ' Member number, UUID and logbook login are the farm data the sends use. The UUID must
        ' match AgrarbetriebUUID in the file written by FruehereAbgabe.
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma, MitgliedNr, UUID, Vermarktungsbetrieb, dwlUsername, dwlpassword) VALUES ('B1', -1, -1, 'Obsthof Sonnleiten', '67-175', 'c0ffee00-0067-0175-0000-000000000001', 'OG67', 'mitglied-67-175', 'Apfelbaum1')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('W1', 'Leitenacker')")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('S1', 'Gala')")
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname) VALUES ('K1', 'Apfel')")
        ' The section carries the association's section code and a UUID, which the sends use to
        ' identify it to the association.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Gap, Aktiv, Pflanzdatum, Flaeche, VerbandCode, UUID) VALUES ('WAB1', 'W1', 'S1', 'K1', 'B1', -1, -1, 2015, 5000, 'WA-1012', 'b0000000-0067-0175-0001-000000000002')")
        ' The code is a fresh GUID. The dates are stored as dd.MM.yyyy text, the same form the
        ' other tests use for this table.
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende, Erntebeginn, SchaetzungEff, KeineErnte) VALUES ('" & CreateGUID() & "', 2026, 'WAB1', '10.04.2026', '25.04.2026', '01.09.2026', '30', 0)")
        conn.Execute("INSERT INTO Personen (Code, Aktiv, Vorname, Nachname) VALUES ('P1', -1, 'Anna', 'Gruber')")
        Return sRun
    End Function

    ''' <summary>Chooses farm B1 and the first submission up to today, marks meadow Leitenacker and sends.</summary>
    Private Sub Senden(ByVal f As frmGlobalGapDrucken, ByVal bAlles As Boolean)
        ' The steps run in this order: farm, submission type, filter end, send-all box, marked
        ' meadow, then the send.
        ChooseCode(f.cboBetrieb, "B1")
        f.radErsteabgabe.Checked = True
        f.dtFilterBis.Value = Now.Date
        f.chkSendAlles.Checked = bAlles
        ClickCell(f.grdWiesen, 1, 1)
        f.cmdOnlineSend.PerformClick()
    End Sub

    ''' <summary>Has the association hold farm B1's former submission, whose Collections are sCollections
    ''' (JSON): the first submission, sent from the file importprodata.json, as a send from December
    ''' asks the association about it.</summary>
    Private Sub FruehereAbgabe(ByVal f As frmGlobalGapDrucken, ByVal sRun As String, ByVal sCollections As String)
        ' The file names the farm by the UUID set in Mitglied and marks it as a submission. The
        ' given Collections text is inserted unchanged, so it must be valid JSON.
        File.WriteAllText(Path.Combine(sRun, "importprodata.json"), "{""Fields"": {""Erntejahr"": 2026, ""AgrarbetriebUUID"": ""c0ffee00-0067-0175-0000-000000000001"", ""Typ"": ""Abgabe""}, ""Collections"": " & sCollections & "}")
        ' The JSON import is on only for this send and cleared afterwards. A later send in the
        ' same test then builds its data from the database.
        f.chkJsonImport.Checked = True
        Senden(f, False)
        f.chkJsonImport.Checked = False
    End Sub

    ''' <summary>Herbicide booking 1 of today on WAB1 by P1 with device MA1, whose only product M1 is a foliar
    ''' fertiliser.</summary>
    Private Sub Herbizidbuchung()
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, Aktiv, VerbandCode) VALUES ('E1', 'kg', -1, 'KG')")
        ' Product type '6' with association code 810; the send treats it as a foliar fertiliser in
        ' a herbicide booking.
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Mittelart, Einheitnr, Handelsregisternr, MittelcodeVB, Aktiv) VALUES ('M1', 'Blattdünger', '6', 'E1', '810', '810', -1)")
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode) VALUES ('MA1', -1, 'Herbizidbalken', '2', 'G-1')")
        ' Booking type '6', dated today, with 5 hl on 5000 m² and an empty spray note.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Gap, Gesamthl, GesamtFlaeche, Spritzvermerk) VALUES ('BU1', 1, 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', '6', -1, 5, 5000, '')")
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einheit, Menge_hl, Menge) VALUES ('BM1', 1, 2026, 'M1', 'kg', 0.2, 1)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES ('BW1', 1, 2026, 'WAB1', 5000, 5)")
        conn.Execute("INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('BMA1', 1, 2026, 'MA1')")
        conn.Execute("INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode) VALUES ('BP1', 1, 2026, 'P1')")
    End Sub

    ' VOG: the second submission adds the ecological measure (two rows, each with an ID from the measure's
    ' code) to what the association holds of the first; a further send in the same window, from the day after
    ' the measure, sends them no second time.
    <Fact>
    Public Sub SecondSubmissionAddsEachRowOfTheEcologicalMeasureToWhatTheAssociationHolds()
        Dim sRun As String = Mitglied("VOG")
        ' The measure code is a fresh GUID. The expected IDs are built from part of it below.
        Dim sCode As String = CreateGUID()
        conn.Execute("INSERT INTO Massnahmen (Code, Wirtschaftsjahr, Erstellungsdatum, Anwender) VALUES ('" & sCode & "', 2026, '2026-06-01 00:00:00', 'P1')")
        conn.Execute("INSERT INTO MassnahmenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('" & sCode & "', 2026, 'WAB1')")
        ' Two measure points, A1 and A2, each become a separate row sent to the association.
        For Each m In {"A1", "A2"}
            conn.Execute("INSERT INTO Massnahmenpunkte (Code, Wirtschaftsjahr, Massnahme) VALUES ('" & sCode & "', 2026, '" & m & "')")
        Next
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            FruehereAbgabe(f, sRun, "{""AndereMassnahme"": {""Data"": [{""Fields"": {""AnwendungID"": ""9_67-175"", ""Datum"": ""2026-05-02""}}]}}")
            ' The second submission runs from this date, so the measure created after it falls in
            ' the submitted range.
            dVogAbgabedatum = #5/3/2026# ' as the cockpit hands it on; from October the association's reply sets it
            f.radZweiteabgabe.Checked = True
            f.dtFilterBis.Value = Now.Date
            f.radOeko.Checked = True
            f.cmdOnlineSend.PerformClick()
            ' The second send starts after the measure's creation day. It must not add the two
            ' rows again, or the exact list below would hold duplicates.
            f.dtFilterVon.Value = #6/2/2026#
            f.cmdOnlineSend.PerformClick()
        End Using
        ' The ID takes the 23 characters from the second character of the measure code, then "_",
        ' the member number and "-". Each point name is appended to it.
        Dim sId As String = Mid(sCode, 2, 23) & "_67-175-"
        Dim held = Newtonsoft.Json.Linq.JObject.Parse(getDataAwsgetMongo("and", "67-175")).SelectTokens("AndereMassnahme.Data[*].Fields.AnwendungID")
        ' The list must hold, in order, the former entry from the file and the two new rows, each
        ' exactly once.
        Assert.Equal({"9_67-175", sId & "A1", sId & "A2"}, held.Select(Function(t) CStr(t)))
    End Sub

    ' VOG: before any blossom date is entered, the ecological measure goes out with an empty vegetation year.
    <Fact>
    Public Sub EcologicalMeasureIsSentBeforeAnyBlossomDate()
        Dim sRun As String = Mitglied("VOG")
        ' Removing all blossom and harvest dates leaves the season without a vegetation year. The
        ' measure must still go out.
        conn.Execute("DELETE FROM BluehErnteBeginn")
        Dim sCode As String = CreateGUID()
        conn.Execute("INSERT INTO Massnahmen (Code, Wirtschaftsjahr, Erstellungsdatum, Anwender) VALUES ('" & sCode & "', 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', 'P1')")
        conn.Execute("INSERT INTO MassnahmenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('" & sCode & "', 2026, 'WAB1')")
        conn.Execute("INSERT INTO Massnahmenpunkte (Code, Wirtschaftsjahr, Massnahme) VALUES ('" & sCode & "', 2026, 'A1')")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            FruehereAbgabe(f, sRun, "{""AndereMassnahme"": {""Data"": [{""Fields"": {""AnwendungID"": ""9_67-175"", ""Datum"": ""2026-05-02""}}]}}")
            f.radOeko.Checked = True
            f.cmdOnlineSend.PerformClick()
        End Using
        Dim held = Newtonsoft.Json.Linq.JObject.Parse(getDataAwsgetMongo("and", "67-175")).SelectTokens("AndereMassnahme.Data[*].Fields.AnwendungID")
        ' The measure's ID follows the same pattern as in the second-submission test, here for the
        ' single point A1.
        Assert.Contains(Mid(sCode, 2, 23) & "_67-175-A1", held.Select(Function(t) CStr(t)))
    End Sub

    ' VOG: a herbicide booking whose only product is a foliar fertiliser is sent, with an empty product list.
    <Fact>
    Public Sub HerbicideBookingWithOnlyAFoliarFertiliserIsSent()
        Dim sRun As String = Mitglied("VOG")
        Herbizidbuchung()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ' An empty Collections object gives the association a former submission with no
            ' collections at all.
            FruehereAbgabe(f, sRun, "{}")
            f.radHerbizid.Checked = True
            f.cmdOnlineSend.PerformClick()
        End Using
        Dim held = Newtonsoft.Json.Linq.JObject.Parse(getDataAwsgetMongo("her", "67-175")).SelectTokens("Herbizideinsatz.Data[*].Fields.AnwendungID")
        ' The ID joins booking number and member number, so booking 1 of member 67-175 gives
        ' "1_67-175".
        Assert.Contains("1_67-175", held.Select(Function(t) CStr(t)))
    End Sub

    ' VOG: an irrigation system whose name holds an inch sign is prepared for the association as valid JSON,
    ' under that name and with its type once.
    <Fact>
    Public Sub IrrigationSystemWithAnInchSignInItsNameIsPreparedAsValidJson()
        Dim sRun As String = Mitglied("VOG")
        conn.Execute("UPDATE Wiesen SET Grundstuecksnr = 'G1'")
        conn.Execute("INSERT INTO dwlwiesen (Code, UUID) VALUES ('G1', 'a0000000-0067-0175-0001-000000000001')")
        ' In the SQL text the doubled quote stores a single inch sign, so the name ends in a quote
        ' character that JSON must escape.
        conn.Execute("INSERT INTO Beregnungsanlagen (BewaesserungsanlageID, Name, AnlageUUID, GueltigAbErnte, Tropfbewaesserung, TropfAnzahlDuesen, Aktiv) VALUES ('BA1', 'Tropf 3/4""', 'W1', 2026, 'Tropfbewaesserung', 4, -1)")
        conn.Execute("INSERT INTO BeregnungsanlagenWiesenabschnitte (Code, WiesenabschnittCode) VALUES ('BA1', 'WAB1')")
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As frmGlobalGapDrucken = Open() ' kept in the run folder, not sent
            ' Submission type "3" makes the send handle irrigation systems.
            ChooseCode(f.cboAbgabetyp, "3")
            Senden(f, False)
        End Using
        Dim sSent As String = File.ReadAllText(Directory.GetFiles(sRun, "BEW_*.json").Single)
        ' Parsing the written file fails on invalid JSON, and the name must come back exactly,
        ' with its inch sign.
        Assert.Equal("Tropf 3/4""", CStr(Newtonsoft.Json.Linq.JObject.Parse(sSent).SelectToken("Collections.Bewaesserungsanlage.Data[0].Fields.Name")))
        ' Splitting on the quoted key yields two parts only if the key occurs exactly once in the
        ' file.
        Assert.Equal(2, Split(sSent, """Bewaesserungstyp""").Length)
    End Sub

    ' VOG: irrigation systems are sent, and the submission the association reports back without a records-until
    ' date ends the send as done.
    <Fact>
    Public Sub IrrigationSystemsSentAreReportedBackWithoutARecordsUntilDate()
        Mitglied("VOG")
        conn.Execute("UPDATE Wiesen SET Grundstuecksnr = 'G1'")
        conn.Execute("INSERT INTO dwlwiesen (Code, UUID) VALUES ('G1', 'a0000000-0067-0175-0001-000000000001')")
        conn.Execute("INSERT INTO Beregnungsanlagen (BewaesserungsanlageID, Name, AnlageUUID, GueltigAbErnte, Tropfbewaesserung, TropfAnzahlDuesen, Aktiv) VALUES ('BA1', 'Tropf', 'W1', 2026, 'Tropfbewaesserung', 4, -1)")
        conn.Execute("INSERT INTO BeregnungsanlagenWiesenabschnitte (Code, WiesenabschnittCode) VALUES ('BA1', 'WAB1')")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ChooseCode(f.cboAbgabetyp, "3")
            Senden(f, False)
            ' The association reports no records-until date, so the shown text has nothing around
            ' its separator. The send is still reported as done.
            Assert.Contains(d.Seen, Function(s) s.Contains("AufzeichnungenBis:  /"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Abgabe der Pflanzenschutzdaten des digitalen Betriebsheftes erfolgreich abgeschlossen"))
        End Using
    End Sub

    ' GARVIVO: the whole send warns of the dose above the product's maximum per hectare with the amount
    ' the section got (all 1 kg: 0,2 kg/hl on its 5 hl).
    <Fact>
    Public Sub WholeSendWarnsOfTheDoseAboveTheMaximumWithTheSectionsAmount()
        Mitglied("GARVIVO")
        ' Unit, product, machine, reason and user are all set, so the whole send reaches the dose
        ' check without stopping earlier.
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, Aktiv, VerbandCode) VALUES ('E1', 'kg', -1, 'KG')")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Mittelart, Einheitnr, Handelsregisternr, MittelcodeVB, Aktiv, MaxDosisProAnw) VALUES ('M1', 'Score', '1', 'E1', '710', '710', -1, 1)")
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode) VALUES ('MA1', -1, 'Sprüher Lipco', '4', 'G-1')")
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Gap, Gesamthl, GesamtFlaeche, Spritzvermerk) VALUES ('BU1', 1, 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', '2', -1, 5, 5000, '')")
        ' 0,2 kg/hl on 5 hl is 1 kg for the booking. On 5000 m², that is 2 kg/ha against Score's
        ' maximum of 1 per application.
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einheit, Menge_hl, Menge) VALUES ('BM1', 1, 2026, 'M1', 'kg', 0.2, 1)")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrund) VALUES ('BE1', 1, 2026, 'M1', '101')")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES ('BW1', 1, 2026, 'WAB1', 5000, 5)")
        conn.Execute("INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('BMA1', 1, 2026, 'MA1')")
        conn.Execute("INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode) VALUES ('BP1', 1, 2026, 'P1')")
        Using d As New Dialogs With {.Answer = DialogResult.Cancel}, f As frmGlobalGapDrucken = Open()
            Senden(f, True)
            ' The warning shows the section's amount of 1, the 2 per hectare and the maximum of 1.
            ' The Cancel answer then stops the send after the warning.
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Überschreitung Maxmenge/Ha: Überschreitung Maxmenge/HA bei Buchung 1/") And s.Contains(" für das Mittel Score - Menge/Eff.: 1 Menge/Ha: 2 Max-Menge/Ha: 1 - "))
        End Using
    End Sub

    ' GARVIVO: in the whole send, a later irrigation without a user stops the irrigation send with a warning.
    <Fact>
    Public Sub LaterIrrigationWithoutUserIsNotSentWithoutWarning()
        Mitglied("GARVIVO")
        conn.Execute("INSERT INTO Zaehlungen (Code, Wirtschaftsjahr, Anwender, ZaehlungsArt, ZaehlMethode) VALUES ('Z1', 2026, 'P1', '1', '1')") ' gives Anna Gruber her user code
        conn.Execute("INSERT INTO dwlBewaesserung (BewaesserungArt, BewaesserungCode) VALUES ('Tropfbewässerung', 'T')")
        ' Each entry holds an irrigation code and the user value spliced into the SQL: 'P1' for
        ' the first and Null for the second, which has no user.
        For Each a In {"BE1,'P1'", "BE2,Null"}
            Dim v() As String = a.Split(","c)
            conn.Execute("INSERT INTO Bewaesserungen (Code, Wirtschaftsjahr, Erstellungsdatum, Bewaesserungsart, Anwender, DauerStunden, Menge) VALUES ('" & v(0) & "', 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', 'T', " & v(1) & ", 2, 10)")
            conn.Execute("INSERT INTO BewaesserungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('" & v(0) & "', 2026, 'WAB1')")
        Next
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As frmGlobalGapDrucken = Open() ' no harvest start sent as harvest
            Senden(f, True)
            ' The warning names the day of the irrigation without a user and stops the irrigation
            ' part of the send.
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Fehlende Daten bei der Bewässerung: Bitte kontrollieren Sie die Bewässerung vom " & Now.Date))
        End Using
    End Sub

    ' GARVIVO: a count goes out with the section's share of the count's area as its factor (the whole of
    ' it: 1), as the stand-in server keeps it.
    <Fact>
    Public Sub CountIsSentWithTheSectionsShareAsItsFactor()
        Mitglied("GARVIVO")
        Dim sCode As String = CreateGUID()
        conn.Execute("INSERT INTO Zaehlungen (Code, Wirtschaftsjahr, Anwender, ZaehlungsArt, ZaehlMethode) VALUES ('" & sCode & "', 2026, 'P1', '1', '1')")
        conn.Execute("INSERT INTO ZaehlungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('" & sCode & "', 2026, 'WAB1')")
        ' One count point dated today with 4 hours, reason "1", result 3 and unit "1".
        conn.Execute("INSERT INTO ZaehlungenPunkte (Code, Wirtschaftsjahr, Datum, Stunden, Zaehlergebnisart, Zaehlgrund, Zaehlergebnis, Zaehleinheit) VALUES ('" & sCode & "', 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', 4, '1', '1', 3, '1')")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.radKrankheiten.Checked = True
            Senden(f, False)
            ' The send reports the counts part as done before the stored file is read below.
            Assert.Contains("Ergebnis Abgabe Digitales Betriebsheft: Abgabe der Auszählungen des digitalen Betriebsheftes erfolgreich abgeschlossen", d.Seen)
        End Using
        Dim kept = Xml.Linq.XDocument.Load("/var/lib/dalnerio-server/store/mitglied-67-175/Massnahmen.xml").Descendants
        ' Finds the element whose ID is the count's code and takes its parent as the stored count.
        ' Single fails if the code is stored twice or not at all.
        Dim zaehlung = kept.Single(Function(x) x.Name.LocalName = "ID" AndAlso x.Value = sCode).Parent
        ' The count covers only WAB1, so the section's share of the count's area is 1.
        Assert.Equal("1", zaehlung.Descendants.Single(Function(x) x.Name.LocalName = "Faktor").Value)
    End Sub

    ' GARVIVO: a later count point left without its reason (blank in the count grid) stops the count send as
    ' the first one would.
    <Fact>
    Public Sub LaterCountPointWithoutReasonStopsTheCountSend()
        Mitglied("GARVIVO")
        Dim sCode As String = CreateGUID()
        conn.Execute("INSERT INTO Zaehlungen (Code, Wirtschaftsjahr, Anwender, ZaehlungsArt, ZaehlMethode) VALUES ('" & sCode & "', 2026, 'P1', '1', '1')")
        conn.Execute("INSERT INTO ZaehlungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('" & sCode & "', 2026, 'WAB1')")
        ' Two points for the same count: the first has reason "1", the second an empty reason.
        For Each g In {"1", ""}
            conn.Execute("INSERT INTO ZaehlungenPunkte (Code, Wirtschaftsjahr, Datum, Stunden, Zaehlergebnisart, Zaehlgrund, Zaehlergebnis, Zaehleinheit) VALUES ('" & sCode & "', 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', 4, '1', '" & g & "', 3, '1')")
        Next
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.radKrankheiten.Checked = True
            Senden(f, False)
            ' The count with the missing reason is named in the display box by its date. The
            ' counts part does not report success.
            Assert.Contains("Bitte kontrollieren Sie die Auszählung vom " & Now.Date, f.rchAnzeige.Text)
            Assert.DoesNotContain(d.Seen, Function(s) s.Contains("Abgabe der Auszählungen des digitalen Betriebsheftes erfolgreich"))
        End Using
    End Sub

    ' --- Checks and prints: a product without association code, the group designer's year ---

    <Fact>
    Public Sub ChosenProductWithoutAssociationCodeShowsNoUses()
        Spritzungen()
        ' Without an association code, the chosen product has nothing to match its uses against.
        ' The print shows the no-uses message.
        conn.Execute("UPDATE Mittel SET MittelcodeVB = Null WHERE Code = 'M2'")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ChooseCode(f.cboMittelWirkstoffAnzeige, "M2")
            f.cmdAnzahlwirkstoffeinsätze.PerformClick()
            Assert.Contains("Wirkstoffeinsätze: Es wurden keine Wirkstoffeinsätze gefunden !", d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub ActiveSubstanceGroupDesignerGetsThisYearsUses()
        Spritzungen()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            Design(f.cmdDesignWirkstoffgruppe)
            ' The design report holds the section's meadow name, so the designer is opened with
            ' this season's group uses.
            Assert.Contains("Field Wiesenname = Leitenacker (Text)", Report("wirkstoffgruppenkontrolle"))
        End Using
    End Sub

    ' VOG: the second submission adds the herbicide booking to the association's empty herbicide list (a
    ' first submission without herbicides) as its only entry, with no empty entry before it.
    <Fact>
    Public Sub SecondSubmissionAddsHerbicideUsesToTheAssociationsEmptyList()
        Dim sRun As String = Mitglied("VOG")
        Herbizidbuchung()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            ' The former submission has a herbicide list, but it is empty.
            FruehereAbgabe(f, sRun, "{""Herbizideinsatz"": {""Data"": []}}")
            dVogAbgabedatum = #5/3/2026# ' as the cockpit hands it on
            f.radZweiteabgabe.Checked = True
            f.dtFilterBis.Value = Now.Date
            f.radHerbizid.Checked = True
            f.cmdOnlineSend.PerformClick()
        End Using
        Dim held = Newtonsoft.Json.Linq.JObject.Parse(getDataAwsgetMongo("her", "67-175")).SelectTokens("Herbizideinsatz.Data[*]")
        ' Exactly one entry must be held, that of booking 1, with no empty entry added before it.
        Assert.Equal({"1_67-175"}, held.Select(Function(t) CStr(t.SelectToken("Fields.AnwendungID"))))
    End Sub

    ' VOG: a fertiliser booking whose fertiliser's unit is no longer among the units (a units import gives
    ' them new codes) is sent, with an empty product list.
    <Fact>
    Public Sub FertiliserBookingWhoseFertilisersUnitIsGoneIsSent()
        Dim sRun As String = Mitglied("VOG")
        ' The product points to unit E1, but this test inserts no unit rows, so the unit cannot be
        ' found.
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Mittelart, Einheitnr, Handelsregisternr, Aktiv) VALUES ('M1', 'Kalkammonsalpeter', '6', 'E1', '910', -1)")
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode) VALUES ('MA1', -1, 'Düngerstreuer', '1', 'G-1')")
        ' Booking type '5' with spreading code '1' and an empty spray note; the fertiliser is sent
        ' under the fertilising collection.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Gap, GesamtFlaeche, Ausbringungcode, Spritzvermerk) VALUES ('BU1', 1, 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', '5', -1, 5000, '1', '')")
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einheit, Menge) VALUES ('BM1', 1, 2026, 'M1', 'kg', 100)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES ('BW1', 1, 2026, 'WAB1', 5000, 5)")
        conn.Execute("INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('BMA1', 1, 2026, 'MA1')")
        conn.Execute("INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode) VALUES ('BP1', 1, 2026, 'P1')")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            FruehereAbgabe(f, sRun, "{}")
            f.radDuenger.Checked = True
            f.cmdOnlineSend.PerformClick()
        End Using
        Dim held = Newtonsoft.Json.Linq.JObject.Parse(getDataAwsgetMongo("due", "67-175")).SelectTokens("Duengung.Data[*].Fields.AnwendungID")
        ' The booking reaches the association under ID "1_67-175" even though its product's unit
        ' is missing.
        Assert.Contains("1_67-175", held.Select(Function(t) CStr(t)))
    End Sub
End Class
