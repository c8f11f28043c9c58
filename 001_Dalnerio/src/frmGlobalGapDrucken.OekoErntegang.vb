' Collects ecological measures (Massnahmen) and harvest passes (Erntegang) of the current
' Wirtschaftsjahr within the form's date filter and transmits them to the Verband's web service.
' Each function queries the records limited by a caller-supplied WHERE fragment and counts them
' into the shared nMassnahmenCount field. It then logs the count or asks the user to confirm, and
' builds one payload by appending the text massnahmeschicken returns for each record. The payload
' is wrapped in an XML envelope and passed to SendXML or SendXMLErntegang. For Verband "VOG", the
' measure text is instead reshaped into a JSON fragment and kept in sJsonAndereM without sending.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

    'senden von oeko-massnahmen
    Private Function oeko_senden(Wirtid As Long, ByVal sCode As String, sWiesen As String, ByVal sSession As String, verband As String, sstatus As String, sUUID As String, ByVal bcode As String) As Boolean
        ' rsOeko drives the send loop; rsBearbeiter is reopened once per record to read that
        ' measure's Kommentar.
        Dim rsOeko As New ADODB.Recordset
        Dim rsBearbeiter As New ADODB.Recordset
        ' sJson starts as Nothing, which VB concatenation treats as an empty string, so the first
        ' append needs no initialisation.
        Dim sSql, sJson, sBearbeiter As String

        sBearbeiter = ""
        sSql = ""
        sSql = "SELECT Massnahmen.Code, Massnahmen.Wirtschaftsjahr, Massnahmen.Erstellungsdatum, Massnahmen.Anwender, Massnahmen.Kommentar, "
        sSql = sSql & " Personen.VerbandCode AS anwendercode"
        sSql = sSql & " FROM (((Massnahmen INNER JOIN"
        sSql = sSql & " MassnahmenWiesenabschnitte ON Massnahmen.Wirtschaftsjahr = MassnahmenWiesenabschnitte.Wirtschaftsjahr AND "
        sSql = sSql & " Massnahmen.Code = MassnahmenWiesenabschnitte.Code) INNER JOIN"
        sSql = sSql & " Wiesenabschnitte ON MassnahmenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) LEFT OUTER JOIN"
        sSql = sSql & " Personen ON Massnahmen.Anwender = Personen.Code)"
        ' sWiesen is inserted as raw SQL, so the caller must pass a complete condition on the
        ' joined tables; the same text is also forwarded to massnahmeschicken.
        sSql = sSql & " WHERE " & sWiesen
        ' A measure linked to several Wiesenabschnitte yields one join row per section; grouping
        ' collapses, for example, three such rows back into one row per measure.
        sSql = sSql & " GROUP BY Massnahmen.Code, Massnahmen.Wirtschaftsjahr, Massnahmen.Erstellungsdatum, Massnahmen.Anwender, Massnahmen.Kommentar, Personen.VerbandCode"

        ' sAccess = 1 selects Access syntax. Otherwise CONVERT style 104 reads dd.mm.yyyy, so the
        ' picker dates are written in that form.
        If sAccess = 1 Then
            sSql = sSql + " HAVING (Massnahmen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Massnahmen.Erstellungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
        Else
            sSql = sSql + " HAVING (Massnahmen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Massnahmen.Erstellungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
        End If

        ' Rows are only read forward here, once to count and once to send.
        rsOeko.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' Counting adds to nMassnahmenCount without resetting it, so the limit and the progress
        ' bar include whatever the field held on entry.
        If Not rsOeko.EOF And Not rsOeko.BOF Then

            While Not rsOeko.EOF
                'Anzahl der Zeilen ermitteln und in progressbar übernehmen
                nMassnahmenCount = nMassnahmenCount + 1
                rsOeko.MoveNext()
            End While
            ' Only the Oeko call announces the count; calls with other sCode values go straight to
            ' building the payload.
            If sCode = "Oeko" Then
                If chkSendAlles.Checked = True Then
                    ' DoEvents repaints the log before Sleep blocks the UI thread for 3 seconds,
                    ' so the message stays readable.
                    Application.DoEvents()
                    rchAnzeige.Text = nMassnahmenCount & " ökologische Massnahmen zum Senden vorhanden" & vbCrLf & rchAnzeige.Text & vbCrLf
                    System.Threading.Thread.Sleep(3000)
                Else
                    ' Cancel closes the recordset and returns False before anything is built or
                    ' sent.
                    If MsgBox(nMassnahmenCount & " ökologische Massnahmen zum Senden vorhanden !", MsgBoxStyle.Information + vbOKCancel, "Massnahmen Senden") = vbCancel Then
                        rsOeko.Close()
                        oeko_senden = False
                        Exit Function
                    End If
                End If
            End If
            rsOeko.MoveFirst()
        End If
        ' The check uses the accumulated count. For example, 40 on entry plus 70 rows gives 110,
        ' which stops the send.
        If nMassnahmenCount > 100 Then
            MsgBox("Bitte verkleinern Sie den Zeitraum der gesendeten Massnahmen, da nicht mehr als 100 Massnahme pro Sendevorgang übermittelt werden sollen !", MsgBoxStyle.Information, "Zuviele Massnahmen pro Sendevorgang")
            rsOeko.Close()
            oeko_senden = False
            Exit Function
        ElseIf rsOeko.EOF = True Then
            Application.DoEvents()
            rchAnzeige.Text = "Keine ökologischen Behandlungen zum Senden vorhanden !" & vbCrLf & rchAnzeige.Text & vbCrLf
            System.Threading.Thread.Sleep(3000)
            rsOeko.Close()
            oeko_senden = True
            Exit Function
        End If
        'Daten auf die Webseite übertragen....mit der WebService-Referenz 
        'übersetzen nach xml-Format
        progbarGlobalgapSenden.Value = 0
        ' The maximum matches the count, and the loop adds 1 per record sent.
        progbarGlobalgapSenden.Maximum = nMassnahmenCount
        ' Every record is tested. The LEFT OUTER JOIN leaves anwendercode null when
        ' Anwender has no Personen row, and that aborts the whole send with False.
        Do
        ' IstNull turns a null field into an empty string, so both a null anwendercode and an
        ' empty one trigger this abort.
        If IstNull(rsOeko.Fields("Anwendercode").Value) = "" Then
            Application.DoEvents()
            rchAnzeige.Text = "Bitte kontrollieren Sie die Ökologische Massnahme vom " & rsOeko.Fields("Erstellungsdatum").Value & " dort wurde kein Anwender eingetragen !" & vbCrLf & rchAnzeige.Text & vbCrLf
            System.Threading.Thread.Sleep(3000)
            rsOeko.Close()
            oeko_senden = False
            Exit Function
        End If
            ' Single quotes in the code are doubled so the value stays a valid SQL string literal.
            rsBearbeiter.Open("Select * from massnahmen where code ='" & Replace(rsOeko.Fields("code").Value & "", "'", "''") & "' and wirtschaftsjahr =" & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            ' If no row is found, sBearbeiter keeps the previous record's Kommentar, or "" for the
            ' first record.
            If (Not rsBearbeiter.EOF) And (Not rsBearbeiter.BOF) Then
                sBearbeiter = IstNull(rsBearbeiter.Fields("kommentar").Value)
            End If
            rsBearbeiter.Close()
            ' Erstellungsdatum is passed twice, raw and through IstNullD; the returned text is
            ' appended unchanged, so any separators come from massnahmeschicken.
            sJson = sJson & massnahmeschicken(rsOeko.Fields("Wirtschaftsjahr").Value, 0, verband, sSession, rsOeko.Fields("Erstellungsdatum").Value, IstNullD(rsOeko.Fields("Erstellungsdatum").Value), "", "", 0, sBearbeiter, 0, IstNull(rsOeko.Fields("Anwendercode").Value), IstNull(rsOeko.Fields("code").Value), sCode, 0, sWiesen, bcode)
            rsOeko.MoveNext()
            progbarGlobalgapSenden.Value = progbarGlobalgapSenden.Value + 1
        Loop Until rsOeko.EOF
        rsOeko.Close()
        ' For VOG the function returns here with True and never reaches the XML wrapping or the
        ' send.
        If verband = "VOG" Then
            If sCode = "Oeko" Then
                ' The prefix begins with a comma, which the next line removes together with the
                ' first character. Fragments from other sCode values keep their own first
                ' character removed instead.
                sJson = ",""AndereMassnahme"" : { ""Data"" : [" & sJson
            End If
            sJson = Mid(sJson, 2, sJson.Length)
            ' The last character is dropped before closing the array. For example, "{a},{b},"
            ' becomes "{a},{b}" and then "{a},{b}]},".
            sJson = Mid(sJson, 1, sJson.Length - 1)
            sJson = sJson & "]},"
            If sCode = "Oeko" Then    'oeko-Massnahmen reinschreiben aber wenn module gesendet werden, dann muss der string gleich bleiben !
                ' Only the Oeko result is kept. For any other sCode in the VOG branch the reshaped
                ' text stays local and is discarded.
                sJsonAndereM = sJson
            End If
            oeko_senden = True
            Exit Function
        End If
        ' The envelope uses a fixed namespace matching the service's Massnahmen schema; the
        ' records go inside it as one block.
        sJson = "<massnahme><Massnahmen xmlns='http://localhost/nutriWebServices/v0003'>" & sJson & "</Massnahmen></massnahme>"
        If chkSendAlles.Checked = True Then
            Application.DoEvents()
            rchAnzeige.Text = "Daten für das Senden zusammengestellt ! Die Daten werden jetzt an den Verband übertragen !" & vbCrLf & rchAnzeige.Text & vbCrLf
            System.Threading.Thread.Sleep(3000)
        Else
            ' Answering No returns False after the data was built, without sending.
            If MsgBox("Daten für das Senden zusammengestellt ! Wollen Sie die Daten jetzt an den Verband übertragen ?", MsgBoxStyle.Information + vbYesNo, "Datenübertragung") = vbNo Then
                oeko_senden = False
                Exit Function
            End If
        End If
        If sJson = "" Then
            MsgBox("Keine Daten zum Senden vorhanden !", MsgBoxStyle.Critical, "Daten Senden")
            Exit Function
        End If
        'Daten auf Webseite übertragen
        SendXML(sJson, verband, sSession)
        ' True is returned once SendXML has been called; its outcome is not checked here.
        oeko_senden = True
    End Function

    ''' <summary>
    ''' Follows the same query, count, confirm, build and send sequence as oeko_senden, but for
    ''' Erntegang rows. It allows up to 1000 records, does not check for a missing user, passes an
    ''' empty user code to massnahmeschicken, and has no VOG branch.
    ''' </summary>
    Private Function erntegang_senden(Wirtid As Long, ByVal sCode As String, sWiesen As String, ByVal sSession As String, verband As String, sstatus As String, ByVal bcode As String) As Boolean
        Dim rsEga As New ADODB.Recordset
        Dim rsBearbeiter As New ADODB.Recordset
        Dim sSql, sJson, sBearbeiter As String

        sBearbeiter = ""
        sSql = ""
        sSql = "SELECT Erntegang.Code, Erntegang.Wirtschaftsjahr, Erntegang.Erstellungsdatum, Erntegang.enddatum, erntegang.Kommentar"
        sSql = sSql & " FROM ((Erntegang INNER JOIN"
        sSql = sSql & " ErntegangWiesenabschnitte ON Erntegang.Wirtschaftsjahr = ErntegangWiesenabschnitte.Wirtschaftsjahr AND "
        sSql = sSql & " Erntegang.Code = ErntegangWiesenabschnitte.Code) INNER JOIN"
        sSql = sSql & " Wiesenabschnitte ON ErntegangWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) "
        sSql = sSql & " WHERE " & sWiesen
        ' Grouping collapses the duplicate rows a harvest pass gets from being linked to several
        ' Wiesenabschnitte.
        sSql = sSql & " GROUP BY Erntegang.Code, Erntegang.Wirtschaftsjahr, Erntegang.Erstellungsdatum, Erntegang.enddatum, Erntegang.Kommentar"

        If sAccess = 1 Then
            sSql = sSql + " HAVING (Erntegang.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Erntegang.Erstellungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
        Else
            sSql = sSql + " HAVING (Erntegang.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Erntegang.Erstellungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
        End If

        ' The date filter and the year filter are applied in HAVING, after grouping.
        rsEga.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rsEga.EOF And Not rsEga.BOF Then
            While Not rsEga.EOF
                'Anzahl der Zeilen ermitteln und in progressbar übernehmen
                nMassnahmenCount = nMassnahmenCount + 1
                rsEga.MoveNext()
            End While
            ' The count is announced only when sCode is "Erntegang".
            If sCode = "Erntegang" Then
                If chkSendAlles.Checked = True Then
                    Application.DoEvents()
                    rchAnzeige.Text = nMassnahmenCount & " Erntegänge zum Senden vorhanden" & vbCrLf & rchAnzeige.Text & vbCrLf
                    System.Threading.Thread.Sleep(3000)
                Else
                    If MsgBox(nMassnahmenCount & " Erntegänge zum Senden vorhanden !", MsgBoxStyle.Information + vbOKCancel, "Erntegänge Senden") = vbCancel Then
                        rsEga.Close()
                        erntegang_senden = False
                        Exit Function
                    End If
                End If
            End If
            rsEga.MoveFirst()
        End If
        ' The count includes any value nMassnahmenCount held on entry, as in oeko_senden.
        If nMassnahmenCount > 1000 Then
            MsgBox("Bitte verkleinern Sie den Zeitraum der gesendeten Erntegänge, da nicht mehr als 1000 Erntegänge pro Sendevorgang übermittelt werden sollen !", MsgBoxStyle.Information, "Zuviele Massnahmen pro Sendevorgang")
            rsEga.Close()
            erntegang_senden = False
            Exit Function
        ElseIf rsEga.EOF = True Then
            Application.DoEvents()
            rchAnzeige.Text = "Keine Erntegänge zum Senden vorhanden !" & vbCrLf & rchAnzeige.Text & vbCrLf
            System.Threading.Thread.Sleep(3000)
            rsEga.Close()
            erntegang_senden = True
            Exit Function
        End If
        'Daten auf die Webseite übertragen....mit der WebService-Referenz 
        'übersetzen nach xml-Format
        progbarGlobalgapSenden.Value = 0
        progbarGlobalgapSenden.Maximum = nMassnahmenCount
        Do
            ' Quotes in the code are doubled for the SQL literal. If no row is found, the previous
            ' Kommentar carries over.
            rsBearbeiter.Open("Select * from erntegang where code ='" & Replace(rsEga.Fields("code").Value & "", "'", "''") & "' and wirtschaftsjahr =" & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If (Not rsBearbeiter.EOF) And (Not rsBearbeiter.BOF) Then
                sBearbeiter = IstNull(rsBearbeiter.Fields("kommentar").Value)
            End If
            rsBearbeiter.Close()
            ' The user argument is an empty string because this query joins no Personen table.
            sJson = sJson & massnahmeschicken(rsEga.Fields("Wirtschaftsjahr").Value, 0, verband, sSession, rsEga.Fields("Erstellungsdatum").Value, IstNullD(rsEga.Fields("Erstellungsdatum").Value), "", "", 0, sBearbeiter, 0, "", IstNull(rsEga.Fields("code").Value), sCode, 0, sWiesen, bcode)
            rsEga.MoveNext()
            progbarGlobalgapSenden.Value = progbarGlobalgapSenden.Value + 1
        Loop Until rsEga.EOF
        rsEga.Close()
        ' The envelope element names differ from the measure envelope, and the result goes to
        ' SendXMLErntegang rather than SendXML.
        sJson = "<erntegang><Erntegaenge xmlns='http://localhost/nutriWebServices/v0003'>" & sJson & "</Erntegaenge></erntegang>"
        If chkSendAlles.Checked = True Then
            Application.DoEvents()
            rchAnzeige.Text = "Daten für das Senden zusammengestellt ! Die Daten werden jetzt an den Verband übertragen !" & vbCrLf & rchAnzeige.Text & vbCrLf
            System.Threading.Thread.Sleep(3000)
        Else
            ' Declining returns False with the payload built but unsent.
            If MsgBox("Daten für das Senden zusammengestellt ! Wollen Sie die Daten jetzt an den Verband übertragen ?", MsgBoxStyle.Information + vbYesNo, "Datenübertragung") = vbNo Then
                erntegang_senden = False
                Exit Function
            End If
        End If
        If sJson = "" Then
            MsgBox("Keine Daten zum Senden vorhanden !", MsgBoxStyle.Critical, "Daten Senden")
            Exit Function
        End If
        'Daten auf Webseite übertragen
        SendXMLErntegang(sJson, verband, sSession)
        ' True is set only after SendXMLErntegang has been called.
        erntegang_senden = True
    End Function
End Class
