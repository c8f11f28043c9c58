Option Strict Off
Option Explicit On

Public Class frmSpritzmittelTests
    Private Function Open() As frmSpritzmittel
        fMittel = New frmSpritzmittel
        fMittel.Show()
        Application.DoEvents()
        Return fMittel
    End Function

    Private Sub Mittel(ByVal sCode As String, ByVal sName As String, ByVal sMittelart As String)
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Mittelart, aktiv, Karenzzeit) VALUES ('" & sCode & "', '" & sName & "', '" & sMittelart & "', -1, 14)")
    End Sub

    <Fact>
    Public Sub NewProductIsSavedAndListed()
        TestRun.Open()
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            f.cmdAddSpritzmittel.PerformClick()
            f.txtMittel.Text = "Delan WG"
            f.txtKarenzAgrios.Text = "21"
            f.cmdSaveMittel.PerformClick()
            Assert.Equal(21.0, TestRun.Scalar("SELECT Karenzzeit FROM Mittel WHERE Bezeichnung = 'Delan WG' AND aktiv = -1"))
            f.cmdSucheMittel.PerformClick()
            Assert.Equal("Delan WG", f.grdSpritzmittelSuche(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub SearchByEnterAndChangedProductIsSavedBeforeTheNext()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Mittel("M2", "Scala", "1")
        Mittel("M3", "Delan", "1")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            f.txtSucheMittel.Text = "Sc"
            PressKey(f.txtSucheMittel, Keys.Enter)
            Assert.Equal(3, f.grdSpritzmittelSuche.Rows.Count)
            Assert.Equal("Scala", f.txtMittel.Text)
            f.txtKarenzAgrios.Text = "28"
            f.grdSpritzmittelSuche.Row = 2
            Assert.Contains(d.Seen, Function(s) s.Contains("Wollen Sie die Änderungen speichern?"))
            Assert.Equal(28.0, TestRun.Scalar("SELECT Karenzzeit FROM Mittel WHERE Code = 'M2'"))
            Assert.Equal("Score", f.txtMittel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub IngredientOfTheProductIsAddedAndDeleted()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        conn.Execute("INSERT INTO Wirkstoffe (Code, Bezeichnung) VALUES ('W1', 'Difenoconazol')")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            f.docMittelExtras.SelectedIndex = 1
            Member(f, "cmdAddMittelWirkstoffe").PerformClick()
            f.grdMittelWirkstoffe(1, 1) = "W1"
            f.grdMittelWirkstoffe(1, 2) = 250
            RaiseGrid(f.grdMittelWirkstoffe, "AfterEdit", New C1.Win.C1FlexGrid.RowColEventArgs(1, 2))
            Assert.Equal("Difenoconazol", TestRun.Scalar("SELECT Bezeichnung FROM MittelWirkstoffe WHERE MittelNr = 'M1' AND WirkstoffNr = 'W1' AND Menge_Einheit = 250"))
            ClickCell(f.grdMittelWirkstoffe, 1, 4)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM MittelWirkstoffe"))
        End Using
    End Sub

    <Fact>
    Public Sub UseReasonIsEditedAndDeleted()
        TestRun.Open()
        conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, Aktiv) VALUES ('E1', 'Schorf', -1)")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            f.tabMain.SelectedTab = f.tabEinsatzgrund
            f.grdEinsatzgrundSuche(1, 3) = "E-12"
            RaiseGrid(f.grdEinsatzgrundSuche, "AfterEdit", New C1.Win.C1FlexGrid.RowColEventArgs(1, 3))
            Assert.Equal("E-12", TestRun.Scalar("SELECT VerbandCode FROM Einsatzgrund WHERE Einsatzgrund = 'Schorf' AND Aktiv = -1"))
            ClickCell(f.grdEinsatzgrundSuche, 1, 4)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Einsatzgrund"))
        End Using
    End Sub

    <Fact>
    Public Sub CodeCheckNamesProductsSharingACode()
        TestRun.Open()
        Mittel("M1", "Score", "1")
        Mittel("M1", "Score alt", "1")
        Using d As New Dialogs, f As frmSpritzmittel = Open()
            d.Seen.Clear()
            Member(f, "MittelkodexkontrolleToolStripMenuItem").PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("gleiche Codierung") And s.Contains("Score alt"))
        End Using
    End Sub
End Class
