' For one meadow section, builds a counting record made of a header row in zaehlungen and a
' section row in zaehlungenwiesenabschnitte, both keyed by a new GUID, then adds counting points
' for it through erstellenzaehlung. einsatzgrundfilter looks up the section's bookings in the
' current fiscal year. If any exist, it adds one point per booking row, may add three points on
' random dates from RandomDate, and then calls zaehlungstundenanpassen to rewrite the hours on the
' points. If none exist, the area comes from the section itself and a single point is added. Every
' query shares the module's conn, nWirtschaftsJahr and sAccess, and the hour rewrite must run
' after the points exist because it selects them by the same GUID.
Imports System.Windows.Forms
Imports ADODB

Partial Module DalnerioMod

    ''' <summary>
    ''' A dstartdate equal to 06.06. of the current year acts as a mode switch: only VerbandCode 113
    ''' is searched up to 10.06., and no extra points or hour rewrite follow. Any other start date
    ''' searches seventeen codes up to 01.11. and enables both.
    ''' </summary>
    Sub einsatzgrundfilter(ByVal wabcode As String, ByVal anwendercode As String, ByVal anwendername As String, ByVal dstartdate As Date, ByVal zweiteabgabe As Boolean)
        Dim rs As New ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim strsql As String = ""

        Dim checkselect As Date

        Dim guid As String

        Dim flaeche As Single
        Dim anz As Integer

        Dim stunden As Single

        Dim where As String = ""

        Dim datestadt1 As String, datestadt2 As String, datestadt3 As String

        Dim datebox As Double

        rs1 = New ADODB.Recordset
        rs2 = New ADODB.Recordset
        flaeche = 0
        guid = ""

        anz = 0
        stunden = 0

        datestadt1 = ""
        datestadt2 = ""
        datestadt3 = ""
        datebox = 0

        ' The comparison and the date assignments below turn the dd.mm.yyyy strings into dates
        ' under the current culture, so they rely on it reading day before month.
        If dstartdate <> "06.06." & Now.Year Then
            checkselect = "01.11." & Now.Year
            where = " (Einsatzgrund.VerbandCode = '113' OR Einsatzgrund.VerbandCode = '112' OR Einsatzgrund.VerbandCode = '8' OR Einsatzgrund.VerbandCode = '15' OR Einsatzgrund.VerbandCode = '9' OR Einsatzgrund.VerbandCode = '323' OR Einsatzgrund.VerbandCode = '208' OR Einsatzgrund.VerbandCode = '86' OR Einsatzgrund.VerbandCode = '16' OR Einsatzgrund.VerbandCode = '930' OR Einsatzgrund.VerbandCode = '301' OR Einsatzgrund.VerbandCode = '196' OR Einsatzgrund.VerbandCode = '36' OR Einsatzgrund.VerbandCode = '201' OR Einsatzgrund.VerbandCode = '10' OR Einsatzgrund.VerbandCode = '105' OR Einsatzgrund.VerbandCode = '298')"
        Else
            checkselect = "10.06." & Now.Year
            where = " (Einsatzgrund.VerbandCode = '113')"
        End If

        ' The joins give one row per booking, reason and section combination, so a booking with
        ' two matching reasons yields two rows and two points.
        strsql = "SELECT Buchung.Buchungsnr AS Nr, Buchung.Wirtschaftsjahr AS WJahr, Buchung.Buchungsdatum AS Datum, Einsatzgrund.VerbandCode, "
        strsql = strsql & " BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.flaeche"
        strsql = strsql & " FROM (((BuchungMittelEinsatzgrund INNER JOIN"
        strsql = strsql + " Buchung ON BuchungMittelEinsatzgrund.Buchungsnr = Buchung.Buchungsnr AND BuchungMittelEinsatzgrund.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) "
        strsql = strsql + " INNER Join Einsatzgrund ON BuchungMittelEinsatzgrund.Einsatzgrundcode = Einsatzgrund.Code) INNER JOIN"
        strsql = strsql + " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND "
        strsql = strsql + " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr)"

        ' Single quotes in wabcode are doubled so the code stays inside its SQL literal.
        strsql = strsql + " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(wabcode, "'", "''") & "') AND "
        strsql = strsql + where

        If sAccess = 1 Then
            ' The Access branch passes both dates as strings to datevalue instead of using
            ' CONVERT.
            strsql = strsql + " and (Buchung.Buchungsdatum BETWEEN datevalue('" & dstartdate & "') AND datevalue('" & checkselect & "'))"
        Else
            ' Style 104 reads the string as dd.mm.yyyy, so both dates are written in that form.
            strsql = strsql + " and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dstartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(checkselect) & "', 104))"
        End If

        ' Newest first, so the first row read is the latest booking, and its flaeche supplies the
        ' header area and the later extra-point hours.
        strsql = strsql + " ORDER BY Buchung.Buchungsdatum DESC, Buchung.Buchungsnr DESC"
        rs.Open(strsql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then

            ' The same GUID ties together the header, the section row and every point written
            ' below.
            guid = CreateGUID()

            rs1.Open("Select * from zaehlungen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs1.AddNew()
            rs1.Fields("code").Value = guid
            rs1.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs1.Fields("erstellungsdatum").Value = Now.Date
            rs1.Fields("zaehlungsart").Value = "1"
            rs1.Fields("zaehlmethode").Value = "2"
            rs1.Fields("anwender").Value = anwendercode
            rs1.Fields("anwendername").Value = anwendername
            rs1.Fields("gesamtflaeche").Value = rs.Fields("flaeche").Value
            rs1.Fields("gesendet").Value = False
            rs1.Update()
            rs1.Close()

            rs1.Open("select * from zaehlungenwiesenabschnitte", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs1.AddNew()
            rs1.Fields("code").Value = guid
            rs1.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs1.Fields("wiesenabschnittcode").Value = rs.Fields("wiesenabschnittcode").Value
            rs1.Fields("zeile").Value = "01"
            rs1.Update()
            rs1.Close()

            ' This first pass only counts the rows, so anz ends as the number of matching booking
            ' rows.
            Do
                anz = anz + 1
                rs.MoveNext()
            Loop Until rs.EOF

            rs.MoveFirst()
            ' The divisor is rows plus one. For example, flaeche 500 with 3 rows gives
            ' 0.0006*500/4 = 0.075, which the floor below raises to 0.1.
            stunden = (0.0006 * rs.Fields("flaeche").Value) / (anz + 1)
            If stunden < 0.1 Then
                stunden = 0.1
            End If
            datebox = rs.Fields("flaeche").Value
            ' anz restarts so it can serve as a running number, 1 to n, for each point in the next
            ' loop.
            anz = 0

            Do
                anz = anz + 1

                ' Each point takes the booking date and its VerbandCode as the reason.
                Call erstellenzaehlung(rs.Fields("datum").Value, rs.Fields("verbandcode").Value, guid, stunden, anz)

                rs.MoveNext()
            Loop Until rs.EOF

            ' Before June the extra points fall between mid-April and 20.05. From June on they
            ' fall between 01.06. and 30.06., the end dates that RandomDate applies.
            If Now.Month < 6 Then
                datestadt1 = "15.04."
                datestadt2 = "01.05."
                datestadt3 = "10.05."
            Else
                datestadt1 = "01.06."
                datestadt2 = "15.06."
                datestadt3 = "20.06."
            End If

            ' Uses the newest row's area, for example 1000 * 0.00045 / 2 = 0.225.
            stunden = 0.00045 * datebox / 2
            If stunden < 0.1 Then
                stunden = 0.1
            End If
            ' The three extra points, with codes 83, 431 and 733, all reuse the last running
            ' number n rather than counting on.
            If zweiteabgabe = False And dstartdate <> "06.06." & Now.Year Then
                Call erstellenzaehlung(RandomDate(datestadt1 & Now.Year), "83", guid, stunden, anz)
                Call erstellenzaehlung(RandomDate(datestadt2 & Now.Year), "431", guid, stunden, anz)
                Call erstellenzaehlung(RandomDate(datestadt3 & Now.Year), "733", guid, stunden, anz)
            End If

            ' Runs after every point is written, because it overwrites their hours.
            If dstartdate <> "06.06." & Now.Year Then
                Call zaehlungstundenanpassen(wabcode, guid)
            End If

        Else
            ' No bookings matched, so the area is read from the section's own row.
            guid = CreateGUID()

            rs2.Open("Select * from wiesenabschnitte where code ='" & Replace(wabcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not rs2.EOF And Not rs2.BOF Then
                ' markflaeche selects the gross area. If the section is not found, flaeche stays
                ' 0, and the hours fall to the 0.1 floor.
                If rs2.Fields("markflaeche").Value = True Then
                    flaeche = rs2.Fields("bruttoflaeche").Value
                Else
                    flaeche = rs2.Fields("flaeche").Value
                End If
            End If
            rs2.Close()

            rs1.Open("Select * from zaehlungen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs1.AddNew()
            rs1.Fields("code").Value = guid
            rs1.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs1.Fields("erstellungsdatum").Value = Now.Date
            rs1.Fields("zaehlungsart").Value = "1"
            rs1.Fields("zaehlmethode").Value = "2"
            rs1.Fields("anwender").Value = anwendercode
            rs1.Fields("anwendername").Value = anwendername
            rs1.Fields("gesamtflaeche").Value = flaeche
            rs1.Fields("gesendet").Value = False
            rs1.Update()
            rs1.Close()

            rs1.Open("select * from zaehlungenwiesenabschnitte", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs1.AddNew()
            rs1.Fields("code").Value = guid
            rs1.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs1.Fields("wiesenabschnittcode").Value = wabcode
            rs1.Fields("zeile").Value = "01"
            rs1.Update()
            rs1.Close()

            ' For example, a 300 area gives 0.18 hours. Below about 167 the 0.1 floor applies.
            stunden = 0.0006 * flaeche
            If stunden < 0.1 Then
                stunden = 0.1
            End If

            ' A single point with code 113 on the start date, using the fixed running number 999.
            Call erstellenzaehlung(dstartdate, "113", guid, stunden, 999)

            ' The empty branch means no extra points are written before June. From June on, the
            ' first window starts at 07.06. and all three points get running number 1.
            If zweiteabgabe = False And dstartdate <> "06.06." & Now.Year Then
                stunden = 0.00045 * flaeche / 2

                If Now.Month < 6 Then

                Else
                    If stunden < 0.1 Then
                        stunden = 0.1
                    End If
                    Debug.Print(stunden)
                    datestadt1 = "07.06."
                    datestadt2 = "15.06."
                    datestadt3 = "20.06."
                    anz = 1
                    Call erstellenzaehlung(RandomDate(datestadt1 & Now.Year), "83", guid, stunden, anz)
                    Call erstellenzaehlung(RandomDate(datestadt2 & Now.Year), "431", guid, stunden, anz)
                    Call erstellenzaehlung(RandomDate(datestadt3 & Now.Year), "733", guid, stunden, anz)
                End If
            End If
        End If
        ' rs is closed in both branches, while rs1 and rs2 were closed right after each use.
        rs.Close()
    End Sub

    ''' <summary>
    ''' Recomputes the hours for the points of one counting run, using all the section's bookings in
    ''' the fiscal year with any of seven codes. There is no date range here, unlike
    ''' einsatzgrundfilter.
    ''' </summary>
    Sub zaehlungstundenanpassen(ByVal wabcode As String, ByVal guid As String)
        Dim rs As ADODB.Recordset
        Dim strsql As String = ""

        Dim anz As Integer

        Dim stunden As Single
        Dim flaeche As Single
        Dim where As String = ""

        anz = 0
        rs = New ADODB.Recordset

        stunden = 0
        flaeche = 0

        where = " (Einsatzgrund.VerbandCode = '113' OR Einsatzgrund.VerbandCode = '112' OR Einsatzgrund.VerbandCode = '8' OR Einsatzgrund.VerbandCode = '15' OR Einsatzgrund.VerbandCode = '9' OR Einsatzgrund.VerbandCode = '323' OR Einsatzgrund.VerbandCode = '208')"

        strsql = "SELECT Buchung.Wirtschaftsjahr AS WJahr, Einsatzgrund.VerbandCode, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche"
        strsql = strsql & " FROM (((BuchungMittelEinsatzgrund INNER JOIN"
        strsql = strsql + " Buchung ON BuchungMittelEinsatzgrund.Buchungsnr = Buchung.Buchungsnr AND BuchungMittelEinsatzgrund.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) "
        strsql = strsql + " INNER Join"
        strsql = strsql + " Einsatzgrund ON BuchungMittelEinsatzgrund.Einsatzgrundcode = Einsatzgrund.Code) INNER JOIN"
        strsql = strsql + " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND "
        strsql = strsql + " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr)"
        strsql = strsql & " GROUP BY Buchung.Wirtschaftsjahr, Einsatzgrund.VerbandCode, BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Flaeche"
        ' HAVING filters after grouping, so each distinct VerbandCode and area pair counts as one
        ' row.
        strsql = strsql + " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(wabcode, "'", "''") & "') AND "

        strsql = strsql & where
        rs.Open(strsql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                anz = anz + 1
                ' Only the last row's area is kept once the loop ends.
                flaeche = rs.Fields("flaeche").Value
                rs.MoveNext()
            Loop Until rs.EOF
        Else
            ' With no matching bookings, the points keep the hours they were written with.
            rs.Close()
            Exit Sub
        End If

        rs.Close()
        ' Subtracting one here and adding it back in the divisor means the hours are divided by
        ' the plain group count. For example, area 800 with 3 groups gives 0.00045*800/3 = 0.12.
        anz = anz - 1

        stunden = (0.00045 * flaeche) / (anz + 1)
        If stunden < 0.1 Then
            stunden = 0.1
        End If
        ' Every point of this GUID is rewritten except those with Zaehlgrund 83 or 734, so points
        ' with 431 and 733 also get the new value.
        strsql = "SELECT * FROM ZaehlungenPunkte WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Code = '" & guid & "') and (Zaehlgrund <> '83' AND Zaehlgrund <> '734')"
        rs.Open(strsql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                If sAccess = 1 Then
                    rs.Fields("stunden").Value = IstNullN(stunden)
                Else
                    ' For the non-Access database, the value is turned into a comma-decimal string
                    ' and then converted back with CSng, which parses it under the current
                    ' culture.
                    rs.Fields("stunden").Value = CSng(Replace(IstNullN(stunden), ".", ","))
                End If
                rs.Update()
                rs.MoveNext()
            Loop Until rs.EOF
        End If

        rs.Close()

    End Sub


    ''' <summary>
    ''' One shared generator serves all calls, so points created in quick succession do not repeat
    ''' the same seed.
    ''' </summary>
    Private ReadOnly randomDateGenerator As New Random()

    ''' <summary>
    ''' Returns a day from StartDate up to, but not including, 20.05. before June or 30.06. from
    ''' June on. For example, a start of 15.04. gives a span of 35 days, so Next yields 0 to 34 and
    ''' the result falls between 15.04. and 19.05. A start later than the end date makes the upper
    ''' bound negative, which Random.Next rejects with an exception.
    ''' </summary>
    Public Function RandomDate(ByVal StartDate) As Date
        Dim dStart As Date
        Dim LastDate As Date
        Dim DifferenceDate
        If Now.Month < 6 Then
            LastDate = "20.05." & Now.Year
        Else
            LastDate = "30.06." & Now.Year
        End If

        ' A value that is not a date returns the default Date value.
        If Not IsDate(StartDate) Then Exit Function

        If sAccess = 1 Then
            dStart = CDate(StartDate)
        Else
            ' The non-Access path first normalises the string through IstFormatDate before CDate
            ' reads it.
            dStart = CDate(IstFormatDate(StartDate))
        End If

        DifferenceDate = DateDiff(DateInterval.Day, dStart, LastDate)

        DifferenceDate = randomDateGenerator.Next(0, CInt(DifferenceDate))
        dStart = DateAdd(DateInterval.Day, DifferenceDate, dStart)
        RandomDate = dStart
    End Function

End Module
