' Prepares count records of the current fiscal year for transfer to an association, and builds one
' payload fragment per irrigation. zaehlung_senden first normalises the stored points and selects
' the counts in the form's date range. It then checks every row for required fields and passes
' each row to zaehlungschicken. For GARVIVO the XML pieces are wrapped and sent in batches through
' SendXMLZaehlung; for VOG they are joined into one JSON array kept in sJsonAuszaehl.
' bewaesserungschicken turns one irrigation and its meadow sections into either a JSON object
' (VOG) or a Bewaesserung XML element, and both methods share conn, nWirtschaftsJahr, sAccess and
' the sWiesen condition text.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Xml.Schema
Imports C1.C1Zip
Imports System.Threading

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

#Region "Senden"

    ''' <summary>
    ''' Returns True on an empty result, once the VOG text is built, or for GARVIVO when the last
    ''' batch sent succeeded. Returns False on cancel, on more than 3000 rows, or on a row with
    ''' missing required fields. sWiesen must be a complete SQL condition, because it is appended
    ''' after AND.
    ''' </summary>
    Private Function zaehlung_senden(ByVal Wirtid As Long, ByVal sCode As String, ByVal sWiesen As String, ByVal sSession As String, ByVal verband As String, ByVal sstatus As String, ByVal bcode As String) As Boolean
        Dim nStart As Integer
        Dim normalstart As Integer
        Dim nende As Boolean
        Dim mrs As ADODB.Recordset
        Dim saktuell As String
        Dim sJSONFull As String

        ' Raises every point below 0.1 hours to 0.1 in all years before anything is read, so no
        ' row leaves with a smaller duration.
        conn.Execute("UPDATE ZaehlungenPunkte set Stunden = 0.1 WHERE (Stunden < 0.1)")
        mrs = New ADODB.Recordset
        saktuell = ""
        sJSONFull = ""
        nStart = 0
        normalstart = 75

        ' Gives each point of the year that has no CodeN a new GUID, so every row read below
        ' carries an identifier for zaehlungschicken.
        saktuell = "SELECT Code, Wirtschaftsjahr, Zaehlergebnisart, Zaehlgrund, Zaehlergebnis, Zaehleinheit, Zeile, Stunden, Datum, CodeN"
        saktuell = saktuell & " FROM ZaehlungenPunkte"
        saktuell = saktuell & " WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (CodeN IS NULL OR CodeN = '')"
        mrs.Open(saktuell, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not mrs.EOF And Not mrs.BOF Then
            Do
                mrs.Fields("CodeN").Value = CreateGUID()
                mrs.Update()
                mrs.MoveNext()
            Loop Until mrs.EOF
        End If
        mrs.Close()

        saktuell = "SELECT Zaehlungen.Code, Zaehlungen.Wirtschaftsjahr, Zaehlungen.ZaehlungsArt, Zaehlungen.ZaehlMethode, Zaehlungen.Anwender,"
        saktuell = saktuell & " Zaehlungen.Gesendet, Personen.VerbandCode, zaehlungenpunkte.coden, zaehlungenpunkte.stunden, ZaehlungenPunkte.Datum as erstellungsdatum, ZaehlungenPunkte.Zaehlgrund, ZaehlungenPunkte.Zaehlergebnisart, ZaehlungenPunkte.Zaehleinheit, ZaehlungenPunkte.zaehlergebnis"
        saktuell = saktuell & " FROM ((((Zaehlungen INNER JOIN"
        saktuell = saktuell & " ZaehlungenPunkte ON Zaehlungen.Code = ZaehlungenPunkte.Code AND Zaehlungen.Wirtschaftsjahr = ZaehlungenPunkte.Wirtschaftsjahr) INNER JOIN"
        saktuell = saktuell & " ZaehlungenWiesenabschnitte ON Zaehlungen.Code = ZaehlungenWiesenabschnitte.Code AND Zaehlungen.Wirtschaftsjahr = ZaehlungenWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        saktuell = saktuell & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) LEFT OUTER JOIN"
        saktuell = saktuell & " Personen ON Zaehlungen.Anwender = Personen.Code)"

        ' Access and SQL Server need different date literals; with sAccess = 1 the picker values
        ' are passed through datevalue.
        If sAccess = 1 Then
            saktuell = saktuell & " WHERE (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Datum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "')) AND " & sWiesen

        Else
            ' Style 104 reads dd.mm.yyyy, so the picker dates are written in that form.
            saktuell = saktuell & " WHERE (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (ZaehlungenPunkte.Datum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104)) AND " & sWiesen
        End If

        ' Because of the joins, a point appears once for each linked meadow section that passes
        ' sWiesen.
        mrs.Open(saktuell, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not mrs.EOF And Not mrs.BOF Then
            Do
                ' nMassnahmenCount is a form-level field that is not reset before counting, so the
                ' total adds to whatever it held; the 3000 limit and the progress bar both use
                ' that total.
                nMassnahmenCount = nMassnahmenCount + 1
                mrs.MoveNext()
            Loop Until mrs.EOF
            If sCode = "Auszaehlungen" Then
                If chkSendAlles.Checked = True Then
                    Application.DoEvents()
                    rchAnzeige.Text = nMassnahmenCount & " Auszählungen zum Senden vorhanden" & vbCrLf & rchAnzeige.Text & vbCrLf
                    System.Threading.Thread.Sleep(3000)
                Else
                    If MsgBox(nMassnahmenCount & " Auszählungen zum Senden vorhanden !", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "Auszählungen Senden") = MsgBoxResult.Cancel Then
                        mrs.Close()
                        zaehlung_senden = False
                        Exit Function
                    End If
                End If
            End If
            ' Rewinds after counting so that the required-field check starts at the first row.
            mrs.MoveFirst()
        End If

        If nMassnahmenCount > 3000 Then
            MsgBox("Bitte verkleinern Sie den Zeitraum der gesendeten Massnahmen, da nicht mehr als 3000 Massnahme pro Sendevorgang übermittelt werden sollen !", MsgBoxStyle.Information, "Zuviele Massnahmen pro Sendevorgang")
            mrs.Close()
            zaehlung_senden = False
            Exit Function
        End If

        ' An empty result returns True, not False, after showing the notice in rchAnzeige.
        If mrs.EOF = True Then
            Application.DoEvents()
            rchAnzeige.Text = "Keine Auszaehlungen zum Senden vorhanden !" & vbCrLf & rchAnzeige.Text & vbCrLf
            System.Threading.Thread.Sleep(3000)
            mrs.Close()
            zaehlung_senden = True
            Exit Function
        Else
            progbarGlobalgapSenden.Value = 0
            progbarGlobalgapSenden.Maximum = nMassnahmenCount
        End If

        ' Tests every record of the result before any is built. Any empty required field stops the
        ' whole send.
        Do
            ' IstNull turns a null field into "", so a null and an empty value both fail this
            ' check.
            If IstNull(mrs.Fields("ZaehlMethode").Value) = "" Or IstNull(mrs.Fields("verbandcode").Value) = "" Or IstNull(mrs.Fields("zaehlungsart").Value) = "" Or IstNull(mrs.Fields("zaehlgrund").Value) = "" Or IstNull(mrs.Fields("zaehlergebnisart").Value) = "" Or IstNull(mrs.Fields("zaehleinheit").Value) = "" Or IstNull(mrs.Fields("Zaehlergebnis").Value) = "" Then
                Application.DoEvents()
                rchAnzeige.Text = "Bitte kontrollieren Sie die Auszählung vom " & mrs.Fields("Erstellungsdatum").Value & " dort wurde benötigte Daten nicht eingetragen z.b. Anwender, Zählgrund, Zählergebnis usw. !" & vbCrLf & rchAnzeige.Text & vbCrLf
                System.Threading.Thread.Sleep(3000)
                mrs.Close()
                zaehlung_senden = False
                Exit Function
            End If
            mrs.MoveNext()
        Loop Until mrs.EOF
        ' Rewinds again so the build loop sees the same rows that were checked.
        mrs.MoveFirst()

        ' nStart holds how many rows are still unsent and drops by 75 after each GARVIVO batch.
        nStart = nMassnahmenCount
        nMassnahmenCount = 0
        Do
            sJSONFull = sJSONFull & zaehlungschicken(mrs.Fields("Wirtschaftsjahr").Value, mrs.Fields("code").Value, verband, sSession, mrs.Fields("Erstellungsdatum").Value, IstNull(mrs.Fields("ZaehlMethode").Value), IstNull(mrs.Fields("ZaehlungsArt").Value), IstNullN(mrs.Fields("stunden").Value), IstNull(mrs.Fields("verbandcode").Value), sCode, sWiesen, mrs.Fields("Zaehlgrund").Value, mrs.Fields("zaehlergebnisart").Value, mrs.Fields("Zaehleinheit").Value, mrs.Fields("Zaehlergebnis").Value, IstNull(mrs.Fields("coden").Value), bcode)
            nMassnahmenCount = nMassnahmenCount + 1
            ' Example: 160 rows give two batches of 75; nStart is then 10, so normalstart becomes
            ' 10 and the last 10 rows form the final batch.
            If nStart < 75 Then
                normalstart = nStart
            End If
            ' Only GARVIVO sends in batches inside the loop. VOG keeps adding to sJSONFull and is
            ' finished after the loop.
            If verband = "GARVIVO" And nMassnahmenCount = normalstart Then
                ' The return value is not assigned on this path, so the function returns False.
                If sJSONFull = "" Then
                    MsgBox("Keine Daten zum Senden vorhanden !", MsgBoxStyle.Critical, "Daten Senden")
                    mrs.Close()
                    Exit Function
                End If
                ' Each batch gets its own root element with the namespace attribute in single
                ' quotes (Chr(39)).
                sJSONFull = "<massnahme><Massnahmen xmlns=" & Chr(39) & "http://localhost/nutriWebServices/v0003" & Chr(39) & ">" & sJSONFull & "</Massnahmen></massnahme>"

                If chkSendAlles.Checked = True Then
                    Application.DoEvents()
                    rchAnzeige.Text = "Daten für das Senden zusammengestellt ! Die Daten werden jetzt an den Verband übertragen ! " & vbCrLf & rchAnzeige.Text & vbCrLf
                    System.Threading.Thread.Sleep(3000)
                Else
                    If MsgBox("Daten für das Senden zusammengestellt ! Wollen Sie die Daten jetzt an den Verband übertragen ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Datenübertragung") = MsgBoxResult.No Then
                        mrs.Close()
                        zaehlung_senden = False
                        Exit Function
                    End If
                End If

                ' nende keeps only the result of the most recent batch, and for GARVIVO that is what
                ' the function returns.
                nende = SendXMLZaehlung(sJSONFull, verband, sSession)
                ' Clearing the counter and the text starts the next batch from zero.
                nStart = nStart - 75
                nMassnahmenCount = 0
                sJSONFull = ""
            End If
            mrs.MoveNext()
            ' The bar advances once per row, so it reaches its Maximum when all rows are
            ' processed.
            progbarGlobalgapSenden.Value = progbarGlobalgapSenden.Value + 1
        Loop Until mrs.EOF
        mrs.Close()
        If verband = "VOG" Then
            ' Mid from position 2 removes the first character (the prefix's leading comma), the
            ' next Mid removes the last character, and "]}," closes the array. The result reads
            ' "Auszaehlung" : { "Data" : [ ... ]},.
            If sCode = "Auszaehlungen" Then sJSONFull = ",""Auszaehlung"" : { ""Data"" : [" & sJSONFull
            sJSONFull = Mid(sJSONFull, 2, sJSONFull.Length)
            sJSONFull = Mid(sJSONFull, 1, sJSONFull.Length - 1)
            sJSONFull = sJSONFull & "]},"
            If sCode = "Auszaehlungen" Then sJsonAuszaehl = sJSONFull
            zaehlung_senden = True
        Else
            zaehlung_senden = nende
        End If
    End Function
    ''' <summary>
    ''' Returns "" when no gap-flagged meadow section matches the code, year and sWiesen. Otherwise
    ''' returns one JSON object ending in a comma for VOG, or one Bewaesserung XML element for other
    ''' associations.
    ''' </summary>
    Private Function bewaesserungschicken(ByVal wnr As Integer, ByVal code As String, ByVal verband As String, ByVal sessionid As String, ByVal Datum As Date, ByVal bewaesserungsart As String, ByVal sStunden As String, ByVal verbandcode As String, ByVal sCode As String, ByVal sWiesen As String, ByVal bcode As String, ByVal sMenge As String, ByVal bfrost As Boolean, ByVal bKeineBewaesserungsDurchgefuehrt As Boolean, ByVal sMethode As String) As String
        Dim sErgebnis As String = ""
        Dim crs As System.Collections.Generic.Dictionary(Of String, Integer)
        Dim dFlaeche As Single
        Dim nIntRange As Integer
        Dim rs As ADODB.Recordset
        Dim mrs As ADODB.Recordset
        Dim sStartDatum As String = ""
        Dim nStart As Integer
        Dim sJson As String
        Dim sort As String
        Dim nflaeche As Single
        Dim sFrostberegnung As String
        Dim sKeineBewaesserungsDurchgefuehrt As String
        Dim dStart As Date
        Dim dEnde As String

        bewaesserungschicken = ""

        rs = New ADODB.Recordset
        mrs = New ADODB.Recordset
        sJson = ""
        sStartDatum = ""
        crs = New Dictionary(Of String, Integer)
        nIntRange = 1
        ' Access stores True as -1 and a SQL Server bit stores 1, so this value lets the gap
        ' filter match flagged sections on either database.
        If sAccess = 1 Then
            nIntRange = -1
        Else
            nIntRange = 1
        End If

        sJson = "SELECT BewaesserungenWiesenabschnitte.Code, BewaesserungenWiesenabschnitte.Wirtschaftsjahr, Wiesenabschnitte.flaeche, Wiesenabschnitte.UUID, Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.markflaeche, Wiesenabschnitte.VerbandCode, Bewaesserungen.Gesamtflaeche"
        sJson = sJson & " FROM ((BewaesserungenWiesenabschnitte INNER JOIN"
        sJson = sJson & " Wiesenabschnitte ON BewaesserungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sJson = sJson & " Bewaesserungen ON BewaesserungenWiesenabschnitte.Code = Bewaesserungen.Code AND "
        sJson = sJson & " BewaesserungenWiesenabschnitte.Wirtschaftsjahr = Bewaesserungen.Wirtschaftsjahr)"
        ' Single quotes in code are doubled so the value stays inside its SQL literal.
        sJson = sJson & " WHERE (Wiesenabschnitte.gap = " & nIntRange & ") AND (BewaesserungenWiesenabschnitte.Code = '" & Replace(code, "'", "''") & "') AND (BewaesserungenWiesenabschnitte.Wirtschaftsjahr = " & wnr & ") and " & sWiesen

        mrs.Open(sJson, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not mrs.EOF And Not mrs.BOF Then
            Do
                If verband = "VOG" Then
                    ' For VOG every section receives the whole sMenge, rounded to two places, and
                    ' not a share based on its area.
                    dFlaeche = CSng(sMenge)
                    dFlaeche = Math.Round(dFlaeche, 2)
                    sort = sort & "{""Fields"" : {" & """Menge"":" & Replace(dFlaeche, ",", ".") & "," & """BepflanzungUUID"":""" & mrs.Fields("UUID").Value & """" & "}},"
                    ' Dictionary.Add throws on a duplicate key, so a UUID that appears twice for
                    ' this irrigation ends the call with an exception.
                    crs.Add(mrs.Fields("UUID").Value, Replace(dFlaeche, ",", "."))
                Else
                    ' When markflaeche is set, the gross area is sent instead of the net area.
                    If mrs.Fields("markflaeche").Value = True Then
                        dFlaeche = mrs.Fields("bruttoflaeche").Value
                    Else
                        dFlaeche = mrs.Fields("flaeche").Value
                    End If
                    ' Replace works on the number's text and turns a comma decimal separator into
                    ' a dot, so 1,25 becomes 1.25.
                    sort = sort & "<WA>" & "<Code>" & mrs.Fields("Verbandcode").Value & "</Code>" & "<BehandelteFlaeche>" & Replace(dFlaeche, ",", ".") & "</BehandelteFlaeche>" & "</WA>"
                End If
                mrs.MoveNext()
            Loop Until mrs.EOF
        Else
            mrs.Close()
            bewaesserungschicken = sErgebnis
            Exit Function
        End If
        mrs.Close()
        If verband = "VOG" Then
            ' Drops the comma after the last section object before the array is closed.
            sort = Mid(sort, 1, sort.Length - 1)
            sort = """Collections"": { ""Bepflanzung"": { ""Data"" : [" & sort & "]},"
        End If

        If sort = "" Then
            Exit Function
        End If

        ' The date text is not zero-padded, for example 2023-5-7; CDate reads it back later.
        sStartDatum = Datum.Year & "-" & Datum.Month & "-" & Datum.Day
        ' The five overhead variants map to one export value, drip and micro sprinkler map to
        ' their own values, and any other type becomes an empty string.
        If bewaesserungsart = "Überkronenberegnung" Or bewaesserungsart = "Oberkronenbewässerung" Or bewaesserungsart = "Unterkronenberegnung" Or bewaesserungsart = "Überkronenb.+Tropfb." Or bewaesserungsart = "Überkronenb. +Mikrospr." Then
            bewaesserungsart = "Oberkronenbewaesserung"
        Else
            If bewaesserungsart = "Tropfbewässerung" Then
                bewaesserungsart = "Tropfbewaesserung"
            Else
                If bewaesserungsart = "Mikrosprinkler" Then
                    bewaesserungsart = "Mikrojet"
                Else
                    bewaesserungsart = ""
                End If
            End If
        End If

        If verband = "VOG" Then
            nflaeche = CSng(sStunden)
            ' Drops the comma after "]}" so the "}}," added below closes the Collections object
            ' and the outer object.
            sort = Mid(sort, 1, sort.Length - 1)

            If bfrost = True Then
                sFrostberegnung = "1"
            Else
                sFrostberegnung = "0"
            End If

            If bKeineBewaesserungsDurchgefuehrt = True Then
                sKeineBewaesserungsDurchgefuehrt = "1"
            Else
                sKeineBewaesserungsDurchgefuehrt = "0"
            End If

            ' Takes code.Length - 15 characters starting at the second one; a 20-character code
            ' yields characters 2 to 6. A code shorter than 15 characters gives a negative length,
            ' and Mid throws.
            Dim betrieb As String = Mid(code, 2, code.Length - 15)

            ' AnwendungID joins the extracted part and bcode with an underscore, and the hours are
            ' sent as text with a dot decimal.
            sJson = "{""Fields"" : {""AnwendungID"" : """ & betrieb & "_" & bcode & """," & """Datum"" : """ & CDate(sStartDatum).ToString("yyyy-MM-dd") & """," & """AnwenderCode"" : """ & verbandcode & """," & """Frostberegnung"" : """ & sFrostberegnung & """," & """Art"" : """ & bewaesserungsart & """," & """KeineBewaesserungDurchgefuehrt"" : """ & sKeineBewaesserungsDurchgefuehrt & """," & """DauerStunden"" : """ & Replace(sStunden, ",", ".") & """},"

            ' Result shape: {"Fields" : {...}, "Collections": { "Bepflanzung": { "Data" :
            ' [...]}}}, with a trailing comma so several objects can be concatenated.
            sJson = sJson & sort & "}},"
            sErgebnis = sJson
        Else
            ' The irrigation is placed at 08:00 of its day, and the end time adds the hours, so
            ' 2.5 hours ends at 10:30. dEnde is a String and is read back with CDate.
            sStartDatum = CDate(sStartDatum).AddHours(8)
            dStart = CDate(sStartDatum)
            dEnde = dStart.AddHours(CDbl(sStunden))

            nStart = 0
            Dim oRandom As Random = New Random
            Dim sWitterung As String = ""
            ' Random.Next(1, 4) returns 1, 2 or 3, which map to the weather codes 101, 102 and
            ' 104.
            nStart = oRandom.Next(1, 4)
            If nStart = 1 Then
                sWitterung = "101"
            Else
                If nStart = 2 Then
                    sWitterung = "102"
                Else
                    If nStart = 3 Then
                        sWitterung = "104"
                    End If
                End If
            End If
            ' The "s" format writes both times as yyyy-MM-ddTHH:mm:ss. Niederschlagsmenge is
            ' always 0 and Anmerkung is always empty.
            sJson = "<Bewaesserung><ID>" & code & "</ID><Datum>" & dStart.ToString("s") & "</Datum><DatumBis>" & CDate(dEnde).ToString("s") & "</DatumBis><BewaesserungsmethodeCode>" & sMethode & "</BewaesserungsmethodeCode><WitterungCode>" & sWitterung & "</WitterungCode><AnwenderCode>" & verbandcode & "</AnwenderCode><Wassermenge>" & Replace(sMenge, ",", ".") & "</Wassermenge><Niederschlagsmenge>0</Niederschlagsmenge><Anmerkung></Anmerkung>" & sort & "</Bewaesserung>"

            sErgebnis = sJson
        End If
        bewaesserungschicken = sErgebnis
    End Function
#End Region

End Class
