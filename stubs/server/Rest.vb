Option Strict Off
Option Explicit On

Imports Newtonsoft.Json.Linq

' Stand-in for the association's REST web API that Dalnerio reaches through the addresses
' sAwsUrl, sAwsUrlBetriebsdaten, sAzureGetKatasterdatenUrl, sAzurePostGeraetVog,
' sAzurePostBetriebsheft and sAzureVersionUrl (My.Settings, under http://127.0.0.1:8731/vog/),
' for the QDB links of sent logbooks (qdb*.example, qdb.vog.it) and for the product API
' (api.contentful.com). Every /vog/ call must bring the key of data/functions.key in x-functions-key
' and, but for the farm-data lookup sAwsUrlGet (/vog/mongo) and the version check
' (sAzureVersionUrl), a login of data/accounts.txt. Lists
' answer in the API's XML (List/Data/Object/Fields/Field Name="..."), an addressed object as
' Object/Fields with its Collections/Collection Name="..."/Data/Object/...: master data from
' data/vog/<method or url>.xml, as they are; devices and logbooks that a user posts are kept in his
' store folder and come back from there.
Module Rest
    Public Sub Handle(ByVal ctx As HttpListenerContext)
        Dim q = ctx.Request.QueryString
        Dim h = ctx.Request.Headers
        If h("x-functions-key") <> File.ReadAllText(Path.Combine(Server.DataDir, "functions.key")).Trim Then
            Server.Reply(ctx, 401, "text/plain", "401 Unauthorized")
            Return
        End If
        ' The farm-data lookup and the version check bring the key alone.
        If ctx.Request.Url.AbsolutePath.ToLowerInvariant = "/vog/mongo" Then
            SyncLock Server.StoreLock
                Mongo(ctx, q("method"), q("betrieb"))
            End SyncLock
            Return
        ElseIf ctx.Request.Url.AbsolutePath.ToLowerInvariant = "/vog/version" Then
            ReplyXml(ctx, DataList("version"))
            Return
        End If
        ' The master-data calls log in by headers, the others by the query string.
        Dim user As String = If(h("Username"), q("username"))
        If Not Server.CheckLogin(user, If(h("Password"), q("password"))) Then
            Server.Reply(ctx, 401, "text/plain", "401 Unauthorized")
            Return
        End If
        Dim kind As String = If(q("url"), q("method"))
        SyncLock Server.StoreLock
            Select Case ctx.Request.Url.AbsolutePath.ToLowerInvariant
                Case "/vog/stammdaten"
                    ' Product "/<field>~<value>?...&colls=a(...),b(...)&xml" addresses the one
                    ' object whose field has that value; colls names the collections that come with
                    ' the objects ("Leer": the list, without collections).
                    Dim product As String = "" & h("Product")
                    Dim doc = DataList(kind)
                    If doc IsNot Nothing Then
                        Dim wanted = Colls(product)
                        For Each c In doc.SelectNodes("List/Data/Object/Collections/Collection").OfType(Of XmlElement).ToList
                            If Not wanted.Contains(c.GetAttribute("Name").ToLowerInvariant) Then c.ParentNode.RemoveChild(c)
                        Next
                        If product.StartsWith("/") AndAlso product.Contains("~") Then
                            Dim sel = product.Substring(1).Split("?"c, "/"c)(0).Split("~"c)
                            doc = One(doc, sel(0), sel(1))
                        End If
                    End If
                    ReplyXml(ctx, doc)
                Case "/vog/betriebsdaten"
                    ' The sprayers (Geraeteart 4) among the devices the farm has posted.
                    ReplyXml(ctx, ListOf(Devices(user).Where(Function(d) Field(d, "Geraeteart") = "4")))
                Case "/vog/daten"
                    Select Case kind
                        Case "qsgeraet"
                            ReplyXml(ctx, ListOf(Devices(user)))
                        Case "lastaction"
                            Dim last = Transfers(user).LastOrDefault
                            If last Is Nothing Then Server.Reply(ctx, 200, "text/plain", "404 Not Found") Else ReplyXml(ctx, last)
                        Case "betriebsleiterdatenuebertragung"
                            Dim t = Transfers(user).FirstOrDefault(Function(x) Field(x, "ID") = h("datenid"))
                            If t Is Nothing Then Server.Reply(ctx, 200, "text/plain", "404 Not Found") Else ReplyXml(ctx, t)
                        Case Else
                            ' blcode addresses one object of the list by its code.
                            Dim doc = DataList(kind)
                            If doc IsNot Nothing AndAlso q("blcode") IsNot Nothing Then doc = One(doc, "Code", q("blcode"))
                            ReplyXml(ctx, doc)
                    End Select
                Case "/vog/geraet"
                    ' {"Fields": {...}} of one device, kept under its code; "change" must find it.
                    Dim sent = JObject.Parse(Server.ReadBody(ctx))("Fields")
                    Dim kept = Devices(user)
                    Dim old = kept.FirstOrDefault(Function(d) Field(d, "Code") = h("code"))
                    If h("change") = "1" And old Is Nothing Then
                        Server.Reply(ctx, 404, "text/plain", "Gerät " & h("code") & " ist nicht gemeldet")
                        Return
                    End If
                    Dim o = NewObject(sent.Children(Of JProperty).Select(Function(p) New KeyValuePair(Of String, String)(p.Name, p.Value.ToString)))
                    If old IsNot Nothing Then kept.Remove(old)
                    kept.Add(o)
                    ListOf(kept).Save(Path.Combine(Server.UserStore(user), "VogGeraete.xml"))
                    Server.Reply(ctx, 200, "text/plain", "Gerät " & h("code") & If(old Is Nothing, " gemeldet", " geändert"))
                Case "/vog/betriebsheft"
                    ' A logbook transfer: kept as sent; recorded for its farm up to its latest "Datum".
                    Dim body As String = Server.ReadBody(ctx)
                    Dim dates = JToken.Parse(body).SelectTokens("..Datum").Select(Function(t) t.ToString).Where(Function(s) s <> "").ToList
                    Dim id As String = Guid.NewGuid.ToString("N")
                    Dim kept = Transfers(user)
                    File.WriteAllText(Path.Combine(Server.UserStore(user), "Uebertragung-" & id & ".json"), body)
                    kept.Add(NewObject({Pair("ID", id), Pair("DisplayName", "Datenübertragung " & Now.ToString("dd.MM.yyyy HH:mm")),
                                        Pair("Agrarbetrieb", user), Pair("AgrarbetriebUUID", CStr(JToken.Parse(body).SelectToken("Fields.AgrarbetriebUUID"))),
                                        Pair("Status", "Eingegangen"), Pair("Typ", "Betriebsheft"),
                                        Pair("AufzeichnungenBis", If(dates.Count = 0, "", dates.Max))}))
                    ListOf(kept).Save(Path.Combine(Server.UserStore(user), "Uebertragungen.xml"))
                    Server.Reply(ctx, 200, "text/plain", "/rest/avant/vogqdb/betriebsleiterdatenuebertragung/" & id)
                Case Else
                    Server.Reply(ctx, 404, "text/plain", "404 Not Found")
            End Select
        End SyncLock
    End Sub

    ' What the association holds of a farm's logbook (sAwsUrlGet, method=<kind>&betrieb=<member
    ' number>): the collection of that kind from the farm's latest transfer that holds one, as
    ' {"<collection>": {"Data": [...]}}. The farm is the one of data/vog/Betrieb.xml with that code,
    ' its transfers those sent for its UUID.
    Private Sub Mongo(ByVal ctx As HttpListenerContext, ByVal kind As String, ByVal betrieb As String)
        Dim names As New Dictionary(Of String, String) From {{"veg", "Vegetationsjahr"}, {"pfl", "Pflanzenschutz"}, {"her", "Herbizideinsatz"},
            {"due", "Duengung"}, {"and", "AndereMassnahme"}, {"zah", "Auszaehlung"}, {"bew", "Bewaesserung"}}
        Dim farm = DataList("Betrieb")?.SelectNodes("List/Data/Object").OfType(Of XmlElement).FirstOrDefault(Function(o) Field(o, "Code") = betrieb)
        If farm Is Nothing OrElse Not names.ContainsKey("" & kind) Then
            Server.Reply(ctx, 404, "text/plain", "404 Not Found")
            Return
        End If
        Dim found As JToken = Nothing
        For Each sDir As String In Directory.GetDirectories(Server.StoreDir)
            For Each t In Transfers(Path.GetFileName(sDir)).Where(Function(x) Field(x, "AgrarbetriebUUID") = Field(farm, "UUID"))
                Dim c = JObject.Parse(File.ReadAllText(Path.Combine(sDir, "Uebertragung-" & Field(t, "ID") & ".json"))).SelectToken("Collections." & names(kind))
                If c IsNot Nothing Then found = c
            Next
        Next
        If found Is Nothing Then found = New JObject From {{"Data", New JArray}}
        Server.Reply(ctx, 200, "application/json", New JObject From {{names(kind), found}}.ToString(Newtonsoft.Json.Formatting.None))
    End Sub

    ' The QDB page of a sent logbook (the link that the program keeps in abgaben.abgabelink).
    Public Sub Qdb(ByVal ctx As HttpListenerContext)
        Dim id As String = ctx.Request.Url.AbsolutePath.Split("/"c).Last
        SyncLock Server.StoreLock
            For Each sDir As String In Directory.GetDirectories(Server.StoreDir)
                Dim t = Transfers(Path.GetFileName(sDir)).FirstOrDefault(Function(x) Field(x, "ID") = id)
                If t IsNot Nothing AndAlso ctx.Request.Url.AbsolutePath.StartsWith("/rest/avant/vogqdb/betriebsleiterdatenuebertragung/") Then
                    ReplyXml(ctx, t)
                    Return
                End If
            Next
        End SyncLock
        Server.Reply(ctx, 404, "text/plain", "404 Not Found")
    End Sub

    ' The product API: the entries of data/produkte.json whose fields.id is the one asked for.
    Public Sub Produkte(ByVal ctx As HttpListenerContext)
        Dim q = ctx.Request.QueryString
        If Not ("" & ctx.Request.Headers("Authorization")).StartsWith("Bearer ") Then
            Server.Reply(ctx, 401, "application/json", "{""message"":""The access token you sent could not be found or is invalid.""}")
            Return
        End If
        Dim items = JObject.Parse(File.ReadAllText(Path.Combine(Server.DataDir, "produkte.json")))("items").Children(Of JObject).
                    Where(Function(i) q("content_type") = "produkte" And (q("fields.id") Is Nothing OrElse CStr(i("fields")("id")) = q("fields.id"))).ToList
        Dim answer As New JObject From {{"sys", New JObject From {{"type", "Array"}}}, {"total", items.Count}, {"skip", 0}, {"limit", 100}, {"items", New JArray(items)}}
        Server.Reply(ctx, 200, "application/json", answer.ToString)
    End Sub

    ' The names in colls=a(...),b(...) of a product, in lower case (those in the brackets belong to a).
    Private Function Colls(ByVal product As String) As List(Of String)
        Dim names As New List(Of String)
        Dim k As Integer = product.IndexOf("colls=")
        If k < 0 Then Return names
        Dim depth As Integer = 0
        Dim name As New StringBuilder
        For Each ch As Char In product.Substring(k + 6)
            If ch = "("c Then depth += 1
            If ch = ")"c Then depth -= 1
            If depth = 0 And (ch = ","c Or ch = "&"c) Then
                names.Add(name.ToString.ToLowerInvariant)
                name.Clear()
                If ch = "&"c Then Exit For
            ElseIf depth = 0 And ch <> ")"c Then
                name.Append(ch)
            End If
        Next
        If name.Length > 0 Then names.Add(name.ToString.ToLowerInvariant)
        Return names
    End Function

    ' The object of a list whose field (by name, in any case) has the value, as a document of its
    ' own; Nothing when there is none.
    Private Function One(ByVal list As XmlDocument, ByVal name As String, ByVal value As String) As XmlDocument
        Dim o = list.SelectNodes("List/Data/Object").OfType(Of XmlElement).FirstOrDefault(
            Function(x) x.SelectNodes("Fields/Field").OfType(Of XmlElement).Any(Function(f) String.Equals(f.GetAttribute("Name"), name, StringComparison.OrdinalIgnoreCase) And f.InnerText = value))
        If o Is Nothing Then Return Nothing
        Dim doc As New XmlDocument
        doc.AppendChild(doc.ImportNode(o, True))
        Return doc
    End Function

    Private Function DataList(ByVal name As String) As XmlDocument
        Dim file As String = Path.Combine(Server.DataDir, "vog", Path.GetFileName("" & name) & ".xml")
        If Not IO.File.Exists(file) Then Return Nothing
        Dim doc As New XmlDocument
        doc.Load(file)
        Return doc
    End Function

    Private Function Devices(ByVal user As String) As List(Of XmlElement)
        Return Kept(user, "VogGeraete.xml")
    End Function

    Private Function Transfers(ByVal user As String) As List(Of XmlElement)
        Return Kept(user, "Uebertragungen.xml")
    End Function

    Private Function Kept(ByVal user As String, ByVal name As String) As List(Of XmlElement)
        Dim file As String = Path.Combine(Server.UserStore(user), name)
        If Not IO.File.Exists(file) Then Return New List(Of XmlElement)
        Dim doc As New XmlDocument
        doc.Load(file)
        Return doc.SelectNodes("List/Data/Object").OfType(Of XmlElement).ToList
    End Function

    Private Function Pair(ByVal name As String, ByVal value As String) As KeyValuePair(Of String, String)
        Return New KeyValuePair(Of String, String)(name, value)
    End Function

    ' <Object><Fields><Field Name="...">value</Field>...</Fields></Object>
    Private Function NewObject(ByVal fields As IEnumerable(Of KeyValuePair(Of String, String))) As XmlElement
        Dim doc As New XmlDocument
        Dim o As XmlElement = doc.CreateElement("Object")
        Dim f As XmlElement = o.AppendChild(doc.CreateElement("Fields"))
        For Each p In fields
            Dim e As XmlElement = f.AppendChild(doc.CreateElement("Field"))
            e.SetAttribute("Name", p.Key)
            e.InnerText = p.Value
        Next
        Return o
    End Function

    Private Function Field(ByVal o As XmlElement, ByVal name As String) As String
        Dim e = o.SelectSingleNode("*/Field[@Name='" & name.Replace("'", "") & "']")
        Return If(e Is Nothing, "", e.InnerText)
    End Function

    Private Function ListOf(ByVal objects As IEnumerable(Of XmlElement)) As XmlDocument
        Dim doc As New XmlDocument
        Dim data As XmlElement = doc.AppendChild(doc.CreateElement("List")).AppendChild(doc.CreateElement("Data"))
        For Each o In objects
            data.AppendChild(doc.ImportNode(o, True))
        Next
        Return doc
    End Function

    Private Sub ReplyXml(ByVal ctx As HttpListenerContext, ByVal doc As XmlNode)
        If doc Is Nothing Then
            Server.Reply(ctx, 404, "text/plain", "404 Not Found")
        Else
            Server.Reply(ctx, 200, "application/xml", doc.OuterXml)
        End If
    End Sub
End Module
