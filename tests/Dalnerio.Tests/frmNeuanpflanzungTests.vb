Option Strict Off
Option Explicit On

Public Class frmNeuanpflanzungTests
    Private Function Open() As frmNeuanpflanzung
        ' Assigns the shared fNeuanpflanzung variable before Show, and DoEvents processes the
        ' messages that Show queues before the grid is used.
        fNeuanpflanzung = New frmNeuanpflanzung
        fNeuanpflanzung.Show()
        Application.DoEvents()
        Return fNeuanpflanzung
    End Function

    <Fact>
    Public Sub GrubbedSectionsLandIsPlantedAnewAndListedAsNewPlanting()
        TestRun.Open()
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W1', 'Leitenacker', -1)")
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Aktiv) VALUES ('K1', 'Apfel', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname, kulturcode, Aktiv) VALUES ('S1', 'Gala', 'K1', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname, kulturcode, Aktiv) VALUES ('S2', 'Pinova', 'K1', -1)")
        conn.Execute("INSERT INTO Klone (Code, Klon, SorteCode, Aktiv) VALUES ('KL1', 'Evelina', 'S2', -1)")
        ' The section carries all the area, water and planting values that the new planting is
        ' expected to copy.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, BetriebsCode, Flaeche, Bruttoflaeche, Herbizidflaeche, Wassermenge, Pflanzdatum, Aktiv, Gap) VALUES ('WAB1', 'W1', 'S1', 'K1', 'B1', 2000, 2200, 300, 3, 2005, -1, -1)")
        Using d As New Dialogs, f As frmNeuanpflanzung = Open()
            f.grdWiesenabschnitte.Row = 1
            f.dtRodung.Value = #3/1/2026#
            f.cmdRodung.PerformClick()
            ' Column 5 of the section row shows the grubbing date once the grubbing has been
            ' entered.
            Assert.Equal(#3/1/2026#, f.grdWiesenabschnitte(1, 5))
            ' Index 1 is Apfel, the only culture; the variety is then found by exact name, and
            ' index 1 of the clone list is Evelina, the only clone of Pinova.
            f.cboKultur.SelectedIndex = 1
            f.cboSorte.SelectedIndex = f.cboSorte.FindStringExact("Pinova")
            f.cboKlon.SelectedIndex = 1
            f.txtPflanzmenge.Text = "1500"
            ' The section row is set again before planting, so the new planting is made for WAB1.
            f.grdWiesenabschnitte.Row = 1
            f.cmdNeuanpflanzung.PerformClick()
            ' Three rows are the header, the grubbed section and the new one.
            Assert.Equal(3, f.grdWiesenabschnitte.Rows.Count)
        End Using
        ' The grubbed section is kept but made inactive, with the grubbing date stored.
        Assert.Equal(#3/1/2026#, CDate(TestRun.Scalar("SELECT Rodedatum FROM Wiesenabschnitte WHERE Code = 'WAB1' AND NOT Aktiv")))
        ' The new section copies meadow, farm and the areas and water of WAB1, takes the new
        ' culture, variety and clone, this year as its planting year and 1500 plants; negating -1
        ' turns Aktiv and Gap into 1.
        Assert.Equal("W1 B1 K1 S2 KL1 2000 2200 300 3 " & Now.Year & " 1500 1 1", TestRun.Scalar("SELECT WiesenCode || ' ' || BetriebsCode || ' ' || KulturCode || ' ' || SortenCode || ' ' || Klon || ' ' || CAST(Flaeche AS INTEGER) || ' ' || CAST(Bruttoflaeche AS INTEGER) || ' ' || CAST(Herbizidflaeche AS INTEGER) || ' ' || CAST(Wassermenge AS INTEGER) || ' ' || Pflanzdatum || ' ' || CAST(Pflanzmenge AS INTEGER) || ' ' || -Aktiv || ' ' || -Gap FROM Wiesenabschnitte WHERE Code <> 'WAB1'"))
        ' The flowering/harvest window takes the active sections in and lists this one as a new planting.
        Using d As New Dialogs, b As New frmBluehErnteBeginn
            b.Show()
            Application.DoEvents()
            ' The missing active sections are entered first, so that the new planting can be
            ' listed.
            b.FehlendeWiesenabschnitteAusStammdatenEintragenToolStripMenuItem.PerformClick()
            b.AnzeigenNeuanlagenToolStripMenuItem.PerformClick()
            ' Only the new section is listed as a new planting: the header plus one row.
            Assert.Equal(2, b.grdBluehErnte.Rows.Count)
            Assert.Equal(TestRun.Scalar("SELECT Code FROM Wiesenabschnitte WHERE Code <> 'WAB1'"), b.grdBluehErnte(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub PlantingWithoutVarietyIsRefused()
        TestRun.Open()
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Aktiv) VALUES ('K1', 'Apfel', -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, Flaeche, Pflanzdatum, Aktiv) VALUES ('WAB1', 2000, 2005, -1)")
        Using d As New Dialogs, f As frmNeuanpflanzung = Open()
            f.grdWiesenabschnitte.Row = 1
            f.cboKultur.SelectedIndex = 1
            ' Without a variety chosen, the planting is refused with exactly one message.
            f.cmdNeuanpflanzung.PerformClick()
            Assert.Equal(1, d.Seen.Count)
        End Using
        ' No section is added: WAB1 is still the only one.
        Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Wiesenabschnitte"))
    End Sub
End Class
