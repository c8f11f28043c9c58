Option Strict Off
Option Explicit On

''' <summary>Raises control events as a user's mouse and keys do (the protected On... methods).</summary>
Friend Module UserInput
    ''' <summary>
    ''' NonPublic and Instance reach the controls' Protected On... methods and the forms' Private
    ''' WithEvents properties.
    ''' </summary>
    Private Const F As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Sub Raise(ByVal c As Control, ByVal sOn As String, ByVal e As EventArgs)
        ' sOn must name exactly one such method; otherwise GetMethod throws or returns Nothing and
        ' the call fails.
        c.GetType.GetMethod(sOn, F).Invoke(c, {e})
    End Sub

    Sub PressKey(ByVal c As Control, ByVal k As Keys)
        ' Only KeyUp is raised, not KeyDown or KeyPress, so only handlers on KeyUp react; the
        ' search boxes above run their search on it.
        Raise(c, "OnKeyUp", New KeyEventArgs(k))
    End Sub

    ''' <summary>A control or menu item the form keeps Private (its WithEvents property).</summary>
    Function Member(ByVal frm As Form, ByVal sName As String) As Object
        Return frm.GetType.GetProperty(sName, F).GetValue(frm)
    End Function

    ''' <summary>Raises a grid event the stand-in raises itself when a cell edit ends (AfterEdit).</summary>
    Sub RaiseGrid(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sEvent As String, ByVal e As EventArgs)
        ' The grid keeps an event's handlers in a non-public field named after the event plus
        ' "Event"; if no handler is attached the field is Nothing and DynamicInvoke fails.
        Dim d As [Delegate] = GetType(C1.Win.C1FlexGrid.C1FlexGrid).GetField(sEvent & "Event", F).GetValue(g)
        d.DynamicInvoke(g, e)
    End Sub

    ''' <summary>Scrolls a grid cell into view, moves the mouse onto it, presses and releases it (Click, MouseClick).</summary>
    Sub ClickCell(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        Dim t As Type = GetType(C1.Win.C1FlexGrid.C1FlexGrid)
        ' ShowCell scrolls first so that ColLeft and RowTop give visible coordinates; the 2-pixel
        ' offset puts the point inside the cell, e.g. left 100 and top 40 give (102, 42).
        t.GetMethod("ShowCell", F).Invoke(g, {nRow, nCol})
        Dim m As New MouseEventArgs(MouseButtons.Left, 1, t.GetMethod("ColLeft", F).Invoke(g, {nCol}) + 2, t.GetMethod("RowTop", F).Invoke(g, {nRow}) + 2, 0)
        ' The order follows a real click; OnClick takes EventArgs.Empty and the others share one
        ' left-button MouseEventArgs.
        For Each sOn As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp", "OnClick", "OnMouseClick"}
            Raise(g, sOn, If(sOn = "OnClick", EventArgs.Empty, m))
        Next
    End Sub
End Module

Public Class frmVersteigerungTests
    Private Function Open() As frmVersteigerung
        ' Kept in fVersteigerung for the same reason as in the other test classes; DoEvents lets
        ' loading finish.
        fVersteigerung = New frmVersteigerung
        fVersteigerung.Show()
        Application.DoEvents()
        Return fVersteigerung
    End Function

    ''' <summary>
    ''' Adds a note for 2026 plus one section row 'WAB-' &amp; sCode at a 100 share, e.g. "B" gives
    ''' "WAB-B".
    ''' </summary>
    Private Sub Note(ByVal sCode As String, ByVal sNr As String, ByVal sDatum As String, ByVal sVermerk As String)
        conn.Execute("INSERT INTO Versteigerung (Code, Lieferscheinnr, Lieferscheindatum, Vermerk, Wirtschaftsjahr) VALUES ('" & sCode & "', '" & sNr & "', '" & sDatum & "', '" & sVermerk & "', 2026)")
        conn.Execute("INSERT INTO VersteigerungWiesenabschnitte (Code, WiesenabschnittCode, Aufteilung, Wirtschaftsjahr) VALUES ('" & sCode & "', 'WAB-" & sCode & "', 100, 2026)")
    End Sub

    <Fact>
    Public Sub NewNoteWithPositionIsSavedOnTheFixedDate()
        TestRun.Open()
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As frmVersteigerung = Open()
            ' Double-clicking the date label fixes this date for new notes, so the note added next
            ' takes 1 May 2026.
            f.dtLieferscheindatum.Value = #5/1/2026#
            Raise(f.lblLieferscheindatum, "OnDoubleClick", EventArgs.Empty)
            f.cmdAddLieferschein.PerformClick()
            f.txtLieferscheinnr.Text = "17"
            f.txtNettogewicht.Text = "1000"
            f.txtPreis.Text = "0,45"
            f.cmdAddLieferscheinPosition.PerformClick()
            ' Column 1 holds the section code and column 3 its share.
            f.grdWiesen(1, 1) = "WAB1"
            f.grdWiesen(1, 3) = 100
            ' Starting the filter at 1 January keeps the May note in the results: the header plus
            ' one row.
            f.dtFilterVon.Value = #1/1/2026#
            f.cmdSave.PerformClick()
            ' The price "0,45" is typed with a decimal comma and must be read as 0.45: 1000 × 0.45
            ' = 450, and the date is stored as "yyyy-MM-dd 00:00:00" text.
            Assert.Equal(450.0, TestRun.Scalar("SELECT Netto * Preis FROM Versteigerung WHERE Lieferscheinnr = '17' AND Lieferscheindatum = '2026-05-01 00:00:00'"))
            Assert.Equal("WAB1", TestRun.Scalar("SELECT WiesenabschnittCode FROM VersteigerungWiesenabschnitte"))
            Assert.Equal(2, f.grdResults.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub UntouchedNewNoteOnTheFixedDateAsksNothing()
        TestRun.Open()
        Note("A", "1", Format(Now.Date.AddDays(-3), "yyyy-MM-dd 00:00:00"), "Gala")
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As frmVersteigerung = Open()
            f.txtVermerk.Text = "Gala 2"
            Raise(f.lblLieferscheindatum, "OnDoubleClick", EventArgs.Empty)
            f.cmdAddLieferschein.PerformClick()
            ' Only dialogs from the second Add are counted; an untouched new note on the fixed
            ' date must ask nothing.
            d.Seen.Clear()
            f.cmdAddLieferschein.PerformClick()
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub SearchListsMatchingNotesAndLoadsTheChosenOne()
        TestRun.Open()
        ' Notes from today, yesterday and two years ago; the opening list holds the header plus
        ' two rows, so the default filter leaves out the oldest one.
        Note("A", "1", Format(Now.Date, "yyyy-MM-dd 00:00:00"), "Gala")
        Note("B", "2", Format(Now.Date.AddDays(-1), "yyyy-MM-dd 00:00:00"), "Fuji")
        Note("C", "3", Format(Now.Date.AddYears(-2), "yyyy-MM-dd 00:00:00"), "Gala alt")
        Using d As New Dialogs, f As frmVersteigerung = Open()
            Assert.Equal(3, f.grdResults.Rows.Count)
            f.txtSucheLf.Text = "fuji"
            ' Lower-case "fuji" finds one note, which is loaded along with its section WAB-B.
            PressKey(f.txtSucheLf, Keys.Enter)
            Assert.Equal(2, f.grdResults.Rows.Count)
            Assert.Equal("Fuji", f.txtVermerk.Text)
            Assert.Equal("WAB-B", f.grdWiesen(1, 1))
            f.txtSucheLf.Text = "Gala"
            ' Moving the filter back three years lets "Gala" match both "Gala" and "Gala alt",
            ' giving the header plus two rows.
            f.dtFilterVon.Value = Now.Date.AddYears(-3)
            f.cmdFind.PerformClick()
            Assert.Equal(3, f.grdResults.Rows.Count)
            f.grdResults.Row = 2
            Assert.Equal("Gala alt", f.txtVermerk.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheNoteWithItsSectionsAndSalesRows()
        TestRun.Open()
        Note("A", "1", Format(Now.Date, "yyyy-MM-dd 00:00:00"), "Gala")
        conn.Execute("INSERT INTO VersteigerungErloese (Code, Groesse, Verpackung, Wirtschaftsjahr) VALUES ('A', '70-75', 'Bins', 2026)")
        ' OK confirms the delete, which must also clear the note's sections and sales rows,
        ' leaving only the grid header.
        Using d As New Dialogs With {.Answer = DialogResult.OK}, f As frmVersteigerung = Open()
            f.cmdDelLieferschein.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Versteigerung"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM VersteigerungWiesenabschnitte"))
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM VersteigerungErloese"))
            Assert.Equal(1, f.grdResults.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PositionIsRemovedByItsDeleteCell()
        TestRun.Open()
        Note("A", "1", Format(Now.Date, "yyyy-MM-dd 00:00:00"), "Gala")
        Using d As New Dialogs, f As frmVersteigerung = Open()
            ' Column 4 is the delete cell: the click leaves only the header, and the database
            ' changes only on save.
            ClickCell(f.grdWiesen, 1, 4)
            Assert.Equal(1, f.grdWiesen.Rows.Count)
            f.cmdSave.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM VersteigerungWiesenabschnitte"))
        End Using
    End Sub

    <Fact>
    Public Sub SalesRowsAreSavedLoadedAndRemovedByTheirDeleteCell()
        TestRun.Open()
        Note("A", "1", Format(Now.Date, "yyyy-MM-dd 00:00:00"), "Gala")
        Using d As New Dialogs, f As frmVersteigerung = Open()
            ' Column 1 is the size and column 2 the packaging; save stores them under the note's
            ' code "A" and its year, and the reloaded grid shows them again.
            TypeCell(f.grdErloese, 1, 1, "70-75")
            TypeCell(f.grdErloese, 1, 2, "Bins")
            f.cmdSave.PerformClick()
            Assert.Equal("A|70-75|Bins|2026", TestRun.Scalar("SELECT Code || '|' || Groesse || '|' || Verpackung || '|' || Wirtschaftsjahr FROM VersteigerungErloese"))
            Assert.Equal({"70-75", "Bins"}, {f.grdErloese(1, 1), f.grdErloese(1, 2)})
            ' Column 3 is the delete cell of the sales grid.
            ClickCell(f.grdErloese, 1, 3)
            f.cmdSave.PerformClick()
            Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM VersteigerungErloese"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionsPickedInTheDialogAreSavedWithTheirShareOfTheArea()
        TestRun.Open()
        Sections()
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As frmVersteigerung = Open()
            f.cmdAddLieferschein.PerformClick()
            f.txtLieferscheinnr.Text = "18"
            f.cmdAuswahl.PerformClick()
            ' Single fails unless exactly one selection dialog is open after the click.
            Dim dia As frmDiaWiesen = Application.OpenForms.OfType(Of frmDiaWiesen).Single
            For r = 1 To dia.grdWiesen.Rows.Count - 1
                ' Selects only the rows whose column 0 is WAB1 or WAB2 and clears every other row.
                dia.grdWiesen.Rows(r).Selected = {"WAB1", "WAB2"}.Contains(CStr(dia.grdWiesen(r, 0)))
            Next
            dia.cmdGet.PerformClick()
            ' Each share is the section's area out of the total: 2000 / 5000 = 40 and 3000 / 5000
            ' = 60.
            Assert.Equal("WAB1|2000|40;WAB2|3000|60", String.Join(";", Enumerable.Range(1, f.grdWiesen.Rows.Count - 1).Select(Function(r) f.grdWiesen(r, 1) & "|" & f.grdWiesen(r, 2) & "|" & f.grdWiesen(r, 3))))
            f.cmdSave.PerformClick()
            ' The CAST makes 40.0 print as 40; the inner ORDER BY puts WAB1 first.
            Assert.Equal("40|60", TestRun.Scalar("SELECT GROUP_CONCAT(CAST(Aufteilung AS INTEGER), '|') FROM (SELECT Aufteilung FROM VersteigerungWiesenabschnitte ORDER BY WiesenabschnittCode)"))
        End Using
    End Sub
End Class
