Option Strict Off
Option Explicit On

''' <summary>Soil analyses and fertilisers as the fertilising plan finds them.</summary>
Friend Module SoilPlan
    ''' <summary>Orchard.Sections, the farm B1 in the association VOG with its manager, and two soil fertilisers with their nutrients.</summary>
    Sub SoilData()
        ' Orchard.Sections must run first: the UPDATE below changes only an existing farm B1, so
        ' without it the farm would get no association and no manager, and 'Anna Egger' would
        ' never reach txtBetriebsleiter.
        Orchard.Sections()
        conn.Execute("UPDATE Betriebe SET Vermarktungsbetrieb = 'V1', Betriebsleiter_vorname = 'Anna', Betriebsleiter_nachname = 'Egger' WHERE Code = 'B1'")
        ' The farm's V1 maps here to the association VOG, which
        ' PlanIsPrintedInTheLayoutOfItsFarmsAssociation later finds in the report file name
        ' Duengeplan_VOG.txt.
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('V1', 'OG Lana', 'VOG')")
        ' Both fertilisers refer to this unit E1, so it is inserted before SoilFertiliser runs.
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'kg/ha', -1)")
        conn.Execute("INSERT INTO Naehrstoffe (Code, Bezeichnung) VALUES ('NK', 'K2O')")
        conn.Execute("INSERT INTO Naehrstoffe (Code, Bezeichnung) VALUES ('NP', 'P2O5')")
        ' With the 60 given here, the nutrient text reads " K2O - 60 %", the string
        ' NewPlanIsSavedWithItsFertiliser expects in column 11.
        SoilFertiliser("M1", "Kali 60", "NK", "K2O", 60)
        SoilFertiliser("M2", "Tripel", "NP", "P2O5", 45)
    End Sub

    ''' <summary>
    ''' Adds one fertiliser with a usage of 300 per hectare and one nutrient row, whose code joins
    ''' the fertiliser and nutrient codes, e.g. "M1" &amp; "NK" gives "M1NK".
    ''' </summary>
    Sub SoilFertiliser(ByVal sCode As String, ByVal sName As String, ByVal sNaehrstoff As String, ByVal sElement As String, ByVal nGehalt As Integer)
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Mittelart, Einheitnr, Einsatzmenge_ha, Aktiv) VALUES ('" & sCode & "', '" & sName & "', '6', 'E1', 300, -1)")
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr, NaehrstoffNr, Bezeichnung, Menge_Einheit) VALUES ('" & sCode & sNaehrstoff & "', '" & sCode & "', '" & sNaehrstoff & "', '" & sElement & "', " & nGehalt & ")")
    End Sub

    ''' <summary>A soil analysis of meadow sAnlage (farm B1, potassium class B, 5000 m²) with one row of Kali 60.</summary>
    Sub SoilAnalysis(ByVal sCode As String, ByVal nJahr As Integer, ByVal sAnlage As String, ByVal nNr As Integer, ByVal sDatum As String)
        ' The area of 5000 m² is half a hectare, and the other nutrient fields stay empty strings,
        ' so only the potassium class B is set.
        conn.Execute("INSERT INTO Bodenanalyse (Code, Wirtschaftsjahr, Nr, Datum, Anlage, Betriebcode, Betriebsleiter, Flaeche, Phosphat, Kalium, magnesium, Bor_B, Karbonat, Bruttoflaeche) VALUES ('" & sCode & "', " & nJahr & ", " & nNr & ", '" & sDatum & " 00:00:00', '" & sAnlage & "', 'B1', 'Anna Egger', 5000, '', 'B', '', '', '', 0)")
        ' The row holds 200 per hectare and 100 for the area, which matches 200 × 5000 / 10000;
        ' Zeile '01' makes it the first grid row.
        conn.Execute("INSERT INTO BodenanalyseMittel (Code, Wirtschaftsjahr, Jahr, Zeitpunkt, Handelsname, Mengeha, MengeFlaeche, Zeile, Erstelltam) VALUES ('" & sCode & "', " & nJahr & ", " & nJahr & ", '1', 'M1', 200, 100, '01', '01.03." & nJahr & "')")
    End Sub

    ''' <summary>
    ''' Stores the form in the shared fDuengeplan before showing it; DoEvents then lets pending
    ''' messages run so the tests check the loaded state.
    ''' </summary>
    Function OpenPlan() As frmduengeplan
        fDuengeplan = New frmduengeplan
        fDuengeplan.Show()
        Application.DoEvents()
        Return fDuengeplan
    End Function

    ''' <summary>Runs act on the program's dialog T once the step opens it, and disposes the dialog after
    ''' the step: the program leaves it to the finalizer, which under Mono fails once its owner is gone.</summary>
    Sub InDialog(Of T As Form)(ByVal act As Action(Of T), ByVal stepThatOpens As Action)
        Dim shown As T = Nothing
        ' The handler is registered before the step runs, so a dialog opened during the step is
        ' not missed; the closure keeps the dialog so it can be disposed afterwards.
        WhenShown(Of T)(Sub(dia)
                            shown = dia
                            act(dia)
                        End Sub)
        stepThatOpens()
        ' If the step opens no dialog, shown stays Nothing and nothing is disposed.
        If shown IsNot Nothing Then shown.Dispose()
    End Sub
End Module

Public Class frmduengeplanTests
    <Fact>
    Public Sub PlansOfTheYearAreListedAndFilteredByPlant()
        TestRun.Open()
        SoilData()
        SoilAnalysis("P1", 2026, "W1", 1, "2026-03-01")
        SoilAnalysis("P2", 2026, "W2", 2, "2026-04-01")
        SoilAnalysis("P0", 2025, "W1", 9, "2025-03-01")
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            ' The grid has one fixed row, so 3 rows means the two plans of 2026; P0 of 2025 is
            ' left out of the year the form opens with.
            Assert.Equal(3, f.grdresults.Rows.Count)
            Assert.Equal("1", f.txtNr.Text)
            Assert.Equal("Obere", f.cboAnlage.Text)
            ' Row 1 is the first fertiliser row, and column 3 shows the fertiliser's name, not its
            ' code M1.
            Assert.Equal("Kali 60", f.grdduenger.GetCellRange(1, 3).DataDisplay)
            Pick(f.cboFilterAnlagen, "Untere")
            f.cmdFind.PerformClick()
            ' After the filter only W2's plan remains, in row 1, column 0 holding the plan code.
            Assert.Equal("P2", f.grdresults(1, 0))
            Assert.Equal(2, f.grdresults.Rows.Count)
            Pick(f.cboFilterAnlagen, "<<< Alle Anlagen >>>")
            f.cboWirtschaftsjahr.Text = "2025"
            f.cmdFind.PerformClick()
            Assert.Equal("P0", f.grdresults(1, 0))
            ' Finding in 2025 selects P0, so its Nr 9 is loaded into the fields.
            Assert.Equal("9", f.txtNr.Text)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub NewPlanIsSavedWithItsFertiliser()
        TestRun.Open()
        SoilData()
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            f.cmdNew.PerformClick()
            Pick(f.cboBetrieb, "Hof Egger")
            Assert.Equal("Anna Egger", f.txtBetriebsleiter.Text)
            Pick(f.cboAnlage, "Obere")
            ' The area comes from the plant: 5000 m² is shown in the German format "5.000,00".
            Assert.Equal("5.000,00", f.txtflaeche.Text)
            Pick(f.cboKalium, "B")
            TypeCell(f.grdduenger, 1, 3, "Kali 60")
            Assert.Equal(" K2O - 60 %", f.grdduenger(1, 11))
            TypeCell(f.grdduenger, 1, 5, "300")
            ' Column 6 is derived from column 5 and the area: 300 per ha × 5000 / 10000 m² = 150.
            Assert.Equal(150.0, f.grdduenger(1, 6))
            f.cmdSave.PerformClick()
            ' quote(Nr) yields '' because the new plan's Nr was never typed and is saved as an
            ' empty string; the code comes from lblcode.
            Assert.Equal("'' B1 Anna Egger W1 5000.0 B", TestRun.Scalar("SELECT quote(Nr) || ' ' || Betriebcode || ' ' || Betriebsleiter || ' ' || Anlage || ' ' || Flaeche || ' ' || Kalium FROM Bodenanalyse WHERE Wirtschaftsjahr = 2026 AND Code = '" & f.lblcode.Text & "'"))
            Assert.Equal("01 M1 300.0 150.0  K2O - 60 %", TestRun.Scalar("SELECT Zeile || ' ' || Handelsname || ' ' || Mengeha || ' ' || MengeFlaeche || ' ' || naehrstoffe FROM BodenanalyseMittel WHERE Wirtschaftsjahr = 2026"))
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' With no area, an amount typed for the area in column 6 cannot be turned into a per-hectare
    ''' amount, so column 5 stays empty.
    ''' </summary>
    <Fact>
    Public Sub NewPlanWithoutAreaGetsNoAmountPerHectare()
        TestRun.Open()
        SoilData()
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W3', 'Brache', -1)")
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            f.cmdNew.PerformClick()
            TypeCell(f.grdduenger, 1, 3, "Kali 60")
            TypeCell(f.grdduenger, 1, 6, "50")
            Assert.Null(f.grdduenger(1, 5))
            Pick(f.cboAnlage, "Brache")
            ' The meadow W3 is inserted without an area, and the form shows it as zero.
            Assert.Equal("0,00", f.txtflaeche.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChangedPlanIsSavedWhenAnotherIsChosen()
        TestRun.Open()
        SoilData()
        SoilAnalysis("P1", 2026, "W1", 1, "2026-03-01")
        SoilAnalysis("P2", 2026, "W2", 2, "2026-04-01")
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            f.txtNr.Text = "11"
            ' Moving to another row with unsaved changes raises exactly one prompt, and the answer
            ' saves P1 before P2 is loaded.
            f.grdresults.Row = 2
            Assert.Contains("Änderungen speichern", d.Seen.Single)
            Assert.Equal("11", TestRun.Scalar("SELECT Nr FROM Bodenanalyse WHERE Code = 'P1'"))
            Assert.Equal("2", f.txtNr.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PlanWhosePlantIsClearedIsSavedWithoutArea()
        TestRun.Open()
        SoilData()
        SoilAnalysis("P1", 2026, "W1", 1, "2026-03-01")
        SoilAnalysis("P2", 2026, "W2", 2, "2026-04-01")
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            Pick(f.cboAnlage, "")
            f.cmdSave.PerformClick()
            ' Clearing the plant also clears the area, so the plan is saved with an empty Anlage
            ' and Flaeche 0.
            Assert.Equal("'' 0.0", TestRun.Scalar("SELECT quote(Anlage) || ' ' || Flaeche FROM Bodenanalyse WHERE Code = 'P1'"))
            ' After the save nothing is pending, so changing rows shows no prompt.
            f.grdresults.Row = 2
            Assert.Empty(d.Seen)
            Assert.Equal("2", f.txtNr.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PlanIsDeletedWithItsFertilisersAndFertilisersAllAtOnce()
        TestRun.Open()
        SoilData()
        SoilAnalysis("P1", 2026, "W1", 1, "2026-03-01")
        SoilAnalysis("P2", 2026, "W2", 2, "2026-04-01")
        ' The OK answer confirms the delete prompt.
        Using d As New Dialogs With {.Answer = DialogResult.OK}, f As frmduengeplan = OpenPlan()
            f.cmdDelPlan.PerformClick()
            ' Deleting P1 removes its fertiliser row as well, and the form moves on to P2.
            Assert.Equal("P2", TestRun.Scalar("SELECT group_concat(Code) FROM Bodenanalyse"))
            Assert.Equal("P2", TestRun.Scalar("SELECT group_concat(Code) FROM BodenanalyseMittel"))
            Assert.Equal("2", f.txtNr.Text)
            Assert.Contains("wirklich löschen", d.Seen.Single)
            f.AlleDüngerLöschenToolStripMenuItem.PerformClick()
            f.cmdSave.PerformClick()
            ' The menu clears P2's fertiliser rows only in the form; the save writes that, leaving
            ' the table empty.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM BodenanalyseMittel"))
        End Using
    End Sub

    <Fact>
    Public Sub PlanOfAnEarlierYearIsCopiedIntoThisYear()
        TestRun.Open()
        SoilData()
        SoilAnalysis("P0", 2025, "W1", 9, "2025-03-01")
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            f.cboWirtschaftsjahr.Text = "2025"
            f.cmdFind.PerformClick()
            f.InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.PerformClick()
            ' The copy gets a new code in 2026 but keeps Nr 9, plant W1 and class B from P0.
            Assert.Equal("9 W1 B", TestRun.Scalar("SELECT Nr || ' ' || Anlage || ' ' || Kalium FROM Bodenanalyse WHERE Wirtschaftsjahr = 2026 AND Code <> 'P0'"))
            ' The fertiliser row is copied with the new plan code and its amount of 200 per
            ' hectare.
            Assert.Equal("M1 200.0", TestRun.Scalar("SELECT Handelsname || ' ' || Mengeha FROM BodenanalyseMittel WHERE Wirtschaftsjahr = 2026 AND Code = (SELECT Code FROM Bodenanalyse WHERE Wirtschaftsjahr = 2026)"))
        End Using
    End Sub

    <Fact>
    Public Sub PlanIsPrintedInTheLayoutOfItsFarmsAssociation()
        Dim sRun As String = TestRun.Open()
        SoilData()
        SoilAnalysis("P1", 2026, "W1", 1, "2026-03-01")
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            f.cmdPreview.PerformClick()
            ' The preview writes its output below the run directory, in a file named after the
            ' farm's association VOG.
            Dim sOut As String = File.ReadAllText(Path.Combine(sRun, "reports", "Duengeplan_VOG.txt"))
            Assert.Contains("Variable Anlage = Obere", sOut)
            Assert.Contains("Field Handelsname = Kali 60", sOut)
            Assert.Contains("End 1 page(s), 1 record(s)", sOut)
            ' The label's double click comes before the design button, after which the same report
            ' file is expected to record design mode.
            Raise(f.lblFilterAnlagen, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesign.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "Duengeplan_VOG.txt")))
            Pick(f.cboBetrieb, "")
            ' With the farm cleared, printing shows a single message that no farm is chosen.
            f.cmdPrint.PerformClick()
            Assert.Contains("keinen Betrieb", d.Seen.Single)
        End Using
    End Sub
End Class
