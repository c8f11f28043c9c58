Option Strict Off
Option Explicit On

Imports ADODB

Partial Module DalnerioMod

    ''' <summary>
    ''' Bookings of nWirtschaftsJahr (gap flag as given) that use an active substance before the
    ''' day it is allowed from (Wirkstoffe.erlaubtabtag / erlaubtabmonat, in the booking's year).
    ''' One line per booking, section and substance; "" when there is none.
    ''' </summary>
    Public Function wirkspezialzeitraum(ByVal gap As Boolean) As String
        ' Only booking days strictly earlier than the bound are reported, so a use on exactly the
        ' allowed-from day passes.
        Return wirkzeitraumkontrolle(gap, False)
    End Function

    ''' <summary>
    ''' Bookings of nWirtschaftsJahr (gap flag as given) that use an active substance after the day
    ''' it is allowed until (Wirkstoffe.erlaubtbistag / erlaubtbismonat, in the booking's year).
    ''' </summary>
    Public Function wirkspezialzeitraumbis(ByVal gap As Boolean) As String
        ' Only booking days strictly later than the bound are reported, so a use on exactly the
        ' allowed-until day passes.
        Return wirkzeitraumkontrolle(gap, True)
    End Function

    ''' <summary>
    ''' Substances without a numeric day and month for the rule are not checked.
    ''' </summary>
    Private Function wirkzeitraumkontrolle(ByVal gap As Boolean, ByVal bBis As Boolean) As String
        Dim rs As New ADODB.Recordset
        Dim sFehler As String = ""
        Dim sSQL As String
        Dim sTag, sMonat As String
        Dim dDatum, dGrenze As Date

        ' The joins yield one row per booking, section, product and substance of that product. A
        ' product with two substances that both carry a rule can therefore add two lines for the
        ' same booking.
        sSQL = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Bezeichnung, Wirkstoffe.Bezeichnung AS wirkstoff, Buchung.Buchungsdatum,"
        sSQL &= " Wirkstoffe.erlaubtabtag, Wirkstoffe.erlaubtabmonat, Wirkstoffe.erlaubtbistag, Wirkstoffe.erlaubtbismonat"
        sSQL &= " FROM (((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL &= " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL &= " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL &= " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL &= " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr"
        ' The year is bound to the ? placeholder through the Command parameter below. The gap flag
        ' is written into the SQL text through IstTrue.
        sSQL &= " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = ?) AND (Buchung.gap = " & IstTrue(gap) & ")"
        sSQL &= " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Buchung.Buchungsdatum"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sSQL
        ' The single positional parameter is a 4-byte integer that carries nWirtschaftsJahr into
        ' the WHERE clause.
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        ' A forward-only, read-only cursor is enough because each row is read once, in ORDER BY
        ' order, and nothing is written back.
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            If bBis Then
                ' bBis picks which pair of rule columns is read. The "from" and "until" bounds are
                ' stored in separate day and month fields.
                sTag = IstNull(rs.Fields("erlaubtbistag").Value)
                sMonat = IstNull(rs.Fields("erlaubtbismonat").Value)
            Else
                sTag = IstNull(rs.Fields("erlaubtabtag").Value)
                sMonat = IstNull(rs.Fields("erlaubtabmonat").Value)
            End If
            ' Whatever IstNull returns is tested with IsNumeric. A day or month that is not
            ' numeric skips the row without a message, which is how substances without a rule are
            ' left out.
            If IsNumeric(sTag) And IsNumeric(sMonat) Then
                ' Dropping the time part makes a booking on the bound day compare equal to the
                ' bound, so it is not reported.
                dDatum = CDate(rs.Fields("Buchungsdatum").Value).Date
                ' The bound is rebuilt in the booking's own year, so one day and month rule serves
                ' every year. For example, a "from" rule of 15 and 3 with a booking on 10 March
                ' gives a bound of 15 March of that year, and 10 < 15 is reported. DateSerial
                ' rolls an out-of-range day into the next month, so day 31 with month 2 becomes
                ' early March.
                dGrenze = DateSerial(dDatum.Year, CInt(sMonat), CInt(sTag))
                If bBis And dDatum > dGrenze Then
                    ' The limit is printed from the stored day and month text, not from dGrenze,
                    ' so it appears exactly as the columns hold it.
                    sFehler = sFehler & " " & "Falscher Zeitraum " & rs.Fields("wirkstoff").Value & ": " & rs.Fields("wiesenname").Value & " " & rs.Fields("sortenname").Value & " " & rs.Fields("pflanzdatum").Value & " - " & rs.Fields("Bezeichnung").Value & " - Einsatz am " & IstFormatDate(dDatum) & " - erlaubt bis: " & sTag & "." & sMonat & "." & vbNewLine
                ElseIf Not bBis And dDatum < dGrenze Then
                    sFehler = sFehler & " " & "Falscher Zeitraum " & rs.Fields("wirkstoff").Value & ": " & rs.Fields("wiesenname").Value & " " & rs.Fields("sortenname").Value & " " & rs.Fields("pflanzdatum").Value & " - " & rs.Fields("Bezeichnung").Value & " - Einsatz am " & IstFormatDate(dDatum) & " - erlaubt ab: " & sTag & "." & sMonat & "." & vbNewLine
                End If
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        ' The result stays "" when no row breaks its bound. Otherwise each line starts with a
        ' space and ends with a line break.
        Return sFehler
    End Function

    ''' <summary>
    ''' Uses per section of the active-substance groups in nWirtschaftsJahr (gap flag as given)
    ''' above the group's limit Wirkstoffgruppe.Einsatzbeschr, counted as WirkstoffgruppenKontrolle
    ''' does. A limit of 0 means no limit. One line per section and group; "" when there is none.
    ''' </summary>
    Public Function wirkgruppespezial(ByVal gap As Boolean) As String
        Dim rs As New ADODB.Recordset
        Dim sFehler As String = ""
        Dim sSQL As String

        ' COUNT counts joined rows per section and group, so each booking, product and substance
        ' combination in the group counts as one use. A product holding two substances of the same
        ' group counts twice for one booking.
        sSQL = "SELECT COUNT(Wirkstoffe.WirkstoffgruppeCode) AS Einsatz, BuchungWiesenabschnitte.WiesenabschnittCode,"
        sSQL &= " Wirkstoffgruppe.Einsatzbeschr AS maxbehandlung, Wirkstoffgruppe.Bezeichnung AS Wirkstoffgruppe, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        sSQL &= " FROM ((((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL &= " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL &= " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL &= " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL &= " Wirkstoffgruppe ON Wirkstoffe.WirkstoffgruppeCode = Wirkstoffgruppe.Code) INNER JOIN"
        sSQL &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL &= " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr"
        sSQL &= " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = ?) AND (Buchung.gap = " & IstTrue(gap) & ")"
        ' Every non-aggregated selected column must appear in GROUP BY. The group is identified by
        ' its limit and name, and the section by its code and display columns.
        sSQL &= " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wirkstoffgruppe.Einsatzbeschr, Wirkstoffgruppe.Bezeichnung, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        ' Einsatzbeschr > 0 drops groups with limit 0. Otherwise the count must strictly exceed
        ' the limit: with a limit of 2, three uses are reported and two are not.
        sSQL &= " HAVING (COUNT(Wirkstoffe.WirkstoffgruppeCode) > Wirkstoffgruppe.Einsatzbeschr) AND (Wirkstoffgruppe.Einsatzbeschr > 0)"
        sSQL &= " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sSQL
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        ' As above, the year is the only parameter, and the rows are read once forward.
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            sFehler = sFehler & " " & "Überschreitung " & rs.Fields("Wirkstoffgruppe").Value & ": " & rs.Fields("wiesenname").Value & " " & rs.Fields("sortenname").Value & " " & rs.Fields("pflanzdatum").Value & " - Einsätze: " & rs.Fields("Einsatz").Value & " - max. zulässige Einsätze: " & rs.Fields("maxbehandlung").Value & vbNewLine
            rs.MoveNext()
        Loop
        rs.Close()
        Return sFehler
    End Function

    ''' <summary>
    ''' The copper check of frmGlobalGapDrucken.wirkgruppeMengeOhneWNR for the whole business year
    ''' nWirtschaftsJahr instead of the form's date range. bSql True returns the SQL (threshold 0,
    ''' for the report); False returns one line per section above 3000 gr/year/ha, or "".
    ''' </summary>
    Public Function wirkgruppeMengeJahr(ByVal gap As Boolean, ByVal bSql As Boolean) As String
        Dim rsTemp As New ADODB.Recordset
        Dim sKont As String = ""
        Dim maxwirkstoffgruppemenge As Single = 0
        Dim sql As String = ""
        ' With bSql True the threshold stays 0, so the returned SQL keeps every section whose
        ' summed amount is above zero. Only the message list applies the 3000 cut.
        If Not bSql Then maxwirkstoffgruppemenge = 3000

        sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Betriebe.Firma, Wiesenabschnitte.Flaeche, "
        sql &= " Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche,"
        If sAccess = 1 Then
            ' Per row, the product amount times the section's hl is scaled by the section area and
            ' by the substance content. For example, Menge_hl 0.5, hl 10, Flaeche 5000 and
            ' Menge_Einheit 300 give 0.5 * 10 / 5000 * 10000 * 300 / 1000 = 3. Under Access, Val
            ' turns Menge_Einheit into a number.
            sql &= " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * Val(MittelWirkstoffe.Menge_Einheit) / 1000) AS wirkreferenz, "
            sql &= " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl * Val(MittelWirkstoffe.Menge_Einheit) / 1000) AS Wirkgruppenmenge"
        Else
            ' The non-Access branch converts Menge_Einheit with a cast to decimal(10,3) instead of
            ' Val. The arithmetic is otherwise identical, so both databases sum the same values.
            sql &= " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * cast(MittelWirkstoffe.Menge_Einheit as decimal(10,3)) / 1000) AS wirkreferenz, "
            sql &= " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl * cast(MittelWirkstoffe.Menge_Einheit as decimal(10,3)) / 1000) AS Wirkgruppenmenge"
        End If
        sql &= " FROM ((((((Mittel INNER JOIN"
        sql &= " ((Buchung INNER JOIN"
        sql &= " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sql &= " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND "
        sql &= " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
        sql &= " (Wiesenabschnitte INNER JOIN"
        sql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sql &= " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
        sql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sql &= " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sql &= " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code)"
        ' The year is concatenated into the text here rather than bound as a parameter. The filter
        ' keeps booking types '1', '2' and '6', substance group '5', and excludes products of
        ' Mittelart '5'.
        sql &= " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.gap = " & IstTrue(gap) & ") AND (Wirkstoffe.WirkstoffgruppeCode = '5') AND (Mittel.Mittelart <> '5') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sql &= " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Betriebe.Firma, Wiesenabschnitte.Flaeche, "
        sql &= " Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche"
        ' HAVING repeats the whole sum expression instead of naming the alias wirkreferenz, and it
        ' again uses Val or cast to match the database branch above.
        If sAccess = 1 Then
            sql &= " HAVING (SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * Val(MittelWirkstoffe.Menge_Einheit) / 1000) > " & maxwirkstoffgruppemenge & ")"
        Else
            sql &= " HAVING (SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * cast(MittelWirkstoffe.Menge_Einheit as decimal(10,3)) / 1000) > " & maxwirkstoffgruppemenge & ")"
        End If
        sql &= " ORDER BY Betriebe.Firma, Wiesen.Wiesenname, Sorten.Sortenname"

        ' Returning here skips any database access, so the caller gets the query text to run
        ' itself.
        If bSql Then Return sql

        ' Every row has already passed the HAVING threshold, so each one becomes a message line
        ' without further checks.
        rsTemp.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rsTemp.EOF
            ' Format with "N2" shows wirkreferenz with two decimals and the culture's group
            ' separator.
            sKont = sKont & " " & "Überschreitung Kupfer (BIO 3.000 gr/Jahr/Ha, AGRIOS 4.000 gr/Jahr/Ha): " & rsTemp.Fields("wiesenname").Value & " " & rsTemp.Fields("sortenname").Value & " " & rsTemp.Fields("pflanzdatum").Value & " - Menge Jahr/Ha: " & Format(rsTemp.Fields("wirkreferenz").Value, "N2") & " gr " & vbCrLf
            rsTemp.MoveNext()
        Loop
        rsTemp.Close()
        ' The result is "" when no section exceeds 3000. Otherwise there is one line per section,
        ' each ending with vbCrLf.
        Return sKont
    End Function

End Module
