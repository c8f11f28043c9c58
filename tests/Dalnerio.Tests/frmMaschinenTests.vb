Option Strict Off
Option Explicit On

Public Class frmMaschinenTests
    ''' <summary>
    ''' Assigns the shared fMaschinen variable to the new form before Show, and DoEvents processes
    ''' the messages that Show queues before the test reads the grid.
    ''' </summary>
    Private Function Open() As frmMaschinen
        fMaschinen = New frmMaschinen
        fMaschinen.Show()
        Application.DoEvents()
        Return fMaschinen
    End Function

    ''' <summary>
    ''' Values are joined straight into the SQL, so the names passed in must not contain quotes;
    ''' Aktiv uses -1 for active and 0 for inactive, and the device type defaults to code 4.
    ''' </summary>
    Private Sub Machine(ByVal sCode As String, ByVal sName As String, ByVal nAktiv As Integer, Optional ByVal sArt As String = "4", Optional ByVal sVerband As String = "")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung, Aktiv, Geraeteartcode, VerbandCode) VALUES ('" & sCode & "', '" & sName & "', " & nAktiv & ", '" & sArt & "', '" & sVerband & "')")
    End Sub

    ''' <summary>
    ''' Adds one booking with the device code 'alt', one product row M1 and one machine row; the
    ''' three rows are tied together by booking number and year.
    ''' </summary>
    Private Sub Booking(ByVal nNr As Integer, ByVal nJahr As Integer, ByVal sArt As String, ByVal sMaschine As String)
        conn.Execute("INSERT INTO Buchung (Buchungsnr, Wirtschaftsjahr, BuchungsartCode, GeraeteCode) VALUES (" & nNr & ", " & nJahr & ", '" & sArt & "', 'alt')")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (" & nNr & ", " & nJahr & ", 'M1')")
        conn.Execute("INSERT INTO BuchungMaschinen (Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES (" & nNr & ", " & nJahr & ", '" & sMaschine & "')")
    End Sub

    <Fact>
    Public Sub SearchListsActiveOrInactiveMachinesAndGapOnlyThoseBookedThisYear()
        TestRun.Open()
        conn.Execute("INSERT INTO dwlGeraeteart (Code, Geraeteart) VALUES ('4', 'Sprühgerät')")
        Machine("M1", "Sprüher Lipco", -1)
        Machine("M2", "Sprüher alt", 0)
        Machine("M3", "Mulcher", -1)
        Booking(1, 2026, "2", "M3")
        Booking(2, 2025, "2", "M1")
        Using d As New Dialogs, f As frmMaschinen = Open()
            ' Three rows are the header plus the two active machines M1 and M3; the inactive M2 is
            ' left out.
            Assert.Equal(3, f.grdMaschinenSuche.Rows.Count)
            f.txtSucheMaschinen.Text = "sprüher"
            ' The lowercase search text still finds "Sprüher Lipco", so the match ignores case;
            ' "Sprüher alt" stays hidden because it is inactive.
            PressKey(f.txtSucheMaschinen, Keys.Enter)
            Assert.Equal(2, f.grdMaschinenSuche.Rows.Count)
            ' Column 2 shows the name of device type 4, not its code.
            Assert.Equal("Sprühgerät", f.grdMaschinenSuche(1, 2))
            f.chkAktivAnzeigen.Checked = False
            f.cmdSucheMaschinen.PerformClick()
            ' With the active box cleared, the same search lists the inactive "Sprüher alt".
            Assert.Equal("Sprüher alt", f.grdMaschinenSuche(1, 1))
            ' The filter leaves only Mulcher, whose booking falls in the later of the two years;
            ' M1's booking a year earlier does not count.
            f.cmdFilterGap.PerformClick()
            Assert.Equal(2, f.grdMaschinenSuche.Rows.Count)
            Assert.Equal("Mulcher", f.grdMaschinenSuche(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub NewMachineIsSavedColumnByColumnAndDeletedByItsCell()
        TestRun.Open()
        conn.Execute("INSERT INTO dwlGeraeteart (Code, Geraeteart) VALUES ('4', 'Sprühgerät')")
        Using d As New Dialogs, f As frmMaschinen = Open()
            f.cmdAddMaschinen.PerformClick()
            ' Each typed cell is saved at once, so the row is in the table before the last column
            ' is filled.
            TypeCell(f.grdMaschinenSuche, 1, 1, "Sprüher Lipco")
            TypeCell(f.grdMaschinenSuche, 1, 2, "Sprühgerät")
            TypeCell(f.grdMaschinenSuche, 1, 4, "2019")
            TypeCell(f.grdMaschinenSuche, 1, 7, "Spritzen")
            ' The type typed by name is stored as its code 4, and "Spritzen" is stored as "S"; a
            ' new machine is saved as active (-1).
            Assert.Equal("4 2019 S", TestRun.Scalar("SELECT Geraeteartcode || ' ' || Kaufjahr || ' ' || Standardeinsatz FROM Maschinen WHERE Bezeichnung = 'Sprüher Lipco' AND Aktiv = -1"))
            ' Column 11 is the delete cell: it removes the machine from the table and its row from
            ' the grid, leaving only the header.
            ClickCell(f.grdMaschinenSuche, 1, 11)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Maschinen"))
            Assert.Equal(1, f.grdMaschinenSuche.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NewDeviceTypeIsOfferedForMachinesAndDeletedByItsCell()
        TestRun.Open()
        Using d As New Dialogs, f As frmMaschinen = Open()
            f.tabMain.SelectedTab = f.tabGeraeteart
            f.cmdAddGeraeteart.PerformClick()
            TypeCell(f.grdGeraeteart, 1, 1, "Mulcher")
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM dwlGeraeteart WHERE Geraeteart = 'Mulcher'"))
            ' The machines grid offers the new type in its column-2 list right away, without the
            ' form being reopened.
            Assert.Contains("Mulcher", f.grdMaschinenSuche.Cols(2).DataMap.Values.Cast(Of String))
            ClickCell(f.grdGeraeteart, 1, 2)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM dwlGeraeteart"))
        End Using
    End Sub

    <Fact>
    Public Sub ImportAddsTheDefaultMachinesOnceAndTheDispenserByHand()
        TestRun.Open()
        Using d As New Dialogs, f As frmMaschinen = Open()
            ' The dispenser is added as an active machine "Mit Hand" with the standard use "Di".
            f.DispensergerätImportierenToolStripMenuItem.PerformClick()
            Assert.Equal("Di", TestRun.Scalar("SELECT Standardeinsatz FROM Maschinen WHERE Bezeichnung = 'Mit Hand' AND Aktiv = -1"))
            ' While a machine already exists, the import adds nothing and the count stays 1.
            f.cmdMaschinenimport.PerformClick()
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Maschinen"))
            conn.Execute("DELETE FROM Maschinen")
            f.cmdMaschinenimport.PerformClick()
            ' After the table is emptied, the first import adds six active machines and the second
            ' adds none, so the grid shows the header plus 6 rows.
            f.cmdMaschinenimport.PerformClick()
            Assert.Equal(6L, TestRun.Scalar("SELECT COUNT(*) FROM Maschinen WHERE Aktiv = -1"))
            Assert.Equal(7, f.grdMaschinenSuche.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceCodesOfThisYearsBookingsComeFromTheirMachines()
        TestRun.Open()
        Machine("M1", "Sprüher", -1, "4", "G-4")
        Machine("M2", "Traktor", -1, "3", "G-3")
        Machine("M3", "Mulcher", -1, "10", "G-10")
        Booking(1, 2026, "2", "M1")
        ' Booking 1 gets a second machine, M2, in addition to M1 from Booking.
        conn.Execute("INSERT INTO BuchungMaschinen (Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES (1, 2026, 'M2')")
        Booking(2, 2026, "2", "M2")
        Booking(3, 2026, "2", "M3")
        Booking(4, 2025, "2", "M1")
        ' The digital spray-book setting is switched on both in the table and in the global flag
        ' that the form reads.
        conn.Execute("UPDATE Einstellungen SET digitalesspritzheft = -1")
        bDigitalesSpritzheft = True
        Using d As New Dialogs, f As frmMaschinen = Open()
            f.tabMain.SelectedTab = f.tabOnlineSenden
            f.cmdGCodeInsert.PerformClick()
            ' Booking 1 takes G-4 from its first machine, booking 2 takes G-3, and booking 3 ends
            ' with an empty code even though M3 has G-10; booking 4, from the earlier year, keeps
            ' 'alt'.
            Assert.Equal("1 G-4|2 G-3|3 |4 alt", TestRun.Scalar("SELECT group_concat(Buchungsnr || ' ' || GeraeteCode, '|') FROM (SELECT * FROM Buchung ORDER BY Buchungsnr)"))
            ' The Dialogs helper records the messages shown, and one of them must report a
            ' successful save.
            Assert.Contains(d.Seen, Function(s) s.Contains("Speichern erfolgreich"))
        End Using
    End Sub
End Class
