Option Strict Off
Option Explicit On

''' <summary>
''' Drives the crop, variety and clone window through its grids and buttons, then checks the rows it
''' writes to Kulturen, Sorten and Klone. It also checks how the window takes over the association's
''' dwl lists, and how the planting and meadow windows use the result. Open keeps the shown window
''' in the shared fKlone field, and each test starts from a fresh run.
''' </summary>
Public Class frmKloneSortenTests
    Private Function Open() As frmKloneSorten
        ' The form is stored in the shared fKlone field as well as returned, so the test's Using
        ' disposes the same instance the field refers to.
        fKlone = New frmKloneSorten
        fKlone.Show()
        Application.DoEvents()
        Return fKlone
    End Function

    <Fact>
    Public Sub CropVarietyAndCloneEnteredAreSavedUnderTheirParents()
        TestRun.Open()
        Using d As New Dialogs, f As frmKloneSorten = Open()
            f.cmdAddKultur.PerformClick()
            ' Row 1 is the first data row below the grid's header, and column 1 holds the name.
            TypeCell(f.grdKulturen, 1, 1, "Apfel")
            ' Each grid sits on its own tab, which is selected before that grid's add button is
            ' used.
            f.tabMain.SelectedTab = f.tabSorten
            f.cmdAddSorte.PerformClick()
            TypeCell(f.grdSorten, 1, 1, "Gala")
            ' The variety's parent is chosen by typing the crop's name in column 2, and the saved
            ' Sorten row must carry that crop's Code.
            TypeCell(f.grdSorten, 1, 2, "Apfel")
            f.tabMain.SelectedTab = f.tabKlone
            f.cmdAddKlon.PerformClick()
            TypeCell(f.grdKlone, 1, 1, "Galaxy")
            ' Likewise the clone's parent variety is chosen by its name in column 2.
            TypeCell(f.grdKlone, 1, 2, "Gala")
        End Using
        ' The joins check the parent links by code, not by name. -Klone.aktiv turns the stored -1
        ' into 1, so the new clone must be saved active.
        Assert.Equal("Apfel Gala Galaxy 1", TestRun.Scalar("SELECT Kulturname || ' ' || Sortenname || ' ' || Klon || ' ' || -Klone.aktiv FROM Kulturen, Sorten, Klone WHERE Sorten.kulturcode = Kulturen.Code AND Klone.SorteCode = Sorten.Code AND Kulturen.aktiv AND Sorten.aktiv"))
        ' The planting window offers the crop's varieties and the variety's clones.
        Using d As New Dialogs, f As New frmNeuanpflanzung
            f.Show()
            Application.DoEvents()
            f.cboKultur.SelectedIndex = f.cboKultur.FindStringExact("Apfel")
            f.cboSorte.SelectedIndex = f.cboSorte.FindStringExact("Gala")
            ' FindStringExact returns the item's index, so Galaxy is expected as the second entry
            ' of the clone list.
            Assert.Equal(1, f.cboKlon.FindStringExact("Galaxy"))
        End Using
    End Sub

    <Fact>
    Public Sub ChosenRowIsDeleted()
        TestRun.Open()
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, aktiv) VALUES ('K1', 'Apfel', -1)")
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, aktiv) VALUES ('K2', 'Birne', -1)")
        Using d As New Dialogs, f As frmKloneSorten = Open()
            ' Row 1 holds K1, the first data row, so K1 is the row to be deleted.
            f.grdKulturen.Row = 1
            f.cmdDelKultur.PerformClick()
            Assert.Equal("K2", TestRun.Scalar("SELECT group_concat(Code) FROM Kulturen"))
            ' The grid drops the deleted row too, so Birne moves up to row 1.
            Assert.Equal("Birne", f.grdKulturen(1, 1))
        End Using
    End Sub

    ''' <summary>The association's lists (dwlfrucht, dwlsorte, dwlklone) with a crop already taken over.</summary>
    Private Sub Lists()
        ' The 'Alle' entry with code '0' is in the list but is not expected among the imported
        ' crops.
        conn.Execute("INSERT INTO dwlfrucht (Code, Bezeichnung) VALUES ('0', 'Alle')")
        conn.Execute("INSERT INTO dwlfrucht (Code, Bezeichnung) VALUES ('1', 'Apfel')")
        conn.Execute("INSERT INTO dwlfrucht (Code, Bezeichnung) VALUES ('2', 'Birne')")
        conn.Execute("INSERT INTO dwlSorte (Code, Bezeichnung, fruchtcode, Verband) VALUES ('GA', 'Gala', '1', 'VOG')")
        conn.Execute("INSERT INTO dwlSorte (Code, Bezeichnung, fruchtcode, Verband) VALUES ('AB', 'Abate', '2', 'VIP')")
        conn.Execute("INSERT INTO dwlklone (Code, Bezeichnung, sortecode) VALUES ('GA-X', 'Galaxy', 'GA')")
        ' K1 already carries Verbandcode '1', so the association's Apfel must attach to it rather
        ' than become a second crop, and its own name 'Mein Apfel' is kept.
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Verbandcode, aktiv) VALUES ('K1', 'Mein Apfel', '1', -1)")
    End Sub

    <Fact>
    Public Sub ImportTakesTheAssociationsListsUnderTheOwnParents()
        TestRun.Open()
        Lists()
        Using d As New Dialogs, f As frmKloneSorten = Open()
            f.cmdImport.PerformClick()
            ' A second import must change nothing; the three grid rows are the header plus the two
            ' crops.
            f.cmdImport.PerformClick()
            Assert.Equal(3, f.grdKulturen.Rows.Count)
        End Using
        Assert.Equal("1 Mein Apfel|2 Birne", TestRun.Scalar("SELECT group_concat(Verbandcode || ' ' || Kulturname, '|') FROM (SELECT * FROM Kulturen ORDER BY Verbandcode)"))
        ' Each variety hangs under the crop with the matching Verbandcode. Only Gala, listed under
        ' VOG, gets a vogcode, and it equals its association code GA.
        Assert.Equal("AB Abate 2 VIP |GA Gala 1 VOG GA", TestRun.Scalar("SELECT group_concat(x, '|') FROM (SELECT s.Verbandcode || ' ' || Sortenname || ' ' || k.Verbandcode || ' ' || Verband || ' ' || ifnull(vogcode, '') AS x FROM Sorten s, Kulturen k WHERE s.kulturcode = k.Code ORDER BY s.Verbandcode)"))
        ' The clone is linked through its variety's association code GA and is saved active.
        Assert.Equal("Galaxy GA", TestRun.Scalar("SELECT Klon || ' ' || s.Verbandcode FROM Klone, Sorten s WHERE Klone.SorteCode = s.Code AND Klone.aktiv"))
    End Sub

    <Fact>
    Public Sub ImportFromTheMeadowWindowLeavesTheMenuFreeToOpenTheWindow()
        TestRun.Open()
        Lists()
        Using d As New Dialogs, w As New frmWiesen
            ' KloneAkt is not public, so it is called through reflection on a meadow window that
            ' is never shown.
            w.GetType.GetMethod("KloneAkt", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, Nothing)
        End Using
        Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Klone"))
        ' After the import no form is found under the name frmKlone.
        Assert.False(FindForms("frmKlone"))
    End Sub
End Class
