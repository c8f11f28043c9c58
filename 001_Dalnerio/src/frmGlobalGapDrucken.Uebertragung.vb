' Transfers treatment, count, irrigation and harvest records, already built as XML or JSON, to
' outside services and reports the result to the user. Each XML sender loads the string and passes
' every child of the document element to a method of sGARVIVOSoapDaten. It then evaluates only the
' reply of the last call: an Error first child aborts the run, and otherwise the entries are
' sorted by code into imported, changed and failed totals. The JSON path finds the company in
' Betriebe, creates an abgaben row, saves the payload with SaveJsonToFile and may replace it with
' the text from ReadJsonFromFile. After the user confirms, it calls Betriebsheft_Senden_VOG and
' stores the returned link in that same row. All methods share the form's controls and the
' connection conn, and chkSendAlles moves the summaries from message boxes into rchAnzeige.
Imports C1.Win.C1FlexGrid
Imports System.Web
Imports System.Runtime.CompilerServices
Imports Dalnerio.garvivo.betriebsheft
Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.IO
Imports System.Globalization
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Submits treatment records and returns True in preview mode or when the last reply lists no
    ''' failed entry. It returns False on an Error reply or on any failed entry; in the failed case
    ''' it also opens the bookings window filtered to the failed booking numbers.
    ''' </summary>
    Private Function SendXML(xmlstring As String, verband As String, sessionid As String) As Boolean
        Dim xmlNode1 As XmlNode = Nothing
        Dim doc As XmlDocument = New XmlDocument()
        Dim fehler As Integer
        Dim ok As Integer
        Dim importok As Integer
        Dim chSendErrors As String
        Dim chBehandlungsnr As String
        Dim sNode As String
        Dim logmessage As String
        Dim bewertung As XmlNode
        Dim nBuchungsnr As Long
        ' While cmdDesignNaehrstoffe is visible nothing is sent. The XML is only shown in an
        ' InputBox, which is skipped for an empty string, and True is returned, so callers go on
        ' as after a successful transfer.
        If cmdDesignNaehrstoffe.Visible Then
            'Insert Methode
            If xmlstring <> "" Then
                InputBox("XML-Code", "XML-Darstellung", xmlstring)
            End If
            SendXML = True
            Exit Function
        End If
        ' LoadXml raises an XmlException for malformed input, and that exception is not caught
        ' here, so it reaches the caller.
        doc.LoadXml(xmlstring)
        'Einsetzen Import Methode
        For Each node As XmlNode In doc.DocumentElement.ChildNodes
            ' Timeout is set to Infinite on every pass, so a slow service blocks this thread until
            ' it answers. xmlNode1 is overwritten on each pass, which leaves only the last reply
            ' for the evaluation below.
            sGARVIVOSoapDaten.Timeout = Threading.Timeout.Infinite
            ' chkNachreichung picks the service method: unchecked sends through insertMassnahme,
            ' checked sends through insertNachreichung.
            If chkNachreichung.Checked = False Then
                xmlNode1 = sGARVIVOSoapDaten.insertMassnahme(sessionid, node)
            Else
                xmlNode1 = sGARVIVOSoapDaten.insertNachreichung(sessionid, node)
            End If
        Next
        ' An Error element as the first child means the call was refused as a whole. Its text is
        ' shown and False is returned without any counting.
        If xmlNode1.ChildNodes(0).Name = "Error" Then
            MsgBox(xmlNode1.ChildNodes(0).InnerText, MsgBoxStyle.Critical, "Fehler bei Datenübermittelung")
            SendXML = False
            Exit Function
        Else
            logmessage = ""
            importok = 0
            fehler = 0
            ok = 0
            chSendErrors = ""
            chBehandlungsnr = ""
            ' Reply entries are read by position. The third child must be named LogMessageID for
            ' the entry to count, the sixth child holds the entry key and the fifth the message
            ' text. Entries with another third child, or with a code not listed below, change no
            ' total.
            For Each bewertung In xmlNode1.ChildNodes
                sNode = bewertung.ChildNodes.Item(2).Name
                If sNode = "LogMessageID" Then
                    logmessage = bewertung.ChildNodes.Item(2).InnerText
                    ' Code 100448 adds to the imported total, 100446 to the changed total and
                    ' 100447 to the failed total. Only failed entries add a line to chSendErrors.
                    If logmessage = "100448" Then
                        importok = importok + 1
                    ElseIf logmessage = "100446" Then
                        ok = ok + 1
                    ElseIf logmessage = "100447" Then
                        fehler = fehler + 1
                        chSendErrors = chSendErrors & " " & bewertung.ChildNodes.Item(5).InnerText & " - " & bewertung.ChildNodes.Item(4).InnerText & vbCrLf
                        ' The last four characters of the key are cut off and the rest is parsed
                        ' as a booking number. For a key of "1234ABCD" this gives 1234 and appends
                        ' "Buchungsnr =1234 OR ". A remainder that does not parse adds no
                        ' condition, but the entry still counts as failed.
                        If Long.TryParse(Mid(bewertung.ChildNodes.Item(5).InnerText, 1, bewertung.ChildNodes.Item(5).InnerText.Length - 4), NumberStyles.Integer, CultureInfo.InvariantCulture, nBuchungsnr) Then
                            chBehandlungsnr = chBehandlungsnr + "Buchungsnr =" + nBuchungsnr.ToString(CultureInfo.InvariantCulture) & " OR "
                        End If

                    End If
                End If
            Next
            ' With chkSendAlles checked, each assignment puts one total in front of the existing
            ' rchAnzeige text and adds a line break at the end. The failed total is written last,
            ' so it ends up on top, and the thread then sleeps for three seconds. Otherwise a
            ' single message box shows all three totals.
            If chkSendAlles.Checked = True Then
                Application.DoEvents()
                rchAnzeige.Text = "Erfolgreich importierte Behandlungen: " & importok & vbCrLf & rchAnzeige.Text & vbCrLf
                rchAnzeige.Text = "Erfolgreich geänderte Behandlungen: " & ok & vbCrLf & rchAnzeige.Text & vbCrLf
                rchAnzeige.Text = "Fehlerhafte Behandlungen: " & fehler & vbCrLf & rchAnzeige.Text & vbCrLf
                Threading.Thread.Sleep(3000)
            Else
                MsgBox("Erfolgreich importierte Behandlungen: " & importok & vbCrLf & "Erfolgreich geänderte Behandlungen: " & ok & vbCrLf & "Fehlerhafte Behandlungen:" & fehler,
       MsgBoxStyle.Information, "Abgabebericht")
            End If

            ' On any failed entry the collected error lines are shown first. Then the single
            ' frmBuchungen window is brought up, created as an MDI child of frmMain if FindForms
            ' does not find it.
            If fehler = 0 Then
                SendXML = True
            Else
                MsgBox(chSendErrors, MsgBoxStyle.Critical, "Fehlerauflistung Datenübermittelung")

                If FindForms("frmBuchungen") = False Then
                    fBuchungen = New frmBuchungen
                    fBuchungen.MdiParent = frmMain
                    fBuchungen.Show()
                Else
                    fBuchungen.BringToFront()
                End If
                ' Dropping the last three characters removes the trailing "OR " but keeps a space
                ' before the closing bracket. "Buchungsnr =1234 OR Buchungsnr =77 OR " becomes
                ' "and (Buchungsnr =1234 OR Buchungsnr =77 )".
                If chBehandlungsnr <> "" Then
                    chBehandlungsnr = Mid(chBehandlungsnr, 1, chBehandlungsnr.Length - 3)
                    chBehandlungsnr = "and " & "(" & chBehandlungsnr & ")"
                End If
                Dim sSql As String
                Dim bCode As String
                sSql = ""
                sSql = "SELECT Code AS BCode, BuchungsartCode, Buchungsnr AS Nr, Konzentration as Konz, Wirtschaftsjahr AS WJahr, Buchungsdatum AS Datum, Vermerk"
                sSql = sSql & " FROM Buchung"
                sSql = sSql & " GROUP BY Buchungsnr, BuchungsartCode, Wirtschaftsjahr, Konzentration, Buchungsdatum, Vermerk, Code"

                ' The booking filter is placed in HAVING after the GROUP BY and is limited to
                ' nWirtschaftsJahr. When no key parsed, chBehandlungsnr is empty and every booking
                ' of that year is listed, newest first.
                sSql = sSql & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ") " & chBehandlungsnr & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
                bCode = ""
                fBuchungen.FindBuchungen(sSql, bCode)
                SendXML = False
            End If

        End If
    End Function
    ''' <summary>
    ''' Appends the payload to a JSON file in the current directory. The file name is built from the
    ''' company, the member number, the short date and the UTC file time. The name gets the prefix
    ''' BEW_ when the selected Abgabetyp text is Bewaesserungsanlage.
    ''' </summary>
    Private Sub SaveJsonToFile(senddata As String, sFirma As String, bcode As String)

        Dim mystream As StreamWriter
        Dim fileName As String = ""
        Dim sabgabe As String = ""
        If cboAbgabetyp.SelectedIndex > -1 Then
            Dim mydata As mytxtItem = cboAbgabetyp.SelectedItem
            sabgabe = mydata.mysShowText
        Else
            sabgabe = ""
        End If
        If sabgabe = "Bewaesserungsanlage" Then
            fileName = "BEW_" & sFirma & "_" & bcode & "_" & Now.ToShortDateString & "_" & Now.ToFileTimeUtc & ".json"
        Else
            fileName = sFirma & "_" & bcode & "_" & Now.ToShortDateString & "_" & Now.ToFileTimeUtc & ".json"
        End If
        ' Characters not allowed in file names, such as separators a culture may put into the
        ' short date, are replaced by underscores so the file can be created.
        For Each c As Char In Path.GetInvalidFileNameChars()
            fileName = fileName.Replace(c, "_"c)
        Next

        ' The writer opens in append mode, so an existing file of the same name gets the payload
        ' added as a new line. The file-time part makes a repeated name between calls unlikely.
        mystream = My.Computer.FileSystem.OpenTextFileWriter(fileName, True)

        mystream.WriteLine(senddata)

        mystream.Close()
    End Sub
    ''' <summary>
    ''' Returns the whole text of importprodata.json from the current directory. SendJsonVOG uses it
    ''' to replace the generated payload when chkJsonImport is checked. A missing file raises an
    ''' exception to the caller.
    ''' </summary>
    Private Function ReadJsonFromFile() As String
        Dim ret As String = ""
        Dim fileName As String = My.Computer.FileSystem.CurrentDirectory + "\importprodata.json"
        ret = My.Computer.FileSystem.ReadAllText(fileName)
        Return ret
    End Function
    ''' <summary>
    ''' Sends the JSON payload for the selected company and records the transfer in abgaben. It
    ''' returns True only after a non-empty reply from Betriebsheft_Senden_VOG. For any verband
    ''' other than "VOG" nothing is done and the default False is returned.
    ''' </summary>
    Private Function SendJsonVOG(senddata As String, verband As String, username As String, password As String) As Boolean
        ' Single-entry separator array used later to split the returned path into its segments.
        Dim mysplit As String() = New String(0) {"/"}
        Dim retstring As String = ""


        Dim rst As New ADODB.Recordset

        Dim TestSite As Boolean


        Dim myfile As String = ""

        Dim internecode As String = ""
        Dim weburlzweig As String = ""

        Dim bcode As String = ""
        Dim sBetriebsid As String = ""
        Dim sFirma As String = ""


        If verband = "VOG" Then
            Dim rc As Integer = 0
            Dim ssql As String = ""
            ' The selected cboBetrieb item supplies the company code through mysData. With no
            ' selection, bcode stays empty and the first query finds no row.
            If cboBetrieb.SelectedIndex > -1 Then
                Dim mytxtGV6 As mytxtItem = cboBetrieb.SelectedItem
                bcode = mytxtGV6.mysData
                myfile = bcode
            End If

            ' The value compared with Aktiv, and in the fallback also with standard, depends on
            ' DalnerioMod.sAccess: -1 when it is 1, otherwise 1.
            If DalnerioMod.sAccess = 1 Then
                rc = -1
            Else
                rc = 1
            End If


            ssql = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.UUID, Betriebe.Mitgliednr, Betriebe.Aktiv,  Betriebe.OIDC, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
            ssql &= " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
            ssql &= " WHERE (Betriebe.Aktiv = " & rc & ") AND (Betriebe.Code = '" & Replace(bcode, "'", "''") & "')"

            rst.Open(ssql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)

            ' On a hit, the member number replaces the company code in bcode, and the uuid,
            ' company name and oidc flag are read. The oidc flag later decides the host used for
            ' the link.
            If rst.EOF = False And rst.BOF = False Then
                bcode = IstNull(rst.Fields("Mitgliednr").Value)
                sBetriebsid = IstNull(rst.Fields("uuid").Value)
                sFirma = IstNull(rst.Fields("Firma").Value)
                TestSite = IstNullB(rst.Fields("oidc").Value)

            Else
                ' Fallback when the chosen company is inactive or not found: the active company
                ' marked as standard is used instead. If that query also returns no row, bcode
                ' keeps the company code, the other values stay empty and TestSite stays False.
                rst.Close()
                ssql = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.UUID, Betriebe.Mitgliednr, Betriebe.Aktiv, Betriebe.OIDC, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
                ssql &= " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
                ssql &= " WHERE (Betriebe.Aktiv = " & rc & ") AND (Betriebe.standard = " & rc & ")"

                rst.Open(ssql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
                If rst.EOF = False And rst.BOF = False Then
                    bcode = IstNull(rst.Fields("Mitgliednr").Value)
                    sBetriebsid = IstNull(rst.Fields("uuid").Value)
                    sFirma = IstNull(rst.Fields("Firma").Value)
                    TestSite = IstNullB(rst.Fields("oidc").Value)
                End If
            End If

            rst.Close()

            ' A new GUID keys the abgaben row written now, before the user confirms, so the row
            ' can be found again later to store the link. A No answer leaves the row with only
            ' date, fiscal year, company id and member number.
            internecode = CreateGUID()
            rst.Open("Select * from abgaben", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
            rst.AddNew()
            rst.Fields("code").Value = internecode
            rst.Fields("abgabedatum").Value = Date.Now
            rst.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rst.Fields("Betriebsid").Value = sBetriebsid
            rst.Fields("Mitgliedsnr").Value = bcode
            rst.Update()
            rst.Close()
            ' The file is written with the generated payload before any replacement by the import
            ' file, so it holds the generated text and never the imported one.
            SaveJsonToFile(senddata, sFirma, bcode)
            If chkJsonImport.Checked = True Then
                Dim mysend As String = ""
                mysend = ReadJsonFromFile()
                If mysend <> "" Then
                    senddata = mysend
                End If
            End If

            If MsgBox("Alle Daten für den Versand an die VOG wurden vorbereitet. Soll der Versand jetzt durchgeführt werden ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Datenverand VOG") = MsgBoxResult.No Then
                SendJsonVOG = False
                Exit Function
            End If

            ' Betriebsheft_Senden_VOG receives bDesigner and TestSite along with the payload. An
            ' empty return string counts as failure and returns False without changing the abgaben
            ' row.
            retstring = Betriebsheft_Senden_VOG(username, password, senddata, bDesigner, TestSite)

            If retstring <> "" Then

                ' The returned path is appended to the test host when TestSite is set and to the
                ' production host otherwise; the result is the link stored in abgabelink.
                If TestSite = True Then
                    weburlzweig = "https://1f-blvogqdb1-7a8480374a.vog.it" & retstring
                Else
                    weburlzweig = "https://qdb.vog.it:4371" & retstring
                End If

                Dim mysplitsting As String()
                ' Splitting on "/" drops empty entries, and the fifth remaining segment is taken
                ' as the transfer id. For example, "/a/b/c/d/e" gives a, b, c, d, e and so idvog
                ' "e".
                mysplitsting = retstring.ToString.Split(mysplit, StringSplitOptions.RemoveEmptyEntries)
                Dim idvog As String
                idvog = mysplitsting(4)
                ' The abgaben row created above is reopened by its GUID code so the link and the
                ' transfer id can be stored in it.
                rst.Open("Select * from abgaben where code ='" & internecode & "'", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
                rst.Fields("abgabelink").Value = weburlzweig
                rst.Fields("UebertragungsID").Value = idvog

                rst.Update()
                rst.Close()


                MsgBox("Versenden der Spritzdaten an die Vog erfolgreich abgeschlossen", MsgBoxStyle.Information, "Spritzdaten senden")
                MsgBox(retstring)
                ' After the success message and the raw reply, the result of getAbgabeVog for the
                ' company uuid is shown as the last transfer.
                MsgBox(getAbgabeVog(username, password, TestSite, sBetriebsid), MsgBoxStyle.Information, "Letzte Abgabe")
                SendJsonVOG = True


            Else
                SendJsonVOG = False
            End If

        End If

    End Function

    ''' <summary>
    ''' Uses the same send and evaluation as SendXML, but it always sends through insertMassnahme
    ''' whatever chkNachreichung says. It has no preview mode, and on failure it does not open the
    ''' bookings window.
    ''' </summary>
    Private Function SendXMLNDF(xmlstring As String, verband As String, sessionid As String) As Boolean
        Dim xmlNode1 As XmlNode = Nothing
        Dim doc As XmlDocument = New XmlDocument()
        Dim fehler As Integer
        Dim ok As Integer
        Dim importok As Integer
        Dim chSendErrors As String
        Dim chBehandlungsnr As String
        Dim sNode As String
        Dim logmessage As String
        Dim bewertung As XmlNode
        doc.LoadXml(xmlstring)

        'Einsetzen Import Methode
        For Each node As XmlNode In doc.DocumentElement.ChildNodes
            sGARVIVOSoapDaten.Timeout = Threading.Timeout.Infinite
            xmlNode1 = sGARVIVOSoapDaten.insertMassnahme(sessionid, node)

        Next
        If xmlNode1.ChildNodes(0).Name = "Error" Then
            MsgBox(xmlNode1.ChildNodes(0).InnerText, MsgBoxStyle.Critical, "Fehler bei Datenübermittelung")
            SendXMLNDF = False
            Exit Function
        Else
            logmessage = ""
            importok = 0
            fehler = 0
            ok = 0
            chSendErrors = ""
            chBehandlungsnr = ""
            For Each bewertung In xmlNode1.ChildNodes
                sNode = bewertung.ChildNodes.Item(2).Name
                If sNode = "LogMessageID" Then
                    logmessage = bewertung.ChildNodes.Item(2).InnerText
                    If logmessage = "100448" Then
                        importok = importok + 1
                    ElseIf logmessage = "100446" Then
                        ok = ok + 1
                    ElseIf logmessage = "100447" Then
                        fehler = fehler + 1
                        chSendErrors = chSendErrors & " " & bewertung.ChildNodes.Item(5).InnerText & " - " & bewertung.ChildNodes.Item(4).InnerText & vbCrLf
                        chBehandlungsnr = chBehandlungsnr + "Buchungsnr =" + Mid(bewertung.ChildNodes.Item(5).InnerText, 1, bewertung.ChildNodes.Item(5).InnerText.Length - 4) & " OR "

                    End If
                End If
            Next
            If chkSendAlles.Checked = True Then
                Application.DoEvents()
                rchAnzeige.Text = "Erfolgreich importierte Behandlungen: " & importok & vbCrLf & rchAnzeige.Text & vbCrLf
                rchAnzeige.Text = "Erfolgreich geänderte Behandlungen: " & ok & vbCrLf & rchAnzeige.Text & vbCrLf
                rchAnzeige.Text = "Fehlerhafte Behandlungen: " & fehler & vbCrLf & rchAnzeige.Text & vbCrLf
                Threading.Thread.Sleep(3000)
            Else
                MsgBox("Erfolgreich importierte Behandlungen: " & importok & vbCrLf & "Erfolgreich geänderte Behandlungen: " & ok & vbCrLf & "Fehlerhafte Behandlungen:" & fehler,
       MsgBoxStyle.Information, "Abgabebericht")
            End If

            If fehler = 0 Then
                SendXMLNDF = True
            Else
                MsgBox(chSendErrors, MsgBoxStyle.Critical, "Fehlerauflistung Datenübermittelung")
                SendXMLNDF = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Sends count records with the same reply evaluation as SendXML. On failed entries it only
    ''' shows the error list and builds no booking filter.
    ''' </summary>
    Private Function SendXMLZaehlung(ByVal xmlstring As String, ByVal verband As String, ByVal sessionid As String) As Boolean
        Dim xmlNode1 As XmlNode = Nothing
        Dim doc As XmlDocument = New XmlDocument()
        Dim fehler As Integer
        Dim ok As Integer
        Dim importok As Integer
        Dim chSendErrors As String
        Dim sNode As String
        Dim logmessage As String
        Dim bewertung As XmlNode

        doc.LoadXml(xmlstring)

        'Einsetzen Import Methode
        For Each node As XmlNode In doc.DocumentElement.ChildNodes
            ' Nodes are sent only when verband is "GARVIVO".
            If verband = "GARVIVO" Then
                sGARVIVOSoapDaten.Timeout = Threading.Timeout.Infinite
                If chkNachreichung.Checked = False Then
                    xmlNode1 = sGARVIVOSoapDaten.insertMassnahme(sessionid, node)
                Else
                    xmlNode1 = sGARVIVOSoapDaten.insertNachreichung(sessionid, node)
                End If

            End If


        Next
        If xmlNode1.ChildNodes(0).Name = "Error" Then
            MsgBox(xmlNode1.ChildNodes(0).InnerText, MsgBoxStyle.Critical, "Fehler bei Datenübermittelung")
            SendXMLZaehlung = False
            Exit Function
        Else
            logmessage = ""
            importok = 0
            fehler = 0
            ok = 0
            chSendErrors = ""
            For Each bewertung In xmlNode1.ChildNodes
                sNode = bewertung.ChildNodes.Item(2).Name
                If sNode = "LogMessageID" Then
                    logmessage = bewertung.ChildNodes.Item(2).InnerText
                    If logmessage = "100448" Then
                        importok = importok + 1
                    ElseIf logmessage = "100446" Then
                        ok = ok + 1
                    ElseIf logmessage = "100447" Then
                        fehler = fehler + 1
                        chSendErrors = chSendErrors & " " & bewertung.ChildNodes.Item(5).InnerText & " - " & bewertung.ChildNodes.Item(4).InnerText & vbCrLf
                    End If
                End If
            Next
            ' The three count totals are put in front of the display in the same reversed order as
            ' in SendXML, so the failed count ends up on top.
            If chkSendAlles.Checked = True Then
                Application.DoEvents()
                rchAnzeige.Text = "Erfolgreich importierte Zählungen: " & importok & vbCrLf & rchAnzeige.Text & vbCrLf
                rchAnzeige.Text = "Erfolgreich geänderte Zählungen: " & ok & vbCrLf & rchAnzeige.Text & vbCrLf
                rchAnzeige.Text = "Fehlerhafte Zählungen: " & fehler & vbCrLf & rchAnzeige.Text & vbCrLf
                Threading.Thread.Sleep(3000)
            Else
                MsgBox("Erfolgreich importierte Zählungen: " & importok & vbCrLf & "Erfolgreich geänderte Zählungen: " & ok & vbCrLf & "Fehlerhafte Zählungen:" & fehler,
       MsgBoxStyle.Information, "Abgabebericht")
            End If

            If fehler = 0 Then
                SendXMLZaehlung = True
            Else
                MsgBox(chSendErrors, MsgBoxStyle.Critical, "Fehlerauflistung Datenübermittelung")
                SendXMLZaehlung = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Sends each irrigation of the document element to the GARVIVO service (as a measure, or as a
    ''' late submission when chkNachreichung is set) and shows the counts of the last reply. True
    ''' when no irrigation was refused.
    ''' </summary>
    Private Function SendXMLBewaesserung(ByVal xmlstring As String, ByVal verband As String, ByVal sessionid As String) As Boolean
        Dim xmlNode1 As XmlNode = Nothing
        Dim doc As XmlDocument = New XmlDocument()
        Dim fehler As Integer = 0
        Dim ok As Integer = 0
        Dim importok As Integer = 0
        Dim chSendErrors As String = ""
        Dim logmessage As String
        Dim bewertung As XmlNode

        doc.LoadXml(xmlstring)
        For Each node As XmlNode In doc.DocumentElement.ChildNodes
            sGARVIVOSoapDaten.Timeout = Threading.Timeout.Infinite
            If chkNachreichung.Checked = False Then
                xmlNode1 = sGARVIVOSoapDaten.insertMassnahme(sessionid, node)
            Else
                xmlNode1 = sGARVIVOSoapDaten.insertNachreichung(sessionid, node)
            End If
        Next
        If xmlNode1.ChildNodes(0).Name = "Error" Then
            MsgBox(xmlNode1.ChildNodes(0).InnerText, MsgBoxStyle.Critical, "Fehler bei Datenübermittelung")
            Return False
        End If
        ' Only the entries of the last reply are counted. An entry whose third child is not
        ' LogMessageID, or whose code is none of the three handled here, changes no total.
        For Each bewertung In xmlNode1.ChildNodes
            If bewertung.ChildNodes.Item(2).Name = "LogMessageID" Then
                logmessage = bewertung.ChildNodes.Item(2).InnerText
                If logmessage = "100448" Then
                    importok = importok + 1
                ElseIf logmessage = "100446" Then
                    ok = ok + 1
                ElseIf logmessage = "100447" Then
                    fehler = fehler + 1
                    chSendErrors = chSendErrors & " " & bewertung.ChildNodes.Item(5).InnerText & " - " & bewertung.ChildNodes.Item(4).InnerText & vbCrLf
                End If
            End If
        Next
        ' The batch display uses the same prepend order as the other senders, leaving the failed
        ' total on the first line before the three-second pause.
        If chkSendAlles.Checked = True Then
            Application.DoEvents()
            rchAnzeige.Text = "Erfolgreich importierte Bewässerungen: " & importok & vbCrLf & rchAnzeige.Text & vbCrLf
            rchAnzeige.Text = "Erfolgreich geänderte Bewässerungen: " & ok & vbCrLf & rchAnzeige.Text & vbCrLf
            rchAnzeige.Text = "Fehlerhafte Bewässerungen: " & fehler & vbCrLf & rchAnzeige.Text & vbCrLf
            Threading.Thread.Sleep(3000)
        Else
            MsgBox("Erfolgreich importierte Bewässerungen: " & importok & vbCrLf & "Erfolgreich geänderte Bewässerungen: " & ok & vbCrLf & "Fehlerhafte Bewässerungen:" & fehler,
       MsgBoxStyle.Information, "Abgabebericht")
        End If
        If fehler = 0 Then Return True
        MsgBox(chSendErrors, MsgBoxStyle.Critical, "Fehlerauflistung Datenübermittelung")
        Return False
    End Function

    ''' <summary>
    ''' Sends each child of the document element to the GARVIVO service in its own call and shows a
    ''' summary. Returns True only when the evaluated reply lists no failed entries. Any association
    ''' other than "GARVIVO" leaves the function at once, which returns False.
    ''' </summary>
    Private Function SendXMLErntegang(ByVal xmlstring As String, ByVal verband As String, ByVal sessionid As String) As Boolean

        Dim rootnode, subnode As XmlNode
        Dim doc As New XmlDocument

        doc.LoadXml(xmlstring)

        For Each Kindknoten As XmlNode In doc.DocumentElement.ChildNodes
            'Ernteginge übermiteln
            If verband = "GARVIVO" Then
                sGARVIVOSoapDaten.Timeout = Threading.Timeout.Infinite
                If chkNachreichung.Checked = False Then
                    ' Harvest runs use their own service methods, insertErntegang for new entries
                    ' and insertNachreichungErntegang for late ones, chosen by chkNachreichung as
                    ' for the other record types.
                    rootnode = sGARVIVOSoapDaten.insertErntegang(sessionid, Kindknoten)
                Else
                    rootnode = sGARVIVOSoapDaten.insertNachreichungErntegang(sessionid, Kindknoten)
                End If
            Else
                Exit Function
            End If
        Next

        ' As in the other senders, only the reply to the last child is checked for an Error
        ' element or counted.
        If rootnode.ChildNodes.Item(0).Name = "Error" Then
            MsgBox(rootnode.ChildNodes.Item(0).InnerText, MsgBoxStyle.Critical, "Fehler bei Datenübermittelung")
            SendXMLErntegang = False
        Else

            Dim LogMessageID As String
            LogMessageID = ""
            Dim iCounter1, iCounter2, iCounter3 As Integer
            Dim logMessages As String
            logMessages = ""
            iCounter1 = 0 'Counter für fehlerfreie   ID=100448 .4.4.8 IDCODE_VALSUCCESS  Hinzufügen der eintraegeAPI erfolgreich
            iCounter2 = 0 'Counter für geänderte     ID=100446 .4.4.6 IDCODE_VALCHANGED  Hinzufügen der eintraegeAPI erfolgreich, Eintrag wurde geändert
            iCounter3 = 0 'Counter für fehlerbehaftete   
            For Each subnode In rootnode.ChildNodes

                'falls message vom fremdsystem für ein element geliefert wird ..
                'zb name unterlage aktuell besetzt, flaeche bereits vergeben werden
                '..dann zeige diese an
                LogMessageID = subnode.ChildNodes.Item(2).Name

                If LogMessageID = "LogMessageID" Then


                    LogMessageID = subnode.ChildNodes.Item(2).InnerText

                    If LogMessageID = "100448" Then
                        'Eintrag fehlerfrei erstellt
                        iCounter1 = iCounter1 + 1

                    ElseIf LogMessageID = "100446" Then
                        'Eintrag geändert, da Fehler 
                        iCounter2 = iCounter2 + 1

                    ElseIf LogMessageID = "100447" Then
                        'Eintrag nicht erstellt => Fehler
                        iCounter3 = iCounter3 + 1

                        logMessages = logMessages & " " & subnode.ChildNodes.Item(5).InnerText & " - " & subnode.ChildNodes.Item(4).InnerText & vbNewLine
                        'da die reihenfolge in getlogmessages immer gleich ist , können die ergebnisse direkt verwendet werden
                        'dieses werden dann an den user zurueckgegeben
                    End If
                End If

            Next

            ' Unlike the other senders, this summary always appears as a message box, even when
            ' chkSendAlles is checked, and no pause follows.
            MsgBox("Erfolgreich importierte Erntegänge: " & iCounter1 & vbNewLine _
                 & "Erfolgreich geänderte Erntegänge: " & iCounter2 & vbNewLine _
                 & "Fehlerhafte Erntegänge:" & iCounter3, MsgBoxStyle.Information, _
                 "Abgabebericht")

            If iCounter3 = 0 Then
                SendXMLErntegang = True
            Else
                MsgBox(logMessages, MsgBoxStyle.Critical, "Fehlerauflistung Datenübermittelung")
                SendXMLErntegang = False
            End If
        End If


    End Function

End Class
