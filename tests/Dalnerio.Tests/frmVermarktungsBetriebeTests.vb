Option Strict Off
Option Explicit On

''' <summary>
''' Each test resets the run with TestRun.Open, seeds rows through conn, drives the form's controls
''' and then checks the database with TestRun.Scalar and the shown messages with d.Seen.
''' </summary>
Public Class frmVermarktungsBetriebeTests
    ''' <summary>
    ''' Stores the new form in fVermarkBetr as well as returning it, so anything that reads that
    ''' shared field sees the instance under test; DoEvents lets the form's load and first paint run
    ''' before any assertion.
    ''' </summary>
    Private Function Open() As frmVermarktungsBetriebe
        fVermarkBetr = New frmVermarktungsBetriebe
        fVermarkBetr.Show()
        Application.DoEvents()
        Return fVermarkBetr
    End Function

    ''' <summary>
    ''' Inserts an active farm (Aktiv -1) whose owner surname is 'Mair'; bStandard writes -1 and
    ''' otherwise 0; the values are spliced in as SQL literals, so callers pass text without quotes.
    ''' </summary>
    Private Sub Farm(ByVal sCode As String, ByVal sFirma As String, Optional ByVal bStandard As Boolean = False)
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma, Nachname) VALUES ('" & sCode & "', -1, " & If(bStandard, -1, 0) & ", '" & sFirma & "', 'Mair')")
    End Sub

    <Fact>
    Public Sub SearchListsFarmsAndLoadsTheChosenOne()
        TestRun.Open()
        Farm("B1", "Obsthof Sonnleiten")
        Farm("B2", "Apfelhof Rain")
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            ' Three rows are the header row plus the two farms; the list is in name order, so row
            ' 1 is "Apfelhof Rain" (B2) and that farm is loaded at open.
            Assert.Equal(3, f.grdSucheBetrieb.Rows.Count)
            Assert.Equal("Apfelhof Rain", f.txtBetrieb.Text)
            f.grdSucheBetrieb.Row = 2
            Assert.Equal("Obsthof Sonnleiten", f.txtBetrieb.Text)
            ' Lower-case "rain" still finds "Apfelhof Rain"; the search runs on the KeyUp of
            ' Enter, leaves the header plus one match, and loads that match.
            f.txtSucheBetrieb.Text = "rain"
            PressKey(f.txtSucheBetrieb, Keys.Enter)
            Assert.Equal(2, f.grdSucheBetrieb.Rows.Count)
            Assert.Equal("B2", f.lblCode.Text)
            ' The whole search and load path shows no message.
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub NewFarmIsSavedWithItsListsAndManagerCopied()
        TestRun.Open()
        ' Lookup rows for the three combos, which are picked by display text; the saved row is
        ' expected to hold the code '67' for "OG Meran" and '3' for "Integriert", but the name
        ' "GlobalGAP" for the quality programme.
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('67', 'OG Meran', 'GARVIVO')")
        conn.Execute("INSERT INTO dwlAnbauart (Code, Bezeichnung) VALUES ('3', 'Integriert')")
        conn.Execute("INSERT INTO dwlQualitaetsprogramm (Code, Bezeichnung) VALUES ('Q1', 'GlobalGAP')")
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            f.cmdAddBetrieb.PerformClick()
            f.txtBetrieb.Text = "Obsthof Sonnleiten"
            f.txtNachname.Text = "Mair"
            f.txtStrasse.Text = "Dorf 1"
            f.txtdwlUsername.Text = "mitglied"
            f.chkStandard.Checked = True
            Pick(f.cboOg, "OG Meran")
            Pick(f.cboAnbau, "Integriert")
            Pick(f.cboQualitat, "GlobalGAP")
            ' Copy runs before save: the assertion expects the manager's street and surname ("Dorf
            ' 1", "Mair") to equal the owner's.
            f.cmdCopy.PerformClick()
            f.cmdSaveBetrieb.PerformClick()
            ' Standard comes out -1 because the box is checked and no other farm exists.
            Assert.Equal("Dorf 1|Mair|67|OG Meran|3|GlobalGAP|mitglied|-1", TestRun.Scalar(
                "SELECT Betriebsleiter_Strasse || '|' || Betriebsleiter_nachname || '|' || Vermarktungsbetrieb || '|' || OG || '|' || anbauartcode || '|' || Qualitaetsprogramm || '|' || dwlUsername || '|' || Standard FROM Betriebe WHERE Firma = 'Obsthof Sonnleiten'"))
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub FarmWithoutOwnerIsNotSaved()
        TestRun.Open()
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            f.cmdAddBetrieb.PerformClick()
            f.txtBetrieb.Text = "Obsthof"
            f.cmdSaveBetrieb.PerformClick()
            ' COUNT comes back as a Long, so the expected value must be 0L; a boxed Integer 0
            ' would not equal it.
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Betriebe"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Namen des Betriebes und des Besitzers"))
        End Using
    End Sub

    <Fact>
    Public Sub ChangedFarmIsSavedOnRowChangeButStaysNotStandardBesideAnother()
        TestRun.Open()
        ' B1 is already the standard farm, so B2 is edited beside it.
        Farm("B1", "Apfelhof", True)
        Farm("B2", "Birnenhof")
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            ' In name order, row 2 is Birnenhof (B2).
            f.grdSucheBetrieb.Row = 2
            f.txtOrt.Text = "Lana"
            f.chkStandard.Checked = True
            ' Moving back to row 1 saves the changed B2: its Ort is stored, but Standard stays 0
            ' because B1 holds it, a message naming "Standardbetrieb" is shown, and B1 is then
            ' loaded.
            f.grdSucheBetrieb.Row = 1
            Assert.Equal("Lana", TestRun.Scalar("SELECT Ort FROM Betriebe WHERE Code = 'B2' AND Standard = 0"))
            Assert.Contains(d.Seen, Function(s) s.Contains("Standardbetrieb"))
            Assert.Equal("B1", f.lblCode.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ManagerAndAdviserChangedAloneAreSavedOnRowChange()
        TestRun.Open()
        Farm("B1", "Apfelhof")
        Farm("B2", "Birnenhof")
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            ' At open, row 1 (B1) is loaded; only the manager and adviser fields change before the
            ' row move.
            f.txtLeiterNachname.Text = "Gruber"
            f.txtBerater.Text = "Pichler"
            f.grdSucheBetrieb.Row = 2
            Assert.Equal("Gruber|Pichler", TestRun.Scalar("SELECT Betriebsleiter_Nachname || '|' || Berater FROM Betriebe WHERE Code = 'B1'"))
        End Using
    End Sub

    <Fact>
    Public Sub ChangedFarmThatCannotBeSavedStaysOnNewFarmAndRowChange()
        TestRun.Open()
        ' B1 has an empty owner surname, so it can't be saved once changed.
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma, Nachname) VALUES ('B1', -1, 0, 'Apfelhof', '')")
        Farm("B2", "Birnenhof")
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            f.cmdAddBetrieb.PerformClick()
            ' Left unchanged, B1 does not block the new farm.
            Assert.NotEqual("B1", f.lblCode.Text)
            f.txtBetrieb.Text = "Obsthof"
            ' The new "Obsthof" has no owner, so neither a second Add nor a row change replaces
            ' it.
            f.cmdAddBetrieb.PerformClick()
            Assert.Equal("Obsthof", f.txtBetrieb.Text)
            f.grdSucheBetrieb.Row = 2
            Assert.Equal("Obsthof", f.txtBetrieb.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CentralFarmChosenGivesMemberNumberAndUUID()
        TestRun.Open()
        Farm("B1", "Apfelhof")
        ' Picking the central farm by name fills the member number from its Code and writes its
        ' UUID to the loaded farm B1 at once, without a save click.
        conn.Execute("INSERT INTO dwlBetriebe (Code, name, UUID) VALUES ('67-175', 'Mair Josef', 'U-1')")
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            Pick(f.cboZuordnung, "Mair Josef")
            Assert.Equal("67-175", f.txtMitgliedsnr.Text)
            Assert.Equal("U-1", TestRun.Scalar("SELECT UUID FROM Betriebe WHERE Code = 'B1'"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesFarmAndItsSections()
        TestRun.Open()
        Farm("B1", "Apfelhof")
        Farm("B2", "Birnenhof")
        ' The section belongs to B2, so deleting B2 must remove it too.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, BetriebsCode) VALUES ('WAB1', 'B2')")
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            f.grdSucheBetrieb.Row = 2
            f.cmdDelBoot.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Betriebe WHERE Code = 'B2'"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Wiesenabschnitte"))
            ' The header row plus B1 remain, and B1 becomes the loaded farm.
            Assert.Equal(2, f.grdSucheBetrieb.Rows.Count)
            Assert.Equal("B1", f.lblCode.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ImportTakesTheAssociationListAndMakesALoneFarmStandard()
        TestRun.Open()
        ' The prefix '67' of the member code '67-175' matches this row, which gives OG "OG Meran".
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('67', 'OG Meran', 'GARVIVO')")
        conn.Execute("INSERT INTO dwlBetriebe (Code, name, adresse, Betriebsleitername, UUID) VALUES ('67-175', 'Mair Josef Anton', 'Dorf 1', 'Mair Anna', 'U-1')")
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            f.cmdImportBetriebe.PerformClick()
            ' From "Mair Josef Anton" the expected surname is "Mair" and first name "Josef"; from
            ' "Mair Anna" the manager's first name is "Anna"; Standard is -1 because the import
            ' leaves just one farm.
            Assert.Equal("Mair|Josef|Anna|OG Meran|67|-1", TestRun.Scalar(
                "SELECT Nachname || '|' || Vorname || '|' || Betriebsleiter_vorname || '|' || OG || '|' || Vermarktungsbetrieb || '|' || Standard FROM Betriebe WHERE MitgliedNr = '67-175'"))
            Assert.Equal("Mair Josef Anton", f.txtBetrieb.Text)
            Assert.Contains(d.Seen, Function(s) s.Contains("Betriebsimport fertig"))
        End Using
    End Sub

    <Fact>
    Public Sub ImportTakesAMemberCodeWithoutHyphen()
        TestRun.Open()
        ' A code without a hyphen and no matching association row is still imported, with the full
        ' name as Firma.
        conn.Execute("INSERT INTO dwlBetriebe (Code, name, Betriebsleitername, UUID) VALUES ('175', 'Mair Josef', 'Mair Anna', 'U-1')")
        Using d As New Dialogs, f As frmVermarktungsBetriebe = Open()
            f.cmdImportBetriebe.PerformClick()
            Assert.Equal("Mair Josef", TestRun.Scalar("SELECT Firma FROM Betriebe WHERE MitgliedNr = '175'"))
        End Using
    End Sub
End Class
