Option Strict Off
Option Explicit On

Public Class frmMaterialTests
    ''' <summary>
    ''' Assigns the shared fMaterial variable before Show, and DoEvents processes the messages that
    ''' Show queues before the grid is read.
    ''' </summary>
    Private Function Open() As frmMaterial
        fMaterial = New frmMaterial
        fMaterial.Show()
        Application.DoEvents()
        Return fMaterial
    End Function

    <Fact>
    Public Sub SearchListsMatchingMaterialAndAllShowsTheRest()
        TestRun.Open()
        conn.Execute("INSERT INTO Material (Code, Bezeichnung, Aktiv) VALUES ('M1', 'Bindedraht', -1)")
        conn.Execute("INSERT INTO Material (Code, Bezeichnung, Aktiv) VALUES ('M2', 'Hagelnetz', -1)")
        conn.Execute("INSERT INTO Material (Code, Bezeichnung, Aktiv) VALUES ('M3', 'Netzklammer', -1)")
        Using d As New Dialogs, f As frmMaterial = Open()
            ' Four rows are the header plus the three active materials.
            Assert.Equal(4, f.grdMaterialSuche.Rows.Count)
            f.txtSucheMaterial.Text = "netz"
            ' "netz" matches Hagelnetz and Netzklammer anywhere in the name and ignores case, so
            ' the grid shows the header plus two rows.
            PressKey(f.txtSucheMaterial, Keys.Enter)
            Assert.Equal(3, f.grdMaterialSuche.Rows.Count)
            Assert.Equal("Hagelnetz", f.grdMaterialSuche(1, 1))
            f.txtSucheMaterial.Text = "draht"
            ' The show-all item still applies the text "draht", so only Bindedraht is left: the
            ' header plus one row.
            f.AllesAnzeigenToolStripMenuItem.PerformClick()
            Assert.Equal(2, f.grdMaterialSuche.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NewMaterialIsSavedWithUnitAndTypeAndDeletedByItsCell()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'Rolle', -1)")
        conn.Execute("INSERT INTO Materialart (Code, Bezeichnung, Aktiv) VALUES ('A1', 'Anlage', -1)")
        Using d As New Dialogs, f As frmMaterial = Open()
            f.cmdAddMaterial.PerformClick()
            TypeCell(f.grdMaterialSuche, 1, 1, "Bindedraht")
            ' Unit and type are typed by name but stored as their codes, which is why the query
            ' below reads "E1A1".
            TypeCell(f.grdMaterialSuche, 1, 2, "Rolle")
            TypeCell(f.grdMaterialSuche, 1, 3, "Anlage")
            Assert.Equal("E1A1", TestRun.Scalar("SELECT Einheitcode || Materialartcode FROM Material WHERE Bezeichnung = 'Bindedraht' AND Aktiv = -1"))
            ' Column 5 is the delete cell, and it empties both the table and the grid.
            ClickCell(f.grdMaterialSuche, 1, 5)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Material"))
            Assert.Equal(1, f.grdMaterialSuche.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub EditAfterShowAllKeepsTheType()
        TestRun.Open()
        conn.Execute("INSERT INTO Materialart (Code, Bezeichnung, Aktiv) VALUES ('A1', 'Anlage', -1)")
        conn.Execute("INSERT INTO Material (Code, Bezeichnung, Materialartcode, Aktiv) VALUES ('M1', 'Bindedraht', 'A1', -1)")
        Using d As New Dialogs, f As frmMaterial = Open()
            f.AllesAnzeigenToolStripMenuItem.PerformClick()
            ' Renaming a row loaded through show-all must leave its type code A1 in place.
            TypeCell(f.grdMaterialSuche, 1, 1, "Bindedraht verzinkt")
            Assert.Equal("A1", TestRun.Scalar("SELECT Materialartcode FROM Material WHERE Bezeichnung = 'Bindedraht verzinkt'"))
        End Using
    End Sub

    <Fact>
    Public Sub NewTypeIsSavedOfferedForMaterialAndDeletedByItsCell()
        TestRun.Open()
        Using d As New Dialogs, f As frmMaterial = Open()
            f.tabMain.SelectedTab = f.tabMaterialart
            f.cmdAddMaterialart.PerformClick()
            TypeCell(f.grdMaterialart, 1, 1, "Verpackung")
            Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM Materialart WHERE Bezeichnung = 'Verpackung' AND Aktiv = -1"))
            ' The new type appears at once in the type list of the material grid's column 3.
            Assert.Contains("Verpackung", f.grdMaterialSuche.Cols(3).DataMap.Values.Cast(Of String))
            ' In the type grid, column 3 is the delete cell.
            ClickCell(f.grdMaterialart, 1, 3)
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Materialart"))
        End Using
    End Sub
End Class
