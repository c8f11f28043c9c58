Imports System.Data.SqlClient
Imports System.Math
Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

#Region "Kosten- Erlöse je Hektar und Tonne"
    ''' <summary>
    ''' Rebuilds the kostenrechnung table so that it holds one row per meadow section
    ''' (wiesenabcode), always tagged with jahr = Wnr. Each pass below runs one aggregate query and
    ''' writes one group of columns into those rows. Costs go to Betrag (personnel),
    ''' MaschinenBetrag, MittelBetrag, sonstigerbetrag and versteigerungsbetrag; harvest data go to
    ''' Erntemenge and Ernteerloese; other revenue goes to sonstigeerloese. The connection conn, the
    ''' year range Wnr..Wnr2 and the dates dStartdate/dEnddate come from outside this method. The
    ''' caller's condition ssql is spliced into HAVING and WHERE clauses alike.
    ''' </summary>
    Private Sub getdatendatasetkosten(ByVal bwiesenab As Boolean, ByVal bwiesen As Boolean, ByVal bbetriebe As Boolean, ByVal ssql As String)
        ' RsT reads each source query; RsT2 is reopened for every source row to find or create the
        ' matching kostenrechnung row. The same two objects are reused, so each must be closed
        ' before its next Open.
        Dim RsT As ADODB.Recordset
        Dim RsT2 As ADODB.Recordset
        ' sSQLvv is reused for the three "Sonstige Kosten" queries and sSQLp for the three
        ' "Sonstige Erlöse" queries. Each is rebuilt from scratch by plain assignment before it is
        ' opened.
        Dim sSQLpers As String = ""
        Dim sSQLma As String = ""
        Dim sSQLm As String = ""
        Dim sSQLvv As String = ""
        Dim sSQLp As String = ""
        Dim sSQLmV As String = ""
        Dim sSQLwaLF As String = ""
        Dim sSQLmVL As String = ""
        Dim sSQLwaL As String = ""
        Dim sSQLmvE As String = ""
        RsT = New ADODB.Recordset
        RsT2 = New ADODB.Recordset
        ' Empties the result table first. Every row is then rebuilt from the current bookings, and
        ' the personnel pass below can append rows without looking for existing ones.
        conn.Execute("Delete from kostenrechnung")

        ' Personen
        sSQLpers = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.WiesenCode, wiesenabschnitte.pflanzmenge, wiesenabschnitte.code as wiesenabschnittscode, Wiesenabschnitte.SortenCode, Wiesenabschnitte.Pflanzdatum,"
        ' 100 / (GesamtFlaeche / Flaeche) / 100 reduces to Flaeche / GesamtFlaeche, the section's
        ' share of the booking's total area. Example: 10 hours at a NormalLohn of 20 on a 4 ha
        ' booking, section 1 ha: 10 * 20 * (100 / 4 / 100) = 10 * 20 * 0.25 = 50.
        sSQLpers = sSQLpers + " SUM((BuchungPersonen.Stunden * JahrPersonenKosten.NormalLohn) * (100 / (Buchung.GesamtFlaeche / Wiesenabschnitte.Flaeche) / 100)) AS Kosten,"
        ' Gesamtstunden applies the same area share to the hours alone. The same example gives 10
        ' * 0.25 = 2.5 hours.
        sSQLpers = sSQLpers + " Betriebe.Firma, Wiesenabschnitte.BetriebsCode, SUM(BuchungPersonen.Stunden * (100 / (Buchung.GesamtFlaeche / Wiesenabschnitte.Flaeche) / 100))"
        sSQLpers = sSQLpers + " AS Gesamtstunden, Wiesenabschnitte.Flaeche, Wiesen.Gesamtflaeche AS wiesengesamtflaeche"
        ' The eight opening parentheses pair with the closing parenthesis after each JOIN
        ' condition. Jet/Access-style SQL requires this nesting when more than two tables are
        ' joined.
        sSQLpers = sSQLpers + " FROM ((((((((BuchungPersonen INNER JOIN"
        sSQLpers = sSQLpers + " Buchung ON BuchungPersonen.Buchungsnr = Buchung.Buchungsnr AND BuchungPersonen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQLpers = sSQLpers + " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sSQLpers = sSQLpers + " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSQLpers = sSQLpers + " Personen ON BuchungPersonen.Personencode = Personen.Code) INNER JOIN"
        sSQLpers = sSQLpers + " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQLpers = sSQLpers + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLpers = sSQLpers + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        ' JahrPersonenKosten is outer-joined so that bookings of persons without a wage row for
        ' that year stay in the result. Their NormalLohn is NULL, so their product is NULL and SUM
        ' skips it. A section whose only bookings lack a wage gets a NULL Kosten.
        sSQLpers = sSQLpers + " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) LEFT OUTER JOIN"
        sSQLpers = sSQLpers + " JahrPersonenKosten ON BuchungPersonen.Wirtschaftsjahr = JahrPersonenKosten.Wirtschaftsjahr AND"
        sSQLpers = sSQLpers + " BuchungPersonen.Personencode = JahrPersonenKosten.PersonenCode)"
        ' Bookings are limited both by the Wirtschaftsjahr range Wnr..Wnr2 and by Buchungsdatum
        ' between dStartdate and dEnddate. datevalue is evaluated by the database engine on the
        ' concatenated date text, so that text must be in a form the engine can parse.
        sSQLpers = sSQLpers + " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")" &
                    " AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        ' Grouping includes Wiesenabschnitte.Code. The other grouped columns are values of the
        ' section or of rows joined on its codes, so the query yields one cost row per section.
        sSQLpers = sSQLpers + " GROUP BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.WiesenCode, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.SortenCode, Wiesenabschnitte.Pflanzdatum,"
        sSQLpers = sSQLpers + " Wiesenabschnitte.Code, Betriebe.Firma, Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.Flaeche, Wiesen.Gesamtflaeche"
        ' ssql goes into HAVING here. It may therefore only refer to grouped columns, and it must
        ' also be valid in the WHERE clauses of the harvest queries further down.
        sSQLpers = sSQLpers + " HAVING " & ssql
        sSQLpers = sSQLpers + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        ' Forward-only is enough because each result is read once from start to end.
        RsT.Open(sSQLpers, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' EOF and BOF are both False only when at least one row came back. The Do ... Loop While
        ' body runs once before its test, so this check is what protects the empty case.
        If RsT.EOF = False And RsT.BOF = False Then
            ' After the delete above the table is empty, so this pass appends a new row for every
            ' source row and never needs the jahr/wiesenabcode lookup the later passes use. RsT2
            ' stays open for the whole loop and is closed after it.
            RsT2.Open("Select * from kostenrechnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            Do
                RsT2.AddNew()
                ' jahr is set to Wnr even when the query spans Wnr..Wnr2. Every later lookup
                ' filters on jahr = Wnr as well, so all passes land on the same row for a section.
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                ' Pfljahr receives the section's full Pflanzdatum value, not a separately computed
                ' year.
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                ' Betrag holds the personnel cost. This is the only pass that writes Betrag.
                RsT2.Fields("Betrag").Value = RsT.Fields("kosten").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                ' Update writes the new row before the source cursor advances. Without it the
                ' AddNew on the next iteration would start another row while this one is still
                ' pending.
                RsT2.Update()
                RsT.MoveNext()
            Loop While RsT.EOF = False
            RsT2.Close()
        End If
        ' Closing RsT here is needed because the same object is reopened with the machine query
        ' next.
        RsT.Close()
        ' Maschinen
        sSQLma = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.WiesenCode, wiesenabschnitte.pflanzmenge,"
        sSQLma = sSQLma + " Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Wiesenabschnitte.Pflanzdatum,"
        sSQLma = sSQLma + " SUM((BuchungMaschinen.Stunden / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche)) * JahrMaschinenKosten.Kosten_Fix)"
        sSQLma = sSQLma + " AS Kosten, SUM(BuchungMaschinen.Stunden / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche)) as Gesamtstunden, Wiesenabschnitte.Code AS wiesenabschnittscode,"
        sSQLma = sSQLma + " Wiesenabschnitte.Flaeche, Betriebe.Firma, wiesenabschnitte.betriebscode"
        sSQLma = sSQLma + " FROM ((((((((BuchungMaschinen INNER JOIN"
        sSQLma = sSQLma + " Buchung ON BuchungMaschinen.Buchungsnr = Buchung.Buchungsnr AND BuchungMaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQLma = sSQLma + " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sSQLma = sSQLma + " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSQLma = sSQLma + " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code) INNER JOIN"
        sSQLma = sSQLma + " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQLma = sSQLma + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLma = sSQLma + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQLma = sSQLma + " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) LEFT OUTER JOIN"
        ' Outer join as for personnel: machines with no JahrMaschinenKosten row for the year add
        ' NULL terms, which SUM ignores.
        sSQLma = sSQLma + " JahrMaschinenKosten ON BuchungMaschinen.Wirtschaftsjahr = JahrMaschinenKosten.Wirtschaftsjahr AND"
        sSQLma = sSQLma + " BuchungMaschinen.Maschinencode = JahrMaschinenKosten.Maschinencode)"
        sSQLma = sSQLma + " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")" &
                    " AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        ' Grouped per section like the personnel query, giving one machine-cost row per section.
        sSQLma = sSQLma + " GROUP BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.WiesenCode, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.SortenCode,"
        sSQLma = sSQLma + " Wiesen.Gesamtflaeche, Wiesenabschnitte.Pflanzdatum,"
        sSQLma = sSQLma + " Wiesenabschnitte.Code, Wiesenabschnitte.Flaeche, Betriebe.Firma, wiesenabschnitte.betriebscode"
        sSQLma = sSQLma + " HAVING " & ssql
        sSQLma = sSQLma + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        RsT.Open(sSQLma, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                ' Looks up the section's existing row by jahr = Wnr and wiesenabcode. The code is
                ' quoted, so it is compared as text. This turns the loop into an insert-or-update
                ' against the rows the personnel pass created.
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                ' No match means the section had no personnel bookings, so a new row is started.
                ' Otherwise the fields below are written into the first matching row.
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                ' The descriptive columns are rewritten every time. For an existing row they
                ' receive the same section values again, and for a new row they fill it
                ' completely.
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                ' MaschinenBetrag is assigned, not added. This is enough because the machine query
                ' returns a single row per section.
                RsT2.Fields("MaschinenBetrag").Value = RsT.Fields("kosten").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                ' RsT2 is closed on every iteration because the next source row needs a new filter
                ' on a different wiesenabcode.
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        End If
        RsT.Close()

        ' Mittel
        sSQLm = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.WiesenCode, wiesenabschnitte.pflanzmenge,"
        sSQLm = sSQLm + " Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Wiesenabschnitte.Pflanzdatum,"
        ' Menge is split by the section's share of the booking's hectolitres and priced with the
        ' year's JahrMittelKosten.Preis. Example: 10 units, Gesamthl 500, section hl 100: 10 /
        ' (500 / 100) * 15 = 2 * 15 = 30.
        sSQLm = sSQLm + " SUM(iif(mittel.mittelart = '5' OR mittel.mittelart = '6', BuchungMittel.Menge / (Buchung.Gesamthl / BuchungWiesenabschnitte.hl)* JahrMittelKosten.Preis,"
        sSQLm = sSQLm + " BuchungMittel.Menge / (Buchung.Gesamthl / BuchungWiesenabschnitte.hl) * JahrMittelKosten.Preis)) AS Kosten,"
        sSQLm = sSQLm + " Wiesenabschnitte.Code AS wiesenabschnittscode,"
        sSQLm = sSQLm + " Wiesenabschnitte.Flaeche, Betriebe.Firma, wiesenabschnitte.betriebscode"
        sSQLm = sSQLm + " FROM ((((((((BuchungMittel INNER JOIN"
        sSQLm = sSQLm + " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQLm = sSQLm + " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sSQLm = sSQLm + " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSQLm = sSQLm + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQLm = sSQLm + " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQLm = sSQLm + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLm = sSQLm + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQLm = sSQLm + " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) LEFT OUTER JOIN"
        ' The price is outer-joined, so a product without a price row for that year adds nothing
        ' to SUM.
        sSQLm = sSQLm + " JahrMittelKosten ON BuchungMittel.Wirtschaftsjahr = JahrMittelKosten.Wirtschaftsjahr AND"
        sSQLm = sSQLm + " BuchungMittel.Mittelcode = JahrMittelKosten.Mittelcode)"
        sSQLm = sSQLm + " WHERE (Buchung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")" &
                    " AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
        sSQLm = sSQLm + " GROUP BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.WiesenCode, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.SortenCode,"
        sSQLm = sSQLm + " Wiesen.Gesamtflaeche, Wiesenabschnitte.Pflanzdatum,"
        sSQLm = sSQLm + " Wiesenabschnitte.Code, Wiesenabschnitte.Flaeche, Betriebe.Firma, wiesenabschnitte.betriebscode"
        sSQLm = sSQLm + " HAVING " & ssql
        sSQLm = sSQLm + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
        ' Same section-level grouping, date filter and ssql condition as the two cost passes
        ' above.
        RsT.Open(sSQLm, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                ' MittelBetrag is assigned once per section, mirroring the machine pass.
                RsT2.Fields("MittelBetrag").Value = RsT.Fields("kosten").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        End If
        RsT.Close()

        ' These module calls sit ahead of the "Sonstige Kosten" and "Sonstige Erlöse" queries,
        ' which divide by Betriebe.Betriebsflaeche and Wiesen.Gesamtnettoflaeche.
        Call Dalnerio.DalnerioMod.ErmittelungBetriebsflaeche()
        Call Dalnerio.DalnerioMod.ErmittelungWiesennettoflaeche()

        ' Sonstige Kosten
        'Wiesenabschnitte
        sSQLvv = "SELECT Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.Flaeche,"
        ' Section-level yearly costs are summed per section and per Wirtschaftsjahr. A section can
        ' therefore return several rows when the range Wnr..Wnr2 covers more than one year.
        sSQLvv = sSQLvv + " Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, JahrWiesenabkosten.Wirtschaftsjahr, SUM(JahrWiesenabkosten.Kosten) AS Kosten, Wiesenabschnitte.Code AS wiesenabschnittscode,"
        sSQLvv = sSQLvv + " Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode"
        sSQLvv = sSQLvv + " FROM (((JahrWiesenabkosten INNER JOIN"
        sSQLvv = sSQLvv + " Wiesenabschnitte ON JahrWiesenabkosten.Wiesenabcode = Wiesenabschnitte.Code) INNER JOIN"
        sSQLvv = sSQLvv + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLvv = sSQLvv + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' Only sections flagged aktiv take part. The flag value is produced by IstTrue(-1) and
        ' concatenated as a literal.
        sSQLvv = sSQLvv + " where wiesenabschnitte.aktiv = " & IstTrue(-1)
        sSQLvv = sSQLvv + " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.Flaeche, Wiesen.Gesamtflaeche,"
        sSQLvv = sSQLvv + " JahrWiesenabkosten.Wirtschaftsjahr, Wiesenabschnitte.Code,"
        sSQLvv = sSQLvv + " Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode"
        ' The year filter sits in HAVING because JahrWiesenabkosten.Wirtschaftsjahr is a grouped
        ' column. ssql is ANDed behind it, so it must not depend on precedence against other OR
        ' terms.
        sSQLvv = sSQLvv + " HAVING (JahrWiesenabkosten.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and " + ssql
        sSQLvv = sSQLvv + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, JahrWiesenabkosten.Wirtschaftsjahr"
        RsT.Open(sSQLvv, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                ' Same insert-or-update lookup by jahr and section code as in the passes above.
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                ' The existing sonstigerbetrag, passed through IstNullN, is added to rather than
                ' replaced. Several yearly rows, and the meadow and company passes that follow,
                ' thus accumulate into one total. Example: 100 from this pass plus 200 and 600
                ' below gives 900.
                RsT2.Fields("sonstigerbetrag").Value = IstNullN(RsT2.Fields("sonstigerbetrag").Value) + RsT.Fields("kosten").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        End If
        RsT.Close()

        'Wiesen
        sSQLvv = "SELECT Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, wiesenabschnitte.pflanzmenge,"
        sSQLvv = sSQLvv + " Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Wiesenabschnitte.Code AS wiesenabschnittscode, Wiesenabschnitte.SortenCode,"
        ' Yearly meadow costs are spread over its sections by Flaeche / Gesamtnettoflaeche.
        ' Example: meadow cost 1000, net area 5 ha, section 1 ha: 1000 * (100 / 5 / 100) = 200.
        sSQLvv = sSQLvv + " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode, JahrWiesenkosten.Wirtschaftsjahr, SUM(JahrWiesenkosten.Kosten * (100 / (Wiesen.Gesamtnettoflaeche / Wiesenabschnitte.Flaeche) / 100)) AS kosten"
        sSQLvv = sSQLvv + " FROM (((Wiesenabschnitte INNER JOIN"
        sSQLvv = sSQLvv + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLvv = sSQLvv + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        ' The join on WiesenCode pairs every section of a meadow with each of the meadow's yearly
        ' cost rows, so every section receives its share.
        sSQLvv = sSQLvv + " JahrWiesenkosten ON Wiesenabschnitte.WiesenCode = JahrWiesenkosten.Wiesencode)"
        sSQLvv = sSQLvv + " where wiesenabschnitte.aktiv = " & IstTrue(-1)
        sSQLvv = sSQLvv + " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, wiesenabschnitte.pflanzmenge, Wiesen.Gesamtflaeche,"
        sSQLvv = sSQLvv + " Wiesenabschnitte.Code, Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode,"
        sSQLvv = sSQLvv + " JahrWiesenkosten.Wirtschaftsjahr"
        sSQLvv = sSQLvv + " HAVING (JahrWiesenkosten.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and " + ssql
        sSQLvv = sSQLvv + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, JahrWiesenkosten.Wirtschaftsjahr"
        RsT.Open(sSQLvv, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                ' Accumulates into sonstigerbetrag on top of the section-level amount written
                ' above.
                RsT2.Fields("sonstigerbetrag").Value = IstNullN(RsT2.Fields("sonstigerbetrag").Value) + RsT.Fields("kosten").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        End If
        RsT.Close()
        'Betriebe
        sSQLvv = "SELECT Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, wiesenabschnitte.pflanzmenge,"
        sSQLvv = sSQLvv + " Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Wiesenabschnitte.Code AS wiesenabschnittscode, Wiesenabschnitte.SortenCode,"
        ' Yearly company costs are spread by the section's share of Betriebe.Betriebsflaeche.
        ' Example: 3000 for a 10 ha company, section 2 ha: 3000 * (100 / 10 / 100) = 600.
        sSQLvv = sSQLvv + " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode, JahrBetriebsKosten.Wirtschaftsjahr, SUM(JahrBetriebsKosten.Kosten * (100/(Betriebe.Betriebsflaeche / Wiesenabschnitte.Flaeche) / 100)) AS kosten"
        sSQLvv = sSQLvv + " FROM ((((Wiesenabschnitte INNER JOIN"
        sSQLvv = sSQLvv + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLvv = sSQLvv + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        ' Costs are linked through the section's BetriebsCode, so every section of the same
        ' company shares that company's yearly costs in proportion to area.
        sSQLvv = sSQLvv + " JahrBetriebsKosten ON Wiesenabschnitte.BetriebsCode = JahrBetriebsKosten.Betriebscode) INNER JOIN"
        sSQLvv = sSQLvv + " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
        sSQLvv = sSQLvv + " where wiesenabschnitte.aktiv = " & IstTrue(-1)
        sSQLvv = sSQLvv + " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, wiesenabschnitte.pflanzmenge, Wiesen.Gesamtflaeche,"
        sSQLvv = sSQLvv + " Wiesenabschnitte.Code, Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode,"
        sSQLvv = sSQLvv + " JahrBetriebsKosten.Wirtschaftsjahr"
        sSQLvv = sSQLvv + " HAVING (JahrBetriebskosten.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and " + ssql
        sSQLvv = sSQLvv + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, JahrBetriebsKosten.Wirtschaftsjahr"
        RsT.Open(sSQLvv, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                ' Third contribution to sonstigerbetrag. The running total now includes section,
                ' meadow and company costs.
                RsT2.Fields("sonstigerbetrag").Value = IstNullN(RsT2.Fields("sonstigerbetrag").Value) + RsT.Fields("kosten").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        End If
        RsT.Close()
        'Versteigerung
        sSQLmV = "SELECT Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, wiesenabschnitte.pflanzmenge,"
        sSQLmV = sSQLmV + " Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Wiesenabschnitte.Code AS wiesenabschnittscode, Wiesenabschnitte.SortenCode,"
        ' Auction costs are booked per company and spread by area exactly like the company costs
        ' above. Example: 500 on 10 ha, section 1 ha: 500 * 0.1 = 50.
        sSQLmV = sSQLmV + " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode, JahrVersteigerungsKosten.Wirtschaftsjahr, SUM(JahrVersteigerungsKosten.Kosten * (100/(Betriebe.Betriebsflaeche / Wiesenabschnitte.Flaeche) / 100)) AS kosten"
        sSQLmV = sSQLmV + " FROM ((((Wiesenabschnitte INNER JOIN"
        sSQLmV = sSQLmV + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLmV = sSQLmV + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQLmV = sSQLmV + " JahrVersteigerungsKosten ON Wiesenabschnitte.BetriebsCode = JahrVersteigerungsKosten.Betriebscode) INNER JOIN"
        sSQLmV = sSQLmV + " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
        sSQLmV = sSQLmV + " where wiesenabschnitte.aktiv = " & IstTrue(-1)
        sSQLmV = sSQLmV + " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, wiesenabschnitte.pflanzmenge, Wiesen.Gesamtflaeche,"
        sSQLmV = sSQLmV + " Wiesenabschnitte.Code, Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode,"
        sSQLmV = sSQLmV + " JahrVersteigerungsKosten.Wirtschaftsjahr"
        sSQLmV = sSQLmV + " HAVING (JahrVersteigerungsKosten.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and " + ssql
        sSQLmV = sSQLmV + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, JahrVersteigerungsKosten.Wirtschaftsjahr"
        RsT.Open(sSQLmV, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                ' versteigerungsbetrag is accumulated because a section can return one row per
                ' Wirtschaftsjahr in the range.
                RsT2.Fields("versteigerungsbetrag").Value = IstNullN(RsT2.Fields("versteigerungsbetrag").Value) + RsT.Fields("kosten").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        End If
        RsT.Close()
        ' Erntemenge
        'Wiesenabschnitt Lieferschein
        sSQLwaLF = "SELECT Wiesenabschnitte.BetriebsCode, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, Lieferscheine.Wirtschaftsjahr,"
        ' Each delivery note's Netto is split over its sections by the Aufteilung percentage.
        ' Example: Netto 5000 with Aufteilung 40: 5000 * 40 / 100 = 2000.
        sSQLwaLF = sSQLwaLF + " SUM(Lieferscheine.Netto * LieferscheinWiesenabschnitte.Aufteilung / 100) AS LFMenge, Wiesenabschnitte.Flaeche, Wiesenabschnitte.WiesenCode,"
        sSQLwaLF = sSQLwaLF + " Wiesenabschnitte.SortenCode, wiesenabschnitte.pflanzmenge, Wiesen.Wiesenname, Wiesen.Gesamtflaeche AS wiesengesamtflaeche, Sorten.Sortenname,"
        sSQLwaLF = sSQLwaLF + " Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.code as wiesenabschnittscode"
        sSQLwaLF = sSQLwaLF + " FROM (((((Lieferscheine INNER JOIN"
        sSQLwaLF = sSQLwaLF + " LieferscheinWiesenabschnitte ON Lieferscheine.Code = LieferscheinWiesenabschnitte.Code) INNER JOIN"
        ' Betriebe is reached through Lieferscheine.BetriebsCode, the note's company, and its name
        ' columns are grouped. Quantities are therefore split per note company and per year.
        sSQLwaLF = sSQLwaLF + " Betriebe ON Lieferscheine.BetriebsCode = Betriebe.Code) INNER JOIN"
        sSQLwaLF = sSQLwaLF + " Wiesenabschnitte ON LieferscheinWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQLwaLF = sSQLwaLF + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLwaLF = sSQLwaLF + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' Here ssql stands in a WHERE clause, not a HAVING clause, which is why it must be valid
        ' in both positions.
        sSQLwaLF = sSQLwaLF + " WHERE " & ssql
        sSQLwaLF = sSQLwaLF + " GROUP BY Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, Lieferscheine.Wirtschaftsjahr, Wiesenabschnitte.Flaeche, Wiesenabschnitte.WiesenCode,"
        sSQLwaLF = sSQLwaLF + " Wiesenabschnitte.SortenCode, wiesenabschnitte.pflanzmenge, Wiesen.Wiesenname, Wiesen.Gesamtflaeche, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum,"
        sSQLwaLF = sSQLwaLF + " LieferscheinWiesenabschnitte.WiesenabschnittCode, Wiesenabschnitte.BetriebsCode, wiesenabschnitte.code"
        ' The year range uses the delivery-note year. Notes carry no Buchungsdatum filter, unlike
        ' the first three cost passes.
        sSQLwaLF = sSQLwaLF + " HAVING (Lieferscheine.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")"
        sSQLwaLF = sSQLwaLF + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, LieferscheinWiesenabschnitte.WiesenabschnittCode"

        'Wiesenabschnitt Versteigerung
        sSQLmVL = "SELECT Wiesenabschnitte.BetriebsCode, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, versteigerung.Wirtschaftsjahr,"
        ' Same quantity calculation for auction records, split by
        ' VersteigerungWiesenabschnitte.Aufteilung.
        sSQLmVL = sSQLmVL + " SUM(versteigerung.Netto * VersteigerungWiesenabschnitte.Aufteilung / 100) AS LFMenge, Wiesenabschnitte.Flaeche, Wiesenabschnitte.WiesenCode,"
        sSQLmVL = sSQLmVL + " Wiesenabschnitte.SortenCode, wiesenabschnitte.pflanzmenge, Wiesen.Wiesenname, Wiesen.Gesamtflaeche AS wiesengesamtflaeche, Sorten.Sortenname,"
        sSQLmVL = sSQLmVL + " Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.code as wiesenabschnittscode"
        sSQLmVL = sSQLmVL + " FROM (((((versteigerung INNER JOIN"
        sSQLmVL = sSQLmVL + " VersteigerungWiesenabschnitte ON versteigerung.Code = VersteigerungWiesenabschnitte.Code) INNER JOIN"
        sSQLmVL = sSQLmVL + " Betriebe ON versteigerung.BetriebsCode = Betriebe.Code) INNER JOIN"
        sSQLmVL = sSQLmVL + " Wiesenabschnitte ON VersteigerungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQLmVL = sSQLmVL + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLmVL = sSQLmVL + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSQLmVL = sSQLmVL + " WHERE " & ssql
        sSQLmVL = sSQLmVL + " GROUP BY Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, versteigerung.Wirtschaftsjahr, Wiesenabschnitte.Flaeche, Wiesenabschnitte.WiesenCode,"
        sSQLmVL = sSQLmVL + " Wiesenabschnitte.SortenCode, wiesenabschnitte.pflanzmenge, Wiesen.Wiesenname, Wiesen.Gesamtflaeche, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum,"
        sSQLmVL = sSQLmVL + " VersteigerungWiesenabschnitte.WiesenabschnittCode, Wiesenabschnitte.BetriebsCode, wiesenabschnitte.code"
        sSQLmVL = sSQLmVL + " HAVING (versteigerung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")"
        sSQLmVL = sSQLmVL + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, VersteigerungWiesenabschnitte.WiesenabschnittCode"

        ' Delivery-note quantities are tried first. The auction quantity query only runs when this
        ' query returns no rows at all, so both sources are never mixed in one run.
        RsT.Open(sSQLwaLF, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                ' Erntemenge takes the LFMenge of the current result row.
                RsT2.Fields("Erntemenge").Value = RsT.Fields("lfmenge").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        Else
            ' The empty delivery result is closed before RsT is reopened with the auction query.
            ' ADODB does not allow Open on a recordset that is already open.
            RsT.Close()
            RsT.Open(sSQLmVL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If RsT.EOF = False And RsT.BOF = False Then
                Do
                    RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    If RsT2.EOF = True And RsT2.BOF = True Then
                        RsT2.AddNew()
                    End If
                    RsT2.Fields("jahr").Value = Wnr
                    RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                    RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                    RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                    RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                    RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                    RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                    RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                    RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                    ' Same Erntemenge assignment, taken from auction quantities in the fallback
                    ' path.
                    RsT2.Fields("Erntemenge").Value = RsT.Fields("lfmenge").Value
                    RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                    RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                    RsT2.Update()
                    RsT2.Close()
                    RsT.MoveNext()
                Loop While RsT.EOF = False
            End If
        End If

        ' This one Close covers both paths: the delivery result when it had rows, or the auction
        ' result opened in the Else branch.
        RsT.Close()

        'wiesenabschnitt Lieferschein
        sSQLwaL = "SELECT Sorten.Sortenname, Wiesen.Wiesenname, LieferscheinWiesenabschnitte.WiesenabschnittCode as wiesenabschnittscode,"
        ' Revenue per line is Kg * Preis from the final statement, split by the note's Aufteilung.
        ' Example: 2000 kg at 0.5 with Aufteilung 50: 2000 * 0.5 * 50 / 100 = 500.
        sSQLwaL = sSQLwaL + " SUM((Endabrechnung.Kg * Endabrechnung.Preis) * LieferscheinWiesenabschnitte.Aufteilung / 100) AS Betrag, Wiesenabschnitte.WiesenCode,"
        sSQLwaL = sSQLwaL + " Lieferscheine.Wirtschaftsjahr, Wiesenabschnitte.SortenCode, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.Flaeche,"
        sSQLwaL = sSQLwaL + " Wiesen.Gesamtflaeche AS wiesengesamtflaeche, wiesenabschnitte.pflanzdatum"
        sSQLwaL = sSQLwaL + " FROM (((((Endabrechnung INNER JOIN"
        ' Final-statement lines are matched to delivery notes by note number and Wirtschaftsjahr
        ' together, so equal note numbers in different years stay apart.
        sSQLwaL = sSQLwaL + " Lieferscheine ON Endabrechnung.Lieferschein = Lieferscheine.Lieferscheinnr AND Endabrechnung.Wirtschaftsjahr = Lieferscheine.Wirtschaftsjahr)"
        sSQLwaL = sSQLwaL + " INNER JOIN"
        sSQLwaL = sSQLwaL + " LieferscheinWiesenabschnitte ON Lieferscheine.Code = LieferscheinWiesenabschnitte.Code AND"
        sSQLwaL = sSQLwaL + " Lieferscheine.Wirtschaftsjahr = LieferscheinWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSQLwaL = sSQLwaL + " Wiesenabschnitte ON LieferscheinWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQLwaL = sSQLwaL + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLwaL = sSQLwaL + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' Only notes with Weinbau = 0 count. ssql and the year range are applied before grouping.
        sSQLwaL = sSQLwaL + " WHERE (Lieferscheine.Weinbau = 0) AND " & ssql & " and (Lieferscheine.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")"
        sSQLwaL = sSQLwaL + " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname, LieferscheinWiesenabschnitte.WiesenabschnittCode, Wiesenabschnitte.WiesenCode,"
        sSQLwaL = sSQLwaL + " Lieferscheine.Wirtschaftsjahr, Wiesenabschnitte.SortenCode, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.Flaeche,"
        sSQLwaL = sSQLwaL + " Wiesen.Gesamtflaeche, wiesenabschnitte.pflanzdatum"
        sSQLwaL = sSQLwaL + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Lieferscheine.Wirtschaftsjahr"

        'wiesenabschnitt Versteigerung
        sSQLmvE = "SELECT Sorten.Sortenname, Wiesen.Wiesenname, VersteigerungWiesenabschnitte.WiesenabschnittCode as wiesenabschnittscode,"
        ' Fallback revenue from auctions: netto * Preis split by the section's Aufteilung, grouped
        ' per section and year.
        sSQLmvE = sSQLmvE + " SUM((versteigerung.netto * versteigerung.Preis) * VersteigerungWiesenabschnitte.Aufteilung / 100) AS Betrag, Wiesenabschnitte.WiesenCode,"
        sSQLmvE = sSQLmvE + " versteigerung.Wirtschaftsjahr, Wiesenabschnitte.SortenCode, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.Flaeche,"
        sSQLmvE = sSQLmvE + " Wiesen.Gesamtflaeche AS wiesengesamtflaeche, wiesenabschnitte.pflanzdatum"
        sSQLmvE = sSQLmvE + " FROM ((((Versteigerung"
        sSQLmvE = sSQLmvE + " INNER JOIN"
        sSQLmvE = sSQLmvE + " VersteigerungWiesenabschnitte ON Versteigerung.Code = VersteigerungWiesenabschnitte.Code AND"
        sSQLmvE = sSQLmvE + " Versteigerung.Wirtschaftsjahr = VersteigerungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSQLmvE = sSQLmvE + " Wiesenabschnitte ON VersteigerungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQLmvE = sSQLmvE + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLmvE = sSQLmvE + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSQLmvE = sSQLmvE + " WHERE " & ssql & " and (Versteigerung.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ")"
        sSQLmvE = sSQLmvE + " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname, VersteigerungWiesenabschnitte.WiesenabschnittCode, Wiesenabschnitte.WiesenCode,"
        sSQLmvE = sSQLmvE + " Versteigerung.Wirtschaftsjahr, Wiesenabschnitte.SortenCode, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.Flaeche,"
        sSQLmvE = sSQLmvE + " Wiesen.Gesamtflaeche, wiesenabschnitte.pflanzdatum"
        sSQLmvE = sSQLmvE + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Versteigerung.Wirtschaftsjahr"

        ' As with the quantities, auction revenue is read only when the delivery-note revenue
        ' query returns no rows at all.
        RsT.Open(sSQLwaL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                ' Ernteerloese takes the Betrag of the current result row.
                RsT2.Fields("Ernteerloese").Value = RsT.Fields("Betrag").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        Else
            ' The empty result is closed first so RsT can be reopened with the auction revenue
            ' query.
            RsT.Close()
            RsT.Open(sSQLmvE, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If RsT.EOF = False And RsT.BOF = False Then
                Do
                    RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    If RsT2.EOF = True And RsT2.BOF = True Then
                        RsT2.AddNew()
                    End If
                    RsT2.Fields("jahr").Value = Wnr
                    RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                    RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                    RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                    RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                    RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                    RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                    RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                    RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                    ' Same Ernteerloese assignment in the auction fallback path.
                    RsT2.Fields("Ernteerloese").Value = RsT.Fields("Betrag").Value
                    RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                    RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                    RsT2.Update()
                    RsT2.Close()
                    RsT.MoveNext()
                Loop While RsT.EOF = False
            End If
        End If

        ' Closes whichever revenue result is open after the branch above.
        RsT.Close()

        ' Sonstige Erlöse
        'Wiesenabschnitte
        sSQLp = "SELECT Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.Flaeche,"
        ' Section-level yearly revenues are summed per section and year. The column is aliased as
        ' Kosten, so the loop reads it under that name.
        sSQLp = sSQLp + " Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, JahrWiesenabschnitterloese.Wirtschaftsjahr, SUM(JahrWiesenabschnitterloese.erloes) AS Kosten, Wiesenabschnitte.Code AS wiesenabschnittscode,"
        sSQLp = sSQLp + " Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode"
        sSQLp = sSQLp + " FROM (((JahrWiesenabschnitterloese INNER JOIN"
        sSQLp = sSQLp + " Wiesenabschnitte ON JahrWiesenabschnitterloese.Wiesenabschnittcode = Wiesenabschnitte.Code) INNER JOIN"
        sSQLp = sSQLp + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLp = sSQLp + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' Same aktiv restriction as on the cost side. Inactive sections receive no other revenue.
        sSQLp = sSQLp + " where wiesenabschnitte.aktiv = " & IstTrue(-1)
        sSQLp = sSQLp + " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.Flaeche, Wiesen.Gesamtflaeche,"
        sSQLp = sSQLp + " JahrWiesenabschnitterloese.Wirtschaftsjahr, Wiesenabschnitte.Code,"
        sSQLp = sSQLp + " Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode"
        sSQLp = sSQLp + " HAVING (JahrWiesenabschnitterloese.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and " + ssql & ""
        sSQLp = sSQLp + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, JahrWiesenabschnitterloese.Wirtschaftsjahr           "
        RsT.Open(sSQLp, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                ' sonstigeerloese is assigned here, and the meadow and company passes below add to
                ' it. This pass must stay first among the three, or it would replace their
                ' amounts.
                RsT2.Fields("sonstigeerloese").Value = RsT.Fields("kosten").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        End If
        RsT.Close()

        'Wiesen
        sSQLp = "SELECT Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.Flaeche,"
        sSQLp = sSQLp + " Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Wiesenabschnitte.Code AS wiesenabschnittscode, Wiesenabschnitte.SortenCode,"
        ' Meadow revenue is spread by Flaeche / Gesamtnettoflaeche, as meadow costs are. Example:
        ' 800 on 4 ha net, section 1 ha: 800 * 0.25 = 200.
        sSQLp = sSQLp + " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode, JahrWiesenErloese.Wirtschaftsjahr, SUM(JahrWiesenErloese.erloes * (100 / (Wiesen.Gesamtnettoflaeche / Wiesenabschnitte.Flaeche) / 100)) AS kosten"
        sSQLp = sSQLp + " FROM (((Wiesenabschnitte INNER JOIN"
        sSQLp = sSQLp + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLp = sSQLp + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQLp = sSQLp + " JahrWiesenErloese ON Wiesenabschnitte.WiesenCode = JahrWiesenErloese.Wiesencode)"
        sSQLp = sSQLp + " where wiesenabschnitte.aktiv = " & IstTrue(-1)
        sSQLp = sSQLp + " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.Flaeche, Wiesen.Gesamtflaeche,"
        sSQLp = sSQLp + " Wiesenabschnitte.Code, Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode,"
        sSQLp = sSQLp + " JahrWiesenErloese.Wirtschaftsjahr"
        sSQLp = sSQLp + " HAVING (JahrWiesenErloese.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and " + ssql
        sSQLp = sSQLp + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, JahrWiesenErloese.Wirtschaftsjahr"
        RsT.Open(sSQLp, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                ' Adds the meadow share to the existing sonstigeerloese, read through IstNullN.
                RsT2.Fields("sonstigeerloese").Value = IstNullN(RsT2.Fields("sonstigeerloese").Value) + RsT.Fields("kosten").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        End If
        RsT.Close()
        'Betriebe
        sSQLp = "SELECT Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.Flaeche,"
        sSQLp = sSQLp + " Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Wiesenabschnitte.Code AS wiesenabschnittscode, Wiesenabschnitte.SortenCode,"
        ' Company revenue is spread by the section's share of Betriebsflaeche. Example: 2000 on 8
        ' ha, section 2 ha: 2000 * 0.25 = 500.
        sSQLp = sSQLp + " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode, JahrBetriebserloese.Wirtschaftsjahr, SUM(JahrBetriebserloese.erloes * (100/(Betriebe.Betriebsflaeche / Wiesenabschnitte.Flaeche) / 100)) AS kosten"
        sSQLp = sSQLp + " FROM ((((Wiesenabschnitte INNER JOIN"
        sSQLp = sSQLp + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQLp = sSQLp + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQLp = sSQLp + " JahrBetriebserloese ON Wiesenabschnitte.BetriebsCode = JahrBetriebserloese.Betriebscode) INNER JOIN"
        sSQLp = sSQLp + " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
        sSQLp = sSQLp + " where wiesenabschnitte.aktiv = " & IstTrue(-1)
        sSQLp = sSQLp + " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum, wiesenabschnitte.pflanzmenge, Wiesenabschnitte.Flaeche, Wiesen.Gesamtflaeche,"
        sSQLp = sSQLp + " Wiesenabschnitte.Code, Wiesenabschnitte.SortenCode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.BetriebsCode,"
        sSQLp = sSQLp + " JahrBetriebserloese.Wirtschaftsjahr"
        sSQLp = sSQLp + " HAVING (JahrBetriebserloese.Wirtschaftsjahr between " & Wnr & " and " & Wnr2 & ") and " + ssql
        sSQLp = sSQLp + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, JahrBetriebserloese.Wirtschaftsjahr"
        RsT.Open(sSQLp, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If RsT.EOF = False And RsT.BOF = False Then
            Do
                RsT2.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesenabcode ='" & RsT.Fields("wiesenabschnittscode").Value & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If RsT2.EOF = True And RsT2.BOF = True Then
                    RsT2.AddNew()
                End If
                RsT2.Fields("jahr").Value = Wnr
                RsT2.Fields("wiese").Value = RsT.Fields("wiesenname").Value
                RsT2.Fields("wiesencode").Value = RsT.Fields("wiesencode").Value
                RsT2.Fields("wiesenabcode").Value = RsT.Fields("wiesenabschnittscode").Value
                RsT2.Fields("sorte").Value = RsT.Fields("sortenname").Value
                RsT2.Fields("sortencode").Value = RsT.Fields("sortencode").Value
                RsT2.Fields("Pfljahr").Value = RsT.Fields("pflanzdatum").Value
                RsT2.Fields("PFlaeche").Value = RsT.Fields("flaeche").Value
                RsT2.Fields("WFlaeche").Value = RsT.Fields("wiesengesamtflaeche").Value
                ' Final contribution to sonstigeerloese, adding the company share.
                RsT2.Fields("sonstigeerloese").Value = IstNullN(RsT2.Fields("sonstigeerloese").Value) + RsT.Fields("kosten").Value
                RsT2.Fields("betriebscode").Value = RsT.Fields("betriebscode").Value
                RsT2.Fields("Pflanzmenge").Value = RsT.Fields("pflanzmenge").Value
                RsT2.Update()
                RsT2.Close()
                RsT.MoveNext()
            Loop While RsT.EOF = False
        End If
        ' RsT2 is closed inside every loop, so closing RsT leaves no recordset from this method
        ' open.
        RsT.Close()

    End Sub

#End Region
End Class
