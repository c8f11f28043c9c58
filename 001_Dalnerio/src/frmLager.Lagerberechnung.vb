' Recomputes the stock report for fiscal year nJahr by clearing Lagerdruck and refilling it in
' three passes: consumption from bookings, purchases from Wareneinkauf, and opening quantities
' from Lager. Afterwards it derives each row's Endmenge. Each pass either takes its SQL from a
' helper for the single Betrieb chosen in cboBetrieb, or builds its own query with an OR list when
' rows are selected in grdBetriebsauswahlDruck. The shared fields dStartdate, dEnddate, nJahr,
' sAccess and conn steer every query, and sAccess = 1 switches to Access date syntax instead of
' SQL Server syntax. ErmittelungLagerVerbrauchSQL returns the consumption query and also zeroes
' the matching Lager.verbrauchsmenge values; both happen before the loop that calls
' InsertMittelverbrauch.
Imports ADODB
Imports C1.Win.C1FlexGrid

Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' bstart picks the completion feedback: False shows a message box and retitles fLager, while
    ''' True only retitles this form. komplett False prunes rows without stock movement before
    ''' Endmenge is computed; True keeps every row.
    ''' </summary>
    Private Sub Lagerberechnung(bstart As Boolean, komplett As Boolean)

        Dim Rst1 As New ADODB.Recordset
        Dim sMsg As Object
        Dim sSQL As String = ""
        Dim sBetrieb As String = ""
        Dim sBetrieb1 As String = ""
        Dim i As Integer = 1
        Dim myItem As mytxtItem
        Dim bSelect As Boolean
        bSelect = False
        'Overhaupt keine leeren Mittelmengen
        sMsg = LeereMittelMengeCheck()
        ' Any non-empty message aborts before Lagerdruck is emptied, so the previous report
        ' survives a failed check.
        If sMsg <> "" Then
            MsgBox(sMsg, MsgBoxStyle.Critical, "Kontrolle Buchungen leere Mittelmenge")
            Exit Sub
        End If

        ' mysData carries the Betrieb code used for filtering, and an empty code means all
        ' Betriebe in the single-Betrieb path. mysShowText only feeds the message and the window
        ' title.
        myItem = cboBetrieb.SelectedItem
        sBetrieb = myItem.mysData
        ' Row 0 is skipped. One selected row from 1 upward switches all three passes to the
        ' multi-Betrieb queries built below. The combo's code is then not used for filtering,
        ' though it is still handed to the insert helpers and to FindLagermittel.
        For i = 1 To grdBetriebsauswahlDruck.Rows.Count - 1
            If grdBetriebsauswahlDruck.Rows(i).Selected = True Then bSelect = True
        Next
        ' Emptied before any pass, so the report holds only rows written by this run; the three
        ' passes all append to it.
        conn.Execute("Delete from Lagerdruck")
        dEnddate = dtFilterBis.Value
        ' With bLagerstart False, the start date is left to Ermittelungstartdate for nJahr; only
        ' otherwise does the Von picker bound the booking and delivery ranges. The end always
        ' comes from the Bis picker.
        If bLagerstart = False Then
            Ermittelungstartdate(nJahr)
        Else
            dStartdate = dtFilterVon.Value
        End If

        'Anfangsmenge
        'Zukauf
        'Verbrauch
        If bSelect = False Then
            ' For the no-Betrieb case the helper gets an empty code. Besides returning the SQL, it
            ' resets Lager.verbrauchsmenge for nJahr in the scope it covers.
            If sBetrieb = "" Then
                sSQL = ErmittelungLagerVerbrauchSQL("")
            Else
                sSQL = ErmittelungLagerVerbrauchSQL(sBetrieb)
            End If
        Else
            ' Collects one condition per selected row with embedded quotes doubled, giving e.g.
            ' (Wiesenabschnitte.BetriebsCode = 'A' OR Wiesenabschnitte.BetriebsCode = 'B' OR . The
            ' next step cuts the trailing four characters " OR " and the closing parenthesis is
            ' appended.
            sBetrieb1 = "("
            For i = 1 To grdBetriebsauswahlDruck.Rows.Count - 1
                If grdBetriebsauswahlDruck.Rows(i).Selected = True Then
                    sBetrieb1 = sBetrieb1 & "Wiesenabschnitte.BetriebsCode = '" & Replace(grdBetriebsauswahlDruck.Item(i, 0) & "", "'", "''") & "' OR "
                End If
            Next
            sBetrieb1 = Mid(sBetrieb1, 1, Len(sBetrieb1) - 4)
            sBetrieb1 = sBetrieb1 & ")"
            ' Unchecked keeps Wirtschaftsjahr in the grouping and restricts it to nJahr through
            ' HAVING. Checked groups by Mittelcode alone, so bookings of every fiscal year inside
            ' the date range are summed together.
            If chkAusdruckOhneWnr.Checked = False Then


                ' Consumption is weighted per section: each BuchungMittel row contributes Menge_hl
                ' times the hl of every linked BuchungWiesenabschnitte row. For example, Menge_hl
                ' 0.5 on sections of 10 and 4 hl gives 0.5*10 + 0.5*4 = 7. Bookings without
                ' section rows fall out of the INNER JOINs, and Buchungsartcode '1' is excluded.
                sSQL = "SELECT BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge"
                sSQL = sSQL & " FROM ((Wiesenabschnitte INNER JOIN"
                sSQL = sSQL & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
                sSQL = sSQL & " (BuchungMittel INNER JOIN"
                sSQL = sSQL & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) ON"
                sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
                If sAccess = 1 Then
                    sSQL = sSQL & " WHERE (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and Buchungsartcode <> '1' and " & sBetrieb1
                Else
                    ' Style 104 parses dd.mm.yyyy, so the dates are written in that form. The Access
                    ' branch hands datevalue their text under the current culture.
                    sSQL = sSQL & " WHERE (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and Buchungsartcode <> '1' and " & sBetrieb1
                End If
                sSQL = sSQL & " GROUP BY BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode"
                sSQL = sSQL & " HAVING (BuchungMittel.Wirtschaftsjahr = " & nJahr & ")"
            Else
                ' Same joins, weighting and Betrieb filter as above, only without the fiscal-year
                ' column and HAVING.
                sSQL = "SELECT BuchungMittel.Mittelcode, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge"
                sSQL = sSQL & " FROM ((Wiesenabschnitte INNER JOIN"
                sSQL = sSQL & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
                sSQL = sSQL & " (BuchungMittel INNER JOIN"
                sSQL = sSQL & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) ON"
                sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
                If sAccess = 1 Then
                    sSQL = sSQL & " WHERE (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and Buchungsartcode <> '1' and " & sBetrieb1
                Else
                    sSQL = sSQL & " WHERE (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and Buchungsartcode <> '1' and " & sBetrieb1
                End If
                sSQL = sSQL & " GROUP BY BuchungMittel.Mittelcode"
            End If
        End If
        ' Forward-only, read-only cursor, so rows are read once in order. The EOF/BOF test guards
        ' the Do...Loop Until, whose body would otherwise run once on an empty result and read
        ' fields of no current row.
        Rst1.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Rst1.EOF = False And Rst1.BOF = False Then
            Do
                ' InsertMittelverbrauch is called only in the single-Betrieb path; a summary over
                ' several selected Betriebe goes only into the print table.
                If bSelect = False Then
                    InsertMittelverbrauch(nJahr, IstNull(Rst1.Fields.Item("Mittelcode").Value), IstNullN(Rst1.Fields.Item("Gesamtmenge").Value), sBetrieb)
                End If
                InsertVerbrauchDruck(nJahr, IstNull(Rst1.Fields.Item("Mittelcode").Value), IstNullN(Rst1.Fields.Item("Gesamtmenge").Value), sBetrieb)
                Rst1.MoveNext()
            Loop Until Rst1.EOF = True
        End If
        ' Closed so the same Recordset object can be reopened for the next pass.
        Rst1.Close()

        ' Purchases follow the same split: ErmittelungLagerZukaufSQL serves the single-Betrieb
        ' case, while a grid selection filters Wareneinkauf.BetriebsCode directly.
        If bSelect = False Then
            If sBetrieb = "" Then
                sSQL = ErmittelungLagerZukaufSQL("")
            Else
                sSQL = ErmittelungLagerZukaufSQL(sBetrieb)
            End If
        Else
            sBetrieb1 = "("
            For i = 1 To grdBetriebsauswahlDruck.Rows.Count - 1
                If grdBetriebsauswahlDruck.Rows(i).Selected = True Then
                    sBetrieb1 = sBetrieb1 & "Wareneinkauf.BetriebsCode = '" & Replace(grdBetriebsauswahlDruck.Item(i, 0) & "", "'", "''") & "' OR "
                End If
            Next
            sBetrieb1 = Mid(sBetrieb1, 1, Len(sBetrieb1) - 4)
            sBetrieb1 = sBetrieb1 & ")"

            If chkAusdruckOhneWnr.Checked = False Then


                ' Purchases are summed from Wareneinkauf.Menge over the Lieferscheindatum range.
                ' The join to Mittel supplies Bezeichnung, which is passed on as the Mittel name,
                ' and the checkbox again decides whether only nJahr's rows count.
                sSQL = "SELECT Wareneinkauf.Mittelnr, Wareneinkauf.Wirtschaftsjahr, sum(Wareneinkauf.Menge) AS Gesamtmenge, "
                sSQL = sSQL & " Mittel.Bezeichnung AS Mittel"
                sSQL = sSQL & " FROM (Wareneinkauf INNER JOIN"
                sSQL = sSQL & " Mittel ON Wareneinkauf.Mittelnr = Mittel.Code)"
                If sAccess = 1 Then
                    sSQL = sSQL & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and " & sBetrieb1
                Else
                    sSQL = sSQL & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and " & sBetrieb1
                End If
                sSQL = sSQL & " GROUP BY Wareneinkauf.Mittelnr, Wareneinkauf.Wirtschaftsjahr, Mittel.Bezeichnung"
                sSQL = sSQL & " HAVING (Wareneinkauf.Wirtschaftsjahr = " & nJahr & ")"
            Else
                sSQL = "SELECT Wareneinkauf.Mittelnr, sum(Wareneinkauf.Menge) AS Gesamtmenge, "
                sSQL = sSQL & " Mittel.Bezeichnung AS Mittel"
                sSQL = sSQL & " FROM (Wareneinkauf INNER JOIN"
                sSQL = sSQL & " Mittel ON Wareneinkauf.Mittelnr = Mittel.Code)"
                If sAccess = 1 Then
                    sSQL = sSQL & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and " & sBetrieb1
                Else
                    sSQL = sSQL & " WHERE (Wareneinkauf.Lieferscheindatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and " & sBetrieb1
                End If
                sSQL = sSQL & " GROUP BY Wareneinkauf.Mittelnr, Mittel.Bezeichnung"
            End If
        End If

        Rst1.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Rst1.EOF = False And Rst1.BOF = False Then
            Do
                ' As with consumption, InsertMittelzukauf is only reached when no grid rows are
                ' selected.
                If bSelect = False Then
                    InsertMittelzukauf(nJahr, IstNull(Rst1.Fields.Item("Mittelnr").Value), IstNullN(Rst1.Fields.Item("Gesamtmenge").Value), sBetrieb)
                End If
                'Druckdatei
                InsertZukaufDruck(nJahr, IstNull(Rst1.Fields.Item("Mittelnr").Value), IstNullN(Rst1.Fields.Item("Gesamtmenge").Value), IstNull(Rst1.Fields.Item("Mittel").Value), sBetrieb)
                Rst1.MoveNext()
            Loop Until Rst1.EOF = True
        End If
        Rst1.Close()

        If bSelect = False Then
            ' Opening quantities carry no date filter. The helper receives sBetrieb directly, even
            ' when it is empty.
            sSQL = ErmittelungLagerAnfangsmengeSQL(sBetrieb)
        Else
            sBetrieb1 = "("
            For i = 1 To grdBetriebsauswahlDruck.Rows.Count - 1
                If grdBetriebsauswahlDruck.Rows(i).Selected = True Then
                    sBetrieb1 = sBetrieb1 & "Lager.BetriebsCode = '" & Replace(grdBetriebsauswahlDruck.Item(i, 0) & "", "'", "''") & "' OR "
                End If
            Next
            sBetrieb1 = Mid(sBetrieb1, 1, Len(sBetrieb1) - 4)
            sBetrieb1 = sBetrieb1 & ")"

            If chkAusdruckOhneWnr.Checked = False Then
                ' Sums Anfangsmenge per Mittel over all selected Betriebe, with the Einheiten join
                ' adding the unit name. Unchecked, only nJahr's Lager rows count; checked, all
                ' years are added up.
                sSQL = "SELECT Lager.Wirtschaftsjahr, sum(Lager.Anfangsmenge) as Anfangsmenge, Mittel.Bezeichnung, Einheiten.Bezeichnung AS Einheit, Lager.Mittelnr"
                sSQL = sSQL & " FROM ((Lager INNER JOIN Mittel ON Lager.Mittelnr = Mittel.Code) INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
                sSQL = sSQL & " where " & sBetrieb1
                sSQL = sSQL & " GROUP BY Lager.Wirtschaftsjahr, Mittel.Bezeichnung, Einheiten.Bezeichnung, Lager.Mittelnr"
                sSQL = sSQL & " HAVING (Lager.Wirtschaftsjahr = " & nJahr & ")"
            Else
                sSQL = "SELECT sum(Lager.Anfangsmenge) as Anfangsmenge, Mittel.Bezeichnung, Einheiten.Bezeichnung AS Einheit, Lager.Mittelnr"
                sSQL = sSQL & " FROM ((Lager INNER JOIN Mittel ON Lager.Mittelnr = Mittel.Code) INNER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
                sSQL = sSQL & " where " & sBetrieb1
                sSQL = sSQL & " GROUP BY Mittel.Bezeichnung, Einheiten.Bezeichnung, Lager.Mittelnr"
            End If
        End If
        Rst1.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Rst1.EOF = False And Rst1.BOF = False Then
            Do
                ' Opening quantities are only written to the print table, in both paths.
                InsertAnfangsmengeDruck(nJahr, IstNull(Rst1.Fields.Item("Mittelnr").Value), IstNullN(Rst1.Fields.Item("Anfangsmenge").Value), IstNull(Rst1.Fields.Item("Einheit").Value), IstNull(Rst1.Fields.Item("Bezeichnung").Value), sBetrieb)
                Rst1.MoveNext()
            Loop Until Rst1.EOF = True
        End If
        Rst1.Close()

        If bstart = False Then
            If bSelect = False Then
                MsgBox("Lagerberechnung zum " & dtFilterBis.Value & " erfolgreich abgeschlossen - Lager: " & myItem.mysShowText, MsgBoxStyle.Information, "Lagerberechnung")
            Else
                MsgBox("Lagerberechnung zum " & dtFilterBis.Value & " erfolgreich abgeschlossen - Lager: Zusammenfassung für mehrere Betriebe", MsgBoxStyle.Information, "Lagerberechnung")
            End If
            'per 06.07.2011 Überschriften geändert
            fLager.Text = "Lager - " & myItem.mysShowText
        Else
            Me.Text = "Lager - Berechnung des allgemeinen Mittel/Düngerbestandes zum " & dtFilterBis.Value & " erfolgreich abgeschlossen "
        End If
        ' The Lager delete has no year or Betrieb filter, so it acts on the whole table. The
        ' report threshold drops near-zero remainders too; for example, 5 + 0 - 4.995 = 0.005 is
        ' removed.
        If komplett = False Then
            'Delete all lager where anfangsmenge = 0 & zukauf = 0 and verbrauchsmenge = 0
            'Delete all lagerdruck where anfangsmenge+zukauf-verbrauchsmenge < 0.01
            conn.Execute("delete from lager where anfangsmenge = 0 and zukauf = 0 and verbrauchsmenge = 0")
            ' Pruning uses the same sum that Endmenge gets afterwards, so the order of these
            ' statements does not change which rows remain.
            conn.Execute("delete from lagerdruck where anfangsmenge+zukauf-verbrauchsmenge < 0.01")
        End If
        'Endmenge
        conn.Execute("UPDATE Lagerdruck SET Endmenge = Lagerdruck.Anfangsmenge - Lagerdruck.Verbrauchsmenge + Lagerdruck.Zukauf")
        ' Endmenge is set just above for every remaining report row as Anfangsmenge -
        ' Verbrauchsmenge + Zukauf, e.g. 100 - 30 + 20 = 90. FindLagermittel then runs with the
        ' combo's Betrieb code.
        FindLagermittel(sBetrieb)

    End Sub
    ''' <summary>
    ''' Returns the consumption query for one Betrieb code, or for all Betriebe when scode is empty.
    ''' As a side effect it sets Lager.verbrauchsmenge to 0 for nJahr in the same scope, so
    ''' consumption totals are rebuilt from nothing on each run. Every branch assigns a query, so
    ''' the result is never empty.
    ''' </summary>
    Private Function ErmittelungLagerVerbrauchSQL(scode As String) As String
        Dim sVerbrauch As String
        sVerbrauch = ""
        If scode = "" Then
            conn.Execute("Update Lager set verbrauchsmenge = 0 where wirtschaftsjahr =" & nJahr)
            If chkAusdruckOhneWnr.Checked = False Then
                ' Without a Betrieb, the booked Menge is summed per Mittel directly, with no
                ' section join and no hl weighting, unlike the per-Betrieb branch below.
                sVerbrauch = "SELECT BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode, SUM(BuchungMittel.Menge) AS Gesamtmenge"
                sVerbrauch = sVerbrauch & " FROM (BuchungMittel INNER JOIN Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
                If sAccess = 1 Then
                    sVerbrauch = sVerbrauch & " WHERE (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and Buchungsartcode <> '1'"
                Else
                    sVerbrauch = sVerbrauch & " WHERE (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and Buchungsartcode <> '1'"
                End If
                sVerbrauch = sVerbrauch & " GROUP BY BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode"
                sVerbrauch = sVerbrauch & " HAVING (BuchungMittel.Wirtschaftsjahr = " & nJahr & ")"
            Else
                sVerbrauch = "SELECT BuchungMittel.Mittelcode, SUM(BuchungMittel.Menge) AS Gesamtmenge"
                sVerbrauch = sVerbrauch & " FROM (BuchungMittel INNER JOIN Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
                If sAccess = 1 Then
                    sVerbrauch = sVerbrauch & " WHERE (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and Buchungsartcode <> '1'"
                Else
                    sVerbrauch = sVerbrauch & " WHERE (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and Buchungsartcode <> '1'"
                End If
                sVerbrauch = sVerbrauch & " GROUP BY BuchungMittel.Mittelcode"
            End If
        Else
            ' Quotes in scode are doubled so the literal stays intact in both the reset and the
            ' HAVING filter.
            conn.Execute("Update Lager set verbrauchsmenge = 0 WHERE betriebscode ='" & Replace(scode, "'", "''") & "' and wirtschaftsjahr =" & nJahr)
            If chkAusdruckOhneWnr.Checked = False Then
                ' With a Betrieb, the section join is needed to reach
                ' Wiesenabschnitte.BetriebsCode. That column is grouped and then filtered in
                ' HAVING, keeping only the requested Betrieb's groups, together with nJahr while
                ' the checkbox is unchecked.
                sVerbrauch = "SELECT BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge,"
                sVerbrauch = sVerbrauch & " Wiesenabschnitte.BetriebsCode"
                sVerbrauch = sVerbrauch & " FROM ((Wiesenabschnitte INNER JOIN"
                sVerbrauch = sVerbrauch & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
                sVerbrauch = sVerbrauch & " (BuchungMittel INNER JOIN"
                sVerbrauch = sVerbrauch & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) ON"
                sVerbrauch = sVerbrauch & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
                If sAccess = 1 Then
                    sVerbrauch = sVerbrauch & " WHERE (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and Buchungsartcode <> '1'"
                Else
                    sVerbrauch = sVerbrauch & " WHERE (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and Buchungsartcode <> '1'"
                End If
                sVerbrauch = sVerbrauch & " GROUP BY BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode, Wiesenabschnitte.BetriebsCode"
                sVerbrauch = sVerbrauch & " HAVING (BuchungMittel.Wirtschaftsjahr = " & nJahr & ") " & " AND (Wiesenabschnitte.BetriebsCode = '" & Replace(scode, "'", "''") & "')"
            Else
                sVerbrauch = "SELECT BuchungMittel.Mittelcode, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge,"
                sVerbrauch = sVerbrauch & " Wiesenabschnitte.BetriebsCode"
                sVerbrauch = sVerbrauch & " FROM ((Wiesenabschnitte INNER JOIN"
                sVerbrauch = sVerbrauch & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
                sVerbrauch = sVerbrauch & " (BuchungMittel INNER JOIN"
                sVerbrauch = sVerbrauch & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) ON"
                sVerbrauch = sVerbrauch & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
                If sAccess = 1 Then
                    sVerbrauch = sVerbrauch & " WHERE (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and Buchungsartcode <> '1'"
                Else
                    sVerbrauch = sVerbrauch & " WHERE (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and Buchungsartcode <> '1'"
                End If
                sVerbrauch = sVerbrauch & " GROUP BY BuchungMittel.Mittelcode, Wiesenabschnitte.BetriebsCode"
                sVerbrauch = sVerbrauch & " HAVING (Wiesenabschnitte.BetriebsCode = '" & Replace(scode, "'", "''") & "')"
            End If
        End If
        ErmittelungLagerVerbrauchSQL = sVerbrauch
    End Function


End Class
