Imports ADODB
Imports System.Runtime.InteropServices
Imports System.Net.Mail

Imports System.Security.Cryptography
Imports System.Xml
Imports System.Text
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Net
Imports System.Web
Imports System.Web.Services.Protocols
Imports System.Management
Imports C1.C1Zip
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlTypes
Imports System.Reflection
Imports Newtonsoft.Json

Partial Module DalnerioMod

    Public fGlobalGapDrucken As frmGlobalGapDrucken
    Public dVogAbgabedatum As Date 'wird aus cockpit übergeben

    ''' <summary>
    ''' Returns "0" for DBNull and for anything equal to Nothing; under late binding that also
    ''' catches an empty string and a numeric 0. Any other value comes back as its string form.
    ''' qryNaehrstoffDuenger assigns the result to a Boolean, where "0" becomes False.
    ''' </summary>
    Public Function IstNullB(ByVal sData As Object) As String
        If IsDBNull(sData) Then
            IstNullB = "0"
        ElseIf sData = Nothing Then
            IstNullB = "0"
        Else
            IstNullB = sData
        End If

    End Function

    ''' <summary>
    ''' Numeric values pass through as text. DBNull and non-numeric text both become "0", so callers
    ''' cannot tell a missing value from a real zero.
    ''' </summary>
    Public Function IstNullN(ByVal sData As Object) As String
        If IsDBNull(sData) Then
            IstNullN = "0"
        ElseIf IsNumeric(sData) Then
            IstNullN = sData
        Else
            IstNullN = "0"
        End If

    End Function

    ''' <summary>
    ''' Replaces missing, zero and non-numeric input with "99". The late-bound comparison with "0"
    ''' converts the string to a number when sData is numeric, so 0 and 0.0 both give "99", while 5
    ''' gives "5".
    ''' </summary>
    Public Function IstNull99(ByVal sData As Object) As String
        If IsDBNull(sData) Then
            IstNull99 = "99"
        ElseIf sData = "0" Then
            IstNull99 = "99"
        ElseIf IsNumeric(sData) Then
            IstNull99 = sData
        Else
            IstNull99 = "99"
        End If

    End Function
    ''' <summary>
    ''' A DBNull value becomes the current time. The result is a String, so both branches are
    ''' converted to text in the current culture's format.
    ''' </summary>
    Public Function IstNullD(ByVal sData As Object) As String
        If IsDBNull(sData) Then
            IstNullD = Now
        Else
            IstNullD = sData
        End If
    End Function

    ''' <summary>
    ''' Reads the service credentials of the active standard farm, asks the master-data service for
    ''' the fertiliser registered as sZulassung, and flattens the XML reply into a dictionary. Each
    ''' nutrient name maps to "Anteil|Dosierungseinheit|Prozent", and one extra key "Hersteller"
    ''' holds the manufacturer. If the credentials are missing, an empty dictionary comes back after
    ''' a message box.
    ''' </summary>
    Public Function qryNaehrstoffDuenger(ByVal sZulassung As String) As Dictionary(Of String, String)
        Dim nAccess As Integer = 1
        Dim nPos As String
        Dim sNaehrstoff As String = ""
        Dim disableAuthorization As Boolean
        Dim xdoc2 As XmlDocument
        Dim ns2 As XmlNode
        Dim chs2 As XmlNode
        Dim ch3 As XmlNode
        Dim oPflaDaten As Dictionary(Of String, String)
        Dim sqlQ As String = ""
        Dim dwlUsername As String = ""
        Dim dwlpw As String
        Dim verband As String = ""
        Dim nHersteller As String = ""
        nPos = ""
        oPflaDaten = New Dictionary(Of String, String)
        xdoc2 = New XmlDocument
        sNaehrstoff = ""
        Dim sQuery As String
        dwlpw = ""
        verband = ""
        nHersteller = ""
        Dim rs As ADODB.Recordset
        Dim nMenge As String = ""
        Dim nDosEinh As String = ""
        Dim sHersteller As String = ""
        Dim sProzent As String = ""
        oPflaDaten.Clear()
        ' Access stores True as -1, while the other engine's bit column uses 1. The filter value
        ' has to follow sAccess.
        If sAccess = 1 Then
            nAccess = -1
        Else
            nAccess = 1
        End If

        sQuery = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, Betriebe.oidc, dwlVermarktungsbetriebe.Verband, dwlVermarktungsbetriebe.Code as Vcode"
        sQuery &= " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sQuery &= " WHERE (Betriebe.Aktiv = " & nAccess & ") AND (Betriebe.standard = " & nAccess & ")"

        rs = New ADODB.Recordset
        rs.Open(sQuery, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' Only the first matching farm row is read. With no row, the credentials stay empty and
        ' the check below returns early.
        If Not rs.EOF And Not rs.BOF Then
            dwlUsername = IstNull(rs.Fields("dwlusername").Value)
            dwlpw = IstNull(rs.Fields("dwlpassword").Value)
            verband = IstNull(rs.Fields("verband").Value)
            disableAuthorization = IstNullB(rs.Fields("oidc").Value)
            If rs.Fields("vcode").Value = "100" Or rs.Fields("vcode").Value = "101" Then 'GARVIVO & GARVIVO Premium
                verband = "GARVIVO"
            End If
        End If
        rs.Close()

        If dwlUsername = "" Or dwlpw = "" Then
            MsgBox("Die Benutzerdaten des " + "Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Return oPflaDaten
        End If

        'Testdaten fix GARVIVO
        If verband = "GARVIVO" Then
            ' For this association the stored credentials are replaced by fixed ones, and
            ' authorization is switched off by setting disableAuthorization to True.
            dwlUsername = "<DWL_TEST_USERNAME>"
            dwlpw = "<DWL_TEST_PASSWORD>"
            disableAuthorization = True
        End If

        ' The path selects the fertiliser by its code key and asks for its nutrient and
        ' manufacturer collections with all fields, as XML. LoadXml below throws if the reply is
        ' not well-formed XML.
        sqlQ = getDataAwsStammdaten(dwlUsername, dwlpw, "method=qsduengemittel", "/code~" & sZulassung & "?addressing=keyfields&urioff&fields=fat&colls=naehrstoff(fields=fat),hersteller(fields=fat)&xml", disableAuthorization)

        xdoc2.LoadXml(sqlQ)
        For Each ns2 In xdoc2.SelectNodes("Object/Collections")
            ' These values are reset for each Collections node but not for each Fields node inside
            ' it. A field missing from one nutrient entry therefore keeps the previous entry's
            ' value.
            sHersteller = ""
            nHersteller = ""
            sNaehrstoff = ""
            nMenge = ""
            nDosEinh = ""

            sProzent = ""

            For Each chs2 In ns2.ChildNodes
                Select Case chs2.Attributes("Name").Value
                    Case "Naehrstoff"
                        For Each ch3 In chs2.SelectNodes("Data/Object/Fields")
                            For Each child4 As XmlNode In ch3.ChildNodes
                                Select Case child4.Attributes("Name").Value
                                    Case "Naehrstoff"
                                        sNaehrstoff = child4.InnerText
                                        ' Keeps the text after the first tilde. IndexOf is
                                        ' zero-based and Mid is one-based, hence + 2. For "ab~N",
                                        ' IndexOf gives 2 and Mid from 4 gives "N". Without a
                                        ' tilde, IndexOf gives -1, Mid starts at 1 and the whole
                                        ' text is kept. nPos is a String, so the index is stored
                                        ' as text and converted back for the addition.
                                        nPos = sNaehrstoff.IndexOf("~")
                                        sNaehrstoff = Mid(sNaehrstoff, nPos + 2)

                                    Case "Anteil"
                                        nMenge = child4.InnerText

                                    Case "Dosierungseinheit"
                                        nDosEinh = child4.InnerText
                                        nPos = nDosEinh.IndexOf("~")
                                        nDosEinh = Mid(nDosEinh, nPos + 2)
                                    Case "Prozent"
                                        sProzent = child4.InnerText

                                End Select
                            Next
                            ' Dictionary.Add throws on a duplicate key, so two nutrient entries
                            ' with the same name end the parse with an exception. On Error is not
                            ' yet active at this point.
                            oPflaDaten.Add(sNaehrstoff, nMenge + "|" + nDosEinh + "|" + sProzent)
                        Next
                    Case "Hersteller"
                        For Each ch3 In chs2.SelectNodes("Data/Object/Fields")
                            For Each child4 As XmlNode In ch3.ChildNodes
                                Select Case child4.Attributes("Name").Value
                                    Case "Hersteller"
                                        nHersteller = child4.InnerText
                                        nPos = nHersteller.IndexOf("~")
                                        nHersteller = Mid(nHersteller, nPos + 2)


                                End Select
                            Next
                            ' From here to the end of the function, any runtime error is skipped.
                            ' A second Hersteller entry therefore leaves the first value in place
                            ' instead of throwing.
                            On Error Resume Next
                            oPflaDaten.Add("Hersteller", nHersteller)
                        Next
                End Select
            Next
        Next

        Return oPflaDaten
    End Function

    ''' <summary>
    ''' Lists the registered sprayers of the farm identified by uuid. The loop overwrites rnr and
    ''' name on every entry, so the message box and the return value show only the last device in
    ''' the reply. With no device listed, both are empty.
    ''' </summary>
    Public Function getVogGemeldeteSpruehgeraete(ByVal username As String, ByVal password As String, ByVal uuid As String, oidc As Boolean) As String
        Dim buffer() As Byte
        Dim ch3 As XmlNode
        Dim xmlResponse As String = ""
        Dim rnr As String = ""
        Dim name As String = ""
        Dim xdoc2 As XmlDocument
        If uuid = "" Then
            MsgBox("UUID des Agrarbetriebes ist leer, bitte updaten !", MsgBoxStyle.Critical, "UUID Fehlt")
            Return ""
        End If

        xmlResponse = getDataAwsStammdaten(username, password, "method=qsagrarbetrieb", "/uuid~" + uuid + "/gemeldetesspruehgeraet?addressing=keyfields&urioff&fields=fat&xml", oidc)
        xdoc2 = New XmlDocument
        xdoc2.LoadXml(xmlResponse)

        For Each ch2 As XmlNode In xdoc2.SelectNodes("List/Data/Object/Fields")
            For Each ch3 In ch2.ChildNodes
                Select Case ch3.Attributes("Name").Value
                    Case "Rahmennummer"
                        rnr = ch3.InnerText
                    Case "DisplayName"
                        name = ch3.InnerText
                        ' The string's bytes in the system default code page are decoded again as
                        ' UTF-8. Other display texts in this file go through the same pair of
                        ' steps.
                        buffer = System.Text.Encoding.Default.GetBytes(name)
                        name = System.Text.Encoding.UTF8.GetString(buffer)

                End Select
            Next
        Next


        MsgBox("Gerät: " + name + " hat die Rahmennr: " + rnr, MsgBoxStyle.Information, "Rahmennr Sprühgerät")
        Return rnr
    End Function

    ''' <summary>
    ''' Fetches the device list through the Azure function URL and inserts one dwlGeraete row per
    ''' device. It returns an empty string in every case; the effect is only in the table.
    ''' </summary>
    Public Function getVogGeraete(ByVal username As String, ByVal password As String, ByVal uuid As String, oidc As Boolean) As String
        Dim buffer() As Byte
        Dim ch3 As XmlNode
        Dim xmlResponse As String = ""
        Dim geraetID As String = ""
        Dim geraetbezeichnung As String = ""
        Dim xdoc2 As XmlDocument
        Dim geraetAktiv As Boolean = True
        Dim geraetkuerzel As String = ""
        Dim geraeteartCode As String = ""
        Dim rnr As String = ""
        Dim sQueryVOG As String = ""

        Dim command As String

        Dim wreq As WebClient = New WebClient()
        Dim rs As Recordset

        rs = New Recordset
        geraetID = ""
        geraetbezeichnung = ""
        geraetAktiv = True
        geraetkuerzel = ""
        geraeteartCode = ""
        rnr = ""
        sQueryVOG = ""

        'neuladen über speziellen Azure-Aufruf
        password = System.Web.HttpUtility.UrlEncode(password)
        ' The text starts directly with "username=", so sAzureGetKatasterdatenUrl must already end
        ' where query parameters can follow.
        command = "username=" & username & "&" + "password=" & password & "&" + "url=" + "qsgeraet"

        sQueryVOG &= command
        wreq.Headers.Add("userid", username)
        If oidc = True Then
            wreq.Headers.Add("oidc", "1")
        End If

        wreq.Headers.Add("x-functions-key", sAzureHostKeyAll)


        Dim url As String = sAzureGetKatasterdatenUrl + sQueryVOG


        ' DownloadString blocks until the reply arrives and throws a WebException on network or
        ' HTTP errors.
        xmlResponse = wreq.DownloadString(url)

        xdoc2 = New XmlDocument
        xdoc2.LoadXml(xmlResponse)

        For Each ch2 As XmlNode In xdoc2.SelectNodes("List/Data/Object/Fields")
            ' Resetting per device keeps fields from carrying over. A device without a Gesperrt
            ' field is stored as active.
            geraetID = ""
            geraetbezeichnung = ""
            geraetAktiv = True
            geraetkuerzel = ""
            geraeteartCode = ""
            rnr = ""
            For Each ch3 In ch2.ChildNodes
                Select Case ch3.Attributes("Name").Value
                    Case "Code"
                        geraetID = ch3.InnerText
                    Case "Geraeteart"
                        geraeteartCode = ch3.InnerText
                        buffer = System.Text.Encoding.Default.GetBytes(geraeteartCode)
                        geraeteartCode = System.Text.Encoding.UTF8.GetString(buffer)
                    Case "Gesperrt"
                        ' CBool accepts "true"/"false" text and numbers. Any other text throws
                        ' here.
                        geraetAktiv = Not CBool(ch3.InnerText)
                    Case "Kuerzel"
                        geraetkuerzel = ch3.InnerText
                        buffer = System.Text.Encoding.Default.GetBytes(geraetkuerzel)
                        geraetkuerzel = System.Text.Encoding.UTF8.GetString(buffer)
                    Case "Rahmennummer"
                        rnr = ch3.InnerText
                    Case "Name"
                        geraetbezeichnung = ch3.InnerText
                        buffer = System.Text.Encoding.Default.GetBytes(geraetbezeichnung)
                        geraetbezeichnung = System.Text.Encoding.UTF8.GetString(buffer)



                End Select
            Next

            ' The recordset is reopened and closed for each device. No lookup is done for an
            ' existing Code, so a second run adds the same devices again unless the table rejects
            ' duplicates.
            rs.Open("SELECT * FROM dwlGeraete", conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            rs.Fields("Code").Value = geraetID
            rs.Fields("Bezeichnung").Value = geraetbezeichnung
            rs.Fields("GeraeteartCode").Value = geraeteartCode
            rs.Fields("kuerzel").Value = geraetkuerzel
            rs.Fields("Fahrgestellnummer").Value = rnr
            rs.Fields("Aktiv").Value = geraetAktiv
            rs.Update()
            rs.Close()
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Looks up the newest transfer ID stored for the farm UUID, asks the service for that
    ''' transfer's status, and writes the status fields into the matching abgaben row. It also moves
    ''' the date filters of the open print form. From October on, it sets dVogAbgabedatum to the day
    ''' after AufzeichnungenBis.
    ''' </summary>
    Public Function getAbgabeVog(ByVal username As String, ByVal password As String, oidc As Boolean, UUID As String) As String
        Dim buffer() As Byte
        Dim sTransferID As String
        Dim xdoc2 As New XmlDocument
        Dim ch3 As XmlNode
        Dim xmlResponse As String
        Dim aktStatus As String
        Dim DisplayName As String
        Dim betriebsleiter As String
        Dim leiterID As String
        Dim AufzeichnungenBis As String
        Dim StatusDetail As String
        Dim command As String

        Dim wreq As WebClient = New WebClient()
        Dim rs As Recordset

        rs = New Recordset
        aktStatus = ""
        DisplayName = ""
        betriebsleiter = ""
        leiterID = ""
        StatusDetail = ""
        AufzeichnungenBis = ""
        sTransferID = ""
        xmlResponse = ""


        password = System.Web.HttpUtility.UrlEncode(password)
        command = "username=" & username & "&" + "password=" & password & "&" + "url=" + "betriebsleiterdatenuebertragung"
        wreq.Headers.Add("userid", username)
        Dim dNeuVog As Date

        If oidc = True Then
            wreq.Headers.Add("oidc", "1")
        End If

        '************ holen der TransferUUID aus der Abgaben Tabelle

        Dim cmdTransfer As New ADODB.Command
        cmdTransfer.ActiveConnection = conn
        ' The newest row by Abgabedatum comes first and only that row is read. With no row, the
        ' datenid header below is sent empty.
        cmdTransfer.CommandText = "SELECT UebertragungsID FROM abgaben where BetriebsID = ? ORDER BY Abgabedatum DESC"
        cmdTransfer.Parameters.Append(cmdTransfer.CreateParameter("BetriebsID", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, UUID))
        rs.Open(cmdTransfer, , CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then
            sTransferID = IstNull(rs.Fields("UebertragungsID").Value)
        End If
        rs.Close()


        wreq.Headers.Add("x-functions-key", sAzureHostKeyAll)
        wreq.Headers.Add("datenid", sTransferID)
        Dim url As String = sAzureGetKatasterdatenUrl + command

        xmlResponse = wreq.DownloadString(url)

        xdoc2.LoadXml(xmlResponse)
        ' Values are not reset between Fields nodes, so the message box after the loop shows the
        ' last node's values.
        For Each ch2 As XmlNode In xdoc2.SelectNodes("Object/Fields")
            For Each ch3 In ch2.ChildNodes
                Select Case ch3.Attributes("Name").Value
                    Case "Status"
                        aktStatus = ch3.InnerText
                    Case "DisplayName"
                        DisplayName = ch3.InnerText
                    Case "Agrarbetrieb"
                        betriebsleiter = ch3.InnerText
                    Case "ID"
                        leiterID = ch3.InnerText
                    Case "Typ"
                        StatusDetail = ch3.InnerText
                    Case "AufzeichnungenBis"
                        AufzeichnungenBis = ch3.InnerText
                End Select
            Next

            ' The row is matched on the ID returned by the service, not on sTransferID. If no
            ' abgaben row has that ID, nothing is written.
            Dim cmdAbgabe As New ADODB.Command
            cmdAbgabe.ActiveConnection = conn
            cmdAbgabe.CommandText = "SELECT * FROM abgaben where UebertragungsID = ?"
            cmdAbgabe.Parameters.Append(cmdAbgabe.CreateParameter("UebertragungsID", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, leiterID))
            rs.Open(cmdAbgabe, , CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF And Not rs.BOF Then
                rs.Fields("Displayname").Value = DisplayName
                rs.Fields("StatusText").Value = aktStatus
                rs.Fields("AufzeichnungenBis").Value = AufzeichnungenBis
                rs.Fields("Agrarbetrieb").Value = betriebsleiter
                rs.Fields("Typ").Value = StatusDetail
                rs.Update()
            End If
            rs.Close()
        Next
        MsgBox("ID: " + leiterID + " / Status: " + aktStatus + " / Typ: " + StatusDetail + " / AufzeichnungenBis: " + AufzeichnungenBis + " / Displayname: " + DisplayName + " / Agrarbetrieb: " + betriebsleiter, MsgBoxStyle.Information, "Abgabedetails")

        ' Assigning the text to a date picker converts it to a Date, and text that cannot be
        ' converted throws here.
        If fForms.Contains("frmGlobalGapDrucken") And AufzeichnungenBis <> "" Then
            fGlobalGapDrucken.dtFilterBis.Value = AufzeichnungenBis
            fGlobalGapDrucken.dtkontrolldatum.Value = AufzeichnungenBis
        End If


        ' From October on, the next reporting period starts on the day after the last recorded
        ' day.
        If Now.Month > 9 And AufzeichnungenBis <> "" Then
            dNeuVog = DateAdd(DateInterval.Day, 1, CDate(AufzeichnungenBis))
            '*** Fenster Cockpit umstellen !!! , hier kein Zugriff natürlich
            If fForms.Contains("frmGlobalGapDrucken") Then
                fGlobalGapDrucken.dtFilterVon.Value = dNeuVog
                ' These two lines overwrite the dates set just above with today's date. The filter
                ' therefore runs from the new start up to today.
                fGlobalGapDrucken.dtFilterBis.Value = Now.Date 'bisherige abgabeplanung,also die beträge dieses jahres !
                fGlobalGapDrucken.dtkontrolldatum.Value = Now.Date 'bisherige abgabeplanung,also die beträge dieses jahres !
            End If

            ' Set whenever the condition holds, even when the print form is not open.
            dVogAbgabedatum = dNeuVog
        End If

        ' The XML has already been parsed, so this re-decoding changes only the text returned to
        ' the caller.
        buffer = System.Text.Encoding.Default.GetBytes(xmlResponse)
        xmlResponse = System.Text.Encoding.UTF8.GetString(buffer)


        Return xmlResponse

    End Function

End Module
