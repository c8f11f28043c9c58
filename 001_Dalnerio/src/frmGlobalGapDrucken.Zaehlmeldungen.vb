' Builds text payloads for sending counting records and ecological-control records, reading
' through the form's shared ADODB connection conn. zaehlungschicken reads the meadow sections
' linked to one count and turns each section's share of the count's total area into a split
' factor. It emits a JSON object when verband is "VOG" and an XML Zaehlung element otherwise, then
' flags counts as sent in the zaehlungen table. oekoschicken assembles a namespaced XML Zaehlung
' from a measure's meadow sections and result rows, and only reads from the database. Both append
' sWiesen as a ready SQL condition to their WHERE clauses, and both return an empty string when no
' meadow section matches.
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    Private Function zaehlungschicken(ByVal wnr As Integer, ByVal code As String, ByVal verband As String, ByVal sessionid As String, ByVal Datum As Date, ByVal zaehlmethode As String, ByVal zaehlart As String, ByVal sStunden As String, ByVal verbandcode As String, ByVal sCode As String, ByVal sWiesen As String, ByVal sZaehlgrund As String, ByVal sart As String, ByVal seinheit As String, ByVal sergebnis As String, ByVal sCodeN As String, ByVal bcode As String) As String
        'erzeugen der Daten für den EDV Export
        zaehlungschicken = ""
        Dim sSend As String = "", zSendTSend As String
        Dim sSendN As String = ""
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim rsaendern As ADODB.Recordset = New ADODB.Recordset
        Dim sQuery As String = ""
        Dim sCollektion As String = ""
        Dim sLine As String = ""
        ' Share of one meadow section in the count's total area: a percentage rounded to two
        ' places for VOG, an unrounded fraction otherwise.
        Dim sAufteilungsschluessel As Single = 0
        Dim sDate As String = ""
        Dim UUIDverband As New Dictionary(Of String, Integer)
        sQuery = "SELECT ZaehlungenWiesenabschnitte.Code, ZaehlungenWiesenabschnitte.Wirtschaftsjahr, Wiesenabschnitte.flaeche, Wiesenabschnitte.UUID, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.markflaeche, Wiesenabschnitte.VerbandCode, Zaehlungen.Gesamtflaeche"
        sQuery = sQuery & " FROM ((ZaehlungenWiesenabschnitte INNER JOIN"
        sQuery = sQuery & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sQuery = sQuery & " Zaehlungen ON ZaehlungenWiesenabschnitte.Code = Zaehlungen.Code AND "
        sQuery = sQuery & " ZaehlungenWiesenabschnitte.Wirtschaftsjahr = Zaehlungen.Wirtschaftsjahr)"
        ' sWiesen is inserted verbatim, so it must be a complete boolean SQL expression over the
        ' joined tables; only code is quote-escaped here.
        sQuery = sQuery & " WHERE (ZaehlungenWiesenabschnitte.Code = '" & Replace(code, "'", "''") & "') AND (ZaehlungenWiesenabschnitte.Wirtschaftsjahr = " & wnr & ") and " & sWiesen
        rs.Open(sQuery, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                If verband = "VOG" Then
                    If rs.Fields("markflaeche").Value = True Then
                        ' Equals 100 * area / gesamtflaeche, using the gross area when markflaeche
                        ' is set. Example: gesamtflaeche 9 and flaeche 3 give 100 / 3 = 33.333,
                        ' rounded to 33.33 below.
                        sAufteilungsschluessel = 100 / (rs.Fields("gesamtflaeche").Value / rs.Fields("bruttoflaeche").Value)
                    Else
                        sAufteilungsschluessel = 100 / (rs.Fields("gesamtflaeche").Value / rs.Fields("flaeche").Value)
                    End If

                    sAufteilungsschluessel = Math.Round(sAufteilungsschluessel, 2)
                    ' Single is formatted with the current culture, so a comma decimal separator
                    ' becomes a dot for JSON; each entry ends in a comma that is removed after the
                    ' loop.
                    sCollektion = sCollektion & "{""Fields"" : {" & """Aufteilungsschluessel"":" & Replace(sAufteilungsschluessel, ",", ".") & "," & """BepflanzungUUID"":""" & rs.Fields("UUID").Value & """}},"
                    ' Dictionary.Add throws an ArgumentException if the same UUID comes back in
                    ' two rows.
                    UUIDverband.Add(rs.Fields("UUID").Value, Replace(sAufteilungsschluessel, ",", "."))
                Else
                    If rs.Fields("markflaeche").Value = True Then
                        ' Same ratio as a fraction: gesamtflaeche 9 and flaeche 3 give 0.3333333,
                        ' written without rounding.
                        sAufteilungsschluessel = 1 / (rs.Fields("gesamtflaeche").Value / rs.Fields("bruttoflaeche").Value)
                    Else
                        sAufteilungsschluessel = 1 / (rs.Fields("gesamtflaeche").Value / rs.Fields("flaeche").Value)
                    End If
                    sCollektion = sCollektion & "<WA><Code>" & rs.Fields("Verbandcode").Value & "</Code><Faktor>" & Replace(sAufteilungsschluessel, ",", ".") & "</Faktor></WA>"
                End If

                rs.MoveNext()
            Loop While Not rs.EOF
        Else
            ' No matching section: the empty string is returned and no count is marked as sent.
            rs.Close()
            zaehlungschicken = sSend
            Exit Function
        End If
        rs.Close()
        If verband = "VOG" Then
            ' Drops the trailing comma of the last entry, then wraps the list; the wrapper itself
            ' ends in a comma that is stripped again before use.
            sCollektion = Mid(sCollektion, 1, sCollektion.Length - 1)
            sCollektion = """Collections"": { ""Bepflanzung"": { ""Data"" : [" & sCollektion & "]},"
        End If

        'Ergebnis
        sLine = sLine & "<Ergebnis><ZaehlergebnisartCode>" & sart & "</ZaehlergebnisartCode>" &
              "<AnwendungsgrundCode>" & sZaehlgrund & "</AnwendungsgrundCode>" &
              "<Zaehlergebnis>" & Replace(sergebnis, ",", ".") & "</Zaehlergebnis>" &
              "<EinheitCode>" & seinheit & "</EinheitCode></Ergebnis>"

        If sCollektion = "" Then
            Exit Function
        End If

        ' Month and day are unpadded here; CDate parses the string back, and
        ' ToString("yyyy-MM-dd") or "s" produce the zero-padded form.
        sDate = Datum.Year & "-" & Datum.Month & "-" & Datum.Day
        If verband = "VOG" Then
            sStunden = Replace(sStunden, ",", ".")
            ' Removes the wrapper's trailing comma but leaves the Collections object open, so
            ' Auszaehlungsergebnis sits beside Bepflanzung; the closing "}}" in sSend closes
            ' Collections and the outer object.
            sCollektion = Mid(sCollektion, 1, sCollektion.Length - 1)
            sSendN = "{ ""Fields"" : {""AuszaehlungsartCode"":""" & zaehlart & """," &
            """ZaehlmethodeCode"":""" & zaehlmethode & """," &
            """ZaehlgrundCode"":""" & sZaehlgrund & """," &
            """ZaehlergebnisartCode"":""" & sart & """," &
            """Menge"":" & Replace(sergebnis, ",", ".") & "," &
            """ZaehleinheitCode"":""" & seinheit & """}}"
            sSendN = """Auszaehlungsergebnis"": { ""Data"" : [" & sSendN & "]},"
            ' Strips the comma appended just above.
            sSendN = Mid(sSendN, 1, sSendN.Length - 1)


            ' Keeps the text from the second character on and drops the last 14; for a
            ' 20-character sCodeN, Mid(sCodeN, 2, 5) keeps characters 2 to 6. sCodeN needs at
            ' least 15 characters, since a negative length makes Mid throw.
            sCodeN = Mid(sCodeN, 2, sCodeN.Length - 15)
            ' This JSON object ends with a comma, unlike the XML branch.
            sSend = "{""Fields"" : {""AnwendungID"" : """ & sCodeN & "_" & bcode & _
            """,""Datum"" : """ & CDate(sDate).ToString("yyyy-MM-dd") & """,""AnwenderCode"" : """ & verbandcode & _
            """,""DauerStunden"" : """ & sStunden & """}," & sCollektion & "," & sSendN & "}},"

        Else
            ' Start time is 08:00 on the count's date; the value passes through a string and is
            ' parsed again by CDate.
            sDate = CDate(sDate).AddHours(8)
            ' End time adds sStunden hours, parsed with the current culture: under a comma-decimal
            ' culture "2,5" puts the end at 10:30.
            zSendTSend = CDate(sDate).AddHours(CDbl(sStunden))

            ' The "s" format writes the sortable ISO form with a T between date and time;
            ' sCollektion holds the WA elements and sLine the single Ergebnis element.
            sSend = "<Zaehlung><ID>" & code & "</ID>" &
            "<Datum>" & CDate(sDate).ToString("s") & "</Datum>" &
            "<DatumBis>" & CDate(zSendTSend).ToString("s") & "</DatumBis>" &
            "<AuszaehlungsartCode>" & zaehlart & "</AuszaehlungsartCode>" &
            "<ZaehlmethodeCode>" & zaehlmethode & "</ZaehlmethodeCode>" &
            "<AnwenderCode>" & verbandcode & "</AnwenderCode>" &
            "<Anmerkung></Anmerkung>" & sCollektion & sLine & "</Zaehlung>"

        End If
        ' Marks as sent every count linked to a meadow section matching sWiesen in
        ' nWirtschaftsJahr, not only the count given by code and wnr; GROUP BY reduces the join to
        ' one row per count.
        sQuery = "SELECT zaehlungen.Code, zaehlungen.Wirtschaftsjahr, zaehlungen.Erstellungsdatum, zaehlungen.gesendet"
        sQuery = sQuery & " FROM ((zaehlungen INNER JOIN"
        sQuery = sQuery & " zaehlungenWiesenabschnitte ON zaehlungen.Code = zaehlungenWiesenabschnitte.Code AND"
        sQuery = sQuery & " zaehlungen.Wirtschaftsjahr = zaehlungenWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sQuery = sQuery & " Wiesenabschnitte ON zaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        sQuery = sQuery & " where " & sWiesen & " and (zaehlungenWiesenabschnitte.wirtschaftsjahr =" & nWirtschaftsJahr & ")"
        sQuery = sQuery & " GROUP BY zaehlungen.Code, zaehlungen.Wirtschaftsjahr, zaehlungen.Erstellungsdatum, Gesendet"
        sQuery = sQuery & " ORDER BY zaehlungen.Erstellungsdatum"

        rs.Open(sQuery, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                ' Each count is reopened by code and year in its own recordset so its row can be
                ' updated; rsaendern is closed on every pass so it can be opened again.
                rsaendern.Open("Select * from zaehlungen where wirtschaftsjahr =" & rs.Fields("Wirtschaftsjahr").Value & " and code ='" & Replace(rs.Fields("Code").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rsaendern.EOF And Not rsaendern.BOF Then
                    ' -1 is the numeric value of True in VB.
                    rsaendern.Fields("gesendet").Value = -1
                    rsaendern.Update()
                End If
                rsaendern.Close()
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()
        zaehlungschicken = sSend
    End Function

    ''' <summary>
    ''' Returns the empty string when no meadow section of the measure matches sWiesen, even if
    ''' result rows exist.
    ''' </summary>
    Private Function oekoschicken(ByVal wnr As Integer, ByVal code As String, ByVal verband As String, ByVal sessionid As String, ByVal Datum As Date, ByVal zaehlmethode As String, ByVal zaehlart As String, ByVal kommentar As String, ByVal verbandcode As String, ByVal sCode As String, ByVal sWiesen As String) As String
        ' detailversand der Daten für den Ökokontrolle
        oekoschicken = ""
        Dim sSend As String = "", sCollektion As String = "", sSendTop As String = ""
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim sQuery As String = ""
        Dim GesamtFlaeche As Single = 0
        Dim FormatDate As String = ""

        sQuery = "SELECT MassnahmenWiesenabschnitte.Code, MassnahmenWiesenabschnitte.Wirtschaftsjahr, Wiesenabschnitte.VerbandCode"
        sQuery = sQuery & " FROM (MassnahmenWiesenabschnitte INNER JOIN"
        sQuery = sQuery & " Wiesenabschnitte ON MassnahmenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        sQuery = sQuery & " WHERE (MassnahmenWiesenabschnitte.Code = '" & Replace(code, "'", "''") & "') AND (MassnahmenWiesenabschnitte.Wirtschaftsjahr = " & wnr & ") and " & sWiesen
        rs.Open(sQuery, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                ' One element per matching meadow section, identified by its VerbandCode.
                sCollektion = sCollektion & "<WiesenabschnittZuZaehlung><WiesenabschnittCode>" & rs.Fields("Verbandcode").Value & "</WiesenabschnittCode></WiesenabschnittZuZaehlung>"
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        ' The recordset is closed before it is reused for the next query, because an open ADODB
        ' recordset cannot be opened again.
        rs.Close()

        sQuery = "SELECT Code, Wirtschaftsjahr, massnahme"
        sQuery = sQuery & " FROM massnahmenPunkte"
        sQuery = sQuery & " WHERE (Code = '" & Replace(code, "'", "''") & "') AND (Wirtschaftsjahr = " & wnr & " )"
        rs.Open(sQuery, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                ' One result element per massnahmenPunkte row of the same code and year; values
                ' are written as stored, without the comma-to-dot replacement used in
                ' zaehlungschicken.
                sSendTop = sSendTop & "<ZaehlergebnisZuZaehlung><ZaehlergebnisartCode>" & rs.Fields("zaehlergebnisart").Value & "</ZaehlergebnisartCode>" &
                 "<AnwendungsgrundCode>" & rs.Fields("Zaehlgrund").Value & "</AnwendungsgrundCode><Ergebnis>" & rs.Fields("Zaehlergebnis").Value &
                "</Ergebnis><EinheitCode>" & rs.Fields("zaehleinheit").Value & "</EinheitCode></ZaehlergebnisZuZaehlung>"
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()

        If sCollektion = "" Then
            Exit Function
        End If
        ' Unlike zaehlungschicken, this unpadded year-month-day string goes into Datum as is, with
        ' no time part.
        FormatDate = Datum.Year & "-" & Datum.Month & "-" & Datum.Day

        ' The root element declares a default namespace, which all child elements inherit; unlike
        ' zaehlungschicken there is no ID or DatumBis element.
        sSend = "<Zaehlung xmlns='http://localhost/nutriWebServices/V0003'><Datum>" & FormatDate & "</Datum>" &
       "<AuszaehlungsartCode>" & zaehlart & "</AuszaehlungsartCode>" &
       "<ZaehlmethodeCode>" & zaehlmethode & "</ZaehlmethodeCode>" &
       "<AnwenderCode>" & verbandcode & "</AnwenderCode>" &
       sCollektion & sSendTop & "</Zaehlung>"
        oekoschicken = sSend
    End Function

End Class
