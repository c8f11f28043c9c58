Option Strict Off
Option Explicit On

Public Class frmDuengerTests
    ''' <summary>
    ''' Stores the form in the shared fDuenger before showing it, and DoEvents lets pending load
    ''' messages run so the grids can be read right after the call.
    ''' </summary>
    Private Function Open() As frmDuenger
        fDuenger = New frmDuenger
        fDuenger.Show()
        Application.DoEvents()
        Return fDuenger
    End Function

    ''' <summary>
    ''' Values are spliced into the SQL text as literals, so they must contain no single quote.
    ''' Example: Fertiliser("D4", "Kalk alt", "6", 0) stores an inactive row of the default kind.
    ''' </summary>
    Private Sub Fertiliser(ByVal sCode As String, ByVal sName As String, Optional ByVal sArt As String = "6", Optional ByVal nAktiv As Integer = -1)
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Mittelart, Aktiv) VALUES ('" & sCode & "', '" & sName & "', '" & sArt & "', " & nAktiv & ")")
    End Sub

    <Fact>
    Public Sub ListShowsActiveSoilFertilisersBySearchAndLoadsTheChosenOne()
        TestRun.Open()
        Fertiliser("D1", "Kali 60")
        Fertiliser("D2", "Kalkammon")
        ' D3 has kind "5" and D4 is inactive; only D1 and D2 are expected in the list.
        Fertiliser("D3", "Blattgrün", "5")
        Fertiliser("D4", "Kalk alt", "6", 0)
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr, NaehrstoffNr, Bezeichnung, Menge_Einheit) VALUES ('MN1', 'D2', 'N1', 'Stickstoff', 27)")
        Using d As New Dialogs, f As frmDuenger = Open()
            ' Header plus D1 and D2, and the first fertiliser is loaded into the detail fields at
            ' once.
            Assert.Equal(3, f.grdDuenger.Rows.Count)
            Assert.Equal("Kali 60", f.txtDuenger.Text)
            ' Setting Row alone loads the fertiliser and its nutrient grid; 27 is the Stickstoff
            ' amount seeded for D2.
            f.grdDuenger.Row = 2
            Assert.Equal("Kalkammon", f.txtDuenger.Text)
            Assert.Equal(27.0, f.grdDuengerNaehrstoffe(1, 2))
            f.txtSucheDuenger.Text = "ammon"
            ' Enter in the search box starts the search just as the button does; "ammon" matches
            ' only Kalkammon.
            PressKey(f.txtSucheDuenger, Keys.Enter)
            Assert.Equal("1 Dünger vorhanden", f.lblDuengerCount.Text)
            ' With the active filter off and an empty search, the inactive D4 is expected in row
            ' 1.
            f.chkAktivAnzeigen.Checked = False
            f.txtSucheDuenger.Text = ""
            f.cmdSucheDuenger.PerformClick()
            Assert.Equal("Kalk alt", f.grdDuenger(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub YearFiltersListFertilisersBookedOrInStock()
        TestRun.Open()
        Fertiliser("D1", "Kali 60")
        Fertiliser("D2", "Kalkammon")
        Fertiliser("D3", "Patentkali")
        Fertiliser("D4", "Nitrophoska")
        ' D1 is booked in 2026 and has 2026 stock, D2 is booked only in 2025, D3 has only 2026
        ' stock, and D4 has neither.
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2026, 'D1')")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (2, 2025, 'D2')")
        conn.Execute("INSERT INTO Lager (Code, Mittelnr, Wirtschaftsjahr, Anfangsmenge) VALUES ('L1', 'D1', 2026, 10)")
        conn.Execute("INSERT INTO Lager (Code, Mittelnr, Wirtschaftsjahr, Anfangsmenge) VALUES ('L3', 'D3', 2026, 5)")
        Using d As New Dialogs, f As frmDuenger = Open()
            f.AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem.PerformClick()
            Assert.Equal("Kali 60", String.Join(",", Enumerable.Range(1, f.grdDuenger.Rows.Count - 1).Select(Function(r) f.grdDuenger(r, 1))))
            ' cmdAllejahr widens the list to bookings of any year, which adds D2.
            f.cmdAllejahr.PerformClick()
            Assert.Equal("Kali 60,Kalkammon", String.Join(",", Enumerable.Range(1, f.grdDuenger.Rows.Count - 1).Select(Function(r) f.grdDuenger(r, 1))))
            ' Despite its stock row, D3 is not expected in this list, only D1.
            f.AlleDüngerDesAktuellenWirtschaftsjahresInklLagerAnzeigenToolStripMenuItem.PerformClick()
            Assert.Equal("Kali 60", String.Join(",", Enumerable.Range(1, f.grdDuenger.Rows.Count - 1).Select(Function(r) f.grdDuenger(r, 1))))
            ' Both the booked D1 and D3 with stock stay out of the unused list, so here stock
            ' counts as use.
            f.AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem.PerformClick()
            Assert.Equal("Kalkammon,Nitrophoska", String.Join(",", Enumerable.Range(1, f.grdDuenger.Rows.Count - 1).Select(Function(r) f.grdDuenger(r, 1))))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutStockRowsEveryFertiliserIsListedAsUnused()
        TestRun.Open()
        Fertiliser("D1", "Kali 60")
        Fertiliser("D2", "Kalkammon")
        Using d As New Dialogs, f As frmDuenger = Open()
            f.AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem.PerformClick()
            ' With neither bookings nor stock, the unused view lists both fertilisers, even after
            ' the used view was shown first.
            f.AlleImWirtschaftsjahrNichtVerwendetenDüngerAnzeigenToolStripMenuItem.PerformClick()
            Assert.Equal("Kali 60,Kalkammon", String.Join(",", Enumerable.Range(1, f.grdDuenger.Rows.Count - 1).Select(Function(r) f.grdDuenger(r, 1))))
        End Using
    End Sub

    <Fact>
    Public Sub NewFertiliserIsSavedWithItsListsAndAChangeIsSavedOnRowChange()
        TestRun.Open()
        Fertiliser("D1", "Kali 60")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'kg', -1)")
        conn.Execute("INSERT INTO dwlhersteller (Code, Hersteller) VALUES ('H1', 'K+S')")
        conn.Execute("INSERT INTO sd_duenge_klassifizierung (uid, name_de) VALUES ('K1', 'Mineralisch')")
        Using d As New Dialogs, f As frmDuenger = Open()
            f.cmdAddDuenger.PerformClick()
            f.txtDuenger.Text = "Patentkali"
            f.txtDosierung.Text = "300"
            Pick(f.cboEinheit, "kg")
            ' Picks go by display text and the save stores their codes, so Bodenduenger becomes
            ' Mittelart 6 and Mineralisch ends up in Wirkungsweise.
            Pick(f.cboDuengerart, "Bodenduenger")
            Pick(f.cboHersteller, "K+S")
            Pick(f.cboduengerkategorie, "Mineralisch")
            f.cmdSaveDuenger.PerformClick()
            ' The CAST makes the amount compare as 300 whatever numeric form it is stored in.
            Assert.Equal("300 E1 6 H1 K1", TestRun.Scalar("SELECT CAST(Einsatzmenge_ha AS INTEGER) || ' ' || Einheitnr || ' ' || Mittelart || ' ' || Hersteller || ' ' || Wirkungsweise FROM Mittel WHERE Bezeichnung = 'Patentkali' AND Aktiv = -1"))
            f.cmdSucheDuenger.PerformClick()
            ' Row 1 is Kali 60 (D1); the txtmenge_hl edit is saved only when the row changes, and
            ' the question about saving changes is shown on the way.
            f.grdDuenger.Row = 1
            f.txtmenge_hl.Text = "2"
            f.grdDuenger.Row = 2
            Assert.Equal(2.0, TestRun.Scalar("SELECT Einsatzmenge_hl FROM Mittel WHERE Code = 'D1'"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Änderungen speichern"))
        End Using
    End Sub

    <Fact>
    Public Sub NutrientContentIsStoredOnceAndDeletedByItsCell()
        TestRun.Open()
        Fertiliser("D1", "Kali 60")
        conn.Execute("INSERT INTO Naehrstoffe (Code, Bezeichnung) VALUES ('N1', 'K2O')")
        Using d As New Dialogs, f As frmDuenger = Open()
            f.cmdAddDuengerNaehrstoff.PerformClick()
            ' Typing K2O looks the nutrient up by name and stores its code N1, and the 60 in
            ' column 2 is written at once.
            TypeCell(f.grdDuengerNaehrstoffe, 1, 1, "K2O")
            TypeCell(f.grdDuengerNaehrstoffe, 1, 2, "60")
            Assert.Equal("K2O N1 60", TestRun.Scalar("SELECT Bezeichnung || ' ' || NaehrstoffNr || ' ' || CAST(Menge_Einheit AS INTEGER) FROM MittelNaehrstoffe WHERE MittelNr = 'D1'"))
            f.cmdAddDuengerNaehrstoff.PerformClick()
            ' A second K2O for the same fertiliser is refused with a message, and no row is added.
            TypeCell(f.grdDuengerNaehrstoffe, 2, 1, "K2O")
            Assert.Contains(d.Seen, Function(s) s.Contains("K2O schon vorhanden"))
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM MittelNaehrstoffe"))
            ' Column 3 of a nutrient row is its delete cell.
            ClickCell(f.grdDuengerNaehrstoffe, 1, 3)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM MittelNaehrstoffe"))
        End Using
    End Sub

    <Fact>
    Public Sub AmountOfAStoredNutrientIsSavedUnderTheNutrientsCode()
        TestRun.Open()
        Fertiliser("D1", "Kali 60")
        conn.Execute("INSERT INTO Naehrstoffe (Code, Bezeichnung) VALUES ('N1', 'K2O')")
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr, NaehrstoffNr, Bezeichnung, Menge_Einheit) VALUES ('MN1', 'D1', 'N1', 'K2O', 40)")
        Using d As New Dialogs, f As frmDuenger = Open()
            ' Changing only the amount of a seeded row keeps NaehrstoffNr N1 and the name
            ' unchanged.
            TypeCell(f.grdDuengerNaehrstoffe, 1, 2, "60")
            Assert.Equal("K2O N1 60", TestRun.Scalar("SELECT Bezeichnung || ' ' || NaehrstoffNr || ' ' || CAST(Menge_Einheit AS INTEGER) FROM MittelNaehrstoffe WHERE MittelNr = 'D1'"))
        End Using
    End Sub

    <Fact>
    Public Sub SelectedDeleteInTheYearViewDeletesOnlyTheTickedFertiliser()
        TestRun.Open()
        Fertiliser("D1", "Kali 60")
        Fertiliser("D2", "Kalkammon")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2026, 'D1')")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (2, 2026, 'D2')")
        Using d As New Dialogs, f As frmDuenger = Open()
            f.AlleImWirtschaftsjahrVerwendetenDüngerAnzeigenToolStripMenuItem.PerformClick()
            ' In multi-select mode, clicking column 3 of row 2 ticks D2, and only the ticked
            ' fertiliser is deleted.
            f.MehrfachauswahlAktivierenToolStripMenuItem.PerformClick()
            ClickCell(f.grdDuenger, 2, 3)
            f.AlleAusgewähltenDüngerLöschenToolStripMenuItem.PerformClick()
            Assert.Equal("D1", TestRun.Scalar("SELECT group_concat(Code) FROM Mittel"))
        End Using
    End Sub

    <Fact>
    Public Sub FertilisersAreDeletedOneChosenOrAll()
        TestRun.Open()
        Fertiliser("D1", "Kali 60")
        Fertiliser("D2", "Kalkammon")
        Fertiliser("D3", "Patentkali")
        Fertiliser("D4", "Blattgrün", "5")
        Fertiliser("M1", "Delan", "1")
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr) VALUES ('MN1', 'D1')")
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr) VALUES ('MN2', 'D2')")
        conn.Execute("INSERT INTO Naehrstoffe (Code, Bezeichnung) VALUES ('N1', 'K2O')")
        Using d As New Dialogs, f As frmDuenger = Open()
            ' cmdDelAll removes only the current fertiliser, D1 in row 1, together with its
            ' nutrient row MN1; MN2 of D2 stays.
            f.cmdDelAll.PerformClick()
            Assert.Equal("D2,D3,D4,M1", TestRun.Scalar("SELECT group_concat(Code) FROM (SELECT Code FROM Mittel ORDER BY Code)"))
            Assert.Equal("MN2", TestRun.Scalar("SELECT group_concat(Code) FROM MittelNaehrstoffe"))
            f.MehrfachauswahlAktivierenToolStripMenuItem.PerformClick()
            ' D2 and D3 are now listed, so ticking row 2 deletes D3.
            ClickCell(f.grdDuenger, 2, 3)
            f.AlleAusgewähltenDüngerLöschenToolStripMenuItem.PerformClick()
            Assert.Equal("D2,D4,M1", TestRun.Scalar("SELECT group_concat(Code) FROM (SELECT Code FROM Mittel ORDER BY Code)"))
            ' Delete-all also removes D2 and D4 but keeps M1 of kind "1", and it empties both
            ' MittelNaehrstoffe and Naehrstoffe.
            f.AlleDüngerLöschenToolStripMenuItem1.PerformClick()
            Assert.Equal("M1", TestRun.Scalar("SELECT group_concat(Code) FROM Mittel"))
            Assert.Equal(0L, TestRun.Scalar("SELECT (SELECT COUNT(*) FROM MittelNaehrstoffe) + (SELECT COUNT(*) FROM Naehrstoffe)"))
        End Using
    End Sub

    <Fact>
    Public Sub AllFertilisersAreDeactivatedAndActivated()
        TestRun.Open()
        Fertiliser("D1", "Kali 60")
        Fertiliser("D4", "Blattgrün", "5")
        Fertiliser("M1", "Delan", "1")
        Using d As New Dialogs, f As frmDuenger = Open()
            ' Deactivating leaves only M1 active and the list with nothing but its header.
            f.AlleDüngerDeaktivierenToolStripMenuItem.PerformClick()
            Assert.Equal("M1", TestRun.Scalar("SELECT group_concat(Code) FROM Mittel WHERE Aktiv = -1"))
            Assert.Equal(1, f.grdDuenger.Rows.Count)
            f.AlleDüngerAktivierenToolStripMenuItem.PerformClick()
            Assert.Equal(3L, TestRun.Scalar("SELECT COUNT(*) FROM Mittel WHERE Aktiv = -1"))
            ' Three rows are active again, yet the list shows only D1: D4 of kind "5" stays out,
            ' as in the first test.
            Assert.Equal(2, f.grdDuenger.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PositiveListEntryIsRefusedWhenThereAndGivesTheApprovalNumber()
        TestRun.Open()
        ' D1 already carries approval number 4711, the same as the first positive-list entry.
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Mittelart, Aktiv, Handelsregisternr) VALUES ('D1', 'Kali 60', '6', -1, '4711')")
        conn.Execute("INSERT INTO duengemittel (id, Handelsname, GruppenText) VALUES (4711, 'Kali 60', 'Bodendünger')")
        conn.Execute("INSERT INTO duengemittel (id, Handelsname, GruppenText) VALUES (4712, 'Kali 40', 'Bodendünger')")
        Using d As New Dialogs, f As frmDuenger = Open()
            ' The first click shows a message before anything is picked; the second, with Kali 60
            ' picked, is refused because 4711 exists, so Seen holds two messages and Mittel keeps
            ' one row.
            f.cmdDuengerInsert.PerformClick()
            Pick(f.cboDuengerInsert, "Kali 60")
            f.cmdDuengerInsert.PerformClick()
            Assert.Equal(2, d.Seen.Count)
            Assert.Contains("Zulassungsnr. 4711 ist bereits vorhanden", d.Seen(1))
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Mittel"))
            ' Assigning Kali 40 and saving writes its id 4712 into D1's Handelsregisternr.
            Pick(f.cboZuordnung, "Kali 40")
            f.cmdSaveDuenger.PerformClick()
            Assert.Equal("4712", TestRun.Scalar("SELECT Handelsregisternr FROM Mittel WHERE Code = 'D1'"))
        End Using
    End Sub

    <Fact>
    Public Sub NutrientsAreAddedWithTheirMaximumAndDeleted()
        TestRun.Open()
        Using d As New Dialogs, f As frmDuenger = Open()
            f.tabMain.SelectedTab = f.tabNaehrstoffe
            f.cmdAddNaehrstoff.PerformClick()
            TypeCell(f.grdNaehrstoffe, 1, 1, "Stickstoff")
            ' A non-numeric maximum is refused with a message; the 170 typed into the same cell
            ' afterwards is stored as maxmenge.
            TypeCell(f.grdNaehrstoffe, 1, 2, "viel")
            Assert.Contains(d.Seen, Function(s) s.Contains("nur numerische Werte"))
            TypeCell(f.grdNaehrstoffe, 1, 2, "170")
            Assert.Equal(170.0, TestRun.Scalar("SELECT maxmenge FROM Naehrstoffe WHERE Bezeichnung = 'Stickstoff'"))
            ' Column 3 is the delete cell of a nutrient.
            ClickCell(f.grdNaehrstoffe, 1, 3)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Naehrstoffe"))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateFromThePositiveListNeedsFertilisersWithApprovalNumber()
        TestRun.Open()
        ' D1 has no Handelsregisternr, so the update from the positive list finds nothing and
        ' reports that.
        Fertiliser("D1", "Kali 60")
        Using d As New Dialogs, f As frmDuenger = Open()
            f.cmdDuengerAkt.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("keine Dünger zum Aktualisieren"))
        End Using
    End Sub
End Class
