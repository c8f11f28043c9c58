' Checks the current season's bookings of bee-hazardous agents against six altitude zones, each
' with a banned date window stored in bienenzonen, and returns a text that lists every booking
' falling inside a window. bienespezial first replaces NULL UUIDs in wiesenabschnitte with empty
' text. It then repeats one fixed pattern per zone: read the zone's row, build a joined and
' grouped query for one altitude band, run it only when the zone row exists, and append one line
' per result row. All queries use the shared connection conn, are limited to the year in
' nWirtschaftsJahr and switch between Access and CONVERT-based SQL on sAccess. The zones run in a
' fixed order, which sets the order of lines in the result.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Schedule
Imports C1.Win.C1Schedule.Recurrence
Imports System.Text.RegularExpressions
Imports System.Web.HttpServerUtility
Imports System.Management
Imports System.Web
Imports System.Runtime.InteropServices

Partial Module DalnerioMod

    ''' <summary>
    ''' Returns the accumulated violation text for bookings whose gap flag equals the argument; an
    ''' empty string means no booking matched any zone. The UPDATE below runs before any read, so
    ''' every call also writes to the database, even when nothing is found.
    ''' </summary>
    Public Function bienespezial(ByVal gap As Boolean) As String
        ' Collects the entries of all six zones. Each entry is a space, the message and vbCrLf, so
        ' two hits A and B give " A" & vbCrLf & " B" & vbCrLf, and the second line begins with a
        ' space.
        Dim Fehlermeldung As String = ""

        ' Zones 2 to 6 split sections by UUID = '' versus UUID <> ''. In SQL both tests are false
        ' for NULL, so without this update a section with a NULL UUID would drop out of every zone
        ' except the first. After it runs, each section is in one of the two groups.
        conn.Execute("UPDATE wiesenabschnitte SET UUID='' WHERE UUID IS NULL")

        ' Reused for each zone's lookup. It is closed after every read because an ADODB Recordset
        ' cannot be opened again while it is still open.
        Dim rBienengefahr As New ADODB.Recordset
        Dim sSQL As Object = ""
        ' Holds one zone's violation rows at a time. It is opened only when that zone's
        ' bienenzonen row exists and is closed under the same condition, because Close on a
        ' recordset that was never opened raises an error.
        Dim rwiesenabschnitte As New Recordset
        ' Keep the window of the last zone that had a row. When a later zone has no row, its SQL
        ' is still built with these stale values but is never run, so they do not reach the
        ' result.
        Dim DatumVon As Date
        Dim DatumBis As Date
        ' Set anew for each zone. Opening, looping and closing the zone's query are all guarded by
        ' it.
        Dim bZone As Boolean
        'zone 1
        rBienengefahr.Open("select * from bienenzonen where code='1'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' The dates are assigned only when a bienenzonen row exists. If a zone's row is missing,
        ' that zone is not checked. A NULL datum or enddatum cannot be assigned to a Date
        ' and raises an exception.
        bZone = Not rBienengefahr.EOF And Not rBienengefahr.BOF
        If bZone Then

            DatumVon = rBienengefahr.Fields("datum").Value
            DatumBis = rBienengefahr.Fields("enddatum").Value
        End If
        rBienengefahr.Close()

        ' The select list, joins and GROUP BY are repeated in all six blocks, differing only in
        ' the UUID column added from the zone 4 block on. A column change has to be made in each
        ' copy, and GROUP BY must list every selected column or the grouped query is rejected.
        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        ' The ingredient name is aliased to wirkstoff so it does not clash with
        ' Mittel.Bezeichnung, which the message reads under the plain name Bezeichnung.
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, "
        sSQL = sSQL & " BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        ' Every join is INNER, so a booked section is reported only if its agent has at least one
        ' MittelWirkstoffe row, the section has Sorten and Wiesen rows, and BluehErnteBeginn has a
        ' row for the same section and Wirtschaftsjahr. Each join is nested in parentheses around
        ' the previous one, the form Access needs for joins over more than two tables.
        sSQL = sSQL & " FROM (((((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        ' The result has one row per active ingredient. An agent with two Wirkstoffe in one
        ' booking yields two rows and therefore two message lines for the same application.
        sSQL = sSQL & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL = sSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        ' Booking numbers are matched together with Wirtschaftsjahr, here and in BuchungMittel, so
        ' a number that recurs in another year does not join across years.
        sSQL = sSQL & " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND "
        sSQL = sSQL & " BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode)"
        ' nWirtschaftsJahr is concatenated as a bare number. Both boolean filters go through
        ' IstTrue, so the constant True for Bienengefahr and the gap argument are written in the
        ' same literal form. Only bookings with a bee-hazard agent and the matching gap flag pass.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" &
        " AND (Mittel.Bienengefahr = " & IstTrue(True) & ")" &
        " and (Buchung.gap =" & IstTrue(gap) & ")"
        ' Grouping on every selected column works like DISTINCT: duplicate join rows, such as the
        ' same agent entered twice on one booking for one section, collapse into a single line.
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        ' Both filters sit in HAVING but act as row filters, because Meereshoehe and Buchungsdatum
        ' are grouping columns. BETWEEN includes both ends. A booking on DatumBis itself still
        ' counts, and a section at exactly 500 m matches this zone and also the 500 m band of the
        ' later zone for its UUID group, if the booking lies in both windows.
        If sAccess = 1 Then
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(0) AND val(500))" & _
                " AND (Buchungsdatum BETWEEN datevalue('" & DatumVon & "')" & _
                " AND datevalue('" & DatumBis & "'))"
        Else
            ' Style 104 parses dd.mm.yyyy, so the Date values are written in that form, without
            ' a time of day. The Access branch hands datevalue their text under the current
            ' culture.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 0 AND 500)" & _
                " AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(DatumVon) & "', 104)" & _
                " AND CONVERT(DATETIME,'" & IstFormatDate(DatumBis) & "', 104))"
        End If
        ' Sorting by field name and variety keeps each zone's lines grouped by field in the
        ' message.
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        ' If the zone row is missing, the query is skipped entirely and that zone adds nothing to
        ' the result.
        If bZone Then rwiesenabschnitte.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' Do ... Loop Until tests EOF only after the first pass, so this check keeps the body from
        ' reading Fields on an empty recordset, which would raise an error. With bZone False,
        ' AndAlso stops before the unopened recordset is touched.
        If bZone AndAlso Not rwiesenabschnitte.EOF AndAlso Not rwiesenabschnitte.BOF Then
            Do
                ' Dates in the text use the default Date-to-string conversion, so their format
                ' follows the current culture.
                Fehlermeldung = _
                    Fehlermeldung + " " + _
                     "Falscher Zeitraum - Zone 0-500 m: Einsatz am " & rwiesenabschnitte.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & DatumVon & " - " & DatumBis & " - " & rwiesenabschnitte.Fields("Bezeichnung").Value & " - " & rwiesenabschnitte.Fields("wirkstoff").Value & ": " & rwiesenabschnitte.Fields("wiesenname").Value & " " & rwiesenabschnitte.Fields("sortenname").Value & " " & rwiesenabschnitte.Fields("pflanzdatum").Value & vbCrLf

                rwiesenabschnitte.MoveNext()
            Loop Until rwiesenabschnitte.EOF
        End If
        If bZone Then rwiesenabschnitte.Close()

        'zone 2
        rBienengefahr.Open("select * from bienenzonen where code='5'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' The blocks read codes '1', '5', '2', '3', '4' and '6', in that order. The only link
        ' between a code and its altitude band is the block that reads it.
        bZone = Not rBienengefahr.EOF And Not rBienengefahr.BOF
        If bZone Then
            DatumVon = rBienengefahr.Fields("datum").Value
            DatumBis = rBienengefahr.Fields("enddatum").Value
        End If
        rBienengefahr.Close()

        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, "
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
        ' The UUID = '' filter limits this 500–800 m band to sections without a UUID. Sections
        ' with a UUID are checked in the 500–750 m band of the next block.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" &
            " AND (Mittel.Bienengefahr = " & IstTrue(True) & ")" &
            " and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID = '')"
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        If sAccess = 1 Then
            ' The 800 m bound is inclusive and the zone 5 block starts at 800. A section without a
            ' UUID at exactly 800 m is therefore reported by both blocks when the booking lies in
            ' both windows.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(500) AND val(800))" & _
                " AND (Buchungsdatum BETWEEN datevalue('" & DatumVon & "')" & _
                " AND datevalue('" & DatumBis & "'))"
        Else
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 500 AND 800)" & _
                " AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(DatumVon) & "', 104)" & _
                " AND CONVERT(DATETIME,'" & IstFormatDate(DatumBis) & "', 104))"
        End If
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        If bZone Then rwiesenabschnitte.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If bZone AndAlso Not rwiesenabschnitte.EOF AndAlso Not rwiesenabschnitte.BOF Then
            Do
                ' The message text is the same in all six blocks except for the zone label, so a
                ' change to its format must be copied into each block.
                Fehlermeldung = _
                    Fehlermeldung + " " + _
                     "Falscher Zeitraum - Zone 500-800 m: Einsatz am " & rwiesenabschnitte.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & DatumVon & " - " & DatumBis & " - " & rwiesenabschnitte.Fields("Bezeichnung").Value & " - " & rwiesenabschnitte.Fields("wirkstoff").Value & ": " & rwiesenabschnitte.Fields("wiesenname").Value & " " & rwiesenabschnitte.Fields("sortenname").Value & " " & rwiesenabschnitte.Fields("pflanzdatum").Value & vbCrLf

                rwiesenabschnitte.MoveNext()
            Loop Until rwiesenabschnitte.EOF
        End If
        If bZone Then rwiesenabschnitte.Close()

        'zone 3
        rBienengefahr.Open("select * from bienenzonen where code='2'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        bZone = Not rBienengefahr.EOF And Not rBienengefahr.BOF
        If bZone Then
            DatumVon = rBienengefahr.Fields("datum").Value
            DatumBis = rBienengefahr.Fields("enddatum").Value
        End If
        rBienengefahr.Close()

        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, "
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
        ' UUID <> '' limits this block to sections that carry a UUID, the counterpart of the
        ' previous block.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" &
            " AND (Mittel.Bienengefahr = " & IstTrue(True) & ")" &
            " and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID <> '')"
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        If sAccess = 1 Then
            ' For sections with a UUID the bands are 0–500, 500–750 and 750–2000. A section at
            ' exactly 750 m matches both this block and the next.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(500) AND val(750))" & _
                " AND (Buchungsdatum BETWEEN datevalue('" & DatumVon & "')" & _
                " AND datevalue('" & DatumBis & "'))"
        Else
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 500 AND 750)" & _
                " AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(DatumVon) & "', 104)" & _
                " AND CONVERT(DATETIME,'" & IstFormatDate(DatumBis) & "', 104))"
        End If
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        If bZone Then rwiesenabschnitte.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If bZone AndAlso Not rwiesenabschnitte.EOF AndAlso Not rwiesenabschnitte.BOF Then
            Do
                Fehlermeldung = _
                    Fehlermeldung + " " + _
                     "Falscher Zeitraum - Zone 500-750 m: Einsatz am " & rwiesenabschnitte.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & DatumVon & " - " & DatumBis & " - " & rwiesenabschnitte.Fields("Bezeichnung").Value & " - " & rwiesenabschnitte.Fields("wirkstoff").Value & ": " & rwiesenabschnitte.Fields("wiesenname").Value & " " & rwiesenabschnitte.Fields("sortenname").Value & " " & rwiesenabschnitte.Fields("pflanzdatum").Value & vbCrLf

                rwiesenabschnitte.MoveNext()
            Loop Until rwiesenabschnitte.EOF
        End If
        If bZone Then rwiesenabschnitte.Close()

        'zone 4
        rBienengefahr.Open("select * from bienenzonen where code='3'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        bZone = Not rBienengefahr.EOF And Not rBienengefahr.BOF
        If bZone Then
            DatumVon = rBienengefahr.Fields("datum").Value
            DatumBis = rBienengefahr.Fields("enddatum").Value
        End If
        rBienengefahr.Close()

        sSQL = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, "
        ' From this block on, UUID is also selected and grouped, but the message text does not
        ' read it.
        sSQL = sSQL & " Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.UUID, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap,"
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
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" &
            " AND (Mittel.Bienengefahr = " & IstTrue(True) & ")" &
            " and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID <> '')"
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.UUID, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        If sAccess = 1 Then
            ' Heights below 0 m or above 2000 m, or a NULL Meereshoehe, match no band in either
            ' UUID group, so bookings on such sections are never reported.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(750) AND val(2000))" & _
                " AND (Buchungsdatum BETWEEN datevalue('" & DatumVon & "')" & _
                " AND datevalue('" & DatumBis & "'))"
        Else
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 750 AND 2000)" & _
                " AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(DatumVon) & "', 104)" & _
                " AND CONVERT(DATETIME,'" & IstFormatDate(DatumBis) & "', 104))"
        End If
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        If bZone Then rwiesenabschnitte.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If bZone AndAlso Not rwiesenabschnitte.EOF AndAlso Not rwiesenabschnitte.BOF Then
            Do
                Fehlermeldung = _
                    Fehlermeldung + " " + _
                     "Falscher Zeitraum - Zone Über 750m VOG: Einsatz am " & rwiesenabschnitte.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & DatumVon & " - " & DatumBis & " - " & rwiesenabschnitte.Fields("Bezeichnung").Value & " - " & rwiesenabschnitte.Fields("wirkstoff").Value & ": " & rwiesenabschnitte.Fields("wiesenname").Value & " " & rwiesenabschnitte.Fields("sortenname").Value & " " & rwiesenabschnitte.Fields("pflanzdatum").Value & vbCrLf

                rwiesenabschnitte.MoveNext()
            Loop Until rwiesenabschnitte.EOF
        End If
        If bZone Then rwiesenabschnitte.Close()

        'zone 5
        rBienengefahr.Open("select * from bienenzonen where code='4'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        bZone = Not rBienengefahr.EOF And Not rBienengefahr.BOF
        If bZone Then
            DatumVon = rBienengefahr.Fields("datum").Value
            DatumBis = rBienengefahr.Fields("enddatum").Value
        End If
        rBienengefahr.Close()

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
        ' This block and the next return to sections without a UUID. They continue the 500–800 m
        ' band with 800–1000 m and 1000–2000 m.
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" &
            " AND (Mittel.Bienengefahr = " & IstTrue(True) & ")" &
            " and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID = '')"
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.UUID, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        If sAccess = 1 Then
            ' 1000 m lies in both this band and the next, so a booking there is listed twice when
            ' it falls in both zone windows.
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(800) AND val(1000))" & _
                " AND (Buchungsdatum BETWEEN datevalue('" & DatumVon & "')" & _
                " AND datevalue('" & DatumBis & "'))"
        Else
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 800 AND 1000)" & _
                " AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(DatumVon) & "', 104)" & _
                " AND CONVERT(DATETIME,'" & IstFormatDate(DatumBis) & "', 104))"
        End If
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        If bZone Then rwiesenabschnitte.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If bZone AndAlso Not rwiesenabschnitte.EOF AndAlso Not rwiesenabschnitte.BOF Then
            Do
                Fehlermeldung = _
                    Fehlermeldung + " " + _
                     "Falscher Zeitraum - Zone 800m-1000m GARVIVO: Einsatz am " & rwiesenabschnitte.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & DatumVon & " - " & DatumBis & " - " & rwiesenabschnitte.Fields("Bezeichnung").Value & " - " & rwiesenabschnitte.Fields("wirkstoff").Value & ": " & rwiesenabschnitte.Fields("wiesenname").Value & " " & rwiesenabschnitte.Fields("sortenname").Value & " " & rwiesenabschnitte.Fields("pflanzdatum").Value & vbCrLf

                rwiesenabschnitte.MoveNext()
            Loop Until rwiesenabschnitte.EOF
        End If

        If bZone Then rwiesenabschnitte.Close()

        'zone 6
        rBienengefahr.Open("select * from bienenzonen where code='6'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        bZone = Not rBienengefahr.EOF And Not rBienengefahr.BOF
        If bZone Then
            DatumVon = rBienengefahr.Fields("datum").Value
            DatumBis = rBienengefahr.Fields("enddatum").Value
        End If
        rBienengefahr.Close()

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
        sSQL = sSQL & " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" &
            " AND (Mittel.Bienengefahr = " & IstTrue(True) & ")" &
            " and (Buchung.gap =" & IstTrue(gap) & ") AND (Wiesenabschnitte.UUID = '')"
        sSQL = sSQL & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.UUID, "
        sSQL = sSQL & " Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Buchung.Buchungsdatum, Buchung.gap, BluehErnteBeginn.Bluehbeginn, "
        sSQL = sSQL & " BluehErnteBeginn.Erntebeginn, BluehErnteBeginn.Bluehende, Mittel.Bezeichnung, Mittel.Bienengefahr, Wiesenabschnitte.Meereshoehe"
        If sAccess = 1 Then
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN val(1000) AND val(2000))" & _
                " AND (Buchungsdatum BETWEEN datevalue('" & DatumVon & "')" & _
                " AND datevalue('" & DatumBis & "'))"
        Else
            sSQL = sSQL & " HAVING (Wiesenabschnitte.Meereshoehe BETWEEN 1000 AND 2000)" & _
                " AND (Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(DatumVon) & "', 104)" & _
                " AND CONVERT(DATETIME,'" & IstFormatDate(DatumBis) & "', 104))"
        End If
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        If bZone Then rwiesenabschnitte.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If bZone AndAlso Not rwiesenabschnitte.EOF AndAlso Not rwiesenabschnitte.BOF Then
            Do
                Fehlermeldung = _
                    Fehlermeldung + " " + _
                     "Falscher Zeitraum - Zone über 1000m GARVIVO: Einsatz am " & rwiesenabschnitte.Fields("Buchungsdatum").Value & " - Zonenverbot vom: " & DatumVon & " - " & DatumBis & " - " & rwiesenabschnitte.Fields("Bezeichnung").Value & " - " & rwiesenabschnitte.Fields("wirkstoff").Value & ": " & rwiesenabschnitte.Fields("wiesenname").Value & " " & rwiesenabschnitte.Fields("sortenname").Value & " " & rwiesenabschnitte.Fields("pflanzdatum").Value & vbCrLf

                rwiesenabschnitte.MoveNext()
            Loop Until rwiesenabschnitte.EOF
        End If
        If bZone Then rwiesenabschnitte.Close()

        Fehlermeldung = Fehlermeldung

        ' The text is returned untrimmed. Whenever any line was added, it starts with a space and
        ' ends with vbCrLf.
        Return Fehlermeldung
    End Function

End Module
