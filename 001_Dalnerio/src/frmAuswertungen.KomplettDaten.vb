' Assembles a DataSet whose parent table Haupt holds either the Wiesen rows or the
' Wiesenabschnitte rows picked in two grids, with four child tables Personen, Maschinen, Mittel
' and Material read from the booking tables. Each child query joins its booking lines to Buchung,
' to every booked section and to that section's Wiese and Sorte. It keeps the rows inside the
' form's year range and date range and appends condition fragments passed in by the caller. Grid
' selections become positional OleDb parameters, but only on the parent query. Once all five
' tables are filled, four DataRelations link the parent Code column to WiesenabschnittCode or
' WiesenCode in each child, so a caller can walk from a parent row to its bookings.
Imports System.Collections.Generic
Imports System.Data.OleDb

Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exactly one of bwiesen and bwiesenab should be True. bwiesen wins when both are, and with
    ''' neither the parent adapter gets an empty command. ssql is ANDed into every child HAVING
    ''' clause. pcode, mcode, micode and macode go into the Personen, Maschinen, Mittel and Material
    ''' queries in that order, so each must be a complete condition over the grouped columns, such
    ''' as 1=1 to match everything. tatcode changes only the Personen sort order.
    ''' </summary>
    Private Function getdatendataset(bwiesenab As Boolean, bwiesen As Boolean, ssql As String, mcode As String, pcode As String, micode As String, macode As String, tatcode As Boolean) As DataSet
        Dim ds As New DataSet()
        Dim drCurrent As DataTable
        ' dca holds the parent key column. dcm, dci, dtm and dcmat hold the child key columns for
        ' Personen, Maschinen, Mittel and Material, in that order, for the four relations built at
        ' the end.
        Dim dca(), dcm(), dci(), dcmat() As DataColumn
        dca = Nothing
        dcm = Nothing
        dci = Nothing
        dcmat = Nothing
        Dim dtm() As DataColumn
        dtm = Nothing

        Dim sqlstring As String
        Dim sqlstringz1 As String = ""
        Dim sqlstringz2 As String = ""
        Dim sqlstringz3 As String = ""
        Dim sqlstringz4 As String = ""
        Dim strzusatz As String = ""

        ' The relations and the table lookups below find these tables by name, so renaming one
        ' means changing every lookup.
        Dim dta As DataTable = New DataTable("Haupt")
        Dim dtp As DataTable = New DataTable("Personen")
        Dim dtma As DataTable = New DataTable("Maschinen")
        Dim dtmi As DataTable = New DataTable("Mittel")
        Dim dtmat As DataTable = New DataTable("Material")
        ' Adapter fills Haupt, Adapterp fills Personen, Adapterm fills Maschinen, Adapter2 fills
        ' Mittel and Adaptermat fills Material.
        Dim Adapter As OleDbDataAdapter
        Dim Adapter2 As OleDbDataAdapter
        Dim Adapterm As OleDbDataAdapter
        Dim Adapterp As OleDbDataAdapter
        Dim Adaptermat As OleDbDataAdapter

        ' sAccess = 1 selects the Jet provider on Dalnerio.mdb in sAppPath. Any other value uses
        ' Dalnerio.Mssqlconn. The same flag also picks the date syntax in each WHERE clause below.
        If sAccess = 1 Then
            strzusatz = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " + sAppPath + "\Dalnerio.mdb"
        Else
            strzusatz = Dalnerio.Mssqlconn
        End If

        ' The Personen query gives one row per BuchungPersonen line and booked section. A booking
        ' with two person lines on three sections therefore yields six rows, each carrying both
        ' the section's Flaeche and the booking's Gesamtflaeche.
        sqlstringz1 = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche,"
        sqlstringz1 &= " Buchung.Buchungsdatum, BuchungPersonen.Taetigkeitscode, Tatigkeiten.Beschreibung, BuchungPersonen.Stunden,"
        sqlstringz1 &= " JahrPersonenKosten.NormalLohn, JahrPersonenKosten.AlternativLohn, Personen.Nachname, Personen.Vorname, Wiesen.Wiesenname,"
        sqlstringz1 &= " Sorten.Sortenname, BuchungPersonen.Personencode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche as Wiesengesamtflaeche,"
        sqlstringz1 &= " Wiesenabschnitte.Pflanzdatum"
        ' The joins are nested in parentheses because Jet requires that for more than one join.
        ' SQL Server accepts the same form, so one text serves both engines.
        sqlstringz1 &= " FROM ((((((((BuchungPersonen INNER JOIN"
        sqlstringz1 &= " Buchung ON BuchungPersonen.Buchungsnr = Buchung.Buchungsnr AND BuchungPersonen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sqlstringz1 &= " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sqlstringz1 &= " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sqlstringz1 &= " Personen ON BuchungPersonen.Personencode = Personen.Code) INNER JOIN"
        sqlstringz1 &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sqlstringz1 &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        ' The outer joins keep lines that have no yearly cost entry or no activity entry.
        ' NormalLohn, AlternativLohn and Beschreibung are then null and must be handled by whoever
        ' reads the table.
        sqlstringz1 &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
        sqlstringz1 &= " JahrPersonenKosten ON BuchungPersonen.Wirtschaftsjahr = JahrPersonenKosten.Wirtschaftsjahr AND"
        sqlstringz1 &= " BuchungPersonen.Personencode = JahrPersonenKosten.PersonenCode) LEFT OUTER JOIN"
        sqlstringz1 &= " Tatigkeiten ON BuchungPersonen.Taetigkeitscode = Tatigkeiten.Code)"

        If sAccess = 1 Then
            ' In the Jet branch the dates are concatenated in their default string form and parsed
            ' by datevalue. The Wnr and Wnr2 years, like both dates, are inclusive bounds.
            sqlstringz1 &= " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        Else
            ' Style 104 parses dd.mm.yyyy, so the Dates are written in that form, whatever the
            ' current culture. BETWEEN includes both bounds.
            sqlstringz1 &= " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME, '" & IstFormatDate(dEnddate) & "', 104))"
        End If

        ' GROUP BY names every selected column, so fully identical rows collapse into one, and the
        ' HAVING fragments may refer to any selected column.
        sqlstringz1 &= " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.Flaeche, Buchung.Buchungsdatum, BuchungPersonen.Taetigkeitscode,"
        sqlstringz1 &= " Personen.Nachname, Personen.Vorname, Wiesen.Wiesenname, Sorten.Sortenname, BuchungPersonen.Personencode,"
        sqlstringz1 &= " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungPersonen.Stunden, Tatigkeiten.Beschreibung, Buchung.Buchungsnr,"
        sqlstringz1 &= " Buchung.Wirtschaftsjahr, JahrPersonenKosten.NormalLohn, JahrPersonenKosten.AlternativLohn, Wiesen.Gesamtflaeche,"
        sqlstringz1 &= " Wiesenabschnitte.Pflanzdatum"
        ' ssql and pcode are inserted verbatim. Either one empty leaves an incomplete HAVING
        ' clause and the query fails.
        sqlstringz1 &= " HAVING " & ssql & " and " & pcode
        ' With tatcode set, person rows are sorted by activity description instead of booking
        ' date, and Buchungsnr drops out of the sort.
        If Not tatcode Then
            sqlstringz1 &= " ORDER BY Personen.nachname, Buchung.Buchungsdatum, wiesen.wiesenname, sorten.sortenname, Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"
        Else
            sqlstringz1 &= " ORDER BY Personen.nachname, Tatigkeiten.Beschreibung, wiesen.wiesenname, sorten.sortenname, Buchung.Wirtschaftsjahr"
        End If

        ' The Maschinen query follows the Personen pattern, with hours and yearly machine costs
        ' instead of wages and no activity join.
        sqlstringz2 = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche,"

        sqlstringz2 &= " Buchung.Buchungsdatum, BuchungMaschinen.Stunden,"
        sqlstringz2 &= " JahrMaschinenKosten.Kosten_Fix, JahrMaschinenKosten.Alternativkosten, Maschinen.Bezeichnung, Wiesen.Wiesenname,"
        sqlstringz2 &= " Sorten.Sortenname, BuchungMaschinen.Maschinencode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche as WGesamtflaeche,"

        sqlstringz2 &= " Wiesenabschnitte.Pflanzdatum"
        sqlstringz2 &= " FROM (((((((BuchungMaschinen INNER JOIN"
        sqlstringz2 &= " Buchung ON BuchungMaschinen.Buchungsnr = Buchung.Buchungsnr AND BuchungMaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sqlstringz2 &= " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sqlstringz2 &= " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sqlstringz2 &= " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code) INNER JOIN"
        sqlstringz2 &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sqlstringz2 &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        ' Machine lines without a JahrMaschinenKosten row for their year stay in the result with
        ' null Kosten_Fix and Alternativkosten.
        sqlstringz2 &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
        sqlstringz2 &= " JahrMaschinenKosten ON BuchungMaschinen.Wirtschaftsjahr = JahrMaschinenKosten.Wirtschaftsjahr AND"
        sqlstringz2 &= " BuchungMaschinen.Maschinencode = JahrMaschinenKosten.MaschinenCode)"


        If sAccess = 1 Then
            sqlstringz2 &= " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        Else
            sqlstringz2 &= " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME, '" & IstFormatDate(dEnddate) & "', 104))"
        End If

        sqlstringz2 &= " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Gesamtflaeche, BuchungWiesenabschnitte.Flaeche, Buchung.Buchungsdatum,"
        sqlstringz2 &= " Maschinen.Bezeichnung, Wiesen.Wiesenname, Sorten.Sortenname, BuchungMaschinen.Maschinencode,"
        sqlstringz2 &= " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMaschinen.Stunden, Buchung.Buchungsnr,"
        sqlstringz2 &= " Buchung.Wirtschaftsjahr, JahrMaschinenKosten.Kosten_Fix, JahrMaschinenKosten.Alternativkosten, Wiesen.Gesamtflaeche,"
        sqlstringz2 &= " Wiesenabschnitte.Pflanzdatum"
        sqlstringz2 &= " HAVING " & ssql & " and " & mcode
        sqlstringz2 &= " ORDER BY Maschinen.Bezeichnung, Buchung.Buchungsdatum, wiesen.wiesenname, Buchung.Wirtschaftsjahr"

        ' The Mittel query is held in sqlstringz4. Besides area it carries the booking's Gesamthl
        ' and each section's hl, and the unit comes from BuchungMittel.Einheit.
        sqlstringz4 = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamtflaeche, Buchung.Gesamthl, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche,"
        sqlstringz4 &= " Buchung.Buchungsdatum, BuchungMittel.Menge, BuchungMittel.Einheit, BuchungWiesenabschnitte.hl,"
        sqlstringz4 &= " JahrMittelkosten.preis, Mittel.Bezeichnung, Wiesen.Wiesenname,"
        sqlstringz4 &= " Sorten.Sortenname, BuchungMittel.Mittelcode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche as WGesamtflaeche,"
        sqlstringz4 &= " Wiesenabschnitte.Pflanzdatum, Mittel.Mittelart, Mittelart.Mittelart as MittelartBez"
        sqlstringz4 &= " FROM ((((((((BuchungMittel INNER JOIN"
        sqlstringz4 &= " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sqlstringz4 &= " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sqlstringz4 &= " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sqlstringz4 &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sqlstringz4 &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sqlstringz4 &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sqlstringz4 &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        ' The inner join on MittelArt drops every Mittel whose Mittelart code has no MittelArt
        ' row. The price join that follows is an outer join, so a missing yearly price only yields
        ' a null preis.
        sqlstringz4 &= " MittelArt ON Mittel.Mittelart = MittelArt.Code) LEFT OUTER JOIN"
        sqlstringz4 &= " JahrMittelKosten ON BuchungMittel.Wirtschaftsjahr = JahrMittelkosten.Wirtschaftsjahr AND"
        sqlstringz4 &= " BuchungMittel.MittelCode = JahrMittelKosten.Mittelcode)"

        If sAccess = 1 Then
            sqlstringz4 &= " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        Else
            sqlstringz4 &= " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME, '" & IstFormatDate(dEnddate) & "', 104))"
        End If

        sqlstringz4 &= " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Gesamtflaeche, Buchung.Gesamthl, BuchungWiesenabschnitte.Flaeche, Buchung.Buchungsdatum,"
        sqlstringz4 &= " Mittel.Bezeichnung, Wiesen.Wiesenname, Sorten.Sortenname, BuchungMittel.Mittelcode,"
        sqlstringz4 &= " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMittel.Menge, Buchung.Buchungsnr,"
        sqlstringz4 &= " Buchung.Wirtschaftsjahr, JahrMittelKosten.Preis, Wiesen.Gesamtflaeche, BuchungMittel.Einheit,"
        sqlstringz4 &= " Wiesenabschnitte.Pflanzdatum, Mittel.Mittelart, Mittelart.Mittelart, Buchungwiesenabschnitte.hl"
        sqlstringz4 &= " HAVING " & ssql & " and " & micode
        sqlstringz4 &= " ORDER BY Mittel.Bezeichnung, Buchung.Buchungsdatum, wiesen.wiesenname, Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"

        ' The Material query is held in sqlstringz3. Its unit text comes from Einheiten through
        ' Material.EinheitCode.
        sqlstringz3 = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamtflaeche, Buchung.Gesamthl, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche,"

        sqlstringz3 &= " Buchung.Buchungsdatum, BuchungMaterial.Menge, BuchungWiesenabschnitte.hl,"
        sqlstringz3 &= " JahrMaterialkosten.preis, material.Bezeichnung, Wiesen.Wiesenname,"
        sqlstringz3 &= " Sorten.Sortenname, BuchungMaterial.Materialcode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche as WGesamtflaeche,"
        sqlstringz3 &= " Wiesenabschnitte.Pflanzdatum, material.materialartcode, materialart.bezeichnung as MaterialartBez, Einheiten.Bezeichnung AS Einheit"
        sqlstringz3 &= " FROM (((((((((BuchungMaterial INNER JOIN"
        sqlstringz3 &= " Buchung ON BuchungMaterial.Buchungsnr = Buchung.Buchungsnr AND BuchungMaterial.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sqlstringz3 &= " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sqlstringz3 &= " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sqlstringz3 &= " material ON BuchungMaterial.materialcode = material.Code) INNER JOIN"
        sqlstringz3 &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sqlstringz3 &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sqlstringz3 &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        ' These two inner joins drop materials that lack a materialart or an Einheiten row, even
        ' when they were booked.
        sqlstringz3 &= " materialart ON material.materialartcode = materialart.Code) INNER JOIN"
        sqlstringz3 &= " Einheiten ON Material.EinheitCode = Einheiten.Code) LEFT OUTER JOIN"
        sqlstringz3 &= " JahrMaterialKosten ON BuchungMaterial.Wirtschaftsjahr = JahrMaterialkosten.Wirtschaftsjahr AND"
        sqlstringz3 &= " BuchungMaterial.Materialcode = JahrMaterialKosten.materialcode)"

        If sAccess = 1 Then
            sqlstringz3 &= " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        Else
            sqlstringz3 &= " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME, '" & IstFormatDate(dEnddate) & "', 104))"
        End If

        sqlstringz3 &= " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Gesamtflaeche, Buchung.Gesamthl, BuchungWiesenabschnitte.Flaeche, Buchung.Buchungsdatum,"
        sqlstringz3 &= " material.Bezeichnung, Wiesen.Wiesenname, Sorten.Sortenname, BuchungMaterial.materialcode,"
        sqlstringz3 &= " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMaterial.Menge, Buchung.Buchungsnr,"
        sqlstringz3 &= " Buchung.Wirtschaftsjahr, JahrMaterialKosten.Preis, Wiesen.Gesamtflaeche,"
        sqlstringz3 &= " Wiesenabschnitte.Pflanzdatum, material.materialartcode, materialart.bezeichnung, Buchungwiesenabschnitte.hl, Einheiten.Bezeichnung"
        sqlstringz3 &= " HAVING " & ssql & " and " & macode
        sqlstringz3 &= " ORDER BY material.Bezeichnung, Buchung.Buchungsdatum, wiesen.wiesenname, Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"
        sqlstring = ""
        'Kostenstellen anhängen

        Dim i As Int32
        Dim strwiesenab As String
        Dim strwiesen As String
        Dim wiesenabWerte As New List(Of String)
        Dim wiesenWerte As New List(Of String)
        ' Both filters start as match-all conditions. The first is exactly 32 characters and the
        ' second exactly 22, and the Mid offsets and the comparisons below depend on those
        ' lengths.
        strwiesenab = "(wiesenabschnitte.code LIKE '%')"
        strwiesen = "(Wiesen.code LIKE '%')"
        ' Row 0 is skipped. Each selected row appends one ? placeholder and adds the text in its
        ' column 0 to the list in the same order, because OleDb binds ? markers by position.
        For i = 1 To grdKomplettWiesenab.Rows.Count - 1
            If grdKomplettWiesenab.Rows(i).Selected Then 'Prüfen ob kst eingegeben wurde
                strwiesenab &= "(wiesenabschnitte.Code LIKE ?) OR "
                wiesenabWerte.Add(Convert.ToString(grdKomplettWiesenab.Item(i, 0)))
            End If
        Next
        If strwiesenab <> "(wiesenabschnitte.code LIKE '%')" Then
            ' With two selected sections, the string is the 32-character prefix followed by
            ' "(wiesenabschnitte.Code LIKE ?) OR " twice. Mid starts at character 33 and takes
            ' Length minus 36 characters, which drops the prefix and the trailing " OR ", leaving
            ' two conditions joined by OR.
            strwiesenab = Mid(strwiesenab, 33, strwiesenab.Length - 36)
        End If
        For i = 1 To grdKomplettWiesen.Rows.Count - 1
            If grdKomplettWiesen.Rows(i).Selected Then
                strwiesen &= "(Wiesen.code LIKE ?) OR "
                wiesenWerte.Add(Convert.ToString(grdKomplettWiesen.Item(i, 0)))
            End If
        Next
        If strwiesen <> "(Wiesen.code LIKE '%')" Then
            ' Here the same trimming uses the 22-character prefix: start at 23 and take Length
            ' minus 26.
            strwiesen = Mid(strwiesen, 23, strwiesen.Length - 26)
        End If

        ' Selecting row 1 overrides every other selection. The filter goes back to match-all and
        ' the values are cleared, so no parameter is left without its ? marker. Each grid needs at
        ' least two rows, or Rows(1) throws.
        If grdKomplettWiesen.Rows(1).Selected Then
            strwiesen = "(wiesen.code LIKE '%')"
            wiesenWerte.Clear()
        End If

        If grdKomplettWiesenab.Rows(1).Selected Then
            strwiesenab = "(wiesenabschnitte.Code LIKE '%')"
            wiesenabWerte.Clear()
        End If

        ' bwiesen gives Haupt every Wiesen column. bwiesenab gives each section with its Wiese and
        ' Sorte names. Both forms include the Code column used as the parent key.
        If bwiesen Then
            sqlstring = "Select * from wiesen where " & strwiesen
        ElseIf bwiesenab Then

            sqlstring = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Code"
            sqlstring &= " FROM ((Wiesen INNER JOIN"
            sqlstring &= " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
            sqlstring &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            sqlstring &= " WHERE " & strwiesenab

        End If

        Adapter = New OleDbDataAdapter(sqlstring, strzusatz)
        ' Only the list for the chosen mode is bound, since only that mode's filter text contains
        ' ? markers. The @p names are just labels, because binding follows the order of the
        ' AddWithValue calls.
        Dim filterWerte As List(Of String) = Nothing
        If bwiesen Then
            filterWerte = wiesenWerte
        ElseIf bwiesenab Then
            filterWerte = wiesenabWerte
        End If
        If filterWerte IsNot Nothing Then
            For i = 0 To filterWerte.Count - 1
                Adapter.SelectCommand.Parameters.AddWithValue("@p" & i.ToString(), filterWerte(i))
            Next
        End If
        ' Each adapter builds its own connection from strzusatz. Fill opens and closes it, so the
        ' five queries run one after another on separate connections.
        Adapterp = New OleDbDataAdapter(sqlstringz1, strzusatz)
        Adapterm = New OleDbDataAdapter(sqlstringz2, strzusatz)
        Adapter2 = New OleDbDataAdapter(sqlstringz4, strzusatz)
        Adaptermat = New OleDbDataAdapter(sqlstringz3, strzusatz)
        ' Fill creates the columns from each result set, so the child tables carry the SQL
        ' aliases: Wiesengesamtflaeche in Personen and WGesamtflaeche in the other three.
        Adapter.Fill(dta)
        Adapterp.Fill(dtp)
        Adapterm.Fill(dtma)
        Adapter2.Fill(dtmi)
        Adaptermat.Fill(dtmat)
        ds.Tables.Add(dta)
        ds.Tables.Add(dtp)
        ds.Tables.Add(dtma)
        ds.Tables.Add(dtmi)
        ds.Tables.Add(dtmat)
        drCurrent = ds.Tables("Haupt")
        Dim ParentColumn(0) As DataColumn
        ' The name lookup is case-insensitive, so "code" finds the Code column in either Haupt
        ' form.
        ParentColumn(0) = drCurrent.Columns("code")
        dca = ParentColumn
        drCurrent = Nothing


        If bwiesenab Then
            Dim drc As DataTable
            ' Table lookups by name are also case-insensitive, so "maschinen", "mittel" and
            ' "material" find the tables created above as Maschinen, Mittel and Material.
            drc = ds.Tables("Personen")
            Dim ChildColumn(0) As DataColumn
            ChildColumn(0) = drc.Columns("WiesenabschnittCode")
            dcm = ChildColumn
            drc = Nothing

            drc = ds.Tables("maschinen")
            ' ReDim without Preserve allocates a new array. That keeps dcm, dci, dtm and dcmat
            ' separate. Reusing one array would leave all four pointing at the Material column.
            ReDim ChildColumn(0)
            ChildColumn(0) = drc.Columns("WiesenabschnittCode")
            dci = ChildColumn
            drc = Nothing

            drc = ds.Tables("mittel")
            ReDim ChildColumn(0)
            ChildColumn(0) = drc.Columns("WiesenabschnittCode")
            dtm = ChildColumn
            drc = Nothing

            drc = ds.Tables("material")
            ReDim ChildColumn(0)
            ChildColumn(0) = drc.Columns("WiesenabschnittCode")
            dcmat = ChildColumn
            drc = Nothing
        ElseIf bwiesen Then
            Dim drc As DataTable
            drc = ds.Tables("Personen")
            Dim ChildColumn(0) As DataColumn
            ChildColumn(0) = drc.Columns("WiesenCode")
            dcm = ChildColumn
            drc = Nothing

            drc = ds.Tables("maschinen")
            ReDim ChildColumn(0)
            ChildColumn(0) = drc.Columns("WiesenCode")
            dci = ChildColumn
            drc = Nothing

            drc = ds.Tables("mittel")
            ReDim ChildColumn(0)
            ChildColumn(0) = drc.Columns("WiesenCode")
            dtm = ChildColumn
            drc = Nothing

            drc = ds.Tables("material")
            ReDim ChildColumn(0)
            ChildColumn(0) = drc.Columns("WiesenCode")
            dcmat = ChildColumn
            drc = Nothing
        End If
        ds.Relations.Clear()
        ' These relations are created with the default constraints: a unique constraint on the
        ' parent Code column and a foreign-key constraint on each child key. Every child key must
        ' therefore appear among the Haupt rows, or Add throws. The caller's fragments have to
        ' keep the child rows within the grid selection. Callers reach child rows through these
        ' relation names exactly as written.
        ds.Relations.Add(New DataRelation("Haupt2Pesonen", dca, dcm))
        ds.Relations.Add(New DataRelation("Haupt2Maschinen", dca, dci))
        ds.Relations.Add(New DataRelation("Haupt2Mittel", dca, dtm))
        ds.Relations.Add(New DataRelation("Haupt2Material", dca, dcmat))

        ' The returned DataSet holds Haupt, Personen, Maschinen, Mittel and Material in that
        ' order, each linked to Haupt through its relation.
        Return ds
    End Function

End Class
