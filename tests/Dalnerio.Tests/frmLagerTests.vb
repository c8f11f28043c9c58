Option Strict Off
Option Explicit On

''' <summary>
''' Tests the stock window. It counts each product's opening stock, purchases and use, either for
''' the general store (rows with an empty farm code) or for one farm. It also covers carrying last
''' year's closing stock into this year, maintaining stock rows, and writing the print files. Basics
''' seeds units, two products, a farm B1 with section A1, and its marketing association. Stock,
''' Booking and Purchase add stock rows, sprayings on A1 and purchases in year J. Open keeps the
''' window in the shared fLager field, and counted results are read from the grid through StockRow
''' and from the Lager and Lagerdruck tables.
''' </summary>
Public Class frmLagerTests
    ''' <summary>The year of today's date: the stock is counted up to today, from 1 January of that year.</summary>
    Private ReadOnly J As Integer = Now.Year

    Private Function Open() As frmLager
        fLager = New frmLager
        fLager.Show()
        Application.DoEvents()
        Return fLager
    End Function

    ''' <summary>Units, a plant-protection product M1 (kg) and a fertiliser M2 (l), a farm B1 with section A1.</summary>
    Private Sub Basics(Optional ByVal sVerband As String = "GARVIVO")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'kg', -1)")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E2', 'l', -1)")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Einheitnr, Mittelart, Aktiv) VALUES ('M1', 'Funguran', 'E1', '1', -1)")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Einheitnr, Mittelart, Aktiv) VALUES ('M2', 'Kalkammonsalpeter', 'E2', '6', -1)")
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, Verband) VALUES ('V1', '" & sVerband & "')")
        ' B1 is active and marked Standard; the print test shows that printing is refused once no
        ' farm is standard.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv, Standard, Vermarktungsbetrieb) VALUES ('B1', 'Hof', 'Gruber', 'Anna', -1, -1, 'V1')")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, BetriebsCode, Aktiv) VALUES ('A1', 'B1', -1)")
    End Sub

    Private Sub Stock(ByVal sMittel As String, ByVal sBetrieb As String, ByVal nJahr As Integer, ByVal dAnfang As Double, Optional ByVal dVerbrauch As Double = 0, Optional ByVal dZukauf As Double = 0)
        ' Each row gets a fresh Guid as Code and unit E1 whatever the product, and an empty
        ' sBetrieb makes it a row of the general store.
        conn.Execute("INSERT INTO Lager (Code, Mittelnr, Betriebscode, Einheitcode, Wirtschaftsjahr, Anfangsmenge, Verbrauchsmenge, Zukauf) VALUES ('" & Guid.NewGuid.ToString & "', '" & sMittel & "', '" & sBetrieb & "', 'E1', " & nJahr & ", " & dAnfang & ", " & dVerbrauch & ", " & dZukauf & ")")
    End Sub

    ''' <summary>A spraying (type 2) on section A1 with hl, using dMenge of the product (dMengeHl per hl).</summary>
    Private Sub Booking(ByVal nNr As Integer, ByVal dDatum As Date, ByVal sMittel As String, ByVal dMenge As Double, ByVal dMengeHl As Double, ByVal dHl As Double)
        ' The date is written as 'yyyy-MM-dd 00:00:00' text, and BuchungsartCode '2' marks the
        ' spraying.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode) VALUES ('BU" & nNr & "', " & nNr & ", " & J & ", '" & dDatum.ToString("yyyy-MM-dd") & " 00:00:00', '2')")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode, Menge, Menge_hl) VALUES (" & nNr & ", " & J & ", '" & sMittel & "', " & dMenge & ", " & dMengeHl & ")")
        ' Binding the booking to section A1 ties it to farm B1, and a farm count finds its use
        ' through this link.
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, hl) VALUES (" & nNr & ", " & J & ", 'A1', " & dHl & ")")
    End Sub

    Private Sub Purchase(ByVal sMittel As String, ByVal sBetrieb As String, ByVal dMenge As Double)
        ' Every purchase is dated 1 January of J and booked to year J.
        conn.Execute("INSERT INTO Wareneinkauf (Code, Mittelnr, BetriebsCode, Menge, Lieferscheindatum, Wirtschaftsjahr) VALUES ('" & Guid.NewGuid.ToString & "', '" & sMittel & "', '" & sBetrieb & "', " & dMenge & ", '" & J & "-01-01 00:00:00', " & J & ")")
    End Sub

    <Fact>
    Public Sub StockIsCountedFromOpeningPurchasesAndUseForTheStoreAndAFarm()
        TestRun.Open(J)
        Basics()
        Stock("M1", "", J, 100)
        Booking(1, New Date(J, 1, 1), "M1", 30, 2, 5)
        Purchase("M1", "", 20)
        Stock("M1", "B1", J, 40)
        Using d As New Dialogs, f As frmLager = Open()
            ' For the store, 100 opening + 20 bought − 30 used = 90. The grid row reads
            ' opening|purchases|use|closing.
            Assert.Equal("100|20|30|90", StockRow(f.grdLager, "Funguran"))
            ' The count is also written to Lagerdruck.
            Assert.Equal(90.0, TestRun.Scalar("SELECT Endmenge FROM Lagerdruck WHERE Code = 'M1'"))
            ' Index 1 of the farm list is expected to be farm B1.
            f.cboBetrieb.SelectedIndex = 1
            f.cmdLoadBetrieb.PerformClick()
            ' For B1 the use is 2 per hl × 5 hl = 10, not the booking's total of 30, which gives
            ' 40 − 10 = 30. The store's purchase is not counted for the farm.
            Assert.Equal("40|0|10|30", StockRow(f.grdLager, "Funguran"))
            ' Exactly one message, about the stock count, is shown when the farm is loaded.
            Assert.Contains("Lagerberechnung", d.Seen.Single)
            ' The farm's use is saved back into its Lager row.
            Assert.Equal(10.0, TestRun.Scalar("SELECT Verbrauchsmenge FROM Lager WHERE Betriebscode = 'B1'"))
        End Using
    End Sub

    <Fact>
    Public Sub QuarterDateLeavesLaterBookingsOutAndEmptyQuantitiesStopTheCount()
        TestRun.Open(J)
        Basics()
        Stock("M1", "", J, 100)
        Booking(1, New Date(J, 1, 1), "M1", 30, 2, 5)
        Booking(2, New Date(J, 5, 2), "M1", 7, 1, 7)
        Using d As New Dialogs, f As frmLager = Open()
            ' radMai leaves booking 2 of 2 May out of the count, so 100 − 30 = 70 with no
            ' purchases.
            f.radMai.Checked = True
            f.cmdBerechnen.PerformClick()
            Assert.Equal("100|0|30|70", StockRow(f.grdLager, "Funguran"))
            ' A booking with quantity 0 is added while the window is open, so the next count must
            ' run into it.
            Booking(3, New Date(J, 1, 1), "M1", 0, 0, 5)
            f.cmdBerechnen.PerformClick()
            Assert.Contains("leere Mittelmenge", d.Seen.Last)
            ' The last message reports the empty quantity and names booking 3, its number followed
            ' by a slash.
            Assert.Contains(" 3/", d.Seen.Last)
        End Using
    End Sub

    <Fact>
    Public Sub MarkedFarmsAreSummedForThePrintAndTheMarksReset()
        Dim sRun As String = TestRun.Open(J)
        Basics()
        ' B2 has neither a Standard flag nor a marketing farm.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv) VALUES ('B2', 'Zweiter Hof', 'Huber', 'Max', -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, BetriebsCode, Aktiv) VALUES ('A2', 'B2', -1)")
        Stock("M1", "B1", J, 40)
        Stock("M1", "B2", J, 60)
        Stock("M1", "", J, 500)
        Booking(1, New Date(J, 1, 1), "M1", 30, 2, 5)
        ' The purchase goes to B2, so B2's count gets it and B1's count does not.
        Purchase("M1", "B2", 8)
        Using d As New Dialogs, f As frmLager = Open()
            ClickCell(f.grdBetriebsauswahlDruck, 1, 1)
            ' Clicking row 1 marks B1, and selecting row 2 marks B2 for the summed print.
            f.grdBetriebsauswahlDruck.Rows(2).Selected = True
            f.cmdPreview.PerformClick()
            ' B1 gives 40 − 2 × 5 = 30 and B2 gives 60 + 8 = 68, together 98.
            Assert.Equal(98.0, TestRun.Scalar("SELECT Endmenge FROM Lagerdruck WHERE Code = 'M1'"))
            ' Summing the farms for the print leaves their opening stock in Lager unchanged.
            Assert.Equal(40.0, TestRun.Scalar("SELECT Anfangsmenge FROM Lager WHERE Betriebscode = 'B1'"))
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "globalgaplager_garvivo_pfl.txt"))
            Assert.Contains("Endmenge = 98", sOut)
            f.cmdResetLagerdruck.PerformClick()
            ' After the reset neither farm row stays marked.
            Assert.False(f.grdBetriebsauswahlDruck.Rows(1).Selected Or f.grdBetriebsauswahlDruck.Rows(2).Selected)
            f.cmdBerechnen.PerformClick()
            ' The store count now gives 500 + 8 − 30 = 478: it takes the whole booking and, here,
            ' also the purchase booked to B2.
            Assert.Equal(478.0, TestRun.Scalar("SELECT Endmenge FROM Lagerdruck WHERE Code = 'M1'"))
        End Using
    End Sub

    <Fact>
    Public Sub ProductRowsAreAddedEditedAndDeletedAndMasterDataAddsTheRest()
        TestRun.Open(J)
        Basics()
        Using d As New Dialogs, f As frmLager = Open()
            f.cmdAddMittel.PerformClick()
            TypeCell(f.grdLager, 1, 1, "Funguran")
            TypeCell(f.grdLager, 1, 3, "50")
            ' The new row takes unit E1 from the product, an empty farm code for the store, and
            ' the year J.
            Assert.Equal("E1|50.0||" & J, TestRun.Scalar("SELECT Einheitcode || '|' || Anfangsmenge || '|' || Betriebscode || '|' || Wirtschaftsjahr FROM Lager WHERE Mittelnr = 'M1'"))
            Assert.Equal("kg", f.grdLager.GetCellRange(1, 2).DataDisplay)
            f.cmdInsertStammdaten.PerformClick()
            ' Master data adds M2, the only product not yet listed, so the grid then has the
            ' header plus two rows.
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Lager"))
            Assert.Equal(3, f.grdLager.Rows.Count)
            ' FindRow looks up Funguran in column 1, and column 7 of that row acts as the delete
            ' cell.
            ClickCell(f.grdLager, f.grdLager.FindRow("Funguran", 1, 1, False, True, False), 7)
            Assert.Equal("M2", TestRun.Scalar("SELECT group_concat(Mittelnr) FROM Lager"))
            Assert.Equal(2, f.grdLager.Rows.Count)
            conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Einheitnr, Mittelart, Aktiv) VALUES ('M3', 'Schwefel', 'E1', '1', -1)")
            ' Refreshing the combo boxes brings M3, added after the window opened, into the
            ' DataMap of column 1.
            f.KombinationsfelderAktualisierenToolStripMenuItem.PerformClick()
            Assert.True(f.grdLager.Cols(1).DataMap.Contains("M3"))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingStockOfLastYearBecomesThisYearsOpening()
        TestRun.Open(J)
        Basics()
        ' Last year's store row: 100 opening − 30 use + 20 purchase = 90 closing.
        Stock("M1", "", J - 1, 100, 30, 20)
        Stock("M2", "B1", J - 1, 10, 0, 0)
        Using d As New Dialogs, f As frmLager = Open()
            f.cmdLagerUebernahme.PerformClick()
            Assert.Equal(90.0, TestRun.Scalar("SELECT Anfangsmenge FROM Lager WHERE Mittelnr = 'M1' AND Wirtschaftsjahr = " & J))
            ' B1's row of M2 is not carried over, even though it still holds 10.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Lager WHERE Mittelnr = 'M2' AND Wirtschaftsjahr = " & J))
            Assert.Equal("90", CStr(f.grdLager(1, 3)))
            ' A second take-over must not add another row for M1.
            f.cmdLagerUebernahme.PerformClick()
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Lager WHERE Mittelnr = 'M1' AND Wirtschaftsjahr = " & J))
        End Using
    End Sub

    <Fact>
    Public Sub ChosenEarlierYearTakesItsOwnPurchases()
        TestRun.Open(J)
        Basics()
        Stock("M1", "", J - 1, 100)
        Purchase("M1", "", 20)
        conn.Execute("INSERT INTO Wareneinkauf (Code, Mittelnr, BetriebsCode, Menge, Lieferscheindatum, Wirtschaftsjahr) VALUES ('W0', 'M1', '', 5, '" & (J - 1) & "-06-01 00:00:00', " & (J - 1) & ")")
        Using d As New Dialogs, f As frmLager = Open()
            ' Choosing J − 1 before counting makes the count use only that year's purchases.
            f.cboWirtschaftsjahr.Text = CStr(J - 1)
            f.cmdBerechnen.PerformClick()
            ' Only W0's 5 counts, and the 20 bought in J is left out.
            Assert.Equal(5.0, TestRun.Scalar("SELECT Zukauf FROM Lager WHERE Wirtschaftsjahr = " & (J - 1)))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheStoresRowsOfTheChosenYearOnly()
        TestRun.Open(J)
        Basics()
        Stock("M1", "", J, 100)
        Stock("M2", "", J, 10)
        Stock("M1", "", J - 1, 100)
        Stock("M1", "B1", J, 40)
        Using d As New Dialogs, f As frmLager = Open()
            ' Deleting removes only the store's rows of year J: M1 and M2 go, while B1's row of J
            ' and the store's row of J − 1 stay.
            f.LagerLöschenToolStripMenuItem.PerformClick()
            ' The second entry starts with '|' because the store's farm code is empty.
            Assert.Equal("B1|" & J & ",|" & (J - 1), TestRun.Scalar("SELECT group_concat(Betriebscode || '|' || Wirtschaftsjahr) FROM (SELECT * FROM Lager ORDER BY Wirtschaftsjahr DESC)"))
            Assert.Equal(1, f.grdLager.Rows.Count)
            f.cboWirtschaftsjahr.Text = CStr(J - 1)
            f.LagerLöschenToolStripMenuItem.PerformClick()
            ' With J − 1 chosen, that year's store row goes too, leaving only B1's row.
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Lager"))
        End Using
    End Sub

    <Fact>
    Public Sub UnitsOfTheStockFollowTheProducts()
        TestRun.Open(J)
        Basics()
        Stock("M1", "", J, 100)
        Using d As New Dialogs, f As frmLager = Open()
            ' The product's unit is changed behind the open window.
            conn.Execute("UPDATE Mittel SET Einheitnr = 'E2' WHERE Code = 'M1'")
            ' Updating the units copies E2 into the stock row, and the grid then shows its name l.
            f.EinheitenAktualisierenToolStripMenuItem.PerformClick()
            Assert.Equal("E2", TestRun.Scalar("SELECT Einheitcode FROM Lager"))
            Assert.Equal("l", f.grdLager.GetCellRange(1, 2).DataDisplay)
        End Using
    End Sub

    <Fact>
    Public Sub PrintUsesTheStandardFarmsAssociationAndTheKindOfProduct()
        Dim sRun As String = TestRun.Open(J)
        ' The association VOG puts 'vog' into the report file names.
        Basics("VOG")
        Stock("M1", "", J, 100)
        Stock("M2", "", J, 10)
        Using d As New Dialogs, f As frmLager = Open()
            f.cmdPreview.PerformClick()
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "globalgaplager_vog_pfl.txt"))
            Assert.Contains("Bezeichnung = Funguran", sOut)
            Assert.DoesNotContain("Kalkammonsalpeter", sOut)
            ' The plant-protection print lists Funguran, leaves the fertiliser out, and labels the
            ' store 'Allgemeines Lager'.
            Assert.Contains("Variable Betrieb = Allgemeines Lager", sOut)
            f.radDuenger.Checked = True
            f.cmdPrint.PerformClick()
            ' With radDuenger checked, the print switches to the fertiliser file.
            sOut = File.ReadAllText(Path.Combine(sRun, "reports", "globalgaplager_vog_duenger.txt"))
            Assert.Contains("Bezeichnung = Kalkammonsalpeter", sOut)
            ' The design menu rewrites the same report file in design mode.
            f.DesignToolStripMenuItem.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "globalgaplager_vog_duenger.txt")))
            conn.Execute("UPDATE Betriebe SET Standard = 0")
            f.cmdPreview.PerformClick()
            ' Without any standard farm the print is refused with a message that mentions the
            ' standard farm.
            Assert.Contains("Standardbetrieb", d.Seen.Last)
        End Using
    End Sub

    <Fact>
    Public Sub CompletePrintKeepsProductsUsedUp()
        Dim sRun As String = TestRun.Open(J)
        Basics()
        Stock("M1", "", J, 100)
        Stock("M2", "", J, 10)
        Booking(1, New Date(J, 1, 1), "M2", 10, 1, 10)
        Using d As New Dialogs, f As frmLager = Open()
            ' M2 is used up, 10 − 10 = 0, and has no Lagerdruck row after the count.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Lagerdruck WHERE Code = 'M2'"))
            f.radDuenger.Checked = True
            f.cmdPreviewAll.PerformClick()
            Dim sFile As String = Path.Combine(sRun, "reports", "globalgaplager_komplett_duenger.txt")
            ' The complete print still lists Kalkammonsalpeter, in a 'komplett' file that both
            ' preview and print write.
            Assert.Contains("Bezeichnung = Kalkammonsalpeter", File.ReadAllText(sFile))
            f.cmdPrintAll.PerformClick()
            Assert.Contains("Bezeichnung = Kalkammonsalpeter", File.ReadAllText(sFile))
            ' The design menu for the complete print writes the same file in design mode.
            f.DesignKomplettToolStripMenuItem.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(sFile))
        End Using
    End Sub
End Class
