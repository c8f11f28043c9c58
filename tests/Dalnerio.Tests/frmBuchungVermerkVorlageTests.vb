Option Strict Off
Option Explicit On

Public Class frmBuchungVermerkVorlageTests
    <Fact>
    Public Sub NoteTemplateEnteredIsSavedAndOfferedInTheBooking()
        TestRun.Open()
        ' The settings window is assigned to the global fEinstellungen and shown; its button opens
        ' the template window, which is then reached through the global fBuchungvermerkvorlage.
        Using d As New Dialogs, s As New frmEinstellungen
            fEinstellungen = s
            s.Show()
            Application.DoEvents()
            Raise(s.cmdOpenBuchungVermerkvorlage, "OnClick", EventArgs.Empty)
            Application.DoEvents()
            Dim f As frmBuchungVermerkVorlage = fBuchungvermerkvorlage
            f.cmdAddVorlage.PerformClick()
            ' The note is typed before the name, then the name, then the note again; the table
            ' must end with a single row carrying the name and the last note.
            TypeCell(f.grdVorlagen, 1, 2, "Nach Hagel behandelt")
            TypeCell(f.grdVorlagen, 1, 1, "Hagel")
            TypeCell(f.grdVorlagen, 1, 2, "Nach Hagelschlag behandelt")
            f.Close()
        End Using
        Assert.Equal("Hagel: Nach Hagelschlag behandelt", TestRun.Scalar("SELECT group_concat(Bezeichnung || ': ' || Vermerk) FROM BuchungVermerkVorlage"))
        Using d As New Dialogs, b As New frmBuchungen
            fBuchungen = b
            b.Show()
            Application.DoEvents()
            b.cmdNew.PerformClick()
            ' A new booking offers the template by its name, and choosing it copies the note into
            ' txtVermerk.
            b.cboVermerk.SelectedIndex = b.cboVermerk.FindStringExact("Hagel")
            Assert.Equal("Nach Hagelschlag behandelt", b.txtVermerk.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChosenTemplateIsDeleted()
        TestRun.Open()
        conn.Execute("INSERT INTO BuchungVermerkVorlage (Code, Bezeichnung, Vermerk) VALUES ('V1', 'Frost', 'Frostschutz')")
        conn.Execute("INSERT INTO BuchungVermerkVorlage (Code, Bezeichnung, Vermerk) VALUES ('V2', 'Hagel', 'Hagelschutz')")
        Using d As New Dialogs, f As New frmBuchungVermerkVorlage
            f.Show()
            Application.DoEvents()
            ' Row 2 is the second template, V2; after the delete the grid holds header and V1, and
            ' only V1 stays in the table.
            f.grdVorlagen.Row = 2
            f.cmdDelete.PerformClick()
            Assert.Equal(2, f.grdVorlagen.Rows.Count)
        End Using
        Assert.Equal("V1", TestRun.Scalar("SELECT group_concat(Code) FROM BuchungVermerkVorlage"))
    End Sub
End Class
