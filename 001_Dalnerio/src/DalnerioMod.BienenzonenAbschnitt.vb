Imports ADODB

Partial Module DalnerioMod

    ''' <summary>
    ''' Collects every bee-hazardous booking of one meadow section in business year nWirtschaftsJahr
    ''' whose date lies in a zone ban period. Zones 1 to 6 are checked in turn. Non-empty
    ''' d1start/d1end replace the stored start/end of every zone alike, and gap selects bookings by
    ''' Buchung.gap. Returns one line per hit, each starting with a space and ending in vbCrLf, or
    ''' an empty string when nothing matches.
    ''' </summary>
    Function bienespezialwab(ByVal wabcode As String, ByVal d1start As String, ByVal d1end As String, ByVal gap As Boolean) As String
        ' Fixed to True, so only products flagged as bee-hazardous are ever checked.
        Dim Bienengefahr As Boolean = True
        ' Every zone appends its hits to this buffer, and nothing clears it between zones. The
        ' return value is therefore the six zone passes joined in order, and a section matched by
        ' two overlapping zones contributes a line from each.
        Dim fehler As String = ""
        ' Zones 2 and 3 require UUID <> '' and zones 4 to 6 require UUID = ''. A NULL UUID
        ' satisfies neither comparison, so without this step such sections would escape all five
        ' zones. This writes to the whole table on every call, not only to the checked section.
        conn.Execute("UPDATE wiesenabschnitte SET UUID='' WHERE UUID IS NULL")
        ' One recordset serves all six zone lookups. Each lookup opens it, reads at most the first
        ' row and closes it in the Finally, so that the next zone can open it again.
        Dim rBienenzone As New ADODB.Recordset
        ' Each zone starts its query with a plain assignment rather than an append, so no text
        ' from the previous zone's query carries over into the next one.
        Dim sSQL As Object = ""
        ' All six booking queries share this recordset. It is opened and closed only when the
        ' current zone has a row, which keeps the Open and Close calls paired.
        Dim buchungen As New ADODB.Recordset
        Dim buchsql As String = ""
        Dim jahr As Integer = 0
        Dim mo1 As Integer = 0
        Dim flaeche As String = ""
        Dim kg As String = ""
        Dim anzgruen As Integer = 0
        ' When a zone has no row, these two keep the previous zone's period, or the default Date
        ' before the first zone. The query text is still built from them, but it is never opened,
        ' so those values do not reach the result.
        Dim bienezoneStart As Date
        Dim bienezoneEnd As Date
        ' This flag is recomputed for each zone and gates three steps of that zone: loading the
        ' period, opening the booking query and closing it. Because it is overwritten each time, a
        ' missing row for one zone does not affect the other zones.
        Dim bZone As Boolean
        ' Zone periods come from bienenzonen by code. When no row exists, that zone is not
        ' checked, whatever d1start/d1end hold.
        rBienenzone.Open("select * from bienenzonen where code='1'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' An empty recordset reports EOF and BOF together, so a found row means both are false. If
        ' several rows share the same code, only the first row returned is read, because nothing
        ' moves past it.
        bZone = Not rBienenzone.EOF And Not rBienenzone.BOF
        ' The Try has no Catch, so an unreadable override or a NULL stored date still propagates
        ' to the caller; the Finally only closes the lookup first. Lines already gathered from
        ' earlier zones are lost, because the function leaves without returning them.
        Try
        If bZone Then
            ' An empty string means the stored date is used. A NULL datum or enddatum cannot be
            ' assigned to a Date and raises an exception.
            If d1start = "" Then
                bienezoneStart = rBienenzone.Fields("datum").Value
            Else
                ' CDate parses with the current culture and throws on text it cannot read as a
                ' date.
                bienezoneStart = CDate(d1start)
            End If
            ' d1start and d1end are checked separately, so a caller may override only one bound.
            ' With d1start empty and d1end set, each zone keeps its own stored start, but all six
            ' zones end on the same supplied day.
            If d1end = "" Then
                bienezoneEnd = rBienenzone.Fields("enddatum").Value
            Else
                bienezoneEnd = CDate(d1end)
            End If
        End If
        Finally
        ' The same recordset is reopened for each zone, so it must be closed here, because ADO
        ' does not allow Open on a recordset that is already open.
        rBienenzone.Close()
        End Try
        ' The query is rebuilt for each zone. The six versions differ only in the UUID filter, the
        ' altitude range and the period.
        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        ' Wirkstoffe.Code is selected and grouped beside the name. Two ingredients that share a
        ' name but have different codes therefore stay separate rows, and each produces its own
        ' line.
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, "
        ' BluehErnteBeginn is joined on section and year, so these columns repeat for every
        ' booking of the section. If that table held two rows for one section and year with
        ' different values, each hit would be grouped, and reported, once per such row.
        sSQL = sSQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        ' MittelWirkstoffe yields one row per active ingredient, so one booking of a product with
        ' two ingredients gives two result lines. The inner join to BluehErnteBeginn drops
        ' sections without a bloom row for this business year.
        sSQL = sSQL & " FROM (((((((((BuchungWiesenabschnitte INNER JOIN"
        ' Booking numbers are matched together with the business year, so a booking number that is
        ' reused in another year never joins to this year's section or product rows.
        sSQL = sSQL & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL = sSQL & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL = sSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        ' Wiesenabschnitte supplies the altitude and, for zones 2 to 6, the UUID that decide which
        ' zone a booking falls into. A NULL Meereshoehe fails every BETWEEN, so such a section is
        ' never reported by any zone.
        sSQL = sSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        ' Buchung is also joined on number and year. It supplies the booking date that is compared
        ' with the zone period and the gap flag that is compared with the argument.
        sSQL = sSQL & " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND "
        ' The nine opening parentheses match the nine INNER JOINs, with one closing parenthesis
        ' per join, which is the nesting Access requires for more than one join. Any join that is
        ' added or removed must keep that balance.
        sSQL = sSQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
        ' Zone 1 has no UUID condition, so it applies to sections with and without a UUID.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Bienengefahr =" & IstTrue(Bienengefahr) & ") and (Buchung.gap =" & IstTrue(gap) & ")"
        ' Grouping by every selected column collapses identical rows. Buchungsnr is not selected,
        ' so the same product booked on the same date under two booking numbers is reported once.
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        ' Every non-aggregated column in the SELECT must also appear in this list, or the query is
        ' rejected. A column added to any of the six SELECT lists therefore has to be added to its
        ' GROUP BY as well.
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        ' sAccess = 1 selects Access syntax (val, datevalue); any other value builds the SQL
        ' Server form with CONVERT.
        If sAccess = 1 Then
            ' BETWEEN includes both bounds, for altitudes and dates. A section at exactly 500 m
            ' with a UUID therefore matches zone 1 and zone 2 and is reported twice. Above 2000 m
            ' no zone matches at all.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(0) AND val(500)) AND (Buchungsdatum BETWEEN datevalue('" & bienezoneStart & "') AND datevalue('" & bienezoneEnd & "'))"
        Else
            ' Style 104 reads day.month.year with dots, so both Dates are written in that form,
            ' without a time of day, whatever the current culture's format is.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 0 AND 500) AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(bienezoneStart) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(bienezoneEnd) & "', 104))"
        End If
        ' Quotes in wabcode are doubled so the value stays inside the string literal. Filtering in
        ' HAVING works here because WiesenabschnittCode is a grouped column.
        sSQL = sSQL & " AND (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(wabcode, "'", "''") & "')"
        ' With a single section selected, rows that share meadow name and variety come back in
        ' whatever order the database chooses. The booking dates of one zone are therefore not
        ' guaranteed to appear in sequence.
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        ' Opened forward-only, so the loop can only advance with MoveNext.
        If bZone Then buchungen.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' An empty result has both EOF and BOF set, and the zone then adds nothing.
        If bZone AndAlso Not buchungen.EOF AndAlso Not buchungen.BOF Then
            ' Each row yields one line. The booking date, planting date and zone period inside it
            ' are turned into text by VB's default conversion, so their printed format follows the
            ' current culture.
            Do Until buchungen.EOF
                ' Bezeichnung is Mittel.Bezeichnung, the product name, because the ingredient's
                ' Bezeichnung is aliased to wirkstoff. ADO field lookup ignores case, so
                ' wiesenname matches Wiesenname. The period shown is the one actually used,
                ' including any override.
                fehler = fehler & " " & "Falscher Zeitraum - Zone 0-500 m: Einsatz am " & buchungen.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & bienezoneStart & " - " & bienezoneEnd & " - " & buchungen.Fields("Bezeichnung").Value & " - " & buchungen.Fields("wirkstoff").Value & ": " & buchungen.Fields("wiesenname").Value & " " & buchungen.Fields("sortenname").Value & " " & buchungen.Fields("pflanzdatum").Value & vbCrLf
                ' Without this step the forward-only cursor never reaches EOF, and the loop does
                ' not end.
                buchungen.MoveNext()
            Loop
        End If
        ' Closed before the next zone reuses the same object.
        If bZone Then buchungen.Close()
        ' Zone 2 repeats zone 1's steps with code '2'. This Open succeeds only because zone 1's
        ' Finally has already closed the same recordset.
        rBienenzone.Open("select * from bienenzonen where code='2'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' As in zone 1, only the presence of a row for code '2' decides whether this zone is
        ' checked at all.
        bZone = Not rBienenzone.EOF And Not rBienenzone.BOF
        ' This block has the same Try/Finally shape as zone 1. A failure while loading zone 2's
        ' period ends the call and discards zone 1's lines.
        Try
        If bZone Then
            ' The same d1start override applies here. With a non-empty argument, all six zones
            ' share one start date and differ only in altitude range and UUID filter.
            If d1start = "" Then
                bienezoneStart = rBienenzone.Fields("datum").Value
            Else
                bienezoneStart = CDate(d1start)
            End If
            If d1end = "" Then
                bienezoneEnd = rBienenzone.Fields("enddatum").Value
            Else
                bienezoneEnd = CDate(d1end)
            End If
        End If
        Finally
        rBienenzone.Close()
        End Try
        ' From here the query matches zone 1's, except that Wiesenabschnitte.UUID is added to both
        ' the SELECT and the GROUP BY lists, which keeps the grouping rule valid.
        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.UUID, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, "
        sSQL = sSQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        sSQL = sSQL & " FROM (((((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL = sSQL & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL = sSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL = sSQL & " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
        ' Zones 2 and 3 only cover sections that have a non-empty UUID.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Bienengefahr = " & IstTrue(Bienengefahr) & ") and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID <> '')"
        ' UUID sits at a different position in this list than in the SELECT. The order of GROUP BY
        ' columns does not change which rows are returned.
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Wiesenabschnitte.UUID, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        ' In the Access branch each Date is turned into text by VB's current-culture conversion
        ' and handed to datevalue, which keeps only the date part.
        If sAccess = 1 Then
            ' The bound 500 also belongs to zone 1, and 750 also belongs to zone 3, so sections at
            ' those altitudes are checked by two zones.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(500) AND val(750)) AND (Buchungsdatum BETWEEN datevalue('" & bienezoneStart & "') AND datevalue('" & bienezoneEnd & "'))"
        Else
            ' Both bounds are whole days. A Buchungsdatum that carries a time of day on the last
            ' day of the period therefore lies after the upper bound and is not reported.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 500 AND 750) AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(bienezoneStart) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(bienezoneEnd) & "', 104))"
        End If
        ' The section filter is repeated in each zone. A section outside every altitude range, or
        ' one checked in a zone without a bienenzonen row, gets no line from that zone.
        sSQL = sSQL & " AND (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(wabcode, "'", "''") & "')"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        ' The query is opened with the same options as in zone 1, and only this zone's rows are
        ' read before the Close below.
        If bZone Then buchungen.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If bZone AndAlso Not buchungen.EOF AndAlso Not buchungen.BOF Then
            Do Until buchungen.EOF
                ' The label "Zone 500-750 m" restates the altitude range that is hard-coded in
                ' this zone's HAVING clause. Changing only one of them leaves the message and the
                ' filter out of step.
                fehler = fehler & " " & "Falscher Zeitraum - Zone 500-750 m: Einsatz am " & buchungen.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & bienezoneStart & " - " & bienezoneEnd & " - " & buchungen.Fields("Bezeichnung").Value & " - " & buchungen.Fields("wirkstoff").Value & ": " & buchungen.Fields("wiesenname").Value & " " & buchungen.Fields("sortenname").Value & " " & buchungen.Fields("pflanzdatum").Value & vbCrLf
                buchungen.MoveNext()
            Loop
        End If
        ' Closing is tied to bZone to match the conditional Open above, because closing an ADO
        ' recordset that was never opened raises an error.
        If bZone Then buchungen.Close()
        ' Zone 3 uses code '3' and the same UUID filter as zone 2, so zones 1, 2 and 3 form one
        ' altitude ladder for sections that have a UUID.
        rBienenzone.Open("select * from bienenzonen where code='3'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        bZone = Not rBienenzone.EOF And Not rBienenzone.BOF
        Try
        If bZone Then
            If d1start = "" Then
                bienezoneStart = rBienenzone.Fields("datum").Value
            Else
                bienezoneStart = CDate(d1start)
            End If
            If d1end = "" Then
                bienezoneEnd = rBienenzone.Fields("enddatum").Value
            Else
                bienezoneEnd = CDate(d1end)
            End If
        End If
        Finally
        rBienenzone.Close()
        End Try
        ' Zone 3's query text matches zone 2's apart from the altitude range in HAVING. The extra
        ' space in the select list has no effect on the SQL.
        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum,  Wiesenabschnitte.UUID, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, "
        sSQL = sSQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        sSQL = sSQL & " FROM (((((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL = sSQL & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL = sSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL = sSQL & " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
        ' Like zone 2, this needs a non-empty UUID. A section whose UUID is empty is only examined
        ' by zone 1 and by zones 4 to 6.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Bienengefahr = " & IstTrue(Bienengefahr) & ") and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID <> '')"
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesenabschnitte.UUID, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        If sAccess = 1 Then
            ' Despite the label "über 750m", the range ends at 2000 m.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(750) AND val(2000)) AND (Buchungsdatum BETWEEN datevalue('" & bienezoneStart & "') AND datevalue('" & bienezoneEnd & "'))"
        Else
            ' The SQL Server text must carry the same range as the Access text above it, because
            ' sAccess selects exactly one of the two for each call.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 750 AND 2000) AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(bienezoneStart) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(bienezoneEnd) & "', 104))"
        End If
        sSQL = sSQL & " AND (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(wabcode, "'", "''") & "')"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        If bZone Then buchungen.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If bZone AndAlso Not buchungen.EOF AndAlso Not buchungen.BOF Then
            Do Until buchungen.EOF
                fehler = fehler & " " & "Falscher Zeitraum - Zone über 750m VOG: Einsatz am " & buchungen.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & bienezoneStart & " - " & bienezoneEnd & " - " & buchungen.Fields("Bezeichnung").Value & " - " & buchungen.Fields("wirkstoff").Value & ": " & buchungen.Fields("wiesenname").Value & " " & buchungen.Fields("sortenname").Value & " " & buchungen.Fields("pflanzdatum").Value & vbCrLf
                buchungen.MoveNext()
            Loop
        End If
        If bZone Then buchungen.Close()
        ' Zone 4 uses code '4'. Its row alone decides whether the 800 to 1000 m band is checked
        ' for sections without a UUID.
        rBienenzone.Open("select * from bienenzonen where code='4'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        bZone = Not rBienenzone.EOF And Not rBienenzone.BOF
        Try
        If bZone Then
            If d1start = "" Then
                bienezoneStart = rBienenzone.Fields("datum").Value
            Else
                bienezoneStart = CDate(d1start)
            End If
            If d1end = "" Then
                bienezoneEnd = rBienenzone.Fields("enddatum").Value
            Else
                bienezoneEnd = CDate(d1end)
            End If
        End If
        Finally
        rBienenzone.Close()
        End Try
        ' This query again matches zone 2's shape. Only the UUID comparison in WHERE and the
        ' altitude range in HAVING differ.
        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.UUID, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, "
        sSQL = sSQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        sSQL = sSQL & " FROM (((((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL = sSQL & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL = sSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL = sSQL & " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
        ' Zones 4 to 6 only cover sections with an empty UUID, which includes those turned from
        ' NULL at the start.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Bienengefahr = " & IstTrue(Bienengefahr) & ") and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID = '')"
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesenabschnitte.UUID, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        If sAccess = 1 Then
            ' Zones 4, 5 and 6 share their borders: a section at 800 m falls in zones 4 and 5, and
            ' one at 1000 m falls in zones 4 and 6.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(800) AND val(1000)) AND (Buchungsdatum BETWEEN datevalue('" & bienezoneStart & "') AND datevalue('" & bienezoneEnd & "'))"
        Else
            ' This is the SQL Server variant of zone 4's range. The bounds 800 and 1000 here and
            ' in the Access text must be kept equal.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 800 AND 1000) AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(bienezoneStart) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(bienezoneEnd) & "', 104))"
        End If
        sSQL = sSQL & " AND (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(wabcode, "'", "''") & "')"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        If bZone Then buchungen.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If bZone AndAlso Not buchungen.EOF AndAlso Not buchungen.BOF Then
            Do Until buchungen.EOF
                ' The double space after the dash is part of the label, as in zones 5 and 6, so a
                ' caller that matches the exact message text must allow for it.
                fehler = fehler & " " & "Falscher Zeitraum -  Zone 800m-1000m GARVIVO: Einsatz am " & buchungen.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & bienezoneStart & " - " & bienezoneEnd & " - " & buchungen.Fields("Bezeichnung").Value & " - " & buchungen.Fields("wirkstoff").Value & ": " & buchungen.Fields("wiesenname").Value & " " & buchungen.Fields("sortenname").Value & " " & buchungen.Fields("pflanzdatum").Value & vbCrLf
                buchungen.MoveNext()
            Loop
        End If
        If bZone Then buchungen.Close()
        ' Zone 5 uses code '5' and covers 500 to 800 m for sections without a UUID. Because zone 1
        ' has no UUID condition, an empty-UUID section at 500 m is also matched by zone 1.
        rBienenzone.Open("select * from bienenzonen where code='5'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        bZone = Not rBienenzone.EOF And Not rBienenzone.BOF
        Try
        If bZone Then
            If d1start = "" Then
                bienezoneStart = rBienenzone.Fields("datum").Value
            Else
                bienezoneStart = CDate(d1start)
            End If
            If d1end = "" Then
                bienezoneEnd = rBienenzone.Fields("enddatum").Value
            Else
                bienezoneEnd = CDate(d1end)
            End If
        End If
        Finally
        rBienenzone.Close()
        End Try
        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.UUID, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, "
        sSQL = sSQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        sSQL = sSQL & " FROM (((((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL = sSQL & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL = sSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL = sSQL & " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
        ' This is the same empty-UUID filter as in zone 4. A section with a UUID never reaches
        ' zones 4 to 6, whatever its altitude.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Bienengefahr = " & IstTrue(Bienengefahr) & ") and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID = '')"
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesenabschnitte.UUID, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        If sAccess = 1 Then
            ' Zone 5 lies below zone 4 but is checked after it, so the messages are not sorted by
            ' altitude.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(500) AND val(800)) AND (Buchungsdatum BETWEEN datevalue('" & bienezoneStart & "') AND datevalue('" & bienezoneEnd & "'))"
        Else
            ' Taken together, zones 1, 5, 4 and 6 cover 0 to 2000 m for sections without a UUID,
            ' and zones 1, 2 and 3 do the same for sections with one. Each altitude that two bands
            ' share is checked twice.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 500 AND 800) AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(bienezoneStart) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(bienezoneEnd) & "', 104))"
        End If
        sSQL = sSQL & " AND (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(wabcode, "'", "''") & "')"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        If bZone Then buchungen.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If bZone AndAlso Not buchungen.EOF AndAlso Not buchungen.BOF Then
            Do Until buchungen.EOF
                ' As in the other zones, the message shows the zone period actually used, not the
                ' booking's bloom dates, although those dates are part of the grouped row.
                fehler = fehler & " " & "Falscher Zeitraum -  Zone 500m-800m GARVIVO: Einsatz am " & buchungen.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & bienezoneStart & " - " & bienezoneEnd & " - " & buchungen.Fields("Bezeichnung").Value & " - " & buchungen.Fields("wirkstoff").Value & ": " & buchungen.Fields("wiesenname").Value & " " & buchungen.Fields("sortenname").Value & " " & buchungen.Fields("pflanzdatum").Value & vbCrLf
                buchungen.MoveNext()
            Loop
        End If
        If bZone Then buchungen.Close()
        ' Zone 6 uses code '6' and is the last zone, so its Finally also leaves the lookup
        ' recordset closed when the function returns.
        rBienenzone.Open("select * from bienenzonen where code='6'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        bZone = Not rBienenzone.EOF And Not rBienenzone.BOF
        Try
        If bZone Then
            If d1start = "" Then
                bienezoneStart = rBienenzone.Fields("datum").Value
            Else
                bienezoneStart = CDate(d1start)
            End If
            If d1end = "" Then
                bienezoneEnd = rBienenzone.Fields("enddatum").Value
            Else
                bienezoneEnd = CDate(d1end)
            End If
        End If
        Finally
        rBienenzone.Close()
        End Try
        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.UUID, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, "
        sSQL = sSQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        sSQL = sSQL & " FROM (((((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL = sSQL & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL = sSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL = sSQL & " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
        ' This empty-UUID filter is shared with zones 4 and 5, so a section turned from NULL to
        ' empty by the update at the start is examined here too.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Bienengefahr = " & IstTrue(Bienengefahr) & ") and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID = '')"
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesenabschnitte.UUID, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        If sAccess = 1 Then
            ' Zone 6 reaches 2000 m, the same top as zone 3, but the UUID filters keep the two
            ' zones apart. A section at 1500 m is checked by zone 3 if it has a UUID and by zone 6
            ' if it does not.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(1000) AND val(2000)) AND (Buchungsdatum BETWEEN datevalue('" & bienezoneStart & "') AND datevalue('" & bienezoneEnd & "'))"
        Else
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 1000 AND 2000) AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(bienezoneStart) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(bienezoneEnd) & "', 104))"
        End If
        sSQL = sSQL & " AND (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(wabcode, "'", "''") & "')"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        ' This Open runs only for a found zone-6 row, like the five before it, so at most one
        ' booking query is open at any moment.
        If bZone Then buchungen.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If bZone AndAlso Not buchungen.EOF AndAlso Not buchungen.BOF Then
            Do Until buchungen.EOF
                ' The lines are joined with no separator beyond their own vbCrLf. Splitting the
                ' result on vbCrLf therefore gives one entry per hit, each with a leading space,
                ' plus an empty entry after the last one.
                fehler = fehler & " " & "Falscher Zeitraum -  Zone über 1000m GARVIVO: Einsatz am " & buchungen.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & bienezoneStart & " - " & bienezoneEnd & " - " & buchungen.Fields("Bezeichnung").Value & " - " & buchungen.Fields("wirkstoff").Value & ": " & buchungen.Fields("wiesenname").Value & " " & buchungen.Fields("sortenname").Value & " " & buchungen.Fields("pflanzdatum").Value & vbCrLf
                buchungen.MoveNext()
            Loop
        End If
        ' The last booking query is closed only if zone 6 opened it. On a normal return, both
        ' recordsets are then closed, whichever zones ran.
        If bZone Then buchungen.Close()

        ' Lines appear in zone order 1 to 6 and, within each zone, by meadow name and then
        ' variety.
        bienespezialwab = fehler

    End Function
End Module
