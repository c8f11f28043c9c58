' Searches bookings and keeps the booking form's grids consistent. FindBuchungen builds a grouped
' SQL query from the filter combo boxes, fills grdResults with one row per booking, loads the
' first hit through LoadBuchung and puts the active filters into the window title. Each row change
' in grdResults first passes through Isedited, which can cancel the move or save pending edits
' with SaveBuchung. calcmenge keeps the linked amount columns of grdMittel in step, and three
' lookups read per-year costs for nWirtschaftsJahr over conn. sAccess chooses between two SQL
' dialects: 1 uses one-argument ISNULL, FIRST and DATEVALUE, and any other value uses two-argument
' ISNULL and CONVERT.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports ADODB
Imports System.Data.SqlClient
Imports C1.Win.C1Command


Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recalculates one grdMittel row after column 3 or column 4 was edited, with column 7 as the
    ''' total. Column 3 times the hectolitre label gives column 7, and column 7 divided by (area /
    ''' 10000) gives column 4. Example: column 3 = 0.5 and 4 hl give column 7 = 2, and with an area
    ''' of 20000 that gives column 4 = 2 / 2 = 1. Going back, column 4 = 1 gives column 7 = 2 and
    ''' column 3 = 2 / 4 = 0.5. Column 13 is column 3 divided by the concentration, and only while
    ''' bKonzBerech is set.
    ''' </summary>
    Private Sub calcmenge(dmengehl As Single, nRow As Integer, nCol As Integer)
        Dim dFlaeche As Single
        Dim dMenge As Single
        dFlaeche = IstNullN(lblGesamtFlaeche.Text)
        Dim dHektoliter As Single = IstNullN(lblGesamthl.Text)
        ' This reads the same label as dFlaeche, so the SelectedIndex 6 branch computes the same
        ' figures as the other branch. The only difference is when column 13 is written.
        Dim dEinsatzCalcMenge As Single = IstNullN(lblGesamtFlaeche.Text)
        ' The value is held as Integer, so a fractional concentration is rounded before it divides
        ' column 3.
        Dim nConc As Integer = IstNullN(cboKonzentration.Text)

        ' dmengehl only gates the recalculation: an empty or zero value leaves the row as it is,
        ' and the value itself is not used in any formula.
        If CDbl(IstNullN(dmengehl)) = 0 Then Exit Sub


        If cboBuchungsart.SelectedIndex = 6 Then    '!!!Chemie

            ' Any column other than 3 or 4 changes nothing.
            If nCol = 3 Then
                grdMittel(nRow, 7) = grdMittel(nRow, 3) * dHektoliter
                If bKonzBerech Then
                    grdMittel(nRow, 13) = grdMittel(nRow, 3) / nConc
                End If
                grdMittel(nRow, 4) = grdMittel(nRow, 7) / (dEinsatzCalcMenge / 10000)
            Else
                If nCol = 4 Then
                    grdMittel(nRow, 7) = grdMittel(nRow, 4) * (dEinsatzCalcMenge / 10000)
                    grdMittel(nRow, 3) = grdMittel(nRow, 7) / dHektoliter
                    If bKonzBerech Then grdMittel(nRow, 13) = grdMittel(nRow, 3) / nConc
                End If
            End If
        Else
            If nCol = 3 Then
                grdMittel(nRow, 7) = grdMittel(nRow, 3) * dHektoliter
                grdMittel(nRow, 4) = grdMittel(nRow, 7) / (dFlaeche / 10000)
                If bKonzBerech Then grdMittel(nRow, 13) = grdMittel(nRow, 3) / nConc
            Else
                If nCol = 4 Then
                    grdMittel(nRow, 7) = grdMittel(nRow, 4) * (dFlaeche / 10000)
                    grdMittel(nRow, 3) = grdMittel(nRow, 7) / dHektoliter
                    If bKonzBerech Then grdMittel(nRow, 13) = grdMittel(nRow, 3) / nConc
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the fixed machine cost (Kosten_Fix) for the code in the current nWirtschaftsJahr, or
    ''' 0 when no row matches. Single quotes in the code are doubled so the code stays inside the
    ''' SQL string literal.
    ''' </summary>
    Private Function getMaschinenKosten(sCode As String) As Decimal
        Dim cRs As New Recordset
        cRs.Open("SELECT Kosten_Variabel as KV, Kosten_Fix as KF FROM JahrMaschinenKosten WHERE MaschinenCode = '" & Replace(sCode, "'", "''") & "' AND Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not cRs.EOF And Not cRs.BOF Then
            getMaschinenKosten = IstNullN(cRs.Fields("KF").Value)
        Else
            getMaschinenKosten = 0
        End If
        cRs.Close()
    End Function
    ''' <summary>
    ''' Returns NormalLohn for the person code in the current nWirtschaftsJahr, or 0 when no row
    ''' exists.
    ''' </summary>
    Private Function getPersonalKosten(sCode As String) As Decimal
        Dim cRs As New Recordset
        cRs.Open("SELECT NormalLohn AS Kosten FROM JahrPersonenKosten WHERE PersonenCode = '" & Replace(sCode, "'", "''") & "' AND Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not cRs.EOF And Not cRs.BOF Then
            getPersonalKosten = IstNullN(cRs.Fields("Kosten").Value)
        Else
            getPersonalKosten = 0
        End If
        cRs.Close()
    End Function
    ''' <summary>
    ''' Returns the material Preis for the code in the current nWirtschaftsJahr, or 0 when no row
    ''' exists.
    ''' </summary>
    Private Function getMaterialKosten(sCode As String) As Decimal
        Dim cRs As New Recordset
        cRs.Open("SELECT Preis AS Kosten FROM JahrMaterialKosten WHERE Materialcode = '" & Replace(sCode, "'", "''") & "' AND Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not cRs.EOF And Not cRs.BOF Then
            getMaterialKosten = IstNullN(cRs.Fields("Kosten").Value)
        Else
            getMaterialKosten = 0
        End If
        cRs.Close()
    End Function


    ''' <summary>
    ''' The button and the menu entry both save the shown booking the same way.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click, SpeichernToolStripMenuItem.Click
        SaveBuchung()
    End Sub

    ''' <summary>
    ''' A non-empty ExSql replaces the whole built query, but the filter clauses and the window
    ''' title are still derived from the combo boxes. The query must return the columns BCode, Nr,
    ''' Datum, BuchungsartCode, WJahr and Vermerk. With sort "Nr" the results are ordered by booking
    ''' number only. Any other value orders them by date and then by number, both descending.
    ''' </summary>
    Public Sub FindBuchungen(ExSql As String, sort As String)
        Dim cRs As Recordset
        Dim sGeoCode As String
        Dim nRow As Integer
        Dim sSql As String = ""
        Dim sBuchungsart As String
        Dim sBetrieb As String
        Dim sPerson As String
        Dim sTaetigkeit As String
        Dim sFlaeche As String
        Dim sMaschine As String
        Dim cItem As mytxtItem
        Dim sText As String
        Dim sMittel As String
        Dim sMaterial As String
        Dim sVermerk As String = ""
        Dim sOrderby As String

        ' Row 0 of grdResults is the header, so results are written from row 1.
        nRow = 1

        ' Each of the six filters used below is reassigned in both branches, so these "%" values
        ' never reach the query.
        sBetrieb = "%"
        sPerson = "%"
        sMittel = "%"
        sMaschine = "%"
        sTaetigkeit = "%"
        sFlaeche = "%"
        sMaterial = "%"
        sGeoCode = "%"

        sOrderby = "order by Buchung.Buchungsdatum DESC, Buchung.Buchungsnr DESC"

        If sort = "Nr" Then
            sOrderby = "order by Buchung.Buchungsnr DESC"
        End If

        'Wenn Daten geändert wurden, erst prüfen, ob sie gespeichert werden sollen
        If Not Isedited() Then
            ' Isedited gives False only when the user cancels, so the search is dropped and the
            ' shown booking stays as it is.
            Exit Sub
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Index 0 and no selection both count as "no filter". A selected item's mysData goes into
        ' LIKE, which behaves like equality unless the code itself contains % or _.
        If cboFilterBetrieb.SelectedIndex > 0 Then
            cItem = Me.cboFilterBetrieb.SelectedItem
            sBetrieb = "(Wiesenabschnitte.BetriebsCode LIKE '" & Replace(cItem.mysData, "'", "''") & "')"
        Else
            If sAccess = 1 Then
                ' The no-filter clause must also keep bookings that the outer join matched with no
                ' row. A bare NULL LIKE '%' is not true, so the column is wrapped in ISNULL first.
                sBetrieb = "(ISNULL(Wiesenabschnitte.BetriebsCode) LIKE '%')"
            Else
                sBetrieb = "(ISNULL(Wiesenabschnitte.BetriebsCode, '') LIKE '%')"
            End If
        End If
        If cboFilterPerson.SelectedIndex > 0 Then
            cItem = Me.cboFilterPerson.SelectedItem
            sPerson = "(BuchungPersonen.Personencode LIKE '" & Replace(cItem.mysData, "'", "''") & "')"
        Else
            If sAccess = 1 Then
                sPerson = "(ISNULL(BuchungPersonen.Personencode) LIKE '%')"
            Else
                sPerson = "(ISNULL(BuchungPersonen.Personencode, '') LIKE '%')"
            End If
        End If
        If cboFilterMittel.SelectedIndex > 0 Then
            cItem = Me.cboFilterMittel.SelectedItem
            sMittel = "(BuchungMittel.Mittelcode LIKE '" & Replace(cItem.mysData, "'", "''") & "')"
        Else
            If sAccess = 1 Then
                sMittel = "(ISNULL(BuchungMittel.Mittelcode) LIKE '%')"
            Else
                sMittel = "(ISNULL(BuchungMittel.Mittelcode, '') LIKE '%')"
            End If
        End If
        If cboFilterTaetigkeit.SelectedIndex > 0 Then
            cItem = Me.cboFilterTaetigkeit.SelectedItem
            sTaetigkeit = "(BuchungPersonen.Taetigkeitscode LIKE '" & Replace(cItem.mysData, "'", "''") & "')"
        Else
            If sAccess = 1 Then
                sTaetigkeit = "(ISNULL(BuchungPersonen.Taetigkeitscode) LIKE '%')"
            Else
                sTaetigkeit = "(ISNULL(BuchungPersonen.Taetigkeitscode, '') LIKE '%')"
            End If
        End If
        If cboFilterMaschine.SelectedIndex > 0 Then
            cItem = Me.cboFilterMaschine.SelectedItem
            sMaschine = "(BuchungMaschinen.Maschinencode LIKE '" & Replace(cItem.mysData, "'", "''") & "')"
        Else
            If sAccess = 1 Then
                sMaschine = "(ISNULL(BuchungMaschinen.Maschinencode) LIKE '%')"
            Else
                sMaschine = "(ISNULL(BuchungMaschinen.Maschinencode, '') LIKE '%')"
            End If
        End If

        If cboFilterWiesenab.SelectedIndex > 0 Then
            cItem = Me.cboFilterWiesenab.SelectedItem
            sGeoCode = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '" & Replace(cItem.mysData, "'", "''") & "')"
        Else
            If sAccess = 1 Then
                sGeoCode = "(ISNULL(BuchungWiesenabschnitte.WiesenabschnittCode) LIKE '%')"
            Else
                sGeoCode = "(ISNULL(BuchungWiesenabschnitte.WiesenabschnittCode, '') LIKE '%')"
            End If
        End If

        ' The joins give one row per combination of persons, means, machines, materials and meadow
        ' sections, so GROUP BY folds these back to one row per booking. HAVING then keeps only
        ' the current Wirtschaftsjahr and the date range.
        If sAccess = 1 Then
            sSql = "SELECT Buchung.Code AS BCode, Buchung.BuchungsartCode, buchung.konzentration as Konz, Buchung.Buchungsnr AS Nr, Buchung.Wirtschaftsjahr AS WJahr,"
            sSql = sSql & " Buchung.Buchungsdatum AS Datum, first(Buchung.Vermerk) as Vermerk"
            sSql = sSql & " FROM ((((BuchungPersonen RIGHT OUTER JOIN "
            sSql = sSql & "((Buchung LEFT OUTER JOIN"
            sSql = sSql & " BuchungMittelEinsatzgrund ON Buchung.Buchungsnr = BuchungMittelEinsatzgrund.Buchungsnr AND "
            sSql = sSql & " Buchung.Wirtschaftsjahr = BuchungMittelEinsatzgrund.Wirtschaftsjahr) LEFT OUTER JOIN"
            sSql = sSql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) ON"
            sSql = sSql & " BuchungPersonen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungPersonen.Buchungsnr = Buchung.Buchungsnr) LEFT OUTER JOIN"
            sSql = sSql & " (Wiesenabschnitte RIGHT OUTER JOIN"
            sSql = sSql & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) ON"
            sSql = sSql & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr)"
            sSql = sSql & " LEFT OUTER JOIN"
            sSql = sSql & " BuchungMaterial ON Buchung.Buchungsnr = BuchungMaterial.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMaterial.Wirtschaftsjahr)"
            sSql = sSql & " LEFT OUTER JOIN"
            sSql = sSql & " BuchungMaschinen ON Buchung.Buchungsnr = BuchungMaschinen.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMaschinen.Wirtschaftsjahr)"

            ' The clauses are joined with "AND" without spaces. This works only because every
            ' clause is wrapped in parentheses.
            sSql = sSql & " WHERE " & sPerson & "AND" & sMittel & "AND" & sMaschine & "AND" & sGeoCode & "AND"

            sSql = sSql & sTaetigkeit & " And " & sBetrieb
            sSql = sSql & " GROUP BY Buchung.Buchungsnr, Buchung.Buchungsartcode, Buchung.Wirtschaftsjahr, buchung.konzentration, Buchung.Buchungsdatum, Buchung.Vermerk, Buchung.Code"
            ' Access receives the picker values in their default string form, which DATEVALUE
            ' converts.
            sSql = sSql & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "')) "
            sSql = sSql & sOrderby
        Else
            sSql = "SELECT ISNULL(Buchung.Code,'') AS BCode, Buchung.BuchungsartCode, ISNULL(Buchung.konzentration,'') AS Konz, ISNULL(Buchung.Buchungsnr,0) AS Nr, ISNULL(Buchung.Wirtschaftsjahr,0) AS WJahr, ISNULL(Buchung.Buchungsdatum,'') AS Datum, ISNULL(Buchung.Vermerk,'') AS Vermerk"
            sSql = sSql & " FROM ((((BuchungPersonen RIGHT OUTER JOIN "
            sSql = sSql & "((Buchung LEFT OUTER JOIN"
            sSql = sSql & " BuchungMittelEinsatzgrund ON Buchung.Buchungsnr = BuchungMittelEinsatzgrund.Buchungsnr AND "
            sSql = sSql & " Buchung.Wirtschaftsjahr = BuchungMittelEinsatzgrund.Wirtschaftsjahr) LEFT OUTER JOIN"
            sSql = sSql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) ON"
            sSql = sSql & " BuchungPersonen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungPersonen.Buchungsnr = Buchung.Buchungsnr) LEFT OUTER JOIN"
            sSql = sSql & " (Wiesenabschnitte RIGHT OUTER JOIN"
            sSql = sSql & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) ON"
            sSql = sSql & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr)"
            sSql = sSql & " LEFT OUTER JOIN"
            sSql = sSql & " BuchungMaterial ON Buchung.Buchungsnr = BuchungMaterial.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMaterial.Wirtschaftsjahr)"
            sSql = sSql & " LEFT OUTER JOIN"
            sSql = sSql & " BuchungMaschinen ON Buchung.Buchungsnr = BuchungMaschinen.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMaschinen.Wirtschaftsjahr)"

            sSql = sSql & " WHERE " & sPerson & "AND" & sMittel & "AND" & sMaschine & "AND" & sGeoCode & "AND"
            sSql = sSql & sTaetigkeit & " And " & sBetrieb
            sSql = sSql & " GROUP BY Buchung.Buchungsnr, Buchung.Buchungsartcode, Buchung.Wirtschaftsjahr, Buchung.konzentration, Buchung.Buchungsdatum, Buchung.Vermerk, Buchung.Code"
            ' CONVERT style 104 reads day.month.year text, so the picker values are written in
            ' that form, without their time of day.
            sSql = sSql & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME, '" & IstFormatDate(dtFilterBis.Value) & "', 104))"
            sSql = sSql & sOrderby

        End If


        If Not ExSql = "" Then sSql = ExSql
        ' sBuchungsart is reset once, not per row.
        cRs = New Recordset
        sBuchungsart = ""

        ' Only the header row is kept, and drawing stays off while the rows are added.
        grdResults.Rows.Count = 1
        grdResults.Redraw = False
        cRs.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' A recordset that is neither at EOF nor at BOF has at least one row, so the Do loop can
        ' read before testing EOF.
        If Not cRs.EOF And Not cRs.BOF Then
            Do
                ' A null or empty Vermerk becomes "" so the grid cell always gets a string.
                If IstNull(cRs.Fields("Vermerk").Value) = "" Then
                    sVermerk = ""
                Else
                    sVermerk = cRs.Fields("Vermerk").Value
                End If
                grdResults.AddItem("")
                grdResults(nRow, 0) = cRs.Fields("BCode").Value
                grdResults(nRow, 1) = cRs.Fields("Nr").Value
                grdResults(nRow, 2) = cRs.Fields("Datum").Value
                ' Maps the type codes "1" to "8" to short letters. A code outside that range
                ' writes no Vermerk and keeps the letter of the previous row, or an empty letter
                ' on the first row.
                If cRs.Fields("BuchungsartCode").Value = "1" Then
                    sBuchungsart = "P"
                    grdResults(nRow, 5) = sVermerk
                ElseIf cRs.Fields("BuchungsartCode").Value = "2" Then
                    sBuchungsart = "B"
                    grdResults(nRow, 5) = sVermerk
                ElseIf cRs.Fields("BuchungsartCode").Value = "3" Then
                    sBuchungsart = "A"
                    grdResults(nRow, 5) = sVermerk
                ElseIf cRs.Fields("BuchungsartCode").Value = "4" Then
                    sBuchungsart = "E"
                    grdResults(nRow, 5) = sVermerk
                ElseIf cRs.Fields("BuchungsartCode").Value = "5" Then
                    sBuchungsart = "D"
                    grdResults(nRow, 5) = sVermerk
                ElseIf cRs.Fields("BuchungsartCode").Value = "6" Then
                    sBuchungsart = "H"
                    grdResults(nRow, 5) = sVermerk
                ElseIf cRs.Fields("BuchungsartCode").Value = "7" Then
                    sBuchungsart = "F"
                    grdResults(nRow, 5) = sVermerk
                ElseIf cRs.Fields("BuchungsartCode").Value = "8" Then
                    sBuchungsart = "Di"
                    grdResults(nRow, 5) = sVermerk
                End If
                grdResults(nRow, 3) = sBuchungsart
                grdResults(nRow, 4) = cRs.Fields("WJahr").Value
                nRow = nRow + 1
                cRs.MoveNext()
            Loop While Not cRs.EOF
            ' The first result is shown at once, keyed by booking number (column 1) and year
            ' (column 4).
            LoadBuchung(grdResults(1, 1), grdResults(1, 4))
        End If
        cRs.Close()
        grdResults.Redraw = True
        ' One is subtracted from the count for the header row.
        lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"
        Me.Cursor = System.Windows.Forms.Cursors.Default
        docPersonen.SelectedIndex = 0
        docMaterial.SelectedIndex = 0
        sText = ""
        ' The title lists filters only when sAccess = 1. Each clause is compared with its exact
        ' no-filter text, so any change to those strings above must be made here too. Otherwise
        ' the title stays "Buchungen".
        If sAccess = 1 Then
            If sBetrieb <> "(ISNULL(Wiesenabschnitte.BetriebsCode) LIKE '%')" Then
                sBetrieb = cboFilterBetrieb.Text & "-"
            Else
                sBetrieb = ""
            End If
            If sMaschine <> "(ISNULL(BuchungMaschinen.Maschinencode) LIKE '%')" Then
                sMaschine = cboFilterMaschine.Text & "-"
            Else
                sMaschine = ""
            End If
            If sMittel <> "(ISNULL(BuchungMittel.Mittelcode) LIKE '%')" Then
                sMittel = cboFilterMittel.Text & "-"
            Else
                sMittel = ""
            End If
            If sTaetigkeit <> "(ISNULL(BuchungPersonen.Taetigkeitscode) LIKE '%')" Then
                sTaetigkeit = cboFilterTaetigkeit.Text & "-"
            Else
                sTaetigkeit = ""
            End If
            If sPerson <> "(ISNULL(BuchungPersonen.Personencode) LIKE '%')" Then
                sPerson = cboFilterPerson.Text & "-"
            Else
                sPerson = ""
            End If
            If sGeoCode <> "(ISNULL(BuchungWiesenabschnitte.WiesenabschnittCode) LIKE '%')" Then
                sGeoCode = cboFilterWiesenab.Text & "-"
            Else
                sGeoCode = ""
            End If
            sText = sBetrieb & sMaschine & sMittel & sTaetigkeit & sPerson & sGeoCode
        End If
        If sText = "" Then
            sText = "Buchungen"
        Else
            sText = "Buchungen - Filterung nach: " & sText
            ' The trailing "-" is removed. Example: Betrieb "A" and Person "B" give "Buchungen -
            ' Filterung nach: A-B".
            sText = Mid(sText, 1, sText.Length - 1)
        End If
        Me.Text = sText
    End Sub


    Private Sub cmdFind_Click(sender As Object, e As EventArgs) Handles cmdFind.Click
        FindBuchungen("", "")
    End Sub

    ''' <summary>
    ''' Row 0 is the header and loads nothing. BeforeRowColChange has already let the user save or
    ''' discard edits before this handler runs.
    ''' </summary>
    Private Sub grdResults_AfterRowColChange(sender As Object, e As RangeEventArgs) Handles grdResults.AfterRowColChange
        If grdResults.Row > 0 Then
            LoadBuchung(grdResults(grdResults.Row, 1), grdResults(grdResults.Row, 4))
        End If
        fBuchungen.Text = "Buchungen"
    End Sub

    ''' <summary>
    ''' Cancelling keeps the grid on the current row, so unsaved edits are not replaced by another
    ''' booking.
    ''' </summary>
    Private Sub grdResults_BeforeRowColChange(sender As Object, e As RangeEventArgs) Handles grdResults.BeforeRowColChange
        If Isedited() = False Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' True when the caller may go on: no booking is shown, nothing changed since it was loaded or
    ''' saved (header fields against their sTag values, grid edits through bEdit), the user answered
    ''' No, or the changes were saved. Cancel gives False.
    ''' </summary>
    Private Function Isedited() As Boolean
        If lblCode.Text = "" Then Return True
        ' Each check can only set bEdit to True. bEdit is never reset here, so earlier grid edits
        ' still count.
        If TextChange(txtVermerk) Or TextChange(txtSpritzVermerk) Or TextBooleanChange(chkGap) Then bEdit = True
        If sTagWitterung <> ComboCode(cboWitterung) Or sTagAusbringung <> ComboCode(cboAusbringung) Then bEdit = True
        If sTagVegetation <> ComboCode(cboVegetation) Or sTagBuchungsart <> ComboCode(cboBuchungsart) Then bEdit = True
        ' With no stored date (sTagDate empty), date and time are not compared.
        If sTagDate <> "" And (sTagDate <> IstNullD(dtBuchungsDatum.Value) Or sTagUhrzeit <> IstNullD(dtBuchungsUhrzeit.Value)) Then bEdit = True
        If bEdit = False Then Return True
        Select Case MsgBox("Wollen Sie die Änderungen speichern?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Speichern....")
            Case MsgBoxResult.Yes
                SaveBuchung()
                ' A save that leaves bEdit True returns False, so the caller stops just as it does
                ' on Cancel.
                Return Not bEdit
            Case MsgBoxResult.No
                Return True
        End Select
        ' Reached on Cancel, the only other answer a YesNoCancel box gives.
        Return False
    End Function

    Private Sub cmdShowDiapersMasch_Click(sender As Object, e As EventArgs) Handles cmdShowDiapersMasch.Click
        ' Tab 0 of docPersonen opens the personnel dialog, and any other tab opens the machine
        ' dialog.
        If docPersonen.SelectedIndex = 0 Then
            'Personen
            Dim fD As New frmDiaPersonal
            fD.ShowDialog()
        Else
            'Maschinen
            Dim fD As New frmDiaMaschinen
            fD.ShowDialog()
        End If
    End Sub

    Private Sub cmdShowDiaMittelMaterial_Click(sender As Object, e As EventArgs) Handles cmdShowDiaMittelMaterial.Click
        ' The dialog is chosen by the tab caption, so renaming a tab changes which dialog opens.
        ' All captions other than these four open frmDiaMaterial.
        If docMaterial.SelectedTab.CaptionText = "Mittel/Dünger" Or docMaterial.SelectedTab.CaptionText = "Herbizide" Or docMaterial.SelectedTab.CaptionText = "Dispenser" Then
            Dim fD As New frmDiaMittel
            fD.ShowDialog()
        ElseIf docMaterial.SelectedTab.CaptionText = "Dünger" Then
            Dim fD As New frmDiaMittel
            fD.ShowDialog()
        Else
            Dim fD As New frmDiaMaterial
            fD.ShowDialog()
        End If


    End Sub

    Private Sub cmdShowDiaWiesen_Click(sender As Object, e As EventArgs) Handles cmdShowDiaWiesen.Click
        Dim fD As New frmDiaWiesen
        ' Set before ShowDialog so the value is already in place while the modal dialog runs.
        sDiaWiesen = "Buchung"
        fD.ShowDialog()
    End Sub

End Class
