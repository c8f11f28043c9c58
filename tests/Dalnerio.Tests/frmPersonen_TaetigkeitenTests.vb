Option Strict Off
Option Explicit On

Public Class frmPersonen_TaetigkeitenTests
    Private Function Open() As frmPersonen_Taetigkeiten
        ' The global fPersonen holds the instance that the form code works on. DoEvents lets Load
        ' fill the person list and show its first entry.
        fPersonen = New frmPersonen_Taetigkeiten
        fPersonen.Show()
        Application.DoEvents()
        Return fPersonen
    End Function

    Private Sub Person(ByVal sCode As String, ByVal sNachname As String, Optional ByVal sVCode As String = "")
        ' Every person gets the first name Sepp and the short code S plus the person code.
        ' VerbandCode is stored as given, which is an empty string when it is left out.
        conn.Execute("INSERT INTO personen (Code, Nachname, Vorname, aktiv, kuerzel, VerbandCode) VALUES ('" & sCode & "', '" & sNachname & "', 'Sepp', -1, 'S" & sCode & "', '" & sVCode & "')")
    End Sub

    <Fact>
    Public Sub SearchByEnterAsksToSaveAChangedPersonBeforeTheNext()
        TestRun.Open()
        Person("P1", "Gruber")
        Person("P2", "Huber")
        Person("P3", "Moser")
        Using d As New Dialogs, f As frmPersonen_Taetigkeiten = Open()
            f.txtSuchePersonen.Text = "uber"
            ' Enter runs the search. "uber" matches inside two of the three surnames, so the grid
            ' holds a header and two rows.
            PressKey(f.txtSuchePersonen, Keys.Enter)
            Assert.Equal(3, f.grdPersonenSuche.Rows.Count)
            f.txtOrt.Text = "Lana"
            ' Moving to another row while the shown person is changed asks whether to save. The
            ' answer given there saves the town to P1 before the second match is loaded.
            f.grdPersonenSuche.Row = 2
            Assert.Contains(d.Seen, Function(s) s.Contains("Wollen Sie die Änderungen speichern?"))
            Assert.Equal("Lana", TestRun.Scalar("SELECT ort FROM personen WHERE Code = 'P1'"))
            Assert.Equal("Huber", f.txtNachname.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AllPersonsAreDeleted()
        TestRun.Open()
        Person("P1", "Gruber")
        Using d As New Dialogs, f As frmPersonen_Taetigkeiten = Open()
            f.AllePersonenLöschenToolStripMenuItem.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM personen"))
            ' Only the header row is left.
            Assert.Equal(1, f.grdPersonenSuche.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ActivitiesAreImportedEditedSearchedAndDeleted()
        TestRun.Open()
        Using d As New Dialogs, f As frmPersonen_Taetigkeiten = Open()
            f.tabMain.SelectedTab = f.tabTaetigkeiten
            f.cmdImportTaetigkeiten.PerformClick()
            ' Importing twice still leaves 12 activities, so the second import adds nothing
            ' already present.
            f.cmdImportTaetigkeiten.PerformClick()
            Assert.Equal(12L, TestRun.Scalar("SELECT COUNT(*) FROM tatigkeiten"))
            f.txtSucheTatigkeit.Text = "Mulchen"
            PressKey(f.txtSucheTatigkeit, Keys.Enter)
            ' The grid holds the header plus the one match.
            Assert.Equal(2, f.grdTaetigkeiten.Rows.Count)
            f.grdTaetigkeiten(1, 1) = "Mulchen Fahrgasse"
            ' The cell is changed in code, so AfterEdit is raised by hand. The form stores the
            ' edit in that handler, without a save button.
            RaiseGrid(f.grdTaetigkeiten, "AfterEdit", New C1.Win.C1FlexGrid.RowColEventArgs(1, 1))
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM tatigkeiten WHERE Beschreibung = 'Mulchen Fahrgasse'"))
            ' Column 3 is the delete cell: one click removes the activity from the table, so 12 -
            ' 1 = 11 are left.
            ClickCell(f.grdTaetigkeiten, 1, 3)
            Assert.Equal(11L, TestRun.Scalar("SELECT COUNT(*) FROM tatigkeiten"))
        End Using
    End Sub

    <Fact>
    Public Sub NewPersonGroupIsStoredOfferedAndDeleted()
        TestRun.Open()
        Using d As New Dialogs, f As frmPersonen_Taetigkeiten = Open()
            f.tabMain.SelectedTab = f.tabPersonenGruppen
            f.cmdAddPersonengruppe.PerformClick()
            f.grdPersonengruppe(1, 1) = "Erntehelfer"
            ' As with activities, the new group is written in AfterEdit and stored as active.
            RaiseGrid(f.grdPersonengruppe, "AfterEdit", New C1.Win.C1FlexGrid.RowColEventArgs(1, 1))
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM personengruppe WHERE Bezeichnung = 'Erntehelfer' AND Aktiv = -1"))
            ' The group combo is refilled at once and offers the new group.
            Assert.Contains(f.cboGruppe.Items.Cast(Of mytxtItem), Function(i) i.mysShowText = "Erntehelfer")
            ClickCell(f.grdPersonengruppe, 1, 3)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM personengruppe"))
            ' After the group is deleted, the combo keeps a single entry while the table holds no
            ' group.
            Assert.Equal(1, f.cboGruppe.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ListOfActivePersonsIsPrintedAndDesigned()
        Dim sRun As String = TestRun.Open()
        Person("P1", "Gruber")
        ' This inserts an inactive person directly, with aktiv 0, who must not appear in the list.
        conn.Execute("INSERT INTO personen (Code, Nachname, aktiv) VALUES ('P2', 'Altknecht', 0)")
        Using d As New Dialogs, f As frmPersonen_Taetigkeiten = Open()
            f.cmdPrintListe.PerformClick()
            Dim sListe As String = File.ReadAllText(Path.Combine(sRun, "reports", "Personen.txt"))
            Assert.Contains("Gruber", sListe)
            Assert.DoesNotContain("Altknecht", sListe)
            Raise(f.lblSuchePersonen, "OnDoubleClick", EventArgs.Empty)
            ' Deleting the file first makes the existence check prove that design wrote it anew.
            File.Delete(Path.Combine(sRun, "reports", "Personen.txt"))
            f.cmdDesignListe.PerformClick()
            Assert.True(File.Exists(Path.Combine(sRun, "reports", "Personen.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub UserCodesOfBookingsAreMended()
        TestRun.Open()
        Person("P1", "Gruber", "AN-7")
        ' The booking and its person row share only Buchungsnr and year. Their Codes differ, so
        ' the link cannot go by Code.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr) VALUES ('B', 5, 2026)")
        conn.Execute("INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode) VALUES ('BP', 5, 2026, 'P1')")
        ' The flag is set before the form opens.
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmPersonen_Taetigkeiten = Open()
            f.tabMain.SelectedTab = f.tabOnlineSenden
            f.cmdACodeInsert.PerformClick()
            ' The booking takes the VerbandCode of its person, AN-7.
            Assert.Equal("AN-7", TestRun.Scalar("SELECT AnwenderCode FROM Buchung"))
        End Using
    End Sub

    ''' <summary>Against the logbook stand-in (started as ServerTests starts it), for the standard farm.</summary>
    <Fact>
    Public Sub UsersAreSentReceivedAndDeactivated()
        ' Runs the shared constructor of ServerTests, which starts the server that these calls
        ' reach.
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(ServerTests).TypeHandle)
        TestRun.Open()
        bDigitalesSpritzheft = True
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('OG67', '67', 'GARVIVO')")
        ' The standard farm carries the marketing firm and the login used for the transfer.
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma, MitgliedNr, Vermarktungsbetrieb, dwlUsername, dwlpassword) VALUES ('B1', -1, -1, 'Obsthof Sonnleiten', '67-175', 'OG67', 'mitglied-67-175', 'Apfelbaum1')")
        ' A fresh code is made for each run, so users left on the server by earlier runs cannot
        ' match.
        Dim sVCode As String = "A-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Person("P1", "Gruber", sVCode)
        Using d As New Dialogs, f As frmPersonen_Taetigkeiten = Open()
            f.tabMain.SelectedTab = f.tabOnlineSenden
            f.cmdSendAll.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Gruber Sepp wurde erfolgreich übertragen"))
            f.cmdDownloadUsers.PerformClick()
            ' FindRow looks for the code as a full, case-sensitive match in column 1, from row 1
            ' on, without wrapping. Column 3 holds the surname.
            Dim nRow As Integer = f.grdPersonenSenden.FindRow(sVCode, 1, 1, True, True, False)
            Assert.Equal("Gruber", f.grdPersonenSenden(nRow, 3))
            ' Column 2 of that row is clicked before deactivating, and the deactivation then
            ' reports this person.
            ClickCell(f.grdPersonenSenden, nRow, 2)
            f.cmdDownloadDeakt.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Gruber Sepp wurde erfolgreich deaktiviert"))
            ' Once deactivated, the user is no longer in the list, so FindRow gives -1.
            Assert.Equal(-1, f.grdPersonenSenden.FindRow(sVCode, 1, 1, True, True, False))
        End Using
    End Sub

    <Fact>
    Public Sub NewPersonIsSavedWithGroupAndBirthDateButNotAsSecondStandard()
        TestRun.Open()
        Person("P1", "Gruber")
        conn.Execute("UPDATE personen SET Standard = -1")
        conn.Execute("INSERT INTO personengruppe (Code, Bezeichnung, Aktiv) VALUES ('G1', 'Erntehelfer', -1)")
        Using d As New Dialogs, f As frmPersonen_Taetigkeiten = Open()
            f.cmdAddPersonen.PerformClick()
            f.txtNachname.Text = "Moser"
            f.cmdSavePersonen.PerformClick()
            ' With no first name the save only warns, and the table still holds a single person.
            Assert.Contains(d.Seen, Function(s) s.Contains("Bitte geben Sie vor dem Speichern den Nachnamen und Vornamen der Person ein !"))
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM personen"))
            f.txtVorname.Text = "Anna"
            f.txtKuerzel.Text = "AM"
            f.txtGeburtsdatum.Text = "02.03.1990"
            f.cboGruppe.SelectedIndex = f.cboGruppe.FindStringExact("Erntehelfer")
            f.chkPersonenStd.Checked = True
            f.cmdSavePersonen.PerformClick()
            ' A second standard person is refused with a message, but the person is still saved,
            ' with Standard 0.
            Assert.Contains(d.Seen, Function(s) s.Contains("Sie haben bereits eine Person, als Standardperson deklariert !"))
            ' The group is stored by its code, G1, and the typed date 02.03.1990 as 1990-03-02
            ' 00:00:00. The person code is read from the label that the save filled.
            Assert.Equal("Anna|AM|G1|1990-03-02 00:00:00|0|-1", TestRun.Scalar("SELECT Vorname || '|' || kuerzel || '|' || gruppe || '|' || GeburtsDatum || '|' || Standard || '|' || Aktiv FROM personen WHERE Nachname = 'Moser' AND Code = '" & f.lblpersonencode.Text & "'"))
        End Using
    End Sub

    <Fact>
    Public Sub ShownPersonIsDeleted()
        TestRun.Open()
        Person("P1", "Gruber")
        Person("P2", "Huber")
        Using d As New Dialogs, f As frmPersonen_Taetigkeiten = Open()
            ' Row 2 is the second person, P2, below the header and P1.
            f.grdPersonenSuche.Row = 2
            f.cmbDelPersonen.PerformClick()
            Assert.Equal("P1", TestRun.Scalar("SELECT Code FROM personen"))
            ' The grid holds the header plus the remaining P1.
            Assert.Equal(2, f.grdPersonenSuche.Rows.Count)
        End Using
    End Sub
End Class
