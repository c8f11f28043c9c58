Option Strict Off
Option Explicit On

''' <summary>Steps of a user: editing grid cells, acting in a modal dialog of the program.</summary>
Friend Module UserSteps
    ''' <summary>F2 opens the cell's editor (a list where the column has a DataMap), Enter takes the value (AfterEdit).</summary>
    Sub TypeCell(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer, ByVal sText As String)
        ' Select makes the target cell current, so F2 opens the editor of that cell.
        g.Select(nRow, nCol)
        Raise(g, "OnKeyDown", New KeyEventArgs(Keys.F2))
        ' A mapped column gets a ComboBox editor; FindStringExact returns -1 for a missing text
        ' and so leaves nothing selected, which means sText must match an entry exactly.
        If TypeOf g.Editor Is ComboBox Then
            Dim cb As ComboBox = g.Editor
            cb.SelectedIndex = cb.FindStringExact(sText)
        Else
            ' The editor is read right after F2, so the cell must be editable, or g.Editor is
            ' Nothing here.
            g.Editor.Text = sText
        End If
        ' Tests read the database directly after TypeCell, so the value must be committed here
        ' rather than when the cell is left.
        Raise(g.Editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>Runs act on the dialog of type T as soon as it is shown (modal dialogs block the caller).</summary>
    Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        ' This Timer has Interval and Tick, so it is the Windows Forms timer; it ticks on the UI
        ' thread and therefore also inside the message loop of a modal dialog that blocks the
        ' caller, polling every 50 ms.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault
                                 ' Only the first open form of type T is taken, and it must be
                                 ' visible before act may touch it.
                                 If f Is Nothing OrElse Not f.Visible Then Return
                                 ' Disposed before act, so a tick while act pumps messages through
                                 ' clicks or nested dialogs cannot run it a second time; if no T
                                 ' ever appears, the timer keeps polling.
                                 tmr.Dispose()
                                 act(f)
                             End Sub
        tmr.Start()
    End Sub
End Module

Public Class frmEinheitenTests
    Private Function Open() As frmEinheiten
        Dim f As New frmEinheiten
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub NewUnitIsSavedAndListedWithItsCatalogueUnit()
        TestRun.Open()
        conn.Execute("INSERT INTO dwlEinheit (Code, Bezeichnung) VALUES ('V1', 'Liter')")
        Using d As New Dialogs, f As frmEinheiten = Open()
            f.cmdAddEinheit.PerformClick()
            ' Column 3 lists the catalogue units; choosing Liter stores its code V1 as
            ' VerbandCode.
            TypeCell(f.grdEinheiten, 1, 1, "l")
            TypeCell(f.grdEinheiten, 1, 3, "Liter")
            Assert.Equal("V1", TestRun.Scalar("SELECT VerbandCode FROM Einheiten WHERE Bezeichnung = 'l' AND aktiv = -1"))
        End Using
        ' A fresh form has to read the new unit back from the database.
        Using d As New Dialogs, f As frmEinheiten = Open()
            Assert.Equal("l", f.grdEinheiten(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub UnitIsDeletedByItsDeleteCellAndAllByTheButton()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'kg', -1)")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E2', 'l', -1)")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E3', 'alt', 0)")
        Using d As New Dialogs, f As frmEinheiten = Open()
            ' The inactive E3 is not listed: the header plus kg and l.
            Assert.Equal(3, f.grdEinheiten.Rows.Count)
            ' Column 4 is the delete cell; row 1 leaves both grid and table, while E3 stays in the
            ' table.
            ClickCell(f.grdEinheiten, 1, 4)
            Assert.Equal(2, f.grdEinheiten.Rows.Count)
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Einheiten"))
            ' cmdDelete empties the table, the inactive E3 included, and leaves only the grid
            ' header.
            f.cmdDelete.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Einheiten"))
            Assert.Equal(1, f.grdEinheiten.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ImportReplacesTheUnitsByTheCatalogue()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'eigene', -1)")
        conn.Execute("INSERT INTO dwlEinheit (Code, Bezeichnung) VALUES ('V1', 'Liter')")
        conn.Execute("INSERT INTO dwlEinheit (Code, Bezeichnung) VALUES ('V2', 'Kilogramm')")
        Using d As New Dialogs, f As frmEinheiten = Open()
            ' The own unit E1 is replaced by the two catalogue units, each active and carrying its
            ' VerbandCode.
            f.cmdEinheitenImport.PerformClick()
            Assert.Equal("Kilogramm", TestRun.Scalar("SELECT Bezeichnung FROM Einheiten WHERE VerbandCode = 'V2' AND aktiv = -1"))
            Assert.Equal(2L, TestRun.Scalar("SELECT COUNT(*) FROM Einheiten"))
            Assert.Equal(3, f.grdEinheiten.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub YearListShowsUnitsOfThisYearsProductBookings()
        TestRun.Open()
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E1', 'kg', -1)")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E2', 'l', -1)")
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, aktiv) VALUES ('E3', 'g', -1)")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Einheitnr) VALUES ('M1', 'Dünger', 'E1')")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Einheitnr) VALUES ('M2', 'Spritz', 'E2')")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Einheitnr) VALUES ('M3', 'Arbeit', 'E3')")
        conn.Execute("INSERT INTO Buchung (Buchungsnr, Wirtschaftsjahr, BuchungsartCode) VALUES (1, 2026, '2')")
        conn.Execute("INSERT INTO Buchung (Buchungsnr, Wirtschaftsjahr, BuchungsartCode) VALUES (2, 2025, '2')")
        conn.Execute("INSERT INTO Buchung (Buchungsnr, Wirtschaftsjahr, BuchungsartCode) VALUES (3, 2026, '1')")
        ' M1 is booked twice under booking 1; booking 2 is 2025 in Buchung although its
        ' BuchungMittel row says 2026, and booking 3 has another BuchungsartCode.
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2026, 'M1')")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2026, 'M1')")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (2, 2026, 'M2')")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (3, 2026, 'M3')")
        Using d As New Dialogs, f As frmEinheiten = Open()
            f.cmdEinheitenAktJahr.PerformClick()
            ' Header plus one kg row: the doubled M1 line yields a single unit, and l and g stay
            ' out.
            Assert.Equal(2, f.grdEinheiten.Rows.Count)
            Assert.Equal("kg", f.grdEinheiten(1, 1))
        End Using
    End Sub
End Class
