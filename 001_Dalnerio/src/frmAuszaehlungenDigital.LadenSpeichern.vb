' Loads, saves and deletes a counting record (table zaehlungen) for a code and business year,
' together with its linked meadow sections in grdWiesen and its count entries in grdAuszaehlung,
' using ADODB recordsets on the shared connection conn. Selecting a row in grdResults calls
' LoadBuchung, which fills the header controls and both grids and then totals area and hours.
' Saving writes the header first, then replaces both child tables by deleting and re-inserting
' rows from the grids. CalcStunden re-totals the hours after loading, after saving and after every
' edit of the count grid, and deleting removes the child rows before the header.
Option Explicit On
Imports adodb
Imports C1.Win.C1FlexGrid
Partial Public Class frmAuszaehlungenDigital
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from the stored record identified by sCode and nWnr; in both grids row 0 is
    ''' the header, so data rows are written from index 1 upward as AddItem appends them.
    ''' </summary>
    Private Sub LoadBuchung(ByVal sCode As String, ByVal nWnr As Integer)
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim i As Integer = 1
        Dim sSQL As String = ""
        Dim nSumFlaeche As Single = 0
        ' Comparing a String with Nothing is also true for an empty string, so an empty code
        ' returns before any field is cleared.
        If sCode = Nothing Then Exit Sub

        clearfields()
        panMain.Enabled = True
        ' Single quotes in the code are doubled so the value stays inside the SQL string literal;
        ' the same pattern is used in every query here.
        rs.Open("Select * from zaehlungen where code ='" & Replace(sCode, "'", "''") & "' and wirtschaftsjahr = " & nWnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' If no header row matches, the header controls are not filled here, and loading still
        ' continues with the linked tables.
        If Not rs.EOF And Not rs.BOF Then
            dtDatum.Value = IstNullD(rs.Fields("erstellungsdatum").Value)
            rchKommentar.Text = IstNull(rs.Fields("kommentar").Value)
            FindInCombo(cboArt, IstNull(rs.Fields("zaehlungsart").Value))
            FindInCombo(cboMethode, IstNull(rs.Fields("zaehlmethode").Value))
            FindInCombo(cboAnwender, IstNull(rs.Fields("anwender").Value))
            lblCode.Text = IstNull(rs.Fields("Code").Value)
        End If
        rs.Close()

        sSQL = "SELECT ZaehlungenWiesenabschnitte.Code, ZaehlungenWiesenabschnitte.Wirtschaftsjahr, ZaehlungenWiesenabschnitte.WiesenabschnittCode,"
        sSQL &= " ZaehlungenWiesenabschnitte.Zeile, Wiesenabschnitte.Flaeche, Wiesenabschnitte.BruttoFlaeche, wiesenabschnitte.markflaeche"
        sSQL &= " FROM (ZaehlungenWiesenabschnitte INNER JOIN"
        sSQL &= " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        sSQL &= " WHERE (ZaehlungenWiesenabschnitte.Code = '" & Replace(sCode, "'", "''") & "') AND (ZaehlungenWiesenabschnitte.Wirtschaftsjahr = " & nWnr & ")"
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            i = 1
            Do
                grdWiesen.AddItem("")
                grdWiesen.Item(i, 0) = IstNull(rs.Fields("code").Value)
                grdWiesen.Item(i, 1) = IstNull(rs.Fields("wiesenabschnittcode").Value)
                ' markflaeche selects the gross area instead of the net area; the area totals
                ' below and in the save handler use the same rule.
                If rs.Fields("markflaeche").Value = True Then
                    grdWiesen.Item(i, 2) = IstNull(rs.Fields("bruttoflaeche").Value)
                Else
                    grdWiesen.Item(i, 2) = IstNull(rs.Fields("flaeche").Value)
                End If
                AddDelPic(grdWiesen, i, 3)
                i = i + 1
                rs.MoveNext()
            Loop Until rs.EOF
            AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 3)
        End If
        rs.Close()

        sSQL = ""
        ' Builds one LIKE condition per grid row joined by OR, e.g. rows A1 and B2 give
        ' "(Wiesenabschnitte.Code LIKE 'A1') OR (Wiesenabschnitte.Code LIKE 'B2') OR ".
        For i = 1 To grdWiesen.Rows.Count - 1
            sSQL = sSQL & "(Wiesenabschnitte.Code LIKE '" & Replace(grdWiesen.Item(i, 1) & "", "'", "''") & "') OR "
        Next
        ' With no data rows the loop never runs and the method ends here, so count entries are not
        ' loaded and CalcStunden is not called in that case.
        If sSQL = "" Then Exit Sub
        ' Cutting three characters removes the trailing "OR " fragment up to its final space, and
        ' Trim removes the space left before it.
        sSQL = Mid(sSQL, 1, sSQL.Length - 3).Trim
        ' A single row with an empty code produces exactly this string; the area query is then
        ' skipped and the area labels are not updated.
        If sSQL <> "(Wiesenabschnitte.Code LIKE '')" Then
            rs.Open("SELECT * FROM Wiesenabschnitte WHERE " & sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do
                    If rs.Fields("markflaeche").Value = True Then
                        nSumFlaeche = nSumFlaeche + IstNullN(rs.Fields("bruttoflaeche").Value)
                    Else
                        nSumFlaeche = nSumFlaeche + IstNullN(rs.Fields("flaeche").Value)
                    End If
                    rs.MoveNext()
                Loop Until rs.EOF
            End If
            rs.Close()

            lblGesamtflaeche.Text = "Gesamtfläche " & Format(nSumFlaeche, "N2") & " m²"
            ' Suggested effort is the area in hectares times 8 hours, e.g. 2500 m² gives 2500 /
            ' 10000 * 8 = 2.0 hours.
            lblZeitaufwand.Text = "Vorgeschlagener Zeitaufwand:" & Format((nSumFlaeche / 10000) * 8, "N1") & " Stunden"
        End If
        ' Ordering by zeile relies on the two-digit padding written when saving, so text order
        ' matches row order for rows 1 to 99.
        rs1.Open("SELECT * FROM zaehlungenpunkte WHERE  code ='" & Replace(sCode, "'", "''") & "' AND Wirtschaftsjahr = " & nWnr & " order by zeile", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs1.EOF And Not rs1.BOF Then
            i = 1
            Do
                grdAuszaehlung.AddItem("")
                grdAuszaehlung.Item(i, 0) = rs1.Fields("Code").Value
                grdAuszaehlung.Item(i, 1) = IstNullD(rs1.Fields("Datum").Value)
                grdAuszaehlung.Item(i, 2) = rs1.Fields("zaehlergebnisart").Value
                grdAuszaehlung.Item(i, 3) = rs1.Fields("zaehlgrund").Value
                grdAuszaehlung.Item(i, 4) = rs1.Fields("stunden").Value
                grdAuszaehlung.Item(i, 5) = rs1.Fields("zaehlergebnis").Value
                grdAuszaehlung.Item(i, 6) = rs1.Fields("zaehleinheit").Value
                AddDelPic(grdAuszaehlung, i, 7)
                i = i + 1
                rs1.MoveNext()
            Loop Until rs1.EOF
            AddDelPic(grdAuszaehlung, grdAuszaehlung.Rows.Count - 1, 7)
        End If
        rs1.Close()
        CalcStunden()
    End Sub

    ''' <summary>
    ''' Saves the form under lblCode and the shared business year wnr: header row first, then the
    ''' meadow links, then the count entries.
    ''' </summary>
    Private Sub cmdSaveAuszaehlung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAuszaehlung.Click
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim i As Integer = 0
        Dim x As mytxtItem
        Dim nTotalFlaeche As Single = 0
        Dim sZeile As String = ""
        Dim sSQL As String = ""

        ' A form without a loaded record gets a new GUID as its code, so this save creates a new
        ' header row.
        If lblCode.Text = "" Then lblCode.Text = CreateGUID()

        ' A row count of 1 means only the header row exists, so nothing is saved.
        If grdWiesen.Rows.Count = 1 Then
            MsgBox("Es wurden keine Wiesenabschnitte in die Auszählung eingetragen !", MsgBoxStyle.Critical, "Keine Wiesenabschnitte") : Exit Sub
        Else
            For i = 1 To grdWiesen.Rows.Count - 1
                ' Rows after the first empty code are ignored here and when the links are written
                ' below.
                If grdWiesen.Item(i, 1) = "" Then Exit For
                sSQL = sSQL & "Code ='" & Replace(grdWiesen.Item(i, 1) & "", "'", "''") & "' or "
            Next
            If sSQL <> "" Then
            ' Removes the trailing "or " and wraps the equality conditions in parentheses before
            ' appending them to the WHERE clause.
            sSQL = "(" & Mid(sSQL, 1, sSQL.Length - 3) & ")"
            sSQL = "select * from wiesenabschnitte where " & sSQL

            rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do
                    If rs.Fields("markflaeche").Value = True Then
                        nTotalFlaeche = nTotalFlaeche + IstNullN(rs.Fields("bruttoflaeche").Value)
                    Else
                        nTotalFlaeche = nTotalFlaeche + IstNullN(rs.Fields("flaeche").Value)
                    End If
                    rs.MoveNext()
                Loop Until rs.EOF
            End If
            rs.Close()
            End If

            rs.Open("Select * from zaehlungen where code = '" & Replace(lblCode.Text, "'", "''") & "' and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            ' An existing header row is overwritten in place; only when none matches is a new row
            ' added, and Update below writes either case.
            If rs.EOF And rs.BOF Then rs.AddNew()
            rs.Fields("Code").Value = lblCode.Text
            rs.Fields("Wirtschaftsjahr").Value = wnr
            rs.Fields("Erstellungsdatum").Value = dtDatum.Value
            rs.Fields("kommentar").Value = rchKommentar.Text
            rs.Fields("gesamtflaeche").Value = nTotalFlaeche
            ' Index 0 counts as no selection: an empty string is stored and a message shown, but
            ' saving continues.
            If cboArt.SelectedIndex > 0 Then
                x = cboArt.SelectedItem
                rs.Fields("Zaehlungsart").Value = x.mysData
            Else
                rs.Fields("Zaehlungsart").Value = ""
                MsgBox("Bitte tragen Sie die Auszählungsart ein !", MsgBoxStyle.Information, "Auszählungsart")
            End If
            If cboMethode.SelectedIndex > 0 Then
                x = cboMethode.SelectedItem
                rs.Fields("zaehlmethode").Value = x.mysData
            Else
                rs.Fields("zaehlmethode").Value = ""
                MsgBox("Bitte tragen Sie die Auszählungsmethode ein !", MsgBoxStyle.Information, "Auszählungsmethode")
            End If
            If cboAnwender.SelectedIndex > 0 Then
                x = cboAnwender.SelectedItem
                rs.Fields("anwender").Value = x.mysData
                rs.Fields("anwendername").Value = x.mysShowText
            Else
                rs.Fields("anwender").Value = ""
                rs.Fields("anwendername").Value = ""
                MsgBox("Bitte tragen Sie die Person, welche die Auszählung vorgenommen hat ein !", MsgBoxStyle.Information, "Person")
            End If
            rs.Update()
            rs.Close()
            ' The header has already been written at this point, so it remains stored even when
            ' this check ends the save.
            If grdWiesen.Rows.Count < 2 Or grdWiesen.Item(1, 1) = "" Then
                MsgBox("Bitte wählen Sie mindestens einen Wiesenabschnitt aus !", MsgBoxStyle.Information, "Auswahl Wiesenabschnitt/e")
                grdWiesen.Focus() : Exit Sub
            End If

            ' The links are replaced as a whole: existing rows for this code and year are deleted
            ' and the grid rows re-inserted in grid order.
            conn.Execute("Delete from zaehlungenwiesenabschnitte where code = '" & Replace(lblCode.Text, "'", "''") & "' and wirtschaftsjahr = " & wnr)
            rs.Open("Select * from zaehlungenwiesenabschnitte where wirtschaftsjahr = " & wnr & " and code ='" & Replace(lblCode.Text, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            For i = 1 To grdWiesen.Rows.Count - 1
                If grdWiesen.Item(i, 1) = "" Then Exit For
                rs.AddNew()
                rs.Fields("Code").Value = lblCode.Text
                rs.Fields("Wirtschaftsjahr").Value = wnr
                rs.Fields("wiesenabschnittcode").Value = grdWiesen.Item(i, 1)
                ' Zeile is padded to two characters, e.g. row 3 is stored as "03" and row 12 as
                ' "12".
                sZeile = i
                If sZeile.Length <= 1 Then
                    rs.Fields("Zeile").Value = "0" & sZeile
                Else
                    rs.Fields("Zeile").Value = sZeile
                End If
                rs.Update()
            Next
            rs.Close()

            conn.Execute("Delete from zaehlungenpunkte where code = '" & Replace(lblCode.Text, "'", "''") & "' and wirtschaftsjahr = " & wnr)
            ' The whole table is opened only to append new rows with AddNew.
            rs.Open("Select * from zaehlungenpunkte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            For i = 1 To grdAuszaehlung.Rows.Count - 1
                ' Count rows are written up to the first row whose result type (column 2) is
                ' empty.
                If grdAuszaehlung.Item(i, 2) = "" Then Exit For
                rs.AddNew()
                rs.Fields("Code").Value = lblCode.Text
                ' Every save deletes and recreates the entries, so each entry gets a new CodeN
                ' GUID each time.
                rs.Fields("CodeN").Value = CreateGUID()
                rs.Fields("Wirtschaftsjahr").Value = wnr
                rs.Fields("datum").Value = grdAuszaehlung.Item(i, 1)
                rs.Fields("Zaehlergebnisart").Value = IstNull(grdAuszaehlung.Item(i, 2))
                rs.Fields("Zaehlgrund").Value = IstNull(grdAuszaehlung.Item(i, 3))
                rs.Fields("Stunden").Value = CDec(IstNullN(grdAuszaehlung.Item(i, 4)))
                ' For a non-numeric result only a message is shown; zaehlergebnis is not assigned
                ' for that row, and the row is still written.
                If IsNumeric(grdAuszaehlung.Item(i, 5)) = True Then
                    rs.Fields("zaehlergebnis").Value = CDec(IstNullN(grdAuszaehlung.Item(i, 5)))
                Else
                    MsgBox("Bitten kontrollieren Sie das Auszählergebnis, es ist keine Zahl eingegeben worden !", MsgBoxStyle.Critical)
                End If
                rs.Fields("zaehleinheit").Value = IstNull(grdAuszaehlung.Item(i, 6))
                sZeile = i
                If sZeile.Length <= 1 Then
                    rs.Fields("Zeile").Value = "0" & sZeile
                Else
                    rs.Fields("Zeile").Value = sZeile
                End If
                rs.Update()
            Next
            rs.Close()
            CalcStunden()
            fAuszaehlungenDigital.Text = "Auszählungen - Digitales Spritzheft - Speichern erfolgreich"
        End If
    End Sub

    ''' <summary>
    ''' Sums column 4 over all data rows, skipping values that are not numeric, e.g. 1.5, 2 and an
    ''' empty cell give "Gesamtstunden 3.5 h".
    ''' </summary>
    Private Sub CalcStunden()
        Dim nTotalStunden As Single = 0
        Dim i As Integer = 0

        For i = 1 To grdAuszaehlung.Rows.Count - 1
            If IsNumeric(IstNull(grdAuszaehlung.Item(i, 4))) Then nTotalStunden = nTotalStunden + CDbl(IstNull(grdAuszaehlung.Item(i, 4)))
        Next
        lblGezaehlteStunden.Text = "Gesamtstunden " & nTotalStunden & " h"
    End Sub

    ''' <summary>
    ''' Appends an empty count row with the delete picture in column 7; the hours total changes only
    ''' after the row is edited.
    ''' </summary>
    Private Sub cmdAddAuszaehlung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddAuszaehlung.Click
        grdAuszaehlung.AddItem("")
        AddDelPic(grdAuszaehlung, grdAuszaehlung.Rows.Count - 1, 7)
    End Sub

    ''' <summary>
    ''' Column 0 of the results grid holds the code and column 1 the business year; the header row 0
    ''' is ignored.
    ''' </summary>
    Private Sub grdResults_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResults.AfterRowColChange
        If grdResults.Row > 0 Then LoadBuchung(grdResults.Item(grdResults.Row, 0), grdResults.Item(grdResults.Row, 1))
    End Sub

    Private Sub cmdDelAuszaehlung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelAuszaehlung.Click
        ' Child rows are deleted before the header row, and the form is then cleared and
        ' FindResults called to refresh the list.
        If MsgBox("Wollen Sie die Auszählung wirklich löschen ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Auszählung löschen") = MsgBoxResult.Ok Then
            conn.Execute("Delete from zaehlungenwiesenabschnitte where wirtschaftsjahr = " & wnr & " and code = '" & Replace(lblCode.Text, "'", "''") & "'")
            conn.Execute("Delete from zaehlungenpunkte where wirtschaftsjahr = " & wnr & " and code = '" & Replace(lblCode.Text, "'", "''") & "'")
            conn.Execute("Delete from zaehlungen where wirtschaftsjahr = " & wnr & " and code = '" & Replace(lblCode.Text, "'", "''") & "'")
            clearfields()
            FindResults()
            fAuszaehlungenDigital.Text = "Auszählungen - Digitales Spritzheft"
        End If
    End Sub

    ''' <summary>
    ''' Keeps the hours label in step with every cell edit in the count grid.
    ''' </summary>
    Private Sub grdAuszaehlung_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdAuszaehlung.AfterEdit
        CalcStunden()
    End Sub

End Class
