Option Strict Off
Option Explicit On

Public Class frmQualifikationsnachweisTests
    Private Function Open() As frmQualifikationsnachweis
        ' The global holds the instance that the form code works on. DoEvents lets Load list the
        ' year's proofs and load the first one.
        fQualifikationsnachweis = New frmQualifikationsnachweis
        fQualifikationsnachweis.Show()
        Application.DoEvents()
        Return fQualifikationsnachweis
    End Function

    Private Sub People()
        ' Adds two people, two marketing firms under different associations, two farms tied to
        ' those firms, and a third farm with none.
        conn.Execute("INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('P1', 'Huber', 'Max', -1)")
        conn.Execute("INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('P2', 'Mair', 'Eva', -1)")
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('V1', 'Obstgenossenschaft', 'GARVIVO')")
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('V2', 'Talkellerei', 'VOG')")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv, Vermarktungsbetrieb) VALUES ('B1', 'Hof Egger', -1, 'V1')")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv, Vermarktungsbetrieb) VALUES ('B2', 'Hof Zwei', -1, 'V2')")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv) VALUES ('B3', 'Hof Ohne', -1)")
    End Sub

    Private Sub Proof(ByVal sCode As String, ByVal nJahr As Integer, ByVal sPerson As String, ByVal sName As String, ByVal sBetrieb As String)
        ' Writes a proof with the poison pass set, first aid cleared, a school and the note
        ' "Vermerk <code>". It also adds one training row with Zeile 01, course "Kurs <code>" and
        ' 4 hours.
        conn.Execute("INSERT INTO Qualifikationsnachweis (Code, Wirtschaftsjahr, Erstellungsdatum, personencode, Person, betriebscode, berater, beratungsorganisation, sonstiges, studium, landwirtschaftsschule, giftpass, erstehilfe, vermerk) VALUES ('" & sCode & "', " & nJahr & ", '2026-02-01 00:00:00', '" & sPerson & "', '" & sName & "', '" & sBetrieb & "', 'Dr. Rainer', 'Beratungsring', '', '', 'Laimburg', -1, 0, 'Vermerk " & sCode & "')")
        conn.Execute("INSERT INTO QualifikationsnachweisWeiterbildung (Code, Wirtschaftsjahr, Datum, Referent, Schulung, stunden, Thema, Zeile) VALUES ('" & sCode & "', " & nJahr & ", '12.01.2026', 'Gruber', 'Kurs " & sCode & "', 4, 'Pflanzenschutz', '01')")
    End Sub

    <Fact>
    Public Sub ProofsOfTheYearAreListedFilteredByPersonAndLoaded()
        TestRun.Open()
        People()
        Proof("Q1", 2026, "P1", "Huber Max", "B1")
        Proof("Q2", 2026, "P2", "Mair Eva", "B2")
        Proof("Q0", 2025, "P1", "Huber Max", "B1")
        Using d As New Dialogs, f As frmQualifikationsnachweis = Open()
            ' The grid holds the header plus Q1 and Q2. Q0 belongs to 2025.
            Assert.Equal(3, f.grdResults.Rows.Count)
            Assert.Equal("Huber Max", f.cboPerson.Text)
            ' The farm is shown by its name, looked up from the stored code B1.
            Assert.Equal("Hof Egger", f.cboBetrieb.Text)
            Assert.Equal("Laimburg", f.txtLandwirtschaftsschule.Text)
            Assert.True(f.chkGiftpass.Checked)
            Assert.False(f.chkErsteHilfe.Checked)
            ' Column 3 of the training grid holds the course.
            Assert.Equal("Kurs Q1", f.grdweiterbildung(1, 3))
            f.grdResults.Row = 2
            Assert.Equal("Vermerk Q2", f.rchVermerk.Text)
            Assert.Equal("Kurs Q2", f.grdweiterbildung(1, 3))
            f.cboFilterPersonen.SelectedIndex = f.cboFilterPersonen.FindStringExact("Mair Eva")
            f.cmdFind.PerformClick()
            ' Among the 2026 proofs, only Q2 belongs to the chosen person.
            Assert.Equal(2, f.grdResults.Rows.Count)
            Assert.Equal("Q2", f.grdResults(1, 0))
            f.cmdNeueMassnahme.PerformClick()
            ' A new proof clears the fields.
            Assert.Equal("", f.rchVermerk.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NewProofWithTrainingsIsSaved()
        TestRun.Open()
        People()
        Using d As New Dialogs, f As frmQualifikationsnachweis = Open()
            f.cmdNeueMassnahme.PerformClick()
            ' Person and farm are chosen by their shown text and stored by code, with the name
            ' stored beside it.
            f.cboPerson.SelectedIndex = f.cboPerson.FindStringExact("Mair Eva")
            f.cboBetrieb.SelectedIndex = f.cboBetrieb.FindStringExact("Hof Zwei")
            f.txtBerater.Text = "Dr. Rainer"
            f.chkErsteHilfe.Checked = True
            TypeCell(f.grdweiterbildung, 1, 1, "10.01.2026")
            TypeCell(f.grdweiterbildung, 1, 3, "Sachkunde")
            ' Column 1 holds the date, column 3 the course and column 4 the hours.
            TypeCell(f.grdweiterbildung, 1, 4, "8")
            f.cmdAddMassnahmen.PerformClick()
            TypeCell(f.grdweiterbildung, 2, 3, "Erste Hilfe")
            ' The hours are typed with a decimal comma.
            TypeCell(f.grdweiterbildung, 2, 4, "2,5")
            f.cmdSaveMassnahme.PerformClick()
            ' The unticked poison pass is stored as 0 and the ticked first aid as -1.
            Assert.Equal("P2 Mair Eva B2 Dr. Rainer", TestRun.Scalar("SELECT personencode || ' ' || Person || ' ' || betriebscode || ' ' || berater FROM Qualifikationsnachweis WHERE Wirtschaftsjahr = 2026 AND erstehilfe = -1 AND giftpass = 0"))
            ' The lines are numbered in grid order, and 8 and 2,5 come back as the reals 8.0 and
            ' 2.5.
            Assert.Equal("01 Sachkunde 8.0|02 Erste Hilfe 2.5", TestRun.Scalar("SELECT group_concat(Zeile || ' ' || Schulung || ' ' || stunden, '|') FROM (SELECT * FROM QualifikationsnachweisWeiterbildung ORDER BY Zeile)"))
            ' The list now shows the new proof below its header.
            Assert.Equal(2, f.grdResults.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TrainingAddedBelowTheBlankRowIsSaved()
        TestRun.Open()
        People()
        Proof("Q1", 2026, "P1", "Huber Max", "B1")
        Using d As New Dialogs, f As frmQualifikationsnachweis = Open()
            f.cmdAddMassnahmen.PerformClick()
            ' The new line lands in row 3, below a blank row 2. The blank row is not stored, and
            ' the new course follows Kurs Q1.
            TypeCell(f.grdweiterbildung, 3, 3, "Erste Hilfe")
            f.cmdSaveMassnahme.PerformClick()
            Assert.Equal("Kurs Q1|Erste Hilfe", TestRun.Scalar("SELECT group_concat(Schulung, '|') FROM (SELECT * FROM QualifikationsnachweisWeiterbildung ORDER BY Zeile)"))
        End Using
    End Sub

    <Fact>
    Public Sub TrainingRemovedByItsDeleteCellIsGoneAfterSaving()
        TestRun.Open()
        People()
        Proof("Q1", 2026, "P1", "Huber Max", "B1")
        Using d As New Dialogs, f As frmQualifikationsnachweis = Open()
            ' Column 6 is the delete cell.
            ClickCell(f.grdweiterbildung, 1, 6)
            f.cmdSaveMassnahme.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM QualifikationsnachweisWeiterbildung"))
            ' Removing the only training keeps the proof itself.
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Qualifikationsnachweis"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheProofAndItsTrainings()
        TestRun.Open()
        People()
        Proof("Q1", 2026, "P1", "Huber Max", "B1")
        Proof("Q2", 2026, "P2", "Mair Eva", "B2")
        ' OK confirms the delete.
        Using d As New Dialogs With {.Answer = DialogResult.OK}, f As frmQualifikationsnachweis = Open()
            f.cmdDelMassnahme.PerformClick()
            ' The shown proof Q1 goes with its training, while Q2 stays in both tables.
            Assert.Equal("Q2", TestRun.Scalar("SELECT group_concat(Code) FROM Qualifikationsnachweis"))
            Assert.Equal("Q2", TestRun.Scalar("SELECT group_concat(Code) FROM QualifikationsnachweisWeiterbildung"))
            Assert.Equal(2, f.grdResults.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ProofAndTrainingRecordArePrintedInTheLayoutOfTheFarmsAssociation()
        Dim sRun As String = TestRun.Open()
        People()
        Proof("Q1", 2026, "P1", "Huber Max", "B1")
        Using d As New Dialogs, f As frmQualifikationsnachweis = Open()
            f.cmdPreview.PerformClick()
            ' The association of B1 uses the report pair without a suffix.
            Assert.Contains("Huber Max", File.ReadAllText(Path.Combine(sRun, "reports", "Qualifikationsnachweis.txt")))
            Assert.Contains("Kurs Q1", File.ReadAllText(Path.Combine(sRun, "reports", "Qualifikationsnachweisweiterbildung.txt")))
            f.cboBetrieb.SelectedIndex = f.cboBetrieb.FindStringExact("Hof Zwei")
            ' With a farm of the other association chosen, printing uses the report pair with the
            ' _VOG suffix.
            f.cmdPrint.PerformClick()
            Assert.Contains("Kurs Q1", File.ReadAllText(Path.Combine(sRun, "reports", "Qualifikationsnachweis_VOG.txt")))
            Assert.Contains("Kurs Q1", File.ReadAllText(Path.Combine(sRun, "reports", "Qualifikationsnachweisweiterbildung_VOG.txt")))
            ' The label's double-click comes before the design buttons, which design both reports
            ' of the chosen farm's pair.
            Raise(f.lblResults, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesign.PerformClick()
            f.cmdDesignWeiter.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "Qualifikationsnachweis_VOG.txt")))
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "Qualifikationsnachweisweiterbildung_VOG.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub NothingIsPrintedForAFarmWithoutAssociation()
        Dim sRun As String = TestRun.Open()
        People()
        Proof("Q1", 2026, "P1", "Huber Max", "B3")
        Using d As New Dialogs, f As frmQualifikationsnachweis = Open()
            f.cmdPreview.PerformClick()
            ' A farm without a marketing firm gets a single message, and no report file is written
            ' at all.
            Assert.Contains("keine Genossenschaft", d.Seen.Single)
            Assert.Empty(Directory.GetFiles(Path.Combine(sRun, "reports")))
        End Using
    End Sub
End Class
