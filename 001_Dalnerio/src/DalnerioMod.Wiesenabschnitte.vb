' Checks and maintains meadow-section (Wiesenabschnitt) data through the shared ADO connection
' DalnerioMod.conn, and sends one section's yearly vegetation data to a SOAP service. Each check
' function runs one or two aggregate queries and collects the offending rows into a German
' message. It shows that message in a message box and returns a Boolean the caller can use to
' stop. The two sending functions validate their inputs and build an XML fragment by string
' concatenation. They load it into an XmlDocument, pass its element to updateVegetationsjahr, and
' turn the first LogEntry of the reply into a one-line status. The two Ermittelung routines
' recompute stored area totals by summing active sections and writing each sum into the matching
' betriebe or wiesen row.
Imports System.Xml

Partial Module DalnerioMod

    ''' <summary>
    ''' Returns True after showing a message when BluehErnteBeginn holds more than one row for the
    ''' same section in year nWirtschaftsJahr. When nothing is reported, the result keeps the
    ''' Boolean default False.
    ''' </summary>
    Public Function FinddoppeltWABErnteBlueh() As Boolean
        Dim rst As New ADODB.Recordset, rstFind As New ADODB.Recordset
        Dim sql As String = ""
        Dim strWAFind As String = ""
        Dim strBez As String = ""
        ' Grouping by year and section code and keeping groups with COUNT > 1 yields one row per
        ' duplicated section. For example, three entries of one code in the year give a single row
        ' with Anzahl 3.
        sql = "SELECT Wirtschaftsjahr, COUNT(WiesenabschnittCode) AS Anzahl, WiesenabschnittCode"
        sql = sql & " FROM BluehErnteBeginn"
        sql = sql & " GROUP BY Wirtschaftsjahr, WiesenabschnittCode"
        ' The year filter sits in HAVING rather than WHERE, so it is applied to the grouped rows.
        ' Because Wirtschaftsjahr is a group column, the result equals filtering first.
        sql = sql & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (COUNT(WiesenabschnittCode) > 1)"
        rst.Open(sql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            Do
                strWAFind = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Gap, Wiesenabschnitte.aktiv"
                strWAFind = strWAFind & " FROM ((Wiesenabschnitte INNER JOIN"
                strWAFind = strWAFind & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
                strWAFind = strWAFind & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                ' Only active sections with Gap set are named in the message, so duplicates of other
                ' sections are counted but not reported.
                strWAFind = strWAFind & " WHERE (Wiesenabschnitte.Gap = " & IstTrue(-1) & ") AND (Wiesenabschnitte.aktiv = " & IstTrue(-1) & ") and (Wiesenabschnitte.Code ='" & Replace(rst.Fields("wiesenabschnittcode").Value & "", "'", "''") & "')"
                strWAFind = strWAFind & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"

                ' rstFind is opened and closed inside the loop, so the same Recordset object is
                ' reused for every duplicated code. Only its first row contributes to the message.
                rstFind.Open(strWAFind, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rstFind.EOF And Not rstFind.BOF Then
                    ' Each reported section adds one line that starts with a space and ends in
                    ' vbNewLine, so the message box lists one duplicate per line.
                    strBez = strBez & " " & rstFind.Fields("wiesenname").Value & " " & rstFind.Fields("sortenname").Value & " " & rstFind.Fields("Pflanzdatum").Value & " ist mehrfach vorhanden !" & vbNewLine
                End If
                rstFind.Close()
                rst.MoveNext()
            Loop Until rst.EOF
        End If
        If strBez <> "" Then
            MsgBox(strBez, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Mehrfach vorhandene Wiesenabschnitte bei den Blüh/Erntegebinn-Eintragungen")
            FinddoppeltWABErnteBlueh = True
        Else

        End If
    End Function

    ''' <summary>
    ''' Sends one section's bloom, harvest and measurement data for year wnr. It returns "name/code
    ''' - Erfolgreich" or "- Fehlgeschlagen", a prompt text when the harvest estimate is missing, or
    ''' an empty string when validation stops the send. Checks run in this order: missing Vcode,
    ''' unparsable bloom start, harvest date, then estimate.
    ''' </summary>
    Public Function Wiesenabschicken(ByVal Code As String, ByVal Vcode As String, ByVal verband As String, ByVal sessionid As String, ByVal sWiesenab As String, ByVal sngFlaeche As Single, ByVal wnr As Integer, _
                                     ByVal blueh As String, ByVal bluehende As String, ByVal ernte As String, ByVal baumhoehe As Single, ByVal bruehmenge As Double, _
                                     ByVal bpilz As Boolean, ByVal erntemenge As Double, ByVal keineernte As Boolean, ByVal vermerk As String) As String
        Dim sbruehmenge As String = ""
        Dim serntemenge As String = ""
        Dim sbaumhoehe As String = ""
        Dim sbluehendeneu As String = ""
        Dim sernteneu As String = ""
        Dim sReturn As String = ""
        ' Without Vcode the section cannot be identified in the payload, so the user is told and
        ' "" is returned without any service call.
        If Vcode = "" Then
            MsgBox("Dem Wiesenabschnitt " & sWiesenab & " wurde kein Verbandscode zugeordnet !", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Kein VerbandsCodezuordnung")
            sReturn = ""
        Else
            ' The bloom start is mandatory because Bluehbeginn is always written into the XML;
            ' without this check sblueh would stay at Date's default value.
            If Not IsDate(blueh) Then
                MsgBox("Bitte kontrollieren Sie den Blühbeginn beim Wiesenabschnitt " & Vcode, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Blühbeginne")
                Return sReturn
            End If
            Dim sblueh As Date
            Dim sbluehe As Date
            Dim sernt As Date
            If IsDate(blueh) Then sblueh = blueh

            ' The bloom end is optional. An unparsable or empty string omits the Bluehende element
            ' instead of sending an empty one.
            If Not IsDate(bluehende) Then
                sbluehendeneu = ""
            ElseIf IsDate(bluehende) Then
                sbluehe = bluehende
                ' Dates are written as a four-digit year, two-digit month and two-digit day joined
                ' by hyphens. This is independent of the culture format that IsDate and the
                ' implicit String-to-Date conversion accept.
                sbluehendeneu = "<Bluehende>" & sbluehe.ToString("yyyy") & "-" & sbluehe.ToString("MM") & "-" & sbluehe.ToString("dd") & "</Bluehende>"
            End If
            ' A missing harvest start is tolerated only before September. While DateTime.Now.Month
            ' is 1 to 8 the element is left out; from month 9 on the user is asked to check it and
            ' nothing is sent. With keineernte True a missing date is always accepted.
            If Not IsDate(ernte) And keineernte = False Then
                Dim dnow As DateTime = DateTime.Now
                If dnow.Month < 9 Then
                    sernteneu = ""
                Else
                    MsgBox("Bitte kontrollieren Sie den Erntebeginn beim Wiesenabschnitt " & Vcode, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Erntebeginne")
                    Return sReturn
                End If
            ElseIf Not IsDate(ernte) And keineernte = True Then
                sernteneu = ""
            ElseIf IsDate(ernte) Then
                sernt = ernte
                sernteneu = "<VoraussichtlErntebeginn>" & sernt.ToString("yyyy") & "-" & sernt.ToString("MM") & "-" & sernt.ToString("dd") & "</VoraussichtlErntebeginn>"
            End If
            ' Both branches round bruehmenge to three places and replace a decimal comma with a
            ' dot, so the XML numbers use a dot even under a comma-decimal culture. For example,
            ' 1.23456 rounds to 1.235; such a culture renders that as "1,235", and the Replace
            ' turns it into "1.235". Either sAccess value gives the same strings here.
            If sAccess = 1 Then
                bruehmenge = Math.Round(bruehmenge, 3)
                sbruehmenge = Replace(bruehmenge.ToString, ",", ".")
                serntemenge = Replace(erntemenge.ToString, ",", ".")
                sbaumhoehe = Replace(baumhoehe.ToString, ",", ".")
            Else
                baumhoehe = baumhoehe
                erntemenge = erntemenge
                bruehmenge = Math.Round(bruehmenge, 3)
                sbruehmenge = Replace(bruehmenge.ToString, ",", ".")
                serntemenge = Replace(erntemenge.ToString, ",", ".")
                sbaumhoehe = Replace(baumhoehe.ToString, ",", ".")
            End If
            ' When a harvest is expected, an estimate of zero blocks the send. erntemenge 0
            ' formats as "0", so the returned text asks for the 'E. Schätzung Eff.' column instead
            ' of a status line. A value such as 0.5 passes.
            If keineernte = False Then
                If serntemenge = "0" Then
                    sReturn = "Keine Ernteschätzung für Wiesenabschnitt " & Vcode & " vorhanden ! Bitte füllen Sie die Spalte 'E. Schätzung Eff.' aus !" & vbCrLf
                    Return sReturn
                End If
            End If
            ' Vcode and vermerk go through SecurityElement.Escape, so characters like & or <
            ' cannot break the XML. Numbers are inserted as already formatted, and the Booleans
            ' are lowered to "true"/"false".
            Dim strWA As String = "<vegetationsjahr><Vegetationsjahre xmlns='http://localhost/nutriWebServices/v0003'><Vegetationsjahr><Jahr>" & wnr & "</Jahr><WiesenabschnittCode>" & System.Security.SecurityElement.Escape(Vcode) & "</WiesenabschnittCode><Bluehbeginn>" & sblueh.ToString("yyyy") & "-" & sblueh.ToString("MM") & "-" & sblueh.ToString("dd") & "</Bluehbeginn>" & sbluehendeneu & sernteneu & "<Baumhoehe>" & sbaumhoehe & "</Baumhoehe><Bruehmenge>" & sbruehmenge & "</Bruehmenge><Ernteschaetzung>" & serntemenge & "</Ernteschaetzung><Pilzresistent>" & bpilz.ToString.ToLower & "</Pilzresistent><KeineErnte>" & keineernte.ToString.ToLower & "</KeineErnte><Anmerkung>" & System.Security.SecurityElement.Escape(vermerk) & "</Anmerkung></Vegetationsjahr></Vegetationsjahre></vegetationsjahr>"

            Dim sReturnValueXml As XmlNode = Nothing
            Dim sRueckmelder As String = ""
            Dim doc As XmlDocument = New XmlDocument
            doc.LoadXml(strWA)
            ' The document element is the outer vegetationsjahr wrapper, whose only child is the
            ' namespaced Vegetationsjahre element. The service is therefore called once, with that
            ' element.
            For Each sNode As XmlNode In doc.DocumentElement.ChildNodes
                sReturnValueXml = sGARVIVOSoapDaten.updateVegetationsjahr(sessionid, sNode)
            Next
            ' Only the first LogEntry child of the reply is examined. Its fourth child node (index
            ' 3) carries the change type, and only the text "Änderung" counts as success. A reply
            ' without a LogEntry leaves the result "".
            For Each snodes As XmlNode In sReturnValueXml.ChildNodes
                Select Case snodes.Name
                    Case "LogEntry"
                        sRueckmelder = snodes.ChildNodes(3).InnerText
                        If sRueckmelder = "Änderung" Then
                            sReturn = sWiesenab & "/" & Vcode & " - Erfolgreich " & vbNewLine
                            Return sReturn
                        Else
                            sReturn = sWiesenab & "/" & Vcode & " - Fehlgeschlagen " & vbNewLine
                            Return sReturn
                        End If
                End Select
            Next
        End If
        Return sReturn
    End Function
    ''' <summary>
    ''' Sends a section without harvest data: no bloom, bloom-end, harvest-date or estimate
    ''' elements, and no date or estimate validation, only the Vcode check. Unlike Wiesenabschicken,
    ''' it tests the reply for Nothing and for children before reading it.
    ''' </summary>
    Public Function WiesenabschickenKeineErnte(ByVal Code As String, ByVal Vcode As String, ByVal verband As String, ByVal sessionid As String, ByVal sWiesenab As String, ByVal sngFlaeche As Single, ByVal wnr As Integer, _
                                     ByVal blueh As String, ByVal bluehende As String, ByVal ernte As String, ByVal baumhoehe As Single, ByVal bruehmenge As Double, _
                                     ByVal bpilz As Boolean, ByVal erntemenge As Double, ByVal keineernte As Boolean, ByVal vermerk As String) As String
        Dim sbruehmenge As String = ""
        Dim sbaumhoehe As String = ""
        Dim sReturn As String = ""
        If Vcode = "" Then
            MsgBox("Dem Wiesenabschnitt " & sWiesenab & " wurde kein Verbandscode zugeordnet !", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Kein VerbandsCodezuordnung")
            sReturn = ""
        Else
            ' With sAccess = 1, bruehmenge is rounded to three places before formatting; otherwise
            ' full precision is sent. For example, 0.12345 becomes "0.123" in the first case and
            ' "0.12345" in the second. Commas are replaced by dots in both cases.
            If sAccess = 1 Then
                bruehmenge = Math.Round(bruehmenge, 3)
                sbruehmenge = Replace(bruehmenge.ToString, ",", ".")
                sbaumhoehe = Replace(baumhoehe.ToString, ",", ".")
            Else
                sbruehmenge = Replace(bruehmenge.ToString, ",", ".")
                sbaumhoehe = Replace(baumhoehe.ToString, ",", ".")
            End If
            ' The payload uses the same outer wrapper and namespace as in Wiesenabschicken, so the
            ' document element's single child is again the element that is sent.
            Dim strWA As String = "<vegetationsjahr><Vegetationsjahre xmlns='http://localhost/nutriWebServices/v0003'><Vegetationsjahr><Jahr>" & wnr & "</Jahr><WiesenabschnittCode>" & System.Security.SecurityElement.Escape(Vcode) & "</WiesenabschnittCode><Baumhoehe>" & sbaumhoehe & "</Baumhoehe><Bruehmenge>" & sbruehmenge & "</Bruehmenge><Pilzresistent>" & bpilz.ToString.ToLower & "</Pilzresistent><KeineErnte>" & keineernte.ToString.ToLower & "</KeineErnte><Anmerkung>" & System.Security.SecurityElement.Escape(vermerk) & "</Anmerkung></Vegetationsjahr></Vegetationsjahre></vegetationsjahr>"

            Dim sReturnValueXml As XmlNode = Nothing
            Dim doc As XmlDocument = New XmlDocument
            doc.LoadXml(strWA)
            For Each sNode As XmlNode In doc.DocumentElement.ChildNodes
                ' Only the "GARVIVO" cooperative is sent to. For any other value, sReturnValueXml
                ' stays Nothing and an empty string is returned.
                If verband = "GARVIVO" Then
                    sReturnValueXml = sGARVIVOSoapDaten.updateVegetationsjahr(sessionid, sNode)
                End If

            Next
            Dim sRueckmelder As String = ""
            ' The guard keeps the loop from touching a reply that was never requested or came back
            ' empty. The first LogEntry then decides the status as in Wiesenabschicken.
            If sReturnValueXml IsNot Nothing AndAlso sReturnValueXml.HasChildNodes Then
                For Each snodes As XmlNode In sReturnValueXml.ChildNodes
                    Select Case snodes.Name
                        Case "LogEntry"
                            sRueckmelder = snodes.ChildNodes(3).InnerText
                            If sRueckmelder = "Änderung" Then
                                sReturn = sWiesenab & "/" & Vcode & " - Erfolgreich " & vbNewLine
                                Return sReturn
                            Else
                                sReturn = sWiesenab & "/" & Vcode & " - Fehlgeschlagen " & vbNewLine
                                Return sReturn
                            End If
                    End Select

                Next
            End If
        End If
        Return sReturn
    End Function

    ''' <summary>
    ''' Runs the caller's query only to test whether it returns any row: an empty result shows a "no
    ''' data" message and returns False, otherwise True.
    ''' </summary>
    Public Function SqlCheck(ByVal ssql As String) As Boolean
        Dim rst As New ADODB.Recordset
        Dim sChecker As Boolean = False
        rst.Open(ssql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' EOF and BOF are both True right after opening only when the recordset is empty. The
        ' recordset is closed in each branch before any dialog appears, so no cursor stays open
        ' while the message waits.
        If rst.EOF And rst.BOF Then
            rst.Close()
            MsgBox("Es sind keine Daten vorhanden !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Keine Daten")
            sChecker = False
        Else
            rst.Close()
            sChecker = True
        End If


        Return sChecker
    End Function
    ''' <summary>
    ''' Checks the bookings of year wnr with BuchungsartCode '2' or '6' in two passes. It returns
    ''' False after one combined message if either pass finds something, and True otherwise.
    ''' </summary>
    Public Function KostenRechCheck(ByVal wnr As Integer) As Boolean
        Dim rst As New ADODB.Recordset
        Dim sSql As String = ""
        Dim sMeldung As String = ""
        Dim boolAus As Boolean = True

        ' First pass: bookings whose Gesamthl and GesamtFlaeche are both NULL or 0. A booking with
        ' either value filled is not listed.
        sSql = "SELECT     Buchungsnr, Buchungsdatum, Gesamthl, GesamtFlaeche, Wirtschaftsjahr, BuchungsartCode"
        sSql = sSql & " FROM Buchung"
        sSql = sSql & " WHERE  (Gesamthl IS NULL OR"
        sSql = sSql & " Gesamthl = 0) AND (GesamtFlaeche IS NULL OR"
        sSql = sSql & " GesamtFlaeche = 0) AND (Wirtschaftsjahr = " & wnr & ") AND (BuchungsartCode = '2' OR"
        sSql = sSql & " BuchungsartCode = '6')"
        rst.Open(sSql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            Do
                sMeldung = sMeldung & " " & rst.Fields("Buchungsnr").Value & "/" & rst.Fields("buchungsdatum").Value & "-Wirtschaftsjahr " & wnr & vbNewLine
                rst.MoveNext()
            Loop Until rst.EOF
            ' The heading is prepended after the loop, so it appears only when at least one
            ' booking was found.
            sMeldung = "Bitte kontrollieren Sie folgende Buchungen auf Ihre Richtigkeit: " & vbNewLine & sMeldung
        End If
        rst.Close()
        ' Second pass: bookings are joined to their section rows on booking number and year,
        ' keeping those where some section has hl NULL or 0. GROUP BY collapses several such
        ' sections of one booking into a single line.
        sSql = "SELECT Buchung.Buchungsdatum, Buchung.Buchungsnr"
        sSql = sSql & " FROM (Buchung INNER JOIN"
        sSql = sSql & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
        sSql = sSql & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr)"
        sSql = sSql & " WHERE (Buchung.BuchungsartCode = '2' OR"
        sSql = sSql & " Buchung.BuchungsartCode = '6') AND (BuchungWiesenabschnitte.hl IS NULL OR"
        sSql = sSql & " BuchungWiesenabschnitte.hl = 0) AND (Buchung.Wirtschaftsjahr = " & wnr & ")"
        sSql = sSql & " GROUP BY Buchung.Buchungsdatum, Buchung.Buchungsnr"
        ' rst can be reopened here only because it was closed after the first pass.
        rst.Open(sSql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            ' A blank line separates this block from the first one; if the first pass found
            ' nothing, the message starts with this blank line.
            sMeldung = sMeldung & vbNewLine
            sMeldung = sMeldung & "Bitte kontrollieren Sie bei den folgenden Buchungen die hl-Angaben der Wiesenabschnitte: " & vbNewLine
            Do
                sMeldung = sMeldung & " " & rst.Fields("Buchungsnr").Value & "/" & rst.Fields("buchungsdatum").Value & "-Wirtschaftsjahr " & wnr & vbNewLine
                rst.MoveNext()
            Loop Until rst.EOF

        End If
        rst.Close()
        If sMeldung <> "" Then
            MsgBox(sMeldung, vbExclamation, "Fehler")
            boolAus = False
        Else

        End If
        Return boolAus
    End Function
    ''' <summary>
    ''' Returns False after listing every active section whose net area Flaeche is NULL or 0,
    ''' identified by meadow, variety and planting date; otherwise True. Both joins are inner, so
    ''' sections without a matching Wiesen or Sorten row are not listed.
    ''' </summary>
    Public Function WiesenabFlCheck() As Boolean
        Dim rst As New ADODB.Recordset
        Dim sSql As String = ""
        Dim sMeldung As String = ""
        Dim boolAus As Boolean = True

        sSql = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.aktiv, Wiesenabschnitte.Pflanzdatum,"
        sSql = sSql & " Wiesenabschnitte.Flaeche"
        sSql = sSql & " FROM ((Wiesenabschnitte INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSql = sSql & " WHERE (Wiesenabschnitte.aktiv = " & IstTrue(-1) & ") AND (Wiesenabschnitte.Flaeche IS NULL OR"
        sSql = sSql & " Wiesenabschnitte.Flaeche = 0)"
        rst.Open(sSql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            sMeldung = sMeldung & "Bitte kontrollieren Sie bei den folgenden Wiesenabschnitte die Angabe der Nettofläche: " & vbNewLine
            Do
                sMeldung = sMeldung & " " & rst.Fields("wiesenname").Value & "/" & rst.Fields("sortenname").Value & "/" & rst.Fields("Pflanzdatum").Value & vbNewLine
                rst.MoveNext()
            Loop Until rst.EOF

        End If
        rst.Close()
        If sMeldung <> "" Then
            MsgBox(sMeldung, vbExclamation, "Fehler")
            boolAus = False
        Else

        End If
        Return boolAus
    End Function
    ''' <summary>
    ''' Recomputes each farm's area by summing Flaeche of active sections per BetriebsCode and
    ''' writing the sum into betriebsflaeche of the betriebe row with that code. Farms with no
    ''' active section are not touched and keep their previous value.
    ''' </summary>
    Public Sub ErmittelungBetriebsflaeche()
        Dim rst As New ADODB.Recordset
        Dim rstBetrieb As New ADODB.Recordset
        Dim sSql As String = ""
        Dim bAktivJaNein As Integer = 1

        ' The aktiv flag is compared with -1 when sAccess is 1 and with 1 otherwise, so which
        ' stored number counts as active depends on that setting.
        If sAccess = 1 Then
            bAktivJaNein = -1
        Else
            bAktivJaNein = 1
        End If

        ' SUM ignores NULL areas. A farm whose active sections all have NULL area gets a NULL sum,
        ' which is then assigned to betriebsflaeche.
        sSql = "SELECT SUM(Flaeche) AS Betriebsflaeche, BetriebsCode FROM Wiesenabschnitte where aktiv = " & bAktivJaNein & " GROUP BY BetriebsCode"
        rst.Open(sSql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            Do
                ' Single quotes in the code are doubled so the value stays inside the string
                ' literal. Appending "" turns a NULL code into an empty string before Replace.
                rstBetrieb.Open("select * from betriebe where code ='" & Replace(rst.Fields("betriebscode").Value & "", "'", "''") & "'", DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' A code with no betriebe row is skipped without any message.
                If Not rstBetrieb.EOF And Not rstBetrieb.BOF Then
                    rstBetrieb.Fields("betriebsflaeche").Value = rst.Fields("betriebsflaeche").Value
                    rstBetrieb.Update()
                End If
                rstBetrieb.Close()
                rst.MoveNext()
            Loop Until rst.EOF

        End If
        rst.Close()
    End Sub
    ''' <summary>
    ''' Applies the same procedure per meadow: the summed active Flaeche per WiesenCode goes into
    ''' gesamtnettoflaeche of the wiesen row. Meadows without active sections keep their old total.
    ''' </summary>
    Public Sub ErmittelungWiesennettoflaeche()
        Dim rst As New ADODB.Recordset
        Dim rstWiesen As New ADODB.Recordset
        Dim sSql As String = ""
        Dim bAktivJaNein As Integer = 1
        If sAccess = 1 Then
            bAktivJaNein = -1
        Else
            bAktivJaNein = 1
        End If
        sSql = "SELECT SUM(Flaeche) AS wiesennettoflaeche, WiesenCode FROM Wiesenabschnitte where aktiv = " & bAktivJaNein & " GROUP BY WiesenCode"
        rst.Open(sSql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            Do
                ' The lookup is by exact code, quoted and escaped as in
                ' ErmittelungBetriebsflaeche, and a missing meadow row is skipped.
                rstWiesen.Open("select * from wiesen where code ='" & Replace(rst.Fields("wiesencode").Value & "", "'", "''") & "'", DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rstWiesen.EOF And Not rstWiesen.BOF Then
                    rstWiesen.Fields("gesamtnettoflaeche").Value = rst.Fields("wiesennettoflaeche").Value
                    rstWiesen.Update()
                End If
                rstWiesen.Close()
                rst.MoveNext()
            Loop Until rst.EOF

        End If
        rst.Close()
    End Sub

End Module
