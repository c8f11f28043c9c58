Option Strict Off
Option Explicit On

''' <summary>
''' The booking window (frmBuchungen) and the selection dialogs it opens (frmDiaWiesen,
''' frmDiaMittel, frmDiaMaterial, frmDiaPersonal, frmDiaMaschinen).
''' </summary>
Public Class frmBuchungenTests
    ''' <summary>
    ''' Folder returned by TestRun.Open; report output and the import copy are read from below it.
    ''' </summary>
    Private sRun As String

    ''' <summary>
    ''' A farm as the booking window needs it: defaults of a new booking (type Behandlung,
    ''' application method, weather), two sections of the farm BT1, a product, a use reason, a
    ''' person and a machine.
    ''' </summary>
    Private Sub Stammdaten()
        ' Its folder is kept in sRun for the report and import paths used by later tests.
        sRun = TestRun.Open()
        ' Each booking window holds three report engine jobs, which are closed when their
        ' ListLabel is finalized: the windows of earlier tests give theirs back here.
        fBuchungen = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ' Figures the tests rely on: WA1 covers 5000 m² (0.5 ha) with 8 hl, WA2 2500 m² with 4 hl,
        ' and product M1 is dosed 0.05 per hl and 0.5 per ha in unit E1 (kg); the settings codes
        ' give a new booking type "Behandlung", method A1 and weather W1.
        For Each s As String In {
            "UPDATE Einstellungen SET buchungsartcode = '2', ausbringungcode = 'A1', witterungscode = 'W1'",
            "INSERT INTO dwlWitterung (Code, Bezeichnung) VALUES ('W1', 'sonnig')",
            "INSERT INTO dwlAusbringung (Code, Bezeichnung) VALUES ('A1', 'Sprühgerät')",
            "INSERT INTO Betriebe (Code, Firma, Aktiv) VALUES ('BT1', 'Hof Gruber', -1)",
            "INSERT INTO Kulturen (Code, Kulturname) VALUES ('K1', 'Apfel')",
            "INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('WI1', 'Oberfeld', -1)",
            "INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('WI2', 'Unterfeld', -1)",
            "INSERT INTO Sorten (Code, Sortenname) VALUES ('S1', 'Gala')",
            "INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Wassermenge, Herbizidflaeche, Herbizidwassermenge, Pflanzdatum, Aktiv, Gap, Meereshoehe) VALUES ('WA1', 'WI1', 'S1', 'K1', 'BT1', 5000, 8, 1000, 2, 2015, -1, 0, 300)",
            "INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Wassermenge, Herbizidflaeche, Herbizidwassermenge, Pflanzdatum, Aktiv, Gap, Meereshoehe) VALUES ('WA2', 'WI2', 'S1', 'K1', 'BT1', 2500, 4, 500, 1, 2018, -1, 0, 300)",
            "INSERT INTO Einheiten (Code, Bezeichnung) VALUES ('E1', 'kg')",
            "INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Einheitnr, Einsatzmenge_hl, Einsatzmenge_ha) VALUES ('M1', 'Delan', -1, '1', 'E1', 0.05, 0.5)",
            "INSERT INTO Einsatzgrund (Code, Einsatzgrund, VerbandCode, Aktiv) VALUES ('G1', 'Schorf', 'V1', -1)",
            "INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('P1', 'Gruber', 'Sepp', -1)",
            "INSERT INTO Maschinen (Code, Bezeichnung, Aktiv, Geraeteartcode, Verbandcode) VALUES ('MA1', 'Sprüher', -1, '1', 'VG1')"}
            conn.Execute(s)
        Next
    End Sub

    Private Function Open() As frmBuchungen
        ' Registers the window in the global fBuchungen before showing it, then lets loading
        ' finish with one DoEvents.
        fBuchungen = New frmBuchungen
        fBuchungen.Show()
        Application.DoEvents()
        Return fBuchungen
    End Function

    ''' <summary>A new booking of today with section WA1 (8 hl), person P1, machine MA1 and product M1 for reason G1.</summary>
    Private Function NeueBuchung() As frmBuchungen
        Dim b As frmBuchungen = Open()
        ' cmdNew sets number, year and defaults; the Set calls then fill the grids from
        ' newline-ended code lists.
        b.cmdNew.PerformClick()
        ' WA1 with 8 hl drives the product dose: 0.05 per hl × 8 hl = 0.4 kg, which on 0.5 ha is
        ' 0.8 per ha.
        b.SetWiesen("WA1" & vbLf, 0, 8, "8" & vbLf)
        ' Person P1 and machine MA1 with 2 hours each; product M1 follows with reason G1.
        b.SetPersonal("P1" & vbLf, "", 2)
        b.SetMaschinen("MA1" & vbLf, 2)
        b.SetMittel("M1" & vbLf, 1, "G1")
        Return b
    End Function

    ''' <summary>A stored booking as the jobs that only read bookings find it.</summary>
    Private Sub Buchung(ByVal nNr As Integer, ByVal sArt As String, ByVal dDatum As Date, Optional ByVal sWab As String = "", Optional ByVal sMittel As String = "")
        ' Code is "B" plus the number; the date is stored as "yyyy-MM-dd 00:00:00", with
        ' concentration 1, note "Vermerk n", method A1 and Gap 0.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Konzentration, Vermerk, Ausbringungcode, Gap) VALUES ('B" & nNr & "', " & nNr & ", 2026, '" & Format(dDatum, "yyyy-MM-dd 00:00:00") & "', '" & sArt & "', 1, 'Vermerk " & nNr & "', 'A1', 0)")
        ' Optional section row: 5000 m², 1000 m² herbicide area and 8 hl.
        If sWab <> "" Then conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, Herbizidflaeche, hl, Zeile) VALUES ('BW" & nNr & "', " & nNr & ", 2026, '" & sWab & "', 5000, 1000, 8, 1)")
        ' Optional product row: 0.4 kg at 0.05 per hl; the reason text itself goes into
        ' EinsatzgrundCode.
        If sMittel <> "" Then conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Menge, Menge_hl, Einheit, EinsatzgrundCode, Zeile) VALUES ('BM" & nNr & "', " & nNr & ", 2026, '" & sMittel & "', 0.4, 0.05, 'kg', 'Schorf', 1)")
    End Sub

    ''' <summary>Makes the standard farm a VOG member with its login and the database as it stands the
    ''' import source that the booking import reads, then empties the named tables of the open one.</summary>
    Private Sub Importquelle(ByVal ParamArray sTabellen() As String)
        ' VB1 gives the farms an association, and every farm becomes the standard farm with a
        ' logbook login.
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, Verband) VALUES ('VB1', 'VOG')")
        conn.Execute("UPDATE Betriebe SET Standard = -1, dwlUsername = 'gruber', dwlpassword = 'geheim', Vermarktungsbetrieb = 'VB1'")
        ' The import copy lives in a folder below the run folder.
        Directory.CreateDirectory(Path.Combine(sRun, "c:", "Programme", "Alvara", "Import"))
        ' The connection is closed so the database file isn't in use while copied; the copy holds
        ' every row seeded up to this call.
        conn.Close()
        File.Copy(Path.Combine(sRun, "Dalnerio.mdb"), Path.Combine(sRun, "c:", "Programme", "Alvara", "Import", "dalnerio.mdb"))
        ' The connection is opened again before the local tables are emptied.
        Connection_Open("Backup")
        ' Emptying the named tables here makes the import observable: their rows now exist only in
        ' the copy.
        For Each t As String In sTabellen
            conn.Execute("DELETE FROM " & t)
        Next
    End Sub

    Private Function Liste(ByVal b As frmBuchungen) As String
        Dim s As New List(Of String)
        ' Column 1 of each result row after the header, in list order.
        For r As Integer = 1 To b.grdResults.Rows.Count - 1
            s.Add(CStr(b.grdResults(r, 1)))
        Next
        Return String.Join(",", s)
    End Function

#Region "Laden, Neu, Speichern, Löschen"

    <Fact>
    Public Sub LoadFillsTheListsAndListsTheBookingsOfTheLastYear()
        Stammdaten()
        Buchung(1, "2", Now.Date.AddDays(-3), "WA1")
        Buchung(2, "3", Now.Date.AddDays(-400))
        Using d As New Dialogs, b As frmBuchungen = Open()
            ' Nine booking types; index 1 of the weather and person lists holds the seeded W1 and
            ' P1, the person shown surname first.
            Assert.Equal(9, b.cboBuchungsart.Items.Count)
            Assert.Equal("sonnig", b.cboWitterung.Items(1).ToString)
            Assert.Equal("Gruber Sepp", b.cboFilterPerson.Items(1).ToString)
            ' Only booking 1, three days old, is listed; booking 2 of 400 days ago falls outside
            ' the last year.
            Assert.Equal("1 Buchungen vorhanden", b.lblGesamtSuche.Text)
            ' The newest listed booking is loaded at once, with its section WA1.
            Assert.Equal("1", b.txtBuchungsNr.Text)
            Assert.Equal("WA1", b.grdWiesen(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub NewBookingTakesTheNextNumberAndTheDefaultsOfTheSettings()
        Stammdaten()
        Buchung(4, "3", Now.Date.AddDays(-3))
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            ' The next number is the highest one plus one: 4 + 1 = 5.
            Assert.Equal("5", b.txtBuchungsNr.Text)
            Assert.Equal("2026", b.txtWirtschaftsjahr.Text)
            ' Type, method and weather come from the codes in Einstellungen.
            Assert.Equal("Behandlung", b.cboBuchungsart.Text)
            Assert.Equal("Sprühgerät", b.cboAusbringung.Text)
            Assert.Equal("sonnig", b.cboWitterung.Text)
            Assert.Equal(Now.Date, b.dtBuchungsDatum.Value.Date)
        End Using
    End Sub

    <Fact>
    Public Sub NewHerbicideBookingEntersTheStandardPersonWithItsActivityAndTheHerbicideMachines()
        Stammdaten()
        ' T1 is the only activity, and the standard person P1 is entered with it.
        conn.Execute("INSERT INTO Tatigkeiten (Code, Beschreibung, Aktiv) VALUES ('T1', 'Herbizidbehandlung', -1)")
        conn.Execute("UPDATE Personen SET Standard = -1")
        ' Every machine so far, only MA1, gets standard use "H"; MA2, inserted after the update
        ' with "S", must stay out.
        conn.Execute("UPDATE Maschinen SET Standardeinsatz = 'H'")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv, Standardeinsatz) VALUES ('MA2', 'Sprayer', -1, 'S')")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.HerbizidToolStripMenuItem.PerformClick()
            Assert.Equal("Herbizidbehandlung", b.cboBuchungsart.Text)
            Assert.Equal("Herbizide", b.docMaterial.SelectedTab.Text)
            Assert.Equal({"P1", "T1"}, {b.grdPersonen(1, 1), b.grdPersonen(1, 4)})
            ' Two rows: header plus MA1.
            Assert.Equal(2, b.grdMaschinen.Rows.Count)
            Assert.Equal("MA1", b.grdMaschinen(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub SavedBookingKeepsItsRowsAndTheProductsReason()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.txtVermerk.Text = "Schorfbehandlung"
            b.cmdSave.PerformClick()
            ' The window title reports the successful save.
            Assert.Equal("Buchungen - Speichern erfolgreich abgeschlossen", b.Text)
            ' Stored: type 2, method and weather as text, person and machine each with a leading
            ' space, device code VG1 from the machine's Verbandcode, and P1 as user.
            Assert.Equal("2|Sprühgerät|sonnig| Gruber Sepp| Sprüher|VG1|P1|Schorfbehandlung", TestRun.Scalar("SELECT BuchungsartCode || '|' || Ausbringung || '|' || Witterung || '|' || Person || '|' || Maschine || '|' || Geraetecode || '|' || AnwenderCode || '|' || Vermerk FROM Buchung WHERE Buchungsnr = 1 AND Wirtschaftsjahr = 2026"))
            ' printf('%g') drops trailing zeros of stored doubles, so 8 hl compares as "8".
            Assert.Equal("WA1 8", TestRun.Scalar("SELECT WiesenabschnittCode || ' ' || printf('%g', hl) FROM BuchungWiesenabschnitte WHERE Buchungsnr = 1"))
            Assert.Equal("P1 2", TestRun.Scalar("SELECT Personencode || ' ' || printf('%g', Stunden) FROM BuchungPersonen WHERE Buchungsnr = 1"))
            Assert.Equal("MA1 2", TestRun.Scalar("SELECT Maschinencode || ' ' || printf('%g', Stunden) FROM BuchungMaschinen WHERE Buchungsnr = 1"))
            ' The product row keeps 0.4 kg (0.05 × 8 hl) and the reason text, so no prompt for a
            ' reason appears.
            Assert.Equal("M1 kg 0.4 Schorf", TestRun.Scalar("SELECT Mittelcode || ' ' || Einheit || ' ' || printf('%g', round(Menge, 3)) || ' ' || EinsatzgrundCode FROM BuchungMittel WHERE Buchungsnr = 1"))
            Assert.False(d.Seen.Any(Function(s) s.StartsWith("Einsatzgrund eintragen")))
            ' cmdFind reloads the stored booking; the reason shows in column 10 of the product
            ' grid.
            b.cmdFind.PerformClick()
            Assert.Equal({"WA1", "P1", "MA1", "M1", "Schorf"}, {b.grdWiesen(1, 1), b.grdPersonen(1, 1), b.grdMaschinen(1, 1), b.grdMittel(1, 1), b.grdMittel(1, 10)})
        End Using
    End Sub

    <Fact>
    Public Sub SaveIsRefusedWithoutABookingType()
        Stammdaten()
        ' Without a default type a new booking starts with none.
        conn.Execute("UPDATE Einstellungen SET buchungsartcode = NULL")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            b.cmdSave.PerformClick()
            ' The save is refused with a message and nothing is stored.
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Buchungsart auswählen"))
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM Buchung")))
            ' Saved on the question before the next booking, refused again: the booking stays.
            b.txtVermerk.Text = "Mulchen"
            b.cmdNew.PerformClick()
            Assert.Equal("Mulchen", b.txtVermerk.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveStopsAtASectionEnteredTwiceBeforeThePersonsAreStored()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            ' WA1 once more adds a second row for the same section.
            b.SetWiesen("WA1" & vbLf, 0, 8, "8" & vbLf)
            b.cmdSave.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Doppelte Wiesenabschnitte in Buchung"))
            ' Both section rows are written before the duplicate is found, and the save stops
            ' before the persons: no BuchungPersonen row exists.
            Assert.Equal(2L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM BuchungWiesenabschnitte")))
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM BuchungPersonen")))
        End Using
    End Sub

    <Fact>
    Public Sub SaveWarnsOfAnOverdoseAndOfAHarvestWithinThePreHarvestInterval()
        Stammdaten()
        ' Pre-harvest interval 30 days and max dose 0.1 per ha; the harvest begins five days from
        ' now.
        conn.Execute("UPDATE Mittel SET Karenzzeit = 30, MaxDosis = 0.1")
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende, Erntebeginn) VALUES ('BE1', 2026, 'WA1', '01.04.2026', '20.04.2026', '" & Format(Now.Date.AddDays(5), "dd.MM.yyyy") & "')")
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.cmdSave.PerformClick()
            ' The dose per hectare, 0.4 kg / 0.5 ha = 0,80, exceeds 0.1; the section is named by
            ' meadow, variety and planting year.
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Überschreitung Maximaldosis:") And s.Contains("Delan: Oberfeld Gala 2015 - Menge/Ha: 0,80"))
            ' A treatment today with harvest in five days falls inside the 30-day interval.
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Karenzzeitüberschreitung:") And s.Contains("Mittel Delan"))
            ' The interval check must run without its error message.
            Assert.DoesNotContain(d.Seen, Function(s) s.StartsWith("Fehler Karenzzeitüberprüfung"))
        End Using
    End Sub

    <Fact>
    Public Sub ATypedProductFillsItsRowAndATypedQuantityGivesItsDoses()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            b.SetWiesen("WA1" & vbLf, 0, 8, "8" & vbLf)
            ' The product name fills per-hl dose 0.05 (column 3), per-ha 0.8 (column 4), the unit
            ' and the total 0.4 (column 7) from 8 hl on 0.5 ha.
            TypeCell(b.grdMittel, 1, 1, "Delan")
            Assert.Equal({0.05, 0.8, 0.4}, {Math.Round(CDbl(b.grdMittel(1, 3)), 3), Math.Round(CDbl(b.grdMittel(1, 4)), 3), Math.Round(CDbl(b.grdMittel(1, 7)), 3)})
            Assert.Equal("kg", b.grdMittel(1, 5))
            ' A typed total works back: 1.6 / 8 hl = 0.2 per hl and 1.6 / 0.5 ha = 3.2 per ha; the
            ' comma is the decimal separator the tests run with.
            TypeCell(b.grdMittel, 1, 7, "1,6")
            Assert.Equal({0.2, 3.2}, {Math.Round(CDbl(b.grdMittel(1, 3)), 3), Math.Round(CDbl(b.grdMittel(1, 4)), 3)})
        End Using
    End Sub

    <Fact>
    Public Sub ATypedPriceGivesTheLineCostAndSumOfAProductAndOfAMachine()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            ' Quantity 5 × price 12 = 60 in column 8; the machine's price 40 × its 2 hours = 80 in
            ' column 4.
            TypeCell(b.grdMittel, 1, 7, "5")
            TypeCell(b.grdMittel, 1, 2, "12")
            TypeCell(b.grdMaschinen, 1, 2, "40")
            Assert.Equal({60.0, 80.0}, {CDbl(b.grdMittel(1, 8)), CDbl(b.grdMaschinen(1, 4))})
            Assert.Equal("60,00 80,00", b.lblsummittelnr.Text & " " & b.lblsummaschinennr.Text)
            b.cmdSave.PerformClick()
            ' The line cost is stored with the save.
            Assert.Equal(60.0, CDbl(TestRun.Scalar("SELECT Kosten FROM BuchungMittel")))
        End Using
    End Sub

    <Fact>
    Public Sub TheDeletePictureRemovesAProductRowWithItsReasons()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            ' A second M1 row without a reason is added below the first.
            b.SetMittel("M1" & vbLf, 1, "")
            ' Column 12 is the delete picture: after confirming, row 1 goes with its reason G1,
            ' the second M1 row moves up, and the reason table is emptied at once.
            ClickCell(b.grdMittel, 1, 12)
            Assert.Contains("Löschen...: Wollen Sie die Zeile wirklich löschen?", d.Seen)
            Assert.Equal(2, b.grdMittel.Rows.Count)
            Assert.Equal("M1", b.grdMittel(1, 1))
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM BuchungMittelEinsatzgrund")))
            ' Column 7 deletes the section; with none left the total hl falls to 0,00.
            ClickCell(b.grdWiesen, 1, 7)
            Assert.Equal(1, b.grdWiesen.Rows.Count)
            Assert.Equal("0,00", b.lblGesamthl.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheBookingWithAllItsRows()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.cmdSave.PerformClick()
            b.cmdFind.PerformClick()
            b.cmdDelBuchung.PerformClick()
            ' The confirmation names number and year of the booking.
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Löschen...: Wollen Sie die Buchung Nr. 1/2026 wirklich löschen?"))
            ' All six tables must be empty; the result list keeps only its header.
            For Each t As String In {"Buchung", "BuchungWiesenabschnitte", "BuchungPersonen", "BuchungMaschinen", "BuchungMittel", "BuchungMittelEinsatzgrund"}
                Assert.Equal(t & " 0", t & " " & TestRun.Scalar("SELECT COUNT(*) FROM " & t))
            Next
            Assert.Equal(1, b.grdResults.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteFromTheListsMenuLeavesNoReasonsForTheNextBookingOfThatNumber()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.cmdSave.PerformClick()
            b.cmdFind.PerformClick()
            ' The list's context menu deletes the loaded booking.
            b.contIndexDel.PerformClick()
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM Buchung")))
            ' The new booking reuses number 1; typing the product must not pick up a reason left
            ' from the deleted booking 1.
            b.cmdNew.PerformClick()
            TypeCell(b.grdMittel, 1, 1, "Delan")
            Assert.Equal("1", b.txtBuchungsNr.Text)
            Assert.Equal("", b.grdMittel(1, 10))
        End Using
    End Sub

#End Region

#Region "Suchen und Filter"

    <Fact>
    Public Sub FindListsTheBookingsOfTheChosenPersonAndNamesTheFilter()
        Stammdaten()
        Buchung(1, "2", Now.Date.AddDays(-2), "WA1")
        Buchung(2, "2", Now.Date.AddDays(-1), "WA2")
        ' Only booking 1 has person P1.
        conn.Execute("INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode, Zeile) VALUES ('BP1', 1, 2026, 'P1', 1)")
        Using d As New Dialogs, b As frmBuchungen = Open()
            ' The list runs newest first: booking 2 of yesterday before booking 1.
            Assert.Equal("2,1", Liste(b))
            b.cboFilterPerson.SelectedIndex = 1
            b.cmdFind.PerformClick()
            Assert.Equal("1", Liste(b))
            Assert.Equal("Buchungen - Filterung nach: Gruber Sepp", b.Text)
            b.txtVermerk.Text = "geändert"
            ' Reloading the booking drops the edited note and shows the stored "Vermerk 1".
            b.BuchungaktualisierenToolStripMenuItem1.PerformClick()
            Assert.Equal("Vermerk 1", b.txtVermerk.Text)
            ' After resetting the filter, refreshing sorted by date lists both bookings again.
            b.FilterZurücksetzenToolStripMenuItem1.PerformClick()
            b.BuchunslisteAktualisierenSortDatToolStripMenuItem.PerformClick()
            Assert.Equal("2,1", Liste(b))
        End Using
    End Sub

    <Fact>
    Public Sub AChangedBookingIsSavedWhenAnotherIsChosenOrKeptOnCancel()
        Stammdaten()
        Buchung(1, "3", Now.Date.AddDays(-2), "WA1")
        Buchung(2, "3", Now.Date.AddDays(-1), "WA2")
        Using d As New Dialogs, b As frmBuchungen = Open()
            ' The newest booking, 2, is loaded at start.
            Assert.Equal("2", b.txtBuchungsNr.Text)
            b.txtVermerk.Text = "Mulchen"
            ' Cancel on the save question keeps booking 2 open with its change.
            d.Answer = DialogResult.Cancel
            ClickCell(b.grdResults, 2, 1)
            Assert.Equal("2", b.txtBuchungsNr.Text)
            ' Yes saves the note into booking 2 and then loads booking 1; the question was asked
            ' both times.
            d.Answer = DialogResult.Yes
            ClickCell(b.grdResults, 2, 1)
            Assert.Equal("1", b.txtBuchungsNr.Text)
            Assert.Equal("Mulchen", TestRun.Scalar("SELECT Vermerk FROM Buchung WHERE Buchungsnr = 2"))
            Assert.Equal(2, d.Seen.FindAll(Function(s) s = "Speichern....: Wollen Sie die Änderungen speichern?").Count)
        End Using
    End Sub

    <Fact>
    Public Sub FilterMenuListsTheBookingsOfAnActiveSubstanceAMeadowAReasonAndAnApplicationMethodAndAllForTheAllEntries()
        Stammdaten()
        ' M1 holds substance WS1 of group WG1, M2 holds WS2 of WG2; booking 1 uses M1 with reason
        ' G1, booking 2 uses M2 and method A2.
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, WirkstoffgruppeCode) VALUES ('WS1', 'Dithianon', 'WG1')")
        conn.Execute("INSERT INTO Wirkstoffgruppe (Code, Bezeichnung) VALUES ('WG1', 'Chinone')")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr) VALUES ('MW1', 'M1', 'WS1')")
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, WirkstoffgruppeCode) VALUES ('WS2', 'Penconazol', 'WG2')")
        conn.Execute("INSERT INTO Wirkstoffgruppe (Code, Bezeichnung) VALUES ('WG2', 'Triazole')")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart) VALUES ('M2', 'Topas', -1, '1')")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr) VALUES ('MW2', 'M2', 'WS2')")
        conn.Execute("INSERT INTO dwlAusbringung (Code, Bezeichnung) VALUES ('A2', 'Handspritze')")
        Buchung(1, "2", Now.Date.AddDays(-2), "WA1", "M1")
        Buchung(2, "2", Now.Date.AddDays(-1), "WA2", "M2")
        conn.Execute("UPDATE Buchung SET Ausbringungcode = 'A2' WHERE Buchungsnr = 2")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode, Einsatzgrund) VALUES ('BG1', 1, 2026, 'M1', 'G1', 'Schorf')")
        Using d As New Dialogs, b As frmBuchungen = Open()
            ' Each combo's index 0 is the entry for all bookings, as the last three filters show
            ' by listing "2,1" again.
            b.tscbowirkstoffe.SelectedIndex = 1
            b.NachWirkstoffeFilToolStripMenuItem.PerformClick()
            Assert.Equal("1", Liste(b))
            b.tscbowirkstoffgruppen.SelectedIndex = 1
            b.BuchungenNachWirkstoffgruppenFilternToolStripMenuItem.PerformClick()
            Assert.Equal("1", Liste(b))
            ' Index 2 of the meadow list is the second meadow, on which booking 2 lies.
            b.tscbowiesen.SelectedIndex = 2
            b.BuchungnachWiesenfiltern.PerformClick()
            Assert.Equal("Unterfeld 2", b.tscbowiesen.Text & " " & Liste(b))
            b.tscboeinsatzgrund.SelectedIndex = 1
            b.Buchungenancheinsatzgruendenfiltern.PerformClick()
            Assert.Equal("1", Liste(b))
            b.tscboAusbringungsmethode.SelectedIndex = 1
            b.BuchungenNachAusbringungsmethodeFilternToolStripMenuItem.PerformClick()
            Assert.Equal("Handspritze 2", b.tscboAusbringungsmethode.Text & " " & Liste(b))
            ' The count follows the last filter: one booking.
            Assert.Equal("1 Buchungen vorhanden", b.lblGesamtSuche.Text)
            b.tscboAusbringungsmethode.SelectedIndex = 0
            b.BuchungenNachAusbringungsmethodeFilternToolStripMenuItem.PerformClick()
            Assert.Equal("2,1", Liste(b))
            b.tscbowirkstoffgruppen.SelectedIndex = 0
            b.BuchungenNachWirkstoffgruppenFilternToolStripMenuItem.PerformClick()
            Assert.Equal("2,1", Liste(b))
            b.tscbowirkstoffe.SelectedIndex = 0
            b.NachWirkstoffeFilToolStripMenuItem.PerformClick()
            Assert.Equal("2,1", Liste(b))
        End Using
    End Sub

    ''' <summary>
    ''' Booking 1 is sound; booking 2 has each fault a quick filter looks for, booking 3 is a
    ''' dispenser booking without machines. Each filter lists only the bookings with its fault.
    ''' </summary>
    <Fact>
    Public Sub EachQuickFilterListsOnlyTheBookingsWithItsFault()
        Stammdaten()
        ' M2 is bee-dangerous, MA2 and MA3 are extra machines, and WA2 becomes inactive.
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Bienengefahr) VALUES ('M2', 'Bienex', -1, '1', -1)")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('MA2', 'Traktor', -1)")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('MA3', 'Mulcher', -1)")
        conn.Execute("UPDATE Wiesenabschnitte SET Aktiv = 0 WHERE Code = 'WA2'")
        Buchung(1, "2", Now.Date.AddDays(-1), "WA1", "M1")
        Buchung(2, "2", Now.Date.AddDays(-2))
        ' Booking 3 of type 8 is the dispenser booking and gets no machine.
        Buchung(3, "8", Now.Date.AddDays(-3))
        ' Booking 2 gets concentration 2, WA2 twice with no herbicide area and once with area 0,
        ' M2 with quantity 0 and an empty reason, two reasons for M2, and three machines.
        For Each s As String In {
            "INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode, Einsatzgrund) VALUES ('BG1', 1, 2026, 'M1', 'G1', 'Schorf')",
            "INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('BK1', 1, 2026, 'MA1')",
            "UPDATE Buchung SET Konzentration = 2 WHERE Buchungsnr = 2",
            "INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, Herbizidflaeche, hl) VALUES ('X1', 2, 2026, 'WA2', 0, 0, 0)",
            "INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, Herbizidflaeche, hl) VALUES ('X2', 2, 2026, 'WA2', 2500, 0, 0)",
            "INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Menge, EinsatzgrundCode) VALUES ('X3', 2, 2026, 'M2', 0, '')",
            "INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode, Einsatzgrund) VALUES ('X4', 2, 2026, 'M2', 'G1', 'Schorf')",
            "INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode, Einsatzgrund) VALUES ('X5', 2, 2026, 'M2', 'G2', 'Mehltau')",
            "INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('X6', 2, 2026, 'MA1')",
            "INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('X7', 2, 2026, 'MA2')",
            "INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('X8', 2, 2026, 'MA3')"}
            conn.Execute(s)
        Next
        Using d As New Dialogs, b As frmBuchungen = Open()
            Dim ergebnis As New List(Of String)
            ' The items are clicked in order and each list recorded; booking 3 returning in later
            ' items shows each filter runs over all bookings, not over the previous result.
            For Each m As ToolStripMenuItem In {b.NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem, b.MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem,
                    b.NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem, b.MehrAls2MaschinenProGAPBuchungToolStripMenuItem, b.KeinEinsatzgrundInBuchungToolStripMenuItem,
                    b.KeineFlaecheToolStripMenuItem, b.DoppelteWiesenabschnitteInBuchungToolStripMenuItem, b.BuchungenMitKonzentration1ToolStripMenuItem, b.ToolStripMenuItem5,
                    b.BuchungenMitBienengefährlichenMittelToolStripMenuItem, b.BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem, b.inaktiveWAB,
                    b.KeineGeräteToolStripMenuItem, b.NurDispenserAnzeigenToolStripMenuItem, b.NurBehandlungenAnzeigenToolStripMenuItem, b.AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem}
                m.PerformClick()
                ergebnis.Add(Liste(b))
            Next
            ' The twelve fault filters find booking 2; the no-device and dispenser filters find
            ' booking 3; treatments are 1 and 2; the last item lists all three, newest first.
            Assert.Equal({"2", "2", "2", "2", "2", "2", "2", "2", "2", "2", "2", "2", "3", "3", "1,2", "1,2,3"}, ergebnis.ToArray)
            Assert.Equal("3 Buchungen vorhanden", b.lblGesamtSuche.Text)
            ' After the last filter the first listed booking, 1, is loaded.
            Assert.Equal("1", b.txtBuchungsNr.Text)
        End Using
    End Sub

#End Region

#Region "Standards, Vorlagen, Neuberechnung"

    <Fact>
    Public Sub SectionsSavedAsStandardAreLoadedBackAndTheStandardDeleted()
        Stammdaten()
        ' Input answers the name prompt when the standard is saved.
        Using d As New Dialogs With {.Input = "Obstanlage"}, b As frmBuchungen = NeueBuchung()
            b.SetWiesen("WA2" & vbLf, 0, 4, "4" & vbLf)
            ' WA2 with 4 hl joins WA1 before the sections are saved as standard.
            b.SaveStandardWiesen.PerformClick()
            b.DelTableWiesen.PerformClick()
            Assert.Null(b.grdWiesen(1, 1))
            ' Showing the context menu fills its combo of standards; index 1 is the one just
            ' saved.
            b.ctxWiesen.Show(b.grdWiesen, Drawing.Point.Empty)
            b.conCboStandard.SelectedIndex = 1
            b.StandardLadenWiesen.PerformClick()
            ' Column 5 is hl: 8 + 4 = 12,00 in total.
            Assert.Equal("WA1 8|WA2 4", String.Join("|", From r In Enumerable.Range(1, b.grdWiesen.Rows.Count - 1) Select b.grdWiesen(r, 1) & " " & b.grdWiesen(r, 5)))
            Assert.Equal("12,00", b.lblGesamthl.Text)
            ' Deleting the standard empties standardbuchung.
            b.DelStandardWiesen.PerformClick()
            b.ctxWiesen.Close()
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM standardbuchung")))
        End Using
    End Sub

    <Fact>
    Public Sub ProductsSavedAsStandardAreEnteredAgainWithTheirQuantities()
        Stammdaten()
        Using d As New Dialogs With {.Input = "Schorf früh"}, b As frmBuchungen = NeueBuchung()
            ' Products are saved as a standard under the Input name, cleared, and loaded back
            ' through the product context menu.
            b.SaveStandardMittel.PerformClick()
            b.DelTabelMittel.PerformClick()
            b.ctxMittel.Show(b.grdMittel, Drawing.Point.Empty)
            b.conCboMittelStandard.SelectedIndex = 1
            b.LoadStandardMittel.PerformClick()
            b.ctxMittel.Close()
            Assert.Equal("M1", b.grdMittel(1, 1))
            ' The loaded row has the quantity 0.4 of the saved booking.
            Assert.Equal(0.4, Math.Round(CDbl(b.grdMittel(1, 7)), 3))
        End Using
    End Sub

    <Fact>
    Public Sub ClearingTheProductsDeletesTheirReasonsAtOnce()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            Assert.Equal(1L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM BuchungMittelEinsatzgrund")))
            ' Clearing leaves one empty row in the grid and deletes the reason rows in the
            ' database right away, before any save.
            b.DelTabelMittel.PerformClick()
            Assert.Equal(2, b.grdMittel.Rows.Count)
            Assert.Null(b.grdMittel(1, 1))
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM BuchungMittelEinsatzgrund")))
        End Using
    End Sub

    <Fact>
    Public Sub HlPerHectareSetsTheSectionsHlAndRecalculatesTheProductQuantities()
        Stammdaten()
        Using d As New Dialogs With {.Input = "10"}, b As frmBuchungen = NeueBuchung()
            ' Input 10 hl per hectare on WA1's 0.5 ha gives 5 hl; the product total follows: 0.05
            ' × 5 = 0,25.
            b.cmdStandardhlha.PerformClick()
            Assert.Equal(5.0, CDbl(b.grdWiesen(1, 5)))
            Assert.Equal("5,00", b.lblGesamthl.Text)
            Assert.Equal("0,25", CStr(b.grdMittel(1, 7)))
            ' Setting the total and recalculating works back: 0.5 / 5 hl = 0,10 per hl.
            b.grdMittel(1, 7) = 0.5
            b.tsNeuberechnungMenge.PerformClick()
            Assert.Equal("0,10", CStr(b.grdMittel(1, 3)))
        End Using
    End Sub

    <Fact>
    Public Sub TemplateCreatedFromABookingGivesBackItsTypeSectionsPersonsAndMachines()
        Stammdaten()
        Using d As New Dialogs With {.Input = "Spritzung Oberfeld"}, b As frmBuchungen = NeueBuchung()
            ' The template is saved under the Input name; starting a fertilising booking then
            ' clears the sections.
            b.VorlageErstellenToolStripMenuItem.PerformClick()
            b.DüngungToolStripMenuItem.PerformClick()
            Assert.Null(b.grdWiesen(1, 1))
            ' Opening the drop-down fills the template combo; index 1 is the saved template.
            b.BuchungsvorlagenToolStripMenuItem.ShowDropDown()
            b.tconcbobuchungstandard.SelectedIndex = 1
            b.VorlageLadenToolStripMenuItem.PerformClick()
            ' Loading brings back type, rows, WA1's 8 hl and the 2 person hours.
            Assert.Equal("Behandlung", b.cboBuchungsart.Text)
            Assert.Equal({"WA1", "P1", "MA1"}, {b.grdWiesen(1, 1), b.grdPersonen(1, 1), b.grdMaschinen(1, 1)})
            Assert.Equal(8.0, CDbl(b.grdWiesen(1, 5)))
            Assert.Equal(2.0, CDbl(b.grdPersonen(1, 3)))
            ' Templates are kept in standardbuchung, which is empty after the delete.
            b.VorlageLöschenToolStripMenuItem.PerformClick()
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM standardbuchung")))
        End Using
    End Sub

    <Fact>
    Public Sub ANoteTemplateGivesTheBookingItsNote()
        Stammdaten()
        conn.Execute("INSERT INTO BuchungVermerkVorlage (Code, Bezeichnung, Vermerk) VALUES ('V1', 'Regen', 'Nach Regen wiederholen')")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            ' Index 1 is the only note template.
            b.cboVermerk.SelectedIndex = 1
            Assert.Equal("Nach Regen wiederholen", b.txtVermerk.Text)
        End Using
    End Sub

#End Region

#Region "Drucken"

    <Fact>
    Public Sub WorkOrderIsPrintedForTheSavedBookingOnly()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            ' Printing an unsaved booking asks for the save and prints nothing; Report gives ""
            ' for an unprinted layout.
            b.DruckenToolStripMenuItem1.PerformClick()
            Assert.Contains("Buchung speichern: Bitte speichern Sie zuerst die Buchung", d.Seen)
            Assert.Equal("", Report("Arbeitsauftrag"))
            b.cmdSave.PerformClick()
            b.DruckenToolStripMenuItem1.PerformClick()
            Dim s As String = Report("Arbeitsauftrag")
            ' After saving, the work order prints booking 1 with its meadow and product, checked
            ' in the engine's text output.
            Assert.Contains("Table Haupt" & vbLf & "Record 1" & vbLf & "  Field Buchungsnr = 1 (Numeric)", s)
            Assert.Contains("Field Wiesenname = Oberfeld (Text)", s)
            Assert.Contains("Field Bezeichnung = Delan (Text)", s)
        End Using
    End Sub

    <Fact>
    Public Sub PlanningIsPrintedAndItsLayoutDesigned()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.cmdSave.PerformClick()
            ' The small work order opens in preview mode with its title.
            b.ArbeitsauftragKleinDruckenToolStripMenuItem.PerformClick()
            Assert.Contains("Mode Preview" & vbLf & "Title Arbeitsauftrag" & vbLf & "Page 1" & vbLf & "Table Haupt", Report("Arbeitsauftragklein"))
            ' The designer hides the design buttons ("D."), and no code shows them.
            b.cmdDesignklein.Visible = True
            b.cmdDesignklein.PerformClick()
            Assert.Contains("Mode Design", Report("Arbeitsauftragklein"))
            Assert.Contains("Table Wiesenabschnitte", Report("Arbeitsauftragklein"))
        End Using
    End Sub

    <Fact>
    Public Sub PlantProtectionInstructionIsPrintedOnTheVogAndGarvivoLayoutsAndDesigned()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.cmdSave.PerformClick()
            ' The two print items together produce both instruction layouts, each with the single
            ' record.
            b.ToolStripMenuItem6.PerformClick()
            b.PflanzenschutzanweisungDruckenToolStripMenuItem.PerformClick()
            For Each s As String In {Report("Pflanweisung_VOG"), Report("Pflanweisung_GARVIVO")}
                Assert.Contains("Field Wiesenname = Oberfeld (Text)", s)
                Assert.Contains("Field Bezeichnung = Delan (Text)", s)
                Assert.Contains("End 1 page(s), 1 record(s)", s)
            Next
            b.cmddesignpflvip.Visible = True
            ' The visible design button opens one of the layouts in design mode.
            b.cmddesignpflvip.PerformClick()
            Assert.Contains("Mode Design", Report("Pflanweisung_GARVIVO"))
        End Using
    End Sub

    <Fact>
    Public Sub PlantProtectionInstructionOfABookingOfAnotherYearPrintsThatBooking()
        Stammdaten()
        Buchung(1, "2", Now.Date, "WA2", "M1")
        ' Booking number 1 exists twice: in the test year with WA2, in the year before with WA1.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Konzentration, Ausbringungcode, Gap) VALUES ('A1', 1, 2025, '2025-06-01 00:00:00', '2', 1, 'A1', 0)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, Herbizidflaeche, hl, Zeile) VALUES ('AW1', 1, 2025, 'WA1', 5000, 1000, 8, 1)")
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Menge, Menge_hl, Einheit, Zeile) VALUES ('AM1', 1, 2025, 'M1', 0.4, 0.05, 'kg', 1)")
        Using d As New Dialogs, b As frmBuchungen = Open()
            ' Printing after loading the earlier booking shows WA1's meadow, so the loaded
            ' booking's year is used.
            b.LoadBuchung(1, 2025)
            b.ToolStripMenuItem6.PerformClick()
            Assert.Contains("Field Wiesenname = Oberfeld (Text)", Report("Pflanweisung_VOG"))
        End Using
    End Sub

    <Fact>
    Public Sub BookingListPrintsTheListedBookingsWithTheirFieldsOnly()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.txtVermerk.Text = "Schorf"
            b.cmdSave.PerformClick()
            b.DruckenToolStripMenuItem1.PerformClick()
            b.cmdFind.PerformClick()
            b.AuflistungBuchungenAusdruckenToolStripMenuItem.PerformClick()
            Dim s As String = Report("AuflistungBuchungen")
            ' The list prints the listed booking with exactly these five text fields, the type as
            ' its short letter, and one record.
            Assert.Contains("Table Buchungen" & vbLf & "Record 1" & vbLf & "  Field Buchungsnr = 1 (Text)" & vbLf & "  Field Buchungsdatum = " & Format(Now.Date, "dd.MM.yyyy") & " 00:00:00 (Text)" & vbLf &
                            "  Field Buchungsart = B (Text)" & vbLf & "  Field Wirtschaftsjahr = 2026 (Text)" & vbLf & "  Field Vermerk = Schorf (Text)" & vbLf & "End 1 page(s), 1 record(s)", s)
        End Using
    End Sub

#End Region

#Region "Kontrollen"

    ''' <summary>Booking 1 (treatment) and 2 (herbicide) each put 0,8 of Delan per hectare on WA1.</summary>
    Private Function Kontrollbuchungen() As frmBuchungen
        ' Types 2 and 6 both put 0.4 kg of M1 on 0.5 ha: 0.8 per ha each.
        Buchung(1, "2", Now.Date.AddDays(-2), "WA1", "M1")
        Buchung(2, "6", Now.Date.AddDays(-1), "WA1", "M1")
        Return Open()
    End Function

    <Fact>
    Public Sub MaxDoseChecksPrintTheOverdosedSections()
        Stammdaten()
        ' Both limits of 0.5 are below 0.8.
        conn.Execute("UPDATE Mittel SET MaxDosis = 0.5, MaxDosisProAnw = 0.5")
        Using d As New Dialogs, b As frmBuchungen = Kontrollbuchungen()
            ' The Options item itself runs a max-dose check, as its all-clear after the limit is
            ' raised shows.
            b.OptionenToolStripMenuItem.PerformClick()
            b.MaxDosisHerbizdHaToolStripMenuItem.PerformClick()
            b.MaxDosisPflProAnwendungToolStripMenuItem.PerformClick()
            For Each s As String In {"maxdosiskontrolle", "maxdosiskontrolleanwendung", "maxdosiskontrolleherbizid"}
                Assert.Contains("Field Handelsname = Delan (Text)", Report(s))
                ' Referenz is the 0.8 per ha that broke the limit.
                Assert.Contains("Field Referenz = 0.8 (Numeric)", Report(s))
            Next
            ' Booking 2 is listed in the per-application report.
            Assert.Contains("Field Buchungsnr = 2 (Numeric)", Report("maxdosiskontrolleanwendung"))
            ' With a max dose of 1 above 0.8 the check reports no overruns.
            conn.Execute("UPDATE Mittel SET MaxDosis = 1")
            b.OptionenToolStripMenuItem.PerformClick()
            Assert.Contains("Kontrolle Maximaldosierung: Keine Überschreitungen der Maximaldosis bei den Behandlungen vorhanden !" & vbCrLf, d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub MaxDoseOfActiveSubstancePerHectareAndOfProductPerHlArePrinted()
        Stammdaten()
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, MaxDosis) VALUES ('WS1', 'Dithianon', 0.3)")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr, Bezeichnung, Menge_Einheit) VALUES ('MW1', 'M1', 'WS1', 'Dithianon', 700)")
        conn.Execute("UPDATE Mittel SET MaxDosisProAnwBruehe = 0.01")
        Using d As New Dialogs, b As frmBuchungen = Kontrollbuchungen()
            b.MaxDosisWirkstoffeHaToolStripMenuItem.PerformClick()
            Assert.Contains("Field Wirkstoff = Dithianon (Text)", Report("maxdosiskontrollewirkstoff"))
            ' 1.12 equals two applications × 0.8 per ha × 700, divided by 1000, above the
            ' substance limit 0.3.
            Assert.Contains("Field Wirkreferenz = 1.12 (Numeric)", Report("maxdosiskontrollewirkstoff"))
            ' Each booking's 0.05 per hl exceeds the limit 0.01, and booking 2 is listed.
            b.MaxDosisMittelhlToolStripMenuItem.PerformClick()
            Assert.Contains("Field Handelsname = Delan (Text)", Report("maxdosiskontrollemittelbruehe"))
            Assert.Contains("Field Buchungsnr = 2 (Numeric)", Report("maxdosiskontrollemittelbruehe"))
        End Using
    End Sub

    <Fact>
    Public Sub MaxDoseChecksRunWithoutALoadedBooking()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = Open()
            ' Nothing loaded and nothing stored: both checks only report no overruns.
            b.MaxDosisWirkstoffeHaToolStripMenuItem.PerformClick()
            b.MaxDosisMittelhlToolStripMenuItem.PerformClick()
            Assert.Contains("Kontrolle Wirkstoffmaximaldosierung/Ha: Keine Überschreitungen der Wirkstoffmaximaldosis/Ha vorhanden !", d.Seen)
            Assert.Contains("Kontrolle Maximaldosierung Mittel/Hl: Keine Überschreitungen der Mittelmaximaldosis/Hl vorhanden !", d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub PreHarvestIntervalCheckPrintsTheSectionsHarvestedTooEarly()
        Stammdaten()
        conn.Execute("UPDATE Mittel SET Karenzzeit = 30")
        ' Harvest in five days, interval 30 days, KeineErnte 0.
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende, Erntebeginn, KeineErnte) VALUES ('BE1', 2026, 'WA1', '01.04.2026', '20.04.2026', '" & Format(Now.Date.AddDays(5), "dd.MM.yyyy") & "', 0)")
        Using d As New Dialogs, b As frmBuchungen = Kontrollbuchungen()
            b.KarenzzeitenToolStripMenuItem.PerformClick()
            Assert.Contains("Field Wiesenname = Oberfeld (Text)", Report("karenzzeitkontrolle"))
            ' Both bookings fall within the interval: two records.
            Assert.Contains("End 1 page(s), 2 record(s)", Report("karenzzeitkontrolle"))
        End Using
    End Sub

    <Fact>
    Public Sub ApprovalCheckPrintsProductsUsedAfterTheirApprovalAndItsLayoutIsDesigned()
        Stammdaten()
        conn.Execute("UPDATE Mittel SET zugelassenbis = '2020-06-30 00:00:00', Zulassungsstatus = '9'")
        Using d As New Dialogs, b As frmBuchungen = Kontrollbuchungen()
            ' With Gap 0 on the bookings the check reports every product approved although the
            ' approval has ended; only after Gap -1 is M1 listed.
            b.ZugelasseneMittelToolStripMenuItem.PerformClick()
            Assert.Contains("Mittelzulassung: Alle verwendeten Produkte sind zugelassen !", d.Seen)
            conn.Execute("UPDATE Buchung SET Gap = -1")
            b.ZugelasseneMittelToolStripMenuItem.PerformClick()
            Assert.Contains("Field Bezeichnung = Delan (Text)", Report("mittelzulassungskontrolle"))
            Assert.Contains("Mode Preview", Report("mittelzulassungskontrolle"))
            b.TestToolStripMenuItem.PerformClick()
            Assert.Contains("Mode Design", Report("mittelzulassungskontrolle"))
        End Using
    End Sub

    <Fact>
    Public Sub UseFrequencyCheckPrintsProductsUsedMoreOftenThanAllowed()
        Stammdaten()
        ' One use allowed and two bookings, so Einsatz is 2.
        conn.Execute("UPDATE Mittel SET maxbehandlung = 1")
        Using d As New Dialogs, b As frmBuchungen = Kontrollbuchungen()
            b.MitteleinsatzhäufigkeitToolStripMenuItem.PerformClick()
            Assert.Contains("Field Einsatz = 2 (Numeric)", Report("wirkstoffkontrolle"))
        End Using
    End Sub

    <Fact>
    Public Sub NutrientCheckPrintsTheNitrogenOfTheFertilisings()
        Stammdaten()
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Einheitnr) VALUES ('D1', 'Kalkammonsalpeter', -1, '6', 'E1')")
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr, Bezeichnung, Kontrollelement, Menge_Einheit) VALUES ('MN1', 'D1', 'Stickstoff', 'N', 27)")
        Buchung(1, "5", Now.Date.AddDays(-1), "WA1", "D1")
        ' GesamtFlaeche 5000 m² is 0.5 ha, and the product quantity becomes 100.
        conn.Execute("UPDATE Buchung SET GesamtFlaeche = 5000")
        conn.Execute("UPDATE BuchungMittel SET Menge = 100")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.NährstoffmengeToolStripMenuItem.PerformClick()
            Assert.Contains("Field Bezeichnung = Kalkammonsalpeter (Text)", Report("SpritzheftDuengerKontrolle"))
            ' 100 × 27 / 100 = 27 of nitrogen, over 0.5 ha = 54 per ha.
            Assert.Contains("Field Menge_Ha = 54 (Numeric)", Report("SpritzheftDuengerKontrolle"))
        End Using
    End Sub

    <Fact>
    Public Sub ReasonAndSubstanceGroupChecksNameTheirOverruns()
        Stammdaten()
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, WirkstoffgruppeCode) VALUES ('WS1', 'Dithianon', 'WG1')")
        ' Group WG1 allows one use, and both bookings use M1 on WA1.
        conn.Execute("INSERT INTO Wirkstoffgruppe (Code, Bezeichnung, Einsatzbeschr) VALUES ('WG1', 'Chinone', 1)")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr) VALUES ('MW1', 'M1', 'WS1')")
        ' Reason G1 is recorded on booking 1 for M1, which the message below reports as not
        ' assigned to M1.
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode, Einsatzgrund) VALUES ('BG1', 1, 2026, 'M1', 'G1', 'Schorf')")
        Using d As New Dialogs, b As frmBuchungen = Kontrollbuchungen()
            b.KontrolleEinsatzgrundToolStripMenuItem.PerformClick()
            b.WirkstoffgruppeToolStripMenuItem.PerformClick()
            ' Exactly these two messages in this order: the reason check, then the group check
            ' with 2 uses against 1.
            Assert.Equal({"Wirkung: Buchung 1/2026: Der Einsatzgrund Schorf ist laut SBR nicht dem Produkt Delan zugewiesen" & vbCrLf,
                          "Überschreitung Einsatzhäufigkeit von Wirkstoffengruppen:  Überschreitung Chinone: Oberfeld Gala 2015 - Einsätze: 2 - max. zulässige Einsätze: 1" & vbCrLf}, d.Seen.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub SubstanceCheckNamesASubstanceUsedTooOftenThenGivesTheAllClearOfThePeriodChecks()
        Stammdaten()
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, maxbehandlung) VALUES ('WS1', 'Dithianon', 1)")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr) VALUES ('MW1', 'M1', 'WS1')")
        Using d As New Dialogs, b As frmBuchungen = Kontrollbuchungen()
            ' First comes the overrun with 2 uses against 1, then the all-clear of the period
            ' checks, the last message.
            b.WirkstoffeinsatzhäufigkeitToolStripMenuItem.PerformClick()
            Assert.Equal("Überschreitung Einsatzhäufigkeit von Wirkstoffen/Mittel:  Überschreitung Dithianon: Oberfeld Gala 2015 - Einsätze: 2 - max. zulässige Einsätze: 1" & vbCrLf, d.Seen.First)
            Assert.Contains("Zeiträume Wirkstoffe: Alle Wirkstoffe in zulässigen Zeiträumen eingesetzt !", d.Seen)
            Assert.Equal("Zeitraumprobleme (Bienenwanderung, Vorblüte, Blüte, Nachblüte): Keine Zeitraumprobleme bei den Wirkstoffen vorhanden !", d.Seen.Last)
        End Using
    End Sub

    <Fact>
    Public Sub SubstanceCheckNamesAnOverrunOfTheVarietysOwnLimit()
        Stammdaten()
        conn.Execute("UPDATE Sorten SET VerbandCode = 'SV1'")
        ' The substance's own maxbehandlung is 0, yet the message gives 1 allowed use, the limit
        ' restricting it for the variety's association code SV1.
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, maxbehandlung) VALUES ('WS1', 'Dithianon', 0)")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr) VALUES ('MW1', 'M1', 'WS1')")
        conn.Execute("INSERT INTO dwlWirkstoffe (Code, Bezeichnung) VALUES ('WS1', 'Dithianon')")
        conn.Execute("INSERT INTO dwlEinschraenkungWirkstoffe (Code, SorteCode, MaxbehandlungproJahr) VALUES ('WS1', 'SV1', 1)")
        Using d As New Dialogs, b As frmBuchungen = Kontrollbuchungen()
            b.WirkstoffeinsatzhäufigkeitToolStripMenuItem.PerformClick()
            Assert.Equal("Überschreitung Einsatzhäufigkeit von Wirkstoffen/Mittel:  Überschreitung Dithianon: Oberfeld Gala 2015 - Einsätze: 2 - max. zulässige Einsätze: 1" & vbCrLf, d.Seen.First)
        End Using
    End Sub

    <Fact>
    Public Sub NitrogenCheckNamesASectionFertilisedAgainWithinThreeWeeks()
        Stammdaten()
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart) VALUES ('D1', 'Kalkammonsalpeter', -1, '6')")
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr, Kontrollelement, Menge_Einheit) VALUES ('MN1', 'D1', 'N', 27)")
        ' Two fertilisings of WA1 ten days apart, closer than three weeks; both get Gap -1.
        Buchung(1, "5", Now.Date.AddDays(-15), "WA1", "D1")
        Buchung(2, "5", Now.Date.AddDays(-5), "WA1", "D1")
        conn.Execute("UPDATE Buchung SET Gap = -1")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.StickstoffeinsatzToolStripMenuItem.PerformClick()
            ' Exactly one message, naming both dates.
            Assert.Equal({"3 Wochenabstand für Stickstoffgabe nicht eingehalten:  Oberfeld Gala 2015 - 3 Wochenabstand nicht eingehalten: " & Now.Date.AddDays(-15) & " - " & Now.Date.AddDays(-5) & vbCrLf}, d.Seen.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub SavingAGapFertilisingOfMoreThan40KgNitrogenOnThisYearsPlantingWarns()
        Stammdaten()
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Einheitnr) VALUES ('D1', 'Kalkammonsalpeter', -1, '6', 'E1')")
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr, Kontrollelement, Menge_Einheit) VALUES ('MN1', 'D1', 'N', 27)")
        ' Planting year now makes WA1 a planting of this year.
        conn.Execute("UPDATE Wiesenabschnitte SET Pflanzdatum = " & Now.Year)
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.DüngungToolStripMenuItem.PerformClick()
            ' The booking is marked as GAP.
            b.chkGap.Checked = True
            b.SetWiesen("WA1" & vbLf, 0, 8, "8" & vbLf)
            b.SetMittel("D1" & vbLf, 1, "")
            ' 100 × 27 / 100 over 0.5 ha = 54 of nitrogen per ha, above 40.
            TypeCell(b.grdMittel, 1, 7, "100")
            b.cmdSave.PerformClick()
            Assert.Contains("Stickstoffüberschreitung:  Der Wiesenabschnitt Oberfeld Gala " & Now.Year & " - Stickstoffüberschreitung: Dünger Kalkammonsalpeter - Stickstoff/Ha: 54 Kg" & vbCrLf, d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub GapIsSetOnTheTreatmentsOfTheYearOnly()
        Stammdaten()
        Buchung(1, "2", Now.Date.AddDays(-2))
        Buchung(2, "3", Now.Date.AddDays(-1))
        Using d As New Dialogs, b As frmBuchungen = Open()
            ' Only the treatment of type 2 gets Gap -1; booking 2 of type 3 stays 0.
            b.GlobalgapAktivierenToolStripMenuItem.PerformClick()
            Assert.Equal("1:-1|2:0", TestRun.Scalar("SELECT group_concat(Buchungsnr || ':' || Gap, '|') FROM (SELECT * FROM Buchung ORDER BY Buchungsnr)"))
            Assert.Contains("Aktivieren Globalgap: Globalgap bei allen Buchungen aktiviert", d.Seen)
        End Using
    End Sub


    <Fact>
    Public Sub CountIsCreatedForTheSectionsAndReasonsOfTheBooking()
        Stammdaten()
        conn.Execute("UPDATE Einsatzgrund SET VerbandCode = '113'")
        ' P1 becomes the standard user the count requires.
        conn.Execute("UPDATE Personen SET Standard = -1")
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.cmdSave.PerformClick()
            ' The count is made for the saved booking: user P1 with name and the booking's 5000
            ' m², one section row WA1 with line "01", and point rows.
            b.AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem.PerformClick()
            Assert.Contains("Auszählung erstellt: Auszählung wurde erfolgreich erstellt", d.Seen)
            Assert.Equal("P1 Gruber Sepp 5000", TestRun.Scalar("SELECT Anwender || ' ' || Anwendername || ' ' || printf('%g', Gesamtflaeche) FROM Zaehlungen"))
            Assert.Equal("WA1 01", TestRun.Scalar("SELECT WiesenabschnittCode || ' ' || Zeile FROM ZaehlungenWiesenabschnitte"))
            Assert.NotEqual(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM ZaehlungenPunkte")))
        End Using
    End Sub

    <Fact>
    Public Sub CountWithoutAStandardUserLeavesNoSectionRows()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.cmdSave.PerformClick()
            ' Without a standard person the count stops with a message and writes no section rows.
            b.AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem.PerformClick()
            Assert.Contains("Standardanwender: Es gibt keinen Standardanwender ! Bitte zuerst einen Standardanwender definieren !", d.Seen)
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM ZaehlungenWiesenabschnitte")))
        End Using
    End Sub

    ''' <summary>Against the logbook stand-in (started as ServerTests starts it), for a farm of the cooperative.</summary>
    <Fact>
    Public Sub BookingsSinceTheLastSubmissionAreListedForACooperativeFarm()
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(ServerTests).TypeHandle)
        Stammdaten()
        ' The farm joins marketing firm OG67 with its logbook login.
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, Verband) VALUES ('OG67', 'GARVIVO')")
        conn.Execute("UPDATE Betriebe SET Standard = -1, dwlUsername = 'mitglied-67-175', dwlpassword = 'Apfelbaum1', Vermarktungsbetrieb = 'OG67'")
        ' The digital logbook switched on in the settings shows the window's submission buttons.
        conn.Execute("UPDATE Einstellungen SET digitalesspritzheft = -1")
        Using d As New Dialogs, f As New frmGlobalGapDrucken
            f.Show()
            ' ChooseCode picks BT1 in the combo; sending today's inspection date records a
            ' submission of today.
            ChooseCode(f.cboBetrieb, "BT1")
            f.dtkontrolldatum.Value = Now.Date
            f.cmdKontrolldatumSenden.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Abgabe des Betriebsheftes eingetragen: " & Now.Date))
        End Using
        Buchung(1, "2", Now.Date.AddDays(-3))
        Buchung(2, "2", Now.Date)
        Using d As New Dialogs, b As frmBuchungen = Open()
            ' LetzteAbgabe sets the filter start to the last submission, today, so booking 2 of
            ' today is listed and booking 1 of three days ago isn't.
            b.LetzteAbgabe.PerformClick()
            Assert.Equal(Now.Date, b.dtFilterVon.Value.Date)
            Assert.Equal("2", Liste(b))
        End Using
    End Sub

    <Fact>
    Public Sub ImportTakesTheBookingsAndHarvestBeginsOfAnotherDatabase()
        Stammdaten()
        Buchung(7, "2", Now.Date.AddDays(-1), "WA1", "M1")
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Erntebeginn) VALUES ('BE1', 2026, 'WA1', '01.09.2026')")
        ' The booking, its rows and the harvest begin are copied into the import source and then
        ' deleted here.
        Importquelle("Buchung", "BuchungWiesenabschnitte", "BuchungMittel", "BluehErnteBeginn")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.dtFilterVon.Value = Now.Date.AddDays(-10)
            ' PickFile answers the open-file dialog with the copy's path.
            PickFile(b.openfile, Path.Combine(sRun, "c:", "Programme", "Alvara", "Import", "dalnerio.mdb"))
            ' Importing from ten days back lists booking 7 and loads it with section and product.
            b.ImportBuchungenAbgabeDatumVon.PerformClick()
            Assert.Equal("7", Liste(b))
            Assert.Equal("WA1", b.grdWiesen(1, 1))
            Assert.Equal("M1", b.grdMittel(1, 1))
            ' The harvest begin comes back as well.
            Assert.Equal("2026 WA1", TestRun.Scalar("SELECT Wirtschaftsjahr || ' ' || WiesenabschnittCode FROM BluehErnteBeginn"))
        End Using
    End Sub

    <Fact>
    Public Sub ImportingAHarvestBeginWithoutSectionTwiceKeepsOneRow()
        Stammdaten()
        ' The harvest begin has an empty section code.
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Erntebeginn) VALUES ('BE1', 2026, '', '01.09.2026')")
        Importquelle("BluehErnteBeginn")
        Using d As New Dialogs, b As frmBuchungen = Open()
            ' Importing the same source twice must leave one row.
            For i As Integer = 1 To 2
                PickFile(b.openfile, Path.Combine(sRun, "c:", "Programme", "Alvara", "Import", "dalnerio.mdb"))
                b.ImportBuchungenAbgabeDatumVon.PerformClick()
            Next
            Assert.Equal(1L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM BluehErnteBeginn")))
        End Using
    End Sub

    <Fact>
    Public Sub ImportGivesABookingWithoutSprayerNoDeviceCodeOfTheBookingBefore()
        Stammdaten()
        Buchung(1, "2", Now.Date.AddDays(-2))
        Buchung(2, "2", Now.Date.AddDays(-1))
        ' Only booking 1 has a machine.
        conn.Execute("INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('BK1', 1, 2026, 'MA1')")
        Importquelle("Buchung", "BuchungMaschinen")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.dtFilterVon.Value = Now.Date.AddDays(-10)
            PickFile(b.openfile, Path.Combine(sRun, "c:", "Programme", "Alvara", "Import", "dalnerio.mdb"))
            b.ImportBuchungenAbgabeDatumVon.PerformClick()
            ' Booking 1 gets VG1 from MA1; booking 2, without a machine, keeps an empty device
            ' code rather than booking 1's.
            Assert.Equal("1:VG1|2:", TestRun.Scalar("SELECT group_concat(Buchungsnr || ':' || IFNULL(Geraetecode, ''), '|') FROM (SELECT * FROM Buchung ORDER BY Buchungsnr)"))
        End Using
    End Sub

#End Region

#Region "Auswahlfenster"

    <Fact>
    Public Sub ProductsFoundInTheDialogEnterTheBookingWithTheChosenReason()
        Stammdaten()
        ' M2 must not match the search text "Del".
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Einheitnr, Einsatzmenge_hl) VALUES ('M2', 'Captan', -1, '1', 'E1', 0.1)")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            b.SetWiesen("WA1" & vbLf, 0, 8, "8" & vbLf)
            Dim sGefunden As String = ""
            WhenShown(Of frmDiaMittel)(Sub(f)
                                          f.txtSucheMittel.Text = "Del"
                                          f.cmdSucheMittel.PerformClick()
                                          ' The count label is read inside the handler while the
                                          ' dialog is open.
                                          sGefunden = f.lblMittelCount.Text
                                          ' Clicking row 1 marks the found product; reason index 1
                                          ' is G1.
                                          ClickCell(f.grdMittel, 1, 1)
                                          f.cboEinsatz.SelectedIndex = 1
                                          f.cmdSetData.PerformClick()
                                      End Sub)
            b.cmdShowDiaMittelMaterial.PerformClick()
            Assert.Equal("1 Mittel/Dünger vorhanden", sGefunden)
            Assert.Equal({"M1", "Schorf"}, {b.grdMittel(1, 1), b.grdMittel(1, 10)})
            ' 0.05 × 8 hl = 0.4.
            Assert.Equal(0.4, Math.Round(CDbl(b.grdMittel(1, 7)), 3))
        End Using
    End Sub

    ' With the Lager window closed, the dialog counts the stock of the program's year itself.
    <Fact>
    Public Sub TheDialogShowsTheStockOfAProductBoughtThisYearWithTheStoreWindowClosed()
        Stammdaten()
        ' A purchase of 12.5 without farm code; column 7 of the dialog's grid must show it as
        ' stock.
        conn.Execute("INSERT INTO Wareneinkauf (Code, Mittelnr, BetriebsCode, Menge, Lieferscheindatum, Wirtschaftsjahr) VALUES ('WE1', 'M1', '', 12.5, '2026-01-01 00:00:00', 2026)")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            Dim dBestand As Double
            WhenShown(Of frmDiaMittel)(Sub(f)
                                          dBestand = CDbl(f.grdMittel(1, 7))
                                          f.Close()
                                      End Sub)
            b.cmdShowDiaMittelMaterial.PerformClick()
            Assert.Equal(12.5, dBestand)
        End Using
    End Sub

    <Fact>
    Public Sub AProductMarkedInTheDialogStaysMarkedAtTheTopWhenALetterIsTyped()
        Stammdaten()
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Einheitnr, Einsatzmenge_hl) VALUES ('M2', 'Score', -1, '1', 'E1', 0.1)")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Einheitnr, Einsatzmenge_hl) VALUES ('M3', 'Captan', -1, '1', 'E1', 0.1)")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            Dim sListe As String = ""
            WhenShown(Of frmDiaMittel)(Sub(f)
                                          ' M2's row is selected and marked with Space; after
                                          ' typing C the marked M2 still heads the list, M3
                                          ' following.
                                          f.grdMittel.Select(f.grdMittel.FindRow("Score", 1, 1, False, True, False), 1)
                                          Raise(f.grdMittel, "OnKeyDown", New KeyEventArgs(Keys.Space))
                                          Raise(f.grdMittel, "OnKeyDown", New KeyEventArgs(Keys.C))
                                          sListe = String.Join("|", From r In Enumerable.Range(1, f.grdMittel.Rows.Count - 1) Select f.grdMittel(r, 1))
                                          ' Taking over enters the marked M2 into the booking.
                                          f.cmdSetData.PerformClick()
                                      End Sub)
            b.cmdShowDiaMittelMaterial.PerformClick()
            Assert.Equal("Score|Captan", sListe)
            Assert.Equal("M2", b.grdMittel(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub MaterialOfTheChosenTypeEntersTheBookingWithQuantityAndPrice()
        Stammdaten()
        For Each s As String In {
            "INSERT INTO Materialart (Code, Bezeichnung, Aktiv) VALUES ('MAT1', 'Zubehör', -1)",
            "INSERT INTO Materialart (Code, Bezeichnung, Aktiv) VALUES ('MAT2', 'Holz', -1)",
            "INSERT INTO Material (Code, Bezeichnung, Aktiv, Einheitcode, Materialartcode) VALUES ('MT1', 'Draht', -1, 'E1', 'MAT1')",
            "INSERT INTO Material (Code, Bezeichnung, Aktiv, Einheitcode, Materialartcode) VALUES ('MT2', 'Pfahl', -1, 'E1', 'MAT2')",
            "INSERT INTO JahrMaterialKosten (Code, Materialcode, Wirtschaftsjahr, Preis) VALUES ('JK1', 'MT1', 2026, 2.5)"}
            conn.Execute(s)
        Next
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            ' Type index 3 makes the same button open the material dialog.
            b.cboBuchungsart.SelectedIndex = 3
            Dim nZeilen As Integer
            WhenShown(Of frmDiaMaterial)(Sub(f)
                                            ' Index 2 of the material types leaves one material,
                                            ' MT1.
                                            f.cboMaterialArt.SelectedIndex = 2
                                            nZeilen = f.grdMaterial.Rows.Count - 1
                                            ClickCell(f.grdMaterial, 1, 1)
                                            f.txtMenge.Text = "3"
                                            f.cmdSetData.PerformClick()
                                        End Sub)
            b.cmdShowDiaMittelMaterial.PerformClick()
            Assert.Equal(1, nZeilen)
            Assert.Equal({"MT1", "kg"}, {b.grdMaterial(1, 1), b.grdMaterial(1, 2)})
            ' Quantity 3 × year price 2.5 = 7.5.
            Assert.Equal({3.0, 2.5, 7.5}, {CDbl(b.grdMaterial(1, 3)), CDbl(b.grdMaterial(1, 4)), CDbl(b.grdMaterial(1, 5))})
        End Using
    End Sub

    <Fact>
    Public Sub PersonsOfTheChosenGroupEnterTheBookingWithActivityHoursAndWage()
        Stammdaten()
        For Each s As String In {
            "INSERT INTO PersonenGruppe (Code, Bezeichnung, Aktiv) VALUES ('PG1', 'Familie', -1)",
            "UPDATE Personen SET gruppe = 'PG1'",
            "INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('P2', 'Huber', 'Anna', -1)",
            "INSERT INTO Tatigkeiten (Code, Beschreibung, Aktiv) VALUES ('T1', 'Mähen', -1)",
            "INSERT INTO JahrPersonenKosten (Code, PersonenCode, Wirtschaftsjahr, NormalLohn) VALUES ('JP1', 'P1', 2026, 15)"}
            conn.Execute(s)
        Next
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            Dim nZeilen As Integer
            WhenShown(Of frmDiaPersonal)(Sub(f)
                                            ' Group PG1 holds only P1; P2 has no group and stays
                                            ' out.
                                            f.cboGruppe.SelectedIndex = 1
                                            nZeilen = f.grdPersonen.Rows.Count - 1
                                            ClickCell(f.grdPersonen, 1, 1)
                                            f.cboTat.SelectedIndex = 1
                                            f.txtDauer.Text = "3"
                                            f.cmdGet.PerformClick()
                                        End Sub)
            b.cmdShowDiapersMasch.PerformClick()
            Assert.Equal(1, nZeilen)
            Assert.Equal({"P1", "T1"}, {b.grdPersonen(1, 1), b.grdPersonen(1, 4)})
            ' Wage 15 from JahrPersonenKosten × 3 hours = 45.
            Assert.Equal({15.0, 3.0, 45.0}, {CDbl(b.grdPersonen(1, 2)), CDbl(b.grdPersonen(1, 3)), CDbl(b.grdPersonen(1, 5))})
            ' Typing 4 hours recomputes 15 × 4 = 60, also in the sum label.
            TypeCell(b.grdPersonen, 1, 3, "4")
            Assert.Equal(60.0, CDbl(b.grdPersonen(1, 5)))
            Assert.Equal("60,00", b.lblSumPersonennr.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MachinesEnterTheBookingWithThePersonsHoursAndTheirCost()
        Stammdaten()
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('MA2', 'Traktor', -1)")
        conn.Execute("INSERT INTO JahrMaschinenKosten (Code, MaschinenCode, Wirtschaftsjahr, Kosten_Fix) VALUES ('JM1', 'MA1', 2026, 20)")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            b.SetPersonal("P1" & vbLf, "", 2)
            ' Tab index 1 makes the button open the machine dialog.
            b.docPersonen.SelectedIndex = 1
            Dim sDauer As String = ""
            WhenShown(Of frmDiaMaschinen)(Sub(f)
                                             ' The dialog's duration starts at the 2 hours already
                                             ' booked for P1.
                                             sDauer = f.txtDauer.Text
                                             ClickCell(f.grdMaschinen, 1, 1)
                                             f.cmdSetData.PerformClick()
                                         End Sub)
            b.cmdShowDiapersMasch.PerformClick()
            Assert.Equal("2", sDauer)
            Assert.Equal("MA1", b.grdMaschinen(1, 1))
            ' Fixed cost 20 × 2 hours = 40.
            Assert.Equal({20.0, 2.0, 40.0}, {CDbl(b.grdMaschinen(1, 2)), CDbl(b.grdMaschinen(1, 3)), CDbl(b.grdMaschinen(1, 4))})
        End Using
    End Sub

    <Fact>
    Public Sub SectionsPickedInTheDialogEnterTheBookingWithTheirAreaAndHl()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            WhenShown(Of frmDiaWiesen)(Sub(f)
                                          Dim r As Integer = f.grdWiesen.FindRow("WA2", 1, 0, False, True, False)
                                          ClickCell(f.grdWiesen, r, 1)
                                          f.cmdGet.PerformClick()
                                      End Sub)
            b.cmdShowDiaWiesen.PerformClick()
            Assert.Equal("WA2", b.grdWiesen(1, 1))
            ' WA2 comes in with 2500 m², 4 hl and 16 hl per ha (4 / 0.25 ha).
            Assert.Equal({2500.0, 4.0, 16.0}, {CDbl(b.grdWiesen(1, 2)), CDbl(b.grdWiesen(1, 5)), CDbl(b.grdWiesen(1, 6))})
            Assert.Equal("Apfel", b.grdWiesen(1, 4))
            Assert.Equal("4,00", b.lblGesamthl.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AMeadowPickedInTheDialogSpreadsItsHlOverItsSections()
        Stammdaten()
        ' WA3 lies on meadow WI1 like WA1, with 2 hl against WA1's 8 hl.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, Flaeche, Wassermenge, Pflanzdatum, Aktiv) VALUES ('WA3', 'WI1', 'S1', 'K1', 2500, 2, 2019, -1)")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            WhenShown(Of frmDiaWiesen)(Sub(f)
                                          ' Grouped by meadow, WI1 is one row; the 5 hl typed into
                                          ' column 4 are spread by the sections' water amounts: 5
                                          ' × 8/10 = 4 to WA1, 5 × 2/10 = 1 to WA3.
                                          f.cmdWiesengruppierung.PerformClick()
                                          Dim r As Integer = f.grdWiesen.FindRow("WI1", 1, 0, False, True, False)
                                          f.grdWiesen(r, 4) = 5
                                          ClickCell(f.grdWiesen, r, 1)
                                          f.cmdGet.PerformClick()
                                      End Sub)
            b.cmdShowDiaWiesen.PerformClick()
            Assert.Equal("WA1 4|WA3 1", String.Join("|", From r In Enumerable.Range(1, b.grdWiesen.Rows.Count - 1) Select b.grdWiesen(r, 1) & " " & b.grdWiesen(r, 5)))
        End Using
    End Sub

    <Fact>
    Public Sub AMeadowAndVarietyPickedInTheDialogGivesASectionWithoutWaterNoHl()
        Stammdaten()
        ' WA3 has no Wassermenge.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, Flaeche, Pflanzdatum, Aktiv) VALUES ('WA3', 'WI1', 'S1', 'K1', 2500, 2019, -1)")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            WhenShown(Of frmDiaWiesen)(Sub(f)
                                          ' Grouped by meadow and variety, WA1 takes all 5 hl and
                                          ' WA3 gets 0: the share follows the water amount, not
                                          ' the area.
                                          f.cmdWiesenSortengruppierung.PerformClick()
                                          Dim r As Integer = f.grdWiesen.FindRow("WI1", 1, 0, False, True, False)
                                          f.grdWiesen(r, 4) = 5
                                          ClickCell(f.grdWiesen, r, 1)
                                          f.cmdGet.PerformClick()
                                      End Sub)
            b.cmdShowDiaWiesen.PerformClick()
            Assert.Equal("WA1 5|WA3 0", String.Join("|", From r In Enumerable.Range(1, b.grdWiesen.Rows.Count - 1) Select b.grdWiesen(r, 1) & " " & b.grdWiesen(r, 5)))
        End Using
    End Sub

    <Fact>
    Public Sub ASectionGroupAppliedInTheDialogReplacesTheBookingsSections()
        Stammdaten()
        ' Section group "Unten" of type W holds WA2 with anzahl 6.
        conn.Execute("INSERT INTO standardbuchung (Code, Bezeichnung, Typ, Gruppe, stcode, flaeche, herbizidflaeche, Kultur, anzahl) VALUES ('SB1', 'Unten', 'W', '', 'WA2', 2500, 500, 'Apfel', 6)")
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            WhenShown(Of frmDiaWiesen)(Sub(f)
                                          ' Tab 1 lists the groups; applying one replaces WA1: a
                                          ' single section row WA2 with 6 in the hl column.
                                          f.docMain.SelectedIndex = 1
                                          f.cmdVorlageAnwenden.PerformClick()
                                      End Sub)
            b.cmdShowDiaWiesen.PerformClick()
            Assert.Equal(2, b.grdWiesen.Rows.Count)
            Assert.Equal({"WA2", "6"}, {b.grdWiesen(1, 1), CStr(b.grdWiesen(1, 5))})
        End Using
    End Sub

#End Region

    ' Importing a booking that is there already keeps one row of its material line, and every use
    ' reason of its product.
    <Fact>
    Public Sub ImportKeepsOneMaterialLineAndEveryReasonOfAProduct()
        Stammdaten()
        Buchung(7, "2", Now.Date.AddDays(-1), "WA1", "M1")
        conn.Execute("INSERT INTO BuchungMaterial (Code, Buchungsnr, Wirtschaftsjahr, Materialcode, Menge, Zeile) VALUES ('BMA7', 7, 2026, 'D10', 10, 1)")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode, Einsatzgrund) VALUES ('BE1', 7, 2026, 'M1', 'G1', 'Schorf')")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode, Einsatzgrund) VALUES ('BE2', 7, 2026, 'M1', 'G2', 'Mehltau')")
        ' Only the reasons table is emptied here, so booking 7 and its material row exist on both
        ' sides.
        Importquelle("BuchungMittelEinsatzgrund")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.dtFilterVon.Value = Now.Date.AddDays(-10)
            PickFile(b.openfile, Path.Combine(sRun, "c:", "Programme", "Alvara", "Import", "dalnerio.mdb"))
            ' The window is disposed before the asserts below.
            b.ImportBuchungenToolStripMenuItemVonDatum.PerformClick()
        End Using
        ' The material line isn't doubled, and both reasons come back.
        Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM BuchungMaterial WHERE Buchungsnr = 7"))
        Assert.Equal("Mehltau,Schorf", TestRun.Scalar("SELECT group_concat(Einsatzgrund) FROM (SELECT Einsatzgrund FROM BuchungMittelEinsatzgrund WHERE Buchungsnr = 7 ORDER BY Einsatzgrund)"))
    End Sub

    ' A complete import answers True, as the empty file name answers False.
    <Fact>
    Public Sub ACompleteBookingImportReportsSuccess()
        Stammdaten()
        Buchung(7, "2", Now.Date.AddDays(-1))
        Importquelle("Buchung")
        Using d As New Dialogs
            ' importBuchungen runs without the booking window; booking 7 exists only in the copy.
            Assert.True(importBuchungen(Path.Combine(sRun, "c:", "Programme", "Alvara", "Import", "dalnerio.mdb"), Now.Date.AddDays(-10), "ALL"))
        End Using
        Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Buchung WHERE Buchungsnr = 7"))
    End Sub

End Class
