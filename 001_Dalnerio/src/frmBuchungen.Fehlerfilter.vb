' Adds menu and keyboard handlers to the bookings form. Most of them check the booking list for
' errors. Each filter handler first clears grdResults down to its header row. It then reads
' bookings of the current nWirtschaftsJahr through ADODB Recordsets on the shared conn. Each match
' becomes one grid row, with its BuchungsartCode mapped to a one- or two-letter type. After that
' the handler opens the first hit with LoadBuchung, writes the hit count to lblGesamtSuche and
' resets the docPersonen and docMaterial tabs. The Einsatzgrund check drops and rebuilds a scratch
' table, mehrereeinsatzgruende, in the database on every run. The remaining handlers only move
' focus or trigger other controls.
Imports C1.Win.C1FlexGrid
Imports System.Data.OleDb
Imports ADODB

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    Private Sub NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem.Click
        ' Zeigt alle Buchungen an, die eine Herbizidfläche von 0m2(0 Quadratmeter) haben
        Dim rstBuchungen As Recordset = New Recordset
        Dim strBuchungsTyp As String
        Dim strVermerk As String
        Dim strSQL As String

        strBuchungsTyp = ""
        strVermerk = ""
        strSQL = ""
        ' Row 0 of grdResults is the fixed header, so setting Rows.Count to 1 removes every
        ' earlier result, and i starts at 1 to address the first data row that AddItem appends.
        Dim i As Integer = 1
        grdResults.Rows.Count = 1
        ' The inner join by Buchungsnr and Wirtschaftsjahr yields one row per matching
        ' Wiesenabschnitt, and the GROUP BY folds them back to one row per booking. For example, a
        ' booking with three sections at 0 or NULL is listed once. The year is concatenated into
        ' the HAVING clause as text.
        strSQL = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr as Nr, Buchung.Vermerk,"
        strSQL += " Buchung.Wirtschaftsjahr AS Wjahr, Buchung.BuchungsartCode"
        strSQL += " FROM (Buchung INNER JOIN"
        strSQL += " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        strSQL += " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr)"
        strSQL += " WHERE (BuchungWiesenabschnitte.herbizidflaeche IS NULL OR"
        strSQL += " BuchungWiesenabschnitte.herbizidflaeche = 0)"
        strSQL += " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.Buchungsartcode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"
        strSQL += " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

        rstBuchungen.Open(strSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' A recordset with both EOF and BOF false has at least one row; on an empty result no row
        ' is added and LoadBuchung is not called, so the label then reports 0.
        If Not rstBuchungen.EOF And Not rstBuchungen.BOF Then
            Do Until rstBuchungen.EOF
                ' An empty or NULL Vermerk, as judged by IstNull, leaves the comment column blank;
                ' otherwise the field value is copied.
                If IstNull(rstBuchungen.Fields("Vermerk").Value) = "" Then
                    strVermerk = ""
                Else
                    strVermerk = rstBuchungen.Fields("Vermerk").Value
                End If

                grdResults.AddItem("")
                grdResults.Item(i, 0) = rstBuchungen.Fields("BCode").Value
                grdResults.Item(i, 1) = rstBuchungen.Fields("Nr").Value
                grdResults.Item(i, 2) = rstBuchungen.Fields("Datum").Value
                ' strBuchungsTyp is not reset per row, so a code outside "1" to "8" shows the
                ' letter of the previous row, or an empty string on the first row.
                If rstBuchungen.Fields("Buchungsartcode").Value = "1" Then
                    strBuchungsTyp = "P"
                ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "2" Then
                    strBuchungsTyp = "B"
                ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "3" Then
                    strBuchungsTyp = "A"
                ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "4" Then
                    strBuchungsTyp = "E"
                ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "5" Then
                    strBuchungsTyp = "D"
                ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "6" Then
                    strBuchungsTyp = "H"
                ElseIf rstBuchungen.Fields("BuchungsartCode").Value = "7" Then
                    strBuchungsTyp = "F"
                ElseIf rstBuchungen.Fields("BuchungsartCode").Value = "8" Then
                    strBuchungsTyp = "Di"
                End If
                grdResults.Item(i, 3) = strBuchungsTyp
                grdResults.Item(i, 4) = rstBuchungen.Fields("WJahr").Value
                grdResults.Item(i, 5) = strVermerk

                ' i has to stay in step with AddItem, because the next record is written into row
                ' i of the grid.
                i = i + 1
                rstBuchungen.MoveNext()
            Loop
            ' Column 1 holds Nr and column 4 holds Wjahr, so this opens the first listed booking.
            LoadBuchung(grdResults(1, 1), grdResults(1, 4))
        End If
        rstBuchungen.Close()
        ' Subtracts the header row: 4 bookings give Rows.Count 5 and the text "4 Buchungen
        ' vorhanden".
        lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"
        docPersonen.SelectedIndex = 0
        docMaterial.SelectedIndex = 0
    End Sub

    Private Sub MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem.Click
        ' nur mehrere Einsatzgründe bei Blattdünger und Co anzeigen.
        Dim rstBuchungen As Recordset = New Recordset
        Dim rstBuchungEinsatzgrund As Recordset = New Recordset
        Dim strBuchungsTyp As String
        Dim strSQL As String
        Dim strVermerk As String

        strBuchungsTyp = ""
        strVermerk = ""
        Dim i As Integer = 1
        grdResults.Rows.Count = 1

        ' Drops the scratch table from an earlier run. The exception is swallowed so that the
        ' first run, when the table does not exist yet, still continues.
        Try
            conn.Execute("Drop table mehrereeinsatzgruende")
        Catch ex As Exception

        End Try

        ' SELECT INTO creates the scratch table with one row per booking of types 2, 5, 6 or 7 in
        ' the current year. Mittelanzahl is the number of BuchungMittel rows for that booking.
        ' Because of the inner join, bookings without any Mittel get no row.
        strSQL = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.BuchungsartCode, Buchung.Buchungsnr AS Nr, Buchung.Vermerk,"
        strSQL += " Buchung.Wirtschaftsjahr AS Wjahr, COUNT(BuchungMittel.Mittelcode) AS Mittelanzahl"
        strSQL += " INTO mehrereeinsatzgruende"
        strSQL += " FROM (Buchung INNER JOIN"
        strSQL += " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr)"
        strSQL += " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '7')"
        strSQL += " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.BuchungsartCode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"
        strSQL += " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

        conn.Execute(strSQL)
        ' Adds the still-empty column that the update loop below fills. If the ALTER fails, the
        ' error is ignored and the later field access depends on the column being there.
        Try
            conn.Execute("ALTER TABLE mehrereeinsatzgruende ADD Einsatzgrundanzahl integer NULL")
        Catch ex As Exception

        End Try

        ' Counts the Einsatzgrund entries per booking for the same types and year. COUNT on a
        ' column skips NULL values, so empty reasons stored as NULL do not add to the number.
        strSQL = "SELECT Buchung.Code AS Bcode, Buchung.Buchungsdatum AS Datum, Buchung.BuchungsartCode, Buchung.Buchungsnr AS Nr, Buchung.Vermerk, "
        strSQL += " Buchung.Wirtschaftsjahr AS Wjahr, COUNT(BuchungMittelEinsatzgrund.Einsatzgrund) AS Einsatzgrundanzahl"
        strSQL += " FROM (Buchung INNER JOIN"
        strSQL += " BuchungMittelEinsatzgrund ON Buchung.Buchungsnr = BuchungMittelEinsatzgrund.Buchungsnr AND "
        strSQL += " Buchung.Wirtschaftsjahr = BuchungMittelEinsatzgrund.Wirtschaftsjahr)"
        strSQL += " WHERE (Buchung.BuchungsartCode = '2') OR (Buchung.BuchungsartCode = '5') OR (Buchung.BuchungsartCode = '6') OR (Buchung.BuchungsartCode = '7')"
        strSQL += " GROUP BY Buchung.Code, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.BuchungsartCode, Buchung.Vermerk, Buchung.Wirtschaftsjahr"
        strSQL += " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"


        ' For each counted booking, a second recordset opens the matching scratch row by Nr and
        ' Wjahr with a writable cursor and stores the count there. A booking that has reasons but
        ' no scratch row is skipped, and its scratch entry never exists.
        rstBuchungen.Open(strSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockUnspecified)
        If Not rstBuchungen.EOF And Not rstBuchungen.BOF Then
            Do Until rstBuchungen.EOF
                rstBuchungEinsatzgrund.Open("Select * from mehrereeinsatzgruende where nr =" & rstBuchungen.Fields("Nr").Value & " and wjahr =" & rstBuchungen.Fields("wjahr").Value, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                If Not rstBuchungEinsatzgrund.EOF And Not rstBuchungEinsatzgrund.BOF Then
                    rstBuchungEinsatzgrund.Fields("einsatzgrundanzahl").Value = rstBuchungen.Fields("einsatzgrundanzahl").Value
                    rstBuchungEinsatzgrund.Update()
                End If
                ' Closing inside the loop is required, because the same Recordset object is opened
                ' again for the next booking and ADO refuses to open a recordset that is already
                ' open.
                rstBuchungEinsatzgrund.Close()
                rstBuchungen.MoveNext()
            Loop
        End If

        rstBuchungen.Close()

        ' Lists only bookings with more Einsatzgründe than Mittel. For example, 2 Mittel with 3
        ' reasons is listed, while 2 with 2 is not. A count left NULL, for a booking without
        ' reasons, goes through IstNullN before the comparison.
        rstBuchungen.Open("Select * from mehrereeinsatzgruende", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rstBuchungen.EOF And Not rstBuchungen.BOF Then
            Do Until rstBuchungen.EOF
                If rstBuchungen.Fields("mittelanzahl").Value < IstNullN(rstBuchungen.Fields("einsatzgrundanzahl").Value) Then
                    If IstNull(rstBuchungen.Fields("Vermerk").Value) = "" Then
                        strVermerk = ""
                    Else
                        strVermerk = rstBuchungen.Fields("Vermerk").Value
                    End If

                    grdResults.AddItem("")
                    grdResults.Item(i, 0) = rstBuchungen.Fields("BCode").Value
                    grdResults.Item(i, 1) = rstBuchungen.Fields("Nr").Value
                    grdResults.Item(i, 2) = rstBuchungen.Fields("Datum").Value
                    If rstBuchungen.Fields("Buchungsartcode").Value = "1" Then
                        strBuchungsTyp = "P"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "2" Then
                        strBuchungsTyp = "B"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "3" Then
                        strBuchungsTyp = "A"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "4" Then
                        strBuchungsTyp = "E"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "5" Then
                        strBuchungsTyp = "D"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "6" Then
                        strBuchungsTyp = "H"
                    ElseIf rstBuchungen.Fields("BuchungsartCode").Value = "7" Then
                        strBuchungsTyp = "F"
                    ElseIf rstBuchungen.Fields("BuchungsartCode").Value = "8" Then
                        strBuchungsTyp = "Di"
                    End If
                    grdResults.Item(i, 3) = strBuchungsTyp
                    grdResults.Item(i, 4) = rstBuchungen.Fields("WJahr").Value
                    grdResults.Item(i, 5) = strVermerk

                    i = i + 1
                End If

                rstBuchungen.MoveNext()
            Loop
            ' The guard is needed here because the scratch table can have rows while the filter
            ' above lets none of them through, which would leave the grid with only its header.
            If grdResults.Rows.Count - 1 > 0 Then LoadBuchung(grdResults(1, 1), grdResults(1, 4))
        Else
            ' This branch runs only when the scratch table is empty. The recordset must be closed
            ' before it is reopened with the fallback query.
            rstBuchungen.Close()
            ' The fallback query joins each booking's Mittel to their Einsatzgründe by Mittelcode,
            ' Buchungsnr and Wirtschaftsjahr. It keeps reasons that are '' or NULL for types 2, 5,
            ' 6 and 7 in the current year. Einsatzgrund is part of the GROUP BY, so a booking that
            ' has both an empty and a NULL reason yields two rows.
            strSQL = "SELECT Buchung.Code as bcode, Buchung.Buchungsartcode, buchung.vermerk, Buchung.Buchungsdatum AS Datum, Buchung.Buchungsnr AS Nr, Buchung.Wirtschaftsjahr AS Wjahr, BuchungMittelEinsatzgrund.Einsatzgrund"
            strSQL += " FROM ((BuchungMittel INNER JOIN"
            strSQL += " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
            strSQL += " BuchungMittelEinsatzgrund ON BuchungMittel.Mittelcode = BuchungMittelEinsatzgrund.Mittelcode AND"
            strSQL += " BuchungMittel.Wirtschaftsjahr = BuchungMittelEinsatzgrund.Wirtschaftsjahr AND"
            strSQL += " BuchungMittel.Buchungsnr = BuchungMittelEinsatzgrund.Buchungsnr)"
            strSQL += " GROUP BY buchung.code, Buchung.Buchungsartcode, Buchung.Vermerk, Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, BuchungMittelEinsatzgrund.Einsatzgrund"
            strSQL += " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (BuchungMittelEinsatzgrund.Einsatzgrund = '' OR"
            strSQL += " BuchungMittelEinsatzgrund.Einsatzgrund IS NULL) and (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7')"
            strSQL += " ORDER BY Buchung.Buchungsnr"


            rstBuchungen.Open(strSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not rstBuchungen.EOF And Not rstBuchungen.BOF Then
                Do Until rstBuchungen.EOF
                    If IstNull(rstBuchungen.Fields("Vermerk").Value) = "" Then
                        strVermerk = ""
                    Else
                        strVermerk = rstBuchungen.Fields("Vermerk").Value
                    End If

                    grdResults.AddItem("")
                    grdResults.Item(i, 0) = rstBuchungen.Fields("BCode").Value
                    grdResults.Item(i, 1) = rstBuchungen.Fields("Nr").Value
                    grdResults.Item(i, 2) = rstBuchungen.Fields("Datum").Value
                    If rstBuchungen.Fields("Buchungsartcode").Value = "1" Then
                        strBuchungsTyp = "P"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "2" Then
                        strBuchungsTyp = "B"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "3" Then
                        strBuchungsTyp = "A"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "4" Then
                        strBuchungsTyp = "E"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "5" Then
                        strBuchungsTyp = "D"
                    ElseIf rstBuchungen.Fields("Buchungsartcode").Value = "6" Then
                        strBuchungsTyp = "H"
                    ElseIf rstBuchungen.Fields("BuchungsartCode").Value = "7" Then
                        strBuchungsTyp = "F"
                    ElseIf rstBuchungen.Fields("BuchungsartCode").Value = "8" Then
                        strBuchungsTyp = "Di"
                    End If
                    grdResults.Item(i, 3) = strBuchungsTyp
                    grdResults.Item(i, 4) = rstBuchungen.Fields("WJahr").Value
                    grdResults.Item(i, 5) = strVermerk

                    i = i + 1
                    rstBuchungen.MoveNext()
                Loop
                ' Here the non-empty check on the recordset already ensures that row 1 exists.
                LoadBuchung(grdResults(1, 1), grdResults(1, 4))
            End If

        End If
        ' Both branches leave rstBuchungen open, so this single Close covers whichever query ran
        ' last.
        rstBuchungen.Close()
        lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"
        docPersonen.SelectedIndex = 0
        docMaterial.SelectedIndex = 0
    End Sub

    Private Sub conCboStandard_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles conCboStandard.KeyDown
        ' Pressing Enter in the combo box acts like clicking StandardLadenWiesen and then closes
        ' the ctxWiesen context menu the combo box belongs to.
        If e.KeyCode = Keys.Enter Then
            StandardLadenWiesen.PerformClick()
            ctxWiesen.Close()
        End If
    End Sub

    Private Sub ZuMittelSpringenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZuMittelSpringenToolStripMenuItem.Click
        ' Selects column 1 of the last row in grdMittel before giving the grid focus.
        grdMittel.Select(grdMittel.Rows.Count - 1, 1)
        grdMittel.Focus()
    End Sub

    Private Sub ZuDatumSpringenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZuDatumSpringenToolStripMenuItem.Click
        dtBuchungsDatum.Focus()
    End Sub

    Private Sub ZuKonzentrationSpringenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZuKonzentrationSpringenToolStripMenuItem.Click
        cboKonzentration.Focus()
    End Sub

    Private Sub BuchunslisteAktualisierenSortDatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuchunslisteAktualisierenSortDatToolStripMenuItem.Click
        ' Reloads the booking list by passing an empty first argument and "Nr" as the second
        ' argument to FindBuchungen.
        FindBuchungen("", "Nr")
    End Sub
End Class
