Option Strict Off
Option Explicit On

Public Class frmMitteleinsatzgrundTests
    ''' <summary>A new booking with the product M1 in its first product row, in the booking window.</summary>
    Private Function Booking() As frmBuchungen
        ' Product M1 and two reasons with the association codes V1 and V2 are created before the
        ' window opens.
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Aktiv, Mittelart) VALUES ('M1', 'Delan', -1, '1')")
        conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, VerbandCode, Aktiv) VALUES ('E1', 'Schorf', 'V1', -1)")
        conn.Execute("INSERT INTO Einsatzgrund (Code, Einsatzgrund, VerbandCode, Aktiv) VALUES ('E2', 'Mehltau', 'V2', -1)")
        ' The shared fBuchungen variable is set before Show; a new booking is then started and
        ' Delan is typed into row 1, so the booking has a product row to attach reasons to.
        fBuchungen = New frmBuchungen
        fBuchungen.Show()
        Application.DoEvents()
        fBuchungen.cmdNew.PerformClick()
        TypeCell(fBuchungen.grdMittel, 1, 1, "Delan")
        Return fBuchungen
    End Function

    <Fact>
    Public Sub ReasonsEnteredAreStoredForTheBookingAndTakenIntoTheProductsList()
        TestRun.Open()
        Using d As New Dialogs, b As frmBuchungen = Booking()
            ' The handler is registered before the cell click below, because it has to run while
            ' the modal reason window is open.
            WhenShown(Of frmMitteleinsatzgrund)(Sub(f)
                                                    f.cmdNew.PerformClick()
                                                    TypeCell(f.grdMittelEinsatzgrund, 1, 1, "Schorf")
                                                    ' In this window the added row is filled through the
                                                    ' menu item, while the second test below adds it
                                                    ' through the button.
                                                    f.NeueZeileHinzufügenToolStripMenuItem.PerformClick()
                                                    TypeCell(f.grdMittelEinsatzgrund, 2, 1, "Mehltau")
                                                    ' Putting the reasons into the product's list is
                                                    ' what writes the Mitteleinsatzgrund row for E2 that
                                                    ' is checked below.
                                                    f.InEinsatzgrundlisteAufnehmenToolStripMenuItem.PerformClick()
                                                    f.Close()
                                                End Sub)
            ClickCell(b.grdMittel, 1, 11)
            ' Column 10 of the product row joins the reason names with "; " in the order they were
            ' entered.
            Assert.Equal("Schorf; Mehltau", b.grdMittel(1, 10))
            ' The reasons are stored with line numbers 1 and 2 and keep each reason's association
            ' code.
            Assert.Equal("1 Schorf V1|2 Mehltau V2", TestRun.Scalar("SELECT group_concat(Zeile || ' ' || Einsatzgrund || ' ' || EinsatzgrundVerbandCode, '|') FROM (SELECT * FROM BuchungMittelEinsatzgrund WHERE Mittelcode = 'M1' AND Buchungsnr = " & b.txtBuchungsNr.Text & " ORDER BY Zeile)"))
            Assert.Equal("Mehltau", TestRun.Scalar("SELECT Bezeichnung FROM Mitteleinsatzgrund WHERE Mittelnr = 'M1' AND EinsatzGrundNr = 'E2'"))
        End Using
    End Sub

    <Fact>
    Public Sub ReasonIsDeletedByItsCellAndAllByTheButton()
        TestRun.Open()
        Using d As New Dialogs, b As frmBuchungen = Booking()
            ' Values are collected while the window is open and checked only after it closes.
            Dim rest As New List(Of Object)
            WhenShown(Of frmMitteleinsatzgrund)(Sub(f)
                                                    f.cmdNew.PerformClick()
                                                    TypeCell(f.grdMittelEinsatzgrund, 1, 1, "Schorf")
                                                    f.cmdNew.PerformClick()
                                                    TypeCell(f.grdMittelEinsatzgrund, 2, 1, "Mehltau")
                                                    ' Column 2 of the reason grid is its delete cell,
                                                    ' here for Schorf in row 1.
                                                    ClickCell(f.grdMittelEinsatzgrund, 1, 2)
                                                    rest.Add(TestRun.Scalar("SELECT group_concat(Einsatzgrund) FROM BuchungMittelEinsatzgrund"))
                                                    ' The product row already shows the remaining reason
                                                    ' while the reason window is still open.
                                                    rest.Add(b.grdMittel(1, 10))
                                                    f.cmdDeleteAll.PerformClick()
                                                    rest.Add(CLng(TestRun.Scalar("SELECT COUNT(*) FROM BuchungMittelEinsatzgrund")))
                                                    f.Close()
                                                End Sub)
            ClickCell(b.grdMittel, 1, 11)
            Assert.Equal(New Object() {"Mehltau", "Mehltau", 0L}, rest.ToArray)
            ' After the delete-all button, the product's reason cell is empty.
            Assert.Equal("", b.grdMittel(1, 10))
        End Using
    End Sub
End Class
