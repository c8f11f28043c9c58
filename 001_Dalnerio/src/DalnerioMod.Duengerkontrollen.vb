' Runs fertilizer plausibility checks and area maintenance for the economic year in
' nWirtschaftsJahr over the shared ADODB connection. The nitrogen check reads its own recordset
' and shows its findings in a message box, while the potassium and phosphate routines only build
' SQL for a caller to run. ReferenzflaecheWABFestlegen records in markflaeche whether gross or net
' area is larger. austauschflaechebuchung reads that flag, writes the chosen area into the year's
' booking section rows and then recomputes booking totals, the two values the potassium and
' phosphate queries divide. sAccess = 1 switches both the SQL dialect and the numeric value used
' for true.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.IO.Ports

Partial Module DalnerioMod
	
	''' <summary>
	''' Written by Ermittelungstartdate on every call, which also returns it; the value stays here
	''' until the next call.
	''' </summary>
	Public dStartdate As Date

    ''' <summary>
    ''' Flags nitrogen applications on one meadow section that follow the previous one within fewer
    ''' than 21 days. Rows come sorted by section and date, so each row is compared with the row
    ''' before it.
    ''' </summary>
    Public Sub datesStickstoff()

        'Declaration
        Dim schnittdatum As Date
        Dim stickstoffliste As Dictionary(Of String, String)
        Dim daten As ADODB.Recordset
        Dim abschnittcode As String = ""
        Dim gap As Integer
        Dim message As String = ""
        Dim sql As String = ""

        daten = New ADODB.Recordset
        ' Sentinel meaning no earlier nitrogen booking has been seen in the current section.
        schnittdatum = CDate("01.01.1970")

        abschnittcode = ""
        stickstoffliste = New Dictionary(Of String, String)
        message = ""
        gap = 1

        ' The booking flag is compared with -1 when sAccess = 1 and with 1 otherwise, matching how
        ' Access and other SQL backends store a true boolean.
        If sAccess = 1 Then gap = -1 Else gap = 1

        sql = " SELECT Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum, Buchung.Buchungsnr, BuchungWiesenabschnitte.WiesenabschnittCode, Mittel.Bezeichnung, "
        sql = sql & " Wiesen.Wiesenname, Sorten.Sortenname, BuchungMittel.Mittelcode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, "
        sql = sql & " Wiesenabschnitte.Pflanzdatum, Mittel.Mittelart, MittelArt.Mittelart AS MittelartBez, MittelNaehrstoffe.Kontrollelement AS Naehrstoff"
        sql = sql & " FROM ((((((((BuchungMittel INNER JOIN"
        sql = sql & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sql = sql & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND "
        sql = sql & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sql = sql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sql = sql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sql = sql & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
        sql = sql & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr)"
        sql = sql & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.gap = " & gap & ")"
        ' Menge and Menge_Einheit are grouping columns, so rows that differ only in them stay
        ' separate; if two such rows share booking number, section and name, the dictionary Add
        ' below throws on the duplicate key.
        sql = sql & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Mittel.Bezeichnung, Buchung.Buchungsdatum, Wiesen.Wiesenname, Sorten.Sortenname, "
        sql = sql & " BuchungMittel.Mittelcode, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode, BuchungMittel.Menge, Buchung.Wirtschaftsjahr,"
        sql = sql & " Wiesenabschnitte.Pflanzdatum, Mittel.Mittelart, MittelArt.Mittelart, MittelNaehrstoffe.Kontrollelement, MittelNaehrstoffe.Menge_Einheit, Buchung.Buchungsnr"
        ' Only products of type 6 or 7 whose control element is N take part.
        sql = sql & " HAVING (Mittel.Mittelart = '6' OR Mittel.Mittelart = '7') AND (MittelNaehrstoffe.Kontrollelement = 'N')"
        ' The loop depends on this order: within one section the rows arrive by booking date, so
        ' each difference is the interval to the previous nitrogen booking.
        sql = sql & " ORDER BY Buchung.Wirtschaftsjahr, BuchungWiesenabschnitte.WiesenabschnittCode, Buchung.Buchungsdatum, Wiesen.Wiesenname, Sorten.Sortenname"

        Dim nTageSeitLetzterSchnitt As Integer = 0

        daten.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

        If Not daten.EOF And Not daten.BOF Then
            Do
                ' A new section resets both the counter and the sentinel, so an interval never
                ' spans two sections.
                If (abschnittcode <> daten.Fields("wiesenabschnittcode").Value) Then
                    nTageSeitLetzterSchnitt = 0
                    schnittdatum = CDate("01.01.1970")
                End If
                ' Example: a previous booking on the 1st and this one on the 15th of the same
                ' month gives 14. Two rows on the same day give 0.
                If schnittdatum <> CDate("01.01.1970") Then nTageSeitLetzterSchnitt = DateDiff(DateInterval.Day, schnittdatum, daten.Fields("buchungsdatum").Value)
                ' The key is booking number, section and product name. The value holds date, days,
                ' meadow, variety, planting date and the previous date at indices 0 to 5.
                stickstoffliste.Add(daten.Fields("buchungsnr").Value & "|" & daten.Fields("wiesenabschnittcode").Value & "|" & daten.Fields("Bezeichnung").Value, daten.Fields("buchungsdatum").Value & "|" & nTageSeitLetzterSchnitt & "|" & daten.Fields("wiesenname").Value & "|" & daten.Fields("sortenname").Value & "|" & daten.Fields("pflanzdatum").Value & "|" & schnittdatum.Date)
                ' The current date becomes the reference for the next row of the same section.
                schnittdatum = daten.Fields("buchungsdatum").Value
                abschnittcode = daten.Fields("wiesenabschnittcode").Value
                daten.MoveNext()
            Loop While Not daten.EOF
        End If
        daten.Close()

        For Each key As String In stickstoffliste.Keys
            ' Only 1 to 20 days count as a violation. Zero covers a section's first booking and
            ' same-day rows, and 21 or more keeps the three-week spacing.
            If CInt(stickstoffliste(key).Split("|")(1)) > 0 And CInt(stickstoffliste(key).Split("|")(1)) < 21 Then
                ' Each line names meadow, variety and planting date, then the previous date (index
                ' 5) and the current date (index 0).
                message = message & " " & stickstoffliste(key).Split("|")(2) & " " & stickstoffliste(key).Split("|")(3) & " " & stickstoffliste(key).Split("|")(4) & " - 3 Wochenabstand nicht eingehalten: " & stickstoffliste(key).Split("|")(5) & " - " & stickstoffliste(key).Split("|")(0) & vbNewLine
            End If
        Next

        'Output
        If message <> "" Then MsgBox(message, MsgBoxStyle.Exclamation, "3 Wochenabstand für Stickstoffgabe nicht eingehalten")

    End Sub

    ''' <summary>
    ''' Returns SQL without running it. The query lists meadow sections whose summed K2O per hectare
    ''' for the year exceeds maxmenge, with the summed value in Menge_Ha.
    ''' </summary>
    Public Function duengerkontrollkalium(ByVal pflanzjahr As String, ByVal maxmenge As Double, ByVal gap As Boolean) As String

        Dim sqlDK As String = ""

        ' The booked quantity is split by the section's share of the booking's total area,
        ' multiplied by the nutrient percentage and scaled per 10000 area units. Example: Menge
        ' 200, GesamtFlaeche 20000, Flaeche 5000 gives 50; with 10 percent that is 5; 5 / 5000 *
        ' 10000 = 10.
        sqlDK = "SELECT Wiesenabschnitte.Code, SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) "
        If sAccess = 1 Then
            ' Access converts the nutrient content with cdbl; other backends use a decimal(10,3)
            ' cast. The same choice is repeated in the HAVING clause.
            sqlDK = sqlDK & " * cdbl(MittelNaehrstoffe.Menge_Einheit) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha, Wiesen.Wiesenname, Sorten.Sortenname, "
        Else
            sqlDK = sqlDK & " * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha, Wiesen.Wiesenname, Sorten.Sortenname, "
        End If
        sqlDK = sqlDK & " Wiesenabschnitte.Pflanzdatum"
        sqlDK = sqlDK & " FROM ((((((((BuchungMittel INNER JOIN"
        sqlDK = sqlDK & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sqlDK = sqlDK & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sqlDK = sqlDK & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sqlDK = sqlDK & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sqlDK = sqlDK & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sqlDK = sqlDK & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sqlDK = sqlDK & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sqlDK = sqlDK & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
        sqlDK = sqlDK & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr)"
        sqlDK = sqlDK & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (MittelNaehrstoffe.Kontrollelement = 'K2O') AND (Mittel.Mittelart = '6' OR Mittel.Mittelart = '7') AND (Buchung.gap = " & IstTrue(gap) & ")"
        sqlDK = sqlDK & " GROUP BY Wiesenabschnitte.Code, Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        If sAccess = 1 Then
            ' The whole expression is repeated because Access and SQL Server cannot refer to the
            ' alias Menge_Ha in HAVING.
            sqlDK = sqlDK & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cdbl(MittelNaehrstoffe.Menge_Einheit) "
        Else
            sqlDK = sqlDK & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) "
        End If
        ' Invariant formatting keeps a decimal point in the SQL even under a culture that writes a
        ' comma, for example 12.5 instead of 12,5.
        sqlDK = sqlDK & " / 100 / BuchungWiesenabschnitte.Flaeche * 10000) > " & maxmenge.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
        sqlDK = sqlDK & " ORDER BY Wiesenabschnitte.Code, Buchung.Wirtschaftsjahr"

        Return sqlDK

    End Function

    ''' <summary>
    ''' Identical to duengerkontrollkalium except for the control element P2O5, so a change to the
    ''' formula or joins has to be made in both.
    ''' </summary>
    Public Function duengerkontrollphosphor(ByVal pflanzjahr As String, ByVal maxmenge As Double, ByVal gap As Boolean) As String

        Dim sqlDK As String = ""

        sqlDK = "SELECT Wiesenabschnitte.Code, SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) "
        If sAccess = 1 Then
            sqlDK = sqlDK & " * cdbl(MittelNaehrstoffe.Menge_Einheit) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha, Wiesen.Wiesenname, Sorten.Sortenname, "
        Else
            sqlDK = sqlDK & " * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) / 100 / BuchungWiesenabschnitte.Flaeche * 10000) AS Menge_Ha, Wiesen.Wiesenname, Sorten.Sortenname, "
        End If
        sqlDK = sqlDK & " Wiesenabschnitte.Pflanzdatum"
        sqlDK = sqlDK & " FROM ((((((((BuchungMittel INNER JOIN"
        sqlDK = sqlDK & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sqlDK = sqlDK & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sqlDK = sqlDK & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sqlDK = sqlDK & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sqlDK = sqlDK & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sqlDK = sqlDK & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sqlDK = sqlDK & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sqlDK = sqlDK & " MittelArt ON Mittel.Mittelart = MittelArt.Code) INNER JOIN"
        sqlDK = sqlDK & " MittelNaehrstoffe ON Mittel.Code = MittelNaehrstoffe.MittelNr)"
        sqlDK = sqlDK & " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (MittelNaehrstoffe.Kontrollelement = 'P2O5') AND (Mittel.Mittelart = '6' OR Mittel.Mittelart = '7') AND (Buchung.gap = " & IstTrue(gap) & ")"
        sqlDK = sqlDK & " GROUP BY Wiesenabschnitte.Code, Buchung.Wirtschaftsjahr, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        If sAccess = 1 Then
            sqlDK = sqlDK & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cdbl(MittelNaehrstoffe.Menge_Einheit) "
        Else
            sqlDK = sqlDK & " HAVING (SUM(BuchungMittel.Menge / (Buchung.GesamtFlaeche / BuchungWiesenabschnitte.Flaeche) * cast(MittelNaehrstoffe.Menge_Einheit as decimal(10,3)) "
        End If
        sqlDK = sqlDK & " / 100 / BuchungWiesenabschnitte.Flaeche * 10000) > " & maxmenge.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
        sqlDK = sqlDK & " ORDER BY Wiesenabschnitte.Code, Buchung.Wirtschaftsjahr"

        Return sqlDK

    End Function

    ''' <summary>
    ''' After a Yes/No confirmation that always appears, sets markflaeche on every active section
    ''' with a positive area. bmsg only controls the closing count message.
    ''' </summary>
    Public Sub ReferenzflaecheWABFestlegen(ByVal bmsg As Boolean)

        Dim rs As New ADODB.Recordset
        Dim mask As Integer
        Dim cnt As Integer = 0

        mask = 1
        ' Same true value per backend as in datesStickstoff.
        If sAccess = 1 Then mask = -1 Else mask = 1

        If MsgBox("Wenn Sie auf 'JA' klicken wird die Referenzfläche aller Wiesenabschnitte festgelegt, es wird immer die grössere Fläche genommen, also Bruttofläche falls diese grösser ist als die Nettofläche und umgekehrt !", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Festlegen Referenzfläche") = MsgBoxResult.Yes Then
            ' The in-place Update needs the dynamic cursor with optimistic locking.
            rs.Open("Select * from wiesenabschnitte where flaeche > 0 and aktiv = " & mask, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do
                    ' The flag is set only when net area is strictly smaller than gross area. When
                    ' they are equal it is cleared, and the net area counts.
                    If rs.Fields("flaeche").Value < rs.Fields("bruttoflaeche").Value Then
                        rs.Fields("markflaeche").Value = IstAktiv(-1)
                    Else
                        rs.Fields("markflaeche").Value = 0
                    End If
                    rs.Update()
                    cnt = cnt + 1
                    rs.MoveNext()
                Loop While Not rs.EOF
            End If
            rs.Close()
            ' The count covers every row visited, whether or not its flag changed.
            If bmsg Then MsgBox("Die Referenzfläche wurde für " & cnt & " Wiesenabschnitte neu eingetragen !", MsgBoxStyle.Information, "Referenzfläche Wiesenabschnitte")
        End If

    End Sub

    ''' <summary>
    ''' Copies each active section's reference area into its booking rows for the current year, then
    ''' recomputes the total area of the year's bookings with booking type 2, 5, 6, 7 or 8.
    ''' </summary>
    Public Sub austauschflaechebuchung(ByVal bmsg As Boolean)

        Dim rs As New ADODB.Recordset
        Dim cnt As Integer = 0

        rs.Open("Select * from wiesenabschnitte where flaeche > 0 and aktiv = " & IstTrue(-1), Conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                ' A set markflaeche from ReferenzflaecheWABFestlegen selects the gross area;
                ' otherwise the net area is used.
                If rs.Fields("markflaeche").Value = True Then
                    WiesenabflaecheBuchung(rs.Fields("Code").Value, rs.Fields("bruttoflaeche").Value)
                Else
                    WiesenabflaecheBuchung(rs.Fields("Code").Value, rs.Fields("flaeche").Value)
                End If
                cnt = cnt + 1
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()

        ' This second pass runs only after every section area has been rewritten. The K2O and P2O5
        ' queries divide GesamtFlaeche by these section areas, so both values come from the same
        ' run.
        rs.Open("Select * from Buchung WHERE (BuchungsartCode  = '2' or BuchungsartCode  = '5' or BuchungsartCode  = '6' or BuchungsartCode  = '7' or BuchungsartCode  = '8') and Wirtschaftsjahr = " & nWirtschaftsJahr, Conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                ' The stored total is replaced by CalcGesamtflaeche for this booking number and
                ' year, and each row is saved at once.
                rs.Fields("gesamtflaeche").Value = CalcGesamtflaeche(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahr").Value)
                rs.Update()
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()

        If bmsg Then MsgBox("Austausch Fläche in Buchungen erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Flächenaustausch")

    End Sub

    ''' <summary>
    ''' Overwrites the area on every booking row of one section in the current economic year. A
    ''' section without bookings changes nothing.
    ''' </summary>
    Private Sub WiesenabflaecheBuchung(ByVal code As String, ByVal fl As Single)

        Dim rs As New ADODB.Recordset

        ' Single quotes in the code are doubled so the value stays inside the SQL string literal.
        rs.Open("select * from buchungwiesenabschnitte where wiesenabschnittcode ='" & Replace(code, "'", "''") & "' and wirtschaftsjahr =" & nWirtschaftsJahr, Conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                rs.Fields("flaeche").Value = fl
                rs.Update()
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Returns False and shows the affected product names when a product code is found twice;
    ''' otherwise returns True.
    ''' </summary>
    Public Function MittelCodeKontrolle() As Boolean

        Dim rs As New ADODB.Recordset
        Dim sql As String = ""
        Dim rs1 As New ADODB.Recordset
        Dim BezMittel As String = ""

        ' Only codes that occur exactly twice with the same aktiv value are found.
        sql = "SELECT COUNT(Code) AS CodeCount, aktiv, Code FROM Mittel GROUP BY aktiv, Code HAVING(COUNT(Code) = 2) ORDER BY COUNT(Code) DESC"

        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then

            ' Only the first code returned is reported. Every product with that code is listed,
            ' whatever its aktiv value.
            rs1.Open("Select * from mittel where code ='" & Replace(rs.Fields("code").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rs1.EOF And Not rs1.BOF Then
                Do
                    BezMittel = BezMittel & " ; " & IstNull(rs1.Fields("bezeichnung").Value)
                    rs1.MoveNext()
                Loop While Not rs1.EOF
            End If
            rs1.Close()
            rs.Close()

            ' Each name is prefixed with " ; ", and Mid from position 3 removes the first space
            ' and semicolon.
            MsgBox("Folgende Mittel/Dünger in den Stammdaten verwenden die gleiche Codierung, bitte überprüfen Sie die Mittel:" & Mid(BezMittel, 3), MsgBoxStyle.Critical, "Doppelte Codierung Mittel")

            Return False

        Else
            rs.Close()
        End If

        Return True

    End Function

    ''' <summary>
    ''' Sets dStartdate and returns it: the earliest booking or delivery note date of njahr, or 1
    ''' January when that date lies in the current economic year.
    ''' </summary>
    Public Function Ermittelungstartdate(ByVal njahr As Integer)

        Dim rs As New ADODB.Recordset

        ' Default when the year has neither bookings nor delivery notes: 1 January of the current
        ' calendar year.
        dStartdate = CDate("01.01." & Year(Now))

        rs.Open("Select buchungsdatum, wirtschaftsjahr from buchung where wirtschaftsjahr = " & njahr & " order by buchungsdatum", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            ' The first row is the earliest booking because of the ORDER BY.
            dStartdate = rs.Fields("Buchungsdatum").Value
        End If
        rs.Close()

        rs.Open("Select lieferscheindatum, wirtschaftsjahr from wareneinkauf where wirtschaftsjahr = " & njahr & " order by lieferscheindatum", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            ' An earlier delivery note date replaces the booking date or the default.
            If dStartdate > rs.Fields("lieferscheindatum").Value Then dStartdate = rs.Fields("Lieferscheindatum").Value
        End If
        rs.Close()

        ' The check uses nWirtschaftsJahr, not njahr. An earliest date in March of the economic
        ' year becomes its 1 January, while one from the preceding November is kept.
        If Year(dStartdate) = nWirtschaftsJahr Then
            dStartdate = CDate("01.01." & nWirtschaftsJahr)
        End If

        Return dStartdate

    End Function

End Module
