' Builds the SELECT statements behind the form's print output. GetSqlString picks one of seven
' query shapes depending on which radio button is checked. GetSQLStrErntebeginn builds a separate
' list of earliest harvest days derived from waiting periods. Most filters come from form state
' rather than parameters: sAccess chooses between the Access and the server SQL dialect,
' nWirtschaftsJahr fixes the year, and GetSqlString also reads bneuanlage, the two date pickers
' and cboBetrieb. Callers pass field and variety conditions as ready SQL fragments in sCode and
' sScode, which are pasted into the text unchanged, and bsort switches between a date-first and a
' field-first order.
Imports System.Windows
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the statement for the first checked radio button, tested in the order below, or an
    ''' empty string when none of the seven is checked. In the four booking branches the year, the
    ''' date range, sCode and sScode go into HAVING after a GROUP BY, so any column they name must
    ''' also appear in that branch's GROUP BY list. In the count and measure branches they go into
    ''' WHERE instead. The Ernte- und Bluehbeginn branch ignores sCode, sScode, bsort and the picker
    ''' dates.
    ''' </summary>
    Private Function GetSqlString(sCode As String, sScode As String, bsort As Boolean) As String
        Dim SQL As String = ""

        Dim sVergleich As String = ""
        Dim selectCodes As String = ""
        ' bneuanlage chooses which sections count. When False, only sections whose Pflanzdatum is
        ' below the current clock year qualify; when True, only those equal to it. With clock year
        ' Y the text becomes "Pflanzdatum < Y" or "Pflanzdatum = Y". sVergleich is used only by
        ' the four booking branches. selectCodes is appended only to their GROUP BY lists, never
        ' to a select list.
        If bneuanlage = False Then
            sVergleich = "< " & System.DateTime.Now.Year
            selectCodes = ""
        Else
            sVergleich = "= " & System.DateTime.Now.Year
            selectCodes = ", Wiesenabschnitte.Code"
        End If
        ' These form fields are overwritten on every call, even for branches that never use them.
        ' The Access branches read them back below, while the server branches use the text
        ' produced by IstFormatDate.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value
        Dim sStartSql As String = IstFormatDate(dtFilterVon.Value)
        Dim sEndSql As String = IstFormatDate(dtFilterBis.Value)
        ' One row per booking, product and section, carrying product data from Mittel, field and
        ' farm data, and the section's bloom and harvest days.
        If radPfl.Checked = True Then 'Pflanzenschutz

            SQL = "SELECT Buchung.Wirtschaftsjahr, Buchung.Buchungsnr, Buchung.maschine, Buchung.person, Buchung.ausbringung, Buchung.Witterung, Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesen.Wiesenname, Buchung.Buchungsdatum, Sorten.Sortenname,"
            SQL = SQL & " BuchungMittel.Mittelcode, BuchungMittel.Menge_hl, BuchungMittel.Einheit, Buchung.Konzentration,"
            SQL = SQL & " BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.hl,"
            SQL = SQL & " Wiesenabschnitte.BetriebsCode, wiesenabschnitte.Verbandcode, Mittel.Karenzbesch, Mittel.Bezeichnung AS Handelsname, Mittel.Wiedereintritt, Buchung.Spritzvermerk, Buchung.Ausbringungcode, Mittel.Karenzzeit,"
            ' Access gets first(Wiesen.Parzellen) and leaves Parzellen out of its GROUP BY list,
            ' while the server text groups by wiesen.Parzellen instead. A change to this column
            ' must be mirrored in the matching GROUP BY lines further down.
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " Betriebe.Firma, Wiesen.Grundstuecksnr, Wiesen.Gesamtflaeche, first(Wiesen.Parzellen) as Parzellen, BuchungWiesenabschnitte.Flaeche,"
            Else
                SQL = SQL & " Betriebe.Firma, Wiesen.Grundstuecksnr, Wiesen.Gesamtflaeche, Wiesen.Parzellen, BuchungWiesenabschnitte.Flaeche,"
            End If
            SQL = SQL & " Wiesen.KG as Katastergemeinde, Wiesenabschnitte.Meereshoehe AS Meter, Betriebe.OG, Betriebe.MitgliedNr, Betriebe.Betriebsleiter_vorname,"
            SQL = SQL & " Betriebe.Betriebsleiter_nachname, Betriebe.Vorname AS BesitzerVorname, Betriebe.Nachname AS BesitzerNachname, BuchungMittel.EinsatzgrundCode as Einsatzgrund,"
            SQL = SQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, BuchungWiesenabschnitte.Verbandcode as BuchWabVerbandcode"
            ' Each additional join is wrapped in parentheses because Access requires bracketed
            ' multi-table joins; the server accepts the same form, so one text serves both
            ' dialects. Buchung, BuchungMittel and BuchungWiesenabschnitte are matched on
            ' Buchungsnr together with Wirtschaftsjahr, so a booking number is treated as unique
            ' only within its year.
            SQL = SQL & " FROM (((((Mittel INNER JOIN ((Buchung INNER JOIN"
            SQL = SQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            SQL = SQL & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            SQL = SQL & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            SQL = SQL & " (Wiesenabschnitte INNER JOIN"
            SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            SQL = SQL & " INNER JOIN Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
            SQL = SQL & " INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            ' The outer join keeps bookings for sections that have no BluehErnteBeginn row in the
            ' same year; for them Bluehbeginn, Erntebeginn and Bluehende come back null.
            SQL = SQL & " LEFT OUTER JOIN BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
            SQL = SQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
            ' These conditions are applied before grouping, and only Buchungsartcode '2' and '7'
            ' reach this report.
            SQL = SQL & " WHERE (Wiesenabschnitte.Pflanzdatum " & sVergleich & ") and (Buchung.Buchungsartcode = '2' or Buchung.Buchungsartcode = '7')"
            ' Each selected column is listed here, except Parzellen on Access, which that dialect
            ' takes through first(). The grouping therefore acts like DISTINCT: join rows that
            ' agree in all these columns collapse into one. Adding a column to the select list
            ' without also adding it here makes the database reject the statement.
            SQL = SQL & " GROUP BY Buchung.Wirtschaftsjahr, Buchung.maschine, Buchung.person, Buchung.ausbringung, Buchung.Witterung, Wiesen.Wiesenname, Buchung.Buchungsdatum, Sorten.Sortenname, BuchungMittel.Mittelcode, BuchungMittel.Menge_hl, BuchungMittel.Einheit,"
            SQL = SQL & " Buchung.Konzentration, BuchungMittel.EinsatzgrundCode, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.hl,"
            SQL = SQL & " Wiesenabschnitte.BetriebsCode, wiesenabschnitte.Verbandcode, Mittel.Karenzbesch, Mittel.Bezeichnung, Mittel.Wiedereintritt, Buchung.Spritzvermerk, Buchung.Ausbringungcode, Mittel.Karenzzeit, Betriebe.Firma,"
            SQL = SQL & " Wiesen.Grundstuecksnr, Wiesen.Gesamtflaeche, BuchungWiesenabschnitte.Flaeche, Wiesen.KG,"
            SQL = SQL & " Wiesenabschnitte.Meereshoehe, Betriebe.OG, Betriebe.MitgliedNr, Betriebe.Betriebsleiter_vorname, Betriebe.Betriebsleiter_nachname, Betriebe.Vorname,"
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " Betriebe.Nachname, Buchung.Wirtschaftsjahr, Wiesenabschnitte.WiesenCode, BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Wiesenabschnitte.SortenCode, Buchung.Buchungsnr, BuchungWiesenabschnitte.Verbandcode" & selectCodes
            Else
                SQL = SQL & " Betriebe.Nachname, Buchung.Wirtschaftsjahr, Wiesenabschnitte.WiesenCode, BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Wiesenabschnitte.SortenCode, Buchung.Buchungsnr, wiesen.Parzellen, BuchungWiesenabschnitte.Verbandcode" & selectCodes
            End If
            If sAccess = 1 Then 'Datenbank Access
                ' Year, date range and caller conditions are tested after grouping. sCode must be
                ' a complete condition on grouped columns, and sScode is appended directly after
                ' it without a separator. BETWEEN includes both the start and the end value.
                SQL = SQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) AND " & sCode & sScode
            Else
                ' CONVERT style 104 reads the text as dd.mm.yyyy, so the dates are written in that
                ' form by IstFormatDate. The Access branch passes the dates as text to
                ' datevalue instead.
                SQL = SQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & sStartSql & "', 104) AND CONVERT(DATETIME,'" & sEndSql & "', 104)) AND " & sCode & sScode
            End If

            ' With bsort False, bookings come in date and booking-number order. With True, output
            ' is ordered by field name, field code and variety, with dates ascending inside each.
            If Not bsort Then
                SQL = SQL & " ORDER BY buchung.buchungsdatum, buchung.buchungsnr, Wiesen.Wiesenname, wiesenabschnitte.wiesencode, Sorten.Sortenname"
            Else
                SQL = SQL & " ORDER BY Wiesen.Wiesenname, wiesenabschnitte.wiesencode, Sorten.Sortenname, buchung.buchungsdatum, buchung.buchungsnr"
            End If
        ElseIf radHerbizid.Checked = True Then  'Herbizid

            ' Same shape as the Pflanzenschutz query, plus BuchungMittel.Menge_ha and
            ' Wiesenabschnitte.Herbizidflaeche. The joins, HAVING and ORDER BY texts repeat those
            ' of the other booking branches, so a change to one of them usually needs the same
            ' change in each.
            SQL = "SELECT Buchung.Wirtschaftsjahr, Buchung.maschine, Buchung.Buchungsnr, Buchung.person, Buchung.ausbringung, Buchung.Witterung, Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesen.Wiesenname, Buchung.Buchungsdatum, Sorten.Sortenname,"
            SQL = SQL & " BuchungMittel.Mittelcode, BuchungMittel.Menge_hl, BuchungMittel.Menge_ha, BuchungMittel.Einheit, Buchung.Konzentration,"
            SQL = SQL & " BuchungMittel.EinsatzgrundCode as Einsatzgrund, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.hl,"
            SQL = SQL & " Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.Verbandcode, Mittel.Karenzbesch,  Mittel.Bezeichnung AS Handelsname, Mittel.Wiedereintritt, Buchung.Spritzvermerk, Buchung.Ausbringungcode, Mittel.Karenzzeit,"
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " Betriebe.Firma, Wiesen.Grundstuecksnr, Wiesen.Gesamtflaeche, first(Wiesen.Parzellen) as Parzellen, BuchungWiesenabschnitte.Flaeche,"
            Else
                SQL = SQL & " Betriebe.Firma, Wiesen.Grundstuecksnr, Wiesen.Gesamtflaeche, Wiesen.Parzellen, BuchungWiesenabschnitte.Flaeche,"
            End If
            SQL = SQL & " Wiesen.KG as Katastergemeinde, Wiesenabschnitte.Meereshoehe AS Meter, Wiesenabschnitte.Herbizidflaeche, Betriebe.OG, Betriebe.MitgliedNr, Betriebe.Betriebsleiter_vorname,"
            SQL = SQL & " Betriebe.Betriebsleiter_nachname, Betriebe.Vorname AS BesitzerVorname, Betriebe.Nachname AS BesitzerNachname,"
            SQL = SQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, BuchungWiesenabschnitte.Verbandcode as BuchWabVerbandcode"
            SQL = SQL & " FROM (((((Mittel INNER JOIN ((Buchung INNER JOIN"
            SQL = SQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            SQL = SQL & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            SQL = SQL & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            SQL = SQL & " (Wiesenabschnitte INNER JOIN"
            SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            SQL = SQL & " INNER JOIN Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
            SQL = SQL & " INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            SQL = SQL & " LEFT OUTER JOIN BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
            SQL = SQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
            ' Only Buchungsartcode '6' is kept here.
            SQL = SQL & " WHERE (Wiesenabschnitte.Pflanzdatum " & sVergleich & ") and (Buchung.Buchungsartcode = '6')"


            ' Menge_ha and Herbizidflaeche appear here because this branch selects them; removing
            ' either from one list but not the other breaks the statement.
            SQL = SQL & " GROUP BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr, Buchung.maschine, Buchung.person, Buchung.ausbringung, Buchung.Witterung, Wiesen.Wiesenname, Buchung.Buchungsdatum, Sorten.Sortenname, BuchungMittel.Mittelcode, BuchungMittel.Menge_hl, BuchungMittel.Einheit,"
            SQL = SQL & " Buchung.Konzentration, BuchungMittel.EinsatzgrundCode, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.hl,"
            SQL = SQL & " Wiesenabschnitte.BetriebsCode, wiesenabschnitte.verbandcode, Mittel.Karenzbesch, Wiesenabschnitte.Herbizidflaeche, BuchungMittel.Menge_ha, Mittel.Bezeichnung, Mittel.Wiedereintritt, Buchung.Spritzvermerk, Buchung.Ausbringungcode, Mittel.Karenzzeit, Betriebe.Firma,"
            SQL = SQL & " Wiesen.Grundstuecksnr, Wiesen.Gesamtflaeche, BuchungWiesenabschnitte.Flaeche, Wiesen.KG,"
            SQL = SQL & " Wiesenabschnitte.Meereshoehe, Betriebe.OG, Betriebe.MitgliedNr, Betriebe.Betriebsleiter_vorname, Betriebe.Betriebsleiter_nachname, Betriebe.Vorname,"
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " Betriebe.Nachname, Buchung.Wirtschaftsjahr, Wiesenabschnitte.WiesenCode, BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Wiesenabschnitte.SortenCode, BuchungWiesenabschnitte.Verbandcode" & selectCodes
            Else
                SQL = SQL & " Betriebe.Nachname, Buchung.Wirtschaftsjahr, Wiesenabschnitte.WiesenCode, BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Wiesenabschnitte.SortenCode, wiesen.Parzellen, BuchungWiesenabschnitte.Verbandcode" & selectCodes
            End If

            If sAccess = 1 Then 'Datenbank Access
                ' As in the other booking branches, the Access text hands the Date fields to
                ' datevalue as concatenated text, while the server text uses the dd.mm.yyyy
                ' strings.
                SQL = SQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) AND " & sCode & sScode
            Else
                SQL = SQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & sStartSql & "', 104) AND CONVERT(DATETIME,'" & sEndSql & "', 104)) AND " & sCode & sScode
            End If

            If Not bsort Then
                SQL = SQL & " ORDER BY buchung.buchungsdatum, buchung.buchungsnr, Wiesen.Wiesenname, wiesenabschnitte.wiesencode, Sorten.Sortenname"
            Else
                SQL = SQL & " ORDER BY Wiesen.Wiesenname, wiesenabschnitte.wiesencode, Sorten.Sortenname, buchung.buchungsdatum, buchung.buchungsnr"
            End If
        ElseIf radDuenger.Checked = True Then   'Dünger

            ' The Dünger query selects BuchungMittel.Menge_ha and Inhaltsstoffe. It leaves out
            ' Menge_hl, BuchungWiesenabschnitte.hl, Konzentration, Karenzbesch and Wiedereintritt,
            ' but still returns Karenzzeit.
            SQL = "SELECT Buchung.Wirtschaftsjahr, Buchung.maschine, Buchung.Buchungsnr, Buchung.person, Buchung.ausbringung, Buchung.Witterung, Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesen.Wiesenname, Buchung.Buchungsdatum, Sorten.Sortenname,"
            SQL = SQL & " BuchungMittel.Mittelcode, BuchungMittel.Menge_ha, BuchungMittel.Einheit, "
            SQL = SQL & " BuchungMittel.EinsatzgrundCode as Einsatzgrund, Buchungmittel.Inhaltsstoffe, BuchungWiesenabschnitte.WiesenabschnittCode, "
            SQL = SQL & " Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.Verbandcode, Mittel.Bezeichnung AS Handelsname, Buchung.Spritzvermerk, Buchung.Ausbringungcode, Mittel.Karenzzeit,"
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " Betriebe.Firma, Wiesen.Grundstuecksnr, Wiesen.Gesamtflaeche, first(Wiesen.Parzellen) as Parzellen, BuchungWiesenabschnitte.Flaeche,"
            Else
                SQL = SQL & " Betriebe.Firma, Wiesen.Grundstuecksnr, Wiesen.Gesamtflaeche, Wiesen.Parzellen, BuchungWiesenabschnitte.Flaeche,"
            End If
            SQL = SQL & " Wiesen.KG as Katastergemeinde, Wiesenabschnitte.Meereshoehe AS Meter, Betriebe.OG, Betriebe.MitgliedNr, Betriebe.Betriebsleiter_vorname,"
            SQL = SQL & " Betriebe.Betriebsleiter_nachname, Betriebe.Vorname AS BesitzerVorname, Betriebe.Nachname AS BesitzerNachname,"
            SQL = SQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, BuchungWiesenabschnitte.Verbandcode as BuchWabVerbandcode"
            SQL = SQL & " FROM (((((Mittel INNER JOIN ((Buchung INNER JOIN"
            SQL = SQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            SQL = SQL & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            SQL = SQL & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            SQL = SQL & " (Wiesenabschnitte INNER JOIN"
            SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            SQL = SQL & " INNER JOIN Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
            SQL = SQL & " INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            SQL = SQL & " LEFT OUTER JOIN BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
            SQL = SQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
            ' Only Buchungsartcode '5' is kept here.
            SQL = SQL & " WHERE (Wiesenabschnitte.Pflanzdatum " & sVergleich & ") and (Buchung.Buchungsartcode = '5')"

            ' Mirrors this branch's select list, including Inhaltsstoffe and Menge_ha. The
            ' position of wiesenabschnitte.verbandcode in the list does not change the grouping.
            SQL = SQL & " GROUP BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr, Buchung.maschine, Buchung.person, Buchung.ausbringung, Buchung.Witterung, Wiesen.Wiesenname, Buchung.Buchungsdatum, Sorten.Sortenname, BuchungMittel.Mittelcode, BuchungMittel.Menge_ha, BuchungMittel.Einheit,"
            SQL = SQL & " BuchungMittel.EinsatzgrundCode, Buchungmittel.Inhaltsstoffe, BuchungWiesenabschnitte.WiesenabschnittCode,"
            SQL = SQL & " Wiesenabschnitte.BetriebsCode, Mittel.Bezeichnung, Buchung.Spritzvermerk, Buchung.Ausbringungcode, Mittel.Karenzzeit, Betriebe.Firma,"
            SQL = SQL & " Wiesen.Grundstuecksnr, wiesenabschnitte.verbandcode, Wiesen.Gesamtflaeche, BuchungWiesenabschnitte.Flaeche, Wiesen.KG,"
            SQL = SQL & " Wiesenabschnitte.Meereshoehe, Betriebe.OG, Betriebe.MitgliedNr, Betriebe.Betriebsleiter_vorname, Betriebe.Betriebsleiter_nachname, Betriebe.Vorname,"

            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " Betriebe.Nachname, Buchung.Wirtschaftsjahr, Wiesenabschnitte.WiesenCode, BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Wiesenabschnitte.SortenCode, BuchungWiesenabschnitte.Verbandcode" & selectCodes
            Else
                SQL = SQL & " Betriebe.Nachname, Buchung.Wirtschaftsjahr, Wiesenabschnitte.WiesenCode, BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Wiesenabschnitte.SortenCode, wiesen.Parzellen, BuchungWiesenabschnitte.Verbandcode" & selectCodes
            End If

            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) AND " & sCode & sScode
            Else
                SQL = SQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & sStartSql & "', 104) AND CONVERT(DATETIME,'" & sEndSql & "', 104)) AND " & sCode & sScode
            End If

            If Not bsort Then
                SQL = SQL & " ORDER BY buchung.buchungsdatum, buchung.buchungsnr, Wiesen.Wiesenname, wiesenabschnitte.wiesencode, Sorten.Sortenname"
            Else
                SQL = SQL & " ORDER BY Wiesen.Wiesenname, wiesenabschnitte.wiesencode, Sorten.Sortenname, buchung.buchungsdatum, buchung.buchungsnr"
            End If
        ElseIf radKrankheiten.Checked = True Then  'Befallskontrolle

            ' Befallskontrolle reads counts instead of bookings: one row per count point and
            ' section. The dwl tables turn the stored codes into their Bezeichnung texts. There is
            ' no grouping, so every matching point row is returned.
            SQL = "SELECT Zaehlungen.Code, zaehlungen.gesamtflaeche, Zaehlungen.Wirtschaftsjahr, ZaehlungenPunkte.datum, dwlAuszaehlungsart.Bezeichnung AS zaehlungsart,"
            SQL = SQL & " Zaehlungen.Anwendername, Zaehlungen.Kommentar, ZaehlungenWiesenabschnitte.WiesenabschnittCode, ZaehlungenPunkte.Zaehlergebnis,"
            SQL = SQL & " dwlZaehlungseinheit.Bezeichnung AS Zaehleinheit, dwlZaehlmethode.Bezeichnung AS Zaehlmethode,"
            SQL = SQL & " dwlZaehlergebnisart.Bezeichnung AS Zaehlergebnisart, dwlEinsatzgrund.Bezeichnung AS Zaehlgrund, ZaehlungenPunkte.Stunden,"
            ' HAStunden spreads a point's Stunden over the section's share of the count's total
            ' area and scales the result by 10000; algebraically it equals Stunden /
            ' Zaehlungen.Gesamtflaeche * 10000. For example, Stunden 3, Gesamtflaeche 15000 and
            ' Flaeche 5000 give 3 * (1 / 3) / 5000 * 10000 = 2. A zero Gesamtflaeche or Flaeche
            ' puts a division by zero into the expression.
            SQL = SQL & " Wiesenabschnitte.Flaeche, Wiesenabschnitte.Bruttoflaeche, wiesenabschnitte.markflaeche, wiesenabschnitte.wiesencode, Sorten.Sortenname, Wiesen.Wiesenname, ZaehlungenPunkte.Stunden * (1 / (Zaehlungen.Gesamtflaeche / Wiesenabschnitte.Flaeche)) / Wiesenabschnitte.Flaeche * 10000 as HAStunden"
            ' All joins are inner. A point whose unit, method, result type or reason code has no
            ' row in its lookup table drops out of the report, as does a count whose method or
            ' type code has none, or a section without a Sorten or Wiesen row.
            SQL = SQL & " FROM ((((((((((Zaehlungen INNER JOIN"
            SQL = SQL & " ZaehlungenPunkte ON Zaehlungen.Code = ZaehlungenPunkte.Code AND Zaehlungen.Wirtschaftsjahr = ZaehlungenPunkte.Wirtschaftsjahr) INNER JOIN"
            SQL = SQL & " ZaehlungenWiesenabschnitte ON Zaehlungen.Code = ZaehlungenWiesenabschnitte.Code AND "
            SQL = SQL & " Zaehlungen.Wirtschaftsjahr = ZaehlungenWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            SQL = SQL & " dwlZaehlungseinheit ON ZaehlungenPunkte.Zaehleinheit = dwlZaehlungseinheit.Code) INNER JOIN"
            SQL = SQL & " dwlZaehlmethode ON Zaehlungen.ZaehlMethode = dwlZaehlmethode.Code) INNER JOIN"
            SQL = SQL & " dwlZaehlergebnisart ON ZaehlungenPunkte.Zaehlergebnisart = dwlZaehlergebnisart.Code) INNER JOIN"
            SQL = SQL & " dwlEinsatzgrund ON ZaehlungenPunkte.Zaehlgrund = dwlEinsatzgrund.Code) INNER JOIN"
            SQL = SQL & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            SQL = SQL & " dwlAuszaehlungsart ON Zaehlungen.ZaehlungsArt = dwlAuszaehlungsart.Code) INNER JOIN"
            SQL = SQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
            ' With no GROUP BY, the year, the date range on ZaehlungenPunkte.datum and the caller
            ' conditions sit in WHERE, so sCode and sScode may name any column of the joined
            ' tables.
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " WHERE (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Zaehlungenpunkte.datum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) AND " & sCode & sScode
            Else
                SQL = SQL & " WHERE (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Zaehlungenpunkte.datum BETWEEN CONVERT(DATETIME,'" & sStartSql & "', 104) AND CONVERT(DATETIME,'" & sEndSql & "', 104)) AND " & sCode & sScode
            End If
            ' Within one field, variety and day, zaehlungenpunkte.zeile keeps the points in row
            ' order.
            SQL = SQL & " order by wiesen.wiesenname, wiesenabschnitte.wiesencode, sorten.sortenname, zaehlungenpunkte.datum, zaehlungenpunkte.zeile"
        ElseIf radOeko.Checked = True Then  'Massnahmen

            ' One row per measure point and section, with the measure text taken from
            ' Massnahmetyp. This branch filters on the measure's Erstellungsdatum and has no
            ' Pflanzdatum or type condition.
            SQL = "SELECT Wiesenabschnitte.Flaeche, massnahmen.kommentar, Sorten.Sortenname, wiesenabschnitte.wiesencode, Wiesen.Wiesenname, MassnahmenPunkte.Zeile, Massnahmetyp.Bezeichnung AS Massnahme,"
            SQL = SQL & " Massnahmen.Anwender, Massnahmen.Erstellungsdatum, Massnahmen.Wirtschaftsjahr,  Wiesenabschnitte.VerbandCode"
            ' MassnahmenPunkte and MassnahmenWiesenabschnitte are matched to Massnahmen on both
            ' Code and Wirtschaftsjahr, so a measure with several points and several sections
            ' yields one row for each pairing.
            SQL = SQL & " FROM (((Massnahmen INNER JOIN"
            SQL = SQL & " MassnahmenPunkte ON Massnahmen.Code = MassnahmenPunkte.Code AND Massnahmen.Wirtschaftsjahr = MassnahmenPunkte.Wirtschaftsjahr)"
            SQL = SQL & " INNER Join (((Sorten INNER JOIN"
            SQL = SQL & " Wiesenabschnitte ON Sorten.Code = Wiesenabschnitte.SortenCode) INNER JOIN"
            SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQL = SQL & " MassnahmenWiesenabschnitte ON Wiesenabschnitte.Code = MassnahmenWiesenabschnitte.WiesenabschnittCode) ON"
            SQL = SQL & " Massnahmen.Code = MassnahmenWiesenabschnitte.Code AND Massnahmen.Wirtschaftsjahr = MassnahmenWiesenabschnitte.Wirtschaftsjahr)"
            SQL = SQL & " INNER Join Massnahmetyp ON MassnahmenPunkte.Massnahme = Massnahmetyp.Code)"
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " WHERE (Massnahmen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Massnahmen.Erstellungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) AND " & sCode & sScode
            Else
                SQL = SQL & " WHERE (Massnahmen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Massnahmen.Erstellungsdatum BETWEEN CONVERT(DATETIME,'" & sStartSql & "', 104) AND CONVERT(DATETIME,'" & sEndSql & "', 104)) AND " & sCode & sScode
            End If
            ' Orders by field, variety and creation date, with MassnahmenPunkte.zeile keeping each
            ' measure's points in row order.
            SQL = SQL & " order by wiesen.wiesenname, wiesenabschnitte.wiesencode, sorten.sortenname, Massnahmen.erstellungsdatum, MassnahmenPunkte.zeile"
        ElseIf radErnteBluehbeginn.Checked = True Then  'Ernte- und Bluehbeginn
            ' This branch takes its farm filter from cboBetrieb instead of sCode. An entry past
            ' index 0 supplies its mysData, with single quotes doubled so the value stays one SQL
            ' string literal. Index 0, or no selection at index -1, gives '%', which under LIKE
            ' matches any non-null BetriebsCode.
            Dim sbtbkz As String = ""
            Dim betrieb As mytxtItem
            If cboBetrieb.SelectedIndex > 0 Then
                betrieb = CType(cboBetrieb.SelectedItem, mytxtItem)
                sbtbkz = Replace(betrieb.mysData, "'", "''")
            Else
                sbtbkz = "%"
            End If
            ' Lists the year's bloom and harvest entries per section together with Kultur and
            ' Pflanzdatum. Only the year and the farm filter restrict it.
            SQL = "SELECT BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Bluehende, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Wirtschaftsjahr, BluehErnteBeginn.schaetzung, BluehErnteBeginn.WiesenabschnittCode,"
            SQL = SQL & " Sorten.Sortenname, Kulturen.Kulturname, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname"
            SQL = SQL & " FROM ((((Wiesenabschnitte INNER JOIN"
            SQL = SQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            SQL = SQL & " Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) INNER JOIN"
            SQL = SQL & " BluehErnteBeginn ON Wiesenabschnitte.Code = BluehErnteBeginn.WiesenabschnittCode) INNER JOIN"
            SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
            ' The inner join to BluehErnteBeginn limits the list to sections that have an entry
            ' for nWirtschaftsJahr.
            SQL = SQL & " WHERE(BluehErnteBeginn.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.BetriebsCode like '" & sbtbkz & "')"
            SQL = SQL & " order by wiesenname, sortenname, pflanzdatum"
        ElseIf radDispenser.Checked = True Then 'Dispenser

            ' Dispenser bookings take Gesamtflaeche from Buchung rather than Wiesen and
            ' Meereshoehe from Wiesen rather than Wiesenabschnitte, and use the plain
            ' BuchungMittel.Menge. Otherwise the columns follow the Herbizid query, including
            ' Herbizidflaeche.
            SQL = "SELECT Buchung.Wirtschaftsjahr, Buchung.maschine, Buchung.Buchungsnr, Buchung.person, Buchung.ausbringung, Buchung.Witterung, Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesen.Wiesenname, Buchung.Buchungsdatum, Sorten.Sortenname,"
            SQL = SQL & " BuchungMittel.Mittelcode, BuchungMittel.Menge, BuchungMittel.Einheit, Buchung.Konzentration,"
            SQL = SQL & " BuchungMittel.EinsatzgrundCode as Einsatzgrund, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.hl,"
            SQL = SQL & " Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.Verbandcode, Mittel.Karenzbesch,  Mittel.Bezeichnung AS Handelsname, Mittel.Wiedereintritt, Buchung.Spritzvermerk, Buchung.Ausbringungcode, Mittel.Karenzzeit,"
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " Betriebe.Firma, Wiesen.Grundstuecksnr, Buchung.Gesamtflaeche, first(Wiesen.Parzellen) as Parzellen, BuchungWiesenabschnitte.Flaeche,"
            Else
                SQL = SQL & " Betriebe.Firma, Wiesen.Grundstuecksnr, Buchung.Gesamtflaeche, Wiesen.Parzellen, BuchungWiesenabschnitte.Flaeche,"
            End If
            SQL = SQL & " Wiesen.KG as Katastergemeinde, Wiesen.Meereshoehe AS Meter, Wiesenabschnitte.Herbizidflaeche, Betriebe.OG, Betriebe.MitgliedNr, Betriebe.Betriebsleiter_vorname,"
            SQL = SQL & " Betriebe.Betriebsleiter_nachname, Betriebe.Vorname AS BesitzerVorname, Betriebe.Nachname AS BesitzerNachname,"
            SQL = SQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, BuchungWiesenabschnitte.Verbandcode as BuchWabVerbandcode"
            SQL = SQL & " FROM (((((Mittel INNER JOIN ((Buchung INNER JOIN"
            SQL = SQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            SQL = SQL & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            SQL = SQL & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
            SQL = SQL & " (Wiesenabschnitte INNER JOIN"
            SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            SQL = SQL & " INNER JOIN Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
            SQL = SQL & " INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            SQL = SQL & " LEFT OUTER JOIN BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND"
            SQL = SQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
            ' Only Buchungsartcode '8' is kept here.
            SQL = SQL & " WHERE (Wiesenabschnitte.Pflanzdatum " & sVergleich & ") and (Buchung.Buchungsartcode = '8')"

            ' Lists buchung.Gesamtflaeche, Wiesen.Meereshoehe and BuchungMittel.Menge to match
            ' this branch's select list; the other booking branches group by their Wiesen and
            ' Wiesenabschnitte counterparts instead.
            SQL = SQL & " GROUP BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr, Buchung.maschine, Buchung.person, Buchung.ausbringung, Buchung.Witterung, Wiesen.Wiesenname, Buchung.Buchungsdatum, Sorten.Sortenname, BuchungMittel.Mittelcode, BuchungMittel.Einheit,"
            SQL = SQL & " Buchung.Konzentration, BuchungMittel.EinsatzgrundCode, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.hl,"
            SQL = SQL & " Wiesenabschnitte.BetriebsCode, wiesenabschnitte.verbandcode, Mittel.Karenzbesch, Wiesenabschnitte.Herbizidflaeche, BuchungMittel.Menge, Mittel.Bezeichnung, Mittel.Wiedereintritt, Buchung.Spritzvermerk, Buchung.Ausbringungcode, Mittel.Karenzzeit, Betriebe.Firma,"
            SQL = SQL & " Wiesen.Grundstuecksnr, buchung.Gesamtflaeche, BuchungWiesenabschnitte.Flaeche, Wiesen.KG,"
            SQL = SQL & " Wiesen.Meereshoehe, Betriebe.OG, Betriebe.MitgliedNr, Betriebe.Betriebsleiter_vorname, Betriebe.Betriebsleiter_nachname, Betriebe.Vorname,"
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " Betriebe.Nachname, Buchung.Wirtschaftsjahr, Wiesenabschnitte.WiesenCode, BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Wiesenabschnitte.SortenCode, BuchungWiesenabschnitte.Verbandcode" & selectCodes
            Else
                SQL = SQL & " Betriebe.Nachname, Buchung.Wirtschaftsjahr, Wiesenabschnitte.WiesenCode, BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Wiesenabschnitte.SortenCode, wiesen.Parzellen, BuchungWiesenabschnitte.Verbandcode" & selectCodes
            End If
            If sAccess = 1 Then 'Datenbank Access
                SQL = SQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) AND " & sCode & sScode
            Else
                SQL = SQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & sStartSql & "', 104) AND CONVERT(DATETIME,'" & sEndSql & "', 104)) AND " & sCode & sScode
            End If

            If Not bsort Then
                SQL = SQL & " ORDER BY buchung.buchungsdatum, buchung.buchungsnr, Wiesen.Wiesenname, wiesenabschnitte.wiesencode, Sorten.Sortenname"
            Else
                SQL = SQL & " ORDER BY Wiesen.Wiesenname, wiesenabschnitte.wiesencode, Sorten.Sortenname, buchung.buchungsdatum, buchung.buchungsnr"
            End If

        End If
        ' When no radio button is checked, the caller receives the empty string from the start of
        ' the method.
        Return SQL
    End Function

    ''' <summary>
    ''' Earliest possible harvest day of the chosen fields (sCode) and varieties (sScode, empty or
    ''' starting with " and "): each booking of the current year with a product that has a waiting
    ''' period gives booking day + Karenzzeit + 1 as Erst_Erntetermin, as in the waiting-period
    ''' check. Within a section the latest day comes first; bsort orders by field first.
    ''' </summary>
    Private Function GetSQLStrErntebeginn(sCode As String, sScode As String, bsort As Boolean) As String
        ' Unlike GetSqlString, this method reads neither the date pickers nor bneuanlage and has
        ' no GROUP BY.
        Dim SQL As String
        Dim sTermin As String

        ' Access's dateadd takes the interval as the string 'd', while the server's takes the
        ' keyword day. For example, a booking on day 10 of a month with Karenzzeit 14 yields day
        ' 25. The full expression is reused in ORDER BY because Access does not accept the alias
        ' Erst_Erntetermin there.
        If sAccess = 1 Then
            sTermin = "dateadd('d', Mittel.Karenzzeit + 1, Buchung.Buchungsdatum)"
        Else
            sTermin = "dateadd(day, Mittel.Karenzzeit + 1, Buchung.Buchungsdatum)"
        End If
        ' Returns one row per booking, product and section, keeping Pflanzdatum so the field-first
        ' order can sort plantings within a variety.
        SQL = "SELECT Buchung.Wirtschaftsjahr, Buchung.Buchungsnr, Buchung.Buchungsdatum, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum,"
        SQL = SQL & " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungMittel.Mittelcode,"
        SQL = SQL & " Mittel.Bezeichnung AS Handelsname, Mittel.Karenzzeit, Mittel.Karenzbesch, " & sTermin & " AS Erst_Erntetermin"
        SQL = SQL & " FROM ((((((Buchung INNER JOIN"
        SQL = SQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        SQL = SQL & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        SQL = SQL & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        SQL = SQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        SQL = SQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        SQL = SQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        SQL = SQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code)"
        ' Only the year and Karenzzeit > 0 restrict the rows: there is no Buchungsartcode,
        ' Pflanzdatum or date-range condition, so any booking type with such a product counts.
        ' sCode and sScode go into WHERE here, so they may name any joined column.
        SQL = SQL & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Karenzzeit > 0) AND " & sCode & sScode
        ' With bsort False, the list starts at the latest harvest day over all sections, and equal
        ' days are ordered by field, variety and section code. With True, the day comes last in
        ' the sort, after field, variety, Pflanzdatum and section.
        If Not bsort Then
            SQL = SQL & " ORDER BY " & sTermin & " DESC, Wiesen.Wiesenname, Sorten.Sortenname, BuchungWiesenabschnitte.WiesenabschnittCode"
        Else
            SQL = SQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, BuchungWiesenabschnitte.WiesenabschnittCode, " & sTermin & " DESC"
        End If
        Return SQL
    End Function


End Class
