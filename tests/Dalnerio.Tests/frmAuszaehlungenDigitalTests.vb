Option Strict Off
Option Explicit On

Public Class frmAuszaehlungenDigitalTests
    Private Function Open() As frmAuszaehlungenDigital
        ' The instance is stored in fAuszaehlungenDigital before Show, so code reaching the form
        ' through that variable finds this one during load. DoEvents lets the load finish.
        fAuszaehlungenDigital = New frmAuszaehlungenDigital
        fAuszaehlungenDigital.Show()
        Application.DoEvents()
        Return fAuszaehlungenDigital
    End Function

    ''' <summary>The association's lists the count grid offers, and a person who counts.</summary>
    Private Sub Lists()
        ' These are the codes that Count and the expected rows use: kinds 1 and 2, reasons 8 and
        ' 113, unit 2, kind of count 1, method 2 and person P1.
        conn.Execute("INSERT INTO dwlZaehlergebnisart (Code, Bezeichnung) VALUES ('1', 'Nützlinge')")
        conn.Execute("INSERT INTO dwlZaehlergebnisart (Code, Bezeichnung) VALUES ('2', 'Schädlinge')")
        conn.Execute("INSERT INTO dwleinsatzgrund (Code, Bezeichnung) VALUES ('8', 'Apfelwickler')")
        conn.Execute("INSERT INTO dwleinsatzgrund (Code, Bezeichnung) VALUES ('113', 'Schorf')")
        conn.Execute("INSERT INTO dwlZaehlungseinheit (Code, Bezeichnung) VALUES ('2', 'Stück je Baum')")
        conn.Execute("INSERT INTO dwlAuszaehlungsart (Code, Bezeichnung) VALUES ('1', 'Sichtkontrolle')")
        conn.Execute("INSERT INTO dwlZaehlmethode (Code, Bezeichnung) VALUES ('2', 'Klopfprobe')")
        conn.Execute("INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('P1', 'Huber', 'Max', -1)")
    End Sub

    Private Sub Count(ByVal sCode As String, ByVal nJahr As Integer, ByVal sDatum As String, ByVal sSection As String, ByVal nStunden As Double)
        ' Each count gets one section on Zeile '01' and one result point with kind 1, reason 8,
        ' result 3 and unit 2, plus a Gesamtflaeche of 0. sDatum must already be in 'yyyy-MM-dd
        ' HH:mm:ss' form. The point's CodeN is the count code with "-1" appended.
        conn.Execute("INSERT INTO Zaehlungen (Code, Wirtschaftsjahr, Erstellungsdatum, ZaehlungsArt, ZaehlMethode, Anwender, Anwendername, Kommentar, Gesamtflaeche, Gesendet) VALUES ('" & sCode & "', " & nJahr & ", '" & sDatum & "', '1', '2', 'P1', 'Huber Max', 'Zählung " & sCode & "', 0, 0)")
        conn.Execute("INSERT INTO ZaehlungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode, Zeile) VALUES ('" & sCode & "', " & nJahr & ", '" & sSection & "', '01')")
        conn.Execute("INSERT INTO ZaehlungenPunkte (Code, CodeN, Wirtschaftsjahr, Datum, Zaehlergebnisart, Zaehlgrund, Stunden, Zaehlergebnis, Zaehleinheit, Zeile) VALUES ('" & sCode & "', '" & sCode & "-1', " & nJahr & ", '" & sDatum & "', '1', '8', " & Str(nStunden) & ", 3, '2', '01')")
    End Sub

    Private Function Listed(ByVal f As frmAuszaehlungenDigital) As String
        ' Column 0 of each row after row 0 is sorted and joined with "|", so the check ignores
        ' grid order. A grid with only row 0 gives an empty string.
        Return String.Join("|", Enumerable.Range(1, f.grdResults.Rows.Count - 1).Select(Function(r) CStr(f.grdResults(r, 0))).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub CountsOfTheYearAreListedFilteredAndLoaded()
        TestRun.Open()
        Sections()
        Lists()
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv) VALUES ('B2', 'Hof Zwei', -1)")
        ' WAB3 moves to a second farm, so filtering by Hof Egger leaves only Z1 on WAB2.
        conn.Execute("UPDATE Wiesenabschnitte SET BetriebsCode = 'B2' WHERE Code = 'WAB3'")
        Count("Z1", 2026, "2026-04-10 00:00:00", "WAB2", 1.5)
        Count("Z2", 2026, "2026-05-10 00:00:00", "WAB3", 2)
        Count("Z0", 2025, "2025-05-10 00:00:00", "WAB2", 1)
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            ' Z0 lies in 2025, so only the two 2026 counts are counted on opening.
            Assert.Equal("2 Auszählungen vorhanden", f.lblCountZaehlungen.Text)
            Assert.Equal("Sichtkontrolle", f.cboArt.Text)
            Assert.Equal("Huber Max", f.cboAnwender.Text)
            ' The form opens on Z1 on WAB2. Its area, the total and its 1.5 h are shown in German
            ' number format.
            Assert.Equal(3300.0, CDbl(f.grdWiesen(1, 2)))
            Assert.Equal("Gesamtfläche 3.300,00 m²", f.lblGesamtflaeche.Text)
            Assert.Equal("Gesamtstunden 1,5 h", f.lblGezaehlteStunden.Text)
            ' Setting Row loads that count, Z2 on WAB3, into the detail fields.
            f.grdResults.Row = 2
            Assert.Equal("Zählung Z2", f.rchKommentar.Text)
            Assert.Equal("WAB3", f.grdWiesen(1, 1))
            f.cboFilterBetrieb.SelectedIndex = f.cboFilterBetrieb.FindStringExact("Hof Egger")
            f.cmdFind.PerformClick()
            Assert.Equal("Z1", Listed(f))
            ' Index 0 clears a filter before the next one is set, so each search applies a single
            ' filter.
            f.cboFilterBetrieb.SelectedIndex = 0
            f.cboFilterWiesenabschnitt.SelectedIndex = f.cboFilterWiesenabschnitt.FindStringExact("Untere / Gala / 2018")
            f.cmdFind.PerformClick()
            Assert.Equal("Z2", Listed(f))
            f.cboFilterWiesenabschnitt.SelectedIndex = 0
            f.cboWirtschaftsjahr.Text = "2025"
            f.cmdFind.PerformClick()
            Assert.Equal("Z0", Listed(f))
        End Using
    End Sub

    <Fact>
    Public Sub NewCountWithPickedSectionsAndResultsIsSaved()
        TestRun.Open()
        Sections()
        Lists()
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            f.cmdNeueZaehlung.PerformClick()
            f.dtDatum.Value = #4/20/2026#
            f.cboArt.SelectedIndex = 1
            f.cboMethode.SelectedIndex = 1
            f.cboAnwender.SelectedIndex = 1
            PickSections("WAB1", "WAB2")
            f.cmdShowDiaWiesen.PerformClick()
            Assert.Equal("Gesamtfläche 5.500,00 m²", f.lblGesamtflaeche.Text)
            f.cmdAddRow.PerformClick()
            ' Typing a section's label into a new row fills that row's area cell from the section.
            TypeCell(f.grdWiesen, 3, 1, "Untere / Gala / 2018")
            Assert.Equal(1000.0, CDbl(f.grdWiesen(3, 2)))
            Assert.Equal("Gesamtfläche 6.300,00 m²", f.lblGesamtflaeche.Text)
            ' Grid input is German: dates as 18.04.2026, numbers with a decimal comma such as 2,5.
            TypeCell(f.grdAuszaehlung, 1, 1, "18.04.2026")
            TypeCell(f.grdAuszaehlung, 1, 2, "Schädlinge")
            TypeCell(f.grdAuszaehlung, 1, 3, "Apfelwickler")
            TypeCell(f.grdAuszaehlung, 1, 4, "2,5")
            TypeCell(f.grdAuszaehlung, 1, 5, "4")
            TypeCell(f.grdAuszaehlung, 1, 6, "Stück je Baum")
            f.cmdAddAuszaehlung.PerformClick()
            TypeCell(f.grdAuszaehlung, 2, 2, "Nützlinge")
            ' The second result row gets only a kind and 1 h, which brings the total to 2.5 + 1 =
            ' 3.5 h.
            TypeCell(f.grdAuszaehlung, 2, 4, "1")
            Assert.Equal("Gesamtstunden 3,5 h", f.lblGezaehlteStunden.Text)
            ' Saving shows exactly one message about a missing number, yet the count is still
            ' written. The empty reason, result and unit of row 02 come back as empty text.
            f.cmdSaveAuszaehlung.PerformClick()
            Assert.Contains("keine Zahl", d.Seen.Single)
            Assert.Equal("1 2 Huber Max 6300.0", TestRun.Scalar("SELECT ZaehlungsArt || ' ' || ZaehlMethode || ' ' || Anwendername || ' ' || Gesamtflaeche FROM Zaehlungen WHERE Wirtschaftsjahr = 2026 AND Erstellungsdatum LIKE '2026-04-20%'"))
            Assert.Equal("01 WAB1|02 WAB2|03 WAB3", TestRun.Scalar("SELECT group_concat(Zeile || ' ' || WiesenabschnittCode, '|') FROM (SELECT * FROM ZaehlungenWiesenabschnitte ORDER BY Zeile)"))
            Assert.Equal("01 2 8 2.5 4.0 2|02 1  1.0  ", TestRun.Scalar("SELECT group_concat(Zeile || ' ' || Zaehlergebnisart || ' ' || ifnull(Zaehlgrund, '') || ' ' || Stunden || ' ' || ifnull(Zaehlergebnis, '') || ' ' || ifnull(Zaehleinheit, ''), '|') FROM (SELECT * FROM ZaehlungenPunkte ORDER BY Zeile)"))
            ' The typed 18.04.2026 is stored as 2026-04-18.
            Assert.Equal("2026-04-18", TestRun.Scalar("SELECT substr(Datum, 1, 10) FROM ZaehlungenPunkte WHERE Zeile = '01'"))
        End Using
    End Sub

    <Fact>
    Public Sub RowsRemovedFromTheGridsAreGoneAfterSaving()
        TestRun.Open()
        Sections()
        Lists()
        Count("Z1", 2026, "2026-04-10 00:00:00", "WAB2", 1.5)
        conn.Execute("INSERT INTO ZaehlungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode, Zeile) VALUES ('Z1', 2026, 'WAB3', '02')")
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            ' Clicking column 3 of the first section row and column 7 of the first result row
            ' removes those rows, as the saved tables show.
            ClickCell(f.grdWiesen, 1, 3)
            ClickCell(f.grdAuszaehlung, 1, 7)
            f.cmdSaveAuszaehlung.PerformClick()
            Assert.Equal("WAB3", TestRun.Scalar("SELECT group_concat(WiesenabschnittCode) FROM ZaehlungenWiesenabschnitte"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM ZaehlungenPunkte"))
            ' With the section grid emptied, saving is refused with a message, and the stored WAB3
            ' row stays.
            f.AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.PerformClick()
            f.cmdSaveAuszaehlung.PerformClick()
            Assert.Contains("Keine Wiesenabschnitte", d.Seen.Last)
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM ZaehlungenWiesenabschnitte"))
        End Using
    End Sub

    <Fact>
    Public Sub CountsAreDeletedOneMarkedAndAllOfTheYear()
        TestRun.Open()
        Count("Z1", 2026, "2026-04-10 00:00:00", "WAB2", 1)
        Count("Z2", 2026, "2026-05-10 00:00:00", "WAB3", 1)
        Count("Z3", 2026, "2026-06-10 00:00:00", "WAB1", 1)
        Count("Z4", 2026, "2026-07-10 00:00:00", "WAB1", 1)
        Count("Z0", 2025, "2025-05-10 00:00:00", "WAB2", 1)
        ' OK confirms the single and marked deletes. The year-wide delete needs Yes, so Answer is
        ' changed before it.
        Using d As New Dialogs With {.Answer = DialogResult.OK}, f As frmAuszaehlungenDigital = Open()
            ' The shown count Z1 is deleted together with its points and its sections.
            f.cmdDelAuszaehlung.PerformClick()
            Assert.Equal("Z2|Z3|Z4", Listed(f))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM ZaehlungenPunkte WHERE Code = 'Z1'") + TestRun.Scalar("SELECT COUNT(*) FROM ZaehlungenWiesenabschnitte WHERE Code = 'Z1'"))
            ' Row 2 of the remaining list is Z3, and the marked delete removes it.
            f.grdResults.Rows(2).Selected = True
            f.AlleMarkiertenAuszählungenLöschenToolStripMenuItem.PerformClick()
            Assert.Equal("Z2|Z4", Listed(f))
            d.Answer = DialogResult.Yes
            f.cboWirtschaftsjahr.Text = "2025"
            ' Z0 of 2025 survives even though the year box shows 2025, while Z2 and Z4 of 2026 go
            ' with their points.
            f.AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.PerformClick()
            Assert.Equal("Z0", TestRun.Scalar("SELECT group_concat(Code) FROM Zaehlungen"))
            Assert.Equal("Z0", TestRun.Scalar("SELECT group_concat(Code) FROM ZaehlungenPunkte"))
        End Using
    End Sub

    <Fact>
    Public Sub CountsOfAnEarlierYearAreCopiedIntoTheCurrentYear()
        TestRun.Open()
        Count("Z0", 2025, "2025-05-10 00:00:00", "WAB2", 1.5)
        Count("Z9", 2025, "2025-06-10 00:00:00", "WAB3", 1)
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            f.cboWirtschaftsjahr.Text = "2025"
            f.cmdFind.PerformClick()
            ' Copying the shown 2025 count makes a 2026 count. Both the count and its point are
            ' moved by one year (2025-05-10 to 2026-05-10), keeping the section, reason and hours.
            f.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.PerformClick()
            Assert.Equal("2026-05-10 WAB2 8 1.5", TestRun.Scalar("SELECT substr(z.Erstellungsdatum, 1, 10) || ' ' || w.WiesenabschnittCode || ' ' || p.Zaehlgrund || ' ' || p.Stunden FROM Zaehlungen z, ZaehlungenWiesenabschnitte w, ZaehlungenPunkte p WHERE z.Wirtschaftsjahr = 2026 AND w.Code = z.Code AND p.Code = z.Code AND w.Wirtschaftsjahr = 2026 AND p.Wirtschaftsjahr = 2026"))
            Assert.Equal("2026-05-10", TestRun.Scalar("SELECT substr(Datum, 1, 10) FROM ZaehlungenPunkte WHERE Wirtschaftsjahr = 2026"))
            ' Copying all 2025 entries adds two more, giving 1 + 2 = 3 counts in 2026, while both
            ' 2025 counts remain.
            f.AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.PerformClick()
            Assert.Equal(3L, TestRun.Scalar("SELECT COUNT(*) FROM Zaehlungen WHERE Wirtschaftsjahr = 2026"))
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Zaehlungen WHERE Wirtschaftsjahr = 2025"))
        End Using
    End Sub

    ''' <summary>A spraying of WAB1 this spring against Apfelwickler (association code 8); no
    ''' submission date is set yet (a later submission sets it for the session).</summary>
    Private Sub Spraying()
        ' Reset here, so a date left behind by an earlier test cannot steer the fill.
        dVogAbgabedatum = Nothing
        conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, VerbandCode, Aktiv) VALUES ('E8', 'Apfelwickler', '8', -1)")
        ' The booking lies on 15 April of the current calendar year, while its Wirtschaftsjahr is
        ' fixed at 2026.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum) VALUES ('BU1', 1, 2026, '" & Now.Year & "-04-15 00:00:00')")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche) VALUES (1, 2026, 'WAB1', 2000)")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Buchungsnr, Wirtschaftsjahr, Einsatzgrundcode, Mittelcode) VALUES (1, 2026, 'E8', 'M1')")
    End Sub

    <Fact>
    Public Sub AutoFillMakesACountPerGapSectionFromItsSprayings()
        TestRun.Open()
        Sections()
        Lists()
        Spraying()
        ' WAB3 leaves the Gap set, so only WAB1 and WAB2 get counts.
        conn.Execute("UPDATE Wiesenabschnitte SET Gap = 0 WHERE Code = 'WAB3'")
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            ' With no person chosen, the first click only shows a message naming the missing
            ' person.
            f.cmdAutomatisch.PerformClick()
            Assert.Contains("Person", d.Seen.Last)
            f.cboAnwenderAuto.SelectedIndex = 1
            f.cbobetrieb.SelectedIndex = 0
            f.cmdAutomatisch.PerformClick()
            Assert.Contains("erfolgreich", d.Seen.Last)
            Assert.Equal("WAB1|WAB2", TestRun.Scalar("SELECT group_concat(DISTINCT WiesenabschnittCode) FROM (SELECT * FROM ZaehlungenWiesenabschnitte ORDER BY WiesenabschnittCode)").Replace(",", "|"))
            ' The number of counts depends on the month of the run: 4 from June on, 2 before.
            Assert.Equal(If(Now.Month >= 6, 4L, 2L), TestRun.Scalar("SELECT COUNT(*) FROM Zaehlungen WHERE Anwendername = 'Huber Max'"))
            Dim sWab1 As String = "(SELECT Code FROM ZaehlungenWiesenabschnitte WHERE WiesenabschnittCode = 'WAB1')"
            ' The reason-8 point on WAB1 is dated two days before the spraying: 15 April − 2 = 13
            ' April.
            Assert.Equal(Now.Year & "-04-13", TestRun.Scalar("SELECT substr(Datum, 1, 10) FROM ZaehlungenPunkte WHERE Zaehlgrund = '8' AND Code IN " & sWab1))
            ' Leaving out 113, WAB1's points carry exactly these four reasons. No point may have
            ' under 0.1 h, and every stored count must appear in the result grid.
            Assert.Equal("431|733|8|83", TestRun.Scalar("SELECT group_concat(Zaehlgrund, '|') FROM (SELECT Zaehlgrund FROM ZaehlungenPunkte WHERE Code IN " & sWab1 & " AND Zaehlgrund <> '113' ORDER BY Zaehlgrund)"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM ZaehlungenPunkte WHERE Stunden < 0.1"))
            Assert.Equal(f.grdResults.Rows.Count - 1, CInt(TestRun.Scalar("SELECT COUNT(*) FROM Zaehlungen")))
        End Using
    End Sub

    <Fact>
    Public Sub PrimaryScabAndLaterSubmissionFillCountsFromTheirStartDates()
        TestRun.Open()
        Sections()
        Lists()
        Spraying()
        ' Only WAB1 keeps the Gap set.
        conn.Execute("UPDATE Wiesenabschnitte SET Gap = 0 WHERE Code <> 'WAB1'")
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            f.cboAnwenderAuto.SelectedIndex = 1
            f.cbobetrieb.SelectedIndex = 1
            f.cmdPrimaerschorf.PerformClick()
            ' Primary scab fills a single point, with reason 113, dated 4 June of the current
            ' year.
            Assert.Equal("113", TestRun.Scalar("SELECT group_concat(Zaehlgrund) FROM ZaehlungenPunkte"))
            Assert.Equal(Now.Year & "-06-04", TestRun.Scalar("SELECT substr(Datum, 1, 10) FROM ZaehlungenPunkte"))
            conn.Execute("DELETE FROM ZaehlungenPunkte")
            ' Once the points are cleared, a start date of 1 April lets the last-submission fill
            ' take the 15 April spraying and give reason 8.
            f.dtDatum.Value = New Date(Now.Year, 4, 1)
            f.cmdAutomatischAusfuellenLetzteAbgabe.PerformClick()
            Assert.Equal("8", TestRun.Scalar("SELECT group_concat(Zaehlgrund) FROM ZaehlungenPunkte"))
        End Using
    End Sub

    <Fact>
    Public Sub HourCheckListsTheFarmsBelowEightHoursPerHectare()
        TestRun.Open()
        Sections()
        Lists()
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv) VALUES ('B2', 'Hof Zwei', -1)")
        conn.Execute("UPDATE Wiesenabschnitte SET BetriebsCode = 'B2' WHERE Code = 'WAB3'")
        ' Hof Zwei has 1 h on 1000 m², which is 10 h per hectare, not below 8, so it is left out.
        ' Hof Egger has 1 h on 5300 m², about 1.9 h per hectare, so it is listed.
        Count("Z1", 2026, "2026-04-10 00:00:00", "WAB1", 1)
        Count("Z2", 2026, "2026-05-10 00:00:00", "WAB3", 1)
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            ' The check also writes each count's area, so Z1 on WAB1 now holds 2000 instead of its
            ' seeded 0.
            f.cmdStundenzaehlung.PerformClick()
            Assert.Equal(2000.0, TestRun.Scalar("SELECT Gesamtflaeche FROM Zaehlungen WHERE Code = 'Z1'"))
            Assert.Contains("Betrieb Hof Egger - Stunden gezählt: 1,00 bei einer Gesamtfläche von: 5.300,00 m²", d.Seen(0))
            Assert.DoesNotContain("Hof Zwei", d.Seen(0))
            Assert.Contains("Nützlingsauszählungen bei Betrieb Hof Egger", d.Seen(1))
            ' The overview lists every farm, Hof Zwei included.
            f.cmdUebersicht.PerformClick()
            Assert.Contains("Betrieb Hof Zwei - Stunden gezählt: 1,00 bei einer Gesamtfläche von: 1.000,00 m²", d.Seen(2))
            Assert.Contains("Hof Egger", d.Seen(2))
        End Using
    End Sub

    <Fact>
    Public Sub HourCheckTakesACountedSectionWithoutAreaAsNone()
        TestRun.Open()
        Sections()
        ' WAB3 has no area, so linking it to Z1 leaves Z1's total at WAB1's 2000.
        conn.Execute("UPDATE Wiesenabschnitte SET Flaeche = NULL, Gap = 0 WHERE Code = 'WAB3'")
        Count("Z1", 2026, "2026-04-10 00:00:00", "WAB1", 1)
        conn.Execute("INSERT INTO ZaehlungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode, Zeile) VALUES ('Z1', 2026, 'WAB3', '02')")
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            f.cmdStundenzaehlung.PerformClick()
            Assert.Equal(2000.0, TestRun.Scalar("SELECT Gesamtflaeche FROM Zaehlungen WHERE Code = 'Z1'"))
        End Using
    End Sub

    <Fact>
    Public Sub OverviewSharesTheHoursByTheCountedAreas()
        TestRun.Open()
        Sections()
        Count("Z1", 2026, "2026-04-10 00:00:00", "WAB2", 1)
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            ' Z1's 1 h on WAB2 is reported under Hof Egger.
            f.cmdUebersicht.PerformClick()
            Assert.Contains("Betrieb Hof Egger - Stunden gezählt: 1,00 bei", d.Seen.Last)
        End Using
    End Sub

    <Fact>
    Public Sub SubmissionDateIsNotFetchedWithoutTheLogbookLogin()
        TestRun.Open()
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            f.cmdNeueZaehlung.PerformClick()
            Dim dVorher As Date = f.dtDatum.Value
            ' The label's double click reveals the fetch button. Without logbook login data the
            ' fetch shows one message and keeps the date.
            Raise(f.lblDatum, "OnDoubleClick", EventArgs.Empty)
            f.cmdVogAbgabeDatum.PerformClick()
            Assert.Contains("Benutzerdaten", d.Seen.Single)
            Assert.Equal(dVorher, f.dtDatum.Value)
            ' The second label's double click adds exactly one more message.
            Raise(f.lblLetzteAbgabe, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(2, d.Seen.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewPrintsTheShownCountWithItsSectionsAndResults()
        Dim sRun As String = TestRun.Open()
        Sections()
        Lists()
        Count("Z1", 2026, "2026-04-10 00:00:00", "WAB2", 1.5)
        Using d As New Dialogs, f As frmAuszaehlungenDigital = Open()
            ' The preview writes the shown count with the names of its kind, method, section and
            ' reason. Print, and the designer shown after double-clicking lblResults, overwrite
            ' the same file in their own modes.
            f.cmdPreview.PerformClick()
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "AuszaehlungenDigital.txt"))
            Assert.Contains("Sichtkontrolle", sOut)
            Assert.Contains("Klopfprobe", sOut)
            Assert.Contains("Obere", sOut)
            Assert.Contains("Apfelwickler", sOut)
            f.cmdPrint.PerformClick()
            Assert.Contains("Mode Normal", File.ReadAllText(Path.Combine(sRun, "reports", "AuszaehlungenDigital.txt")))
            Raise(f.lblResults, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesign.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "AuszaehlungenDigital.txt")))
        End Using
    End Sub
End Class
