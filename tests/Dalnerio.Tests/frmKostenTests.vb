Option Strict Off
Option Explicit On

''' <summary>
''' Tests the cost window: per-year wages of persons, farm costs with their categories, and product,
''' material and machine costs. Each test fills the run's database directly with conn.Execute, opens
''' the window and works its grids and buttons. It then compares the yearly cost tables with what
''' the grid shows. Person and PersonCost seed the rows most tests need, and every person's first
''' name is fixed to Sepp, so persons appear in the grid as 'Nachname Sepp'. Queries filter on 2026,
''' the year these runs work in, while rows for 2025 check that only that year is touched.
''' </summary>
Public Class frmKostenTests
    Private Function Open() As frmKosten
        Dim f As New frmKosten
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Every person is active and gets Vorname 'Sepp', so the grid lists P1 as 'Gruber Sepp'.
    ''' </summary>
    Private Shared Sub Person(ByVal sCode As String, ByVal sNachname As String)
        conn.Execute("INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('" & sCode & "', '" & sNachname & "', 'Sepp', -1)")
    End Sub

    ''' <summary>
    ''' The code joins person and year, so P1 and 2026 give 'P12026'. Str always writes a period as
    ''' decimal separator, so the SQL stays valid whatever the culture.
    ''' </summary>
    Private Shared Sub PersonCost(ByVal sPerson As String, ByVal nJahr As Integer, ByVal nLohn As Double, ByVal nAlt As Double)
        conn.Execute("INSERT INTO JahrPersonenKosten (Code, Wirtschaftsjahr, PersonenCode, NormalLohn, AlternativLohn) VALUES ('" & sPerson & nJahr & "', " & nJahr & ", '" & sPerson & "', " & Str(nLohn) & ", " & Str(nAlt) & ")")
    End Sub

    <Fact>
    Public Sub PersonCostRowIsSavedAndDeletedByItsCell()
        TestRun.Open()
        Person("P1", "Gruber")
        Using d As New Dialogs, f As frmKosten = Open()
            ClickOnTab(f.cmdAddPersonen)
            ' The person is chosen by its displayed name, and the saved row carries the person's
            ' Code P1.
            TypeCell(f.grdPersonenkosten, 1, 1, "Gruber Sepp")
            ' The wage is typed with a decimal comma and is stored as 12.5, with AlternativLohn
            ' defaulting to 0.0.
            TypeCell(f.grdPersonenkosten, 1, 2, "12,5")
            Assert.Equal("P1 12.5 0.0", TestRun.Scalar("SELECT PersonenCode || ' ' || NormalLohn || ' ' || AlternativLohn FROM JahrPersonenKosten WHERE Wirtschaftsjahr = 2026"))
            ' Column 4 acts as the delete cell: clicking it removes both the table row and the
            ' grid row.
            ClickCell(f.grdPersonenkosten, 1, 4)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM JahrPersonenKosten"))
            ' The one grid row left is the header alone.
            Assert.Equal(1, f.grdPersonenkosten.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PersonTakenTwiceIsRefusedAndNotSaved()
        TestRun.Open()
        Person("P1", "Gruber")
        PersonCost("P1", 2026, 12, 0)
        Using d As New Dialogs, f As frmKosten = Open()
            ClickOnTab(f.cmdAddPersonen)
            ' Row 2 is a new row below the saved P1 row, and choosing P1 again there must be
            ' refused.
            TypeCell(f.grdPersonenkosten, 2, 1, "Gruber Sepp")
            ' Single also asserts that exactly one message was shown.
            Assert.Contains("schon vorhanden", d.Seen.Single)
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM JahrPersonenKosten"))
            ' The refused choice is cleared from the cell instead of staying on display.
            Assert.Equal("", f.grdPersonenkosten.GetCellRange(2, 1).DataDisplay)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedPersonThenANewOneChangesTheSavedRow()
        TestRun.Open()
        Person("P1", "Gruber")
        Person("P2", "Huber")
        Person("P3", "Mair")
        PersonCost("P1", 2026, 12, 0)
        PersonCost("P2", 2026, 10, 0)
        Using d As New Dialogs, f As frmKosten = Open()
            ' Row 2 holds P2 at wage 10, and choosing Gruber there is refused as a duplicate of
            ' row 1.
            TypeCell(f.grdPersonenkosten, 2, 1, "Gruber Sepp")
            TypeCell(f.grdPersonenkosten, 2, 1, "Mair Sepp")
            ' The later valid choice moves P2's saved row over to P3 and keeps its wage 10, while
            ' P1's row is untouched.
            Assert.Equal("P1 12.0|P3 10.0", TestRun.Scalar("SELECT group_concat(PersonenCode || ' ' || NormalLohn, '|') FROM (SELECT * FROM JahrPersonenKosten ORDER BY PersonenCode)"))
        End Using
    End Sub

    <Fact>
    Public Sub NewCategoryIsOfferedForAFarmCostRow()
        TestRun.Open()
        ' An active farm, so that the farm cost grid can offer 'Hof Egger'.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv) VALUES ('B1', 'Hof Egger', -1)")
        Using d As New Dialogs, f As frmKosten = Open()
            ClickOnTab(f.cmdAddKategorie)
            ' A category entered here must show up at once in the category column of the farm cost
            ' grid.
            TypeCell(f.grdKategorie, 1, 1, "Pacht")
            ClickOnTab(f.cmdAddBetrieb)
            TypeCell(f.grdBetriebskosten, 1, 1, "Hof Egger")
            TypeCell(f.grdBetriebskosten, 1, 2, "Pacht")
            ' Column 4 holds the cost. The saved row refers to the category by its code, hence the
            ' join needed to read its name.
            TypeCell(f.grdBetriebskosten, 1, 4, "800")
            Assert.Equal("B1 Pacht 800.0", TestRun.Scalar("SELECT Betriebscode || ' ' || Kategorie || ' ' || Kosten FROM JahrBetriebsKosten INNER JOIN kostenkategorie ON JahrBetriebsKosten.Kategoriecode = kostenkategorie.Code WHERE Wirtschaftsjahr = 2026"))
        End Using
    End Sub

    <Fact>
    Public Sub DeletedCategoryIsNoLongerOffered()
        TestRun.Open()
        conn.Execute("INSERT INTO kostenkategorie (Code, Kategorie) VALUES ('K1', 'Pacht')")
        Using d As New Dialogs, f As frmKosten = Open()
            ClickOnTab(f.cmdAddKategorie)
            ' Column 2 of the category grid acts as its delete cell.
            ClickCell(f.grdKategorie, 1, 2)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM kostenkategorie"))
            ' The category column of the farm cost grid must drop the deleted code from its
            ' DataMap.
            Assert.False(f.grdBetriebskosten.Cols(2).DataMap.Contains("K1"))
        End Using
    End Sub

    <Fact>
    Public Sub LastYearsWagesFillOnlyPersonsMissingThisYear()
        TestRun.Open()
        Person("P1", "Gruber")
        Person("P2", "Huber")
        ' P1 has wages only in 2025, while P2 has wages in both years with different values.
        PersonCost("P1", 2025, 11, 9)
        PersonCost("P2", 2025, 10, 8)
        PersonCost("P2", 2026, 13, 0)
        Using d As New Dialogs, f As frmKosten = Open()
            ClickOnTab(f.cmdCopyPersonen)
            ' P1's 2025 wages, 11 and 9, are copied to 2026. P2 already has a 2026 row, which
            ' keeps 13 and 0 instead of taking 10 and 8.
            Assert.Equal("P1 11.0 9.0|P2 13.0 0.0", TestRun.Scalar("SELECT group_concat(PersonenCode || ' ' || NormalLohn || ' ' || AlternativLohn, '|') FROM (SELECT * FROM JahrPersonenKosten WHERE Wirtschaftsjahr = 2026 ORDER BY PersonenCode)"))
            ' The three rows are the header plus the two 2026 rows.
            Assert.Equal(3, f.grdPersonenkosten.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MasterDataProductsAreTakenWithUnitAndType()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'kg', -1)")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Einheitnr, Mittelart, Aktiv) VALUES ('M1', 'Kali 60', 'E1', '6', -1)")
        ' M2 is inactive and must not be taken over.
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Einheitnr, Mittelart, Aktiv) VALUES ('M2', 'Alt', 'E1', '6', 0)")
        Using d As New Dialogs, f As frmKosten = Open()
            ClickOnTab(f.cmdStammdatenMittel)
            ' Only M1 comes over, with its unit name kg, Mittelart '6' shown as Bodenduenger, and
            ' price 0.0.
            Assert.Equal("M1 kg Bodenduenger 0.0", TestRun.Scalar("SELECT group_concat(Mittelcode || ' ' || Einheit || ' ' || Mittelart || ' ' || Preis) FROM JahrMittelKosten WHERE Wirtschaftsjahr = 2026"))
            Assert.Equal("kg", f.grdMittelkosten(1, 2))
        End Using
    End Sub

    <Fact>
    Public Sub PricePerUnitIsSavedAsShownForProductAndMaterial()
        TestRun.Open()
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv) VALUES ('M1', 'Kali 60', -1)")
        conn.Execute("INSERT INTO Material (Code, Bezeichnung, Aktiv) VALUES ('X1', 'Bindedraht', -1)")
        Using d As New Dialogs, f As frmKosten = Open()
            ClickOnTab(f.cmdAddMittel)
            TypeCell(f.grdMittelkosten, 1, 1, "Kali 60")
            TypeCell(f.grdMittelkosten, 1, 4, "20")
            ' The price 20 is typed before the packaging 4. Entering the packaging then divides
            ' the shown price, 20 / 4 = 5, and 5 is both displayed and saved.
            TypeCell(f.grdMittelkosten, 1, 3, "4")
            Assert.Equal(5.0, CDbl(f.grdMittelkosten(1, 4)))
            Assert.Equal(5.0, TestRun.Scalar("SELECT Preis FROM JahrMittelKosten"))
            ' Material costs follow the same rule in their own grid and table.
            ClickOnTab(f.cmdAddMaterial)
            TypeCell(f.grdMaterialkosten, 1, 1, "Bindedraht")
            TypeCell(f.grdMaterialkosten, 1, 4, "20")
            TypeCell(f.grdMaterialkosten, 1, 3, "4")
            Assert.Equal(5.0, TestRun.Scalar("SELECT Preis FROM JahrMaterialKosten"))
        End Using
    End Sub

    <Fact>
    Public Sub AZeroOrClearedPackagingLeavesThePriceAsItIs()
        TestRun.Open()
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv) VALUES ('M1', 'Kali 60', -1)")
        conn.Execute("INSERT INTO Material (Code, Bezeichnung, Aktiv) VALUES ('X1', 'Bindedraht', -1)")
        Using d As New Dialogs, f As frmKosten = Open()
            ClickOnTab(f.cmdAddMittel)
            TypeCell(f.grdMittelkosten, 1, 1, "Kali 60")
            TypeCell(f.grdMittelkosten, 1, 4, "20")
            ' A packaging of 0 leaves the price at 20, so no division takes place.
            TypeCell(f.grdMittelkosten, 1, 3, "0")
            Assert.Equal(20.0, TestRun.Scalar("SELECT Preis FROM JahrMittelKosten"))
            ClickOnTab(f.cmdAddMaterial)
            TypeCell(f.grdMaterialkosten, 1, 1, "Bindedraht")
            TypeCell(f.grdMaterialkosten, 1, 4, "20")
            TypeCell(f.grdMaterialkosten, 1, 3, "4")
            ' Clearing the packaging after it has turned 20 into 5 does not restore 20; the price
            ' stays 5.
            TypeCell(f.grdMaterialkosten, 1, 3, "")
            Assert.Equal(5.0, TestRun.Scalar("SELECT Preis FROM JahrMaterialKosten"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyThisYearsMachineCosts()
        TestRun.Open()
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('M1', 'Traktor', -1)")
        conn.Execute("INSERT INTO JahrMaschinenKosten (Code, Wirtschaftsjahr, MaschinenCode, Kosten_Fix) VALUES ('K1', 2026, 'M1', 5)")
        conn.Execute("INSERT INTO JahrMaschinenKosten (Code, Wirtschaftsjahr, MaschinenCode, Kosten_Fix) VALUES ('K0', 2025, 'M1', 4)")
        Using d As New Dialogs, f As frmKosten = Open()
            ' The two grid rows are the header and the 2026 row; the 2025 row is not listed.
            Assert.Equal(2, f.grdMaschinenkosten.Rows.Count)
            ClickOnTab(f.cmdDelMaschinen)
            ' Only K0, the 2025 row, is left.
            Assert.Equal("K0", TestRun.Scalar("SELECT group_concat(Code) FROM JahrMaschinenKosten"))
            Assert.Equal(1, f.grdMaschinenkosten.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PurchasesGiveTheProductsAverageGrossPrice()
        TestRun.Open()
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv) VALUES ('M1', 'Kali 60', -1)")
        conn.Execute("INSERT INTO Wareneinkauf (Code, Mittelnr, Wirtschaftsjahr, Menge, Preis, Mwst) VALUES ('W1', 'M1', 2026, 10, 200, 10)")
        conn.Execute("INSERT INTO Wareneinkauf (Code, Mittelnr, Wirtschaftsjahr, Menge, Preis, Mwst) VALUES ('W2', 'M1', 2026, 10, 100, 10)")
        ' A 2025 purchase at a far higher price shows that other years are ignored.
        conn.Execute("INSERT INTO Wareneinkauf (Code, Mittelnr, Wirtschaftsjahr, Menge, Preis, Mwst) VALUES ('W0', 'M1', 2025, 10, 900, 10)")
        Using d As New Dialogs, f As frmKosten = Open()
            ClickOnTab(f.cmdInsertKosten)
            ' The 2026 purchases give (200 + 100) / (10 + 10) = 15 per unit, and adding the Mwst
            ' of 10 percent gives 16.5. The value is compared to 3 decimal places.
            Assert.Equal(16.5, CDbl(TestRun.Scalar("SELECT Preis FROM JahrMittelKosten WHERE Wirtschaftsjahr = 2026 AND Mittelcode = 'M1'")), 3)
            Assert.Equal(2, f.grdMittelkosten.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AlternativeWageIsSetForEveryPersonOfTheYear()
        TestRun.Open()
        Person("P1", "Gruber")
        Person("P2", "Huber")
        PersonCost("P1", 2026, 11, 0)
        PersonCost("P2", 2026, 10, 0)
        PersonCost("P2", 2025, 10, 0)
        Using d As New Dialogs, f As frmKosten = Open()
            ' The wage is typed with a decimal comma, as a user would type it.
            f.txtAlternativlohn.Text = "9,5"
            ClickOnTab(f.cmdAlternativlohn)
            ' Ordered by year descending, the two 2026 rows come first and get 9.5, while the 2025
            ' row keeps 0.0.
            Assert.Equal("9.5,9.5,0.0", TestRun.Scalar("SELECT group_concat(AlternativLohn) FROM (SELECT * FROM JahrPersonenKosten ORDER BY Wirtschaftsjahr DESC, PersonenCode)"))
            ' Grid row 2, column 3 is P2's alternative wage, which is updated in the grid as well.
            Assert.Equal(9.5, CDbl(f.grdPersonenkosten(2, 3)))
        End Using
    End Sub
End Class
