' Rebuilds local master data tables from downloaded XML and from a local JSON file. Each routine
' empties its target table, parses its source, and inserts one row per parsed object through an
' ADODB recordset on the shared connection conn. The XML routines get their text from
' getDataAwsStammdaten, walk the objects under List/Data/Object and pick property elements by
' their Name attribute. getDuenger fills duengemittel first and then builds dwlpositivlisteDuenger
' from the rows it just stored, so that second table always mirrors the first.
' getDuengerEigenschaften converts a JSON file to XML and fills dmd_eigenschaften_rel the same
' way.
Imports System.Xml
Imports System.IO
Imports ADODB
Imports System.Text
Imports Newtonsoft.Json

Partial Module DalnerioMod

#Region "Stammdatenupdate über AWS"
    ''' <summary>
    ''' Replaces every row of sd_vertrieb with the objects from the response. The delete runs before
    ''' LoadXml, so a response that is not well-formed XML throws and leaves the table empty. s and
    ''' sName are reset per object, so an object missing Code or DisplayName is still inserted, with
    ''' an empty string for the missing value.
    ''' </summary>
    Sub getStammdatenVertrieb(username As String, pw As String, method As String, oidc As Boolean)
        Dim s As String = ""
        Dim response As String = ""
        Dim sName As String = ""
        Dim doc As New System.Xml.XmlDocument
        Dim sXML As String = ""
        Dim rs As New ADODB.Recordset
        Dim value As String
        Dim ncontent As XmlNode, nOuterNode As XmlNode, nInnerNode As XmlNode
        response = getDataAwsStammdaten(username, pw, method, "", oidc)
        conn.Execute("Delete from sd_vertrieb")
        doc.LoadXml(response)
        For Each nOuterNode In doc.SelectNodes("List/Data/Object")
            s = ""
            sName = ""
            For Each ncontent In nOuterNode.ChildNodes
                For Each nInnerNode In ncontent.ChildNodes
                    ' Every grandchild of an object must be an element with a Name attribute.
                    ' Without one, Attributes("Name") is Nothing and reading .Value throws, which
                    ' aborts the import partway after the delete.
                    value = nInnerNode.Attributes("Name").Value
                    Select Case value
                        Case "Code"
                            s = nInnerNode.InnerText
                        Case "DisplayName"
                            sName = nInnerNode.InnerText
                            ' Turns the text back into the bytes of the ANSI page behind
                            ' Encoding.Default and reads those bytes as UTF-8. Where that page is
                            ' Windows-1252, for example, "Ã¼" becomes "ü". This repairs UTF-8 text
                            ' that was decoded with the wrong page.
                            Dim Bytes As Byte() = System.Text.Encoding.Default.GetBytes(sName)
                            sName = Encoding.UTF8.GetString(Bytes)
                    End Select
                Next
            Next
            ' The recordset is opened and closed once per object because Open fails on a recordset
            ' that is still open. The full-table SELECT only supplies the column layout that
            ' AddNew needs.
            rs.Open("SELECT * FROM sd_vertrieb", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rs.AddNew()
            rs.Fields("uid").Value = s
            rs.Fields("name").Value = IstNull(sName)
            rs.Update()
            rs.Close()
        Next
    End Sub
    ''' <summary>
    ''' Follows the same delete, parse and insert pattern as getStammdatenVertrieb, storing Code in
    ''' code and DisplayName in bezeichnung of dwlWitterung.
    ''' </summary>
    Sub getStammdatenWitterung(username As String, pw As String, method As String, oidc As Boolean)
        Dim s As String = ""
        Dim response As String = ""
        Dim sName As String = ""
        Dim doc As New System.Xml.XmlDocument
        Dim sXML As String = ""
        Dim rs As New ADODB.Recordset
        Dim value As String
        Dim ncontent As XmlNode, nOuterNode As XmlNode, nInnerNode As XmlNode
        response = getDataAwsStammdaten(username, pw, method, "", oidc)
        conn.Execute("Delete from dwlWitterung")
        doc.LoadXml(response)
        For Each nOuterNode In doc.SelectNodes("List/Data/Object")
            s = ""
            sName = ""
            For Each ncontent In nOuterNode.ChildNodes
                For Each nInnerNode In ncontent.ChildNodes
                    value = nInnerNode.Attributes("Name").Value
                    Select Case value
                        Case "Code"
                            s = nInnerNode.InnerText
                        Case "DisplayName"
                            sName = nInnerNode.InnerText
                            Dim Bytes As Byte() = System.Text.Encoding.Default.GetBytes(sName)
                            sName = Encoding.UTF8.GetString(Bytes)
                    End Select
                Next
            Next
            rs.Open("SELECT * FROM dwlWitterung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rs.AddNew()
            rs.Fields("code").Value = s
            rs.Fields("bezeichnung").Value = IstNull(sName)
            rs.Update()
            rs.Close()
        Next
    End Sub
    ''' <summary>
    ''' Follows the same pattern for dwlAusbringung, storing Code in Code and DisplayName in
    ''' bezeichnung.
    ''' </summary>
    Sub getStammdatenAusbringungsmethode(username As String, pw As String, method As String, oidc As Boolean)
        Dim s As String = ""
        Dim response As String = ""
        Dim sName As String = ""
        Dim doc As New System.Xml.XmlDocument
        Dim sXML As String = ""
        Dim rs As New ADODB.Recordset
        Dim value As String
        Dim ncontent As XmlNode, nOuterNode As XmlNode, nInnerNode As XmlNode
        response = getDataAwsStammdaten(username, pw, method, "", oidc)
        conn.Execute("Delete from dwlAusbringung")
        doc.LoadXml(response)
        For Each nOuterNode In doc.SelectNodes("List/Data/Object")
            s = ""
            sName = ""
            For Each ncontent In nOuterNode.ChildNodes
                For Each nInnerNode In ncontent.ChildNodes
                    value = nInnerNode.Attributes("Name").Value
                    Select Case value
                        Case "Code"
                            s = nInnerNode.InnerText
                        Case "DisplayName"
                            sName = nInnerNode.InnerText
                            Dim Bytes As Byte() = System.Text.Encoding.Default.GetBytes(sName)
                            sName = Encoding.UTF8.GetString(Bytes)
                    End Select
                Next
            Next
            rs.Open("SELECT * FROM dwlAusbringung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rs.AddNew()
            rs.Fields("Code").Value = s
            rs.Fields("bezeichnung").Value = IstNull(sName)
            rs.Update()
            rs.Close()
        Next
    End Sub
    ''' <summary>
    ''' Loads fertilizer records into duengemittel in one pass, then derives a
    ''' dwlpositivlisteDuenger row from each stored record in a second pass. The second pass reads
    ''' the values back from the table, so it sees them after IstNull, IstNullN and IstNullD have
    ''' been applied.
    ''' </summary>
    Private Sub getDuenger(username As String, pw As String, method As String, oidc As Boolean)
        Dim s As String = ""
        Dim response As String = ""
        Dim sXML As String = ""
        Dim doc As New System.Xml.XmlDocument
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim value As String
        Dim sName As String = ""
        Dim sReg As String = ""
        Dim sStatus As String = ""
        Dim sKlassifizierung As String = ""
        Dim sKlasse As String = ""
        Dim sFormulierung As String = ""
        Dim sgefahrgut As String = ""
        Dim dosflachen_hw_basis As String = ""
        Dim dosvolumen_hw_basis As String = ""
        Dim dospflanze_hw_basis As String = ""
        Dim dosflachen_emp As String = ""
        Dim dosvolumen_emp As String = ""
        Dim dospflanze_emp As String = ""
        Dim greg As Date
        Dim ncontent As XmlNode, nOuterNode As XmlNode, nInnerNode As XmlNode
        Dim pos As Integer = 0
        Dim suid As String = ""
        Dim sgruppetext As String = ""
        Dim sduengerart As String = ""
        Dim endposs As String = ""
        ' Both tables are emptied before the download, so a failed request or parse leaves both
        ' empty rather than partly stale.
        conn.Execute("Delete from duengemittel")
        conn.Execute("Delete from dwlpositivlisteduenger")
        response = getDataAwsStammdaten(username, pw, method, "", oidc)
        doc.LoadXml(response)
        For Each nOuterNode In doc.SelectNodes("List/Data/Object")
            s = ""
            sReg = ""
            sName = ""
            sStatus = ""
            sFormulierung = ""
            sKlassifizierung = ""
            sKlasse = ""
            dosflachen_hw_basis = ""
            dosvolumen_hw_basis = ""
            dospflanze_hw_basis = ""
            dosflachen_emp = ""
            dosvolumen_emp = ""
            dospflanze_emp = ""
            ' Assigning Nothing resets greg to the Date default (MinValue). That is the value
            ' IstNullD receives when LetzteAenderungSBR is absent or empty.
            greg = Nothing
            sgruppetext = ""
            For Each ncontent In nOuterNode.ChildNodes
                For Each nInnerNode In ncontent.ChildNodes
                    value = nInnerNode.Attributes("Name").Value
                    Select Case value
                        Case "Code"
                            s = nInnerNode.InnerText
                        Case "DisplayName"
                            sName = nInnerNode.InnerText
                            Dim Bytes As Byte() = System.Text.Encoding.Default.GetBytes(sName)
                            sName = Encoding.UTF8.GetString(Bytes)
                        Case "Registrierungsnummer"
                            sReg = nInnerNode.InnerText
                        Case "LetzteAenderungSBR"
                            If nInnerNode.InnerText <> "" Then
                                ' CDate parses with the current culture, so the date text has to
                                ' be in a format that culture accepts.
                                greg = CDate(nInnerNode.InnerText)
                            End If
                        Case "Status"
                            sStatus = nInnerNode.InnerText
                            ' Keeps only the text after the first "~". For "12~Zugelassen", pos is
                            ' 2 and Mid(…, 4) returns "Zugelassen", because Mid is 1-based.
                            ' Without a tilde, pos is -1 and Mid(…, 1) keeps the whole string. The
                            ' same rule applies to the fields below.
                            pos = sStatus.IndexOf("~")
                            sStatus = Mid(sStatus, pos + 2)
                        Case "Klassifizierung"
                            sKlassifizierung = nInnerNode.InnerText
                            pos = sKlassifizierung.IndexOf("~")
                            sKlassifizierung = Mid(sKlassifizierung, pos + 2)
                        Case "Klasse"
                            sKlasse = nInnerNode.InnerText
                            pos = sKlasse.IndexOf("~")
                            sKlasse = Mid(sKlasse, pos + 2)
                        Case "Formulierung"
                            sFormulierung = nInnerNode.InnerText
                            pos = sFormulierung.IndexOf("~")
                            sFormulierung = Mid(sFormulierung, pos + 2)
                        Case "GefahrstoffkennzeichenText"
                            sgefahrgut = nInnerNode.InnerText
                        Case "DosierungGesetzlichFlaecheEinheit"
                            dosflachen_hw_basis = nInnerNode.InnerText
                            pos = dosflachen_hw_basis.IndexOf("~")
                            dosflachen_hw_basis = Mid(dosflachen_hw_basis, pos + 2)
                        Case "DosierungGesetzlichVolumenEinheit"
                            dosvolumen_hw_basis = nInnerNode.InnerText
                            pos = dosvolumen_hw_basis.IndexOf("~")
                            dosvolumen_hw_basis = Mid(dosvolumen_hw_basis, pos + 2)
                        Case "DosierungGesetzlichPflanzeEinheit"
                            dospflanze_hw_basis = nInnerNode.InnerText
                            pos = dospflanze_hw_basis.IndexOf("~")
                            dospflanze_hw_basis = Mid(dospflanze_hw_basis, pos + 2)
                        Case "DosierungEmpfehlungFlaecheEinheit"
                            dosflachen_emp = nInnerNode.InnerText
                            pos = dosflachen_emp.IndexOf("~")
                            dosflachen_emp = Mid(dosflachen_emp, pos + 2)
                        Case "DosierungEmpfehlungVolumenEinheit"
                            dosvolumen_emp = nInnerNode.InnerText
                            pos = dosvolumen_emp.IndexOf("~")
                            dosvolumen_emp = Mid(dosvolumen_emp, pos + 2)
                        Case "DosierungEmpfehlungPflanzeEinheit"
                            dospflanze_emp = nInnerNode.InnerText
                            pos = dospflanze_emp.IndexOf("~")
                            dospflanze_emp = Mid(dospflanze_emp, pos + 2)
                        Case "GruppenText"
                            sgruppetext = nInnerNode.InnerText
                            Dim Bytes As Byte() = System.Text.Encoding.Default.GetBytes(sgruppetext)
                            sgruppetext = Encoding.UTF8.GetString(Bytes)
                    End Select
                Next
            Next
            ' Writes one row per object. The six dosage unit values go through IstNullN, while the
            ' text fields go through IstNull.
            rs.Open("select * from duengemittel", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            rs.AddNew()
            rs.Fields("id").Value = s
            rs.Fields("reg_nr").Value = IstNull(sReg)
            rs.Fields("handelsname").Value = IstNull(sName)
            rs.Fields("last_change").Value = IstNullD(greg)
            rs.Fields("status").Value = IstNull(sStatus)
            rs.Fields("formulierung_id").Value = IstNull(sFormulierung)
            rs.Fields("klassifikation_id").Value = IstNull(sKlassifizierung)
            rs.Fields("duengeklasse_id").Value = IstNull(sKlasse)
            rs.Fields("gruppentext").Value = IstNull(sgruppetext)
            rs.Fields("dosierung_hauptwirkung_flaeche_einheit").Value = IstNullN(dosflachen_hw_basis)
            rs.Fields("dosierung_hauptwirkung_volumen_einheit").Value = IstNullN(dosvolumen_hw_basis)
            rs.Fields("dosierung_hauptwirkung_pflanze_einheit").Value = IstNullN(dospflanze_hw_basis)
            rs.Fields("dosierung_empfehlung_flaeche_einheit").Value = IstNullN(dosflachen_emp)
            rs.Fields("dosierung_empfehlung_volumen_einheit").Value = IstNullN(dosvolumen_emp)
            rs.Fields("dosierung_empfehlung_pflanze_einheit").Value = IstNullN(dospflanze_emp)
            rs.Update()
            rs.Close()
        Next
        sduengerart = ""
        ' Each duengemittel row yields exactly one positive-list row, with the id used as both
        ' Code and Zulassungsnr.
        rs.Open("select * from duengemittel", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' An empty recordset has both EOF and BOF set. This guard is needed because Do…Loop While
        ' runs its body once before testing EOF.
        If rs.EOF = False And rs.BOF = False Then
            Do
                sduengerart = ""
                rs1.Open("SELECT * FROM dwlpositivlisteDuenger", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                rs1.AddNew()
                rs1.Fields("Code").Value = rs.Fields("id").Value
                rs1.Fields("Zulassungsnr").Value = rs.Fields("id").Value
                rs1.Fields("Handelsname").Value = rs.Fields("handelsname").Value
                ' Picks the fertilizer type by case-sensitive substring in gruppentext, and the
                ' first match wins. A text containing both "Blattdünger" and "Bodendünger" gets
                ' "1". With no match, DuengerartCode is an empty string and MengenEH is left
                ' unset.
                If rs.Fields("gruppentext").Value.indexof("Blattdünger") <> -1 Then
                    sduengerart = "1"
                ElseIf rs.Fields("gruppentext").Value.indexof("Bodendünger") <> -1 Then
                    sduengerart = "2"
                ElseIf rs.Fields("gruppentext").Value.indexof("Fertigation") <> -1 Then
                    sduengerart = "3"
                End If
                rs1.Fields("DuengerartCode").Value = sduengerart
                ' Type 1 takes the recommended volume unit, type 2 the area unit and type 3 the
                ' per-plant unit.
                If sduengerart = "1" Then
                    rs1.Fields("MengenEH").Value = IstNull(rs.Fields("dosierung_empfehlung_volumen_einheit").Value)
                ElseIf sduengerart = "2" Then
                    rs1.Fields("MengenEH").Value = IstNull(rs.Fields("dosierung_empfehlung_flaeche_einheit").Value)
                ElseIf sduengerart = "3" Then
                    rs1.Fields("MengenEH").Value = IstNull(rs.Fields("dosierung_empfehlung_pflanze_einheit").Value)
                End If
                rs1.Fields("DuengerKategorieCode").Value = rs.Fields("klassifikation_id").Value
                rs1.Fields("ZulassungStatusCode").Value = rs.Fields("status").Value
                rs1.Update()
                rs1.Close()
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Reads the fertilizer property file from the json folder under sAppPath. It then rewrites
    ''' dmd_eigenschaften_rel with one row per third-level element of the converted JSON.
    ''' </summary>
    Private Sub getDuengerEigenschaften()
        Dim spath As String = sAppPath & "\json\data_duenge_eigenschaften_all.json"
        Dim sRet As String = ""
        Dim pname As String
        Dim sDuenge_id As String
        Dim sEigenschaft_id As String
        Dim sEinheit_id As String
        Dim dMenge As Double

        Try
            Using sr As New StreamReader(spath)
                Dim content As String
                content = sr.ReadToEnd()
                sRet = content
            End Using
        Catch ex As Exception
            ' After a failed read, only a message is shown and the method continues with sRet
            ' empty. The delete below still runs.
            MessageBox.Show("Die Datei " & spath & " konnte nicht gelesen werden", "Dekomprimierungsfehler", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Dim sretour As String = ""
        Dim doc As XmlDocument
        Dim ncontent As XmlNode, nOuterNode As XmlNode, nInnerNode As XmlNode, nLowNode As XmlNode
        Dim rs As New ADODB.Recordset
        Dim wert As String
        ' The table is addressed as database.dbo.table through sDBname, so it can live in a
        ' database other than the connection's default.
        conn.Execute("Delete from " & sDBname & ".dbo.dmd_eigenschaften_rel")
        sDuenge_id = ""
        sEigenschaft_id = ""
        sEinheit_id = ""
        dMenge = 0
        ' DeserializeXmlNode wraps the JSON in an element named root. JSON property names become
        ' element names, which the Select Case below matches.
        doc = JsonConvert.DeserializeXmlNode(sRet, "root")
        For Each ncontent In doc.ChildNodes
            pname = ncontent.Name
            If pname = "root" Then
                For Each nOuterNode In ncontent.ChildNodes
                    ' Fields are reset per inner node, and one row is written per inner node after
                    ' its fields are read.
                    For Each nInnerNode In nOuterNode.ChildNodes
                        sDuenge_id = ""
                        sEigenschaft_id = ""
                        sEinheit_id = ""
                        dMenge = 0
                        For Each nLowNode In nInnerNode.ChildNodes
                            wert = nLowNode.Name
                            Select Case wert
                                Case "duenge_id"
                                    sDuenge_id = nLowNode.InnerText
                                Case "eigenschaft_id"
                                    sEigenschaft_id = nLowNode.InnerText
                                ' "eigenschaftf_id" is accepted as a second spelling and fills the
                                ' same property id.
                                Case "eigenschaftf_id"
                                    sEigenschaft_id = nLowNode.InnerText
                                Case "menge"
                                    ' The dot is swapped for a comma before the implicit
                                    ' conversion to Double, which uses the current culture. Under
                                    ' a comma-decimal culture, "2.5" becomes "2,5" and then 2.5.
                                    dMenge = Replace(nLowNode.InnerText, ".", ",")
                                Case "einheit_id"
                                    sEinheit_id = nLowNode.InnerText
                            End Select
                        Next
                        ' The recordset is reopened for each row because Open fails while it is
                        ' still open.
                        rs.Open("select * from " & sDBname & ".dbo.dmd_eigenschaften_rel", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                        rs.AddNew()
                        rs.Fields("duenge_id").Value = sDuenge_id
                        rs.Fields("eigenschaft_id").Value = IstNull(sEigenschaft_id)
                        ' Converts back the other way: 2.5 formats as "2,5" under a comma-decimal
                        ' culture and is passed to IstNullN as "2.5".
                        rs.Fields("menge").Value = IstNullN(Replace(dMenge, ",", "."))
                        rs.Fields("einheit_id").Value = IstNull(sEinheit_id)
                        rs.Update()
                        rs.Close()
                    Next
                Next
            End If
        Next
    End Sub
#End Region


End Module
