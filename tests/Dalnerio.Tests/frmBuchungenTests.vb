Option Strict Off
Option Explicit On

''' <summary>
''' The booking window (frmBuchungen) and the selection dialogs it opens (frmDiaWiesen,
''' frmDiaMittel, frmDiaMaterial, frmDiaPersonal, frmDiaMaschinen).
''' </summary>
Public Class frmBuchungenTests
    Private sRun As String

    ''' <summary>
    ''' A farm as the booking window needs it: defaults of a new booking (type Behandlung,
    ''' application method, weather), two sections of the farm BT1, a product, a use reason, a
    ''' person and a machine.
    ''' </summary>
    Private Sub Stammdaten()
        sRun = TestRun.Open()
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
        fBuchungen = New frmBuchungen
        fBuchungen.Show()
        Application.DoEvents()
        Return fBuchungen
    End Function

    ''' <summary>A new booking of today with section WA1 (8 hl), person P1, machine MA1 and product M1 for reason G1.</summary>
    Private Function NeueBuchung() As frmBuchungen
        Dim b As frmBuchungen = Open()
        b.cmdNew.PerformClick()
        b.SetWiesen("WA1" & vbLf, 0, 8, "8" & vbLf)
        b.SetPersonal("P1" & vbLf, "", 2)
        b.SetMaschinen("MA1" & vbLf, 2)
        b.SetMittel("M1" & vbLf, 1, "G1")
        Return b
    End Function

    ''' <summary>A stored booking as the jobs that only read bookings find it.</summary>
    Private Sub Buchung(ByVal nNr As Integer, ByVal sArt As String, ByVal dDatum As Date, Optional ByVal sWab As String = "", Optional ByVal sMittel As String = "")
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Konzentration, Vermerk, Ausbringungcode, Gap) VALUES ('B" & nNr & "', " & nNr & ", 2026, '" & Format(dDatum, "yyyy-MM-dd 00:00:00") & "', '" & sArt & "', 1, 'Vermerk " & nNr & "', 'A1', 0)")
        If sWab <> "" Then conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, Herbizidflaeche, hl, Zeile) VALUES ('BW" & nNr & "', " & nNr & ", 2026, '" & sWab & "', 5000, 1000, 8, 1)")
        If sMittel <> "" Then conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Menge, Menge_hl, EinsatzgrundCode, Zeile) VALUES ('BM" & nNr & "', " & nNr & ", 2026, '" & sMittel & "', 0.4, 0.05, 'Schorf', 1)")
    End Sub

    Private Function Liste(ByVal b As frmBuchungen) As String
        Dim s As New List(Of String)
        For r As Integer = 1 To b.grdResults.Rows.Count - 1
            s.Add(CStr(b.grdResults(r, 1)))
        Next
        Return String.Join(",", s)
    End Function

    Private Function Report(ByVal sName As String) As String
        Dim sFile As String = Path.Combine(sRun, "reports", sName & ".txt")
        Return If(File.Exists(sFile), File.ReadAllText(sFile), "")
    End Function

#Region "Laden, Neu, Speichern, Löschen"

    <Fact>
    Public Sub LoadFillsTheListsAndListsTheBookingsOfTheLastYear()
        Stammdaten()
        Buchung(1, "2", Now.Date.AddDays(-3), "WA1")
        Buchung(2, "3", Now.Date.AddDays(-400))
        Using d As New Dialogs, b As frmBuchungen = Open()
            Assert.Equal(9, b.cboBuchungsart.Items.Count)
            Assert.Equal("sonnig", b.cboWitterung.Items(1).ToString)
            Assert.Equal("Gruber Sepp", b.cboFilterPerson.Items(1).ToString)
            Assert.Equal("1 Buchungen vorhanden", b.lblGesamtSuche.Text)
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
            Assert.Equal("5", b.txtBuchungsNr.Text)
            Assert.Equal("2026", b.txtWirtschaftsjahr.Text)
            Assert.Equal("Behandlung", b.cboBuchungsart.Text)
            Assert.Equal("Sprühgerät", b.cboAusbringung.Text)
            Assert.Equal("sonnig", b.cboWitterung.Text)
            Assert.Equal(Now.Date, b.dtBuchungsDatum.Value.Date)
        End Using
    End Sub

    <Fact>
    Public Sub NewHerbicideBookingEntersTheStandardPersonWithItsActivityAndTheHerbicideMachines()
        Stammdaten()
        conn.Execute("INSERT INTO Tatigkeiten (Code, Beschreibung, Aktiv) VALUES ('T1', 'Herbizidbehandlung', -1)")
        conn.Execute("UPDATE Personen SET Standard = -1")
        conn.Execute("UPDATE Maschinen SET Standardeinsatz = 'H'")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv, Standardeinsatz) VALUES ('MA2', 'Sprayer', -1, 'S')")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.HerbizidToolStripMenuItem.PerformClick()
            Assert.Equal("Herbizidbehandlung", b.cboBuchungsart.Text)
            Assert.Equal("Herbizide", b.docMaterial.SelectedTab.Text)
            Assert.Equal({"P1", "T1"}, {b.grdPersonen(1, 1), b.grdPersonen(1, 4)})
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
            Assert.Equal("Buchungen - Speichern erfolgreich abgeschlossen", b.Text)
            Assert.Equal("2|Sprühgerät|sonnig| Gruber Sepp| Sprüher|VG1|P1|Schorfbehandlung", TestRun.Scalar("SELECT BuchungsartCode || '|' || Ausbringung || '|' || Witterung || '|' || Person || '|' || Maschine || '|' || Geraetecode || '|' || AnwenderCode || '|' || Vermerk FROM Buchung WHERE Buchungsnr = 1 AND Wirtschaftsjahr = 2026"))
            Assert.Equal("WA1 8", TestRun.Scalar("SELECT WiesenabschnittCode || ' ' || printf('%g', hl) FROM BuchungWiesenabschnitte WHERE Buchungsnr = 1"))
            Assert.Equal("P1 2", TestRun.Scalar("SELECT Personencode || ' ' || printf('%g', Stunden) FROM BuchungPersonen WHERE Buchungsnr = 1"))
            Assert.Equal("MA1 2", TestRun.Scalar("SELECT Maschinencode || ' ' || printf('%g', Stunden) FROM BuchungMaschinen WHERE Buchungsnr = 1"))
            Assert.Equal("M1 kg 0.4 Schorf", TestRun.Scalar("SELECT Mittelcode || ' ' || Einheit || ' ' || printf('%g', round(Menge, 3)) || ' ' || EinsatzgrundCode FROM BuchungMittel WHERE Buchungsnr = 1"))
            Assert.False(d.Seen.Any(Function(s) s.StartsWith("Einsatzgrund eintragen")))
        End Using
    End Sub

    <Fact>
    Public Sub SaveIsRefusedWithoutABookingType()
        Stammdaten()
        conn.Execute("UPDATE Einstellungen SET buchungsartcode = NULL")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            b.cmdSave.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Buchungsart auswählen"))
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM Buchung")))
        End Using
    End Sub

    <Fact>
    Public Sub SaveStopsAtASectionEnteredTwiceBeforeThePersonsAreStored()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.SetWiesen("WA1" & vbLf, 0, 8, "8" & vbLf)
            b.cmdSave.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Doppelte Wiesenabschnitte in Buchung"))
            Assert.Equal(2L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM BuchungWiesenabschnitte")))
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM BuchungPersonen")))
        End Using
    End Sub

    <Fact>
    Public Sub SaveWarnsOfAnOverdoseAndOfAHarvestWithinThePreHarvestInterval()
        Stammdaten()
        conn.Execute("UPDATE Mittel SET Karenzzeit = 30, MaxDosis = 0.1")
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende, Erntebeginn) VALUES ('BE1', 2026, 'WA1', '01.04.2026', '20.04.2026', '" & Format(Now.Date.AddDays(5), "dd.MM.yyyy") & "')")
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.cmdSave.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Überschreitung Maximaldosis:") And s.Contains("Delan: Oberfeld Gala 2015 - Menge/Ha: 0,80"))
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Karenzzeitüberschreitung:") And s.Contains("Mittel Delan"))
            Assert.DoesNotContain(d.Seen, Function(s) s.StartsWith("Fehler Karenzzeitüberprüfung"))
        End Using
    End Sub

    <Fact>
    Public Sub ATypedProductFillsItsRowAndATypedQuantityGivesItsDoses()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.cmdNew.PerformClick()
            b.SetWiesen("WA1" & vbLf, 0, 8, "8" & vbLf)
            TypeCell(b.grdMittel, 1, 1, "Delan")
            Assert.Equal({0.05, 0.8, 0.4}, {Math.Round(CDbl(b.grdMittel(1, 3)), 3), Math.Round(CDbl(b.grdMittel(1, 4)), 3), Math.Round(CDbl(b.grdMittel(1, 7)), 3)})
            Assert.Equal("kg", b.grdMittel(1, 5))
            TypeCell(b.grdMittel, 1, 7, "1,6")
            Assert.Equal({0.2, 3.2}, {Math.Round(CDbl(b.grdMittel(1, 3)), 3), Math.Round(CDbl(b.grdMittel(1, 4)), 3)})
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheBookingWithAllItsRows()
        Stammdaten()
        Using d As New Dialogs, b As frmBuchungen = NeueBuchung()
            b.cmdSave.PerformClick()
            b.cmdFind.PerformClick()
            b.cmdDelBuchung.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Löschen...: Wollen Sie die Buchung Nr. 1/2026 wirklich löschen?"))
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
            b.contIndexDel.PerformClick()
            Assert.Equal(0L, CLng(TestRun.Scalar("SELECT COUNT(*) FROM Buchung")))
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
        conn.Execute("INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode, Zeile) VALUES ('BP1', 1, 2026, 'P1', 1)")
        Using d As New Dialogs, b As frmBuchungen = Open()
            Assert.Equal("2,1", Liste(b))
            b.cboFilterPerson.SelectedIndex = 1
            b.cmdFind.PerformClick()
            Assert.Equal("1", Liste(b))
            Assert.Equal("Buchungen - Filterung nach: Gruber Sepp", b.Text)
            b.FilterZurücksetzenToolStripMenuItem1.PerformClick()
            b.BuchunslisteAktualisierenSortDatToolStripMenuItem.PerformClick()
            Assert.Equal("2,1", Liste(b))
        End Using
    End Sub

    <Fact>
    Public Sub FilterMenuListsTheBookingsOfAnActiveSubstanceAMeadowAReasonAndAnApplicationMethod()
        Stammdaten()
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, WirkstoffgruppeCode) VALUES ('WS1', 'Dithianon', 'WG1')")
        conn.Execute("INSERT INTO Wirkstoffgruppe (Code, Bezeichnung) VALUES ('WG1', 'Chinone')")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr) VALUES ('MW1', 'M1', 'WS1')")
        conn.Execute("INSERT INTO dwlAusbringung (Code, Bezeichnung) VALUES ('A2', 'Handspritze')")
        Buchung(1, "2", Now.Date.AddDays(-2), "WA1", "M1")
        Buchung(2, "2", Now.Date.AddDays(-1), "WA2")
        conn.Execute("UPDATE Buchung SET Ausbringungcode = 'A2' WHERE Buchungsnr = 2")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode, Einsatzgrund) VALUES ('BG1', 1, 2026, 'M1', 'G1', 'Schorf')")
        Using d As New Dialogs, b As frmBuchungen = Open()
            b.tscbowirkstoffe.SelectedIndex = 1
            b.NachWirkstoffeFilToolStripMenuItem.PerformClick()
            Assert.Equal("1", Liste(b))
            b.tscbowirkstoffgruppen.SelectedIndex = 1
            b.BuchungenNachWirkstoffgruppenFilternToolStripMenuItem.PerformClick()
            Assert.Equal("1", Liste(b))
            b.tscbowiesen.SelectedIndex = 2
            b.BuchungnachWiesenfiltern.PerformClick()
            Assert.Equal("Unterfeld 2", b.tscbowiesen.Text & " " & Liste(b))
            b.tscboeinsatzgrund.SelectedIndex = 1
            b.Buchungenancheinsatzgruendenfiltern.PerformClick()
            Assert.Equal("1", Liste(b))
            b.tscboAusbringungsmethode.SelectedIndex = 1
            b.BuchungenNachAusbringungsmethodeFilternToolStripMenuItem.PerformClick()
            Assert.Equal("Handspritze 2", b.tscboAusbringungsmethode.Text & " " & Liste(b))
            Assert.Equal("1 Buchungen vorhanden", b.lblGesamtSuche.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Booking 1 is sound; booking 2 has each fault a quick filter looks for, booking 3 is a
    ''' dispenser booking without machines. Each filter lists only the bookings with its fault.
    ''' </summary>
    <Fact>
    Public Sub EachQuickFilterListsOnlyTheBookingsWithItsFault()
        Stammdaten()
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart, Bienengefahr) VALUES ('M2', 'Bienex', -1, '1', -1)")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('MA2', 'Traktor', -1)")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('MA3', 'Mulcher', -1)")
        conn.Execute("UPDATE Wiesenabschnitte SET Aktiv = 0 WHERE Code = 'WA2'")
        Buchung(1, "2", Now.Date.AddDays(-1), "WA1", "M1")
        Buchung(2, "2", Now.Date.AddDays(-2))
        Buchung(3, "8", Now.Date.AddDays(-3))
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
            For Each m As ToolStripMenuItem In {b.NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem, b.MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem,
                    b.NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem, b.MehrAls2MaschinenProGAPBuchungToolStripMenuItem, b.KeinEinsatzgrundInBuchungToolStripMenuItem,
                    b.KeineFlaecheToolStripMenuItem, b.DoppelteWiesenabschnitteInBuchungToolStripMenuItem, b.BuchungenMitKonzentration1ToolStripMenuItem, b.ToolStripMenuItem5,
                    b.BuchungenMitBienengefährlichenMittelToolStripMenuItem, b.BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem, b.inaktiveWAB,
                    b.KeineGeräteToolStripMenuItem, b.NurDispenserAnzeigenToolStripMenuItem, b.NurBehandlungenAnzeigenToolStripMenuItem, b.AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem}
                m.PerformClick()
                ergebnis.Add(Liste(b))
            Next
            Assert.Equal({"2", "2", "2", "2", "2", "2", "2", "2", "2", "2", "2", "2", "3", "3", "1,2", "1,2,3"}, ergebnis.ToArray)
            Assert.Equal("3 Buchungen vorhanden", b.lblGesamtSuche.Text)
            Assert.Equal("1", b.txtBuchungsNr.Text)
        End Using
    End Sub

#End Region

End Class
