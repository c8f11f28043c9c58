' Two import routines empty database tables and fill them again from external sources. The first
' reads a JSON file from the application folder and converts it to XML under a "root" element. It
' then writes one duenge_wartefristen row for each node found three levels below that element. The
' second loads the XML returned by getDataAwsStammdaten and stages each List/Data/Object in
' dwlnaehrstoffe. It then copies the staged rows into naehrstoffe with a combined label and, for
' three labels, a maximum quantity. Both rely on the module's shared conn; the first also uses
' sDBname.
Imports System.IO
Imports System.Xml
Imports Newtonsoft.Json

Partial Module DalnerioMod

#Region "Datenexport"

#Region "Daten für Android-App"

#Region "Wartefristen"

    ''' <summary>
    ''' The whole file is read before the database is touched, so a read failure shows the message
    ''' and returns before the delete, leaving existing rows in place.
    ''' </summary>
    Private Sub getDuengerWartefristen()
        Dim sFilename, strJSON As String
        Dim Pfad As String
        Pfad = sAppPath & "\json\data_duenge_wartefristen_all.json"
        sFilename = ""
        Try
            Using objReader As New StreamReader(Pfad)
                strJSON = objReader.ReadToEnd
                ' Despite its name, sFilename holds the JSON text, which is what
                ' DeserializeXmlNode below receives.
                sFilename = strJSON
            End Using
        Catch ex As Exception
            MessageBox.Show("Die Datei " & Pfad & " konnte nicht gelesen werden", "Dekomprimierungsfehler", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        Dim CXML As XmlDocument
        Dim rs As ADODB.Recordset
        Dim uid As Integer
        Dim duengeID, kulturID, richtlinieID, sbrEmpfohlen, wiedereintrittszeitID, karenzzeitID As String
        Dim zugelassen_ab As Date
        Dim zugelassen_bis As Date

        rs = New ADODB.Recordset()

        ' Alle alten Daten löschen
        conn.Execute("Delete from " & sDBname & ".dbo.duenge_wartefristen")

        ' uid restarts at 0 on every run; because the table has just been emptied, the keys run 1,
        ' 2, 3 in document order.
        uid = 0
        duengeID = ""
        kulturID = ""
        richtlinieID = ""
        sbrEmpfohlen = ""
        wiedereintrittszeitID = ""
        karenzzeitID = ""

        ' The wrapper element named "root" is why the loop checks N1.Name; each record is taken
        ' from a node two levels inside it, with field names read from its children's element
        ' names.
        CXML = JsonConvert.DeserializeXmlNode(sFilename, "root")

        For Each N1 As XmlNode In CXML.ChildNodes
            If N1.Name = "root" Then
                For Each n2 As XmlNode In N1.ChildNodes
                    ' The fields are reset per n3 node, so every n3 child starts with empty
                    ' values.
                    For Each n3 As XmlNode In n2.ChildNodes
                        duengeID = ""
                        kulturID = ""
                        richtlinieID = ""
                        sbrEmpfohlen = ""
                        wiedereintrittszeitID = ""
                        karenzzeitID = ""
                        ' Nothing for a Date is DateTime.MinValue, so a missing or "0000-00-00"
                        ' date is written as that value rather than left empty.
                        zugelassen_ab = Nothing
                        zugelassen_bis = Nothing
                        For Each n4 As XmlNode In n3.ChildNodes
                            Select Case n4.Name
                                Case "duenge_id"
                                    duengeID = n4.InnerText
                                Case "kultur_id"
                                    kulturID = n4.InnerText
                                Case "richtlinie_id"
                                    richtlinieID = n4.InnerText
                                Case "sbr_empfohlen"
                                    sbrEmpfohlen = n4.InnerText
                                Case "wiedereintrittszeit_id"
                                    wiedereintrittszeitID = n4.InnerText
                                Case "karenzzeit_id"
                                    karenzzeitID = n4.InnerText
                                Case "zugelassen_ab"
                                    ' "0000-00-00" cannot be converted by CDate, so it is skipped
                                    ' and the date variable keeps the empty value set above.
                                    If n4.InnerText <> "0000-00-00" Then zugelassen_ab = CDate(IstNullD(n4.InnerText))
                                Case "zugelassen_bis"
                                    If n4.InnerText <> "0000-00-00" Then zugelassen_bis = CDate(IstNullD(n4.InnerText))
                            End Select
                        Next

                        ' The recordset is opened and closed per record, and a row is added even
                        ' when no child name matched, leaving every string field empty.
                        rs.Open("select * from " & sDBname & ".dbo.duenge_wartefristen", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                        ' Incrementing before AddNew gives the first row uid 1.
                        uid = uid + 1
                        rs.AddNew()
                        rs.Fields("uid").Value = uid
                        rs.Fields("duenge_id").Value = duengeID
                        rs.Fields("kultur_id").Value = kulturID
                        rs.Fields("richtlinie_id").Value = richtlinieID
                        rs.Fields("sbr_empfohlen").Value = sbrEmpfohlen
                        rs.Fields("wiedereintrittszeit_id").Value = wiedereintrittszeitID
                        rs.Fields("karenzzeit_id").Value = karenzzeitID
                        rs.Fields("zugelassen_ab").Value = zugelassen_ab
                        rs.Fields("zugelassen_bis").Value = zugelassen_bis
                        rs.Update()
                        rs.Close()
                    Next
                Next
            End If
        Next
    End Sub

#End Region

#Region "Naehrstoffe"
    ''' <summary>
    ''' Importiert Stammdaten 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub getDuengerNaehrstoffe(username As String, pw As String, method As String, oidc As Boolean)
        Dim code As String = ""

        Dim xmlDoc As XmlDocument
        Dim rs, rs2 As ADODB.Recordset
        Dim bezeichnung As String
        Dim dueMittel_chemischesSymbol As String
        Dim encBytes() As Byte
        Dim xmlDatei As String

        bezeichnung = ""
        dueMittel_chemischesSymbol = ""
        xmlDoc = New XmlDocument()

        rs = New ADODB.Recordset()
        rs2 = New ADODB.Recordset()

        ' Request data from AWS
        xmlDatei = getDataAwsStammdaten(username, pw, method, "", oidc)

        ' LoadXml throws on an empty or malformed response, and with no Try around it this happens
        ' before either table is cleared.
        xmlDoc.LoadXml(xmlDatei)

        ' Alle alten Daten löschen
        conn.Execute("Delete from dwlnaehrstoffe")
        ' Both the staging and target tables are cleared; unlike the first routine, these names
        ' carry no sDBname prefix, so they resolve against the connection's current database.
        conn.Execute("delete from naehrstoffe")

        ' Every value element must carry a Name attribute, otherwise Attributes("Name") returns
        ' Nothing and reading .Value throws.
        For Each dueMittel_details As XmlNode In xmlDoc.SelectNodes("List/Data/Object")
            ' Resetting per object keeps a field missing from one object from inheriting the
            ' previous object's value.
            code = ""
            bezeichnung = ""
            dueMittel_chemischesSymbol = ""

            For Each dueMittel_data As XmlNode In dueMittel_details.ChildNodes

                For Each dueMittel_values As XmlNode In dueMittel_data.ChildNodes

                    Select Case dueMittel_values.Attributes("Name").Value
                        Case "Code"
                            code = dueMittel_values.InnerText
                        Case "Name_de"
                            bezeichnung = dueMittel_values.InnerText
                            ' Encoding the text to bytes with the system default code page and
                            ' decoding those bytes as UTF-8 repairs names whose UTF-8 bytes had
                            ' been read as single-byte characters.
                            encBytes = System.Text.Encoding.Default.GetBytes(bezeichnung)
                            bezeichnung = System.Text.Encoding.UTF8.GetString(encBytes)
                        Case "ChemischesSymbol"
                            dueMittel_chemischesSymbol = dueMittel_values.InnerText
                    End Select
                Next

            Next

            rs.Open("select * from dwlnaehrstoffe", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

            rs.AddNew()
            rs.Fields("code").Value = code
            ' The chemical symbol goes into Bezeichnung and the German name into zusatz; the copy
            ' step below joins them.
            rs.Fields("Bezeichnung").Value = IstNull(dueMittel_chemischesSymbol)
            rs.Fields("zusatz").Value = IstNull(bezeichnung)
            rs.Update()
            rs.Close()
        Next

        rs.Open("SELECT * FROM dwlnaehrstoffe", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Rows exist only if at least one Object was found; with an empty list nothing is copied
        ' and naehrstoffe stays empty.
        If rs.EOF = False And rs.BOF = False Then
            If rs.EOF = False And rs.BOF = False Then
                rs2.Open("Select * from naehrstoffe", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                Do
                    rs2.AddNew()
                    rs2.Fields("Code").Value = rs.Fields("code").Value

                    ' Example: symbol "K2O" with zusatz "Kaliumoxid" gives "K2O - Kaliumoxid";
                    ' with no symbol, only the zusatz is stored.
                    If IstNull(rs.Fields("Bezeichnung").Value) = "" Then
                        rs2.Fields("Bezeichnung").Value = rs.Fields("zusatz").Value
                    Else
                        rs2.Fields("Bezeichnung").Value = rs.Fields("Bezeichnung").Value & " - " & rs.Fields("zusatz").Value
                    End If

                    ' Only the exact label "N - Stickstoff gesamt" is shortened to "N" with 60.
                    ' Otherwise labels containing K2O get 185, and labels containing P2O5 get 65;
                    ' K2O is tested first, so it wins when both appear. Any other label leaves
                    ' maxmenge unset.
                    If rs2.Fields("Bezeichnung").Value = "N - Stickstoff gesamt" Then
                        rs2.Fields("Bezeichnung").Value = "N"
                        rs2.Fields("maxmenge").Value = 60
                    ElseIf rs2.Fields("Bezeichnung").Value.ToString.Contains("K2O") = True Then
                        rs2.Fields("maxmenge").Value = 185
                    ElseIf rs2.Fields("Bezeichnung").Value.ToString.Contains("P2O5") = True Then
                        rs2.Fields("maxmenge").Value = 65
                    End If

                    rs2.Update()

                    ' Do...Loop Until runs the body before its test, which the EOF check above
                    ' allows.
                    rs.MoveNext()
                Loop Until rs.EOF = True
                rs2.Close()
            End If
        End If
        rs.Close()
    End Sub

#End Region

#End Region

#End Region

End Module
