Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Net
Imports System.Web
Imports System.Xml

Partial Module DalnerioMod

    ''' <summary>
    ''' Downloads the cultivation-type list from the cadastral service for the current year. It
    ''' appends one dwlanbauart row per Object element, using Code and the display name from the
    ''' nested fields. The download and parsing finish before any row is written, so a failed
    ''' request leaves the table untouched.
    ''' </summary>
    Private Sub get_dwlAnbauart_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        Dim oCredentialCache As New CredentialCache
        Dim xmlDoc As XmlDocument
        Dim objNode As XmlNode
        Dim tmpNode As XmlNode
        Dim tmpsubNode As XmlNode
        Dim objXMLRequest As HttpWebResponse = Nothing
        Dim rs As Recordset
        Dim name As String
        Dim Anbauart As String
        Dim code As String
        Dim byteArr() As Byte
        Dim sQuelle As String
        Dim url As String
        Dim result As String
        Dim client As WebClient

        code = ""
        name = ""
        Anbauart = ""
        rs = New Recordset
        url = ""
        client = New WebClient()
        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        Anbauart = HttpUtility.UrlEncode(typ)
        ' The query string begins with "username=" and has no leading separator, so
        ' sAzureGetKatasterdatenUrl must already end with the query separator. The year comes from
        ' the module-level nWirtschaftsJahr and is appended without encoding.
        sQuelle = String.Concat("username=", username, "&password=", password, "&url=", Anbauart, "&year=", nWirtschaftsJahr)

        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        ' The userid header gets the URL-encoded username because the parameter was reassigned
        ' above; for example "a b" is sent as "a+b".
        client.Headers.Add("userid", username)
        If (oidc) Then
            client.Headers.Add("oidc", "1")
        End If
        url = sAzureGetKatasterdatenUrl + sQuelle
        ' DownloadString throws a WebException on a failed request, which ends the method before
        ' any XML is parsed.
        result = client.DownloadString(url)

        xmlDoc = New XmlDocument
        xmlDoc.LoadXml(result)
        ' The path is relative to the document, so the root element must be List; any other root,
        ' or a list without Object elements, inserts nothing.
        For Each objNode In xmlDoc.SelectNodes("List/Data/Object")
            ' Both values are reset for each object, so a missing Code or DisplayName is stored as
            ' "" instead of the previous object's value.
            code = ""
            name = ""
            For Each tmpNode In objNode.ChildNodes
                For Each tmpsubNode In tmpNode.ChildNodes
                    ' Each grandchild of an Object must carry a Name attribute, because without it
                    ' Attributes("Name") is Nothing and .Value throws. Unrecognised names are
                    ' ignored.
                    Select Case (tmpsubNode.Attributes("Name").Value)
                        Case "Code"
                            code = tmpsubNode.InnerText
                        Case "DisplayName"
                            name = tmpsubNode.InnerText
                            ' Converting the text to system-code-page bytes and reading them back
                            ' as UTF-8 restores UTF-8 text that was decoded as ANSI. On a
                            ' Windows-1252 system, for example, "Ã¼" becomes "ü".
                            byteArr = System.Text.Encoding.Default.GetBytes(name)
                            name = System.Text.Encoding.UTF8.GetString(byteArr)
                    End Select
                Next
            Next
            ' The recordset is reopened for every object and closed after Update, because an ADO
            ' Recordset cannot be opened while it is already open. Rows are only appended, so a
            ' second run adds another row per object unless the table rejects it.
            rs.Open("SELECT * FROM dwlanbauart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rs.AddNew()

            rs.Fields("Code").Value = code
            rs.Fields("Bezeichnung").Value = name
            rs.Update()
            rs.Close()
        Next
    End Sub


    ''' <summary>
    ''' Follows the same flow as the cultivation-type import, but reads the Name field instead of
    ''' DisplayName. It writes into dwlpflanzsystem, putting the name in the pflanzsystem column.
    ''' </summary>
    Private Sub get_dwlBaumform_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        Dim oCredentialCache As New CredentialCache
        Dim xmlDoc As XmlDocument
        Dim objNode As XmlNode
        Dim tmpNode As XmlNode
        Dim tmpsubNode As XmlNode
        Dim objXMLRequest As HttpWebResponse = Nothing
        Dim rs As Recordset
        Dim name As String
        Dim baumform As String
        Dim code As String
        Dim byteArr() As Byte
        Dim sQuelle As String
        Dim url As String
        Dim result As String
        Dim client As WebClient

        code = ""
        name = ""
        baumform = ""
        rs = New Recordset
        url = ""
        client = New WebClient()
        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        baumform = HttpUtility.UrlEncode(typ)
        sQuelle = String.Concat("username=", username, "&password=", password, "&url=", baumform, "&year=", nWirtschaftsJahr)

        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        client.Headers.Add("userid", username)
        If (oidc) Then
            client.Headers.Add("oidc", "1")
        End If
        url = sAzureGetKatasterdatenUrl + sQuelle
        result = client.DownloadString(url)

        xmlDoc = New XmlDocument
        xmlDoc.LoadXml(result)
        For Each objNode In xmlDoc.SelectNodes("List/Data/Object")
            code = ""
            name = ""
            For Each tmpNode In objNode.ChildNodes
                For Each tmpsubNode In tmpNode.ChildNodes
                    Select Case (tmpsubNode.Attributes("Name").Value)
                        Case "Code"
                            code = tmpsubNode.InnerText
                        Case "Name"
                            name = tmpsubNode.InnerText
                            byteArr = System.Text.Encoding.Default.GetBytes(name)
                            name = System.Text.Encoding.UTF8.GetString(byteArr)
                    End Select
                Next
            Next
            rs.Open("SELECT * FROM dwlpflanzsystem", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rs.AddNew()

            rs.Fields("Code").Value = code
            rs.Fields("pflanzsystem").Value = name
            rs.Update()
            rs.Close()
        Next
    End Sub
    ''' <summary>
    ''' Follows the same flow again and, unlike the other list imports here, is Public. It reads
    ''' Code and Name and appends rows to dwlbewaesserung.
    ''' </summary>
    Public Sub get_dwlBewaesserung_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        Dim oCredentialCache As New CredentialCache
        Dim xmlDoc As XmlDocument
        Dim objNode As XmlNode
        Dim tmpNode As XmlNode
        Dim tmpsubNode As XmlNode
        Dim objXMLRequest As HttpWebResponse = Nothing
        Dim rs As Recordset
        Dim name As String
        Dim bewaesserung As String
        Dim code As String
        Dim byteArr() As Byte
        Dim sQuelle As String
        Dim url As String
        Dim result As String
        Dim client As WebClient

        code = ""
        name = ""
        bewaesserung = ""
        rs = New Recordset
        url = ""
        client = New WebClient()
        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        bewaesserung = HttpUtility.UrlEncode(typ)
        sQuelle = String.Concat("username=", username, "&password=", password, "&url=", bewaesserung, "&year=", nWirtschaftsJahr)

        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        client.Headers.Add("userid", username)
        If (oidc) Then
            client.Headers.Add("oidc", "1")
        End If
        url = sAzureGetKatasterdatenUrl + sQuelle
        result = client.DownloadString(url)

        xmlDoc = New XmlDocument
        xmlDoc.LoadXml(result)
        For Each objNode In xmlDoc.SelectNodes("List/Data/Object")
            code = ""
            name = ""
            For Each tmpNode In objNode.ChildNodes
                For Each tmpsubNode In tmpNode.ChildNodes
                    Select Case (tmpsubNode.Attributes("Name").Value)
                        Case "Code"
                            code = tmpsubNode.InnerText
                        Case "Name"
                            name = tmpsubNode.InnerText
                            byteArr = System.Text.Encoding.Default.GetBytes(name)
                            name = System.Text.Encoding.UTF8.GetString(byteArr)
                    End Select
                Next
            Next
            rs.Open("SELECT * FROM dwlbewaesserung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rs.AddNew()

            ' This table uses its own column names, Bewaesserungcode and Bewaesserungart, instead
            ' of Code and a description column.
            rs.Fields("Bewaesserungcode").Value = code
            rs.Fields("Bewaesserungart").Value = name
            rs.Update()
            rs.Close()
        Next
    End Sub

    ''' <summary>
    ''' Imports farms as an upsert keyed by Code: each Object updates the first dwlBetriebe row with
    ''' that code, or adds one if none exists. A farm with a manager value triggers a further
    ''' request for the manager record, and one more for the manager's address when that record has
    ''' an address code.
    ''' </summary>
    Private Sub get_dwlBetrieb_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        Dim oCredentialCache As New CredentialCache
        Dim xmlDoc As XmlDocument
        Dim objNode As XmlNode
        Dim tmpNode As XmlNode
        Dim tmpsubNode As XmlNode
        Dim objXMLRequest As HttpWebResponse = Nothing
        Dim rs As Recordset
        Dim Betrieb As String
        Dim betriebsTyp As String
        Dim BL As String
        Dim klasse1 As String
        Dim Anschrift As String
        Dim address As String
        Dim arrAnschrift() As String
        Dim id As String
        Dim UUID As String
        Dim Suchbegriff As String
        Dim name As String
        Dim ueb As String
        Dim aBetriebsleiter() As String
        Dim aAddress() As String
        Dim Telefon As String
        Dim arrstr() As String = {"~"}
        Dim arrstr2() As String = {"~", " "}
        Dim byteArr() As Byte
        Dim sQuelle As String
        Dim url As String
        Dim dblSeiteZähler As Long
        Dim result As String
        Dim client As WebClient
        Dim tmpstr As String

        Betrieb = ""
        name = ""
        BL = ""
        ueb = ""
        UUID = ""
        Anschrift = ""
        aBetriebsleiter = Nothing
        rs = New Recordset
        id = ""
        address = ""
        dblSeiteZähler = 0
        Anschrift = ""
        Telefon = ""
        Suchbegriff = ""
        klasse1 = ""
        client = New WebClient()
        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        betriebsTyp = HttpUtility.UrlEncode(typ)
        sQuelle = String.Concat("username=", username, "&password=", password, "&url=", betriebsTyp, "&year=", nWirtschaftsJahr)

        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        client.Headers.Add("userid", username)

        If (oidc) Then
            client.Headers.Add("oidc", "1")
        End If
        url = sAzureGetKatasterdatenUrl + sQuelle
        result = client.DownloadString(url)

        xmlDoc = New XmlDocument
        xmlDoc.LoadXml(result)

        For Each objNode In xmlDoc.SelectNodes("List/Data/Object")
            ' Only these fields are reset for each object. The manager columns are written only
            ' when a manager value with a code is present, so an existing row otherwise keeps its
            ' previous manager name, code and address.
            Betrieb = ""
            name = ""
            id = ""
            Suchbegriff = ""
            UUID = ""
            aBetriebsleiter = Nothing

            For Each tmpNode In objNode.ChildNodes
                For Each tmpsubNode In tmpNode.ChildNodes
                    Select Case (tmpsubNode.Attributes("Name").Value)
                        Case "DisplayName"
                            name = tmpsubNode.InnerText
                            byteArr = System.Text.Encoding.Default.GetBytes(name)
                            name = System.Text.Encoding.UTF8.GetString(byteArr)
                        Case "ID"
                            id = tmpsubNode.InnerText
                        Case "Code"
                            Betrieb = tmpsubNode.InnerText
                        Case "Suchbegriff"
                            Suchbegriff = tmpsubNode.InnerText
                            byteArr = System.Text.Encoding.Default.GetBytes(Suchbegriff)
                            Suchbegriff = System.Text.Encoding.UTF8.GetString(byteArr)
                        Case "Adresse"
                            aAddress = tmpsubNode.InnerText.Split(arrstr, StringSplitOptions.RemoveEmptyEntries)
                        Case "Betriebsleiter"
                            aBetriebsleiter = tmpsubNode.InnerText.Split(arrstr, StringSplitOptions.RemoveEmptyEntries)
                        Case "UUID"
                            UUID = tmpsubNode.InnerText

                    End Select
                Next
            Next
            ' Apostrophes in the code are doubled so that it stays a single SQL literal; for
            ' example a'b is sent as 'a''b'.
            rs.Open("SELECT * FROM dwlBetriebe WHERE Code ='" + Betrieb.Replace("'", "''") + "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            Try
            ' EOF and BOF both true means no row matched, so a new row is added. Otherwise the
            ' assignments below overwrite the current row.
            If rs.EOF And rs.BOF Then
                rs.AddNew()
            End If
            rs.Fields("Code").Value = Betrieb
            rs.Fields("ID").Value = id
            rs.Fields("Hausname").Value = Suchbegriff
            rs.Fields("name").Value = name
            rs.Fields("UUID").Value = UUID
            ' The Betriebsleiter value is split on "~", and part 1 is the manager code, so at
            ' least two non-empty parts are needed. For example, "x~B12" gives the code "B12".
            If aBetriebsleiter IsNot Nothing AndAlso aBetriebsleiter.Length > 1 Then
                ' username and password are already URL-encoded at this point. The called function
                ' does not encode them again, so they reach the service encoded once.
                address = get_dwlBetriebsleiter_vog(username, password, aBetriebsleiter(1), "Betriebsleiter", port, oidc)
                ' The reply is "name~addresscode" or just the name, and part 0 is stored as the
                ' manager name. An empty reply gives an empty array, so indexing it throws; the
                ' Finally block then cancels the pending edit before the exception leaves the
                ' method.
                arrAnschrift = address.Split(arrstr, StringSplitOptions.RemoveEmptyEntries)
                rs.Fields("Betriebsleitername").Value = arrAnschrift(0)
                rs.Fields("Betriebsleitercode").Value = aBetriebsleiter(1)
                If arrAnschrift.Length > 1 Then
                    ' Part 1 is the address code taken from the manager's Adresse field. It is
                    ' looked up with the type "Agrarpersonen".
                    address = get_dwlAddress_vog(username, password, arrAnschrift(1), "Agrarpersonen", port, oidc)
                    ' Splitting on "~" and on spaces, then rejoining with single spaces,
                    ' normalises the address. For example, "Hauptstr. 5~1234  Ort" gives
                    ' "Hauptstr.", "5", "1234" and "Ort", and after Trim the stored value is
                    ' "Hauptstr. 5 1234 Ort".
                    aAddress = address.Split(arrstr2, StringSplitOptions.RemoveEmptyEntries)
                    Anschrift = ""
                    For Each tmpstr In aAddress
                        Anschrift = Anschrift + " " + tmpstr
                    Next
                    rs.Fields("Betriebsleiteradresse").Value = Anschrift.Trim
                    address = ""
                End If
            End If

            rs.Update()
            Finally
                ' If Update was never reached or failed, the row is still in add or edit mode;
                ' CancelUpdate discards it so that Close succeeds and the next object can reopen
                ' the recordset. With no Catch, the exception still propagates after this block
                ' and stops the loop.
                If rs.EditMode <> EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Fetches one manager record by code and returns its Suchbegriff. When the Adresse field has
    ''' at least two parts, it appends "~" and the address code.
    ''' </summary>
    Private Function get_dwlBetriebsleiter_vog(ByVal username As String, ByVal password As String, ByVal blcode As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean) As String
        Dim url As String
        Dim oCredentialCache As New CredentialCache
        Dim xmlDoc As XmlDocument
        Dim objNode As XmlNode
        Dim tmpNode As XmlNode
        Dim objXMLRequest As HttpWebResponse = Nothing
        Dim name As String
        Dim aBetriebsleiter() As String
        Dim sQuelle As String
        Dim requestUrl As String
        Dim result As String
        Dim client As WebClient

        url = ""
        name = ""
        aBetriebsleiter = Nothing
        requestUrl = ""
        Dim arrstr() As String = {"~"}

        Dim blparameter As String = String.Concat(blcode, "?addressing=keyfields&urioff&fields=fat&xml&finyear=", nWirtschaftsJahr)
        url += blparameter

        client = New WebClient()
        url = HttpUtility.UrlEncode(typ)
        blcode = HttpUtility.UrlEncode(blcode)
        ' Only typ and blcode are encoded here, and username and password are inserted as passed,
        ' which is why the caller supplies encoded values.
        sQuelle = String.Concat("username=", username, "&password=", password, "&url=", url, "&year=", nWirtschaftsJahr, "&blcode=", blcode)

        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        client.Headers.Add("userid", username)
        If (oidc) Then
            client.Headers.Add("oidc", "1")
        End If
        requestUrl = sAzureGetKatasterdatenUrl + sQuelle
        result = client.DownloadString(requestUrl)

        xmlDoc = New XmlDocument
        xmlDoc.LoadXml(result)
        ' The reply holds a single record, so its root is Object rather than List/Data/Object.
        ' name is reset for each matching node, so only the last one counts.
        For Each objNode In xmlDoc.SelectNodes("Object")
            name = ""
            ' Enumerating an XmlNode walks its child nodes, so only the children of Object's first
            ' child are read, and each of them needs a Name attribute.
            For Each tmpNode In objNode.FirstChild
                Select Case (tmpNode.Attributes("Name").Value)
                    Case "Suchbegriff"
                        name = tmpNode.InnerText
                    Case "Adresse"
                        aBetriebsleiter = tmpNode.InnerText.Split(arrstr, StringSplitOptions.RemoveEmptyEntries)
                End Select
            Next
        Next
        ' The address code is part 1 of Adresse split on "~". With fewer parts, or no Adresse
        ' field, only the name is returned.
        If aBetriebsleiter Is Nothing OrElse aBetriebsleiter.Length < 2 Then
            Return name
        End If
        ' For example, Suchbegriff "Muster" and Adresse "p~A77" give "Muster~A77", which the
        ' caller splits on "~".
        Return String.Concat(name, "~", aBetriebsleiter(1))
    End Function

    ''' <summary>
    ''' Fetches one record of type typ by code and returns its Anschrift text, or "" when no Object
    ''' or Anschrift field is found.
    ''' </summary>
    Private Function get_dwlAddress_vog(ByVal username As String, ByVal password As String, ByVal code As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean) As String
        Dim url As String
        Dim oCredentialCache As New CredentialCache
        Dim xmlDoc As XmlDocument
        Dim objNode As XmlNode
        Dim tmpNode As XmlNode
        Dim objXMLRequest As HttpWebResponse = Nothing
        Dim Anschrift As String
        Dim sQuelle As String
        Dim requestUrl As String
        Dim result As String
        Dim client As WebClient

        url = ""
        Anschrift = ""
        Dim arrstr() As String = {"~", " "}

        Dim blparameter As String = String.Concat(code, "?addressing=keyfields&urioff&fields=fat&xml&finyear=", nWirtschaftsJahr)
        url += blparameter

        client = New WebClient()
        url = HttpUtility.UrlEncode(typ)
        code = HttpUtility.UrlEncode(code)
        ' The code is sent in the blcode parameter, the same parameter the manager lookup uses.
        sQuelle = String.Concat("username=", username, "&password=", password, "&url=", url, "&year=", nWirtschaftsJahr, "&blcode=", code)

        client.Headers.Add("x-functions-key", sAzureHostKeyAll)
        client.Headers.Add("userid", username)
        If (oidc) Then
            client.Headers.Add("oidc", "1")
        End If
        requestUrl = sAzureGetKatasterdatenUrl + sQuelle
        result = client.DownloadString(requestUrl)

        xmlDoc = New XmlDocument
        xmlDoc.LoadXml(result)
        ' As in the manager lookup, the root must be Object. Anschrift is reset for each node, so
        ' the last node decides the result.
        For Each objNode In xmlDoc.SelectNodes("Object")
            Anschrift = ""
            For Each tmpNode In objNode.FirstChild
                Select Case (tmpNode.Attributes("Name").Value)
                    Case "Anschrift"
                        Anschrift = tmpNode.InnerText
                End Select
            Next
        Next
        Return Anschrift
    End Function
End Module
