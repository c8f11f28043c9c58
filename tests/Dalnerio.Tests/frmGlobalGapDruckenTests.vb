Option Strict Off
Option Explicit On

Public Class frmGlobalGapDruckenTests
    Private Function Open() As frmGlobalGapDrucken
        fGlobalGapDrucken = New frmGlobalGapDrucken
        fGlobalGapDrucken.Show()
        Application.DoEvents()
        Return fGlobalGapDrucken
    End Function

    ' The standard farm B1 with meadow W1 (sections of Gala and Fuji, each sprayed once this year)
    ' and farm B2 with meadow W2.
    Private Sub Betrieb()
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma) VALUES ('B1', -1, -1, 'Obsthof Sonnleiten')")
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma) VALUES ('B2', -1, 0, 'Hof Nachbar')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('W1', 'Leitenacker')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('W2', 'Moosfeld')")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung) VALUES ('M1', 'Score')")
        For Each s In {"1,S1,Gala,W1,B1", "2,S2,Fuji,W1,B1", "3,S3,Pinova,W2,B2"}
            Dim v() As String = s.Split(","c)
            conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('" & v(1) & "', '" & v(2) & "')")
            conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, BetriebsCode, Gap, Aktiv, Pflanzdatum) VALUES ('WAB" & v(0) & "', '" & v(3) & "', '" & v(1) & "', '" & v(4) & "', -1, -1, 2015)")
            conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode) VALUES ('B" & v(0) & "', " & v(0) & ", 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', '2')")
            conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES ('BM" & v(0) & "', " & v(0) & ", 2026, 'M1')")
            conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('BW" & v(0) & "', " & v(0) & ", 2026, 'WAB" & v(0) & "')")
        Next
    End Sub

    <Fact>
    Public Sub LogbookOfTheMarkedMeadowAndVarietyIsPrinted()
        Dim sRun As String = TestRun.Open()
        Betrieb()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            Assert.Equal(2, f.grdWiesen.Rows.Count)
            Assert.Equal(4, f.grdSorten.Rows.Count)
            ClickCell(f.grdWiesen, 1, 1)
            ClickCell(f.grdSorten, f.grdSorten.FindRow("S2", 1, 0, True, True, False), 1)
            f.cmdPreview.PerformClick()
            Dim sHeft As String = File.ReadAllText(Path.Combine(sRun, "reports", "Spritzheft.txt"))
            Assert.Contains("Fuji", sHeft)
            Assert.DoesNotContain("Gala", sHeft)
            f.cmdDelMark.PerformClick()
            Assert.DoesNotContain(f.grdSorten.Rows.Cast(Of C1.Win.C1FlexGrid.Row), Function(r) r.Selected)
            Raise(f.grpSpritzheft, "OnDoubleClick", EventArgs.Empty)
            f.cmdDesignDetail.PerformClick()
            Assert.Contains("Mode Design", File.ReadAllText(Path.Combine(sRun, "reports", "SpritzheftDetail.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub CoverSheetOfTheChosenFarmIsPrinted()
        Dim sRun As String = TestRun.Open()
        Betrieb()
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cboBetrieb.SelectedIndex = f.cboBetrieb.Items.Cast(Of mytxtItem).ToList.FindIndex(Function(i) i.mysData = "B2")
            Assert.Equal("Moosfeld", f.grdWiesen(1, 1))
            f.cmdPreviewBetrieb.PerformClick()
            Assert.Contains("Hof Nachbar", File.ReadAllText(Path.Combine(sRun, "reports", "Spritzheft_Deckblatt.txt")))
        End Using
    End Sub

    ''' <summary>Against the logbook stand-in (started as ServerTests starts it).</summary>
    <Fact>
    Public Sub DigitalLogbookIsDeletedFromTheChosenDate()
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(ServerTests).TypeHandle)
        TestRun.Open()
        conn.Execute("UPDATE Einstellungen SET digitalesspritzheft = -1")
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('OG67', '67', 'GARVIVO')")
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma, MitgliedNr, Vermarktungsbetrieb, dwlUsername, dwlpassword) VALUES ('B1', -1, -1, 'Obsthof Sonnleiten', '67-175', 'OG67', 'mitglied-67-175', 'Apfelbaum1')")
        Using d As New Dialogs, f As frmGlobalGapDrucken = Open()
            f.cmdAllesAktivieren.PerformClick()
            f.dtLoeschdatum.Value = #1/1/2020#
            Raise(f.lblKontrolldatum, "OnClick", EventArgs.Empty)
            f.cmdOnlineDelete.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Massnahmen ab " & Format(Now.Date, "dd.MM.yyyy") & " gelöscht"))
        End Using
    End Sub
End Class
