Option Strict Off
Option Explicit On

Public Class frmVorlagenTests
    Private Function Open() As frmVorlagen
        ' Stored in fVorlage like the other forms; DoEvents lets loading run before the grids are
        ' typed into.
        fVorlage = New frmVorlagen
        fVorlage.Show()
        Application.DoEvents()
        Return fVorlage
    End Function

    ''' <summary>
    ''' Seeds one active meadow, crop, variety, section, person, activity and machine; the section's
    ''' net area is 2000 and its gross area 2200.
    ''' </summary>
    Private Sub MasterData()
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W1', 'Leitenacker', -1)")
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname, Aktiv) VALUES ('K1', 'Apfel', -1)")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname, kulturcode, Aktiv) VALUES ('S1', 'Gala', 'K1', -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, KulturCode, Flaeche, Bruttoflaeche, Markflaeche, Herbizidflaeche, Wassermenge, Pflanzdatum, Aktiv) VALUES ('WAB1', 'W1', 'S1', 'K1', 2000, 2200, -1, 300, 6, 2015, -1)")
        conn.Execute("INSERT INTO Personen (Code, Nachname, Vorname, Aktiv) VALUES ('P1', 'Gruber', 'Sepp', -1)")
        conn.Execute("INSERT INTO Tatigkeiten (Code, Beschreibung, Aktiv) VALUES ('T1', 'Spritzen', -1)")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv) VALUES ('MA1', 'Traktor', -1)")
    End Sub

    ''' <summary>
    ''' One standardbuchung row is one line of a group-B template: a template with several lines
    ''' repeats its Code and Bezeichnung with one row per typ.
    ''' </summary>
    Private Sub Template(ByVal sCode As String, ByVal sName As String, ByVal sTyp As String, ByVal sStcode As String)
        conn.Execute("INSERT INTO standardbuchung (Code, Bezeichnung, typ, Gruppe, stcode, anzahl) VALUES ('" & sCode & "', '" & sName & "', '" & sTyp & "', 'B', '" & sStcode & "', 1)")
    End Sub

    <Fact>
    Public Sub NewTemplateIsSavedAndLoadedIntoABooking()
        TestRun.Open()
        MasterData()
        ' Input answers the name prompt that save shows.
        Using d As New Dialogs With {.Input = "Spritzen Nord"}, f As frmVorlagen = Open()
            f.cboBuchungsart.SelectedIndex = f.cboBuchungsart.FindStringExact("Behandlung")
            TypeCell(f.grdWiesen, 1, 1, "Leitenacker/Gala/2015-1")
            ' The area cell takes the gross area 2200, not the net 2000.
            Assert.Equal(2200.0, f.grdWiesen(1, 2))
            TypeCell(f.grdPersonen, 1, 1, "Gruber Sepp")
            TypeCell(f.grdPersonen, 1, 2, "3")
            TypeCell(f.grdPersonen, 1, 3, "Spritzen")
            TypeCell(f.grdMaschinen, 1, 1, "Traktor")
            TypeCell(f.grdMaschinen, 1, 2, "2")
            f.cmdSpeichern.PerformClick()
            Assert.Equal("Spritzen Nord", f.grdVorlagen(1, 1))
        End Using
        ' Read after the form is gone; each line reads typ, stcode, anzahl, then einsatzgrund or
        ' else Arbeit, ordered by typ, so the machine line ends in a blank ("MA MA1 2 ").
        Assert.Equal("MA MA1 2 |P P1 3 T1|W WAB1 6 2", TestRun.Scalar("SELECT group_concat(typ || ' ' || stcode || ' ' || CAST(anzahl AS INTEGER) || ' ' || ifnull(nullif(einsatzgrund, ''), ifnull(Arbeit, '')), '|') FROM (SELECT * FROM standardbuchung WHERE Gruppe = 'B' AND Bezeichnung = 'Spritzen Nord' ORDER BY typ)"))
        ' The booking window's "Vorlage laden" puts it into a new booking.
        Using d As New Dialogs, b As New frmBuchungen
            ' Set so anything that reads fBuchungen sees this window.
            fBuchungen = b
            b.Show()
            Application.DoEvents()
            b.cmdNew.PerformClick()
            ' The template list is opened first, and index 1 is expected to be the template just
            ' saved.
            b.BuchungsvorlagenToolStripMenuItem.ShowDropDown()
            b.tconcbobuchungstandard.SelectedIndex = 1
            b.VorlageLadenToolStripMenuItem.PerformClick()
            Assert.Equal("Behandlung", b.cboBuchungsart.Text)
            ' Expected: section WAB1 with area 2200, person P1 with 3 hours and activity T1, and
            ' machine MA1 with 2.
            Assert.Equal("WAB1 2200 P1 3 T1 MA1 2", String.Join(" ", b.grdWiesen(1, 1), b.grdWiesen(1, 2), b.grdPersonen(1, 1), b.grdPersonen(1, 3), b.grdPersonen(1, 4), b.grdMaschinen(1, 1), b.grdMaschinen(1, 3)))
        End Using
    End Sub

    <Fact>
    Public Sub ChosenTemplateIsShownChangedAndSavedUnderItsCode()
        TestRun.Open()
        MasterData()
        Template("V1", "Arbeit", "P", "P1")
        Template("V2", "Spritzen", "P", "P1")
        Template("V2", "Spritzen", "MA", "MA1")
        Using d As New Dialogs, f As frmVorlagen = Open()
            ' The list has one row per template code, so row 2 is V2 "Spritzen".
            f.grdVorlagen.Row = 2
            Assert.Equal("Spritzen", f.lblVorlage.Text)
            Assert.Equal("MA1", f.grdMaschinen(1, 1))
            ' Entering grdPersonen makes it the grid whose selected line cmdZeileLoeschen removes.
            Raise(f.grdPersonen, "OnEnter", EventArgs.Empty)
            f.grdPersonen.Row = 1
            f.cmdZeileLoeschen.PerformClick()
            f.cmdSpeichern.PerformClick()
        End Using
        ' V2 keeps its code and now holds only its machine line; the deleted person line is gone.
        Assert.Equal("V2 Spritzen MA MA1", TestRun.Scalar("SELECT group_concat(Code || ' ' || Bezeichnung || ' ' || typ || ' ' || stcode, '|') FROM standardbuchung WHERE Code <> 'V1'"))
    End Sub

    <Fact>
    Public Sub ChosenTemplateIsDeleted()
        TestRun.Open()
        Template("V1", "Arbeit", "P", "P1")
        Template("V2", "Spritzen", "P", "P1")
        Template("V2", "Spritzen", "MA", "MA1")
        Using d As New Dialogs, f As frmVorlagen = Open()
            f.grdVorlagen.Row = 2
            ' Every line with code V2 goes, leaving the header and V1.
            f.cmdLoeschen.PerformClick()
            Assert.Equal(2, f.grdVorlagen.Rows.Count)
        End Using
        Assert.Equal("V1", TestRun.Scalar("SELECT group_concat(Code) FROM standardbuchung"))
    End Sub
End Class
