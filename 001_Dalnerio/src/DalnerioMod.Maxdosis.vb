' Builds the SQL text for dose-limit reports on booked product applications; a status key picks
' which query is built and the text is returned for the caller to run. Each query joins bookings
' to their products, meadow sections, meadows, farms and varieties. Most keys scale each booked
' amount to a fixed area, then either compare it with a product or active-ingredient limit in
' HAVING or return the figures so the caller can compare them. The text depends on shared module
' state: sAccess chooses between an Access and a SQL Server form for dates and numeric casts,
' nWirtschaftsJahr fixes the year, and conn runs an UPDATE that three keys execute while their
' query is being built. Filter fragments from the caller are spliced in as plain text after WHERE
' and HAVING, so they must be valid conditions in the chosen dialect.
Partial Module DalnerioMod

    ''' <summary>
    ''' The result depends on status alone; a key not matched below returns the empty string set at
    ''' the start. swabcode and smcode are bare conditions from the caller: smcode ends the WHERE
    ''' clause and swabcode ends the HAVING clause. fvon and fbis default to Nothing, which for a
    ''' Date is its minimum value, so keys with a date filter need both bounds passed. buchnr 0
    ''' means no booking-number filter. gap goes through IstTrue to be compared with Buchung.gap.
    ''' </summary>
    Public Function maxdosis_sql(status As String, Optional swabcode As String = "", Optional fvon As Date = Nothing, Optional fbis As Date = Nothing, Optional smcode As String = "", Optional buchnr As Integer = 0, Optional gap As Boolean = False) As String
        Dim rsb As ADODB.Recordset
        Dim sql As String
        rsb = New ADODB.RecordsetClass

        ' Adding "AND " here lets both fragments go straight after an existing condition, and an
        ' empty fragment stays empty and adds nothing. For example, swabcode
        ' "Wiesenabschnitte.Code = 7" becomes "AND Wiesenabschnitte.Code = 7" after the HAVING
        ' tests. Because it lands in HAVING, swabcode may only name grouped columns or aggregates.
        If swabcode <> "" Then swabcode = "AND " & swabcode
        ' smcode lands in WHERE, after the date range and before any booking-number filter. It is
        ' applied row by row before grouping, so it may test any joined column.
        If smcode <> "" Then smcode = "AND " & smcode
        ' Starting empty means an unrecognised status returns "" and no query.
        maxdosis_sql = ""
        sql = ""



        ' "pfl" totals every qualifying booking per meadow section and product over the date
        ' range. It keeps only groups whose area-scaled total exceeds Mittel.MaxDosis. Worked
        ' through: a product at Menge_hl 2, in a booking with hl 3 on a booked Flaeche of 5000,
        ' gives 2 * 3 / 5000 * 10000 = 12. Two such bookings sum to 24, which is kept if MaxDosis
        ' is 20.
        If status = "pfl" Then
            sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung AS Handelsname,"
            ' Gesamtmenge is the raw amount, Menge_hl times the booking's hl, summed without
            ' dividing by any area.
            sql = sql & " Mittel.MaxDosis, Betriebe.Firma, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge, Wiesenabschnitte.flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche,"

            ' Referenz divides each row by the booking's own Flaeche from BuchungWiesenabschnitte,
            ' not by the section's flaeche shown in the same row. A section booked with only part
            ' of its area therefore counts at the rate for that part.
            sql = sql & " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.flaeche * 10000) AS Referenz, BuchungMittel.Einheit,"
            sql = sql & " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode"

            ' Buchung is matched to BuchungMittel and to BuchungWiesenabschnitte on both
            ' Buchungsnr and Wirtschaftsjahr. A booking with several products and several sections
            ' yields every product-section pair, so each product amount is combined with each
            ' section's hl. The nested parentheses follow the form Access requires for chained
            ' joins, which SQL Server also accepts, so one FROM text serves both dialects. Every
            ' join is INNER, so a booking missing a product, section, meadow, farm or variety row
            ' drops out.
            sql = sql & " FROM ((((Mittel INNER JOIN"
            sql = sql & " ((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            sql = sql & " (Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            sql = sql & " INNER Join"
            sql = sql & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            ' sAccess = 1 selects the Access form of the same WHERE clause; only the date
            ' conversion differs. The OR on BuchungsartCode is parenthesised so that the following
            ' ANDs apply to both codes.
            If sAccess = 1 Then
                sql = sql & " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & fvon & "') AND datevalue('" & fbis & "')) " & smcode
            Else
                ' Style 104 parses dd.mm.yyyy, so fvon and fbis are written in that form. The Access
                ' branch hands datevalue their text under the current culture. BETWEEN includes both
                ' end dates.
                sql = sql & " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(fvon) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(fbis) & "', 104)) " & smcode
            End If
            ' GROUP BY must list each column of the SELECT that is not aggregated. Adding a column
            ' above without adding it here makes both engines reject the query.
            sql = sql & " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung, Mittel.MaxDosis,"
            sql = sql & " Betriebe.Firma, Wiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode"
            ' The sum is written out again because neither dialect accepts the alias Referenz
            ' inside HAVING. The test MaxDosis > 0 drops products with no limit recorded, since a
            ' zero or NULL limit fails it.
            sql = sql & " HAVING (Mittel.MaxDosis > 0) AND (SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000) > Mittel.MaxDosis) " & swabcode
            sql = sql & " ORDER BY Betriebe.firma, Wiesen.Wiesenname, Sorten.Sortenname"
            maxdosis_sql = sql
        ElseIf status = "pflproanw_new" Then
            sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung AS Handelsname,"
            ' Flaeche here is the booked area of the section, the same value Referenz divides by;
            ' "pfl" shows the section's own area instead.
            sql = sql & " Mittel.MaxDosisProAnw, Betriebe.Firma, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge, BuchungWiesenabschnitte.Flaeche,"

            sql = sql & " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000) AS Referenz, BuchungMittel.Einheit,"
            sql = sql & " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Buchung.Buchungsdatum, Buchung.Buchungsnr, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl, Mittel.Code AS Mittelcode"

            sql = sql & " FROM ((((Mittel INNER JOIN"
            sql = sql & " ((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND "
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            sql = sql & " (Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) "
            sql = sql & " INNER JOIN"
            sql = sql & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            If sAccess = 1 Then
                sql = sql & " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") AND (Buchung.Buchungsdatum BETWEEN datevalue('" & fvon & "') AND datevalue('" & fbis & "')) " & smcode
            Else
                sql = sql & " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(fvon) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(fbis) & "', 104)) " & smcode
            End If
            ' The booking-number condition joins WHERE after smcode and before GROUP BY, so it
            ' filters rows rather than groups. buchnr 0 leaves every booking in the range.
            If buchnr <> 0 Then sql = sql & " and Buchung.Buchungsnr = " & buchnr
            sql = sql & " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung, Mittel.MaxDosisProAnw, "
            sql = sql & " Betriebe.Firma, BuchungWiesenabschnitte.Flaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, "
            sql = sql & " Buchung.Buchungsdatum, Buchung.Buchungsnr, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl, Mittel.Code"
            ' With an empty swabcode the clause is only the limit test, "HAVING
            ' (Mittel.MaxDosisProAnw > 0)".
            sql = sql & " HAVING (Mittel.MaxDosisProAnw > 0) " & swabcode
            ' Ordering by farm and then booking number keeps the product rows of one booking next
            ' to each other.
            sql = sql & " ORDER BY Betriebe.Firma, Buchung.Buchungsnr, mittel.bezeichnung"
            maxdosis_sql = sql
        ElseIf status = "pflproanw_einsatzgrund" Then
            sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung AS Handelsname,"
            sql = sql & " Mittel.MaxDosisProAnw, Betriebe.Firma, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge, BuchungWiesenabschnitte.Flaeche,"

            sql = sql & " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000) AS Referenz, BuchungMittel.Einheit,"
            sql = sql & " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Buchung.Buchungsdatum, Buchung.Buchungsnr, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl, Mittel.Code AS Mittelcode"

            sql = sql & " FROM ((((Mittel INNER JOIN"
            sql = sql & " ((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND "
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            sql = sql & " (Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) "
            sql = sql & " INNER JOIN"
            sql = sql & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            If sAccess = 1 Then
                sql = sql & " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") AND (Buchung.Buchungsdatum BETWEEN datevalue('" & fvon & "') AND datevalue('" & fbis & "')) " & smcode
            Else
                sql = sql & " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(fvon) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(fbis) & "', 104)) " & smcode
            End If
            If buchnr <> 0 Then sql = sql & " and Buchung.Buchungsnr = " & buchnr
            sql = sql & " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung, Mittel.MaxDosisProAnw, "
            sql = sql & " Betriebe.Firma, BuchungWiesenabschnitte.Flaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, "
            sql = sql & " Buchung.Buchungsdatum, Buchung.Buchungsnr, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl, Mittel.Code"
            sql = sql & " HAVING (Mittel.MaxDosisProAnw > 0) " & swabcode
            sql = sql & " ORDER BY Betriebe.Firma, Buchung.Buchungsnr, mittel.bezeichnung"
            maxdosis_sql = sql
        ElseIf status = "herbizid" Then
            Call conn.Execute("UPDATE BuchungWiesenabschnitte  SET Herbizidflaeche = 1 WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (BuchungWiesenabschnitte.Herbizidflaeche IS NULL OR BuchungWiesenabschnitte.Herbizidflaeche = 0)")
            ' This query mirrors "pfl": a season total per section and product, kept above
            ' MaxDosis. It reads booking types '6' and '1' and shows the booked Flaeche instead of
            ' the section's.
            sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung AS Handelsname,"
            sql = sql & " Mittel.MaxDosis, Betriebe.Firma, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge, BuchungWiesenabschnitte.flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche,"

            sql = sql & " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000) AS Referenz, BuchungMittel.Einheit,"
            sql = sql & " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode"

            sql = sql & " FROM ((((Mittel INNER JOIN"
            sql = sql & " ((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            sql = sql & " (Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            sql = sql & " INNER Join"
            sql = sql & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            If sAccess = 1 Then
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & fvon & "') AND datevalue('" & fbis & "')) " & smcode
            Else
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(fvon) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(fbis) & "', 104)) " & smcode
            End If
            sql = sql & " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung, Mittel.MaxDosis,"
            sql = sql & " Betriebe.Firma, BuchungWiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode"
            sql = sql & " HAVING (Mittel.MaxDosis > 0) AND (SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000) > Mittel.MaxDosis) " & swabcode
            sql = sql & " ORDER BY Betriebe.firma, Wiesen.Wiesenname, Sorten.Sortenname"
            maxdosis_sql = sql
        ElseIf status = "pflproanw" Then
            sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung AS Handelsname,"
            sql = sql & " Mittel.MaxDosisProAnw, Betriebe.Firma, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge, Wiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche,"

            sql = sql & " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000) AS Referenz, BuchungMittel.Einheit,"
            sql = sql & " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Buchung.Buchungsdatum, Buchung.Buchungsnr"

            sql = sql & " FROM ((((Mittel INNER JOIN"
            sql = sql & " ((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND "
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            sql = sql & " (Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) "
            sql = sql & " INNER JOIN"
            sql = sql & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            If sAccess = 1 Then
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") AND (Buchung.Buchungsdatum BETWEEN datevalue('" & fvon & "') AND datevalue('" & fbis & "')) " & smcode
            Else
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode ='1') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(fvon) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(fbis) & "', 104)) " & smcode
            End If
            ' Combined with the per-booking grouping, a nonzero buchnr narrows the result to the
            ' sections and products of that single booking.
            If buchnr <> 0 Then sql = sql & " and Buchung.Buchungsnr = " & buchnr
            ' Unlike the "_new" key, Menge_hl, hl and Mittel.Code are not grouped. Several booking
            ' rows of the same product and unit on one section in one booking are therefore summed
            ' before the limit test.
            sql = sql & " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung, Mittel.MaxDosisProAnw, "
            sql = sql & " Betriebe.Firma, Wiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, "
            sql = sql & " Buchung.Buchungsdatum, Buchung.Buchungsnr"
            ' Both tests are needed. Without the second, a product whose MaxDosisProAnw is 0 would
            ' be reported for any positive amount.
            sql = sql & " HAVING (SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000) > Mittel.MaxDosisProAnw) AND "
            sql = sql & " (Mittel.MaxDosisProAnw > 0) " & swabcode
            sql = sql & " ORDER BY Betriebe.Firma, Buchung.Buchungsnr, mittel.bezeichnung"
            maxdosis_sql = sql
        ElseIf status = "wirkstoffmaxdosis" Then
            Call conn.Execute("UPDATE BuchungWiesenabschnitte  SET Herbizidflaeche = 1 WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (BuchungWiesenabschnitte.Herbizidflaeche IS NULL OR BuchungWiesenabschnitte.Herbizidflaeche = 0)")
            sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung AS Handelsname,"
            sql = sql & " Mittel.MaxDosis, Betriebe.Firma, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge, BuchungWiesenabschnitte.flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche,"

            sql = sql & " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000) AS Referenz, BuchungMittel.Einheit,"
            sql = sql & " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl,"
            ' wirkreferenz multiplies the area-scaled amount by the ingredient content in
            ' MittelWirkstoffe.Menge_Einheit and divides by 1000. That column is turned into a
            ' number inside the SQL: with Val in Access and a decimal(10,3) cast on SQL Server.
            ' Example: Referenz 20 and Menge_Einheit "250" give 20 * 250 / 1000 = 5. Val reads
            ' only a leading number and yields 0 for text that starts otherwise. The cast makes
            ' SQL Server raise an error on text that is not a number.
            If sAccess = 1 Then
                sql = sql & " MittelWirkstoffe.Menge_Einheit, MittelWirkstoffe.Bezeichnung, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * Val(MittelWirkstoffe.Menge_Einheit) / 1000) AS wirkreferenz,"
            Else
                sql = sql & " MittelWirkstoffe.Menge_Einheit, MittelWirkstoffe.Bezeichnung, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * cast(MittelWirkstoffe.Menge_Einheit as decimal(10,3)) / 1000) AS wirkreferenz,"
            End If
            ' wirkmaxdosis carries the ingredient's own limit from Wirkstoffe.MaxDosis, separate
            ' from the product limit Mittel.MaxDosis selected above.
            sql = sql & " Wirkstoffe.MaxDosis AS wirkmaxdosis, Buchung.Buchungsnr, MittelWirkstoffe.WirkstoffNr"
            ' Two more levels of parentheses open here than in the product-only keys, one for each
            ' extra join, to MittelWirkstoffe and to Wirkstoffe.
            sql = sql & " FROM ((((((Mittel INNER JOIN"
            sql = sql & " ((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            sql = sql & " (Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            sql = sql & " INNER Join"
            sql = sql & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            sql = sql & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
            sql = sql & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code)"
            If sAccess = 1 Then
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & fvon & "') AND datevalue('" & fbis & "')) " & smcode
            Else
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(fvon) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(fbis) & "', 104)) " & smcode
            End If
            sql = sql & " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung, Mittel.MaxDosis,"
            sql = sql & " Betriebe.Firma, BuchungWiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl,"
            sql = sql & " MittelWirkstoffe.Menge_Einheit, MittelWirkstoffe.Bezeichnung, Wirkstoffe.MaxDosis, Buchung.Buchungsnr, MittelWirkstoffe.WirkstoffNr"
            sql = sql & " HAVING (Wirkstoffe.MaxDosis > 0) " & swabcode
            ' Rows are ordered by farm, meadow and variety, so the rows of one booking sit
            ' together only when those values match.
            sql = sql & " ORDER BY Betriebe.firma, Wiesen.Wiesenname, Sorten.Sortenname"
            maxdosis_sql = sql

        ElseIf status = "wirkstoffeinsatzsum" Then
            sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung AS Handelsname,"
            sql = sql & " Betriebe.Firma, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge, BuchungWiesenabschnitte.flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche,"
            sql = sql & " BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl,"
            sql = sql & " MittelWirkstoffe.Menge_Einheit, MittelWirkstoffe.Bezeichnung, Wirkstoffe.MaxDosisProAnw AS wirkmaxdosis,"
            sql = sql & " Buchung.Buchungsnr, Buchung.Buchungsdatum, Wirkstoffe.Code AS wirkstoffcode, Mittel.MittelCodeVB"
            sql = sql & " FROM ((((((Mittel INNER JOIN"
            sql = sql & " ((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            sql = sql & " (Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            sql = sql & " INNER Join"
            sql = sql & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            sql = sql & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
            sql = sql & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code)"
            ' With no date condition, nothing here differs between dialects, so one WHERE serves
            ' both. smcode follows the closing parenthesis directly, and its "AND " prefix keeps
            ' the text valid.
            sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ")" & smcode
            If buchnr <> 0 Then sql = sql & " and Buchung.Buchungsnr = " & buchnr
            sql = sql & " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung,"
            sql = sql & " Betriebe.Firma, BuchungWiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl,"
            sql = sql & " MittelWirkstoffe.Menge_Einheit, MittelWirkstoffe.Bezeichnung, Wirkstoffe.MaxDosisProAnw, Buchung.Buchungsnr, Buchung.Buchungsdatum, Wirkstoffe.Code,  Mittel.MittelCodeVB"
            sql = sql & " ORDER BY Betriebe.firma, Wiesen.Wiesenname, Sorten.Sortenname"
            maxdosis_sql = sql

        ElseIf status = "wirkstoffgruppeeinsatzsum" Then
            sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung AS Handelsname,"
            sql = sql & " Betriebe.Firma, SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge, BuchungWiesenabschnitte.flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche,"
            sql = sql & " BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl,"
            sql = sql & " MittelWirkstoffe.Menge_Einheit, MittelWirkstoffe.Bezeichnung, Wirkstoffe.MaxDosisProAnw AS wirkmaxdosis,"
            sql = sql & " Buchung.Buchungsnr, Buchung.Buchungsdatum, Wirkstoffe.Code AS wirkstoffcode, Wirkstoffgruppe.Bezeichnung AS Wirkstoffgruppe, Wirkstoffe.WirkstoffgruppeCode, Wirkstoffgruppe.Einsatzbeschr"
            sql = sql & " FROM (((((((Mittel INNER JOIN"
            sql = sql & " ((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            sql = sql & " (Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            sql = sql & " INNER Join"
            sql = sql & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            sql = sql & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
            sql = sql & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code)  INNER JOIN"
            sql = sql & " Wirkstoffgruppe ON Wirkstoffe.WirkstoffgruppeCode = Wirkstoffgruppe.Code)"
            ' This key takes the dialect choice back up because its date range needs the
            ' engine-specific conversion used by the other dated keys.
            If sAccess = 1 Then
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & fvon & "') AND datevalue('" & fbis & "')) " & smcode
            Else
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(fvon) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(fbis) & "', 104)) " & smcode
            End If
            If buchnr <> 0 Then sql = sql & " and Buchung.Buchungsnr = " & buchnr
            sql = sql & " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung,"
            sql = sql & " Betriebe.Firma, BuchungWiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl,"
            sql = sql & " MittelWirkstoffe.Menge_Einheit, MittelWirkstoffe.Bezeichnung, Wirkstoffe.MaxDosisProAnw, Buchung.Buchungsnr, Buchung.Buchungsdatum, Wirkstoffe.Code, Wirkstoffgruppe.Bezeichnung, Wirkstoffe.WirkstoffgruppeCode, "
            sql = sql & " Wirkstoffgruppe.Einsatzbeschr"
            sql = sql & " ORDER BY Betriebe.firma, Wiesen.Wiesenname, Sorten.Sortenname"
            maxdosis_sql = sql

        ElseIf status = "mittelmaxdosisbruehe" Then
            Call conn.Execute("UPDATE BuchungWiesenabschnitte  SET Herbizidflaeche = 1 WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (BuchungWiesenabschnitte.Herbizidflaeche IS NULL OR BuchungWiesenabschnitte.Herbizidflaeche = 0)")
            sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung AS Handelsname, Betriebe.Firma, "
            sql = sql & " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl) AS Gesamtmenge, BuchungWiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, "
            sql = sql & " Wiesenabschnitte.Markflaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMittel.Menge_hl, "
            ' Here Referenz is only an alias of Menge_hl, which is also selected under its own
            ' name. Callers reading Referenz get Menge_hl unchanged, not the area-scaled sum the
            ' other keys return.
            sql = sql & " BuchungWiesenabschnitte.hl, Mittel.MaxDosisProAnwBruehe AS maxdosisbruehe, BuchungMittel.Menge_hl AS Referenz,"
            sql = sql & " Buchung.Buchungsnr, Buchung.Buchungsdatum, Buchung.Konzentration"
            sql = sql & " FROM ((((Mittel INNER JOIN"
            sql = sql & " ((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND "
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            sql = sql & " (Wiesenabschnitte INNER JOIN"
            ' The join to Betriebe starts on the same line as Wiesen here, but the nesting matches
            ' the other product-only keys.
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            sql = sql & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            If sAccess = 1 Then
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & fvon & "') AND datevalue('" & fbis & "')) " & smcode
            Else
                sql = sql & " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & IstTrue(gap) & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(fvon) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(fbis) & "', 104)) " & smcode
            End If
            If buchnr <> 0 Then sql = sql & " and Buchung.Buchungsnr = " & buchnr
            sql = sql & " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Mittel.Bezeichnung, Betriebe.Firma,"
            sql = sql & " BuchungWiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche, BuchungMittel.Einheit, Wiesenabschnitte.WiesenCode,"

            sql = sql & " Wiesenabschnitte.SortenCode, BuchungMittel.Menge_hl, BuchungWiesenabschnitte.hl, Mittel.MaxDosisProAnwBruehe, Buchung.Buchungsnr, Buchung.Buchungsdatum, Buchung.Konzentration"
            ' Because the only HAVING test is the positive limit, swabcode is the one place a
            ' caller can narrow the grouped rows further.
            sql = sql & " HAVING (Mittel.MaxDosisProAnwBruehe > 0) " & swabcode
            sql = sql & " ORDER BY Betriebe.Firma, Wiesen.Wiesenname, Sorten.Sortenname"
            maxdosis_sql = sql

        Else
        End If
    End Function

End Module
