Option Strict Off
Option Explicit On

Public Class frmMateriallagerTests
    ''' <summary>The year of today's date: the stock is counted up to today.</summary>
    Private ReadOnly J As Integer = Now.Year

    Private Function Open() As frmMateriallager
        fMlager = New frmMateriallager
        fMlager.Show()
        Application.DoEvents()
        Return fMlager
    End Function

    ''' <summary>Material X1 (Rolle) and X2 (Stück), farms B1 (section A1, 400 m²) and B2 (section A2).</summary>
    Private Sub Basics()
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'Rolle', -1)")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E2', 'Stück', -1)")
        conn.Execute("INSERT INTO Material (Code, Bezeichnung, Einheitcode, Aktiv) VALUES ('X1', 'Bindedraht', 'E1', -1)")
        conn.Execute("INSERT INTO Material (Code, Bezeichnung, Einheitcode, Aktiv) VALUES ('X2', 'Netzklammer', 'E2', -1)")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv) VALUES ('B1', 'Hof', 'Gruber', 'Anna', -1)")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv) VALUES ('B2', 'Zweiter Hof', 'Huber', 'Max', -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, BetriebsCode, Aktiv) VALUES ('A1', 'B1', -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, BetriebsCode, Aktiv) VALUES ('A2', 'B2', -1)")
    End Sub

    ''' <summary>
    ''' Each row gets a new Guid as its code, and the unit is always E1; an empty sBetrieb stands
    ''' for the general store, shown as "Allgemeines Lager".
    ''' </summary>
    Private Sub Stock(ByVal sMaterial As String, ByVal sBetrieb As String, ByVal nJahr As Integer, ByVal dAnfang As Double, Optional ByVal dVerbrauch As Double = 0, Optional ByVal dZukauf As Double = 0)
        conn.Execute("INSERT INTO MaterialLager (Code, Materialnr, Betriebscode, EinheitCode, Wirtschaftsjahr, Anfangsmenge, Verbrauchsmenge, Zukauf) VALUES ('" & Guid.NewGuid.ToString & "', '" & sMaterial & "', '" & sBetrieb & "', 'E1', " & nJahr & ", " & dAnfang & ", " & dVerbrauch & ", " & dZukauf & ")")
    End Sub

    ''' <summary>A booking of 1000 m² on 1 January using dMenge of X1, 400 m² of it on A1 (B1) and 600 on A2 (B2).</summary>
    Private Sub Booking(ByVal dMenge As Double)
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, GesamtFlaeche) VALUES ('BU1', 1, " & J & ", '" & J & "-01-01 00:00:00', '4', 1000)")
        conn.Execute("INSERT INTO BuchungMaterial (Buchungsnr, Wirtschaftsjahr, Materialcode, Menge) VALUES (1, " & J & ", 'X1', " & dMenge & ")")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche) VALUES (1, " & J & ", 'A1', 400)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche) VALUES (1, " & J & ", 'A2', 600)")
    End Sub

    Private Sub Purchase(ByVal sMaterial As String, ByVal sBetrieb As String, ByVal dMenge As Double)
        conn.Execute("INSERT INTO WareneinkaufMaterial (Code, Materialnr, Betriebscode, Menge, Lieferscheindatum, Wirtschaftsjahr) VALUES ('" & Guid.NewGuid.ToString & "', '" & sMaterial & "', '" & sBetrieb & "', " & dMenge & ", '" & J & "-01-01 00:00:00', " & J & ")")
    End Sub

    <Fact>
    Public Sub StockIsCountedForTheStoreAndAFarmsShareOfTheBookings()
        TestRun.Open(J)
        Basics()
        Stock("X1", "", J, 5)
        Stock("X1", "B1", J, 3)
        Booking(10)
        Purchase("X1", "", 12)
        Using d As New Dialogs, f As frmMateriallager = Open()
            ' Row fields are opening|purchase|consumption|closing: 5 + 12 purchased − 10 used by
            ' the booking = 7 left in the store.
            Assert.Equal("5|12|10|7", StockRow(f.grdLager, "Bindedraht"))
            ' The loaded figures are also written to Lagerdruck, with the same closing stock of 7.
            Assert.Equal(7.0, TestRun.Scalar("SELECT Endmenge FROM Lagerdruck WHERE Code = 'X1'"))
            ' Index 1 of the farm list is B1 here, as the message naming "Hof Gruber Anna"
            ' confirms below.
            f.cboBetrieb.SelectedIndex = 1
            f.cmdLoadBetrieb.PerformClick()
            ' Loading the farm alone shows only its own opening of 3, with no share of the booking
            ' yet.
            Assert.Equal("3|0|0|3", StockRow(f.grdLager, "Bindedraht"))
            f.cmdBerechnen.PerformClick()
            ' The calculation gives B1 its share by area: 10 × 400 / 1000 = 4 used, so 3 − 4 = −1.
            Assert.Equal("3|0|4|-1", StockRow(f.grdLager, "Bindedraht"))
            Assert.Contains("Hof Gruber Anna", d.Seen.Single)
        End Using
    End Sub

    <Fact>
    Public Sub PurchasesCountAlsoInAYearWithoutBookings()
        TestRun.Open(J)
        Basics()
        Purchase("X2", "", 12)
        Using d As New Dialogs, f As frmMateriallager = Open()
            ' With no stock row and no booking, the purchase alone fills the row: 0 + 12 − 0 = 12.
            Assert.Equal("0|12|0|12", StockRow(f.grdLager, "Netzklammer"))
        End Using
    End Sub

    <Fact>
    Public Sub MaterialRowsAreAddedEditedAndDeleted()
        TestRun.Open(J)
        Basics()
        Using d As New Dialogs, f As frmMateriallager = Open()
            f.cmdAddMaterial.PerformClick()
            TypeCell(f.grdLager, 1, 1, "Netzklammer")
            TypeCell(f.grdLager, 1, 3, "200")
            ' The unit E2 comes from the material, not from the grid; the row is saved for the
            ' store (empty farm code) and for year J.
            Assert.Equal("E2|200.0||" & J, TestRun.Scalar("SELECT EinheitCode || '|' || Anfangsmenge || '|' || Betriebscode || '|' || Wirtschaftsjahr FROM MaterialLager WHERE Materialnr = 'X2'"))
            Assert.Equal("Stück", f.grdLager.GetCellRange(1, 2).DataDisplay)
            ' Column 6 shows the closing stock, which here equals the 200 opening.
            Assert.Equal(200.0, f.grdLager(1, 6))
            ' Column 7 is the delete cell.
            ClickCell(f.grdLager, 1, 7)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM MaterialLager"))
            Assert.Equal(1, f.grdLager.Rows.Count)
            conn.Execute("INSERT INTO Material (Code, Bezeichnung, Einheitcode, Aktiv) VALUES ('X3', 'Pfahl', 'E2', -1)")
            ' Refresh reloads the material list, so a material inserted while the form is open
            ' becomes selectable.
            f.cmdRefresh.PerformClick()
            Assert.True(f.grdLager.Cols(1).DataMap.Contains("X3"))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingStockOfLastYearBecomesThisYearsOpening()
        TestRun.Open(J)
        Basics()
        Stock("X1", "", J - 1, 50, 30, 20)
        Stock("X2", "B1", J - 1, 9)
        Using d As New Dialogs, f As frmMateriallager = Open()
            f.cmdLagerUebernahme.PerformClick()
            ' Last year's store row is carried over as 50 − 30 used + 20 purchased = 40.
            Assert.Equal(40.0, TestRun.Scalar("SELECT Anfangsmenge FROM MaterialLager WHERE Materialnr = 'X1' AND Betriebscode = '' AND Wirtschaftsjahr = " & J))
            ' The farm row of X2 is not carried over; only store rows are.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM MaterialLager WHERE Materialnr = 'X2' AND Wirtschaftsjahr = " & J))
            Assert.Equal("40|0|0|40", StockRow(f.grdLager, "Bindedraht"))
        End Using
    End Sub

    <Fact>
    Public Sub CarryOverOfTheStoreLeavesAFarmsRowOfTheSameMaterial()
        TestRun.Open(J)
        Basics()
        Stock("X1", "", J - 1, 50, 30, 20)
        Stock("X1", "B1", J, 9)
        Using d As New Dialogs, f As frmMateriallager = Open()
            f.cmdLagerUebernahme.PerformClick()
            ' Ordered by farm code, the store row (empty code) comes first with 40, and B1's
            ' existing row of 9 is left as it was.
            Assert.Equal("|40.0,B1|9.0", TestRun.Scalar("SELECT group_concat(Betriebscode || '|' || Anfangsmenge) FROM (SELECT * FROM MaterialLager WHERE Wirtschaftsjahr = " & J & " ORDER BY Betriebscode)"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheStoresRowsOfThisYearOnly()
        TestRun.Open(J)
        Basics()
        Stock("X1", "", J, 5)
        Stock("X2", "", J, 5)
        Stock("X1", "", J - 1, 5)
        Stock("X1", "B1", J, 5)
        Using d As New Dialogs, f As frmMateriallager = Open()
            f.LagerLöschenToolStripMenuItem.PerformClick()
            ' Only the store rows of year J are gone: B1's row of this year and the store row of
            ' last year remain.
            Assert.Equal("B1|" & J & ",|" & (J - 1), TestRun.Scalar("SELECT group_concat(Betriebscode || '|' || Wirtschaftsjahr) FROM (SELECT * FROM MaterialLager ORDER BY Wirtschaftsjahr DESC)"))
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreviewAndDesignTakeTheLastCountOfTheMarkedFarms()
        Dim sRun As String = TestRun.Open(J)
        Basics()
        Stock("X1", "", J, 100)
        Stock("X1", "B1", J, 3)
        Stock("X1", "B2", J, 17)
        Booking(10)
        Using d As New Dialogs, f As frmMateriallager = Open()
            f.cmdPreview.PerformClick()
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "Materiallager.txt"))
            ' The store preview gives 100 − 10 = 90.
            Assert.Contains("Endmenge = 90", sOut)
            Assert.Contains("Variable Betrieb = Allgemeines Lager", sOut)
            ClickCell(f.grdBetriebsauswahlDruck, 1, 1)
            ' Rows 1 and 2 of the print selection are marked together, one by clicking and one by
            ' setting Selected.
            f.grdBetriebsauswahlDruck.Rows(2).Selected = True
            f.cmdBerechnen.PerformClick()
            ' With several farms marked, the calculation only shows a message about multiple
            ' farms.
            Assert.Contains("mehrere Betriebe", d.Seen.Last)
            f.cmdPrint.PerformClick()
            sOut = File.ReadAllText(Path.Combine(sRun, "reports", "materiallager.txt"))
            ' Printing adds up the marked farms: opening 3 + 17 = 20, use 4 + 6 = 10, so 20 − 10 =
            ' 10 left.
            Assert.Contains("Anfangsmenge = 20", sOut)
            Assert.Contains("Endmenge = 10", sOut)
            ' The printed figures are not written back to B1's stock row, whose consumption stays
            ' 0.
            Assert.Equal(0.0, TestRun.Scalar("SELECT Verbrauchsmenge FROM MaterialLager WHERE Betriebscode = 'B1'"))
            f.MarkierungenEntfernenToolStripMenuItem.PerformClick()
            Assert.False(f.grdBetriebsauswahlDruck.Rows(1).Selected Or f.grdBetriebsauswahlDruck.Rows(2).Selected)
            f.DesignToolStripMenuItem.PerformClick()
            ' The design item opens the same report in design mode.
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "materiallager.txt")))
        End Using
    End Sub
End Class
