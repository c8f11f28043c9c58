Option Strict Off
Option Explicit On

Public Class frmOGImportTests
    Private Function Open() As frmOGImport
        fOgImport = New frmOGImport
        fOgImport.Show()
        Application.DoEvents()
        Return fOgImport
    End Function

    ''' <summary>Two farms; the second has no first name, as a company often has none.</summary>
    Private Shared Sub Farms()
        ' Aktiv -1 is the stored True. The farm combo joins Firma, Nachname and Vorname with
        ' spaces, so B1 shows all three and B2, with no first name, ends in a trailing space.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Vorname, Aktiv) VALUES ('B1', 'Hof Egger', 'Egger', 'Anna', -1)")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Nachname, Aktiv) VALUES ('B2', 'Obsthof', 'Huber', -1)")
    End Sub

    Private Shared Sub Row(ByVal sFarm As String, ByVal nJahr As Integer, ByVal sLieferschein As String, ByVal sWiese As String, ByVal sSorte As String, ByVal nKg As Integer, ByVal sPreis As String)
        ' The price comes in as text, so the SQL keeps a dot decimal whatever the culture. Every
        ' row is dated 15 September of its year and has Prodata 0.
        conn.Execute("INSERT INTO Endabrechnung (Betriebscode, Wirtschaftsjahr, Lieferschein, Datum, Wiese, Sortebez, Kg, Preis, Prodata) VALUES ('" & sFarm & "', " & nJahr & ", '" & sLieferschein & "', '15.09." & nJahr & "', '" & sWiese & "', '" & sSorte & "', " & nKg & ", " & sPreis & ", 0)")
    End Sub

    ''' <summary>A settlement as the cooperative sends it (comma separated): a title line, a header line, then one line a delivery.</summary>
    Private Shared Function SettlementFile(ByVal sRun As String) As String
        Dim sFile As String = Path.Combine(sRun, "abrechnung.csv")
        ' Numbers with a decimal comma are quoted, so the comma isn't read as a field separator.
        ' The stored weight comes from the Kg column (950,5), not from Netto (1000), and the
        ' meadow comes from the twelfth column.
        File.WriteAllLines(sFile, {"Endabrechnung 2026",
            "NK,LS,Datum,Sorte,Bezeichnung,Netto,Qual,Anbau,Lage,Pfl,,Wiese,,Kl1,Kl2,Kg,Preis",
            "1,4711,15.09.2026,12,Gala,1000,I,IP,Tal,1,,Obere,,I,75,""950,5"",""0,45""",
            "2,4712,20.09.2026,14,Fuji,500,I,IP,Tal,1,,Untere,,II,80,""480"",""0,3"""})
        Return sFile
    End Function

    <Fact>
    Public Sub SettlementFileIsReadForTheChosenFarm()
        Dim sRun As String = TestRun.Open()
        Farms()
        Using d As New Dialogs, f As frmOGImport = Open()
            ' The trailing space is part of the text, because B2 has no first name.
            Pick(f.cboBetrieb, "Obsthof Huber ")
            Pick(f.cbosysteme, "Raiffeisen 2015")
            PickFile(f.OpenFile, SettlementFile(sRun))
            f.cmdDateiEinlesen.PerformClick()
            ' Both lines go to the chosen farm B2 in year 2026. The decimal commas come back as
            ' 950.5 and 0.45, and 480 comes back as 480.0 because Kg is stored as a real.
            Assert.Equal("B2 4711 15.09.2026 Gala Obere 950.5 0.45|B2 4712 20.09.2026 Fuji Untere 480.0 0.3", TestRun.Scalar("SELECT group_concat(Betriebscode || ' ' || Lieferschein || ' ' || Datum || ' ' || Sortebez || ' ' || Wiese || ' ' || Kg || ' ' || Preis, '|') FROM (SELECT * FROM Endabrechnung WHERE Wirtschaftsjahr = 2026 ORDER BY Lieferschein)"))
            Assert.Equal("2 Datensätze vorhanden", f.lblDatensaetze.Text)
            ' The grid now holds the stored rows, which a save leaves as they are.
            f.cmdSave.PerformClick()
            Assert.Equal("B2 4711 15.09.2026 Gala Obere I 950.5 0.45|B2 4712 20.09.2026 Fuji Untere II 480.0 0.3", TestRun.Scalar("SELECT group_concat(Betriebscode || ' ' || Lieferschein || ' ' || Datum || ' ' || Sortebez || ' ' || Wiese || ' ' || Klasse1 || ' ' || Kg || ' ' || Preis, '|') FROM (SELECT * FROM Endabrechnung WHERE Wirtschaftsjahr = 2026 ORDER BY Lieferschein)"))
        End Using
        ' Reading leaves endabrechnung2026.txt beside the program. It is removed so it doesn't
        ' carry over into other tests.
        File.Delete(Path.Combine(Application.StartupPath, "endabrechnung2026.txt"))
    End Sub

    <Fact>
    Public Sub FileReadBeforeAFarmIsChosenIsSavedOnceItIs()
        Dim sRun As String = TestRun.Open()
        Farms()
        Using d As New Dialogs, f As frmOGImport = Open()
            Pick(f.cbosysteme, "Raiffeisen 2015")
            PickFile(f.OpenFile, SettlementFile(sRun))
            f.cmdDateiEinlesen.PerformClick()
            ' Without a farm the read only warns and stores nothing, yet the rows stay in the grid
            ' for the later save.
            Assert.Contains(d.Seen, Function(s) s.Contains("einen Betrieb aus"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Endabrechnung"))
            Pick(f.cboBetrieb, "Hof Egger Egger Anna")
            f.cmdSave.PerformClick()
            ' The save stamps the rows with the farm chosen after the read, B1.
            Assert.Equal("B1 Gala Obere 950.5|B1 Fuji Untere 480.0", TestRun.Scalar("SELECT group_concat(Betriebscode || ' ' || Sortebez || ' ' || Wiese || ' ' || Kg, '|') FROM (SELECT * FROM Endabrechnung WHERE Wirtschaftsjahr = 2026 ORDER BY Lieferschein)"))
        End Using
        File.Delete(Path.Combine(Application.StartupPath, "endabrechnung2026.txt"))
    End Sub

    <Fact>
    Public Sub FarmsSettlementIsShownWithTotalsAndMeadowFilter()
        TestRun.Open()
        Farms()
        Row("B1", 2026, "4711", "Obere", "Gala", 100, "0.45")
        Row("B1", 2026, "4712", "Untere", "Fuji", 50, "0.4")
        Row("B1", 2025, "4001", "Obere", "Braeburn", 70, "0.4")
        Row("B2", 2026, "4801", "Mitte", "Gala", 80, "0.4")
        Using d As New Dialogs, f As frmOGImport = Open()
            Pick(f.cboBetrieb, "Hof Egger Egger Anna")
            f.cmdLadeDaten.PerformClick()
            ' The grid holds the header plus the two 2026 rows of B1. The 2025 row and the B2 row
            ' are left out.
            Assert.Equal(3, f.grdOgImport.Rows.Count)
            ' 100 + 50 = 150 kg, and 100 × 0.45 + 50 × 0.4 = 45 + 20 = 65 €, shown with decimal
            ' commas.
            Assert.Equal("Gesamtgewicht: 150,00 Kg   -  Gesamtbetrag: 65,00 €", f.lblGesamtbetrag.Text)
            Assert.Equal("Alle Wiesen|Obere|Untere", String.Join("|", f.cboWiesen.Items.Cast(Of Object)))
            ' Index 2 is Untere, which holds only the Fuji delivery, so the variety list narrows
            ' to it.
            f.cboWiesen.SelectedIndex = 2
            Assert.Equal("Alle Sorten|Fuji", String.Join("|", f.cboSorten.Items.Cast(Of Object)))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheChosenFarmsSettlementOfTheYear()
        TestRun.Open()
        Farms()
        Row("B1", 2026, "4711", "Obere", "Gala", 100, "0.45")
        Row("B1", 2025, "4001", "Obere", "Gala", 70, "0.4")
        Row("B2", 2026, "4801", "Mitte", "Gala", 80, "0.4")
        Using d As New Dialogs, f As frmOGImport = Open()
            f.cmdDelMittel.PerformClick()
            ' With no farm chosen, the delete warns exactly once and removes nothing.
            Assert.Contains("kein Betrieb", d.Seen.Single)
            Pick(f.cboBetrieb, "Hof Egger Egger Anna")
            f.cmdDelMittel.PerformClick()
            ' Only B1's 2026 row 4711 goes. The 2025 row of the same farm and B2's row stay.
            Assert.Equal("4001|4801", TestRun.Scalar("SELECT group_concat(Lieferschein, '|') FROM (SELECT * FROM Endabrechnung ORDER BY Lieferschein)"))
        End Using
    End Sub

    <Fact>
    Public Sub PreviewPrintsTheYearsSettlementAsChosen()
        Dim sRun As String = TestRun.Open()
        Farms()
        Row("B1", 2026, "4711", "Obere", "Gala", 100, "0.45")
        Row("B1", 2026, "4711", "Obere", "Gala", 50, "0.4")
        Row("B1", 2025, "4001", "Obere", "Braeburn", 70, "0.4")
        ' Row takes whole kilograms, so the fractional weight is set afterwards: the second 4711
        ' row gets 1200.5 kg.
        conn.Execute("UPDATE Endabrechnung SET Kg = 1200.5 WHERE Kg = 50")
        Using d As New Dialogs, f As frmOGImport = Open()
            f.radLieferschein.Checked = True
            f.cmdVorschauOgImport.PerformClick()
            ' Report output is written as text under reports in the run directory.
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "EndabrechnungGrpLF.txt"))
            Assert.Contains("Gruppiert nach Lieferscheinnr.", sOut)
            Assert.Contains("End 1 page(s), 1 record(s)", sOut)
            ' Grouped by delivery note, the two 2026 rows of 4711 make one record: 100 × 0.45 +
            ' 1200.5 × 0.4 = 45 + 480.2 = 525.2. The 2025 row is not counted.
            Assert.Contains("Field Betrag = 525.2 (Numeric)", sOut)
            ' Choosing the third print layout switches the grouping to none.
            f.cboAusdruck.SelectedIndex = 2
            Assert.True(f.radKeine.Checked)
            f.DesignGrafischToolStripMenuItem.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "EndabrechnungGrafischWiesen.txt")))
        End Using
    End Sub
End Class
