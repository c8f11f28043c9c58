' Downloads reference and cadastral data from a web service into local database tables, and sends
' logbook and equipment data back. Katasterdaten_abholen_vog drives the download by calling one
' fetch routine per data type in a fixed order. Each shown fetch builds a query string from
' URL-encoded credentials and the current nWirtschaftsJahr, adds the function key header, parses
' the XML reply and appends rows through the shared ADODB connection conn. The send and lookup
' functions return the raw response text. Endpoints and the key come from the module-level
' settings fields, except the product lookup, which calls a fixed Contentful URL.
Imports System.Net
Imports System.Xml
Imports ADODB
Imports System.Text
Imports c1.Win.C1FlexGrid
Imports System.Web

Partial Module DalnerioMod

    ''' <summary>
    ''' Compared with "1" to choose between the two ports in Katasterdaten_abholen_vog; any other
    ''' value, including Nothing, selects the second port.
    ''' </summary>
    Public sLiveVOG As String
    ''' <summary>
    ''' These endpoint and key values are read from My.Settings when the module is initialised, so
    ''' later settings changes are not seen. Because they are typed Object, the string
    ''' concatenations that use them are late-bound.
    ''' </summary>
    Public sAwsUrl As Object = My.Settings.sAwsUrl
    Public sAwsUrlBetriebsdaten As Object = My.Settings.sAwsUrlBetriebsdaten
    Public sAwsUrlGet As Object = My.Settings.sAwsUrlGet
    Public sAzureGetKatasterdatenUrl As Object = My.Settings.sAzureGetKatasterdatenUrl
    Public sAzurePostGeraetVog As Object = My.Settings.sAzurePostGeraetVog
    Public sAzurePostBetriebsheft As Object = My.Settings.sAzurePostBetriebsheft
    ''' <summary>
    ''' Sent as the x-functions-key header on every request in this module except the Contentful
    ''' product lookup.
    ''' </summary>
    Public sAzureHostKeyAll As Object = My.Settings.sAzureHostKeyAll


    ''' <summary>
    ''' Runs every download in sequence with the same credentials and OIDC flag. An exception from
    ''' any fetch propagates out, so the later fetches and the success message are skipped.
    ''' </summary>
    Public Sub Katasterdaten_abholen_vog(username As String, password As String, sStatus As String, verband As String, sOg As String, oidc As Boolean)

        Dim uriString As String = ""
        Dim port As String = ""
        Dim rec As ADODB.Recordset
        Dim sStatusVerband As String = ""
        rec = New ADODB.Recordset

        ' The port is chosen once and passed unchanged to every fetch routine.
        If sLiveVOG = "1" Then
            port = ":4371"
        Else
            port = ":8091"
        End If

        get_dwlFrucht_vog(username, password, "Kultur", port, oidc)

        get_dwlUnterlage_vog(username, password, "Unterlage", port, oidc)

        get_dwlAnbauart_vog(username, password, "Anbauart", port, oidc)

        get_dwlBaumform_vog(username, password, "Baumform", port, oidc)

        get_dwlBewaesserung_vog(username, password, "Bewaesserung", port, oidc)

        get_dwlSorte_vog(username, password, "Sorte", port, oidc)

        get_dwlKlone_vog(username, password, "Klon", port, oidc)

        get_dwlKatastergemeinden_vog(username, password, "Gemeinden", port, oidc)

        get_dwlBetrieb_vog(username, password, "Betrieb", port, oidc)


        ' Anlage must come before Parzelle, because get_dwlGrundparzellen_vog looks up the
        ' dwlwiesen rows written here by their wiesenstatuscode.
        get_dwlAnlagen_vog(username, password, "Anlage", port, oidc)

        get_dwlWiesenabschnitte_vog(username, password, "Bepflanzung", port, oidc)

        get_dwlGrundparzellen_vog(username, password, "Parzelle", port, oidc)

        ' A caller that passes a non-empty status suppresses the success message.
        If sStatus = "" Then
            MsgBox("Herunterladen der Katasterdaten erfolgreich abgeschlossen", vbInformation, "Katasterdaten herunterladen")
        End If

    End Sub

    ''' <summary>
    ''' POSTs senddata unchanged as the request body via UploadString, with credentials in headers
    ''' and encoding set to "off", and returns the service's reply text. WebClient errors are raised
    ''' as exceptions to the caller.
    ''' </summary>
    Public Function Betriebsheft_Senden_VOG(username As String, password As String, senddata As String, env As Boolean, oidc As Boolean) As String

        Dim binary As String
        Dim uriString As String = ""
        Dim url As String

        url = "testjson"
        Dim responsestring As String
        responsestring = ""
        binary = senddata

        uriString = sAzurePostBetriebsheft

        Dim client = New System.Net.WebClient()

        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        client.Headers.Add("username", username)
        client.Headers.Add("password", password)
        client.Headers.Add("userid", username)
        client.Headers.Add("encoding", "off")
        ' The oidc header is always sent here: "1" when true, otherwise an empty value.
        If oidc = True Then
            client.Headers.Add("oidc", "1")
        Else
            client.Headers.Add("oidc", "")
        End If
        responsestring = client.UploadString(uriString, binary)

        Betriebsheft_Senden_VOG = responsestring

    End Function

    ''' <summary>
    ''' Works like Betriebsheft_Senden_VOG against the equipment endpoint, but sends encoding "on"
    ''' plus the code header. The change header is "1" when change is true, otherwise empty.
    ''' </summary>
    Public Function Geraet_Senden_VOG(username As String, password As String, senddata As String, oidc As Boolean, change As Boolean, code As String) As String

        Dim binary As String
        Dim uriString As String = ""
        Dim url As String

        url = "testjson"
        Dim responsestring As String
        responsestring = ""
        binary = senddata

        uriString = sAzurePostGeraetVog

        Dim client = New System.Net.WebClient()

        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        client.Headers.Add("username", username)
        client.Headers.Add("password", password)
        client.Headers.Add("userid", username)
        client.Headers.Add("code", code)
        client.Headers.Add("encoding", "on")
        If oidc = True Then
            client.Headers.Add("oidc", "1")
        Else
            client.Headers.Add("oidc", "")
        End If
        If change = True Then
            client.Headers.Add("change", "1")
        Else
            client.Headers.Add("change", "")
        End If

        responsestring = client.UploadString(uriString, binary)

        Geraet_Senden_VOG = responsestring

    End Function

    ''' <summary>
    ''' Fetches master data by GET and returns the body. methode is appended to the base URL as-is,
    ''' so it must carry the whole query part, for example "method=qsagrarbetrieb".
    ''' </summary>
    Public Function getDataAwsStammdaten(username As String, password As String, methode As String, product As String, oidc As Boolean) As String

        Dim uriString As String
        Dim web As WebClient
        Dim response As String

        ' An empty product becomes "Leer", so the Product header is never sent empty.
        If product = "" Then
            product = "Leer"
        End If

        web = New System.Net.WebClient()

        uriString = ""
        response = ""

        ' Only this exact methode value switches to the farm-data base URL; the two branches send
        ' identical headers and differ only in that base URL.
        If methode = "method=qsagrarbetrieb" Then
            web.Headers.Add("x-functions-key", sAzureHostKeyAll)
            web.Headers.Add("Username", username)
            web.Headers.Add("Password", password)
            web.Headers.Add("Product", product)
            web.Headers.Add("userid", username)
            ' Unlike the send functions, the oidc header is omitted entirely when the flag is
            ' false.
            If oidc = True Then
                web.Headers.Add("oidc", "1")
            End If
            uriString = sAwsUrlBetriebsdaten + methode
        Else
            web.Headers.Add("x-functions-key", sAzureHostKeyAll)
            web.Headers.Add("Username", username)
            web.Headers.Add("Password", password)
            web.Headers.Add("Product", product)
            web.Headers.Add("userid", username)
            If oidc = True Then
                web.Headers.Add("oidc", "1")
            End If
            uriString = sAwsUrl + methode
        End If

        response = web.DownloadString(uriString)

        getDataAwsStammdaten = response

    End Function

    ''' <summary>
    ''' Queries the get endpoint with only the function key, no user credentials. methode and
    ''' betrieb are inserted into the URL without encoding.
    ''' </summary>
    Public Function getDataAwsgetMongo(methode As String, betrieb As String) As String

        Dim uriString As String
        Dim web As WebClient = New System.Net.WebClient()
        Dim response As String

        uriString = ""
        response = ""

        web.Headers.Add("x-functions-key", sAzureHostKeyAll)
        uriString = sAwsUrlGet + "method=" & methode + "&betrieb=" & betrieb

        response = web.DownloadString(uriString)
        response = response.Replace("durchgef\u00fchrt", "durchgeführt")

        getDataAwsgetMongo = response

    End Function

    ''' <summary>
    ''' Reads product entries of content type produkte from the Contentful management API, filtered
    ''' by fields.id, and returns the JSON unchanged. mittelcode is not URL-encoded.
    ''' </summary>
    Public Function getDataAwsMongoMittel(mittelcode As String) As String

        Dim apiToken As String
        Dim uriString As String
        Dim web As WebClient = New System.Net.WebClient()
        Dim response As String
        Dim url As String

        uriString = ""
        response = ""
        apiToken = ""
        url = ""

        apiToken = "Bearer <CONTENTFUL_MANAGEMENT_TOKEN>"

        url = "https://api.contentful.com/spaces/<CONTENTFUL_SPACE_ID>/environments/master/entries?content_type=produkte"


        web.Headers.Add("Authorization", apiToken)
        web.Headers.Add("Content-Type", "application/vnd.contentful.management.v1+json")
        web.Headers.Add("X-Contentful-Content-Type", "produkte")

        uriString = url + "&fields.id=" + mittelcode
        response = web.DownloadString(uriString)


        getDataAwsMongoMittel = response

    End Function

    ''' <summary>
    ''' Returns the last action record for a farm as five pipe-joined fields:
    ''' AufzeichnungenBis|ID|Typ|Status|AgrarbetriebUUID. An empty betriebsid or either "no data"
    ''' reply gives an empty string instead.
    ''' </summary>
    Public Function lastactionVOG(betriebsid As String, username As String, password As String) As String

        Dim url2 As String
        Dim url_daten As String = ""
        Dim uriString As String = ""
        Dim sAufzeichnungenbis As String = ""
        Dim xmlDoc As New Xml.XmlDocument()
        Dim xml As XmlNode
        Dim xmla As XmlNode
        Dim sDaten As String
        Dim status As String = ""
        Dim id As String = ""
        Dim art As String = ""

        Dim agrarbetriebUUID As String = ""
        Dim client = New System.Net.WebClient()

        If betriebsid = "" Then
            MsgBox("Betriebs UUID fehlt", vbCritical, "Fehlende Betriebs UUID")
            Return sAufzeichnungenbis
        End If

        ' The credentials and ID are encoded before being joined into the query string. blcode
        ' therefore receives the already encoded username.
        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        betriebsid = HttpUtility.UrlEncode(betriebsid)
        url2 = HttpUtility.UrlEncode("lastaction")

        url_daten = "username=" + username + "&password=" + password + "&url=" + url2 + "&year=" + CStr(nWirtschaftsJahr) + "&betriebsid=" + betriebsid + "&blcode=" + username

        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        uriString = sAzureGetKatasterdatenUrl + url_daten
        sDaten = client.DownloadString(uriString)

        ' The service reports missing data as plain text rather than XML. These two exact replies
        ' are caught before LoadXml, which would otherwise throw on them.
        If sDaten = "404 Not Found" Then
            MsgBox("Keine Daten vorhanden", MsgBoxStyle.Information, "Keine Daten")
            Return ""
        End If
        If sDaten = "Die URL ist nicht exakt genug um auf ein Einzelobjekt zu passen" Then
            MsgBox("Keine Daten vorhanden", MsgBoxStyle.Information, "Keine Daten")
            Return ""
        End If

        xmlDoc.LoadXml(sDaten)

        ' The fields are reset for each Fields node, so only the last node's values reach the
        ' result. Every child must carry a Name attribute, or .Value is read on Nothing and
        ' throws.
        For Each xml In xmlDoc.SelectNodes("Object/Fields")

            sAufzeichnungenbis = ""
            id = ""
            status = ""
            art = ""
            agrarbetriebUUID = ""
            For Each xmla In xml.ChildNodes
                Dim sName As String = xmla.Attributes("Name").Value
                If sName = "AufzeichnungenBis" Then
                    sAufzeichnungenbis = xmla.InnerText
                ElseIf sName = "ID" Then
                    id = xmla.InnerText
                ElseIf sName = "Typ" Then
                    art = xmla.InnerText
                ElseIf sName = "Status" Then
                    status = xmla.InnerText
                ElseIf sName = "AgrarbetriebUUID" Then
                    agrarbetriebUUID = xmla.InnerText
                End If
            Next
        Next

        ' Fields absent from the reply stay empty. With values X, 7, T, S and U the result is
        ' "X|7|T|S|U"; with no Fields node at all it is "||||".
        Return sAufzeichnungenbis + "|" + id + "|" + art + "|" + status + "|" + agrarbetriebUUID

    End Function

    ''' <summary>
    ''' Downloads the installations and appends one dwlwiesen row per object not flagged as locked.
    ''' Rows are inserted without checking for existing ones, so repeated runs are not de-duplicated
    ''' here.
    ''' </summary>
    Private Sub get_dwlAnlagen_vog(username As String, password As String, typ As String, port As String, oidc As Boolean)

        Dim uriString As String = ""
        Dim url As String = ""
        Dim inhalt As String
        Dim xmlDoc As System.Xml.XmlDocument
        Dim xml As XmlNode
        Dim xmla As XmlNode
        Dim xmlb As XmlNode
        Dim byteArray() As Byte
        Dim authCache As CredentialCache = New CredentialCache
        Dim httpResp As HttpWebResponse = Nothing
        Dim strResult As String = ""
        Dim bezeichnung As String = ""
        Dim anlagencode As String = ""
        Dim rec As ADODB.Recordset = New ADODB.Recordset
        Dim anlageid As String = ""
        Dim anlagenname As String = ""
        Dim flaeche As String = ""
        Dim meereshoehe As String = ""
        Dim url_daten As String
        Dim uuid As String = ""
        Dim client As New System.Net.WebClient()
        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        strResult = HttpUtility.UrlEncode(typ)
        Dim gesperrt As String = ""
        url_daten = "username=" + username + "&password=" + password + "&url=" + strResult + "&year=" + CStr(nWirtschaftsJahr)
        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        client.Headers.Add("userid", username)
        If oidc = True Then
            client.Headers.Add("oidc", "1")
        End If
        uriString = sAzureGetKatasterdatenUrl + url_daten
        inhalt = client.DownloadString(uriString)

        xmlDoc = New Xml.XmlDocument()
        xmlDoc.LoadXml(inhalt)

        ' Each Object holds groups of child elements, each identified by its Name attribute, so
        ' the fields are read two levels down. All fields are cleared per object so values cannot
        ' leak from one object to the next.
        For Each xml In xmlDoc.SelectNodes("List/Data/Object")

            anlagencode = ""
            anlageid = ""
            anlagenname = ""
            flaeche = ""
            meereshoehe = ""
            uuid = ""
            bezeichnung = ""
            gesperrt = ""
            For Each xmla In xml.ChildNodes
                For Each xmlb In xmla.ChildNodes

                    Dim sName As String = xmlb.Attributes("Name").Value
                    If sName = "ID" Then
                        anlageid = xmlb.InnerText
                    ElseIf sName = "Code" Then
                        anlagencode = xmlb.InnerText
                    ElseIf sName = "Name" Then
                        anlagenname = xmlb.InnerText
                        ' The name is turned into bytes in the system default code page and read
                        ' back as UTF-8. This restores names whose UTF-8 bytes had been decoded
                        ' with that code page.
                        byteArray = System.Text.Encoding.Default.GetBytes(anlagenname)
                        anlagenname = System.Text.Encoding.UTF8.GetString(byteArray)
                    ElseIf sName = "Betriebsbogenflaeche" Then
                        flaeche = xmlb.InnerText
                    ElseIf sName = "UUID" Then
                        uuid = xmlb.InnerText
                    ElseIf sName = "Meereshoehe" Then
                        meereshoehe = xmlb.InnerText
                    ElseIf sName = "QsID" Then
                        bezeichnung = xmlb.InnerText
                    ElseIf sName = "Gesperrt" Then
                        gesperrt = xmlb.InnerText
                    End If

                Next
            Next
            ' Objects with Gesperrt = "1" are skipped; any other value, including a missing one,
            ' is imported.
            If gesperrt = "1" Then
            Else
                ' The recordset is opened and closed for each object, so one insert is committed
                ' per row.
                rec.Open("SELECT * FROM dwlwiesen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                rec.AddNew()
                rec.Fields("Code").Value = anlagencode
                rec.Fields("wieseid").Value = anlageid
                rec.Fields("Wiesenname").Value = anlagenname
                rec.Fields("gesamtflaeche").Value = flaeche
                rec.Fields("Meereshoehe").Value = meereshoehe
                rec.Fields("UUID").Value = uuid
                ' QsID is stored as Wiesenstatuscode; get_dwlGrundparzellen_vog later matches the
                ' second part of a parcel's Anlage value against this column.
                rec.Fields("Wiesenstatuscode").Value = bezeichnung
                rec.Update()
                rec.Close()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Downloads parcels into dwlGrundparzellen, resolving the municipality name and installation
    ''' code through lookups in local tables. Locked parcels are skipped.
    ''' </summary>
    Private Sub get_dwlGrundparzellen_vog(username As String, password As String, typ As String, port As String, oidc As Boolean)

        Dim uriString As String = ""
        Dim url As String = ""
        Dim inhalt As String
        Dim xmlDoc As System.Xml.XmlDocument
        Dim xml As XmlNode
        Dim xmla As XmlNode
        Dim xmlb As XmlNode
        Dim authCache As CredentialCache = New CredentialCache
        Dim httpResp As HttpWebResponse = Nothing
        Dim strResult As String = ""
        Dim anlagencode() As String = Nothing
        Dim rec As New ADODB.Recordset
        Dim anlageid As String = ""
        Dim parzellenflaeche As String = ""
        Dim url_daten As String
        Dim kgname As String = ""
        Dim rec1 As New ADODB.Recordset
        Dim katparz() As String = Nothing
        ' Both "-" and "~" act as separators, and empty pieces are dropped. For example, "P~X-Y-Z"
        ' splits into P, X, Y and Z.
        Dim trenner(1) As String
        trenner(0) = "-"
        trenner(1) = "~"
        Dim anlagenstatus As String = ""
        Dim gesperrt As String = ""
        Dim client As New System.Net.WebClient()

        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        strResult = HttpUtility.UrlEncode(typ)
        url_daten = "username=" + username + "&password=" + password + "&url=" + strResult + "&year=" + CStr(nWirtschaftsJahr)
        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        client.Headers.Add("userid", username)
        If oidc = True Then
            client.Headers.Add("oidc", "1")
        End If
        uriString = sAzureGetKatasterdatenUrl + url_daten
        inhalt = client.DownloadString(uriString)

        xmlDoc = New Xml.XmlDocument()
        xmlDoc.LoadXml(inhalt)

        For Each xml In xmlDoc.SelectNodes("List/Data/Object")

            ' All fields are reset per object, including the split katparz and anlagencode.
            anlageid = ""
            parzellenflaeche = ""
            kgname = ""
            anlagenstatus = ""
            gesperrt = ""
            katparz = Nothing
            anlagencode = Nothing
            For Each xmla In xml.ChildNodes
                For Each xmlb In xmla.ChildNodes

                    Dim sName As String = xmlb.Attributes("Name").Value
                    If sName = "DisplayName" Then
                        anlageid = xmlb.InnerText
                    ElseIf sName = "KatasterParzelle" Then
                        ' Element 3, the fourth piece, is used below as the municipality code, so
                        ' KatasterParzelle must split into at least four pieces. With fewer
                        ' pieces, or none, the indexing throws and the import stops.
                        katparz = xmlb.InnerText.Split(trenner, StringSplitOptions.RemoveEmptyEntries)
                    ElseIf sName = "Mitgliedsflaeche" Then
                        parzellenflaeche = xmlb.InnerText
                    ElseIf sName = "Anlage" Then
                        ' Element 1, the second piece, is matched against
                        ' dwlwiesen.wiesenstatuscode to find the installation code.
                        anlagencode = xmlb.InnerText.Split(trenner, StringSplitOptions.RemoveEmptyEntries)
                    ElseIf sName = "Gesperrt" Then
                        gesperrt = xmlb.InnerText
                    End If
                Next
            Next
            If gesperrt = "1" Then
            Else
                rec.Open("select * from dwlGrundparzellen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                Try
                    rec.AddNew()
                    rec.Fields("parzellennr").Value = anlageid

                    rec.Fields("kgnr").Value = katparz(3)
                    ' The Command from ParameterAbfrage already holds the connection, so Missing
                    ' is passed for the connection argument. If no row matches, kgbez is stored as
                    ' an empty string.
                    rec1.Open(ParameterAbfrage("Select * from dwlkatastergemeinden where code = ?", katparz(3)), System.Reflection.Missing.Value, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                    If rec1.EOF = False And rec1.BOF = False Then
                        kgname = rec1.Fields("bezeichnung").Value
                    End If
                    ' rec1 is reused for the second lookup and must be closed first, because an
                    ' open ADODB recordset cannot be opened again.
                    rec1.Close()
                    rec.Fields("kgbez").Value = kgname
                    rec.Fields("Parzellenflaeche").Value = parzellenflaeche
                    rec1.Open(ParameterAbfrage("Select * from dwlwiesen where wiesenstatuscode = ?", anlagencode(1)), System.Reflection.Missing.Value, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                    If rec1.EOF = False And rec1.BOF = False Then
                        anlagenstatus = rec1.Fields("code").Value
                    End If
                    rec1.Close()
                    ' If no dwlwiesen row matches, wiesencode is stored as an empty string.
                    rec.Fields("wiesencode").Value = anlagenstatus
                    rec.Update()
                Finally
                    ' The cleanup runs whether or not a lookup failed. It closes rec1, discards a
                    ' half-built new row and closes rec, so nothing stays open or pending while
                    ' the exception propagates.
                    If rec1.State = ADODB.ObjectStateEnum.adStateOpen Then
                        rec1.Close()
                    End If
                    If rec.EditMode = ADODB.EditModeEnum.adEditAdd Then
                        rec.CancelUpdate()
                    End If
                    rec.Close()
                End Try
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds a command for SQL with a single ? placeholder, bound as a Unicode string input
    ''' parameter on conn, so the value is not spliced into the SQL text.
    ''' </summary>
    Friend Function ParameterAbfrage(sql As String, wert As String) As ADODB.Command

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sql
        ' The size is at least 1, so an empty or Nothing value, where Len returns 0, still gets a
        ' positive parameter length.
        cmd.Parameters.Append(cmd.CreateParameter("wert", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(wert)), wert))
        Return cmd

    End Function

End Module
