Option Strict Off
Option Explicit On

' Stand-in for the cooperative's SOAP service XWSNutriExchangeService (document/literal, namespace
' http://localhost/nutriWebServices/v0003), with the operations that Dalnerio's proxy
' (001_Dalnerio/src/garvivo/betriebsheft) declares. logIn checks data/accounts.txt and hands out a
' ticket that every other operation must bring. Master and cadastral data and the positive list are
' the files data/stammdaten.xml, data/katasterdaten.xml and data/positivliste.xml; devices, users,
' measures, harvest passes, vegetation years and submission dates that a user sends are kept in his
' store folder (<Name>.xml) and come back from there. A node answer is one element in the
' operation's Result (<Stammdaten>, <Katasterdaten>, ...; <Protokoll> for what was sent) that holds
' the items; reports on sent items are LogEntry lists: Zeitpunkt, LogLevel, LogMessageID (100448
' new, 100446 changed, 100447 refused), Aktion, Comment, Referenz.
Module Soap
    Private Const Ns As String = "http://localhost/nutriWebServices/v0003"
    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly Tickets As New Dictionary(Of String, String)

    Private Class SoapFault
        Inherits Exception
        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Sub Handle(ByVal ctx As HttpListenerContext)
        Dim req As New XmlDocument
        req.Load(ctx.Request.InputStream)
        Dim op As XmlElement = req.GetElementsByTagName("Body", SoapNs)(0).ChildNodes.OfType(Of XmlElement).First
        Dim resp As New XmlDocument
        Dim body As XmlElement = resp.AppendChild(resp.CreateElement("soap", "Envelope", SoapNs)).AppendChild(resp.CreateElement("soap", "Body", SoapNs))
        Dim result As XmlElement = resp.CreateElement(op.LocalName & "Result", Ns)
        Try
            If op.LocalName = "logIn" Then
                result.InnerText = ""
                If Server.CheckLogin(Arg(op, "userName"), Arg(op, "password")) Then
                    result.InnerText = Guid.NewGuid.ToString
                    SyncLock Tickets
                        Tickets(result.InnerText) = Arg(op, "userName")
                    End SyncLock
                End If
            Else
                Dim user As String = Nothing
                SyncLock Tickets
                    If Not Tickets.TryGetValue(Arg(op, "ticketID"), user) Then Throw New SoapFault("Ungültige oder abgelaufene TicketID")
                    If op.LocalName = "logOut" Then Tickets.Remove(Arg(op, "ticketID"))
                End SyncLock
                ' Operations that answer a node answer one element, which holds the items.
                Dim answer As XmlElement = result
                If Not {"logOut", "getR3GisUrl"}.Contains(op.LocalName) Then
                    answer = result.AppendChild(resp.CreateElement(If(op.LocalName.StartsWith("get"), op.LocalName.Substring(3), "Protokoll"), Ns))
                End If
                SyncLock Server.StoreLock
                    Run(op, user, answer)
                End SyncLock
            End If
        Catch f As SoapFault
            Dim fault As XmlElement = body.AppendChild(resp.CreateElement("soap", "Fault", SoapNs))
            fault.AppendChild(resp.CreateElement("faultcode")).InnerText = "soap:Client"
            fault.AppendChild(resp.CreateElement("faultstring")).InnerText = f.Message
            Server.Reply(ctx, 500, "text/xml", resp.OuterXml)
            Return
        End Try
        body.AppendChild(resp.CreateElement(op.LocalName & "Response", Ns)).AppendChild(result)
        Server.Reply(ctx, 200, "text/xml", resp.OuterXml)
    End Sub

    Private Sub Run(ByVal op As XmlElement, ByVal user As String, ByVal result As XmlElement)
        Select Case op.LocalName
            Case "logOut"
                result.InnerText = "true"
            Case "getStammdaten"
                ' The association's lists, then the devices and users that this user has sent.
                AddAll(result, DataFile("stammdaten.xml").ChildNodes)
                AddAll(result, Store(user, "Geraete").DocumentElement.ChildNodes)
                AddAll(result, Store(user, "Anwender").DocumentElement.ChildNodes)
            Case "getKatasterdaten"
                AddAll(result, DataFile("katasterdaten.xml").ChildNodes)
            Case "getPositivliste"
                ' Every filter that is given must match its element; an empty filter matches all.
                Dim filters = {"zulassungsnummer", "handelsname", "wirkstoffCode", "code", "einreichCode"}
                AddAll(result, DataFile("positivliste.xml").ChildNodes.OfType(Of XmlElement).Where(
                       Function(m) filters.All(Function(f) Arg(op, f) = "" OrElse
                           m.ChildNodes.OfType(Of XmlElement).Any(Function(c) String.Equals(c.LocalName, f, StringComparison.OrdinalIgnoreCase) And c.InnerText = Arg(op, f)))))
            Case "getVegetationsjahr"
                AddAll(result, Store(user, "Vegetationsjahre").DocumentElement.ChildNodes.OfType(Of XmlElement).Where(Function(v) Child(v, "Jahr") = Arg(op, "jahr")))
            Case "updateVegetationsjahr"
                ' A vegetation year belongs to a section of the cadastral data; it is kept once per
                ' year and section, so each one sent changes that section's year.
                Dim known = DataFile("katasterdaten.xml").GetElementsByTagName("WA").OfType(Of XmlElement).Select(Function(w) Child(w, "Code")).ToList
                For Each v In Items(op, "vegetationsjahr", "Vegetationsjahr")
                    Dim code As String = Child(v, "WiesenabschnittCode")
                    If known.Contains(code) Then
                        Upsert(user, "Vegetationsjahre", v, Function(s) Child(s, "Jahr") = Child(v, "Jahr") And Child(s, "WiesenabschnittCode") = code)
                        LogEntry(result, "100446", "Änderung", "Vegetationsjahr " & Child(v, "Jahr") & " gespeichert", code)
                    Else
                        LogEntry(result, "100447", "Fehler", "Wiesenabschnitt " & code & " ist nicht im Kataster", code)
                    End If
                Next
            Case "insUpGeraet"
                InsertOrUpdate(user, "Geraete", Items(op, "geraet", "Geraet"), "Code", result)
            Case "insUpAnwender"
                InsertOrUpdate(user, "Anwender", Items(op, "anwender", "Anwender"), "Code", result)
            Case "insertMassnahme", "insertNachreichung"
                Dim sent = Entries(op, "massnahmen")
                If sent.Count = 0 Then
                    result.AppendChild(result.OwnerDocument.CreateElement("Error", Ns)).InnerText = "Es wurden keine Massnahmen übermittelt"
                Else
                    InsertOrUpdate(user, "Massnahmen", sent, "ID", result)
                End If
            Case "insertErntegang", "insertNachreichungErntegang"
                Dim sent = Entries(op, "erntegaenge")
                If sent.Count = 0 Then
                    result.AppendChild(result.OwnerDocument.CreateElement("Error", Ns)).InnerText = "Es wurden keine Erntegänge übermittelt"
                Else
                    InsertOrUpdate(user, "Erntegaenge", sent, "ID", result)
                End If
            Case "deleteMassnahme"
                ' Removes the measures dated from loeschenAb on (late submissions from
                ' nachgereichteLoeschenAb on, when it is given).
                Dim ab As Date = XmlConvert.ToDateTime(Arg(op, "loeschenAb"), XmlDateTimeSerializationMode.Unspecified)
                Dim doc = Store(user, "Massnahmen")
                Dim gone = doc.DocumentElement.ChildNodes.OfType(Of XmlElement).Where(Function(m) ItemDate(m) >= ab.Date).ToList
                For Each m In gone
                    doc.DocumentElement.RemoveChild(m)
                Next
                Save(user, "Massnahmen", doc)
                LogEntry(result, "100446", "Löschung", gone.Count & " Massnahmen ab " & ab.ToString("dd.MM.yyyy") & " gelöscht", "")
            Case "getMassnahmen"
                Dim von As Date = XmlConvert.ToDateTime(Arg(op, "von"), XmlDateTimeSerializationMode.Unspecified).Date
                Dim bis As Date = XmlConvert.ToDateTime(Arg(op, "bis"), XmlDateTimeSerializationMode.Unspecified).Date
                Dim z As XmlElement = result.AppendChild(result.OwnerDocument.CreateElement("Zeitraum", Ns))
                Add(z, "Von", von.ToString("yyyy-MM-dd"))
                Add(z, "Bis", bis.ToString("yyyy-MM-dd"))
                For Each m In Store(user, "Massnahmen").DocumentElement.ChildNodes.OfType(Of XmlElement).Where(Function(x) ItemDate(x) >= von And ItemDate(x) <= bis)
                    Dim e As XmlElement = result.AppendChild(result.OwnerDocument.CreateElement("Massnahme", Ns))
                    Add(e, "PflanzenschMassnahmeID", Child(m, "ID"))
                    Add(e, "Art", m.LocalName)
                    Add(e, "Betriebsleitercode", user)
                    Add(e, "Datum", Child(m, "Datum"))
                    Add(e, "GeraetCode", Child(m, "GeraetCode"))
                    Add(e, "TechnVerantwortlicher", Child(m, "AnwenderCode"))
                    Add(e, "Bruehmenge", Child(m, "Bruehmenge"))
                    Add(e, "Anmerkung", Child(m, "Anmerkung"))
                Next
            Case "insertAbgabedatum"
                Dim d As Date = XmlConvert.ToDateTime(Arg(op, "abgabeDatum"), XmlDateTimeSerializationMode.Unspecified)
                SaveAbgabe(user, d, Arg(op, "anmerkung"), result)
            Case "insertAbgabedatumListe"
                For Each a In Items(op, "abgaben", "Abgabe")
                    SaveAbgabe(user, Date.Parse(Child(a, "Abgabedatum"), Globalization.CultureInfo.InvariantCulture), Child(a, "Anmerkung"), result)
                Next
            Case "getAbgabedatumListe"
                ' Submission date, then the earliest date the cooperative set for that year
                ' (data/stammdaten.xml, Abgabetermin), each as yyyy-MM-dd.
                For Each a In Store(user, "Abgaben").DocumentElement.ChildNodes.OfType(Of XmlElement)
                    Dim d As String = Child(a, "Abgabedatum")
                    Dim termin = DataFile("stammdaten.xml").ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(t) t.LocalName = "Abgabetermin" AndAlso Child(t, "Jahr") = d.Substring(0, 4))
                    Dim e As XmlElement = result.AppendChild(result.OwnerDocument.CreateElement("Abgabe", Ns))
                    Add(e, "BetriebsleiterCode", user)
                    Add(e, "Abgabedatum", d)
                    Add(e, "FruehesterAbgabetermin", If(termin Is Nothing, d, Child(termin, "Datum")))
                    Add(e, "Anmerkung", Child(a, "Anmerkung"))
                Next
            Case "getR3GisUrl"
                result.InnerText = "https://qdb.example/r3gis?og=" & Uri.EscapeDataString(Arg(op, "ogNr")) & "&mg=" & Uri.EscapeDataString(Arg(op, "mgNr")) &
                                   "&wiese=" & Uri.EscapeDataString(Arg(op, "wiesenNr")) & "&parzelle=" & Uri.EscapeDataString(Arg(op, "parzellenNr"))
            Case "getVersion"
                Add(result, "Version", "v0003")
            Case Else
                Throw New SoapFault("Unbekannte Operation " & op.LocalName)
        End Select
    End Sub

    ' Keeps each sent item under its key: a new key is a new entry, a known one replaces it.
    Private Sub InsertOrUpdate(ByVal user As String, ByVal name As String, ByVal sent As IEnumerable(Of XmlElement), ByVal key As String, ByVal result As XmlElement)
        For Each item In sent
            Dim k As String = Child(item, key)
            If k = "" Then
                LogEntry(result, "100447", "Fehler", key & " fehlt", "")
            ElseIf Upsert(user, name, item, Function(s) s.LocalName = item.LocalName And Child(s, key) = k) Then
                LogEntry(result, "100446", "Änderung", item.LocalName & " " & k & " geändert", k)
            Else
                LogEntry(result, "100448", "Neuanlage", item.LocalName & " " & k & " angelegt", k)
            End If
        Next
    End Sub

    ''' <summary>Stores item in place of the first kept one that matches; True when one did.</summary>
    Private Function Upsert(ByVal user As String, ByVal name As String, ByVal item As XmlElement, ByVal same As Func(Of XmlElement, Boolean)) As Boolean
        Dim doc = Store(user, name)
        Dim copy = doc.ImportNode(item, True)
        Dim old = doc.DocumentElement.ChildNodes.OfType(Of XmlElement).FirstOrDefault(same)
        If old Is Nothing Then doc.DocumentElement.AppendChild(copy) Else doc.DocumentElement.ReplaceChild(copy, old)
        Save(user, name, doc)
        Return old IsNot Nothing
    End Function

    Private Sub SaveAbgabe(ByVal user As String, ByVal d As Date, ByVal anmerkung As String, ByVal result As XmlElement)
        Dim doc = Store(user, "Abgaben")
        Dim e As XmlElement = doc.DocumentElement.AppendChild(doc.CreateElement("Abgabe", Ns))
        Add(e, "Abgabedatum", d.ToString("yyyy-MM-dd"))
        Add(e, "Anmerkung", anmerkung)
        Save(user, "Abgaben", doc)
        LogEntry(result, "100448", "Neuanlage", "Abgabe des Betriebsheftes eingetragen", d.ToString("yyyy-MM-dd"))
    End Sub

    Private Sub LogEntry(ByVal result As XmlElement, ByVal id As String, ByVal aktion As String, ByVal comment As String, ByVal referenz As String)
        Dim e As XmlElement = result.AppendChild(result.OwnerDocument.CreateElement("LogEntry", Ns))
        Add(e, "Zeitpunkt", Now.ToString("s"))
        Add(e, "LogLevel", If(id = "100447", "Error", "Info"))
        Add(e, "LogMessageID", id)
        Add(e, "Aktion", aktion)
        Add(e, "Comment", comment)
        Add(e, "Referenz", referenz)
    End Sub

    Private Sub Add(ByVal parent As XmlElement, ByVal name As String, ByVal text As String)
        parent.AppendChild(parent.OwnerDocument.CreateElement(name, Ns)).InnerText = text
    End Sub

    Private Sub AddAll(ByVal parent As XmlElement, ByVal nodes As IEnumerable)
        For Each n As XmlNode In nodes.Cast(Of XmlNode).ToList
            If TypeOf n Is XmlElement Then parent.AppendChild(parent.OwnerDocument.ImportNode(n, True))
        Next
    End Sub

    ' The text of the operation's argument (by local name), "" when it is not sent.
    Private Function Arg(ByVal op As XmlElement, ByVal name As String) As String
        Dim a = op.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(e) e.LocalName = name)
        Return If(a Is Nothing, "", a.InnerText)
    End Function

    Private Function Child(ByVal e As XmlElement, ByVal name As String) As String
        Dim c = e.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(x) x.LocalName = name)
        Return If(c Is Nothing, "", c.InnerText)
    End Function

    ' The elements of one kind within a node argument (e.g. each Geraet of <geraet><Geraete>).
    Private Function Items(ByVal op As XmlElement, ByVal arg As String, ByVal kind As String) As List(Of XmlElement)
        Dim a = op.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(e) e.LocalName = arg)
        If a Is Nothing Then Return New List(Of XmlElement)
        Return a.GetElementsByTagName(kind, Ns).OfType(Of XmlElement).Concat(a.GetElementsByTagName(kind).OfType(Of XmlElement)).Distinct.ToList
    End Function

    ' The entries of a list argument (each child of <Massnahmen> or <Erntegaenge>, whatever its kind).
    Private Function Entries(ByVal op As XmlElement, ByVal arg As String) As List(Of XmlElement)
        Dim a = op.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(e) e.LocalName = arg)
        If a Is Nothing Then Return New List(Of XmlElement)
        Dim list As XmlElement = a
        Do While list.ChildNodes.OfType(Of XmlElement).Count = 1 AndAlso Child(list.ChildNodes.OfType(Of XmlElement).First, "ID") = ""
            list = list.ChildNodes.OfType(Of XmlElement).First
        Loop
        Return list.ChildNodes.OfType(Of XmlElement).ToList
    End Function

    Private Function ItemDate(ByVal e As XmlElement) As Date
        Dim d As Date
        Date.TryParse(Child(e, "Datum"), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d)
        Return d.Date
    End Function

    Private Function DataFile(ByVal name As String) As XmlElement
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(Server.DataDir, name))
        Return doc.DocumentElement
    End Function

    Private Function Store(ByVal user As String, ByVal name As String) As XmlDocument
        Dim doc As New XmlDocument
        Dim file As String = Path.Combine(Server.UserStore(user), name & ".xml")
        If IO.File.Exists(file) Then doc.Load(file) Else doc.AppendChild(doc.CreateElement(name, Ns))
        Return doc
    End Function

    Private Sub Save(ByVal user As String, ByVal name As String, ByVal doc As XmlDocument)
        doc.Save(Path.Combine(Server.UserStore(user), name & ".xml"))
    End Sub
End Module
