' Checks the bookings of one fiscal year, filtered by the gap flag, for treatments used more often
' than allowed, and returns the findings as one text. A first query counts uses of each active
' ingredient per meadow section. For each of those groups, a second query looks up a limit tied to
' the ingredient and the crop's VerbandCode, and that limit takes precedence over the ingredient's
' general maxbehandlung. A second pass counts uses of each product per section, and its SQL
' already keeps only the groups above the product's limit. Both passes append to the same string,
' so an empty result means no overrun was found.
Option Strict Off
Option Explicit On

Imports ADODB

Partial Module DalnerioMod

    ''' <summary>
    ''' Reads the module-level conn and nWirtschaftsJahr, so both must be set before the call; gap
    ''' is applied through IstTrue to Buchung.gap in both queries.
    ''' </summary>
    Public Function wirkspezial(ByVal gap As Boolean) As String
        Dim rsW As ADODB.Recordset
        Dim rsE As ADODB.Recordset
        Dim rsA As ADODB.Recordset
        Dim sSql As Object
        Dim nMaxBehandlung As Integer
        Dim nEinsatz As Integer
        Dim nMaxjahr As Integer
        Dim sFehler As String
        Dim sSorte As String
        Dim sVerband As String
        Dim sWirkstoff As String

        sFehler = ""
        rsW = New ADODB.Recordset
        sSql = ""
        rsE = New ADODB.Recordset
        sVerband = ""
        nMaxBehandlung = 0
        nEinsatz = 0
        sWirkstoff = ""
        sSorte = ""
        nMaxjahr = 0
        rsA = New ADODB.Recordset

        '----------------Wirkstoff--------------------
        sSql = "SELECT COUNT(Wirkstoffe.Code) AS Einsatz, BuchungWiesenabschnitte.WiesenabschnittCode, Wirkstoffe.maxbehandlung, Wiesen.Wiesenname, "
        ' COUNT counts joined rows, so one booking of a product with two ingredients adds one use
        ' to each ingredient's group for that section.
        sSql = sSql & " Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wirkstoffe.Bezeichnung AS wirkstoff, Wirkstoffe.Code, Sorten.VerbandCode"
        sSql = sSql & " FROM ((((((((BuchungWiesenabschnitte INNER JOIN"
        sSql = sSql & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        sSql = sSql & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSql = sSql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSql = sSql & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSql = sSql & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSql = sSql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        ' Buchung is joined only to filter on its gap column; its key pairs Buchungsnr with
        ' Wirtschaftsjahr, as the other joins do.
        sSql = sSql & " INNER JOIN Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
        sSql = sSql & " WHERE(BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & " and Buchung.gap = " & IstTrue(gap) & ")"
        sSql = sSql & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        sSql = sSql & " Wirkstoffe.maxbehandlung, Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Sorten.VerbandCode"
        ' A maxbehandlung of 0 means no general limit; every group reaches the loop below so a
        ' crop-specific limit can still be checked.
        sSql = sSql & " HAVING (Wirkstoffe.maxbehandlung >= 0)"
        ' The ordering keeps the messages for one meadow and crop together in the result.
        sSql = sSql & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"

        rsE.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Do...Loop Until runs its body before testing, so this guard keeps an empty result from
        ' reading fields at EOF.
        If rsE.EOF = False And rsE.BOF = False Then
            Do
                nMaxBehandlung = rsE.Fields("maxbehandlung").Value
                nEinsatz = rsE.Fields("einsatz").Value
                sWirkstoff = rsE.Fields("wiesenabschnittcode").Value
                sSorte = rsE.Fields("code").Value
                sVerband = IstNull(rsE.Fields("VerbandCode").Value)

                sSql = "SELECT dwlWirkstoffe.Code, dwlWirkstoffe.Bezeichnung, dwlEinschraenkungWirkstoffe.SorteCode, dwlEinschraenkungWirkstoffe.MaxbehandlungproJahr"
                sSql = sSql & " FROM (dwlWirkstoffe INNER JOIN"
                sSql = sSql & " dwlEinschraenkungWirkstoffe ON dwlWirkstoffe.Code = dwlEinschraenkungWirkstoffe.Code)"
                sSql = sSql & " GROUP BY dwlWirkstoffe.Code, dwlWirkstoffe.Bezeichnung, dwlEinschraenkungWirkstoffe.SorteCode, "
                sSql = sSql & " dwlEinschraenkungWirkstoffe.MaxbehandlungproJahr"
                ' Single quotes are doubled so that codes containing an apostrophe stay inside the
                ' SQL string literals.
                sSql = sSql & " HAVING (dwlWirkstoffe.Code = '" & Replace(sSorte, "'", "''") & "') AND (dwlEinschraenkungWirkstoffe.SorteCode = '" & Replace(sVerband, "'", "''") & "')"
                rsW.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

                ' Reset for every group, so a limit found for an earlier row cannot carry over to
                ' a row with no restriction entry.
                nMaxjahr = 0

                If rsW.EOF = False And rsW.BOF = False Then
                    ' Only the first matching restriction row is read.
                    nMaxjahr = rsW.Fields("MaxbehandlungproJahr").Value
                End If

                ' rsW is opened again for the next group, and ADO will not open a Recordset that
                ' is still open.
                rsW.Close()

                ' The crop-specific limit replaces the general one whether it is higher or lower;
                ' for example, with a limit of 3 and 4 uses, the message reports 3.
                If nMaxjahr > 0 Then

                    If nEinsatz > nMaxjahr Then
                        sFehler = sFehler & " " & "Überschreitung " & rsE.Fields("wirkstoff").Value & ": " & rsE.Fields("wiesenname").Value & " " & rsE.Fields("sortenname").Value & " " & rsE.Fields("pflanzdatum").Value & " - Einsätze: " & nEinsatz & " - max. zulässige Einsätze: " & nMaxjahr & vbNewLine
                    End If
                Else
                    ' This applies only when no positive crop-specific limit exists; for example,
                    ' with maxbehandlung 2 and 3 uses, a message is added, while a maxbehandlung
                    ' of 0 adds nothing.
                    If nMaxBehandlung > 0 And nEinsatz > nMaxBehandlung Then
                        sFehler = sFehler & " " & "Überschreitung " & rsE.Fields("wirkstoff").Value & ": " & rsE.Fields("wiesenname").Value & " " & rsE.Fields("sortenname").Value & " " & rsE.Fields("pflanzdatum").Value & " - Einsätze: " & nEinsatz & " - max. zulässige Einsätze: " & rsE.Fields("maxbehandlung").Value & vbNewLine
                    End If
                End If
                rsE.MoveNext()
            Loop Until rsE.EOF = True
        End If
        ' Closed so that rsE can be reopened for the product query.
        rsE.Close()


        '-------------------Mittel--------------------------

        sSql = "SELECT COUNT(BuchungMittel.Mittelcode) AS Einsatz, BuchungWiesenabschnitte.WiesenabschnittCode, Mittel.maxbehandlung, Wiesen.Wiesenname, Sorten.Sortenname, "
        sSql = sSql & " Wiesenabschnitte.Pflanzdatum, Mittel.Bezeichnung AS Mittel, Mittel.Code, Sorten.VerbandCode,  Mittel.MittelcodeVB"
        sSql = sSql & " FROM ((((((BuchungWiesenabschnitte INNER JOIN"
        sSql = sSql & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        sSql = sSql & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSql = sSql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSql = sSql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
        sSql = sSql & " WHERE(BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & " and Buchung.gap = " & IstTrue(gap) & ")"
        sSql = sSql & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.maxbehandlung, "
        sSql = sSql & " Mittel.Bezeichnung, Mittel.Code, Sorten.VerbandCode,  Mittel.MittelcodeVB"
        ' Only groups with a positive limit that is exceeded are returned, so sections within
        ' their limits never reach the loop.
        sSql = sSql & " HAVING (Mittel.maxbehandlung > 0) AND (COUNT(BuchungMittel.Mittelcode) > Mittel.maxbehandlung)"
        sSql = sSql & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"

        rsE.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rsE.EOF = False And rsE.BOF = False Then
            Do
                ' Compares the same two columns that the HAVING clause already filtered on.
                If rsE.Fields("einsatz").Value > rsE.Fields("maxbehandlung").Value Then
                    sFehler = sFehler & " " & "Überschreitung " & rsE.Fields("mittel").Value & ": " & rsE.Fields("wiesenname").Value & " " & rsE.Fields("sortenname").Value & " " & rsE.Fields("pflanzdatum").Value & " - Einsätze: " & rsE.Fields("einsatz").Value & " - max. zulässige Einsätze: " & rsE.Fields("maxbehandlung").Value & vbNewLine
                End If

                rsE.MoveNext()
            Loop Until rsE.EOF = True
        End If
        rsE.Close()
        ' Each entry begins with a space and ends with a newline; the text is empty when neither
        ' pass found an overrun.
        Return sFehler
    End Function

End Module
