' Removes a business year's references to meadow sections that are deactivated (aktiv = 0) and not
' Gap, and rewrites the stored totals that depend on them. deaktiviertewabloeschen deletes the
' link rows from bookings, counts, measures and irrigations, and the matching bloom/harvest rows.
' It then calls CalcGesamthl, CalcMittelmenge, CalcGesamtflaeche and calcFlaecheZaehlungen to
' rebuild gesamthl, Menge and gesamtflaeche from the rows that remain. deaktivierteMittelloeschen
' separately drops BuchungMittel rows whose Mittelcode is missing from the mittel table.
' Everything runs through the module-level ADO connection conn, each step opens and closes its own
' recordset, and deletions come before the recalculation of the totals they affect, so removed
' rows are left out.
Imports C1.Win.C1FlexGrid
Imports ADODB
Imports System.Drawing.Printing

Partial Module DalnerioMod
#Region "Datenbereinigung"
    ''' <summary>
    ''' Works only on the year in nWirtschaftsJahr and only on sections with aktiv = 0 and Gap = 0.
    ''' Only the booking and irrigation deletions and the hl recalculation below wait for the Yes
    ''' answer. The Mittelmenge and area recalculations and the deletions from counts, measures and
    ''' bloom/harvest records always run.
    ''' </summary>
    Public Sub deaktiviertewabloeschen()
        ' Löschen aller deaktivierten Wiesenabschnitte in Buchung/BuchungWiesenabschnitte
        ' zunächst Anzahl der Datensätze ermitteln in Buchung
        Dim sSQL As String = ""
        Dim r As New Recordset
        Dim r1 As New Recordset
        Dim nCount As Integer = 0
        ' Holds the Yes answer so that the irrigation deletion further down, which runs after the
        ' dialog has closed, can still be skipped when the user declines.
        Dim bLoeschen As Boolean = False

        'zunächst gelöschte Buchungen löschen
        sSQL = "SELECT Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, BuchungWiesenabschnitte.WiesenabschnittCode, "
        sSQL = sSQL & " BuchungWiesenabschnitte.Flaeche, BuchungWiesenabschnitte.Herbizidflaeche, BuchungWiesenabschnitte.hl, Wiesenabschnitte.aktiv, "
        sSQL = sSQL & " Wiesenabschnitte.Gap, Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum"
        sSQL = sSQL & " FROM ((((Wiesenabschnitte INNER JOIN"
        sSQL = sSQL & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
        sSQL = sSQL & " Buchung ON BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr) INNER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' Finds one row per link between a booking of the year and a section that is both
        ' deactivated and not Gap; because Sorten is joined with INNER JOIN, sections whose
        ' SortenCode matches no Sorten row drop out of this result.
        sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = 0) AND (Wiesenabschnitte.Gap = 0) and (Buchung.Wirtschaftsjahr=" & nWirtschaftsJahr & ")"
        sSQL = sSQL & " ORDER BY Buchung.Buchungsnr"

        ' This first open only tests whether the Sorten-joined query finds anything; when it is
        ' empty, sSQL is replaced by the same query without the Sorten join, so links to sections
        ' with an unmatched SortenCode can still be found.
        r.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If r.EOF And r.BOF Then
            sSQL = "SELECT Buchung.Buchungsdatum, Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, BuchungWiesenabschnitte.WiesenabschnittCode, "
            sSQL = sSQL & " BuchungWiesenabschnitte.Flaeche, BuchungWiesenabschnitte.Herbizidflaeche, BuchungWiesenabschnitte.hl, Wiesenabschnitte.aktiv, "
            sSQL = sSQL & " Wiesenabschnitte.Gap, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum"
            sSQL = sSQL & " FROM (((Wiesenabschnitte INNER JOIN"
            sSQL = sSQL & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
            sSQL = sSQL & " Buchung ON BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND "
            sSQL = sSQL & " BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr) INNER JOIN"
            sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
            sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = 0) AND (Wiesenabschnitte.Gap = 0) and (Buchung.Wirtschaftsjahr=" & nWirtschaftsJahr & ")"
            sSQL = sSQL & " ORDER BY Buchung.Buchungsnr"
        End If

        ' The recordset is closed before the dialog; whichever sSQL was kept is reopened only
        ' after Yes, so answering No leaves every booking link in place.
        r.Close()

        If MsgBox("Sind Sie sicher, dass Sie die deaktivierten Wiesenabschnitte aus den Buchungen und Bewässerungen löschen wollen ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Deaktivierte Wiesenabschnitte aus Buchung löschen") = MsgBoxResult.Yes Then
            bLoeschen = True

            r.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not r.EOF And Not r.BOF Then

                ' zunächst Wiesenabschnitte löschen
                Do While Not r.EOF

                    ' Removes exactly one link row, keyed by booking number, year and section
                    ' code; the section code has its single quotes doubled for the SQL literal,
                    ' while booking number and year are inserted as plain numbers.
                    conn.Execute("delete from buchungwiesenabschnitte where buchungsnr =" & r.Fields("buchungsnr").Value & " AND wirtschaftsjahr = " & nWirtschaftsJahr & " and WiesenabschnittCode ='" & Replace(Convert.ToString(r.Fields("WiesenabschnittCode").Value), "'", "''") & "'")
                    ' Counts deleted link rows, not distinct bookings: a booking that linked two
                    ' deactivated sections adds 2 to the count shown in the message below.
                    nCount = nCount + 1

                    r.MoveNext()

                Loop
            End If
            r.Close()

            'Gesamthl neu berechnen
            r.Open("Select * from Buchung WHERE (BuchungsartCode  = '2' or BuchungsartCode  ='6') and Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            ' Runs after the deletions so CalcGesamthl sums only the link rows that remain, and
            ' only for bookings with BuchungsartCode '2' or '6'.
            If Not r.EOF And Not r.BOF Then
                Do While Not r.EOF
                    ' Example: a booking whose remaining links carry hl 3.5 and 2.0 gets gesamthl
                    ' 5.5; one left with no links gets 0.
                    r.Fields("gesamthl").Value = CalcGesamthl(CType(r.Fields("buchungsnr").Value, Integer), CType(r.Fields("Wirtschaftsjahr").Value, Integer))
                    r.Update()
                    r.MoveNext()
                Loop
            End If
            r.Close()

            MsgBox("Es wurden Wiesenabschnitte aus " & nCount & "  Buchungen gelöscht !", MsgBoxStyle.Information, "Löschung Wiesenabschnitte")

        End If

        ' Gesamthl immer neu berechnen falls nicht richtig
        r.Open("Select * from Buchung WHERE (gesamthl > 0) and (BuchungsartCode  <> '8' and BuchungsartCode  <> '3' and BuchungsartCode  <> '4') and Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Runs whatever the dialog answer was: for each booking of the year with gesamthl above 0
        ' and a BuchungsartCode other than '3', '4' or '8', CalcMittelmenge rewrites the Menge of
        ' its BuchungMittel rows from the stored gesamthl, which for codes '2' and '6' was just
        ' recalculated if Yes was chosen.
        If Not r.EOF And Not r.BOF Then
            Do While Not r.EOF
                CalcMittelmenge(r.Fields("gesamthl").Value, CType(r.Fields("buchungsnr").Value, Integer), CType(r.Fields("Wirtschaftsjahr").Value, Integer))
                r.Update()
                r.MoveNext()
            Loop
        End If
        r.Close()

        'gesamtfläche neu berechnen
        r.Open("Select * from Buchung WHERE (BuchungsartCode  = '2' or BuchungsartCode  = '5' or BuchungsartCode  = '6' or BuchungsartCode  = '7' or BuchungsartCode  = '8') and Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Also independent of the answer: for codes '2', '5', '6', '7' and '8' the stored
        ' gesamtflaeche becomes the sum of flaeche over the booking's current link rows, so
        ' deleted links no longer count.
        If Not r.EOF And Not r.BOF Then
            Do While Not r.EOF
                r.Fields("gesamtflaeche").Value = CalcGesamtflaeche(CType(r.Fields("buchungsnr").Value, Integer), CType(r.Fields("Wirtschaftsjahr").Value, Integer))
                r.Update()
                r.MoveNext()
            Loop
        End If
        r.Close()

        ' gelöschte Buchungen müssten auch aus Zählungen raus
        sSQL = "SELECT Zaehlungen.Code, Zaehlungen.Wirtschaftsjahr, Zaehlungen.Erstellungsdatum, Zaehlungen.Gesamtflaeche, "
        sSQL = sSQL & " ZaehlungenWiesenabschnitte.WiesenabschnittCode"
        sSQL = sSQL & " FROM ((ZaehlungenWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " Zaehlungen ON ZaehlungenWiesenabschnitte.Code = Zaehlungen.Code) INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        ' Same section rule as for bookings, applied to count links of the year; these deletions
        ' need no confirmation.
        sSQL = sSQL & " WHERE (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.aktiv = 0) AND (Wiesenabschnitte.Gap = 0)"

        r.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not r.EOF And Not r.BOF Then

            Do While Not r.EOF

                ' Removes one link row per result row, keyed by count code, year and section code,
                ' with quotes doubled in both text keys.
                conn.Execute("delete from ZaehlungenWiesenabschnitte where code ='" & Replace(Convert.ToString(r.Fields("code").Value), "'", "''") & "' AND wirtschaftsjahr = " & nWirtschaftsJahr & " and WiesenabschnittCode ='" & Replace(Convert.ToString(r.Fields("WiesenabschnittCode").Value), "'", "''") & "'")
                r.MoveNext()
            Loop

        End If

        r.Close()

        ' Gesamtflächen in Zählungen neu berechnen
        r.Open("select * from zaehlungen where wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' Every count of the year is recalculated, not only those that lost links, and only after
        ' the deletions above, so removed sections are left out of the sum.
        If Not r.EOF And Not r.BOF Then
            Do While Not r.EOF
                ' calcFlaecheZaehlungen is declared without a return type, so its Single total
                ' arrives here as Object before being stored.
                r.Fields("gesamtflaeche").Value = calcFlaecheZaehlungen(r.Fields("code").Value)
                r.Update()
                r.MoveNext()
            Loop
        End If
        r.Close()

        'gelöschte Wiesenabschnitte aus Massnahmen löschen
        sSQL = "SELECT  Wiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, Wiesenabschnitte.aktiv, Wiesenabschnitte.Gap, Massnahmen.Code, "
        sSQL = sSQL & " Massnahmen.Wirtschaftsjahr, Massnahmen.Erstellungsdatum, MassnahmenWiesenabschnitte.WiesenabschnittCode"
        sSQL = sSQL & " FROM ((MassnahmenWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON MassnahmenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " Massnahmen ON MassnahmenWiesenabschnitte.Code = Massnahmen.Code)"
        ' Measure links of deactivated, non-Gap sections are deleted without asking, like the
        ' count links.
        sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = 0) AND (Wiesenabschnitte.Gap = 0) AND (Massnahmen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

        r.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not r.EOF And Not r.BOF Then

            Do While Not r.EOF

                conn.Execute("delete from MassnahmenWiesenabschnitte where code ='" & Replace(Convert.ToString(r.Fields("code").Value), "'", "''") & "' AND wirtschaftsjahr = " & nWirtschaftsJahr & " and WiesenabschnittCode ='" & Replace(Convert.ToString(r.Fields("WiesenabschnittCode").Value), "'", "''") & "'")
                r.MoveNext()

            Loop

        End If
        r.Close()

        'gelöschte Wiesenabschnitte aus Bewässerungen löschen
        sSQL = "SELECT  Wiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, Wiesenabschnitte.aktiv, Wiesenabschnitte.Gap, bewaesserungen.Code, "
        sSQL = sSQL & " bewaesserungen.Wirtschaftsjahr, bewaesserungen.Erstellungsdatum, BewaesserungenWiesenabschnitte.WiesenabschnittCode"
        sSQL = sSQL & " FROM ((BewaesserungenWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON BewaesserungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " bewaesserungen ON BewaesserungenWiesenabschnitte.Code = bewaesserungen.Code)"
        sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = 0) AND (Wiesenabschnitte.Gap = 0) AND (bewaesserungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

        ' The query runs even after a No answer; the bLoeschen check below then skips its rows.
        r.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Only after the Yes answer above, which names the irrigations too.
        If bLoeschen And Not r.EOF And Not r.BOF Then

            Do While Not r.EOF

                conn.Execute("delete from BewaesserungenWiesenabschnitte where code ='" & Replace(Convert.ToString(r.Fields("code").Value), "'", "''") & "' AND wirtschaftsjahr = " & nWirtschaftsJahr & " and WiesenabschnittCode ='" & Replace(Convert.ToString(r.Fields("WiesenabschnittCode").Value), "'", "''") & "'")
                r.MoveNext()

            Loop

        End If
        r.Close()

        ' sowie in Blüherntebeginn
        sSQL = "SELECT  Wiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, Wiesenabschnitte.aktiv, Wiesenabschnitte.Gap, blueherntebeginn.Code, "
        sSQL = sSQL & " blueherntebeginn.Wirtschaftsjahr, blueherntebeginn.WiesenabschnittCode"
        sSQL = sSQL & " FROM (blueherntebeginn INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON blueherntebeginn.WiesenabschnittCode = Wiesenabschnitte.Code) "
        ' Here the section code sits in blueherntebeginn itself, so the delete below removes whole
        ' bloom/harvest rows rather than link rows.
        sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = 0) AND (Wiesenabschnitte.Gap = 0) AND (blueherntebeginn.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

        r.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not r.EOF And Not r.BOF Then

            Do While Not r.EOF

                conn.Execute("delete from blueherntebeginn where code ='" & Replace(Convert.ToString(r.Fields("code").Value), "'", "''") & "' AND wirtschaftsjahr = " & nWirtschaftsJahr & " and WiesenabschnittCode ='" & Replace(Convert.ToString(r.Fields("WiesenabschnittCode").Value), "'", "''") & "'")
                r.MoveNext()

            Loop

        End If
        r.Close()

        ' Shown on both answers; after No, only the booking-link deletion, the hl recalculation
        ' and the irrigation deletion were skipped.
        MsgBox("Deaktivierte Wiesenabschnitte gelöscht (Buchungen, Bewässerungen, Auszählungen, Vegetationsdaten und ökologischen Massnahmen), Gesamthl neu berechnet, Mittelmenge neu berechnet und Gesamtfläche neu berechnet !", MsgBoxStyle.Information, "Neuberechnung Wiesenabschnitte in Buchung")

    End Sub

    ''' <summary>
    ''' Removes, for the year in nWirtschaftsJahr, BuchungMittel rows whose Mittelcode matches no
    ''' code in the mittel table, and reports how many codes were dropped. It asks for no
    ''' confirmation and recalculates no totals.
    ''' </summary>
    Public Sub deaktivierteMittelloeschen()
        'Löschen von Mitteln, die gar nicht mehr angelegt sind (z.B. durch temp_..in buchungsfenster)
        Dim sSQL As String = ""
        Dim r As New Recordset
        Dim r1 As New Recordset
        Dim nCount As Integer = 0

        ' GROUP BY yields each Mittelcode of the year once, so the lookup and delete below run
        ' once per code.
        sSQL = "SELECT Mittelcode FROM BuchungMittel WHERE(Wirtschaftsjahr = " & nWirtschaftsJahr & ") GROUP BY Mittelcode"
        r.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not r.EOF And Not r.BOF Then
            Do While Not r.EOF
                ' r1 is reopened for every code and has to be closed before the next iteration
                ' opens it again.
                r1.Open("Select * from mittel where code='" & Replace(Convert.ToString(r.Fields("mittelcode").Value), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                ' EOF and BOF together mean the lookup found no row; the delete then removes every
                ' BuchungMittel row of that code for the year, across all bookings.
                If r1.EOF And r1.BOF Then
                    conn.Execute("Delete from buchungmittel where mittelcode ='" & Replace(Convert.ToString(r.Fields("mittelcode").Value), "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr)
                    ' Counts codes, not rows: one missing code used in five bookings adds 1.
                    nCount = nCount + 1
                End If
                r1.Close()
                r.MoveNext()
            Loop
        End If
        r.Close()

        MsgBox(nCount & " deaktivierte/gelöschte Mittel aus Buchungen gelöscht !", MsgBoxStyle.Information, "Gelöschte Mittel")
    End Sub

    ''' <summary>
    ''' Sums the area of the sections linked to count sCode in nWirtschaftsJahr, taking
    ''' bruttoflaeche where markflaeche is set and flaeche otherwise. The result is 0 for a count
    ''' with no matching sections.
    ''' </summary>
    Function calcFlaecheZaehlungen(ByVal sCode As String)
        ' bei Zählung Fläche ermitteln
        Dim r As Recordset
        Dim sSQL As String = ""

        r = New Recordset
        Dim gesamtflaeche As Single = 0

        sSQL = "SELECT Zaehlungen.Code, Zaehlungen.Wirtschaftsjahr, Zaehlungen.Erstellungsdatum, Zaehlungen.Gesamtflaeche, ZaehlungenWiesenabschnitte.WiesenabschnittCode, "
        sSQL = sSQL & " Wiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, Wiesenabschnitte.aktiv, Wiesenabschnitte.Gap"
        sSQL = sSQL & " FROM ((ZaehlungenWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " Zaehlungen ON ZaehlungenWiesenabschnitte.Code = Zaehlungen.Code) INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        ' Only sections whose aktiv and Gap both equal the value IstTrue(True) produces enter the
        ' sum.
        sSQL = sSQL & " WHERE (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.aktiv = " & IstTrue(True) & ") AND (Wiesenabschnitte.Gap = " & IstTrue(True) & ") AND "
        sSQL = sSQL & " (Zaehlungen.Code = '" & Replace(sCode, "'", "''") & "')"

        r.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not r.EOF And Not r.BOF Then

            Do While Not r.EOF
                ' Example: a section with markflaeche set, bruttoflaeche 1.2 and flaeche 1.0 adds
                ' 1.2; one without markflaeche and with flaeche 0.8 adds 0.8, giving 2.0.
                If r.Fields("markflaeche").Value = True Then
                    gesamtflaeche = gesamtflaeche + IstNullN(r.Fields("bruttoflaeche").Value)
                Else
                    gesamtflaeche = gesamtflaeche + IstNullN(r.Fields("flaeche").Value)
                End If
                r.MoveNext()
            Loop

        End If
        r.Close()
        Return gesamtflaeche
    End Function

    ''' <summary>
    ''' Sums hl over all section rows of booking sCode in year wnr. The result is 0
    ''' when the booking has no sections.
    ''' </summary>
    Public Function CalcGesamthl(sCode As Integer, ByVal wnr As Integer) As Single
        Dim r As New Recordset
        Dim gesamthl As Single = 0

        r.Open("SELECT hl FROM buchungwiesenabschnitte where buchungsnr =" & sCode & " and wirtschaftsjahr = " & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not r.EOF And Not r.BOF Then
            Do While Not r.EOF
                ' Each hl passes through IstNullN before adding, and no aktiv or Gap filter
                ' applies, so every link row still present counts.
                gesamthl = gesamthl + IstNullN(r.Fields("hl").Value)
                r.MoveNext()
            Loop
        End If
        r.Close()
        Return gesamthl
    End Function
    ''' <summary>
    ''' Sums flaeche over all link rows of booking sCode in year wnr, with no filter on the
    ''' section's aktiv or Gap flags, so its value depends on the link deletions having run first.
    ''' It returns 0 when the booking has no links; example: links with flaeche 0.4 and 0.6 give
    ''' 1.0.
    ''' </summary>
    Public Function CalcGesamtflaeche(sCode As Integer, ByVal wnr As Integer) As Single
        Dim r As New Recordset
        Dim gesamtflaeche As Single = 0

        r.Open("SELECT flaeche FROM buchungwiesenabschnitte where buchungsnr =" & sCode & " and wirtschaftsjahr = " & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not r.EOF And Not r.BOF Then
            Do While Not r.EOF
                gesamtflaeche = gesamtflaeche + IstNullN(r.Fields("flaeche").Value)
                r.MoveNext()
            Loop
        End If
        r.Close()
        Return gesamtflaeche
    End Function
    ''' <summary>
    ''' Sets Menge on each BuchungMittel row of booking sCode in year wnr to menge_hl times hl and
    ''' writes each row back with Update. Example: menge_hl 0.25 and hl 40 give Menge 10. A booking
    ''' without BuchungMittel rows is left untouched.
    ''' </summary>
    Public Sub CalcMittelmenge(hl As Single, sCode As Integer, wnr As Integer)
        Dim r As New Recordset
        Dim gesamtflaeche As Single = 0

        r.Open("SELECT code, mittelcode, menge_hl, menge FROM buchungmittel where buchungsnr =" & sCode & " and wirtschaftsjahr = " & wnr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not r.EOF And Not r.BOF Then
            Do While Not r.EOF
                r.Fields("code").Value = r.Fields("code").Value
                r.Fields("mittelcode").Value = r.Fields("mittelcode").Value
                ' menge_hl passes through IstNullN before the multiplication; hl is used exactly
                ' as passed in.
                r.Fields("Menge").Value = IstNullN(r.Fields("menge_hl").Value) * hl
                r.Update()
                r.MoveNext()
            Loop
        End If
        r.Close()
    End Sub
#End Region
End Module
