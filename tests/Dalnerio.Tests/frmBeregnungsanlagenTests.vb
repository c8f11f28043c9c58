Option Strict Off
Option Explicit On

''' <summary>
''' Exercises the irrigation system list: adding, reopening and deleting systems, and opening the
''' section assignment dialog for a chosen row.
''' </summary>
Public Class frmBeregnungsanlagenTests
    Private Function Open() As frmBeregnungsanlagen
        ' The instance is also stored in the module-level fBeregnungsanlagen, so code that reaches
        ' the form through that variable finds this one.
        fBeregnungsanlagen = New frmBeregnungsanlagen
        fBeregnungsanlagen.Show()
        Application.DoEvents()
        Return fBeregnungsanlagen
    End Function

    <Fact>
    Public Sub NewSystemIsSavedWithItsMeadowTypeAndValues()
        TestRun.Open()
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname, Aktiv) VALUES ('W1', 'Leitenacker', -1)")
        Using d As New Dialogs, f As frmBeregnungsanlagen = Open()
            f.cmdAddAnlage.PerformClick()
            TypeCell(f.grdAnlagen, 1, 1, "Tropf Nord")
            ' The meadow is typed by name; the save stores its code, W1, in AnlageUUID.
            TypeCell(f.grdAnlagen, 1, 2, "Leitenacker")
            ' Stored as "Oberkronenbewaesserung", with the umlaut written as ae, in the
            ' Tropfbewaesserung column.
            TypeCell(f.grdAnlagen, 1, 4, "Oberkronenbewässerung")
            TypeCell(f.grdAnlagen, 1, 14, "12")
        End Using
        ' Checked after the form has closed. Aktiv is stored as -1, so it is negated to read 1.
        Assert.Equal("Tropf Nord W1 2026 Oberkronenbewaesserung 12 1", TestRun.Scalar("SELECT Name || ' ' || AnlageUUID || ' ' || GueltigAbErnte || ' ' || Tropfbewaesserung || ' ' || OberAnzahlRegner || ' ' || -Aktiv FROM Beregnungsanlagen"))
        ' Reopening proves the row is read back from the database and not just kept in the grid.
        Using d As New Dialogs, f As frmBeregnungsanlagen = Open()
            Assert.Equal("Tropf Nord", f.grdAnlagen(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub AssignmentDialogOpensForTheChosenSavedSystem()
        TestRun.Open()
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, Pflanzdatum, Aktiv) VALUES ('WAB1', 'W1', 2015, -1)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, Pflanzdatum, Aktiv) VALUES ('WAB2', 'W2', 2020, -1)")
        conn.Execute("INSERT INTO Beregnungsanlagen (BewaesserungsanlageID, Name, AnlageUUID, Aktiv) VALUES ('A1', 'Alt', 'W1', -1)")
        conn.Execute("INSERT INTO Beregnungsanlagen (BewaesserungsanlageID, Name, AnlageUUID, Aktiv) VALUES ('A2', 'Neu', 'W2', -1)")
        conn.Execute("INSERT INTO BeregnungsanlagenWiesenabschnitte (Code, WiesenabschnittCode) VALUES ('A2', 'WAB2')")
        Dim sMarked As String = ""
        Using d As New Dialogs, f As frmBeregnungsanlagen = Open()
            ' The new row is unsaved and sorts last as row 3, after A1 and A2.
            f.cmdAddAnlage.PerformClick()
            f.grdAnlagen.Row = 3
            ' For the unsaved row the dialog does not open; one message is shown instead.
            f.cmdBepflanzungen.PerformClick()
            Assert.Equal(1, d.Seen.Count)
            ' The handler is registered before the click because the dialog opens modally and the
            ' click returns only after it is closed. A value of -1 in column 5 marks an assigned
            ' section.
            WhenShown(Of frmBeregnungsanlagenBepflanzungen)(Sub(dia)
                                                                 For r = 1 To dia.grdWiesen.Rows.Count - 1
                                                                     If dia.grdWiesen(r, 5) = -1 Then sMarked &= dia.grdWiesen(r, 0)
                                                                 Next
                                                                 dia.Close()
                                                             End Sub)
            f.grdAnlagen.Row = 2
            f.cmdBepflanzungen.PerformClick()
        End Using
        ' Opening the dialog for row 2 leaves A2 in the shared variable that the dialog reads.
        Assert.Equal("A2", sBeregungsanlageCode)
        Assert.Equal("WAB2", sMarked)
    End Sub

    <Fact>
    Public Sub SystemIsDeletedWithItsAssignments()
        TestRun.Open()
        conn.Execute("INSERT INTO Beregnungsanlagen (BewaesserungsanlageID, Name, Aktiv) VALUES ('A1', 'Alt', -1)")
        conn.Execute("INSERT INTO Beregnungsanlagen (BewaesserungsanlageID, Name, Aktiv) VALUES ('A2', 'Neu', -1)")
        conn.Execute("INSERT INTO BeregnungsanlagenWiesenabschnitte (Code, WiesenabschnittCode) VALUES ('A1', 'WAB1')")
        conn.Execute("INSERT INTO BeregnungsanlagenWiesenabschnitte (Code, WiesenabschnittCode) VALUES ('A2', 'WAB2')")
        Using d As New Dialogs, f As frmBeregnungsanlagen = Open()
            f.grdAnlagen.Row = 1
            f.cmdDelete.PerformClick()
            ' Only the header and A2 remain.
            Assert.Equal(2, f.grdAnlagen.Rows.Count)
        End Using
        Assert.Equal("A2", TestRun.Scalar("SELECT group_concat(BewaesserungsanlageID) FROM Beregnungsanlagen"))
        ' A1's assignment rows are deleted with the system; A2's rows stay.
        Assert.Equal("A2", TestRun.Scalar("SELECT group_concat(Code) FROM BeregnungsanlagenWiesenabschnitte"))
    End Sub
End Class
