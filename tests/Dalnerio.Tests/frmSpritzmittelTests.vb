Option Strict Off
Option Explicit On

''' <summary>
''' Each test seeds tables through conn.Execute, opens the product form, drives it with buttons,
''' menu items and raised grid events, and checks the results with TestRun.Scalar or by reading the
''' grids. Dialogs records each message shown in d.Seen and answers prompts with d.Answer. The Using
''' blocks dispose of both the dialog capture and the form at the end of each test.
''' </summary>
Public Class frmSpritzmittelTests
    ''' <summary>
    ''' The form is assigned to the shared fMittel variable before it is shown, so code that reaches
    ''' the form through that variable sees this instance. DoEvents lets the load handlers fill the
    ''' grids before the test reads them.
    ''' </summary>
    Private Function Open() As frmSpritzmittel
        fMittel = New frmSpritzmittel
        fMittel.Show()
        Application.DoEvents()
        Return fMittel
    End Function

    ''' <summary>
    ''' Inserts an active product (aktiv -1) with a waiting period of 14. Unit and association code
    ''' default to empty strings, so Mittel("M1", "Score", "1") leaves Einheitnr and MittelcodeVB as
    ''' ''. All values are concatenated straight into the SQL text.
    ''' </summary>
    Private Sub Mittel(ByVal sCode As String, ByVal sName As String, ByVal sMittelart As String, Optional ByVal sEinheit As String = "", Optional ByVal sVB As String = "")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Mittelart, aktiv, Karenzzeit, Einheitnr, MittelcodeVB) VALUES ('" & sCode & "', '" & sName & "', '" & sMittelart & "', -1, 14, '" & sEinheit & "', '" & sVB & "')")
    End Sub

    ''' <summary>A spraying with the product in year nJahr (booking nNr).</summary>
    Private Sub Gebucht(ByVal sMittel As String, Optional ByVal nJahr As Integer = 2026, Optional ByVal nNr As Integer = 1)
        ' The booking code joins year, number and product, so Gebucht("M1") gives 'B20261M1' dated
        ' 2026-05-02. A second booking of the same product in the same year needs a different nNr
        ' to get a distinct code.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, BuchungsartCode, Gap, Buchungsdatum) VALUES ('B" & nJahr & nNr & sMittel & "', " & nNr & ", " & nJahr & ", '1', -1, '" & nJahr & "-05-02 00:00:00')")
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Menge, Einheit, Zeile) VALUES ('BM" & sMittel & nJahr & nNr & "', " & nNr & ", " & nJahr & ", '" & sMittel & "', 2, 'kg', 1)")
    End Sub

    ''' <summary>The product names the list shows, in its order.</summary>
    Private Function Listed(ByVal f As frmSpritzmittel) As String
        Return Listed(f.grdSpritzmittelSuche)
    End Function

    Private Function Listed(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid) As String
        ' Row 0 is the header, so data rows 1 to Count-1 are read from column 1. A header-only
        ' grid gives Range(1, 0) and therefore "", which the bulk-delete test relies on. Three
        ' rows give "a,b".
        Return String.Join(",", Enumerable.Range(1, g.Rows.Count - 1).Select(Function(r) CStr(g(r, 1))))
    End Function

    Private Function Menu(ByVal f As frmSpritzmittel, ByVal sItem As String) As String
        ' The menu item is looked up by its name plus the "ToolStripMenuItem" suffix. The grid is
        ' read right after the click, so the result reflects whatever list that menu action
        ' loaded.
        DirectCast(Member(f, sItem & "ToolStripMenuItem"), ToolStripItem).PerformClick()
        Return Listed(f)
    End Function

    <Fact>
    Public Sub NewProductIsSavedAndListed()
        TestRun.Open()
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' A new product is entered and saved. It is then checked first in the database and
            ' then, after a search, in row 1 of the result grid.
            f.cmdAddSpritzmittel.PerformClick()
            f.txtMittel.Text = "Delan WG"
            f.txtKarenzAgrios.Text = "21"
            f.cmdSaveMittel.PerformClick()
            ' The waiting period comes back from the database as a Double, so 21.0 is compared
            ' rather than the "21" that was typed.
            Assert.Equal(21.0, TestRun.Scalar("SELECT Karenzzeit FROM Mittel WHERE Bezeichnung = 'Delan WG' AND aktiv = -1"))
            f.cmdSucheMittel.PerformClick()
            Assert.Equal("Delan WG", f.grdSpritzmittelSuche(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub SearchByEnterAndChangedProductIsSavedBeforeTheNext()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Mittel("M2", "Scala", "1")
        Mittel("M3", "Delan", "1")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' "Sc" matches Score and Scala but not Delan. Three rows means a header plus two hits,
            ' and Scala being shown first means the hits are sorted by name.
            f.txtSucheMittel.Text = "Sc"
            PressKey(f.txtSucheMittel, Keys.Enter)
            Assert.Equal(3, f.grdSpritzmittelSuche.Rows.Count)
            Assert.Equal("Scala", f.txtMittel.Text)
            ' Changing the waiting period and then moving to row 2 makes the form ask whether to
            ' save. With the capture's answer, the change is written to M2 (Scala) before Score is
            ' loaded.
            f.txtKarenzAgrios.Text = "28"
            f.grdSpritzmittelSuche.Row = 2
            Assert.Contains(d.Seen, Function(s) s.Contains("Wollen Sie die Änderungen speichern?"))
            Assert.Equal(28.0, TestRun.Scalar("SELECT Karenzzeit FROM Mittel WHERE Code = 'M2'"))
            Assert.Equal("Score", f.txtMittel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub IngredientOfTheProductIsAddedAndDeleted()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung) VALUES ('W1', 'Difenoconazol')")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' Index 1 of the extras tab control is the page the substance grid sits on; the add
            ' button below acts on that grid.
            f.docMittelExtras.SelectedIndex = 1
            Member(f, "cmdAddMittelWirkstoffe").PerformClick()
            ' Setting the cells alone saves nothing. Raising AfterEdit on column 2 runs the same
            ' handler as a user edit, which stores the row with the substance name looked up from
            ' Wirkstoffe.
            f.grdMittelWirkstoffe(1, 1) = "W1"
            f.grdMittelWirkstoffe(1, 2) = 250
            RaiseGrid(f.grdMittelWirkstoffe, "AfterEdit", New C1.Win.C1FlexGrid.RowColEventArgs(1, 2))
            Assert.Equal("Difenoconazol", TestRun.Scalar("SELECT Bezeichnung FROM MittelWirkstoffe WHERE MittelNr = 'M1' AND WirkstoffNr = 'W1' AND Menge_Einheit = 250"))
            ' A click on column 4 of a substance row deletes that row from MittelWirkstoffe.
            ClickCell(f.grdMittelWirkstoffe, 1, 4)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM MittelWirkstoffe"))
        End Using
    End Sub

    <Fact>
    Public Sub UseReasonIsEditedAndDeleted()
        TestRun.Open()
        conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, Aktiv) VALUES ('E1', 'Schorf', -1)")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            f.tabMain.SelectedTab = f.tabEinsatzgrund
            ' Column 3 of the reason grid holds the association code; the AfterEdit event writes
            ' it to VerbandCode of the matching reason.
            f.grdEinsatzgrundSuche(1, 3) = "E-12"
            RaiseGrid(f.grdEinsatzgrundSuche, "AfterEdit", New C1.Win.C1FlexGrid.RowColEventArgs(1, 3))
            Assert.Equal("E-12", TestRun.Scalar("SELECT VerbandCode FROM Einsatzgrund WHERE Einsatzgrund = 'Schorf' AND Aktiv = -1"))
            ' Column 4 of the reason grid is the delete cell; the click removes the reason row
            ' from the table itself.
            ClickCell(f.grdEinsatzgrundSuche, 1, 4)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Einsatzgrund"))
        End Using
    End Sub

    <Fact>
    Public Sub LegalUseOfTheProductIsAddedEditedAndDeleted()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, Aktiv) VALUES ('E1', 'Schorf', -1)")
        conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, Aktiv) VALUES ('E2', 'Mehltau', -1)")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' The add button creates row 1 for the shown product M1. Typing a reason name in
            ' column 3 stores the reason's code with the name, giving "E1 Schorf".
            ClickOnTab(Member(f, "cmdAddMittelEinsatzgrund"))
            TypeCell(f.grdMittelEinsatzgrund, 1, 3, "Schorf")
            Assert.Equal("E1 Schorf", TestRun.Scalar("SELECT EinsatzGrundNr || ' ' || Bezeichnung FROM Mitteleinsatzgrund WHERE Mittelnr = 'M1'"))
            ' Typing a second name in the same row replaces that entry instead of adding another,
            ' so group_concat sees a single "E2 Mehltau".
            TypeCell(f.grdMittelEinsatzgrund, 1, 3, "Mehltau")
            Assert.Equal("E2 Mehltau", TestRun.Scalar("SELECT group_concat(EinsatzGrundNr || ' ' || Bezeichnung) FROM Mitteleinsatzgrund"))
            ClickCell(f.grdMittelEinsatzgrund, 1, 5)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Mitteleinsatzgrund"))
        End Using
    End Sub

    <Fact>
    Public Sub CodeCheckNamesProductsSharingACode()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        ' Two products share the code M1. The message list is cleared after opening, so only
        ' messages from the code check are searched, and one must name the second product.
        Mittel("M1", "Score alt", "1")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            d.Seen.Clear()
            Member(f, "MittelkodexkontrolleToolStripMenuItem").PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("gleiche Codierung") And s.Contains("Score alt"))
        End Using
    End Sub

    <Fact>
    Public Sub YearFiltersListTheProductsBookedInTheYear()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Mittel("M2", "Roundup", "2")
        Mittel("M3", "Blattfit", "5")
        Mittel("M4", "Delan", "1")
        ' M1 to M3 are booked in 2026 and M4 only in 2025. Only M1 has a stock row in 2026. Types
        ' 1, 2 and 5 select the plant-protection, herbicide and foliar-fertiliser menus.
        Gebucht("M1")
        Gebucht("M2")
        Gebucht("M3")
        Gebucht("M4", 2025)
        conn.Execute("INSERT INTO Lager (Code, Mittelnr, Wirtschaftsjahr, Anfangsmenge) VALUES ('L1', 'M1', 2026, 5)")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' Each result is sorted by name. The "current and previous year" list adds Delan from
            ' its 2025 booking. The "unused" list leaves out only Score, the one product with a
            ' stock row in 2026, even though Roundup and Blattfit are booked.
            Assert.Equal("Blattfit,Roundup,Score", Menu(f, "AlleMittelDesAktuellenWirtschaftsjahres"))
            Assert.Equal("Roundup", Menu(f, "AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigen"))
            Assert.Equal("Score", Menu(f, "AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigen"))
            Assert.Equal("Blattfit", Menu(f, "AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigen"))
            Assert.Equal("Blattfit,Delan,Roundup,Score", Menu(f, "AlleMittelDesAktuellenUndVorherigenJahresAnzeigen"))
            Assert.Equal("Blattfit,Delan,Roundup", Menu(f, "AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurden"))
        End Using
    End Sub

    <Fact>
    Public Sub ProductsOfTwoYearsShowTheirMaxDosePerUse()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        ' The maximum dose per use is set on every product. The two-year list must show it in
        ' column 3 for a product booked only in 2025.
        conn.Execute("UPDATE Mittel SET maxdosisproanw = 3")
        Gebucht("M1", 2025)
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Menu(f, "AlleMittelDesAktuellenUndVorherigenJahresAnzeigen")
            Assert.Equal("3", CStr(f.grdSpritzmittelSuche(1, 3)))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutStockRowsEveryProductIsListedAsUnused()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Mittel("M2", "Roundup", "2")
        ' With no stock rows at all, the "unused" list holds Score too although it is booked in
        ' 2026, so that list follows the stock table rather than the bookings.
        Gebucht("M1")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Assert.Equal("Score", Menu(f, "AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigen"))
            Assert.Equal("Roundup,Score", Menu(f, "AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurden"))
        End Using
    End Sub

    <Fact>
    Public Sub SubstanceFiltersListTheProductsHoldingThem()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Mittel("M2", "Roundup", "2")
        Mittel("M3", "Score alt", "1")
        Gebucht("M1")
        Gebucht("M2")
        ' Score and Score alt both hold substance W1 of group G1, but only Score is booked. This
        ' lets the year-bound filters be told apart from the unbound ones.
        conn.Execute("INSERT INTO Wirkstoffgruppe (Code, Bezeichnung) VALUES ('G1', 'Triazole')")
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, WirkstoffgruppeCode) VALUES ('W1', 'Difenoconazol', 'G1')")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr, Menge_Einheit) VALUES ('MW1', 'M1', 'W1', 250)")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr, Menge_Einheit) VALUES ('MW3', 'M3', 'W1', 250)")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' Raising OnOpening runs the menu's opening handler, which is what fills both combo
            ' boxes. The entry at index 1 is then selected in each.
            Raise(Member(f, "conFilter"), "OnOpening", New System.ComponentModel.CancelEventArgs)
            Member(f, "tsCboWirkstoffgruppen").ComboBox.SelectedIndex = 1
            Member(f, "tscbowirkstoffe").ComboBox.SelectedIndex = 1
            ' The plain filters list both products holding the substance, while the year filters
            ' keep only the booked Score. The substance filter items at 217 and 219 must give the
            ' same two results.
            Assert.Equal("Score,Score alt", Menu(f, "Filtern"))
            Assert.Equal("Score", Menu(f, "WirkstoffgruppenfilterAktWirtschaftsjahr"))
            Member(f, "tsfilternwirkstoffe").PerformClick()
            Assert.Equal("Score,Score alt", Listed(f))
            Member(f, "tsfilternwirkstoffejahr").PerformClick()
            Assert.Equal("Score", Listed(f))
        End Using
    End Sub

    <Fact>
    Public Sub ChecksListProductsWithoutTypeOrUnit()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, aktiv, Bezeichnung) VALUES ('E1', -1, 'kg')")
        ' M1 has both a type and a unit, M2 lacks a unit and M3 lacks a type. The type check finds
        ' M3 even though it is not booked.
        Mittel("M1", "Score", "1", "E1")
        Mittel("M2", "Roundup", "2")
        Mittel("M3", "Ohneart", "", "E1")
        Gebucht("M1")
        Gebucht("M2")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Assert.Equal("Ohneart", Menu(f, "AlleMittelOhneMittelartAnzeigen"))
            Assert.Equal("Roundup", Menu(f, "AlleMittelOhneEinheit"))
            ' A second menu item, whose name ends in "1", must give the same result as the unit
            ' check above.
            Member(f, "AlleMittelOhneEinheitToolStripMenuItem1").PerformClick()
            Assert.Equal("Roundup", Listed(f))
        End Using
    End Sub

    <Fact>
    Public Sub UseReasonsAreImportedAndListedByStateAndUse()
        TestRun.Open()
        ' The import copies these rows into Einsatzgrund as active reasons. Each import code lands
        ' in VerbandCode, which is checked for Schorf.
        conn.Execute("INSERT INTO dwleinsatzgrund (Code, Bezeichnung) VALUES ('EG1', 'Schorf')")
        conn.Execute("INSERT INTO dwleinsatzgrund (Code, Bezeichnung) VALUES ('EG2', 'Mehltau')")
        Mittel("M1", "Score", "1")
        Gebucht("M1")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ClickOnTab(Member(f, "cmdImportEinsatzgrund"))
            Assert.Equal("Mehltau,Schorf", Listed(f.grdEinsatzgrundSuche))
            Assert.Equal("EG1", TestRun.Scalar("SELECT VerbandCode FROM Einsatzgrund WHERE Einsatzgrund = 'Schorf' AND Aktiv = -1"))
            ' E8 is active and used in a 2026 booking, while E9 is inactive and unused. The three
            ' buttons must then list only the inactive reason, only the reasons used this year,
            ' and all active reasons.
            conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, Aktiv) VALUES ('E8', 'Hagel', -1)")
            conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, Aktiv) VALUES ('E9', 'Frost', 0)")
            conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrundcode) VALUES ('BE', 1, 2026, 'M1', 'E8')")
            ClickOnTab(Member(f, "cmdEinsatzgrundNichtAktiv"))
            Assert.Equal("Frost", Listed(f.grdEinsatzgrundSuche))
            ClickOnTab(Member(f, "cmdShowAktWnr"))
            Assert.Equal("Hagel", Listed(f.grdEinsatzgrundSuche))
            ClickOnTab(Member(f, "cmdShowEinsatzgrund"))
            Assert.Equal("Hagel,Mehltau,Schorf", Listed(f.grdEinsatzgrundSuche))
        End Using
    End Sub

    <Fact>
    Public Sub SubstancesAndGroupsAreAddedFilteredAndDeleted()
        TestRun.Open()
        conn.Execute("INSERT INTO Wirkstoffgruppe (Code, Bezeichnung) VALUES ('G1', 'Triazole')")
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung, WirkstoffgruppeCode) VALUES ('W1', 'Difenoconazol', 'G1')")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' The new substance appears in row 2 below W1. Column 1 takes its name and column 3
            ' its maximum number of treatments, written as maxbehandlung.
            ClickOnTab(Member(f, "cmdAddWirkstoff"))
            TypeCell(f.grdWirkstoffSuche, 2, 1, "Captan")
            TypeCell(f.grdWirkstoffSuche, 2, 3, "4")
            Assert.Equal(4.0, TestRun.Scalar("SELECT maxbehandlung FROM Wirkstoffe WHERE Bezeichnung = 'Captan'"))
            Dim cbo As ComboBox = Member(f, "cboWirkstoffgruppe")
            ' Choosing the group filters the grid, and Captan drops out because it has no group.
            cbo.SelectedIndex = cbo.FindStringExact("Triazole")
            Assert.Equal("Difenoconazol", Listed(f.grdWirkstoffSuche))
            ' Column 14 is the delete cell of the substance grid, so clicking it in row 1 removes
            ' W1.
            ClickCell(f.grdWirkstoffSuche, 1, 14)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Wirkstoffe WHERE Code = 'W1'"))
            ClickOnTab(Member(f, "cmdAddWirkstoffGruppe"))
            TypeCell(f.grdWirkstoffgruppeSuche, 2, 1, "Strobilurine")
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Wirkstoffgruppe WHERE Bezeichnung = 'Strobilurine'"))
            ' Column 8 is the delete cell of the group grid. Row 1 still holds Triazole, so only
            ' the newly typed Strobilurine remains.
            ClickCell(f.grdWirkstoffgruppeSuche, 1, 8)
            Assert.Equal("Strobilurine", TestRun.Scalar("SELECT Bezeichnung FROM Wirkstoffgruppe"))
        End Using
    End Sub

    <Fact>
    Public Sub SavedProductKeepsTypeUnitAndDateAndShowsItsSubstancesAndReasons()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, aktiv, Bezeichnung) VALUES ('E1', -1, 'kg')")
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung) VALUES ('W1', 'Glyphosat')")
        Mittel("M1", "Roundup", "1")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr, Menge_Einheit) VALUES ('MW1', 'M1', 'W1', 360)")
        conn.Execute("INSERT INTO Mitteleinsatzgrund (Code, Mittelnr, Einsatzgrundnr, Bezeichnung) VALUES ('ME1', 'M1', 'E7', 'Unkraut')")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' The combo boxes are set by their display text, and the date is typed in
            ' day.month.year form. The save must store type code '2', unit code 'E1' and the date
            ' as '2027-12-31 00:00:00'.
            f.cbomittelart.SelectedIndex = f.cbomittelart.FindStringExact("Herbizid")
            f.cboEinheit.SelectedIndex = f.cboEinheit.FindStringExact("kg")
            Member(f, "txtzugelassenbis").Text = "31.12.2027"
            f.cmdSaveMittel.PerformClick()
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Mittel WHERE Mittelart = '2' AND Einheitnr = 'E1' AND zugelassenbis = '2027-12-31 00:00:00'"))
            f.cmdSucheMittel.PerformClick()
            Assert.Equal("Herbizid", f.grdSpritzmittelSuche(1, 2))
            ' The substance cell holds the code and displays the name, so DataDisplay is read
            ' instead of the cell value. Column 0 of the reason grid holds the row code ME1.
            Assert.Equal("Glyphosat", f.grdMittelWirkstoffe.GetCellRange(1, 1).DataDisplay)
            Assert.Equal("ME1", f.grdMittelEinsatzgrund(1, 0))
            ' Saving through the button must not trigger the save prompt afterwards.
            Assert.Empty(d.Seen.Where(Function(s) s.Contains("speichern?")))
        End Using
    End Sub

    <Fact>
    Public Sub ShownAndMarkedProductsAreDeletedWithTheirRows()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Mittel("M2", "Roundup", "2")
        Mittel("M3", "Delan", "1")
        conn.Execute("INSERT INTO MittelWirkstoffe (Code, MittelNr, WirkstoffNr) VALUES ('MW1', 'M1', 'W1')")
        conn.Execute("INSERT INTO Mitteleinsatzgrund (Code, Mittelnr, Einsatzgrundnr) VALUES ('ME1', 'M1', 'E7')")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' The list is sorted as Delan, Roundup, Score, so row 3 is Score. Deleting it also
            ' removes its substance and reason rows, which brings both counts to 0.
            f.grdSpritzmittelSuche.Row = 3
            ClickOnTab(Member(f, "cmdDelMittel"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Wollen Sie das Mittel Score löschen ?"))
            Assert.Equal("Delan,Roundup", Listed(f))
            Assert.Equal(0L, TestRun.Scalar("SELECT (SELECT COUNT(*) FROM MittelWirkstoffe) + (SELECT COUNT(*) FROM Mitteleinsatzgrund)"))
            ' Multiple selection adds a check column 4. Ticking row 1 (Delan) and deleting the
            ' selection leaves only Roundup.
            Menu(f, "MehrfachauswahlAktivieren")
            f.grdSpritzmittelSuche(1, 4) = True
            Assert.Equal("Roundup", Menu(f, "AlleAusgewähltenMittelLöschen"))
            Assert.Equal("M2", TestRun.Scalar("SELECT Code FROM Mittel"))
        End Using
    End Sub

    <Fact>
    Public Sub ProductsAreDeactivatedActivatedAndTheUnusedDeleted()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Mittel("M2", "Roundup", "2")
        Mittel("M3", "Blattfit", "5")
        Mittel("M4", "Delan", "1")
        Mittel("M5", "Ohneart", "")
        Gebucht("M1")
        Gebucht("M2", 2025)
        ' Delan's only tie is a 2026 stock row, Roundup's only tie is a 2025 booking, and Blattfit
        ' and Ohneart have neither.
        conn.Execute("INSERT INTO Lager (Code, Mittelnr, Wirtschaftsjahr, Betriebscode) VALUES ('L1', 'M4', 2026, '')")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Assert.Equal("Blattfit,Ohneart", Menu(f, "AlleMittelDeaktivieren"))
            Assert.Equal("Blattfit,Delan,Ohneart,Roundup,Score", Menu(f, "AlleMittelAktivieren"))
            ' The deletes narrow the list one after another. The two-year delete drops Blattfit
            ' and Ohneart, the "this year" delete drops Roundup, booked only in 2025, and the last
            ' delete drops Delan, keeping Score, which is booked in 2026.
            Assert.Equal("Delan,Roundup,Score", Menu(f, "AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurden"))
            Assert.Equal("Delan,Score", Menu(f, "AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurden"))
            Assert.Equal("Score", Menu(f, "AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschen"))
        End Using
    End Sub

    <Fact>
    Public Sub BulkDeletesEmptyTheirMasterData()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Mittel("M2", "Ohneart", "")
        conn.Execute("INSERT INTO Wirkstoffgruppe (Code, Bezeichnung) VALUES ('G1', 'Triazole')")
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung) VALUES ('W1', 'Captan')")
        conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, Aktiv) VALUES ('E1', 'Schorf', -1)")
        conn.Execute("INSERT INTO Naehrstoffe (Code, Bezeichnung) VALUES ('N1', 'Stickstoff')")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' Only M2 has an empty type, so M1 is the single product left.
            Menu(f, "AlleMittelOhneMittelartLöschen")
            Assert.Equal("M1", TestRun.Scalar("SELECT Code FROM Mittel"))
            Menu(f, "AlleWirkstoffeLöschen")
            ' One row means only the header remains in the grid.
            Assert.Equal(1, f.grdWirkstoffSuche.Rows.Count)
            Menu(f, "AlleWirkstoffgruppenLöschen")
            Assert.Equal(1, f.grdWirkstoffgruppeSuche.Rows.Count)
            Menu(f, "AlleEinsatzgründeLöschen")
            Assert.Equal(0L, TestRun.Scalar("SELECT (SELECT COUNT(*) FROM Wirkstoffe) + (SELECT COUNT(*) FROM Wirkstoffgruppe) + (SELECT COUNT(*) FROM Einsatzgrund)"))
            ' "" is what Listed returns for a header-only grid. This delete must also empty the
            ' nutrient table.
            Assert.Equal("", Menu(f, "AlleMittelLöschen"))
            Assert.Equal(0L, TestRun.Scalar("SELECT (SELECT COUNT(*) FROM Mittel) + (SELECT COUNT(*) FROM Naehrstoffe)"))
        End Using
    End Sub

    <Fact>
    Public Sub UnitDoseAndReasonOfTheShownProductAreCorrectedInTheBookings()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, aktiv, Bezeichnung) VALUES ('E2', -1, 'l')")
        Mittel("M1", "Score", "1", "E2")
        ' The product's unit is 'l' with 0.25 per hl, while both bookings hold 'ml' and 250.
        ' Booking 2 also gets booking type 8 and a total of 10 hl.
        conn.Execute("UPDATE Mittel SET Einsatzmenge_hl = 0.25")
        Gebucht("M1")
        Gebucht("M1", 2026, 2)
        conn.Execute("UPDATE Buchung SET BuchungsartCode = '8', Gesamthl = 10 WHERE Buchungsnr = 2")
        conn.Execute("UPDATE BuchungMittel SET Einheit = 'ml', Menge_hl = 250")
        conn.Execute("INSERT INTO Mitteleinsatzgrund (Code, Mittelnr, Einsatzgrundnr, Bezeichnung, Wirkung, Verbandcode) VALUES ('ME1', 'M1', 'E1', 'Schorf', 'H', 'EG1')")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ClickOnTab(Member(f, "cmdEinheitnachbuchen"))
            ' Replacing "." with "," makes the check independent of how the number is turned into
            ' text. Only the first row returned is compared.
            Assert.Equal("l|0,25", TestRun.Scalar("SELECT Einheit || '|' || Menge_hl FROM BuchungMittel").Replace(".", ","))
            Assert.Equal(2.0, TestRun.Scalar("SELECT Menge FROM BuchungMittel WHERE Buchungsnr = 2"))
            ' The bookings are reset so the unit-only rebook can be told apart. It must set the
            ' unit to 'l' and leave Menge_hl at 1.
            conn.Execute("UPDATE BuchungMittel SET Einheit = 'x', Menge_hl = 1")
            ClickOnTab(Member(f, "cmdNurEinheitnachbuchen"))
            Assert.Equal("l", TestRun.Scalar("SELECT Einheit FROM BuchungMittel WHERE Menge_hl = 1"))
            ClickOnTab(Member(f, "cmdDosisNachBuchen"))
            ' The dose rebook must write back the product's 0.25 per hl, compared to 5 decimal
            ' places.
            Assert.Equal(0.25, CDbl(TestRun.Scalar("SELECT Menge_hl FROM BuchungMittel")), 5)
            ClickOnTab(Member(f, "cmdEinsatzgrundNachtragen"))
            ' Adding the reason writes the association code to a booking-reason row and the reason
            ' name into the booking's product row.
            Assert.Equal("EG1", TestRun.Scalar("SELECT EinsatzgrundVerbandCode FROM BuchungMittelEinsatzgrund WHERE Buchungsnr = 1 AND Mittelcode = 'M1'"))
            Assert.Equal("Schorf", TestRun.Scalar("SELECT EinsatzgrundCode FROM BuchungMittel"))
        End Using
    End Sub

    <Fact>
    Public Sub DoseRebookOfAProductWithoutDoseLeavesTheBookings()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, aktiv, Bezeichnung) VALUES ('E2', -1, 'l')")
        Mittel("M1", "Score", "1", "E2")
        Gebucht("M1")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ClickOnTab(Member(f, "cmdDosisNachBuchen"))
            ' Without a dose per hl on the product, the rebook only reports the problem, and the
            ' unit Gebucht wrote stays 'kg'.
            Assert.Contains(d.Seen, Function(s) s.Contains("keine gültige Dosierung"))
            Assert.Equal("kg", TestRun.Scalar("SELECT Einheit FROM BuchungMittel"))
        End Using
    End Sub

    <Fact>
    Public Sub ReasonRepairAfterTheImportGivesTheBookingEveryDefaultReason()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Gebucht("M1")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrund, EinsatzgrundVerbandCode) VALUES ('BE1', 1, 2026, 'M1', 'alt', '')")
        conn.Execute("INSERT INTO Mitteleinsatzgrund (Code, Mittelnr, Einsatzgrundnr, Bezeichnung, Wirkung, Verbandcode) VALUES ('ME1', 'M1', 'E1', 'Schorf', 'H', 'EG1')")
        conn.Execute("INSERT INTO Mitteleinsatzgrund (Code, Mittelnr, Einsatzgrundnr, Bezeichnung, Wirkung, Verbandcode) VALUES ('ME2', 'M1', 'E2', 'Mehltau', 'H', 'EG2')")
        ' The shared date is set before the module routine is called directly, without any form.
        dVogAbgabedatum = #1/1/1971#
        EinsatzgrundinBuchungAusbessern("M1")
        ' The 'alt' reason is replaced by both default reasons of the product, joined with "; " in
        ' the order they were inserted.
        Assert.Equal("Schorf; Mehltau", TestRun.Scalar("SELECT EinsatzgrundCode FROM BuchungMittel"))
    End Sub

    <Fact>
    Public Sub YearMenusCorrectDoseWeatherAndReferenceAreaOfAllBookings()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, aktiv, Bezeichnung) VALUES ('E2', -1, 'l')")
        Mittel("M1", "Score", "1", "E2")
        conn.Execute("UPDATE Mittel SET Einsatzmenge_hl = 0.25")
        Gebucht("M1")
        conn.Execute("UPDATE Buchung SET BuchungsartCode = '2'")
        ' The booking covers 1500 of a section whose net area is 2000 and gross area is 2200.
        ' Setting the reference area must write the gross 2200 and a concentration of 1.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, Flaeche, Bruttoflaeche, Aktiv) VALUES ('WAB1', 2000, 2200, -1)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche) VALUES ('BW1', 1, 2026, 'WAB1', 1500)")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Menu(f, "DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessern")
            Assert.Equal("l|0,25", TestRun.Scalar("SELECT Einheit || '|' || Menge_hl FROM BuchungMittel").Replace(".", ","))
            Menu(f, "WitterungAnpassen")
            ' Any of the three weather codes is accepted.
            Assert.Contains(TestRun.Scalar("SELECT Witterungcode FROM Buchung"), {"101", "102", "104"})
            Menu(f, "AnpassenRefFläche")
            Assert.Equal(2200.0, TestRun.Scalar("SELECT Flaeche FROM BuchungWiesenabschnitte"))
            Assert.Equal(1.0, TestRun.Scalar("SELECT Konzentration FROM Buchung"))
        End Using
    End Sub

    ''' <summary>A product of the association's register and its positive-list row (no logbook login: no substances fetched).</summary>
    Private Sub Register(ByVal nId As Integer, ByVal sName As String)
        ' The register row uses 'Z-' plus the id as its registration number. The positive-list row
        ' has code 'P' plus the id and the id as text for MittelCode, with dose '0,2' in unit 'L',
        ' re-entry 48 and status 9.
        conn.Execute("INSERT INTO spritzmittel (id, Handelsname, reg_nr, last_change) VALUES (" & nId & ", '" & sName & "', 'Z-" & nId & "', '2026-01-10')")
        conn.Execute("INSERT INTO dwlpositivliste (Code, Handelsname, MittelCode, Zulassungsnr, Pflart, Dosierung, DosierungEinheitCode, Wiedereintritt, ZulassungStatusCode) VALUES ('P" & nId & "', '" & sName & "', '" & nId & "', 'Z-" & nId & "', '2', '0,2', 'L', '48', '9')")
    End Sub

    <Fact>
    Public Sub ProductOfThePositiveListIsInsertedOnce()
        TestRun.Open()
        ' The unit's VerbandCode 'L' is what ties the positive list's dose unit to E2.
        conn.Execute("INSERT INTO Einheiten (Code, aktiv, Bezeichnung, VerbandCode) VALUES ('E2', -1, 'l', 'L')")
        Register(4711, "Score")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Dim cbo As ComboBox = Member(f, "cboMittelInsert")
            cbo.SelectedIndex = cbo.FindStringExact("Score")
            ClickOnTab(Member(f, "cmdMittelInsert"))
            ' The inserted product gets the code 'M_P4711', the association code 4711 and 99
            ' treatments. Einsatzmenge_ha comes out as 3.0, and the form then shows the new
            ' product.
            Assert.Equal("1|Z-4711|E2|48|99", TestRun.Scalar("SELECT Mittelart || '|' || Handelsregisternr || '|' || Einheitnr || '|' || Wiedereintritt || '|' || CAST(maxbehandlung AS INTEGER) FROM Mittel WHERE Code = 'M_P4711' AND MittelcodeVB = '4711' AND aktiv = -1"))
            Assert.Equal(3.0, TestRun.Scalar("SELECT Einsatzmenge_ha FROM Mittel"))
            Assert.Equal("Score", f.txtMittel.Text)
            ' Pressing Enter in the combo box repeats the insert. This time it is refused with a
            ' message and no second row.
            PressKey(cbo, Keys.Enter)
            Assert.Contains(d.Seen, Function(s) s.Contains("Das Mittel Score mit dem Mittelkodex. 4711 ist bereits vorhanden !"))
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Mittel"))
        End Using
    End Sub

    <Fact>
    Public Sub FoliarFertiliserIsNotInsertedTwiceNorWithoutItsNutrients()
        TestRun.Open()
        conn.Execute("INSERT INTO duengemittel (id, Handelsname, GruppenText, last_change) VALUES (815, 'Folicin', 'Blattdünger', '10.01.2026')")
        conn.Execute("INSERT INTO dwlpositivlisteDuenger (Code, Zulassungsnr, Handelsname, DuengerArtCode) VALUES ('815', '815', 'Folicin', '1')")
        Mittel("M1", "Score", "1")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Dim cbo As ComboBox = Member(f, "cboDuengerInsert")
            cbo.SelectedIndex = cbo.FindStringExact("Folicin")
            ClickOnTab(Member(f, "cmdDuengerInsert"))
            ' Without the digital logbook's user data, the fertiliser insert stops with a message
            ' and adds nothing, leaving only Score.
            Assert.Contains(d.Seen, Function(s) s.Contains("Benutzerdaten des Digitalen Betriebsheftes sind unvollständig"))
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Mittel"))
            ' A fertiliser already carrying registration number 815 makes the repeated insert
            ' report a duplicate.
            Mittel("M2", "Folicin", "5")
            conn.Execute("UPDATE Mittel SET Handelsregisternr = '815' WHERE Code = 'M2'")
            PressKey(cbo, Keys.Enter)
            Assert.Contains(d.Seen, Function(s) s.Contains("Der Dünger Folicin mit der Zulassungsnr. 815 ist bereits vorhanden !"))
        End Using
    End Sub

    <Fact>
    Public Sub ProductsAreUpdatedFromThePositiveListAndCompared()
        TestRun.Open()
        Register(4711, "Score")
        Register(4712, "Roundup Max")
        ' M1 is linked to register id 4711 through its association code, while M2 has no code and
        ' differs from the register name only in case.
        Mittel("M1", "Score alt", "1", "", "4711")
        Mittel("M2", "roundup max", "1")
        Gebucht("M1")
        Gebucht("M2", 2026, 2)
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' Row 2 is the linked product M1. After the first update its name is unchanged and no
            ' success message appears. The second run with the answer No must bring in the
            ' register name, re-entry and status.
            f.grdSpritzmittelSuche.Row = 2
            ClickOnTab(Member(f, "cmdAktMittelAkt"))
            Assert.Equal("Score alt", TestRun.Scalar("SELECT Bezeichnung FROM Mittel WHERE Code = 'M1'"))
            Assert.DoesNotContain(d.Seen, Function(m) m.Contains("erfolgreich"))
            d.Answer = DialogResult.No
            ClickOnTab(Member(f, "cmdAktMittelAkt"))
            ' The answer is set back to Yes so that later prompts are accepted again.
            d.Answer = DialogResult.Yes
            Assert.Equal("Score|48|9", TestRun.Scalar("SELECT Bezeichnung || '|' || Wiedereintritt || '|' || Zulassungsstatus FROM Mittel WHERE Code = 'M1'"))
            Assert.Equal("Score", f.txtMittel.Text)
            Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Member(f, "grdMittelliste")
            ' The compare reports products without a unit. It matches M2 to the register by name
            ' regardless of case and writes the register name, id and registration number, and the
            ' list grid then shows both products.
            Menu(f, "MittelvergleichenUndAnpassen")
            Assert.Contains(d.Seen, Function(s) s.Contains("Es gbit Mittel ohne Einheit in den Stammdaten"))
            Assert.Equal("Roundup Max|4712|Z-4712", TestRun.Scalar("SELECT Bezeichnung || '|' || MittelcodeVB || '|' || Handelsregisternr FROM Mittel WHERE Code = 'M2'"))
            Assert.Equal("Roundup Max,Score", Listed(g))
        End Using
    End Sub

    <Fact>
    Public Sub ProductListShowsWrongCodesWhichAreSetOrDeletedThere()
        TestRun.Open()
        Register(4711, "Score")
        Register(4712, "Roundup Max")
        Mittel("M1", "score", "1")
        Mittel("M2", "Delan", "1")
        Mittel("M3", "Ohnebuchung", "1")
        Gebucht("M1")
        Gebucht("M2", 2026, 2)
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Member(f, "grdMittelliste")
            ' Score is matched to the register by name and gets code 4711 while loading. Delan,
            ' booked but absent from the register, is listed, and the unbooked Ohnebuchung is not.
            ClickOnTab(Member(f, "cmdLoadListe"))
            Assert.Equal("Delan", Listed(g))
            Assert.Equal("Score|4711", TestRun.Scalar("SELECT Bezeichnung || '|' || MittelcodeVB FROM Mittel WHERE Code = 'M1'"))
            g.Row = 1
            ' Typing a register id into column 9 and raising AfterEdit writes both the id and the
            ' register's registration number to the listed product.
            g(1, 9) = "4712"
            RaiseGrid(g, "AfterEdit", New C1.Win.C1FlexGrid.RowColEventArgs(1, 9))
            Assert.Equal("4712|Z-4712", TestRun.Scalar("SELECT MittelcodeVB || '|' || Handelsregisternr FROM Mittel WHERE Code = 'M2'"))
            ' This menu item deletes the product in the selected grid row, M2.
            Member(f, "ToolStripMenuItem1").PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Mittel WHERE Code = 'M2'"))
            ' The "all" variant also takes in unbooked products, so Ohnebuchung now appears with
            ' Score.
            ClickOnTab(Member(f, "cmdLoadListeAll"))
            Assert.Equal("Ohnebuchung,Score", Listed(g))
        End Using
    End Sub

    <Fact>
    Public Sub CodeOfAListedProductWithoutRegistrationNumberIsStoredAsBoth()
        TestRun.Open()
        ' The positive-list row has no registration number, so entering code 4713 must store 4713
        ' as both the code and the registration number.
        conn.Execute("INSERT INTO dwlpositivliste (Code, Handelsname, MittelCode, Pflart, Dosierung, DosierungEinheitCode) VALUES ('P4713', 'Delan WG', '4713', '2', '0,2', 'L')")
        Mittel("M2", "Delan", "1")
        Gebucht("M2")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Member(f, "grdMittelliste")
            ClickOnTab(Member(f, "cmdLoadListe"))
            Assert.Equal("Delan", Listed(g))
            g.Row = 1
            g(1, 9) = "4713"
            RaiseGrid(g, "AfterEdit", New C1.Win.C1FlexGrid.RowColEventArgs(1, 9))
            Assert.Equal("4713|4713", TestRun.Scalar("SELECT MittelcodeVB || '|' || Handelsregisternr FROM Mittel WHERE Code = 'M2'"))
        End Using
    End Sub

    <Fact>
    Public Sub ChecksOfTheYearListTheProductsConcerned()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, aktiv, Bezeichnung, VerbandCode) VALUES ('E1', -1, 'kg', 'KG')")
        conn.Execute("INSERT INTO dwlEinheit (Code, Bezeichnung) VALUES ('L', 'Liter')")
        Register(4711, "Score")
        ' Only M1 is linked to the register, whose dose unit 'L' names 'Liter' while M1 uses kg.
        ' M2's booking is in 'l' while its master unit is kg. M3 has type 8, no unit and a 2026
        ' stock row.
        Mittel("M1", "Score", "1", "E1", "4711")
        Mittel("M2", "Roundup", "2", "E1")
        Mittel("M3", "Delan", "8")
        conn.Execute("UPDATE Mittel SET maxbehandlung = 1, Bienengefahr = -1, Einsatzmenge_hl = 0 WHERE Code = 'M1'")
        conn.Execute("UPDATE Mittel SET maxbehandlung = 2, Einsatzmenge_hl = 0.5, MaxDosis = 5 WHERE Code = 'M2'")
        Gebucht("M1")
        Gebucht("M2", 2026, 2)
        Gebucht("M3", 2026, 3)
        conn.Execute("UPDATE BuchungMittel SET Einheit = 'l' WHERE Mittelcode = 'M2'")
        conn.Execute("INSERT INTO Lager (Code, Mittelnr, Wirtschaftsjahr, Betriebscode) VALUES ('L1', 'M3', 2026, '')")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            ' Each menu narrows the list to one kind of mismatch. The association-unit check shows
            ' the product name joined with the register's unit name.
            Assert.Equal("Score", Menu(f, "AlleImWirtschaftsjahrVerwendetenMittelAnzeigen"))
            Assert.Equal("Score", Menu(f, "BienengefährlicheMittelImAktuellenWirtschaftsjahr"))
            Assert.Equal("Delan,Score", Menu(f, "AlleMittelMitDosierungHlBei0"))
            Assert.Equal("Roundup", Menu(f, "AlleMittelMitDosierunghl0"))
            Assert.Equal("Roundup", Menu(f, "AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigen"))
            Assert.Equal("Delan", Menu(f, "RestAnzeigen"))
            Assert.Equal("Roundup", Menu(f, "AlleMittelMitEinheitsabweichungStammdatenBuchungen"))
            Assert.Equal("Score - Liter", Menu(f, "AlleMittelMitEinheitsabweichungVerband"))
            Assert.Equal("Delan,Roundup", Menu(f, "AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnung"))
            Assert.Equal("Delan", Menu(f, "AlleMittelDesAktuellenWirtschaftsjahresInklLager"))
            ' A second row with code M3 makes the duplicate-code check list both names.
            Mittel("M3", "Delan alt", "8")
            Assert.Equal("Delan,Delan alt", Menu(f, "MittelMitDoppelterCodierung"))
        End Using
    End Sub

    <Fact>
    Public Sub FertilisersAreComparedWhenTheListRepeatsOrLacksANumber()
        TestRun.Open()
        ' Two list rows share number 815 and one has no number at all. The "all" fertiliser
        ' compare must still list only the one stored fertiliser.
        conn.Execute("INSERT INTO dwlpositivlisteDuenger (Code, Zulassungsnr, Handelsname) VALUES ('815', '815', 'Folicin')")
        conn.Execute("INSERT INTO dwlpositivlisteDuenger (Code, Zulassungsnr, Handelsname) VALUES ('816', '815', 'Folicin neu')")
        conn.Execute("INSERT INTO dwlpositivlisteDuenger (Code, Zulassungsnr, Handelsname) VALUES ('817', '', 'Ohne Nummer')")
        Mittel("M1", "Folicin", "5", "", "815")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Member(f, "grdMittelliste")
            ClickOnTab(Member(f, "cmdLoadListeDuengerAll"))
            Assert.Equal("Folicin", Listed(g))
        End Using
    End Sub

    <Fact>
    Public Sub FertilisersAreMatchedToThePositiveListAndCompared()
        TestRun.Open()
        conn.Execute("INSERT INTO dwlpositivlisteDuenger (Code, Zulassungsnr, Handelsname) VALUES ('815', '815', 'Folicin')")
        Mittel("M1", "folicin", "5")
        Mittel("M2", "Kali", "6")
        Gebucht("M1")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Member(f, "grdMittelliste")
            ' The compare matches 'folicin' to the list by name regardless of case. It stores the
            ' list's name and number, and grid columns 1 and 8 both show Folicin.
            Menu(f, "DüngerVergleichenUndAnpassen")
            Assert.Equal("Folicin|815", TestRun.Scalar("SELECT Bezeichnung || '|' || MittelcodeVB FROM Mittel WHERE Code = 'M1'"))
            Assert.Equal("Folicin|Folicin", g(1, 1) & "|" & g(1, 8))
            ' The "all" load also lists Kali, which is unbooked and has type 6.
            ClickOnTab(Member(f, "cmdLoadListeDuengerAll"))
            Assert.Equal("Folicin,Kali", Listed(g))
            ' With a code that is not in the list, the plain load must show Folicin with the
            ' list's number 815 in column 7.
            conn.Execute("UPDATE Mittel SET MittelcodeVB = '9' WHERE Code = 'M1'")
            ClickOnTab(Member(f, "cmdLoadListeDuenger"))
            Assert.Equal("Folicin|815", g(1, 1) & "|" & g(1, 7))
        End Using
    End Sub
End Class
