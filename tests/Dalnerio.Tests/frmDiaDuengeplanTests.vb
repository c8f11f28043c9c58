Option Strict Off
Option Explicit On

Public Class frmDiaDuengeplanTests
    ''' <summary>
    ''' Opens the plan's suggestion dialog, picks a potassium fertiliser and checks that the
    ''' computed need becomes a new plan row that the save writes to BodenanalyseMittel.
    ''' </summary>
    <Fact>
    Public Sub SuggestedAmountOfTheMarkedFertiliserIsTakenIntoThePlan()
        TestRun.Open()
        SoilData()
        SoilAnalysis("P1", 2026, "W1", 1, "2026-03-01")
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            Dim sCount As String = "", sBedarf As String = ""
            ' The first lambda acts inside the dialog and the second opens it, so values are
            ' copied out to sCount and sBedarf and asserted only after the dialog has closed.
            InDialog(Of frmDiaDuengeplan)(Sub(dia)
                                               Assert.Equal("120", dia.txtkalium.Text)
                                               dia.txtSucheDuenger.Text = "Kali"
                                               dia.cmdSucheDuenger.PerformClick()
                                               sCount = dia.lblDuengerCount.Text
                                               ClickCell(dia.grdDuenger, 1, 1)
                                               dia.radKalium.Checked = True
                                               dia.lblBerechnung.PerformClick()
                                               ' Read before the time is picked and the data are
                                               ' set, because the dialog closes on cmdSetData.
                                               sBedarf = dia.txtBedarfDuengerKalium.Text
                                               Pick(dia.cbozeitpunkt, "Herbst")
                                               dia.cmdSetData.PerformClick()
                                           End Sub, Sub() f.cmdVorschlag.PerformClick())
            Assert.Equal("1 Dünger vorhanden", sCount)
            ' 200 is the need of 120 from txtkalium divided by the 60 % K2O content asserted below
            ' in column 11.
            Assert.Equal("200", sBedarf)
            ' Row 0 is the header, so three rows are the plan's existing row plus the new one at
            ' index 2.
            Assert.Equal(3, f.grdduenger.Rows.Count)
            ' The leading blank comes from an empty column 1; the picked Herbst shows as 2 in
            ' column 2, and the amounts 200 and 100 sit in columns 5 and 6.
            Assert.Equal(" 2 M1 200 100", String.Join(" ", {1, 2, 3, 5, 6}.Select(Function(c) f.grdduenger(2, c))))
            Assert.Equal(" K2O - 60 %", f.grdduenger(2, 11))
            f.cmdSave.PerformClick()
            ' Only the save writes the row, under Zeile '02' to match grid row 2, with the amounts
            ' stored as reals.
            Assert.Equal("'' 2 M1 200.0 100.0", TestRun.Scalar("SELECT quote(Jahr) || ' ' || Zeitpunkt || ' ' || Handelsname || ' ' || Mengeha || ' ' || MengeFlaeche FROM BodenanalyseMittel WHERE Zeile = '02'"))
        End Using
    End Sub

    <Fact>
    Public Sub FertiliserUnlockedFromThePositiveListIsListedAndTaken()
        TestRun.Open()
        SoilData()
        SoilAnalysis("P1", 2026, "W1", 1, "2026-03-01")
        ' Catalogue rows for one positive-list fertiliser, all keyed by code Z1: its kind, its
        ' category and a K2O content of 30.
        conn.Execute("INSERT INTO dwlDuengerart (Code, Bezeichnung) VALUES ('2', 'Bodendünger')")
        conn.Execute("INSERT INTO dwlduengerkategorie (Code, bezeichnung) VALUES ('K1', 'Mineralisch')")
        conn.Execute("INSERT INTO dwlpositivlisteduenger (Code, Zulassungsnr, Handelsname, DuengerArtCode, DuengerKategorieCode) VALUES ('Z1', 'Z1', 'Patentkali', '2', 'K1')")
        conn.Execute("INSERT INTO dwlnaehrstoffe (Code, Bezeichnung) VALUES ('NK', 'K2O')")
        conn.Execute("INSERT INTO dwlnaehrstoffZuPositivlisteduenger (Code, Element, Gehalt, naehrstoffCode) VALUES ('Z1', 'K2O', 30, 'NK')")
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            Dim sListed As String = ""
            InDialog(Of frmDiaDuengeplan)(Sub(dia)
                                               ' With all fertilisers shown, row 1 is the catalogue
                                               ' entry that tsfreischalten unlocks.
                                               dia.chkAlleDuenger.Checked = True
                                               dia.cmdSucheDuenger.PerformClick()
                                               dia.grdDuenger.Row = 1
                                               dia.tsfreischalten.PerformClick()
                                               ' The search then runs with the box unticked, and
                                               ' the test expects Patentkali to be found there with
                                               ' its kind text and content.
                                               dia.chkAlleDuenger.Checked = False
                                               dia.txtSucheDuenger.Text = "Patent"
                                               dia.cmdSucheDuenger.PerformClick()
                                               sListed = dia.grdDuenger(1, 1) & " " & dia.grdDuenger(1, 2) & " " & dia.grdDuenger(1, 5)
                                               dia.cmdSetData.PerformClick()
                                           End Sub, Sub() f.cmdVorschlag.PerformClick())
            ' Single also requires that exactly one message appeared during the whole dialog
            ' session.
            Assert.Contains("erfolgreich freigeschaltet", d.Seen.Single)
            ' The unlock copies the approval number Z1 into Handelsregisternr and the K2O content
            ' of 30 into MittelNaehrstoffe.
            Assert.Equal("Patentkali 7 E1 -1 K2O 30.0", TestRun.Scalar("SELECT Mittel.Bezeichnung || ' ' || Mittelart || ' ' || Einheitnr || ' ' || Aktiv || ' ' || MittelNaehrstoffe.Bezeichnung || ' ' || Menge_Einheit FROM Mittel INNER JOIN MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr WHERE Handelsregisternr = 'Z1'"))
            Assert.Equal("Patentkali Bodenduenger 30", sListed)
            Assert.Equal("Patentkali", f.grdduenger.GetCellRange(2, 3).DataDisplay)
        End Using
    End Sub
End Class
