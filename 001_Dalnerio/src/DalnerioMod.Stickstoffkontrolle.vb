' Builds the SQL text for a fertiliser control report and returns it, without returning any data.
' The report finds meadow sections whose 'N' nutrient amount for the current Wirtschaftsjahr goes
' over a limit. maxmenge and pflanzjahr pick one of three query shapes. sAccess picks the numeric
' conversion syntax inside each shape. Only the third shape runs a query itself: it opens its
' detail query on conn to see whether any rows come back, and returns a summed query instead when
' none do.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Web.Mail
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Partial Module DalnerioMod

    ''' <summary>
    ''' Returns a SELECT statement for the caller to run. pflanzjahr is concatenated raw after the
    ''' HAVING condition, so it must be empty or an SQL fragment that continues that condition.
    ''' maxmenge 110 with an empty pflanzjahr, or 400 with a non-empty one, gives a per-section sum.
    ''' Any other pairing, such as 110 with a fragment or 400 without one, gives the per-booking
    ''' detail query or its fallback.
    ''' </summary>
    Public Function duengerkontroll(pflanzjahr As String, maxmenge As Double, gap As Boolean) As String
        Dim SQLStr As String = ""
        ' The recordset is only opened in the detail branch, where it checks whether the detail
        ' query returns rows.
        Dim rs As New ADODB.Recordset

        ' Both conditions must hold. With maxmenge 110 but a non-empty pflanzjahr, control falls
        ' through to the detail branch.
        If maxmenge = 110 And pflanzjahr = "" Then
            ' Spreads each booked amount over the sections by area share. Example: Menge 500,
            ' GesamtFlaeche 20000, section Flaeche 5000 gives 500 / (20000 / 5000) = 125 for this
            ' section.
            SQLStr = "SELECT Wiesenabschnitte.Code, SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) "
            ' The sAccess = 1 branch uses CDbl to turn Menge_Einheit into a number; the other
            ' branch uses CAST to decimal(10,3). Both give the same expression, so the paired
            ' branches must be edited together.
            If sAccess = 1 Then
                ' Continues the example: 125 * 27 / 100 = 33.75 of nutrient on the section, then /
                ' 5000 * 10000 = 67.5 per 10000 area units. Menge_Ha is the sum of these values
                ' across every matching booking row.
                SQLStr = SQLStr & " * cdbl(MittelNaehrstoffe.Menge_Einheit) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha, Wiesen.Wiesenname, Sorten.Sortenname, "
            Else
                SQLStr = SQLStr & " * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha, Wiesen.Wiesenname, Sorten.Sortenname, "
            End If
            SQLStr = SQLStr & " Wiesenabschnitte.Pflanzdatum"
            SQLStr = SQLStr & " FROM ((((((((BuchungMittel INNER JOIN"
            SQLStr = SQLStr & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
            SQLStr = SQLStr & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
            SQLStr = SQLStr & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            SQLStr = SQLStr & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            SQLStr = SQLStr & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            SQLStr = SQLStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQLStr = SQLStr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            SQLStr = SQLStr & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
            SQLStr = SQLStr & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr)"
            ' The year comes from nWirtschaftsJahr, and the gap flag is formatted by IstTrue, so a
            ' row must match both. Only Mittelart '6' or '7' and nutrient rows marked 'N' take
            ' part in the sum.
            SQLStr = SQLStr & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (MittelNaehrstoffe.Kontrollelement = 'N') AND (Mittel.Mittelart = '6' OR Mittel.Mittelart = '7') AND (Buchung.gap = " & IstTrue(gap) & ")"
            ' Wirtschaftsjahr is fixed by the WHERE clause, so each group is one section's total
            ' for the year. Wirtschaftsjahr still appears here because ORDER BY uses it.
            SQLStr = SQLStr & " GROUP BY Wiesenabschnitte.Code, Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            If sAccess = 1 Then
                ' HAVING repeats the whole SUM expression because the Menge_Ha alias cannot be
                ' referenced there.
                SQLStr = SQLStr & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cdbl(MittelNaehrstoffe.Menge_Einheit) "
            Else
                SQLStr = SQLStr & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) "
            End If
            ' The limit is written as the literal 110 rather than taken from maxmenge. This branch
            ' is only entered when maxmenge is 110.
            SQLStr = SQLStr & " / 100 / BuchungWiesenabschnitte.Flaeche * 10000) > 110)"
            SQLStr = SQLStr & " ORDER BY Wiesenabschnitte.Code, Buchung.Wirtschaftsjahr"

        ElseIf maxmenge = 400 And Not pflanzjahr = "" Then

            ' Same per-section sum as the first branch. The differences are the literal limit of
            ' 400 and the pflanzjahr fragment that follows it.
            SQLStr = "SELECT Wiesenabschnitte.Code, SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) "
            If sAccess = 1 Then
                SQLStr = SQLStr & " * cdbl(MittelNaehrstoffe.Menge_Einheit) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha, Wiesen.Wiesenname, Sorten.Sortenname, "
            Else
                SQLStr = SQLStr & " * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha, Wiesen.Wiesenname, Sorten.Sortenname, "
            End If
            SQLStr = SQLStr & " Wiesenabschnitte.Pflanzdatum"
            SQLStr = SQLStr & " FROM ((((((((BuchungMittel INNER JOIN"
            SQLStr = SQLStr & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
            SQLStr = SQLStr & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
            SQLStr = SQLStr & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            SQLStr = SQLStr & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            SQLStr = SQLStr & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            SQLStr = SQLStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQLStr = SQLStr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            SQLStr = SQLStr & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
            SQLStr = SQLStr & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr)"
            SQLStr = SQLStr & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (MittelNaehrstoffe.Kontrollelement = 'N') AND (Mittel.Mittelart = '6' OR Mittel.Mittelart = '7') AND (Buchung.gap = " & IstTrue(gap) & ")"
            SQLStr = SQLStr & " GROUP BY Wiesenabschnitte.Code, Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            If sAccess = 1 Then
                SQLStr = SQLStr & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cdbl(MittelNaehrstoffe.Menge_Einheit) "
            Else
                SQLStr = SQLStr & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) "
            End If
            ' pflanzjahr is appended straight after the closing bracket of the HAVING comparison.
            ' It therefore has to begin with a connector such as AND to stay valid SQL.
            SQLStr = SQLStr & " / 100 / BuchungWiesenabschnitte.Flaeche * 10000) > 400) " & pflanzjahr
            SQLStr = SQLStr & " ORDER BY Wiesenabschnitte.Code, Buchung.Wirtschaftsjahr"


        Else

            ' Detail shape with one row per booking, product and section. It returns the raw
            ' amounts and the intermediate ratios next to Menge_Ha, so a caller can see how each
            ' value was reached.
            SQLStr = "SELECT Buchung.Wirtschaftsjahr, Buchung.GesamtFlaeche, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche,"
            SQLStr = SQLStr & " BuchungMittel.Menge, BuchungMittel.Einheit, Mittel.Bezeichnung, Wiesen.Wiesenname, Sorten.Sortenname, BuchungMittel.Mittelcode,"
            SQLStr = SQLStr & " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Wiesenabschnitte.Pflanzdatum, "
            SQLStr = SQLStr & " Mittel.Mittelart, MittelArt.Mittelart AS MittelartBez, MittelNaehrstoffe.Kontrollelement AS Naehrstoff, MittelNaehrstoffe.Menge_Einheit,"
            If sAccess = 1 Then
                ' flaecheratio is the section's share of the product times the nutrient fraction.
                ' naehrstoffanteil is that fraction alone, and WABMenge is the product amount on
                ' the section before the nutrient factor.
                SQLStr = SQLStr & " (BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche)) * (cdbl(MittelNaehrstoffe.Menge_Einheit) / 100) AS flaecheratio, "
                SQLStr = SQLStr & " cdbl(MittelNaehrstoffe.Menge_Einheit) / 100 AS naehrstoffanteil, BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) AS WABMenge,"
                ' Menge_Ha here is per row and not summed. In the earlier example, 67.5 is the
                ' value for that single booking.
                SQLStr = SQLStr & " Buchung.Buchungsdatum, Buchung.Buchungsnr, BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cdbl(MittelNaehrstoffe.Menge_Einheit) / 100 / BuchungWiesenabschnitte.Flaeche * 10000 AS Menge_Ha"
            Else
                SQLStr = SQLStr & " (BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche)) * (cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100) AS flaecheratio, "
                SQLStr = SQLStr & " cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 AS naehrstoffanteil, BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) AS WABMenge,"
                SQLStr = SQLStr & " Buchung.Buchungsdatum, Buchung.Buchungsnr, BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 / BuchungWiesenabschnitte.Flaeche * 10000 AS Menge_Ha"
            End If
            ' One more opening bracket than the summed shapes, to hold the extra LEFT OUTER JOIN.
            SQLStr = SQLStr & " FROM (((((((((BuchungMittel INNER JOIN"
            SQLStr = SQLStr & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
            SQLStr = SQLStr & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND "
            SQLStr = SQLStr & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            SQLStr = SQLStr & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            SQLStr = SQLStr & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
            SQLStr = SQLStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQLStr = SQLStr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
            SQLStr = SQLStr & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
            SQLStr = SQLStr & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr) LEFT OUTER JOIN"
            ' A LEFT OUTER JOIN keeps bookings that have no JahrMittelKosten row, so this join
            ' never removes detail rows.
            SQLStr = SQLStr & " JahrMittelKosten ON BuchungMittel.Wirtschaftsjahr = JahrMittelKosten.Wirtschaftsjahr AND BuchungMittel.Mittelcode = JahrMittelKosten.Mittelcode)"
            ' Unlike the summed shapes, WHERE only filters year and gap. The product type and
            ' nutrient filters move into HAVING.
            SQLStr = SQLStr & " WHERE (Buchung.Wirtschaftsjahr =" & nWirtschaftsJahr & ")  AND (Buchung.gap = " & IstTrue(gap) & ")"
            ' No aggregate is selected, so GROUP BY only merges identical rows. Every selected
            ' expression, computed ones included, must appear here or the database rejects the
            ' query.
            SQLStr = SQLStr & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.GesamtFlaeche, BuchungWiesenabschnitte.Flaeche, Mittel.Bezeichnung, "
            SQLStr = SQLStr & " Wiesen.Wiesenname, Sorten.Sortenname, BuchungMittel.Mittelcode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, "
            SQLStr = SQLStr & " BuchungMittel.Menge, Buchung.Wirtschaftsjahr, Wiesen.Gesamtflaeche, BuchungMittel.Einheit, Wiesenabschnitte.Pflanzdatum, Mittel.Mittelart, "
            SQLStr = SQLStr & " MittelArt.Mittelart, BuchungWiesenabschnitte.hl, MittelNaehrstoffe.Kontrollelement, MittelNaehrstoffe.Menge_Einheit, "
            If sAccess = 1 Then
                SQLStr = SQLStr & " (BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche)) * (cdbl(MittelNaehrstoffe.Menge_Einheit) / 100), "
                SQLStr = SQLStr & " cdbl(MittelNaehrstoffe.Menge_Einheit) / 100, BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche), Buchung.Buchungsdatum, Buchung.Buchungsnr,"
                SQLStr = SQLStr & " BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cdbl(MittelNaehrstoffe.Menge_Einheit) / 100 / BuchungWiesenabschnitte.Flaeche * 10000"
            Else
                SQLStr = SQLStr & " (BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche)) * (cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100), "
                SQLStr = SQLStr & " cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100, BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche), Buchung.Buchungsdatum, Buchung.Buchungsnr,"
                SQLStr = SQLStr & " BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 / BuchungWiesenabschnitte.Flaeche * 10000"
            End If
            ' Mittelart and Kontrollelement are grouping columns, so they may be tested in HAVING.
            ' This keeps the same '6'/'7' and 'N' filters as the summed shapes.
            SQLStr = SQLStr & " HAVING (Mittel.Mittelart = '6' OR Mittel.Mittelart = '7') AND (MittelNaehrstoffe.Kontrollelement = 'N')AND "
            If sAccess = 1 Then
                ' The threshold is the maxmenge value passed in, not a literal, followed by the
                ' raw pflanzjahr fragment. A single booking must exceed the limit on its own to
                ' appear.
                SQLStr = SQLStr & " (BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cdbl(MittelNaehrstoffe.Menge_Einheit) / 100 / BuchungWiesenabschnitte.Flaeche * 10000 > " & maxmenge & ")" & pflanzjahr
            Else
                SQLStr = SQLStr & " (BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 / BuchungWiesenabschnitte.Flaeche * 10000 > " & maxmenge & ")" & pflanzjahr
            End If
            ' Sorting starts with Kontrollelement, then meadow name, variety and section. A
            ' section's bookings therefore appear together in date order.
            SQLStr = SQLStr & " ORDER BY MittelNaehrstoffe.Kontrollelement, Wiesen.Wiesenname, Sorten.Sortenname, BuchungWiesenabschnitte.WiesenabschnittCode, buchung.buchungsdatum, Buchung.Wirtschaftsjahr"

            ' Runs the detail query on the shared conn to test whether it returns rows. conn must
            ' already be open when this function is called.
            rs.Open(SQLStr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            ' EOF and BOF both true means the query returned no rows: no single booking exceeds
            ' maxmenge.
            If rs.EOF And rs.BOF Then
                ' Fallback that sums per section and booking instead. It finds cases where several
                ' products in one booking go over the limit together even though none does alone.
                SQLStr = "SELECT Buchung.Wirtschaftsjahr, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche, Wiesen.Wiesenname, Sorten.Sortenname, "
                SQLStr = SQLStr & " Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, Wiesen.Gesamtflaeche AS Wiesengesamtflaeche, Wiesenabschnitte.Pflanzdatum, "
                ' WABMenge here is the sum of the section's share of every qualifying product in
                ' the booking.
                SQLStr = SQLStr & " SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche)) AS WABMenge, Buchung.Buchungsdatum, "
                If sAccess = 1 Then
                    SQLStr = SQLStr & " SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cdbl(MittelNaehrstoffe.Menge_Einheit) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha"
                Else
                    SQLStr = SQLStr & " SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha"
                End If
                SQLStr = SQLStr & " FROM (((((((((BuchungMittel INNER JOIN"
                SQLStr = SQLStr & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
                SQLStr = SQLStr & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
                SQLStr = SQLStr & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
                SQLStr = SQLStr & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
                SQLStr = SQLStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
                SQLStr = SQLStr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
                SQLStr = SQLStr & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
                SQLStr = SQLStr & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr) LEFT OUTER JOIN"
                SQLStr = SQLStr & " JahrMittelKosten ON BuchungMittel.Wirtschaftsjahr = JahrMittelKosten.Wirtschaftsjahr AND BuchungMittel.Mittelcode = JahrMittelKosten.Mittelcode)"
                ' The product type and nutrient filters are back in WHERE, because HAVING now
                ' tests the aggregate.
                SQLStr = SQLStr & " WHERE (Buchung.Wirtschaftsjahr =" & nWirtschaftsJahr & ")  AND (Buchung.gap = " & IstTrue(gap) & ") AND (Mittel.Mittelart = '6' OR"
                SQLStr = SQLStr & " Mittel.Mittelart = '7') AND (MittelNaehrstoffe.Kontrollelement = 'N')"
                SQLStr = SQLStr & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.WiesenCode, "
                ' Grouping includes Buchungsnr and Buchungsdatum, so each group is one section
                ' within one booking. It is not a yearly total as in the first two shapes.
                SQLStr = SQLStr & " Wiesenabschnitte.SortenCode, Buchung.Wirtschaftsjahr, Wiesen.Gesamtflaeche, Wiesenabschnitte.Pflanzdatum, BuchungWiesenabschnitte.hl, Buchung.Buchungsdatum, Buchung.Buchungsnr"
                If sAccess = 1 Then
                    ' Same threshold and pflanzjahr rules as the detail query, applied to the
                    ' summed Menge_Ha.
                    SQLStr = SQLStr & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * CDbl(MittelNaehrstoffe.Menge_Einheit) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) > " & maxmenge & ")" & pflanzjahr
                Else
                    SQLStr = SQLStr & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) > " & maxmenge & ")" & pflanzjahr
                End If

                SQLStr = SQLStr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Buchungsdatum, Buchung.Wirtschaftsjahr"
            End If
            ' Only the recordset is closed. Whichever query text is now in SQLStr is returned for
            ' the caller to run again.
            rs.Close()
        End If


        ' The first two branches return a query that has never been executed. The third returns
        ' either the detail query or the fallback, depending on the row check above.
        Return SQLStr

    End Function

End Module
