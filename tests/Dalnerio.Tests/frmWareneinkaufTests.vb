Option Strict Off
Option Explicit On

Public Class frmWareneinkaufTests
    Private Function Open() As frmWareneinkauf
        ' The form is kept in the global fWareneinkauf as well as returned. DoEvents lets pending
        ' window messages run, so the form is drawn and its grids are filled before the caller
        ' clicks or types into them.
        fWareneinkauf = New frmWareneinkauf
        fWareneinkauf.Show()
        Application.DoEvents()
        Return fWareneinkauf
    End Function

    Private Sub MasterData()
        ' B1 is both active and the standard farm. That is why the saved purchase carries B1
        ' although no farm is ever typed. Kali 60 is measured in unit E1, whose name kg the grid
        ' shows. Flags are written as -1, the value the later queries compare against.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv, Standard) VALUES ('B1', 'Obsthof', -1, -1)")
        conn.Execute("INSERT INTO Lieferanten (Code, Bezeichnung) VALUES ('L1', 'Raiffeisen')")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'kg', -1)")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Einheitnr, Aktiv) VALUES ('M1', 'Kali 60', 'E1', -1)")
        conn.Execute("INSERT INTO Material (Code, Bezeichnung, Aktiv) VALUES ('MA1', 'Hagelnetz', -1)")
    End Sub

    ''' <summary>Fills a new purchase row as a user does: goods, quantity, delivery note, supplier, net price, VAT.</summary>
    Private Sub Purchase(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sWare As String, ByVal nPreis As Integer)
        ' The goods go in first, and the test reads kg from column 7 right after the fill, so the
        ' unit follows from the chosen goods. Price and VAT are addressed from the last column
        ' backwards, so the same call works on the goods grid and on the material grid.
        TypeCell(g, 1, 5, sWare)
        TypeCell(g, 1, 6, "10")
        TypeCell(g, 1, 2, "LS-7")
        TypeCell(g, 1, 4, "Raiffeisen")
        TypeCell(g, 1, g.Cols.Count - 2, CStr(nPreis))
        TypeCell(g, 1, g.Cols.Count - 1, "10")
    End Sub

    <Fact>
    Public Sub PurchasesEnteredAreSavedForTheYearAndTakenIntoTheCosts()
        TestRun.Open()
        MasterData()
        Using d As New Dialogs, f As frmWareneinkauf = Open()
            f.cmdAddEinkauf.PerformClick()
            Purchase(f.grdEinkauf, "Kali 60", 200)
            Assert.Equal("kg", f.grdEinkauf(1, 7))
            f.tabMain.SelectedTab = f.tabMaterial
            f.cmdAddEinkaufMaterial.PerformClick()
            Purchase(f.grdEinkaufMaterial, "Hagelnetz", 500)
        End Using
        Assert.Equal(Today, CDate(TestRun.Scalar("SELECT Lieferscheindatum FROM Wareneinkauf")))
        ' The names typed into the grid come back as codes: Raiffeisen becomes L1 and Kali 60
        ' becomes M1. The farm is the standard farm B1. Quantity, price and VAT are cast to
        ' integer so the text comparison does not depend on how the numbers are stored.
        Assert.Equal("LS-7 B1 L1 M1 10 kg 200 10 2026", TestRun.Scalar("SELECT Lieferscheinnr || ' ' || BetriebsCode || ' ' || Lieferantcode || ' ' || Mittelnr || ' ' || CAST(Menge AS INTEGER) || ' ' || einheit || ' ' || CAST(Preis AS INTEGER) || ' ' || CAST(Mwst AS INTEGER) || ' ' || Wirtschaftsjahr FROM Wareneinkauf"))
        Assert.Equal("B1 L1 MA1 10 500 10 2026", TestRun.Scalar("SELECT BetriebsCode || ' ' || Lieferantcode || ' ' || Materialnr || ' ' || CAST(Menge AS INTEGER) || ' ' || CAST(Preis AS INTEGER) || ' ' || CAST(Mwst AS INTEGER) || ' ' || Wirtschaftsjahr FROM WareneinkaufMaterial WHERE Lieferscheinnr = 'LS-7'"))
        ' "Kosten von Wareneinkauf übernehmen" takes the gross price per unit.
        Using d As New Dialogs, k As New frmKosten
            k.Show()
            Application.DoEvents()
            Raise(k.cmdInsertKosten, "OnClick", EventArgs.Empty)
            Raise(k.cmdInsertKostenMaterial, "OnClick", EventArgs.Empty)
        End Using
        ' Worked: a net price of 200 plus 10 % VAT is 220 for 10 kg, which gives 22 per unit. The
        ' hail net gives 500 × 1.1 / 10 = 55. The last argument compares to 3 decimal places.
        Assert.Equal(22.0, CDbl(TestRun.Scalar("SELECT Preis FROM JahrMittelKosten WHERE Wirtschaftsjahr = 2026 AND Mittelcode = 'M1'")), 3)
        Assert.Equal(55.0, CDbl(TestRun.Scalar("SELECT Preis FROM JahrMaterialKosten WHERE Wirtschaftsjahr = 2026 AND Materialcode = 'MA1'")), 3)
    End Sub

    <Fact>
    Public Sub PurchasesOfTheYearAreListedAndTheChosenOneDeleted()
        TestRun.Open()
        MasterData()
        conn.Execute("INSERT INTO Wareneinkauf (Code, Mittelnr, Wirtschaftsjahr, Menge, Lieferscheindatum) VALUES ('W1', 'M1', 2026, 5, '2026-03-01 00:00:00')")
        conn.Execute("INSERT INTO Wareneinkauf (Code, Mittelnr, Wirtschaftsjahr, Menge, Lieferscheindatum) VALUES ('W2', 'M1', 2026, 7, '2026-04-01 00:00:00')")
        conn.Execute("INSERT INTO Wareneinkauf (Code, Mittelnr, Wirtschaftsjahr, Menge, Lieferscheindatum) VALUES ('W0', 'M1', 2025, 9, '2025-04-01 00:00:00')")
        Using d As New Dialogs, f As frmWareneinkauf = Open()
            ' The three rows are the header plus W1 and W2. W0 belongs to 2025 and is not listed.
            Assert.Equal(3, f.grdEinkauf.Rows.Count)
            f.grdEinkauf.Row = 1
            f.cmdDelEinkauf.PerformClick()
            ' With W1 in row 1 deleted, W2 moves up into row 1.
            Assert.Equal("W2", f.grdEinkauf(1, 0))
        End Using
        ' The 2025 purchase W0 is left untouched by the delete.
        Assert.Equal("W0,W2", TestRun.Scalar("SELECT group_concat(Code) FROM (SELECT Code FROM Wareneinkauf ORDER BY Code)"))
    End Sub
End Class
