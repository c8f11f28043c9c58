Option Strict Off
Option Explicit On

''' <summary>A farm's cadastral master data as the program keeps it.</summary>
Friend Module Kataster
    ''' <summary>Farm B1 (member 67-175), meadows W1 (5000 m²) and W2 (3000 m²), crop K1, varieties S1/S2, clone KL1;
    ''' sections WAB1 (W1/Gala/2015, 2000 m², Gap, 400 m) and WAB2 (W2/Pinova/this year, 3000/3300 m² gross, no Gap, 0 m).</summary>
    Sub CadastralFarm()
        ' Member number 67-175 is the prefix of the section association codes 67-175-1 and
        ' 67-175-2. The download tests find the farm through this prefix.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, MitgliedNr, Aktiv, Standard) VALUES ('B1', 'Obsthof Sonnleiten', '67-175', -1, -1)")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Grundstuecksnr, Gesamtflaeche, Aktiv) VALUES ('W1', 'Leitenacker', 'G-101', 5000, -1)")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Grundstuecksnr, Gesamtflaeche, Aktiv) VALUES ('W2', 'Sonnhang', 'G-102', 3000, -1)")
        ' Crop K1 has association code 1, like the downloaded fruit code 1, and variety S1 has GA,
        ' like downloaded variety GA. A section added from the download thereby gets crop Apfel.
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Verbandcode, Aktiv) VALUES ('K1', 'Apfel', '1', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname, Verbandcode, kulturcode, Aktiv) VALUES ('S1', 'Gala', 'GA', 'K1', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname, Verbandcode, kulturcode, Aktiv) VALUES ('S2', 'Pinova', 'PI', 'K1', -1)")
        conn.Execute("INSERT INTO Klone (Code, Klon, SorteCode, Verbandcode, Aktiv) VALUES ('KL1', 'Galaxy', 'S1', 'GA-X', -1)")
        ' WAB1 has Markflaeche 0, so its net 2000 m² counts. WAB2 has -1, so its gross 3300 m²
        ' counts. For example, 15 hl/ha on 0.33 ha gives WAB2's 4.95 hl.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, VerbandCode, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Bruttoflaeche, Markflaeche, Herbizidflaeche, Wassermenge, Herbizidwassermenge, Pflanzdatum, Meereshoehe, Baumhoehe, Aktiv, Gap) VALUES ('WAB1', '67-175-1', 'W1', 'S1', 'K1', 'B1', 2000, 2200, 0, 300, 3, 0.3, 2015, 400, '3', -1, -1)")
        ' Now.Year keeps WAB2 a planting of the current year whenever the tests run, which the
        ' new-plantings filter depends on. WAB2 also has altitude 0 and no tree height.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, VerbandCode, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Bruttoflaeche, Markflaeche, Herbizidflaeche, Wassermenge, Herbizidwassermenge, Pflanzdatum, Meereshoehe, Aktiv, Gap) VALUES ('WAB2', '67-175-2', 'W2', 'S2', 'K1', 'B1', 3000, 3300, -1, 450, 4.95, 0.5, " & Now.Year & ", 0, -1, 0)")
    End Sub

    ''' <summary>Booking nNr of 2026 (type sArt, on sDatum) on the sections, each with 0 m² and 0 hl.</summary>
    Sub SectionBooking(ByVal nNr As Integer, ByVal sArt As String, ByVal sDatum As String, ByVal ParamArray sSections() As String)
        ' Booking codes B<n> and line codes BW<n><i> with row numbers i+1 keep lines apart. With
        ' no section given, the loop runs zero times and the booking has no lines. Values are
        ' pasted into the SQL text.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, BuchungsartCode, Buchungsdatum) VALUES ('B" & nNr & "', " & nNr & ", 2026, '" & sArt & "', '" & sDatum & "')")
        For i = 0 To sSections.Length - 1
            conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Zeile, Flaeche, hl) VALUES ('BW" & nNr & i & "', " & nNr & ", 2026, '" & sSections(i) & "', " & i + 1 & ", 0, 0)")
        Next
    End Sub

    ''' <summary>The association's cadastral data as downloaded into the dwl tables: parcels, meadows G-101 (= W1) and
    ''' new G-105, fruit, varieties GA and new BO, a clone, sections 67-175-1 (= WAB1, now 2100 m²) and new 67-175-3.</summary>
    Sub CadastralDownload()
        ' Each string is a ready VALUES list. Parcels 1201/3 and 1202 (800 + 1500 m²) lie on
        ' meadow G-101, and 1300 lies on G-105.
        For Each v In {"'1201/3', '7', 'Tisens', 800, 'G-101'", "'1202', '7', 'Tisens', 1500, 'G-101'", "'1300', '8', 'Lana', 600, 'G-105'"}
            conn.Execute("INSERT INTO dwlGrundparzellen (parzellennr, kgnr, kgbez, Parzellenflaeche, wiesencode) VALUES (" & v & ")")
        Next
        ' wieseid W1 ties downloaded G-101 to local meadow W1. G-105 carries W5, which becomes the
        ' code of the meadow created from it.
        conn.Execute("INSERT INTO dwlwiesen (Code, wieseid, Wiesenname, gesamtflaeche) VALUES ('G-101', 'W1', 'Leitenacker Nord', 5100)")
        conn.Execute("INSERT INTO dwlwiesen (Code, wieseid, Wiesenname, gesamtflaeche) VALUES ('G-105', 'W5', 'Bichl', 2600)")
        conn.Execute("INSERT INTO dwlfrucht (Code, Bezeichnung) VALUES ('1', 'Apfel')")
        conn.Execute("INSERT INTO dwlSorte (Code, Bezeichnung, fruchtcode, Verband) VALUES ('GA', 'Gala', '1', 'GARVIVO')")
        conn.Execute("INSERT INTO dwlSorte (Code, Bezeichnung, fruchtcode, Verband) VALUES ('BO', 'Braeburn', '1', 'GARVIVO')")
        conn.Execute("INSERT INTO dwlklone (Code, Bezeichnung, sortecode) VALUES ('BO-H', 'Hillwell', 'BO')")
        Dim sFelder = "Code, Wiesencode, Fruchtcode, Sortecode, Kloncode, Pflanzdatum, nettoflaeche, Lwnutzflaeche, Anzbaeume, Reihenabstand, AbstandInReihe, Mfr, Abstandmfr, Meereshoehe, Verband, Unterlagecode, Baumformcode, Bewaesserungcode"
        ' 67-175-1 matches WAB1 by association code, but with 2100/2300 m² and altitude 420
        ' instead of 2000/2200 and 400. 67-175-3 has no local counterpart, and its variety BO and
        ' clone BO-H exist only in the download.
        conn.Execute("INSERT INTO dwlwiesenabschnitte (" & sFelder & ") VALUES ('67-175-1', 'G-101', '1', 'GA', '', '2015', 2100, 2300, '700', 3.2, 0.9, 1, 0, 420, 'GARVIVO', 'M9', 'SS', 'T')")
        conn.Execute("INSERT INTO dwlwiesenabschnitte (" & sFelder & ") VALUES ('67-175-3', 'G-105', '1', 'BO', 'BO-H', '2021', 1800, 1800, '600', 3, 1, 1, 0, 650, 'GARVIVO', 'M9', 'SS', 'T')")
    End Sub

    ''' <summary>Chooses the entry whose code is sData, as a user picks it from the list.</summary>
    Sub ChooseCode(ByVal cbo As ComboBox, ByVal sData As String)
        ' FindIndex yields -1 when no item carries the code, and that index clears the choice.
        ' Cast fails if any item is not a mytxtItem.
        cbo.SelectedIndex = cbo.Items.Cast(Of mytxtItem).ToList.FindIndex(Function(i) i.mysData = sData)
    End Sub
End Module

Public Class frmWiesenTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit builds a new instance of the class for each test and disposes it afterwards.
        ' Resetting the global flag here keeps the digital spray book tabs that one test turns on
        ' from reaching the next.
        bDigitalesSpritzheft = False
    End Sub

    Private Function Open() As frmWiesen
        fWiesen = New frmWiesen
        fWiesen.Show()
        Application.DoEvents()
        Return fWiesen
    End Function

    ''' <summary>Yes to every question; the hl/ha or percent asked for is sInput.</summary>
    Private Function Answers(Optional ByVal sInput As String = "") As Dialogs
        Return New Dialogs With {.Input = sInput}
    End Function

    <Fact>
    Public Sub ParcelIsAddedEditedAndDeleted()
        TestRun.Open()
        conn.Execute("INSERT INTO Grundparzellen (Code, Parzellnr, kgbez, aktiv, parzellflaeche, wiesencode) VALUES ('P1', '1201/3', 'Tisens', -1, 800, 'G-101')")
        Using d As New Dialogs, f As frmWiesen = Open()
            ' Adding puts an empty row under P1, as row 2. Each typed cell is written at once, as
            ' the query right after shows, and the new parcel is active.
            ClickOnTab(f.cmdAddParzellen)
            TypeCell(f.grdParzellen, 2, 1, "1202")
            TypeCell(f.grdParzellen, 2, 4, "1500")
            Assert.Equal("1500 -1", TestRun.Scalar("SELECT CAST(parzellflaeche AS INTEGER) || ' ' || aktiv FROM Grundparzellen WHERE Parzellnr = '1202'"))
            ' The total is 800 + 1500 = 2300, shown in German format.
            Assert.Equal("2.300,00", f.lblGesFlacheNum_Parzellen.Text)
            ' Column 6 is the delete column. Clicking it in row 1 removes P1 and leaves the header
            ' plus 1202.
            ClickCell(f.grdParzellen, 1, 6)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Grundparzellen WHERE Code = 'P1'"))
            Assert.Equal(2, f.grdParzellen.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnTheHeaderOfTheDeleteColumnDeletesNoParcel()
        TestRun.Open()
        conn.Execute("INSERT INTO Grundparzellen (Code, Parzellnr, kgbez, aktiv, parzellflaeche, wiesencode) VALUES ('P1', '1201/3', 'Tisens', -1, 800, 'G-101')")
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabParzellen
            f.grdParzellen.Row = 1
            ' Row 0 is the header. The click must neither ask nor delete, although row 1 is
            ' current.
            ClickCell(f.grdParzellen, 0, 6)
            Assert.Empty(d.Seen)
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Grundparzellen"))
        End Using
    End Sub

    <Fact>
    Public Sub MeadowsAreSearchedAndTheChosenOneShown()
        TestRun.Open()
        CadastralFarm()
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabWiesen
            ' Only Sonnhang matches "Sonn", so the list holds one hit under its header, and that
            ' meadow is shown right away.
            f.txtSucheWiese.Text = "Sonn"
            ClickOnTab(f.cmdFindWiese)
            Assert.Equal(2, f.grdWiesenSuche.Rows.Count)
            Assert.Equal("G-102 Sonnhang 3.000,00", f.txtWiesenCode.Text & " " & f.txtWiesenname.Text & " " & f.txtFlaechewiesen.Text)
            f.txtSucheWiese.Text = ""
            ' Enter on an empty search lists all meadows. 8.000,00 is 5000 + 3000 for the two
            ' meadows.
            PressKey(f.txtSucheWiese, Keys.Enter)
            f.grdWiesenSuche.Row = 2
            Assert.Equal("Sonnhang", f.txtWiesenname.Text)
            Assert.Equal("8.000,00", f.lblWiesenflaeche.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MeadowAndSectionWithoutAreaAreShownWithNone()
        TestRun.Open()
        ' W9 and WAB9 have no area columns at all. They are shown first, with 0,00 instead of a
        ' blank. The section list is the header plus WAB9, WAB1 and WAB2.
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W9', 'Anger', -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Markflaeche, Aktiv) VALUES ('WAB9', 'W9', 'S1', 0, -1)")
        CadastralFarm()
        Using d As New Dialogs, f As frmWiesen = Open()
            Assert.Equal("Anger 0,00", f.txtWiesenname.Text & " " & f.txtFlaechewiesen.Text)
            Assert.Equal("WAB9 0,00 0,00", f.lblWiesenabschnittCode.Text & " " & f.txtnettoflaeche.Text & " " & f.txtHerbizidflaeche.Text)
            Assert.Equal(4, f.grdWiesenabschnittSuche.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NewMeadowIsSavedAndAChangeStored()
        TestRun.Open()
        CadastralFarm()
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabWiesen
            ClickOnTab(f.cmdAddWiesen)
            f.txtWiesenname.Text = "Neuacker"
            f.txtWiesenCode.Text = "G-103"
            ' The decimal comma is typed German style and stored as 1234.5. The new meadow is
            ' saved as active.
            f.txtFlaechewiesen.Text = "1234,5"
            f.txtKatasterGemeinde.Text = "Tisens"
            ClickOnTab(f.cmdSaveWiese)
            Assert.Equal("G-103 1234.5 -1 Tisens", TestRun.Scalar("SELECT Grundstuecksnr || ' ' || Gesamtflaeche || ' ' || aktiv || ' ' || KG FROM Wiesen WHERE Wiesenname = 'Neuacker'"))
            f.txtWiesenname.Text = "Neuacker Süd"
            ' The second save, with the meadow still loaded, updates that meadow. The count stays
            ' 3 and the code G-103 is kept.
            ClickOnTab(f.cmdSaveWiese)
            Assert.Equal(3L, TestRun.Scalar("SELECT COUNT(*) FROM Wiesen"))
            Assert.Equal("G-103", TestRun.Scalar("SELECT Grundstuecksnr FROM Wiesen WHERE Wiesenname = 'Neuacker Süd'"))
        End Using
    End Sub

    <Fact>
    Public Sub MeadowIsDeleted()
        TestRun.Open()
        CadastralFarm()
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabWiesen
            ' Row 2 is Sonnhang. After the delete, one meadow is left and Leitenacker is shown.
            f.grdWiesenSuche.Row = 2
            ClickOnTab(f.cmbDelWiesen)
            Assert.Equal("W1", TestRun.Scalar("SELECT group_concat(Code) FROM Wiesen"))
            Assert.Equal(2, f.grdWiesenSuche.Rows.Count)
            Assert.Equal("Leitenacker", f.txtWiesenname.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SectionsAreSearchedAndFiltered()
        TestRun.Open()
        CadastralFarm()
        ' WAB3 is active, GAP, on Sonnhang, from 2010, at altitude 0. WAB4 is inactive.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Herbizidflaeche, Pflanzdatum, Meereshoehe, Aktiv, Gap) VALUES ('WAB3', 'W2', 'S1', 'K1', 'B1', 700, 70, 2010, 0, -1, -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Herbizidflaeche, Pflanzdatum, Aktiv, Gap) VALUES ('WAB4', 'W1', 'S2', 'K1', 'B1', 900, 90, 2005, 0, 0)")
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            ' Codes joins column 0 of the data rows, starting at row 1 to skip the header.
            Dim Codes = Function() String.Join(",", Enumerable.Range(1, f.grdWiesenabschnittSuche.Rows.Count - 1).Select(Function(r) f.grdWiesenabschnittSuche(r, 0)))
            ' WAB1 (Leitenacker) comes first, then Sonnhang's WAB3 from 2010 before WAB2 from this
            ' year. Inactive WAB4 is hidden.
            Assert.Equal("WAB1,WAB3,WAB2", Codes())
            Assert.Equal("Leitenacker/Gala/2015", f.grdWiesenabschnittSuche(1, 1))
            ' Row 3 is WAB2. Its area column shows 3300, the gross area its Markflaeche flag
            ' selects.
            Assert.Equal(3300.0, CDbl(f.grdWiesenabschnittSuche(3, 2)))
            f.txtSucheWiesenabschnitt.Text = "Sonn"
            ClickOnTab(f.cmdSucheWiesenabschnitt)
            Assert.Equal("WAB3,WAB2", Codes())
            Assert.Equal("Sonnhang", f.cboWiese.Text)
            ' The GAP filter leaves WAB3, since WAB2 has Gap 0. The new-plantings filter leaves
            ' WAB2, planted this year.
            f.NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem.PerformClick()
            Assert.Equal("WAB3", Codes())
            f.NurNeuanlagenAnzeigenToolStripMenuItem.PerformClick()
            Assert.Equal("WAB2", Codes())
            f.WiesenabschnitteMit0MMeereshöheToolStripMenuItem.PerformClick()
            Assert.Equal("WAB3", Codes())
            ' Showing all sections brings in inactive WAB4, which makes four data rows.
            f.AlleWiesenabschnitteAnzeigenToolStripMenuItem.PerformClick()
            Assert.Equal(4, f.grdWiesenabschnittSuche.Rows.Count - 1)
            ' Variety S1 (Gala) gives WAB1 and WAB3. Meadow W2 then gives WAB3 and WAB2.
            ChooseCode(f.tcbosorten.ComboBox, "S1")
            Assert.Equal("WAB1,WAB3", Codes())
            ChooseCode(f.tcboWiesen.ComboBox, "W2")
            Assert.Equal("WAB3,WAB2", Codes())
            ' With the active box cleared and an empty search, only inactive WAB4 is listed.
            f.chkAktivAnzeigen.Checked = False
            f.txtSucheWiesenabschnitt.Text = ""
            ClickOnTab(f.cmdSucheWiesenabschnitt)
            Assert.Equal("WAB4", Codes())
            ChooseCode(f.tcboWiesen.ComboBox, "W2")
            ' Before it is saved, the new section gets a code starting with a brace. The meadow
            ' list keeps its two entries.
            ClickOnTab(f.cmdAddAbschnitte)
            Assert.Equal(2, f.tcboWiesen.ComboBox.Items.Count)
            Assert.StartsWith("{", f.lblWiesenabschnittCode.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NewSectionIsSavedWithItsPlantingAndSprayingData()
        ' TestRun.Open returns the run's folder. The plan file only has to exist.
        Dim sPlan As String = Path.Combine(TestRun.Open(), "plan.pdf")
        File.WriteAllText(sPlan, "")
        CadastralFarm()
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            ClickOnTab(f.cmdAddAbschnitte)
            ChooseCode(f.cboWiese, "W2")
            ChooseCode(f.cboSorte, "S1")
            ChooseCode(f.cboKultur, "K1")
            ChooseCode(f.cboBetrieb, "B1")
            ChooseCode(f.cboSorteKlon, "KL1")
            f.txtpflanzdatum.Text = "2020"
            ' German-formatted entries are converted: 1.000,00 is saved as 1000, 1,5 as 1.5 and
            ' 0,8 as 0.8. The tree height keeps the typed text 3,2.
            f.txtnettoflaeche.Text = "1.000,00"
            f.txtwassermenge.Text = "1,5"
            f.chkGap.Checked = True
            f.txtAnzahlPflanzen.Text = "400"
            f.txtPflanzabstand.Text = "0,8"
            f.txtBaumhoehe.Text = "3,2"
            f.txtDuesenart.Text = "Albuz"
            f.txtAnzahlDuesen.Text = "8"
            f.rchNotizenWiesenAb.Text = "Hagelnetz"
            ' PickFile sets the file the dialog returns, and the plan button stores that path with
            ' the section.
            PickFile(f.dlgPlan, sPlan)
            ClickOnTab(f.btnPlan)
            ClickOnTab(f.cmdSaveWiesenabschnitt)
            Assert.Equal(sPlan, TestRun.Scalar("SELECT planpfad FROM Wiesenabschnitte WHERE Flaeche = 1000"))
            Assert.Equal("W2 S1 KL1 B1 2020 1000 1.5 400 0.8 3,2 Albuz 8 Hagelnetz", TestRun.Scalar("SELECT WiesenCode || ' ' || SortenCode || ' ' || Klon || ' ' || BetriebsCode || ' ' || Pflanzdatum || ' ' || CAST(Flaeche AS INTEGER) || ' ' || Wassermenge || ' ' || CAST(Pflanzmenge AS INTEGER) || ' ' || Pflanzabstand || ' ' || Baumhoehe || ' ' || Duesenart || ' ' || AnzahlDuesen || ' ' || Bemerkung FROM Wiesenabschnitte WHERE Flaeche = 1000"))
            ' Sonnhang/Gala/1000 is the new section. The variety totals are Gala 2000 + 1000 =
            ' 3000 and Pinova 3000.
            Assert.Equal("Leitenacker/Gala/2000|Sonnhang/Gala/1000", TestRun.Scalar("SELECT group_concat(Wiese || '/' || Sorte || '/' || CAST(Sortenflaeche AS INTEGER), '|') FROM (SELECT * FROM AuswertungWiesenSortenFlaeche ORDER BY Wiese)"))
            Assert.Equal("Gala/3000|Pinova/3000", TestRun.Scalar("SELECT group_concat(sorte || '/' || CAST(sortenflaeche AS INTEGER), '|') FROM (SELECT * FROM auswertunglieferscheinegrafik ORDER BY sorte)"))
            ClickOnTab(f.cmdSucheWiesenabschnitt)
            ' Row 2 is the new Sonnhang/Gala/2020 section. 1.5 hl on 0.1 ha gives 15,000 per ha,
            ' and the stored plan path is shown.
            f.grdWiesenabschnittSuche.Row = 2
            Assert.Equal("Galaxy 400 Albuz Hagelnetz 15,000", f.cboSorteKlon.Text & " " & f.txtAnzahlPflanzen.Text & " " & f.txtDuesenart.Text & " " & f.rchNotizenWiesenAb.Text & " " & f.txtbrueheHa.Text)
            Assert.Equal(sPlan, f.txtPfad.Text)
            ' WAB1 has no plan, so selecting it empties the path box.
            f.grdWiesenabschnittSuche.Row = 1
            Assert.Equal("", f.txtPfad.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ActiveSectionIsNotSavedWithoutMeadowVarietyFarmAndYear()
        TestRun.Open()
        CadastralFarm()
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            ClickOnTab(f.cmdAddAbschnitte)
            ChooseCode(f.cboWiese, "W2")
            ' Only the meadow is set. The save is refused with a message naming the required
            ' fields, and the count stays at the two fixture sections.
            ClickOnTab(f.cmdSaveWiesenabschnitt)
            Assert.Contains(d.Seen, Function(s) s.Contains("Wiese, Sorte, Betrieb, Pflanzjahr"))
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Wiesenabschnitte"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionIsDeleted()
        TestRun.Open()
        CadastralFarm()
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            ' Row 2 is WAB2. After the delete, WAB1 is the only section and is loaded.
            f.grdWiesenabschnittSuche.Row = 2
            ClickOnTab(f.cmbDelWiesenabschnitt)
            Assert.Equal("WAB1", TestRun.Scalar("SELECT group_concat(Code) FROM Wiesenabschnitte"))
            Assert.Equal("WAB1", f.lblWiesenabschnittCode.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AllSectionsMeadowsAndParcelsAreDeleted()
        TestRun.Open()
        CadastralFarm()
        conn.Execute("INSERT INTO Grundparzellen (Code, Parzellnr, aktiv) VALUES ('P1', '1201/3', -1)")
        Using d As New Dialogs, f As frmWiesen = Open()
            ' The double-click on the label precedes the delete-all button. Afterwards all three
            ' tables are empty and each grid keeps only its header.
            Raise(f.lblWiesenabZuordnung, "OnDoubleClick", EventArgs.Empty)
            ClickOnTab(f.cmdDelAll)
            Assert.Equal(0L, TestRun.Scalar("SELECT (SELECT COUNT(*) FROM Wiesenabschnitte) + (SELECT COUNT(*) FROM Wiesen) + (SELECT COUNT(*) FROM Grundparzellen)"))
            Assert.Equal("1 1 1", f.grdWiesenabschnittSuche.Rows.Count & " " & f.grdWiesenSuche.Rows.Count & " " & f.grdParzellen.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SprayWaterOfTheSectionIsCalculatedFromItsReferenceArea()
        TestRun.Open()
        CadastralFarm()
        ' The input is 15 hl/ha. Row 2 is WAB2, whose reference area is 3300 m² = 0.33 ha, so 0.33
        ' × 15 = 4.95, shown as 4,9500.
        Using d As Dialogs = Answers("15"), f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            f.grdWiesenabschnittSuche.Row = 2
            ClickOnTab(f.cmdCalcWassermenge)
            Assert.Equal("4,9500", f.txtwassermenge.Text)
            ' With 2, herbicide water is 0.33 × 2 = 0.66. It uses the reference area, not the 450
            ' m² herbicide area, and both values are saved.
            d.Input = "2"
            ClickOnTab(f.cmdCalcHebizidwassermenge)
            Assert.Equal("4.95 0.66", TestRun.Scalar("SELECT round(Wassermenge, 4) || ' ' || round(Herbizidwassermenge, 4) FROM Wiesenabschnitte WHERE Code = 'WAB2'"))
            ' By tree height: 3 m × 5 × 0.3 ha net = 4.5, which replaces 4.95. The height 3 is
            ' saved too.
            d.Input = "5"
            f.txtBaumhoehe.Text = "3"
            ClickOnTab(f.cmdBerechnungBaumhoehe)
            Assert.Equal("4.5 3", TestRun.Scalar("SELECT round(Wassermenge, 4) || ' ' || Baumhoehe FROM Wiesenabschnitte WHERE Code = 'WAB2'"))
        End Using
    End Sub

    <Fact>
    Public Sub SprayWaterAndHerbicideAreaOfAllGapSectionsAreCalculated()
        TestRun.Open()
        CadastralFarm()
        ' WAB2 becomes a GAP section with tree height 4. WAB3 is an inactive GAP section with its
        ' own values.
        conn.Execute("UPDATE Wiesenabschnitte SET Gap = -1, Baumhoehe = '4' WHERE Code = 'WAB2'")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Flaeche, Wassermenge, Herbizidflaeche, Aktiv, Gap) VALUES ('WAB3', 'W2', 'S1', 700, 1, 70, 0, -1)")
        Using d As Dialogs = Answers("10"), f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            ' With 10, WAB1 gets 10 × 0.2 ha = 2.0 (net, flag 0) and WAB2 gets 10 × 0.33 = 3.3
            ' (gross), for spray water and herbicide water alike. The herbicide area is 10 % of
            ' net: 200 and 300. Inactive WAB3 keeps 1.0, no herbicide water and 70.
            ClickOnTab(f.cmdCalcAllWassermenge)
            ClickOnTab(f.cmdCalcAllHerbizidwassermenge)
            ClickOnTab(f.cmdCalcHfl)
            Assert.Equal("WAB1 2.0 2.0 200|WAB2 3.3 3.3 300|WAB3 1.0  70", TestRun.Scalar("SELECT group_concat(Code || ' ' || round(Wassermenge, 4) || ' ' || ifnull(round(Herbizidwassermenge, 4), '') || ' ' || CAST(Herbizidflaeche AS INTEGER), '|') FROM (SELECT * FROM Wiesenabschnitte ORDER BY Code)"))
            d.Input = "5"
            ' For the active sections by tree height: WAB1 3 × 5 × 0.2 = 3.0 and WAB2 4 × 5 × 0.3
            ' = 6.0.
            ClickOnTab(f.cmdClacHlnachBaumhoehe)
            Assert.Equal("3.0 6.0", TestRun.Scalar("SELECT group_concat(round(Wassermenge, 4), ' ') FROM (SELECT * FROM Wiesenabschnitte WHERE Aktiv = -1 ORDER BY Code)"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionsWithoutAreaGetNoSprayWaterNorHerbicideArea()
        TestRun.Open()
        CadastralFarm()
        ' WAB3 is GAP and active but has no area at all.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Baumhoehe, Aktiv, Gap) VALUES ('WAB3', 'W2', 'S1', '4', -1, -1)")
        Using d As Dialogs = Answers("10"), f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            f.grdWiesenabschnittSuche.Row = 1
            ' With the net area text cleared, the single calculations show 0 instead of failing.
            f.txtnettoflaeche.Text = ""
            ClickOnTab(f.cmdCalcWassermenge)
            ClickOnTab(f.cmdCalcHebizidwassermenge)
            Assert.Equal("0,0000 0,0000", f.txtwassermenge.Text & " " & f.txtherbizidwassermenge.Text)
            ClickOnTab(f.cmdCalcAllWassermenge)
            ClickOnTab(f.cmdCalcAllHerbizidwassermenge)
            ClickOnTab(f.cmdCalcHfl)
            d.Input = "5"
            ClickOnTab(f.cmdClacHlnachBaumhoehe)
            ' WAB3 ends at 0 everywhere. For WAB1, 3.0 is 3 × 5 × 0.2, 2.0 is 10 × 0.2 and 200 is
            ' 10 % of 2000. WAB2 has Gap 0 and is not listed.
            Assert.Equal("WAB1 3.0 2.0 200|WAB3 0.0 0.0 0", TestRun.Scalar("SELECT group_concat(Code || ' ' || round(Wassermenge, 4) || ' ' || round(Herbizidwassermenge, 4) || ' ' || CAST(Herbizidflaeche AS INTEGER), '|') FROM (SELECT * FROM Wiesenabschnitte WHERE Gap = -1 ORDER BY Code)"))
        End Using
    End Sub

    <Fact>
    Public Sub SprayWaterIsCalculatedForTheChosenSectionsOnlyWithMultipleChoice()
        TestRun.Open()
        CadastralFarm()
        Using d As Dialogs = Answers("10"), f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            ' With multiple choice on, clicking row 2 marks only WAB2, which becomes 10 × 0.33 =
            ' 3.3. WAB1 keeps the 3.0 of the fixture.
            f.MehrfachauswahlAktivierenToolStripMenuItem.PerformClick()
            ClickCell(f.grdWiesenabschnittSuche, 2, 1)
            ClickOnTab(f.cmdCalcAllWassermenge)
            Assert.Equal("WAB1 3.0|WAB2 3.3", TestRun.Scalar("SELECT group_concat(Code || ' ' || round(Wassermenge, 4), '|') FROM (SELECT * FROM Wiesenabschnitte ORDER BY Code)"))
        End Using
    End Sub

    <Fact>
    Public Sub HerbicideAreaAndNetAreaAreWorkedOutForTheSection()
        TestRun.Open()
        CadastralFarm()
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            ' 400 plants × 2.5 m make 1000 m of row, and × 0.5 m strip that is 500 m². The net
            ' area is 400 × 2.5 × 3.2 = 3200 m².
            f.txtAnzahlPflanzen.Text = "400"
            f.txtPflanzabstand.Text = "2,5"
            f.txtReihenabstand.Text = "3,2"
            f.txtHerbizidstreifen.Text = "0,5"
            ClickOnTab(f.cmdCalcHerbizidflaeche)
            Assert.Equal("500", f.txtHerbizidflaeche.Text)
            ClickOnTab(f.cmdErmittelteflaeche)
            Assert.Equal("3.200,00", f.txtnettoflaeche.Text)
            ' Answering No and giving 30 % takes 30 % of the 3200 m² net area: 960,00.
            d.Answer = DialogResult.No
            f.txtHerbizidProzent.Text = "30"
            ClickOnTab(f.cmdCalcHerbizidflaeche)
            Assert.Equal("960,00", f.txtHerbizidflaeche.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReferenceAreaIsFixedAndCarriedIntoTheBookings()
        TestRun.Open()
        CadastralFarm()
        ' WAB2's gross area is now 2500, below its net 3000. WAB1's gross 2200 is above its net
        ' 2000.
        conn.Execute("UPDATE Wiesenabschnitte SET Bruttoflaeche = 2500 WHERE Code = 'WAB2'")
        SectionBooking(1, "2", "2026-05-02", "WAB1", "WAB2")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche) VALUES ('ALT', 1, 2025, 'WAB1', 7)")
        Using d As New Dialogs, f As frmWiesen = Open()
            f.FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem.PerformClick()
            ' Fixing marks WAB1, so its gross 2200 counts, and clears WAB2, so its net 3000
            ' counts.
            Assert.Equal("WAB1 -1|WAB2 0", TestRun.Scalar("SELECT group_concat(Code || ' ' || Markflaeche, '|') FROM (SELECT * FROM Wiesenabschnitte ORDER BY Code)"))
            ClickOnTab(f.cmdChangeFLBuchung)
            ' The 2026 lines get 2200 and 3000, and Buchung's total becomes 5200. The 2025 line
            ' keeps 7 and sorts last by year.
            Assert.Equal("WAB1 2200|WAB2 3000|WAB1 7", TestRun.Scalar("SELECT group_concat(WiesenabschnittCode || ' ' || CAST(Flaeche AS INTEGER), '|') FROM (SELECT * FROM BuchungWiesenabschnitte ORDER BY Wirtschaftsjahr DESC, Zeile)"))
            Assert.Equal(5200.0, TestRun.Scalar("SELECT gesamtflaeche FROM Buchung"))
        End Using
    End Sub

    <Fact>
    Public Sub WaterOfTheSectionIsCarriedIntoItsBookings()
        TestRun.Open()
        CadastralFarm()
        SectionBooking(1, "2", "2026-05-02", "WAB1", "WAB2")
        SectionBooking(2, "6", "2026-05-03", "WAB1")
        ' The agent is booked at 0.25 per hl, with quantity 0.
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, menge_hl, menge) VALUES ('BM', 1, 2026, 'M1', 0.25, 0)")
        Using d As New Dialogs, f As frmWiesen = Open()
            Raise(f.lblWiesenabZuordnung, "OnDoubleClick", EventArgs.Empty)
            ' Booking 1's WAB1 line gets 3.0, WAB1's spray water. Booking 2 gets 0.3, the value of
            ' WAB1's Herbizidwassermenge. Booking 1 then totals 3.0 hl, and the agent quantity
            ' becomes 0.25 × 3.0 = 0.75. The message names meadow, variety and year.
            ClickOnTab(f.cmdHlAustauschBuchung)
            Assert.Contains(d.Seen, Function(s) s.Contains("Leitenacker / Gala / 2015"))
            Assert.Equal("1 3.0|2 0.3", TestRun.Scalar("SELECT group_concat(Buchungsnr || ' ' || round(hl, 4), '|') FROM (SELECT * FROM BuchungWiesenabschnitte WHERE WiesenabschnittCode = 'WAB1' ORDER BY Buchungsnr)"))
            Assert.Equal("3.0 0.75", TestRun.Scalar("SELECT round(gesamthl, 4) || ' ' || (SELECT round(menge, 4) FROM BuchungMittel) FROM Buchung WHERE Buchungsnr = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub WaterOfASectionOnAnInactiveMeadowIsCarriedIntoItsBookings()
        TestRun.Open()
        CadastralFarm()
        ' With meadow W1 inactive, the message shows an empty meadow name before the variety, but
        ' the water is still carried.
        conn.Execute("UPDATE Wiesen SET Aktiv = 0 WHERE Code = 'W1'")
        SectionBooking(1, "2", "2026-05-02", "WAB1")
        Using d As New Dialogs, f As frmWiesen = Open()
            Raise(f.lblWiesenabZuordnung, "OnDoubleClick", EventArgs.Empty)
            ClickOnTab(f.cmdHlAustauschBuchung)
            Assert.Contains(d.Seen, Function(s) s.Contains(" / Gala / 2015"))
            Assert.Equal(3.0, TestRun.Scalar("SELECT round(hl, 4) FROM BuchungWiesenabschnitte"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionCodeIsReplacedInThisYearsBookings()
        TestRun.Open()
        CadastralFarm()
        SectionBooking(1, "2", "2026-05-02", "WAB1")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('ALT', 1, 2025, 'WAB1')")
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabDrucken
            ' Only the 2026 line switches to WAB2. The 2025 line keeps WAB1, and a success message
            ' is shown.
            ChooseCode(f.cboWiesenabAlt, "WAB1")
            ChooseCode(f.cboWiesenabNeu, "WAB2")
            ClickOnTab(f.cmdCodeWiesenabAltNeu)
            Assert.Equal("WAB2|WAB1", TestRun.Scalar("SELECT group_concat(WiesenabschnittCode, '|') FROM (SELECT * FROM BuchungWiesenabschnitte ORDER BY Wirtschaftsjahr DESC)"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Codeaustausch erfolgreich"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionIsAddedToTheBookingsOfTheChosenPeriod()
        TestRun.Open()
        CadastralFarm()
        SectionBooking(1, "2", "2026-05-02", "WAB1")
        SectionBooking(2, "2", "2026-07-10", "WAB1")
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, menge_hl, menge) VALUES ('BM', 1, 2026, 'M1', 0.5, 0)")
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabDrucken
            f.dtStartdatum.Value = #5/1/2026#
            f.dtEnddatum.Value = #5/31/2026#
            ChooseCode(f.cboWiesenabAlt, "WAB1")
            ChooseCode(f.cboWiesenabNeu, "WAB2")
            ClickOnTab(f.cmdAustauschWA)
            Assert.Equal("1 2 3300 450 Apfel 4.95", TestRun.Scalar("SELECT group_concat(Buchungsnr || ' ' || Zeile || ' ' || CAST(Flaeche AS INTEGER) || ' ' || CAST(Herbizidflaeche AS INTEGER) || ' ' || KulturSorte || ' ' || round(hl, 4), '|') FROM BuchungWiesenabschnitte WHERE WiesenabschnittCode = 'WAB2'"))
            Assert.Equal("1 3300 4.95 2.475|2 0  ", TestRun.Scalar("SELECT group_concat(Buchungsnr || ' ' || CAST(ifnull(gesamtflaeche, 0) AS INTEGER) || ' ' || ifnull(round(gesamthl, 4), '') || ' ' || ifnull((SELECT round(menge, 4) FROM BuchungMittel WHERE BuchungMittel.Buchungsnr = Buchung.Buchungsnr), ''), '|') FROM Buchung"))
        End Using
    End Sub

    <Fact>
    Public Sub CadastralDataOfTheFarmIsPrintedForTheChosenCropAndDesigned()
        ' sRun is the run folder. The reports appear under its reports subfolder as text files
        ' read back here.
        Dim sRun = TestRun.Open()
        CadastralFarm()
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Aktiv) VALUES ('K2', 'Birne', -1)")
        conn.Execute("UPDATE Wiesenabschnitte SET KulturCode = 'K2' WHERE Code = 'WAB2'")
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabDrucken
            ' The crop filter K2 (Birne) leaves only WAB2, so only 67-175-2 is printed.
            ChooseCode(f.cboDruckenKulturfilter, "K2")
            ClickOnTab(f.cmdDruck)
            Dim sOut = File.ReadAllText(Path.Combine(sRun, "reports", "Katasterdaten.txt"))
            Assert.Contains("Variable Kultur = Birne", sOut)
            Assert.Contains("VerbandCode = 67-175-2", sOut)
            Assert.DoesNotContain("67-175-1", sOut)
            f.tsDesign.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "Katasterdaten.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub SprayWaterListIsPrintedAndDesigned()
        Dim sRun = TestRun.Open()
        CadastralFarm()
        Using d As New Dialogs, f As frmWiesen = Open()
            ClickOnTab(f.cmdDruckWassermengen)
            Dim sOut = File.ReadAllText(Path.Combine(sRun, "reports", "KatasterdatenBruehe.txt"))
            Assert.Contains("Wassermenge = 4.95", sOut)
            ' The trailing space keeps "3" from matching the start of another number.
            Assert.Contains("Wassermenge = 3 ", sOut)
            f.tsDesignBruehe.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "KatasterdatenBruehe.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub GapIsSetForAllActiveSections()
        TestRun.Open()
        CadastralFarm()
        ' Inactive WAB3 keeps Gap 0, and active WAB2 goes to -1.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, Flaeche, Herbizidflaeche, Aktiv, Gap) VALUES ('WAB3', 'W2', 'S1', 700, 70, 0, 0)")
        Using d As New Dialogs, f As frmWiesen = Open()
            f.GAPFürAlleAktivierenToolStripMenuItem1.PerformClick()
            Assert.Equal("WAB1 -1|WAB2 -1|WAB3 0", TestRun.Scalar("SELECT group_concat(Code || ' ' || Gap, '|') FROM (SELECT * FROM Wiesenabschnitte ORDER BY Code)"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadedParcelsAndMeadowsAreTakenIn()
        TestRun.Open()
        CadastralFarm()
        CadastralDownload()
        ' The local inactive parcel 1202 with 1400 m² is updated to 1500 and made active. 1201/3
        ' and 1300 are added, so the grid shows the header plus three.
        conn.Execute("INSERT INTO Grundparzellen (Code, Parzellnr, aktiv, parzellflaeche, wiesencode) VALUES ('P1', '1202', 0, 1400, 'G-101')")
        Using d As New Dialogs, f As frmWiesen = Open()
            ClickOnTab(f.cmdImportGrundparzellen)
            Assert.Equal("1201/3 800 -1|1202 1500 -1|1300 600 -1", TestRun.Scalar("SELECT group_concat(Parzellnr || ' ' || CAST(parzellflaeche AS INTEGER) || ' ' || aktiv, '|') FROM (SELECT * FROM Grundparzellen ORDER BY Parzellnr)"))
            Assert.Equal(4, f.grdParzellen.Rows.Count)
            f.tabMain.SelectedTab = f.tabWiesen
            ' W1 is matched through wieseid. It takes the downloaded name, 5100 m², its parcels
            ' joined as "1202; 1201/3", and the KG. W2 has no download row and keeps empty parcels
            ' and KG.
            Raise(f.lblWiesenzuordnung, "OnDoubleClick", EventArgs.Empty)
            ClickOnTab(f.cmdWieseAkt)
            Assert.Equal("W1 Leitenacker Nord 5100 1202; 1201/3 Tisens|W2 Sonnhang 3000  ", TestRun.Scalar("SELECT group_concat(Code || ' ' || Wiesenname || ' ' || CAST(Gesamtflaeche AS INTEGER) || ' ' || ifnull(Parzellen, '') || ' ' || ifnull(KG, ''), '|') FROM (SELECT * FROM Wiesen ORDER BY Code)"))
            ' Adding G-105 creates W5 (its wieseid) with parcel 1300 in Lana. A second add is
            ' refused, and the full import then adds nothing, so the count stays 3.
            ChooseCode(f.cboWiesenzuordnung, "G-105")
            ClickOnTab(f.cmdWiesenAdd)
            Assert.Equal("Bichl 2600 1300 Lana", TestRun.Scalar("SELECT Wiesenname || ' ' || CAST(Gesamtflaeche AS INTEGER) || ' ' || Parzellen || ' ' || KG FROM Wiesen WHERE Code = 'W5'"))
            ClickOnTab(f.cmdWiesenAdd)
            Assert.Contains(d.Seen, Function(s) s.Contains("Bichl schon vorhanden"))
            ClickOnTab(f.cmdWiesenImport)
            Assert.Equal(3L, TestRun.Scalar("SELECT COUNT(*) FROM Wiesen"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Wiesenimport fertig"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadedSectionIsAddedWithItsMeadowAndVariety()
        TestRun.Open()
        CadastralFarm()
        CadastralDownload()
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            ' Entry 0 counts as no choice and only brings the request to pick a section.
            f.cboWiesenabZuordnung.SelectedIndex = 0
            ClickOnTab(f.cmdWiesenabAdd)
            Assert.Contains(d.Seen, Function(s) s.Contains("Bitte wählen Sie zuerst einen Wiesenabschnitt"))
            ChooseCode(f.cboWiesenabZuordnung, "67-175-3")
            ' The farm is found by member number 67-175, the prefix of the code. Meadow Bichl is
            ' created, and the section gets variety Braeburn and crop Apfel through fruit 1. It is
            ' active and GAP, and the grid grows to the header plus three.
            ClickOnTab(f.cmdWiesenabAdd)
            Assert.Equal("B1 Bichl Braeburn Apfel 2021 1800 -1 -1", TestRun.Scalar("SELECT w.BetriebsCode || ' ' || Wiesenname || ' ' || Sortenname || ' ' || Kulturname || ' ' || Pflanzdatum || ' ' || CAST(Flaeche AS INTEGER) || ' ' || w.Aktiv || ' ' || w.Gap FROM Wiesenabschnitte w JOIN Wiesen ON Wiesen.Code = w.WiesenCode JOIN Sorten ON Sorten.Code = w.SortenCode JOIN Kulturen ON Kulturen.Code = w.KulturCode WHERE w.VerbandCode = '67-175-3'"))
            Assert.Contains(d.Seen, Function(s) s.Contains("erfolgreich hinzugefügt"))
            Assert.Equal(4, f.grdWiesenabschnittSuche.Rows.Count)
            ' A second add with the same association code is refused, and the count stays 3.
            ClickOnTab(f.cmdWiesenabAdd)
            Assert.Contains(d.Seen, Function(s) s.Contains("bereits ein Wiesenabschnitt mit diesem Verbandscode"))
            Assert.Equal(3L, TestRun.Scalar("SELECT COUNT(*) FROM Wiesenabschnitte"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadedSectionOfAnUnknownFarmIsNotAdded()
        TestRun.Open()
        CadastralFarm()
        CadastralDownload()
        ' With the member number changed, the prefix 67-175 finds no farm, and the section is not
        ' added.
        conn.Execute("UPDATE Betriebe SET MitgliedNr = '67-176'")
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabAbschnitte
            ChooseCode(f.cboWiesenabZuordnung, "67-175-3")
            ClickOnTab(f.cmdWiesenabAdd)
            Assert.Contains(d.Seen, Function(s) s.Contains("Betrieb mit Mitgliedsnr: 67-175 nicht gefunden"))
            Assert.Contains(d.Seen, Function(s) s.Contains("wurde nicht hinzugefügt"))
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Wiesenabschnitte"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadedSectionsAreImportedOverTheOwnOnes()
        TestRun.Open()
        CadastralFarm()
        CadastralDownload()
        ' W5 and S3 already exist locally, so the import links 67-175-3 to them instead of
        ' creating them.
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Grundstuecksnr, Aktiv) VALUES ('W5', 'Bichl', 'G-105', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname, Verbandcode, kulturcode, Aktiv) VALUES ('S3', 'Braeburn', 'BO', 'K1', -1)")
        conn.Execute("UPDATE dwlwiesenabschnitte SET nettoflaeche = 9800, Lwnutzflaeche = 10200 WHERE Code = '67-175-3'")
        Using d As New Dialogs, f As frmWiesen = Open()
            Raise(f.lblWiesenabZuordnung, "OnDoubleClick", EventArgs.Empty)
            ClickOnTab(f.cmdWiesenabschnitteImport)
            ' The water matches 15 hl/ha on the gross area: 0.23 ha × 15 = 3.45 and 1.02 ha × 15 =
            ' 15.3. WAB2 has no download row and keeps 4.95.
            Assert.Equal("67-175-1 B1 W1 S1 2100 2300 -1 3.45|67-175-2 B1 W2 S2 3000 3300 -1 4.95|67-175-3 B1 W5 S3 9800 10200 -1 15.3", TestRun.Scalar("SELECT group_concat(VerbandCode || ' ' || BetriebsCode || ' ' || WiesenCode || ' ' || SortenCode || ' ' || CAST(Flaeche AS INTEGER) || ' ' || CAST(Bruttoflaeche AS INTEGER) || ' ' || Markflaeche || ' ' || round(Wassermenge, 4), '|') FROM (SELECT * FROM Wiesenabschnitte ORDER BY VerbandCode)"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Wiesenabschnittimport fertig"))
        End Using
    End Sub

    Private Shared Function Red(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer) As Boolean
        ' A cell without its own style counts as not red. Only column 1 of the row is checked.
        Dim cs = g.GetCellRange(nRow, 1).Style
        Return cs IsNot Nothing AndAlso cs.BackColor = Drawing.Color.Red
    End Function

    <Fact>
    Public Sub DownloadedAndOwnSectionsAreCompared()
        TestRun.Open()
        CadastralFarm()
        CadastralDownload()
        ' The meadow name and areas of 67-175-1 are set equal to WAB1, so the two compare as
        ' matching. WAB3 carries 67-175-9, which has no download counterpart. B2 has another
        ' member number.
        conn.Execute("UPDATE dwlwiesen SET Wiesenname = 'Leitenacker' WHERE Code = 'G-101'")
        conn.Execute("UPDATE dwlwiesenabschnitte SET nettoflaeche = 2000, Lwnutzflaeche = 2200 WHERE Code = '67-175-1'")
        conn.Execute("INSERT INTO dwlBetriebe (Code) VALUES ('67-175')")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, MitgliedNr, Aktiv) VALUES ('B2', 'Hof Zwei', '99-1', -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, VerbandCode, WiesenCode, SortenCode, BetriebsCode, Flaeche, Bruttoflaeche, Pflanzdatum, Aktiv, Gap) VALUES ('WAB3', '67-175-9', 'W2', 'S1', 'B1', 500, 500, 2019, -1, -1)")
        ' The flag opens the digital spray book tabs. Dispose resets it after the test.
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabOnlineSenden
            f.docMainDigital.SelectedTab = f.tabVergleich
            ' The own list shows WAB1 and WAB3 by association code and meadow name.
            Assert.Equal("67-175-1 Leitenacker|67-175-9 Sonnhang", String.Join("|", Enumerable.Range(1, f.grdVergleichReal.Rows.Count - 1).Select(Function(r) f.grdVergleichReal(r, 1) & " " & f.grdVergleichReal(r, 2))))
            ' 67-175-3 is red because there is no local section for it. 67-175-1 is not red
            ' because it matches.
            Assert.Equal("67-175-3 True|67-175-1 False", String.Join("|", Enumerable.Range(1, f.grdVergleichDownload.Rows.Count - 1).Select(Function(r) f.grdVergleichDownload(r, 0) & " " & Red(f.grdVergleichDownload, r))))
            Assert.Equal("Anzahl Wiesenabschitte: 2", f.lblDwnWiesenabAnzahl.Text)
            ' 1800 + 2000 = 3800 m² net and 1800 + 2200 = 4000 m² gross.
            Assert.Equal("3.800,00 m² / 4.000,00 m²", f.lblVergleichDownloadFl.Text)
            ' The reverse comparison marks own section 67-175-9 red, since it is missing from the
            ' download.
            ClickOnTab(f.cmdVergleichRevers)
            Assert.Equal("False True", Red(f.grdVergleichReal, 1) & " " & Red(f.grdVergleichReal, 2))
            conn.Execute("UPDATE dwlwiesen SET Wiesenname = 'Leitenacker Nord' WHERE Code = 'G-101'")
            ' The downloaded meadow name differs again. The refresh without meadow leaves the row
            ' unmarked, while the full refresh marks it red.
            ClickOnTab(f.cmdDwnStandohneWiese)
            Assert.False(Red(f.grdVergleichDownload, 2))
            ClickOnTab(f.cmdDwnStandRefresh)
            Assert.True(Red(f.grdVergleichDownload, 2))
            ' With WAB3 moved to B2, the refresh by farm manager leaves 67-175-1 on top. Filtering
            ' by B2 then lists only 67-175-9.
            conn.Execute("UPDATE Wiesenabschnitte SET BetriebsCode = 'B2' WHERE Code = 'WAB3'")
            ClickOnTab(f.cmdRealTabRefreshBetriebsleiter)
            Assert.Equal("67-175-1", f.grdVergleichReal(1, 1))
            ChooseCode(f.tscboWiesenvergleich.ComboBox, "B2")
            f.FilterNachBetriebToolStripMenuItem.PerformClick()
            Assert.Equal("67-175-9", String.Join("|", Enumerable.Range(1, f.grdVergleichReal.Rows.Count - 1).Select(Function(r) f.grdVergleichReal(r, 1))))
        End Using
    End Sub

    <Fact>
    Public Sub AssociationCodeOfAnOwnSectionIsEditedInTheComparison()
        TestRun.Open()
        CadastralFarm()
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabOnlineSenden
            f.docMainDigital.SelectedTab = f.tabVergleich
            ' The cell click and menu1 come before typing. The typed code is written straight to
            ' WAB1.
            ClickCell(f.grdVergleichReal, 1, 2)
            f.menu1.PerformClick()
            TypeCell(f.grdVergleichReal, 1, 1, "67-175-7")
            Assert.Equal("67-175-7", TestRun.Scalar("SELECT VerbandCode FROM Wiesenabschnitte WHERE Code = 'WAB1'"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadedSectionsUpdateTheOwnOnesWithTheirClones()
        TestRun.Open()
        CadastralFarm()
        CadastralDownload()
        ' Downloaded 67-175-1 now has variety BO, clone BO-H and larger areas.
        conn.Execute("UPDATE dwlwiesenabschnitte SET Kloncode = 'BO-H', Sortecode = 'BO', nettoflaeche = 9800, Lwnutzflaeche = 10200 WHERE Code = '67-175-1'")
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmWiesen = Open()
            f.docMainDigital.SelectedTab = f.tabVergleich
            ' The update creates clone Hillwell under Braeburn and moves WAB1 to them. WAB1 takes
            ' the areas, flag -1 and altitude 420, and no new section is made.
            ClickOnTab(f.cmdWiesenabschnitteAkt)
            Assert.Equal("Hillwell Braeburn", TestRun.Scalar("SELECT Klon || ' ' || Sortenname FROM Klone JOIN Sorten ON Sorten.Code = Klone.SorteCode WHERE Klone.Verbandcode = 'BO-H'"))
            Assert.Equal("Braeburn Hillwell 9800 10200 -1 420", TestRun.Scalar("SELECT Sortenname || ' ' || Klone.Klon || ' ' || CAST(w.Flaeche AS INTEGER) || ' ' || CAST(w.Bruttoflaeche AS INTEGER) || ' ' || w.Markflaeche || ' ' || CAST(w.Meereshoehe AS INTEGER) FROM Wiesenabschnitte w JOIN Sorten ON Sorten.Code = w.SortenCode JOIN Klone ON Klone.Code = w.Klon WHERE w.Code = 'WAB1'"))
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Wiesenabschnitte"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Aktualisierung Wiesenabschnitte fertig"))
        End Using
    End Sub

    <Fact>
    Public Sub MarkedDownloadedSectionsAreAddedAndMarkedOwnOnesDeactivated()
        TestRun.Open()
        CadastralFarm()
        CadastralDownload()
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabOnlineSenden
            f.docMainDigital.SelectedTab = f.tabVergleich
            ' Without any marked row, the add only brings a message.
            ClickOnTab(f.cmdAddWiesenabschnitte)
            Assert.Contains(d.Seen, Function(s) s.Contains("keine Wiesenabschnitte zum Hinzufügen markiert"))
            ' After marking row 1 (67-175-3), the add creates an active section for B1 on meadow
            ' W5.
            ClickCell(f.grdVergleichDownload, 1, 1)
            Assert.Equal("67-175-3", f.grdVergleichDownload(1, 0))
            ClickOnTab(f.cmdAddWiesenabschnitte)
            Assert.Equal("B1 W5 -1", TestRun.Scalar("SELECT BetriebsCode || ' ' || WiesenCode || ' ' || Aktiv FROM Wiesenabschnitte WHERE VerbandCode = '67-175-3'"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Bichl Braeburn 2021 wurde erfolgreich hinzugefügt"))
            Assert.Equal(2, f.grdVergleichReal.Rows.Count - 1)
            ' Row 2 of the own list is 67-175-1. Deactivating it clears both Aktiv and Gap.
            ClickCell(f.grdVergleichReal, 2, 2)
            ClickOnTab(f.cmdDeactivate)
            Assert.Equal("67-175-1 0 0", TestRun.Scalar("SELECT group_concat(VerbandCode || ' ' || Aktiv || ' ' || Gap) FROM Wiesenabschnitte WHERE Aktiv = 0"))
        End Using
    End Sub

    <Fact>
    Public Sub MarkedSectionIsRemovedFromTheDownloadedListAndIsNoLongerAdded()
        TestRun.Open()
        CadastralFarm()
        CadastralDownload()
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmWiesen = Open()
            f.tabMain.SelectedTab = f.tabOnlineSenden
            f.docMainDigital.SelectedTab = f.tabVergleich
            ' Removing marked 67-175-3 deletes its download row. Adding it later from the sections
            ' tab therefore fails.
            ClickCell(f.grdVergleichDownload, 1, 1)
            f.WiesenabschnittAusListeLöschenToolStripMenuItem.PerformClick()
            Assert.Equal("67-175-1", TestRun.Scalar("SELECT group_concat(Code) FROM dwlwiesenabschnitte"))
            Assert.Equal(1, f.grdVergleichDownload.Rows.Count - 1)
            f.tabMain.SelectedTab = f.tabAbschnitte
            ChooseCode(f.cboWiesenabZuordnung, "67-175-3")
            ClickOnTab(f.cmdWiesenabAdd)
            Assert.Contains(d.Seen, Function(s) s.Contains("wurde nicht hinzugefügt"))
            Assert.DoesNotContain(d.Seen, Function(s) s.Contains("erfolgreich hinzugefügt"))
        End Using
    End Sub

    <Fact>
    Public Sub SentVegetationDataIsListed()
        TestRun.Open()
        CadastralFarm()
        conn.Execute("INSERT INTO dwlvegetationsjahr (Code, bluehtermin, bluehende, erntetermin, baumhoehe, bruehmenge) VALUES ('67-175-1', '12.04.2026', '20.04.2026', '01.09.2026', 3.5, 15)")
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmWiesen = Open()
            f.docMainDigital.SelectedTab = f.tabEmpfangen
            ClickOnTab(f.cmdRefresh)
            ' The invariant culture prints 3.5 with a dot in any culture.
            Assert.Equal("67-175-1 12.04.2026 3.5", f.grdWiesenabschnitteSenden(1, 0) & " " & f.grdWiesenabschnitteSenden(1, 1) & " " & CDbl(f.grdWiesenabschnitteSenden(1, 4)).ToString(Globalization.CultureInfo.InvariantCulture))
            Assert.Equal("Gesendete Wiesenab.: 1", f.lblCountGesendete.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BlossomAndHarvestDataAreEnteredInTheUploadList()
        TestRun.Open()
        CadastralFarm()
        ' Both sections are GAP. WAB2 already has a 2026 record with an estimate of 12 and no
        ' harvest.
        conn.Execute("UPDATE Wiesenabschnitte SET Gap = -1")
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, SchaetzungEff, KeineErnte) VALUES ('BE', 2026, 'WAB2', '10.04.2026', '12', -1)")
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmWiesen = Open()
            Dim g = f.grdUploadWiesenabschnitte
            f.tabMain.SelectedTab = f.tabOnlineSenden
            ClickOnTab(f.cmdRefreshWiesenabschnitte)
            Assert.Equal("WAB1 WAB2 10.04.2026", g(1, 0) & " " & g(2, 0) & " " & g(2, 4))
            ' 12 t is spread over the reference areas 2000 + 3300 = 5300 m².
            Assert.Contains("12 t auf 5.300,00 m²", f.lblErntemenge.Text)
            ' Typing into row 1 creates WAB1's 2026 record. "Ende Aug" is no date: a message is
            ' shown, yet the text is stored. The height 3,8 goes to the section.
            TypeCell(g, 1, 4, "15.04.2026")
            TypeCell(g, 1, 6, "Ende Aug")
            TypeCell(g, 1, 7, "3,8")
            Assert.Equal("15.04.2026 Ende Aug 3,8", TestRun.Scalar("SELECT Bluehbeginn || ' ' || Erntebeginn || ' ' || (SELECT Baumhoehe FROM Wiesenabschnitte WHERE Code = 'WAB1') FROM BluehErnteBeginn WHERE WiesenabschnittCode = 'WAB1' AND Wirtschaftsjahr = 2026"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Erntebeginn wurde fehlerhaft"))
            ClickCell(g, 1, 2)
            Assert.Equal("True False", g.Rows(1).Selected & " " & g.Rows(2).Selected)
            ' These menu items select rows by the no-harvest flag, WAB2 or WAB1.
            f.WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem.PerformClick()
            Assert.Equal("False True", g.Rows(1).Selected & " " & g.Rows(2).Selected)
            f.WiesenabschnitteMitErnteMarkierenToolStripMenuItem.PerformClick()
            Assert.Equal("True False", g.Rows(1).Selected & " " & g.Rows(2).Selected)
            ' The first button selects every row, and the second clears all selections.
            ClickOnTab(f.cmdMarkierenSenden)
            Assert.Equal("True True", g.Rows(1).Selected & " " & g.Rows(2).Selected)
            ClickOnTab(f.cmdDelMarkierenSenden)
            Assert.Equal("False False", g.Rows(1).Selected & " " & g.Rows(2).Selected)
            ' With WAB2 moved to B2, the farm filter keeps one section.
            conn.Execute("UPDATE Wiesenabschnitte SET BetriebsCode = 'B2' WHERE Code = 'WAB2'")
            ClickOnTab(f.cmdFilterUploadWABBetrieb)
            Assert.Equal("1 Wiesenabschnitte vorhanden", f.lblUploadWab.Text)
        End Using
    End Sub

End Class
