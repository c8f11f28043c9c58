' Builds the Access SQL text behind the form's evaluation reports and fills the selection grids
' those reports filter on. Each GetSql function joins bookings, delivery notes, settlements or
' auctions down to field section, field and variety. It adds the inclusive year bounds Wnr and
' Wnr2 and, for most queries, the range in dStartdate and dEnddate, then appends a caller's filter
' term and an ORDER BY picked by an option. cmdDesign_Click shows the flow: it copies the pickers
' into the date fields, turns the selected grid rows into OR-lists of match terms, passes them to
' GetSqlString and hands the resulting reader to LL with a .lst file chosen by radio button. The
' Load routines rebuild grids whose row 1 is an "all" entry, and the date radio buttons only
' preset the two pickers.
Imports evrilix.ListLabel13
Imports ADODB

Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the person-hours query: one row per booking person and booked section, with wage
    ''' rates joined by year and person. StundenReal splits a person's hours over the sections by
    ''' area, Stunden / (Gesamtflaeche / Flaeche); 10 hours on a booking of 2.0 with a section of
    ''' 0.5 give 10 / 4 = 2.5. sCode goes into HAVING; sOption "Wiese", "Person" or "Tatigkeit"
    ''' picks the sort, and any other value keeps date order.
    ''' </summary>
    Private Function GetSqlString(ByVal sCode As String, ByVal sOption As String) As String
        Dim sSql As String = ""
        Dim objRs As Recordset = New Recordset

        sSql = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche,"
        sSql &= " Buchung.Buchungsdatum, BuchungPersonen.Taetigkeitscode, Tatigkeiten.Beschreibung, BuchungPersonen.Stunden,"
        sSql &= " JahrPersonenKosten.NormalLohn, JahrPersonenKosten.AlternativLohn, Personen.Nachname, Personen.Vorname, Wiesen.Wiesenname,"
        sSql &= " Sorten.Sortenname, BuchungPersonen.Personencode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche as Wiesengesamtflaeche,"
        sSql &= " Wiesenabschnitte.Pflanzdatum,  BuchungPersonen.Stunden / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) AS StundenReal"
        ' Each join is wrapped in its own parentheses, the form Access SQL requires when a FROM
        ' clause has more than one join.
        sSql &= " FROM ((((((((BuchungPersonen INNER JOIN"
        sSql &= " Buchung ON BuchungPersonen.Buchungsnr = Buchung.Buchungsnr AND BuchungPersonen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSql &= " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sSql &= " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSql &= " Personen ON BuchungPersonen.Personencode = Personen.Code) INNER JOIN"
        sSql &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        ' The LEFT OUTER JOIN keeps bookings whose person has no JahrPersonenKosten row for that
        ' year; NormalLohn and AlternativLohn are then Null.
        sSql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
        sSql &= " JahrPersonenKosten ON BuchungPersonen.Wirtschaftsjahr = JahrPersonenKosten.Wirtschaftsjahr AND"
        sSql &= " BuchungPersonen.Personencode = JahrPersonenKosten.PersonenCode) LEFT OUTER JOIN"
        sSql &= " Tatigkeiten ON BuchungPersonen.Taetigkeitscode = Tatigkeiten.Code)"
        ' Both bounds are inclusive. The dates are concatenated as text and read back by
        ' DateValue, which keeps only the date part, so their text form must be one the database
        ' can parse; dStartdate and dEnddate must be set before the call, as cmdDesign_Click does.
        sSql &= " WHERE(Buchung.Wirtschaftsjahr between " & (Wnr) & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & (dStartdate) & "') AND datevalue('" & (dEnddate) & "'))"
        ' Checking chkPersonenErnte limits the report to bookings with Buchungsartcode '4',
        ' compared as text.
        If chkPersonenErnte.Checked Then
            sSql &= " AND (Buchung.Buchungsartcode ='4')"
        End If
        ' Every selected column, the StundenReal expression included, is listed, so GROUP BY only
        ' merges rows that are identical in every column. It also makes these columns available to
        ' the HAVING filter.
        sSql &= " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.Flaeche, Buchung.Buchungsdatum, BuchungPersonen.Taetigkeitscode,"
        sSql &= " Personen.Nachname, Personen.Vorname, Wiesen.Wiesenname, Sorten.Sortenname, BuchungPersonen.Personencode,"
        sSql &= " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungPersonen.Stunden, Tatigkeiten.Beschreibung, Buchung.Buchungsnr,"
        sSql &= " Buchung.Wirtschaftsjahr, JahrPersonenKosten.NormalLohn, JahrPersonenKosten.AlternativLohn, Wiesen.Gesamtflaeche,"
        sSql &= " Wiesenabschnitte.Pflanzdatum,  BuchungPersonen.Stunden / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche)"
        ' sCode must be a complete condition, and the columns it names must be in the GROUP BY; an
        ' empty string would leave a bare HAVING. cmdDesign_Click never passes one, because
        ' unselected groups stay as LIKE '%' terms.
        sSql &= " HAVING " & sCode

        If sOption = "Wiese" Then
            sSql &= " ORDER BY wiesen.wiesenname, Buchung.Buchungsdatum, Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"
        ElseIf sOption = "Person" Then
            sSql &= " ORDER BY Personen.nachname, Buchung.Buchungsdatum, wiesen.wiesenname, sorten.sortenname, Buchung.Wirtschaftsjahr"
        ElseIf sOption = "Tatigkeit" Then
            sSql &= " ORDER BY Tatigkeiten.Beschreibung, wiesen.wiesenname, Buchung.Buchungsdatum, Buchung.Wirtschaftsjahr"
        Else
            sSql &= " ORDER BY Buchung.Buchungsdatum, Buchung.Wirtschaftsjahr, Buchung.Buchungsnr, wiesen.wiesenname, sorten.sortenname"
        End If

        Return sSql
    End Function

    ''' <summary>
    ''' Returns the final-settlement query: one row per settlement and each section its delivery
    ''' note is split to. The settlement is linked to its note by number and year, and the note to
    ''' its sections by Code and year. Kg is therefore the settlement weight times the section's
    ''' percentage: 1200 kg at Aufteilung 25 gives 300. sOption "Wiese" sorts by field, then note
    ''' date; anything else sorts by field, then variety.
    ''' </summary>
    Private Function GetSqlStringEndAb(ByVal sCode As String, ByVal sOption As String, ByVal swiese As String) As String
        Dim sSql As String = ""
        Dim objRs As Recordset = New Recordset

        sSql = "SELECT Endabrechnung.Lieferschein, Endabrechnung.Datum, LieferscheinWiesenabschnitte.WiesenabschnittCode, LieferscheinWiesenabschnitte.Aufteilung,"
        sSql &= " Endabrechnung.Kg * LieferscheinWiesenabschnitte.Aufteilung / 100 AS Kg, Endabrechnung.Preis, Wiesenabschnitte.WiesenCode, Endabrechnung.Wirtschaftsjahr, Endabrechnung.NK, Endabrechnung.Sorte,"
        sSql &= " Endabrechnung.Sortebez, Endabrechnung.Nettokg, Endabrechnung.Qualitaet, Endabrechnung.Anbau, Endabrechnung.Lage, Endabrechnung.Pfluecke,"
        sSql &= " Endabrechnung.Bem1, Endabrechnung.Bem2, Endabrechnung.Bem3, Endabrechnung.Wiesenabschn, Endabrechnung.Wiese, Endabrechnung.Klasse1,"
        sSql &= " Endabrechnung.Klasse2, Endabrechnung.B1, Endabrechnung.B4, Endabrechnung.B3, Endabrechnung.B2, Endabrechnung.B5, Wiesen.Wiesenname, Sorten.Sortenname, Lieferscheine.Lieferscheindatum"
        sSql &= " FROM (((((Endabrechnung INNER JOIN"
        sSql &= " Lieferscheine ON Endabrechnung.Lieferschein = Lieferscheine.Lieferscheinnr AND Endabrechnung.Wirtschaftsjahr = Lieferscheine.Wirtschaftsjahr) INNER JOIN"
        sSql &= " LieferscheinWiesenabschnitte ON Lieferscheine.Code = LieferscheinWiesenabschnitte.Code AND"
        sSql &= " Lieferscheine.Wirtschaftsjahr = LieferscheinWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSql &= " Wiesenabschnitte ON LieferscheinWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        sSql &= " INNER JOIN Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' Here sCode goes into WHERE, not HAVING, and must be a full condition. No date-range term
        ' is added: apart from sCode, only the year bounds and Weinbau = 0 limit the rows.
        sSql &= " where " & sCode & " AND (Endabrechnung.Wirtschaftsjahr between " & (Wnr) & " and " & Wnr2 & ") and (lieferscheine.weinbau =0)"

        If sOption = "Wiese" Then
            sSql &= " ORDER BY wiesen.wiesenname, lieferscheine.lieferscheindatum, sorten.sortenname, lieferscheine.Wirtschaftsjahr"
        Else
            sSql &= " ORDER BY wiesen.wiesenname, sorten.sortenname, lieferscheine.lieferscheindatum, lieferscheine.Wirtschaftsjahr"
        End If

        Return sSql
    End Function

    ''' <summary>
    ''' Returns the machine-hours query, built like GetSqlString with machines in place of persons.
    ''' Kosten charges the fixed rate on the area share of the hours: 4 hours on a booking of 2.0
    ''' with a section of 1.0 give 2 hours, and at a Kosten_Fix of 30 that is 60. Because
    ''' JahrMaschinenKosten is outer-joined, a machine without a rate for the year still appears,
    ''' with Kosten Null. sOption "Wiese" or "Maschine" picks the sort; anything else keeps date
    ''' order.
    ''' </summary>
    Private Function GetSqlStringMaschinen(ByVal sCode As String, ByVal sOption As String) As String
        Dim sSql As String = ""

        sSql = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche,"
        sSql &= " Buchung.Buchungsdatum, BuchungMaschinen.Stunden,"
        sSql &= " JahrMaschinenKosten.Kosten_Fix, JahrMaschinenKosten.Alternativkosten, Maschinen.Bezeichnung, Wiesen.Wiesenname,"
        sSql &= " Sorten.Sortenname, BuchungMaschinen.Maschinencode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche,"
        sSql &= " Wiesenabschnitte.Pflanzdatum, (BuchungMaschinen.stunden/(Buchung.Gesamtflaeche/BuchungWiesenabschnitte.Flaeche)) * jahrmaschinenkosten.kosten_fix as Kosten"
        sSql &= " FROM (((((((BuchungMaschinen INNER JOIN"
        sSql &= " Buchung ON BuchungMaschinen.Buchungsnr = Buchung.Buchungsnr AND BuchungMaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSql &= " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sSql &= " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSql &= " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code) INNER JOIN"
        sSql &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
        sSql &= " JahrMaschinenKosten ON BuchungMaschinen.Wirtschaftsjahr = JahrMaschinenKosten.Wirtschaftsjahr AND"
        sSql &= " BuchungMaschinen.Maschinencode = JahrMaschinenKosten.MaschinenCode)"
        sSql &= " WHERE(Buchung.Wirtschaftsjahr between " & (Wnr) & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & (dStartdate) & "') AND datevalue('" & (dEnddate) & "'))"
        sSql &= " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.Flaeche, Buchung.Buchungsdatum,"
        sSql &= " Maschinen.Bezeichnung, Wiesen.Wiesenname, Sorten.Sortenname, BuchungMaschinen.Maschinencode,"
        sSql &= " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMaschinen.Stunden, Buchung.Buchungsnr,"
        sSql &= " Buchung.Wirtschaftsjahr, JahrMaschinenKosten.Kosten_Fix, JahrMaschinenKosten.Alternativkosten, Wiesen.Gesamtflaeche,"
        sSql &= " Wiesenabschnitte.Pflanzdatum"
        ' sCode filters after grouping, so any column it names must be in the GROUP BY above.
        sSql &= " HAVING " & sCode

        If sOption = "Wiese" Then
            sSql &= " ORDER BY wiesen.wiesenname, Buchung.Buchungsdatum, maschinen.bezeichnung, Buchung.Wirtschaftsjahr"
        ElseIf sOption = "Maschine" Then
            sSql &= " ORDER BY Maschinen.Bezeichnung, Buchung.Buchungsdatum, wiesen.wiesenname, sorten.sortenname, Buchung.Wirtschaftsjahr"
        Else
            sSql &= " ORDER BY Buchung.Buchungsdatum, Buchung.Wirtschaftsjahr, Buchung.Buchungsnr, wiesen.wiesenname, sorten.sortenname"
        End If

        Return sSql
    End Function

    ''' <summary>
    ''' Delivery notes of the years Wnr to Wnr2 and the date range, one row per note and section
    ''' with the section's share of the net weight as Kg. sCode is the grid filter; iSort 1 groups by
    ''' variety, 2 by field, 0 keeps date order. Wine deliveries (Weinbau) are left out.
    ''' </summary>
    Private Function GetSqlStringLieferscheine(ByVal sCode As String, ByVal iSort As Integer) As String
        Dim sSql As String = ""

        sSql = "SELECT Lieferscheine.Code, Lieferscheine.Lieferscheinnr, Lieferscheine.Lieferscheindatum, Lieferscheine.Wirtschaftsjahr, Lieferscheine.Qualitaet,"
        sSql &= " Lieferscheine.Vermerk, Lieferscheine.Brutto, Lieferscheine.Netto, Lieferscheine.Gradation, LieferscheinWiesenabschnitte.WiesenabschnittCode,"
        ' Aufteilung is a percentage: Netto 800 with Aufteilung 50 gives Kg 400.
        sSql &= " LieferscheinWiesenabschnitte.Aufteilung, Lieferscheine.Netto * LieferscheinWiesenabschnitte.Aufteilung / 100 AS Kg,"
        sSql &= " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Wiesenname, Sorten.Sortenname"
        sSql &= " FROM ((((Lieferscheine INNER JOIN"
        sSql &= " LieferscheinWiesenabschnitte ON Lieferscheine.Code = LieferscheinWiesenabschnitte.Code AND Lieferscheine.Wirtschaftsjahr = LieferscheinWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSql &= " Wiesenabschnitte ON LieferscheinWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' sCode is joined to the fixed terms by AND, so it must be a full condition, and a term
        ' containing OR needs its own parentheses.
        sSql &= " WHERE " & sCode & " AND (Lieferscheine.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") AND (Lieferscheine.Weinbau = 0)"
        ' BETWEEN includes both end days; the dates travel as text and are parsed by DateValue.
        sSql &= " AND (Lieferscheine.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        If iSort = 1 Then
            sSql &= " ORDER BY Sorten.Sortenname, Lieferscheine.Lieferscheindatum, Lieferscheine.Lieferscheinnr"
        ElseIf iSort = 2 Then
            sSql &= " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Lieferscheine.Lieferscheindatum, Lieferscheine.Lieferscheinnr"
        Else
            sSql &= " ORDER BY Lieferscheine.Lieferscheindatum, Lieferscheine.Lieferscheinnr, Wiesen.Wiesenname"
        End If

        Return sSql
    End Function

    ''' <summary>
    ''' Chart data for the delivery notes: the delivered Kg per year and variety, filtered by the
    ''' variety and section terms (sSorten), the field and quality terms and the date range as
    ''' GetSqlStringLieferscheine.
    ''' </summary>
    Private Function GetSqlGrafikLieferscheine(ByVal sSorten As String, ByVal sWiesen As String, ByVal sQualitaet As String) As String
        Dim sSql As String = ""

        ' SUM adds up the section shares per year and variety: notes of 1000 kg at 50 and 400 kg
        ' at 100 in one year and variety give 900.
        sSql = "SELECT Lieferscheine.Wirtschaftsjahr, Sorten.Sortenname, SUM(Lieferscheine.Netto * LieferscheinWiesenabschnitte.Aufteilung / 100) AS Kg"
        sSql &= " FROM ((((Lieferscheine INNER JOIN"
        sSql &= " LieferscheinWiesenabschnitte ON Lieferscheine.Code = LieferscheinWiesenabschnitte.Code AND Lieferscheine.Wirtschaftsjahr = LieferscheinWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSql &= " Wiesenabschnitte ON LieferscheinWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' The three terms are joined with AND; none may be empty, and each must be a full
        ' condition.
        sSql &= " WHERE " & sSorten & " AND " & sWiesen & " AND " & sQualitaet
        sSql &= " AND (Lieferscheine.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") AND (Lieferscheine.Weinbau = 0)"
        sSql &= " AND (Lieferscheine.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        sSql &= " GROUP BY Lieferscheine.Wirtschaftsjahr, Sorten.Sortenname"
        sSql &= " ORDER BY Lieferscheine.Wirtschaftsjahr, Sorten.Sortenname"

        Return sSql
    End Function

    ''' <summary>
    ''' Auction delivery notes of the years Wnr to Wnr2 and the date range with their sales rows
    ''' and sections; the section's share of the net weight is Kg. sFilter is the grid filter.
    ''' </summary>
    Private Function GetSqlStringVersteigerung(ByVal sFilter As String) As String
        Dim sSql As String = ""

        sSql = "SELECT Versteigerung.Code, Versteigerung.Lieferscheinnr, Versteigerung.Lieferscheindatum, Versteigerung.Wirtschaftsjahr, Versteigerung.Qualitaet,"
        sSql &= " Versteigerung.Vermerk, Versteigerung.Sorte, Versteigerung.Partienr, Versteigerung.Kaeufer, Versteigerung.Netto, Versteigerung.Preis,"
        sSql &= " VersteigerungErloese.Groesse, VersteigerungErloese.Verpackung, VersteigerungWiesenabschnitte.WiesenabschnittCode, VersteigerungWiesenabschnitte.Aufteilung,"
        sSql &= " Versteigerung.Netto * VersteigerungWiesenabschnitte.Aufteilung / 100 AS Kg, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode,"
        sSql &= " Wiesen.Wiesenname, Sorten.Sortenname"
        sSql &= " FROM (((((Versteigerung INNER JOIN"
        ' Both VersteigerungErloese and the sections are joined on Code and year, so the result
        ' has one row per sales row and section. A note with 2 sales rows and 3 sections yields 6
        ' rows, and each repeats its Kg.
        sSql &= " VersteigerungErloese ON Versteigerung.Code = VersteigerungErloese.Code AND Versteigerung.Wirtschaftsjahr = VersteigerungErloese.Wirtschaftsjahr) INNER JOIN"
        sSql &= " VersteigerungWiesenabschnitte ON Versteigerung.Code = VersteigerungWiesenabschnitte.Code AND Versteigerung.Wirtschaftsjahr = VersteigerungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSql &= " Wiesenabschnitte ON VersteigerungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' sFilter is ANDed with the year and date terms and must be a full condition.
        sSql &= " WHERE " & sFilter & " AND (Versteigerung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")"
        sSql &= " AND (Versteigerung.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        sSql &= " ORDER BY Versteigerung.Lieferscheindatum, Versteigerung.Lieferscheinnr, Wiesen.Wiesenname"

        Return sSql
    End Function

    ''' <summary>
    ''' Harvest bookings (Buchungsart 4) of the years Wnr to Wnr2 and the date range with their
    ''' sections and persons; each person's hours are split over the sections by area as in
    ''' GetSqlString. sCode is the grid filter; iOption is not used by the harvest report.
    ''' </summary>
    Private Function GetSqlStringErnte(ByVal sCode As String, ByVal iOption As Integer) As String
        Dim sSql As String = ""

        sSql = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.WiesenabschnittCode,"
        sSql &= " BuchungWiesenabschnitte.Flaeche, BuchungPersonen.Personencode, Personen.Nachname, Personen.Vorname, BuchungPersonen.Stunden,"
        ' Same area split as in GetSqlString: 6 hours, booking area 3 and section 1 give 2.
        sSql &= " BuchungPersonen.Stunden / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) AS StundenReal,"
        sSql &= " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname"
        sSql &= " FROM (((((BuchungPersonen INNER JOIN"
        sSql &= " Buchung ON BuchungPersonen.Buchungsnr = Buchung.Buchungsnr AND BuchungPersonen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSql &= " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sSql &= " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSql &= " Personen ON BuchungPersonen.Personencode = Personen.Code) INNER JOIN"
        sSql &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code"
        ' This query has no GROUP BY, so the filter goes into WHERE, and the harvest type '4' is
        ' applied on every call.
        sSql &= " WHERE " & sCode & " AND (Buchung.Buchungsartcode = '4') AND (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")"
        sSql &= " AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        sSql &= " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Buchung.Buchungsdatum, Personen.Nachname"

        Return sSql
    End Function

    ''' <summary>
    ''' Builds the person-report filter from four selection grids, fetches the rows through
    ''' GetSqlString and calls LL.Design on the matching .lst file. The grouping radio button picks
    ''' both the ORDER BY and the report file, so the rows arrive sorted by the field that file
    ''' belongs to.
    ''' </summary>
    Private Sub cmdDesign_Click(sender As System.Object, e As System.EventArgs) Handles cmdDesign.Click
        Dim sSql As String
        Dim i As Integer

        Dim sWHERECode As String
        ' Each group filter starts as a match-all LIKE '%' term. Selected codes are appended as
        ' terms ending in " OR ", and the default prefix is cut off again afterwards.
        Dim sWHEREWiesenabschnitt As String = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Dim sWHEREWiese As String = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Dim sWHEREPerson As String = "(BuchungPersonen.PersonenCode LIKE '%')"
        Dim sWHERETatigkeit As String = "(BuchungPersonen.TaetigkeitsCode LIKE '%')"
        Dim sCode As String = ""
        sSql = ""

        i = 1

        ' The date fields must be set before GetSqlString is called, because the query text reads
        ' them.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value

        ' Row 0 is skipped. Each selected row adds its column-0 code with apostrophes doubled, so
        ' the code stays one SQL literal.
        For i = 1 To grdWiesenabschnitte.Rows.Count - 1
            If grdWiesenabschnitte.Rows(i).Selected = True Then
                sWHEREWiesenabschnitt &= "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '" & Convert.ToString(grdWiesenabschnitte(i, 0)).Replace("'", "''") & "') OR "
            End If
        Next i
        ' The default term is 54 characters long, so Mid from position 55 drops it, and Length -
        ' 58 also drops the trailing " OR " of 4 characters. With one selected code A1 the result
        ' is (BuchungWiesenabschnitte.WiesenabschnittCode LIKE 'A1'); with two, the terms are
        ' joined by OR. If nothing was selected, the match-all term stays.
        If Not sWHEREWiesenabschnitt = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then sWHEREWiesenabschnitt = Mid(sWHEREWiesenabschnitt, 55, sWHEREWiesenabschnitt.Length - 58)
        For i = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Rows(i).Selected = True Then
                sWHEREWiese &= "(Wiesenabschnitte.WiesenCode LIKE '" & Convert.ToString(grdWiesen(i, 0)).Replace("'", "''") & "') OR "
            End If
        Next i
        ' Same trim with the 38-character default: start at 39 and drop 38 + 4 characters.
        If Not sWHEREWiese = "(Wiesenabschnitte.WiesenCode LIKE '%')" Then sWHEREWiese = Mid(sWHEREWiese, 39, sWHEREWiese.Length - 42)
        For i = 1 To grdPersonen.Rows.Count - 1
            If grdPersonen.Rows(i).Selected = True Then
                ' Persons and activities are matched with = rather than LIKE.
                sWHEREPerson &= "(BuchungPersonen.Personencode = '" & Convert.ToString(grdPersonen(i, 0)).Replace("'", "''") & "') OR "
            End If
        Next i
        ' Same trim with the 39-character default: start at 40 and drop 39 + 4 characters.
        If Not sWHEREPerson = "(BuchungPersonen.PersonenCode LIKE '%')" Then sWHEREPerson = Mid(sWHEREPerson, 40, sWHEREPerson.Length - 43)
        For i = 1 To grdTaetigkeit.Rows.Count - 1
            If grdTaetigkeit.Rows(i).Selected = True Then
                sWHERETatigkeit &= "(BuchungPersonen.TaetigkeitsCode = '" & Convert.ToString(grdTaetigkeit(i, 0)).Replace("'", "''") & "') OR "
            End If
        Next i
        ' Same trim with the 42-character default: start at 43 and drop 42 + 4 characters.
        If Not sWHERETatigkeit = "(BuchungPersonen.TaetigkeitsCode LIKE '%')" Then sWHERETatigkeit = Mid(sWHERETatigkeit, 43, sWHERETatigkeit.Length - 46)

        ' A selected row 1 resets its filter to match-all, even when other rows are selected too.
        ' These lines need each grid to have a row 1.
        If grdWiesen.Rows(1).Selected = True Then sWHEREWiese = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        If grdWiesenabschnitte.Rows(1).Selected = True Then sWHEREWiesenabschnitt = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        If grdPersonen.Rows(1).Selected = True Then sWHEREPerson = "(BuchungPersonen.PersonenCode LIKE '%')"
        If grdTaetigkeit.Rows(1).Selected = True Then sWHERETatigkeit = "(BuchungPersonen.TaetigkeitsCode LIKE '%')"

        ' Each group is wrapped in parentheses before the ANDs, so its OR-list stays together:
        ' sections AND fields AND persons AND activities.
        sWHERECode = "(" & sWHEREWiesenabschnitt & ") and (" & sWHEREWiese & ") and (" & sWHEREPerson & ") and (" & sWHERETatigkeit & ")"

        Dim sOption As String = ""

        ' When radWiesenabPersonen is checked, no option is set, and GetSqlString falls back to
        ' date order.
        If radWiesenPersonen.Checked = True Then
            sOption = "Wiese"
        ElseIf radPersonenPersonen.Checked = True Then
            sOption = "Person"
        ElseIf radTatigkeitenPersonen.Checked = True Then
            sOption = "Tatigkeit"
        End If

        sSql = GetSqlString(sWHERECode, sOption)

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            ' The reader stays open while LL.Design runs and is closed in Finally, even when
            ' Design throws.
            rdr = DalnerioMod.GetDaten(sSql)
            LL.SetDataBinding(rdr)
            If radWiesenabPersonen.Checked = True Then
                LL.Design(0, Me.Handle, "Test", LlProject.List, DalnerioMod.sAppPath & "\reports\AuswertungenPersonen.lst", False)
            ElseIf radWiesenPersonen.Checked = True Then
                LL.Design(0, Me.Handle, "Test", LlProject.List, DalnerioMod.sAppPath & "\reports\AuswertungenPersonenGRPWiesen.lst", False)
            ElseIf radPersonenPersonen.Checked = True Then
                LL.Design(0, Me.Handle, "Test", LlProject.List, DalnerioMod.sAppPath & "\reports\AuswertungenPersonenGRPPersonen.lst", False)
            Else
                LL.Design(0, Me.Handle, "Test", LlProject.List, DalnerioMod.sAppPath & "\reports\AuswertungenPersonenGRPTatigkeiten.lst", False)
            End If

        Catch lle As ListLabelException
            ' Only ListLabelException is caught and shown. Other exceptions from GetDaten or the
            ' binding pass on to the caller after the reader is closed.
            MessageBox.Show("Information: " & lle.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
        Exit Sub

    End Sub

    ''' <summary>
    ''' Double-clicking the label shows or hides both design buttons together, following the state
    ''' of cmdDesign.
    ''' </summary>
    Private Sub lblTaetigkeiten_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblTaetigkeiten.DoubleClick
        If cmdDesign.Visible Then
            cmdDesign.Visible = False
            cmdDesignPersonGrafik.Visible = False
        Else
            cmdDesign.Visible = True
            cmdDesignPersonGrafik.Visible = True
        End If
    End Sub

    Private Sub radMonat_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radMonat.CheckedChanged
        If radMonat.Checked = True Then
            ' The end picker gets today's date, built as day.month.year text and read back by
            ' CDate. The start goes one calendar month back, and DateAdd moves to the last valid
            ' day when that day does not exist in the earlier month.
            dtFilterBis.Value = CDate(Now.Day & "." & Now.Month & "." & Now.Year)
            dtFilterVon.Value = DateAdd(DateInterval.Month, -1, Now.Date)
        End If
    End Sub

    Private Sub radWoche_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radWoche.CheckedChanged
        If radWoche.Checked = True Then
            dtFilterBis.Value = CDate(Now.Day & "." & Now.Month & "." & Now.Year)
            ' Start seven days back; with both bounds inclusive, the range covers eight calendar
            ' days.
            dtFilterVon.Value = DateAdd(DateInterval.Day, -7, Now.Date)
        End If

    End Sub

    Private Sub rad2Wochen_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rad2Wochen.CheckedChanged
        If rad2Wochen.Checked = True Then
            dtFilterBis.Value = CDate(Now.Day & "." & Now.Month & "." & Now.Year)
            ' Fourteen days back, which is fifteen calendar days with the inclusive bounds.
            dtFilterVon.Value = DateAdd(DateInterval.Day, -14, Now.Date)
        End If

    End Sub

    Private Sub radHeute_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radHeute.CheckedChanged
        If radHeute.Checked = True Then
            dtFilterBis.Value = CDate(Now.Day & "." & Now.Month & "." & Now.Year)
            ' The range starts the day before today, so it covers two days.
            dtFilterVon.Value = DateAdd(DateInterval.Day, -1, Now.Date)
        End If
    End Sub


    Private Sub radJahr_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radJahr.CheckedChanged
        If radJahr.Checked = True Then
            dtFilterBis.Value = CDate(Now.Day & "." & Now.Month & "." & Now.Year)
            ' On a leap day, the same day does not exist one year back, so the text would not
            ' convert; the day before is used instead.
            If Now.Day = 29 And Now.Month = 2 Then
                dtFilterVon.Value = CDate(Now.Day - 1 & "." & Now.Month & "." & Now.Year - 1)
            Else
                dtFilterVon.Value = CDate(Now.Day & "." & Now.Month & "." & Now.Year - 1)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Entering the machine tab reloads its grids, which drops earlier selections, and checks the
    ''' section-grouping radio button.
    ''' </summary>
    Private Sub docMaschinen_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles docMaschinen.Enter
        LoadMaschinenCombos()
        radWiesenabMaschinen.Checked = True
    End Sub

    ''' <summary>
    ''' Rebuilds the machine, field section and field lists of the machine tab like
    ''' LoadKomplettCombos: row 1 is the "all" entry with code 0, data rows start at row 2.
    ''' </summary>
    Private Sub LoadMaschinenCombos()
        Dim rst As New ADODB.Recordset
        Dim i As Integer
        Dim iakt As Integer = 1

        ' When sAccess is 1, aktiv is matched against -1, the value Access uses for True;
        ' otherwise it is matched against 1.
        If sAccess = 1 Then iakt = -1

        ' Rows.Count = 1 keeps only row 0 and drops the old entries before AddItem appends row 1,
        ' the "all" entry.
        Me.grdMaschinen.Rows.Count = 1
        Me.grdMaschinen.AddItem("")
        Me.grdMaschinen(1, 0) = 0
        Me.grdMaschinen(1, 1) = "-> Alle Maschinen <-"
        Me.grdMaschinenWiesenabschnitte.Rows.Count = 1
        Me.grdMaschinenWiesenabschnitte.AddItem("")
        Me.grdMaschinenWiesenabschnitte(1, 0) = 0
        Me.grdMaschinenWiesenabschnitte(1, 1) = "-> Alle Wiesenabschnitte <-"
        Me.grdMaschinenWiesen.Rows.Count = 1
        Me.grdMaschinenWiesen.AddItem("")
        Me.grdMaschinenWiesen(1, 0) = 0
        Me.grdMaschinenWiesen(1, 1) = "-> Alle Wiesen <-"

        ' i tracks the row that AddItem appends, starting after the "all" row.
        i = 2
        rst.Open("Select code, Bezeichnung as Name from Maschinen where aktiv = " & iakt & " order by Bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            Me.grdMaschinen.AddItem("")
            Me.grdMaschinen(i, 0) = rst.Fields("Code").Value
            Me.grdMaschinen(i, 1) = rst.Fields("name").Value
            i = i + 1
            rst.MoveNext()
        Loop
        rst.Close()

        i = 2
        ' With sSort empty, sections sort by field name; otherwise they sort by grundstuecksnr.
        ' Variety and planting date break ties.
        rst.Open("SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum" _
                 & " FROM ((Wiesenabschnitte INNER JOIN Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)" _
                 & " where (wiesenabschnitte.aktiv = " & iakt & ")" _
                 & If(sSort = "", " ORDER BY Wiesen.Wiesenname", " ORDER BY Wiesen.grundstuecksnr") & ", Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            Me.grdMaschinenWiesenabschnitte.AddItem("")
            Me.grdMaschinenWiesenabschnitte(i, 0) = rst.Fields("code").Value
            ' The display text joins field name, remark, variety and planting date with slashes.
            Me.grdMaschinenWiesenabschnitte(i, 1) = rst.Fields("Wiesenname").Value & "/" & rst.Fields("Bemerkung").Value & "/" & rst.Fields("sortenname").Value & "/" & rst.Fields("pflanzdatum").Value
            i = i + 1
            rst.MoveNext()
        Loop
        rst.Close()

        ' Fields use the same sSort choice as the sections.
        i = 2
        rst.Open("Select code, Wiesenname from wiesen where aktiv = " & iakt & If(sSort = "", " order by Wiesenname", " order by grundstuecksnr"), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            Me.grdMaschinenWiesen.AddItem("")
            Me.grdMaschinenWiesen(i, 0) = rst.Fields("code").Value
            Me.grdMaschinenWiesen(i, 1) = rst.Fields("wiesenname").Value
            i = i + 1
            rst.MoveNext()
        Loop
        rst.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the field, field section and class lists of the final-settlement tab. Row 1 is the
    ''' "all" entry with code 0; the classes are the Klasse1 values of the current year's
    ''' settlements, with the row index as code, like the notes of LoadVersteigerungCombos.
    ''' </summary>
    Private Sub LoadEndAbCombos()
        Dim rst As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim i As Integer
        Dim iakt As Integer = 1

        ' Same active-flag rule as in LoadMaschinenCombos.
        If sAccess = 1 Then iakt = -1

        Me.grdEndAbWiesenab.Rows.Count = 1
        Me.grdEndAbWiesenab.AddItem("")
        Me.grdEndAbWiesenab(1, 0) = 0
        Me.grdEndAbWiesenab(1, 1) = "-> Alle Wiesenabschnitte <-"
        Me.grdEndAbWiesen.Rows.Count = 1
        Me.grdEndAbWiesen.AddItem("")
        Me.grdEndAbWiesen(1, 0) = 0
        Me.grdEndAbWiesen(1, 1) = "-> Alle Wiesen <-"
        Me.grdEndAbKlass.Rows.Count = 1
        Me.grdEndAbKlass.AddItem("")
        Me.grdEndAbKlass(1, 0) = 0
        Me.grdEndAbKlass(1, 1) = "-> Alle Klassen <-"

        i = 2
        rst.Open("SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum" _
                 & " FROM ((Wiesenabschnitte INNER JOIN Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)" _
                 & " where (wiesenabschnitte.aktiv = " & iakt & ")" _
                 & If(sSort = "", " ORDER BY Wiesen.Wiesenname", " ORDER BY Wiesen.grundstuecksnr") & ", Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            Me.grdEndAbWiesenab.AddItem("")
            Me.grdEndAbWiesenab(i, 0) = rst.Fields("code").Value
            Me.grdEndAbWiesenab(i, 1) = rst.Fields("Wiesenname").Value & "/" & rst.Fields("Bemerkung").Value & "/" & rst.Fields("sortenname").Value & "/" & rst.Fields("pflanzdatum").Value
            i = i + 1
            rst.MoveNext()
        Loop
        rst.Close()

        i = 2
        rst.Open("Select code, Wiesenname from wiesen where aktiv = " & iakt & If(sSort = "", " order by Wiesenname", " order by grundstuecksnr"), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            Me.grdEndAbWiesen.AddItem("")
            Me.grdEndAbWiesen(i, 0) = rst.Fields("code").Value
            Me.grdEndAbWiesen(i, 1) = rst.Fields("wiesenname").Value
            i = i + 1
            rst.MoveNext()
        Loop
        rst.Close()

        i = 2
        ' The year is bound as a 4-byte integer parameter rather than concatenated into the text.
        ' GROUP BY returns each Klasse1 once, and HAVING Klasse1 <> '' drops empty text. It drops
        ' Null too, because a comparison with Null is not true.
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Klasse1 FROM Endabrechnung WHERE (Wirtschaftsjahr = ?) GROUP BY Klasse1 HAVING (Klasse1 <> '') ORDER BY Klasse1"
        cmd.Parameters.Append(cmd.CreateParameter("Wirtschaftsjahr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        rst.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            Me.grdEndAbKlass.AddItem("")
            ' The code is the row index, so the first class gets code 2.
            Me.grdEndAbKlass(i, 0) = i
            Me.grdEndAbKlass(i, 1) = rst.Fields("Klasse1").Value
            i = i + 1
            rst.MoveNext()
        Loop
        rst.Close()
    End Sub

End Class
