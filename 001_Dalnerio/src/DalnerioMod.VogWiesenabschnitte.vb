' Pulls orchard reference and parcel data for the year in nWirtschaftsJahr from a web service that
' answers in XML, and inserts one row per returned object into local tables through the shared
' ADODB connection conn. Each of the four import procedures follows the same path: it URL-encodes
' the credentials and service type and builds a query string. It sends the key, user and optional
' oidc headers, downloads and parses the XML, and flattens each object's named property nodes into
' locals before writing a row. The parcel-section import looks up dwlsorte and dwlwiesen while it
' writes, so those tables must already be filled, or Fruchtcode and Meereshoehe are stored empty.
' A separate certificate callback accepts only certificates without policy errors.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Net
Imports System.Web
Imports System.Xml
Imports System.Security.Cryptography.X509Certificates

Partial Module DalnerioMod

    ' Globale Felder


    ' Fillen der Tabelle DWLWIESENABSCHNITTE für VOG

    Private Sub get_dwlWiesenabschnitte_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        ' Imports parcel sections into dwlwiesenabschnitte, one row per object. Locked objects are
        ' skipped, and two columns are filled by lookups in dwlsorte and dwlwiesen.
        Dim xmlResponse As WebClient
        Dim urltyp As String = ""

        Dim cre As New System.Net.CredentialCache
        Dim xmldoc As XmlDocument
        Dim xmlNode_GP As XmlNode
        Dim xmlNode_userNodes As XmlNode
        Dim xmlNode_userNode As XmlNode
        Dim xmlString As String
        Dim Response_HTTP As System.Net.HttpWebResponse = Nothing

        ' Coded values use either "-" or "~" as separator, so "A-B~C" splits into {"A","B","C"}.
        ' RemoveEmptyEntries drops the empty piece between doubled separators, so "A--B" gives
        ' {"A","B"} and the part indexes used below shift.
        Dim tilde() As String = {"-", "~"}
        Dim bezeichnung As String = ""
        Dim betriebsurl As String = ""

        ' rc is reopened for every inserted object, while rs serves the two lookup queries and is
        ' closed after each one so it can be opened again.
        Dim rc As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim wiesencodeSplit() As String = Nothing

        Dim betriebsbogencode = ""
        Dim betriebsbogencodeSplit() As String = Nothing
        Dim katastergemeindecode As String = ""
        Dim katastergemeindeagcodeSplit() As String = Nothing
        Dim fruchtcode As String = ""
        Dim fruchtcodeSplit() As String = Nothing
        Dim klonbodeSplit() As String = Nothing
        Dim klonbode = ""
        Dim unterlageSplit() As String = Nothing
        Dim unterlagecode As String = ""
        Dim anzahlpflanzen As String = ""
        Dim gassenbreite As String = ""
        Dim abstandinreihe As String = ""
        Dim anzbaeume As String = ""
        Dim abstandMFR As String = ""
        Dim nettoflaeche As String = ""
        Dim baumformcodeSplit() As String
        Dim baumformcode As String = ""
        Dim meereshoehe As String = ""
        Dim bewaesserungscodeSplit() As String = Nothing
        Dim bewaesserungscode As String = ""
        Dim lwnutzflaeche As String = ""
        Dim gesperrt As String = ""
        Dim uuid As String = ""


        xmlResponse = New System.Net.WebClient()

        ' Encoding keeps "&", "=" and spaces in credentials from breaking the query string; the
        ' year is appended without encoding.
        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        urltyp = HttpUtility.UrlEncode(typ)

        ' The parameters are appended directly to the base URL further down with no separator
        ' added, so the base URL must already end where the query parameters begin.
        Dim sAzureUrl = "username=" & username & "&password=" & password & "&url=" & urltyp & "&year=" & nWirtschaftsJahr


        ' x-functions-key is the header Azure Functions reads for key authorization; the userid
        ' header carries the already URL-encoded user name.
        xmlResponse.Headers.Add("x-functions-key", sAzureHostKeyAll)
        xmlResponse.Headers.Add("userid", username)
        If oidc Then
            xmlResponse.Headers.Add("oidc", "1")
        End If

        betriebsurl = sAzureGetKatasterdatenUrl + sAzureUrl

        ' DownloadString throws a WebException on an HTTP or network failure, and LoadXml throws
        ' on malformed XML; neither is caught here, so nothing is inserted for that call.
        xmlString = xmlResponse.DownloadString(betriebsurl)

        xmldoc = New XmlDocument()
        xmldoc.LoadXml(xmlString)
        For Each xmlNode_GP In xmldoc.SelectNodes("List/Data/Object")
            ' Every per-object value is reset so that a property missing from this object cannot
            ' carry over the value of the previous object.
            anzbaeume = ""
            anzahlpflanzen = ""
            abstandinreihe = ""
            unterlagecode = ""
            klonbode = ""
            gassenbreite = ""
            abstandMFR = ""
            lwnutzflaeche = ""
            katastergemeindecode = ""
            baumformcode = ""
            bewaesserungscode = ""
            bezeichnung = ""
            betriebsbogencode = ""
            nettoflaeche = ""
            gesperrt = ""
            meereshoehe = ""
            uuid = ""
            fruchtcode = ""
            betriebsbogencodeSplit = Nothing
            ' An object without Pflanzdatum, Katastersorte or Anlage stores those parts empty.
            katastergemeindeagcodeSplit = {""}
            fruchtcodeSplit = {"", ""}
            wiesencodeSplit = {"", ""}

            ' Properties sit two levels below each Object node, under grouping child nodes, and
            ' are told apart by their Name attribute.
            For Each xmlNode_userNodes In xmlNode_GP.ChildNodes
                For Each xmlNode_userNode In xmlNode_userNodes.ChildNodes

                    ' Every property node must carry a Name attribute, or reading .Value throws;
                    ' names not listed below are ignored.
                    Select Case xmlNode_userNode.Attributes("Name").Value


                        Case "Code"
                            betriebsbogencode = xmlNode_userNode.InnerText
                            ' The raw code is kept for the Code column, and its split parts later
                            ' build Wiesencode.
                            betriebsbogencodeSplit = xmlNode_userNode.InnerText.Split(tilde, StringSplitOptions.RemoveEmptyEntries)

                        Case "DisplayName"
                            bezeichnung = xmlNode_userNode.InnerText


                        Case "Betriebsbogenflaeche"
                            ' Decimal points become commas, all occurrences from position 1, so
                            ' "1.25" is stored as "1,25".
                            lwnutzflaeche = Replace(xmlNode_userNode.InnerText, ".", ",", 1, -1, CompareMethod.Binary)

                        Case "Nettoanbauflaeche"
                            nettoflaeche = Replace(xmlNode_userNode.InnerText, ".", ",", 1, -1, CompareMethod.Binary)

                        Case "QsID"
                            katastergemeindecode = xmlNode_userNode.InnerText

                        Case "UUID"
                            uuid = xmlNode_userNode.InnerText

                        Case "Anlage"
                            wiesencodeSplit = xmlNode_userNode.InnerText.Split(tilde, StringSplitOptions.RemoveEmptyEntries)

                        Case "Katasterunterlage"
                            ' Not binds more loosely than "=", so this reads Not (IstNull(...) =
                            ' "") and the split runs only when IstNull returns a non-empty value.
                            If Not IstNull(xmlNode_userNode.InnerText) = "" Then
                                unterlageSplit = xmlNode_userNode.InnerText.Split(tilde, StringSplitOptions.RemoveEmptyEntries)
                                ' The second part is taken, so "X~Y" gives "Y"; a value with only
                                ' one part throws IndexOutOfRangeException.
                                unterlagecode = unterlageSplit(1)
                            End If

                        Case "Katastersorte"
                            fruchtcodeSplit = xmlNode_userNode.InnerText.Split(tilde, StringSplitOptions.RemoveEmptyEntries)
                        Case "Katastermutant"
                            If Not IstNull(xmlNode_userNode.InnerText) = "" Then
                                klonbodeSplit = xmlNode_userNode.InnerText.Split(tilde, StringSplitOptions.RemoveEmptyEntries)
                                ' The third part is taken, so "a-b~c" gives "c"; fewer than three
                                ' parts throws.
                                klonbode = klonbodeSplit(2)
                            End If
                        Case "KatasterErziehungsform"
                            If Not IstNull(xmlNode_userNode.InnerText) = "" Then
                                baumformcodeSplit = xmlNode_userNode.InnerText.Split(tilde, StringSplitOptions.RemoveEmptyEntries)
                                baumformcode = baumformcodeSplit(1)
                            End If
                        Case "Bewaesserungsart"
                            If Not IstNull(xmlNode_userNode.InnerText) = "" Then
                                bewaesserungscodeSplit = xmlNode_userNode.InnerText.Split(tilde, StringSplitOptions.RemoveEmptyEntries)
                                bewaesserungscode = bewaesserungscodeSplit(1)
                            End If
                        ' Gassenbreite and Reihenabstand both write gassenbreite, so whichever of
                        ' the two appears later in the object wins.
                        Case "Gassenbreite"
                            gassenbreite = xmlNode_userNode.InnerText
                        Case "AnzahlPflanzen"
                            anzahlpflanzen = xmlNode_userNode.InnerText
                        ' AnzahlReihen lands in anzbaeume, which is written to the Mfr column,
                        ' while AnzahlPflanzen feeds the Anzbaeume column.
                        Case "AnzahlReihen"
                            anzbaeume = xmlNode_userNode.InnerText
                        Case "Reihenabstand"
                            gassenbreite = xmlNode_userNode.InnerText
                        Case "Pflanzabstand"
                            abstandinreihe = xmlNode_userNode.InnerText
                        Case "Pflanzdatum"
                            ' Only the first part of this value, before any "-" or "~", is stored
                            ' in the Pflanzdatum column.
                            katastergemeindeagcodeSplit = xmlNode_userNode.InnerText.Split(tilde, StringSplitOptions.RemoveEmptyEntries)
                        Case "Gesperrt"
                            gesperrt = xmlNode_userNode.InnerText


                    End Select

                Next

            Next

            ' Only the exact text "1" excludes an object; an empty or absent Gesperrt flag imports
            ' it.
            If gesperrt = "1" Then
                ' Wiesen mit gesperrten Flag werden ausgeschlossen
            Else

                ' Opening the whole table only to append a row leaves the new row's column values
                ' to the assignments below.
                rc.Open("SELECT * FROM dwlwiesenabschnitte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                Try
                rc.AddNew()

                ' Wiesencode is rebuilt from the first three parts of Code joined with "-", so
                ' "A~B-C~D" gives "A-B-C". Code must be present with at least three parts,
                ' otherwise this line throws and the Finally block discards the row.
                rc.Fields("Wiesencode").Value = betriebsbogencodeSplit(0) & "-" & betriebsbogencodeSplit(1) & "-" & betriebsbogencodeSplit(2)
                rc.Fields("Bezeichnung").Value = bezeichnung
                rc.Fields("Code").Value = betriebsbogencode
                rc.Fields("UUID").Value = uuid

                rc.Fields("AbstandInReihe").Value = abstandinreihe
                rc.Fields("Gcode").Value = katastergemeindecode
                rc.Fields("Pflanzdatum").Value = katastergemeindeagcodeSplit(0)

                ' Single quotes are doubled for the SQL literal, so O'X becomes O''X. When no
                ' Katastersorte arrived, the default {"", ""} makes this look up an empty code.
                rs.Open("Select * from dwlsorte where code ='" & Replace(fruchtcodeSplit(1), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                ' If no dwlsorte row matches, fruchtcode keeps the empty string it was reset to at
                ' the start of the object.
                If Not rs.EOF And Not rs.BOF Then
                    fruchtcode = rs.Fields("fruchtcode").Value
                End If
                rs.Close()

                rc.Fields("Fruchtcode").Value = fruchtcode
                rc.Fields("Sortecode").Value = fruchtcodeSplit(1)
                rc.Fields("Kloncode").Value = klonbode
                rc.Fields("Unterlagecode").Value = unterlagecode
                rc.Fields("Anzbaeume").Value = anzahlpflanzen
                ' Empty spacing values are stored as "0" rather than as an empty string.
                If gassenbreite = "" Then
                    gassenbreite = CStr(0)
                End If
                rc.Fields("Reihenabstand").Value = gassenbreite
                rc.Fields("Mfr").Value = anzbaeume
                If abstandMFR = "" Then
                    abstandMFR = CStr(0)
                End If
                rc.Fields("Abstandmfr").Value = abstandMFR
                rc.Fields("Nettoflaeche").Value = nettoflaeche
                rc.Fields("Lwnutzflaeche").Value = lwnutzflaeche
                rc.Fields("Baumformcode").Value = baumformcode
                rc.Fields("Bewaesserungcode").Value = bewaesserungscode
                ' The second part of Anlage gives the status code, so "X~Y" stores "Y"; without an
                ' Anlage property the default array stores an empty string.
                rc.Fields("wiesenabschnittstatuscode").Value = wiesencodeSplit(1)
                rc.Fields("Verband").Value = "VOG"

                ' The Wiesencode just assigned to the pending row is read back to find the
                ' meadow's altitude in dwlwiesen.
                rs.Open("Select * from dwlwiesen where code ='" & Replace(CStr(rc.Fields("Wiesencode").Value), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF And Not rs.BOF Then
                    meereshoehe = rs.Fields("meereshoehe").Value
                End If
                rs.Close()
                rc.Fields("Meereshoehe").Value = meereshoehe

                ' After a successful Update the record leaves add mode, so the Finally block below
                ' only closes the recordset.
                rc.Update()
                Finally
                    ' When any assignment or lookup throws, the pending new row is cancelled
                    ' before closing, so rc can be reopened for the next object. The exception
                    ' still propagates and ends the import.
                    If rc.EditMode = EditModeEnum.adEditAdd Then rc.CancelUpdate()
                    rc.Close()
                End Try

            End If
        Next

    End Sub

    ''' <summary>
    ''' Imports the fruit list into dwlfrucht, one row per object, and then adds a catch-all row
    ''' with uid 0.
    ''' </summary>
    Private Sub get_dwlFrucht_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        Dim xmlResponse As WebClient

        Dim cre As New System.Net.CredentialCache
        Dim xmldoc As XmlDocument
        Dim xmlNode_GP As XmlNode
        Dim xmlNode_userNodes As XmlNode
        Dim xmlNode_userNode As XmlNode
        Dim xmlString As String
        Dim Response_HTTP As System.Net.HttpWebResponse = Nothing


        Dim fruchtcode = ""
        Dim bezeichnung = ""
        Dim urltyp = ""
        Dim rc As New ADODB.Recordset
        Dim betriebsurl = ""


        xmlResponse = New System.Net.WebClient()

        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        urltyp = HttpUtility.UrlEncode(typ)

        Dim sAzureUrl = "username=" & username & "&password=" & password & "&url=" & urltyp & "&year=" & nWirtschaftsJahr

        xmlResponse.Headers.Add("x-functions-key", sAzureHostKeyAll)
        xmlResponse.Headers.Add("userid", username)

        If oidc Then
            xmlResponse.Headers.Add("oidc", "1")
        End If

        betriebsurl = sAzureGetKatasterdatenUrl + sAzureUrl
        xmlString = xmlResponse.DownloadString(betriebsurl)

        xmldoc = New XmlDocument()
        xmldoc.LoadXml(xmlString)
        For Each xmlNode_GP In xmldoc.SelectNodes("List/Data/Object")
            fruchtcode = ""
            bezeichnung = ""

            For Each xmlNode_userNodes In xmlNode_GP.ChildNodes
                For Each xmlNode_userNode In xmlNode_userNodes.ChildNodes

                    Select Case xmlNode_userNode.Attributes("Name").Value


                        Case "Code"
                            fruchtcode = xmlNode_userNode.InnerText

                        Case "Name"
                            bezeichnung = xmlNode_userNode.InnerText
                            ' WebClient.DownloadString decodes with WebClient.Encoding, which
                            ' defaults to Encoding.Default. Turning the text back into bytes that
                            ' way and decoding those bytes as UTF-8 recovers UTF-8 names, so that
                            ' under a Windows-1252 default "Ã¤" becomes "ä".
                            Dim utfBytes As Byte() = System.Text.Encoding.Default.GetBytes(bezeichnung)
                            bezeichnung = System.Text.Encoding.UTF8.GetString(utfBytes)


                    End Select

                Next

            Next

            ' Each object gets its own open, insert and close; there is no Try block here, so a
            ' failing row leaves rc open and stops the loop.
            rc.Open("SELECT * FROM dwlfrucht", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rc.AddNew()
            rc.Fields("Code").Value = fruchtcode
            ' uid requires Code to be integer text, so "12" becomes 12, while a non-numeric code
            ' makes CInt throw InvalidCastException.
            rc.Fields("uid").Value = CInt(fruchtcode)
            rc.Fields("Bezeichnung").Value = bezeichnung
            rc.Update()
            rc.Close()

        Next

        ' The "Alle" row with uid 0 and code '0' is inserted after the loop on every successful
        ' call.
        conn.Execute("INSERT INTO dwlfrucht (uid, code, Bezeichnung, Kurzbezeichnung) VALUES (0, '0', 'Alle', 'Alle')")


    End Sub

    ''' <summary>
    ''' Matches the RemoteCertificateValidationCallback signature, so it can be assigned as the TLS
    ''' certificate validation callback.
    ''' </summary>
    Function ValidateServerCertificate(ByVal certificate As X509Certificate,
   ByVal chain As X509Chain, ByVal sslPolicyErros As System.Net.Security.SslPolicyErrors) _
   As Boolean

        ' Check the SslPolicyErrors flags
        If sslPolicyErros = 0 Then
            ' Zero is SslPolicyErrors.None, so a certificate is accepted only when the name, chain
            ' and availability checks all passed.
            Return True
        Else
            ' Debug.Print only produces output in builds with DEBUG defined; the certificate is
            ' rejected either way.
            Debug.Print("Certificate Error", sslPolicyErros)
            Return False
        End If
    End Function


    ''' <summary>
    ''' Imports the rootstock list into dwlunterlage, one row per object, with the same request and
    ''' parsing steps as the fruit import.
    ''' </summary>
    Private Sub get_dwlUnterlage_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        Dim xmlResponse As WebClient

        Dim cre As New System.Net.CredentialCache
        Dim xmldoc As XmlDocument
        Dim xmlNode_GP As XmlNode
        Dim xmlNode_userNodes As XmlNode
        Dim xmlNode_userNode As XmlNode
        Dim xmlString As String
        Dim Response_HTTP As System.Net.HttpWebResponse = Nothing


        Dim unterlagecode = ""
        Dim bezeichnung = ""
        Dim urltyp = ""
        Dim rc As New ADODB.Recordset
        Dim betriebsurl = ""


        xmlResponse = New System.Net.WebClient()

        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        urltyp = HttpUtility.UrlEncode(typ)

        Dim sAzureUrl = "username=" & username & "&password=" & password & "&url=" & urltyp & "&year=" & nWirtschaftsJahr

        xmlResponse.Headers.Add("x-functions-key", sAzureHostKeyAll)
        xmlResponse.Headers.Add("userid", username)

        If oidc Then
            xmlResponse.Headers.Add("oidc", "1")
        End If

        betriebsurl = sAzureGetKatasterdatenUrl + sAzureUrl
        xmlString = xmlResponse.DownloadString(betriebsurl)

        xmldoc = New XmlDocument()
        xmldoc.LoadXml(xmlString)
        For Each xmlNode_GP In xmldoc.SelectNodes("List/Data/Object")
            unterlagecode = ""
            bezeichnung = ""

            For Each xmlNode_userNodes In xmlNode_GP.ChildNodes
                For Each xmlNode_userNode In xmlNode_userNodes.ChildNodes

                    Select Case xmlNode_userNode.Attributes("Name").Value


                        Case "Code"
                            unterlagecode = xmlNode_userNode.InnerText

                        Case "Name"
                            bezeichnung = xmlNode_userNode.InnerText
                            ' Same UTF-8 recovery of the Name text as in the fruit import, so both
                            ' name lists are decoded the same way.
                            Dim utfBytes As Byte() = System.Text.Encoding.Default.GetBytes(bezeichnung)
                            bezeichnung = System.Text.Encoding.UTF8.GetString(utfBytes)

                    End Select

                Next

            Next

            ' Code is stored as received, with no numeric conversion and no closing catch-all row,
            ' unlike the fruit import.
            rc.Open("SELECT * FROM dwlunterlage", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rc.AddNew()

            rc.Fields("Code").Value = unterlagecode
            rc.Fields("Unterlage").Value = bezeichnung
            rc.Update()
            rc.Close()

        Next

    End Sub

    ''' <summary>
    ''' Imports cadastral municipalities into dwlkatastergemeinden, storing Code and DisplayName for
    ''' each object.
    ''' </summary>
    Private Sub get_dwlKatastergemeinden_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        Dim xmlResponse As WebClient

        Dim cre As New System.Net.CredentialCache
        Dim xmldoc As XmlDocument
        Dim xmlNode_GP As XmlNode
        Dim xmlNode_userNodes As XmlNode
        Dim xmlNode_userNode As XmlNode
        Dim xmlString As String
        Dim Response_HTTP As System.Net.HttpWebResponse = Nothing


        Dim Gcode = ""
        Dim bezeichnung = ""
        Dim urltyp = ""
        Dim rc As New ADODB.Recordset
        Dim betriebsurl = ""

        xmlResponse = New System.Net.WebClient()

        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        urltyp = HttpUtility.UrlEncode(typ)

        Dim sAzureUrl = "username=" & username & "&password=" & password & "&url=" & urltyp & "&year=" & nWirtschaftsJahr

        xmlResponse.Headers.Add("x-functions-key", sAzureHostKeyAll)
        xmlResponse.Headers.Add("userid", username)

        If oidc Then
            xmlResponse.Headers.Add("oidc", "1")
        End If

        betriebsurl = sAzureGetKatasterdatenUrl + sAzureUrl


        xmlString = xmlResponse.DownloadString(betriebsurl)
        xmldoc = New XmlDocument()
        xmldoc.LoadXml(xmlString)
        ' Gcode and bezeichnung are reset for every object, so an object without a Code property
        ' is inserted with an empty code rather than the previous one.
        For Each xmlNode_GP In xmldoc.SelectNodes("List/Data/Object")
            Gcode = ""
            bezeichnung = ""

            For Each xmlNode_userNodes In xmlNode_GP.ChildNodes
                For Each xmlNode_userNode In xmlNode_userNodes.ChildNodes

                    Select Case xmlNode_userNode.Attributes("Name").Value


                        Case "Code"
                            Gcode = xmlNode_userNode.InnerText

                        Case "DisplayName"
                            bezeichnung = xmlNode_userNode.InnerText


                    End Select

                Next

            Next

            ' The display name is written exactly as downloaded, without the UTF-8 re-decoding
            ' applied to the fruit and rootstock names.
            rc.Open("SELECT * FROM dwlkatastergemeinden", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rc.AddNew()
            rc.Fields("Code").Value = Gcode
            rc.Fields("Bezeichnung").Value = bezeichnung
            rc.Update()
            rc.Close()

        Next
    End Sub

End Module
