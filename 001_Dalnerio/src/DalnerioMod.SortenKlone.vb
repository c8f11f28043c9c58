Imports ADODB
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports System
Imports System.Text
Imports Microsoft.VisualBasic.FileIO
Imports C1.C1Zip
Imports System.Xml
Imports System.Net
Imports Newtonsoft
Imports C1.Win.C1Schedule
Imports Microsoft.Win32
Imports System.Web
Imports System.Reflection
Imports System.Management
Imports Newtonsoft.Json
Imports System.Data.SqlClient

Partial Module DalnerioMod
    ''' <summary>
    ''' Datensicherung and DatenUploadKontrolle check this collection's Count and refuse to run
    ''' while it holds any entry, unless they are called with str = "Kataster".
    ''' </summary>
    Public fForms As New Collection
    ' Dient der Unterscheidung ob Zugriff auf MSAccess oder  Dalnerio erfolgen soll: 0=Mdb,1=Dalnerio,-1=Backup
    ' Variablen, die bestimmen ob multidatabase verwendet wird
    Public bMultidb As Boolean
    ' Verzeichnis, in welchem das Programm eingetragen ist (wich für icon kopie)
    Public sAppPath As String


#Region "Kataster"

    ''' <summary>
    ''' füllt dwlklone mit von vog verfügbaren klonen
    ''' </summary>
    ''' <param name="username"></param>
    ''' <param name="password"></param>
    ''' <param name="typ"></param>
    ''' <param name="port"></param>
    ''' <remarks></remarks>
    Private Sub get_dwlKlone_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        Dim objCredentials As CredentialCache = New CredentialCache
        Dim webClient As WebClient
        Dim responseObj As HttpWebResponse = Nothing
        Dim doc As XmlDocument
        Dim xmNode As XmlNode
        Dim strcode, strbez As String
        Dim localRecordset As Recordset
        Dim xmlAuth As XmlNode
        Dim sJsonString As String
        Dim sWebaddress As String
        Dim Vogkatastersorte As String
        ' Used with Split and RemoveEmptyEntries, so "A~B" gives {"A","B"} but "~B" gives only
        ' {"B"}. In the second case fields has one entry and sortecode is not set.
        Dim vorgabe() As String = {"~"}

        strcode = ""
        strbez = ""
        sWebaddress = ""
        Vogkatastersorte = ""

        Dim fields() As String = Nothing

        localRecordset = New Recordset

        Dim sparams As String

        webClient = New WebClient()

        ' Headers
        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        sWebaddress = HttpUtility.UrlEncode(typ)

        ' The year is taken from the global nWirtschaftsJahr, not from a parameter, so it must be
        ' set before this import runs.
        sparams = "username=" & username & "&password=" & password & "&url=" & sWebaddress & "&year=" & nWirtschaftsJahr
        webClient.Headers.Add("x-functions-key", sAzureHostKeyAll)
        webClient.Headers.Add("userid", username)
        ' The oidc header is only added when the flag is True; otherwise it is left out entirely
        ' rather than sent as "0".
        If oidc Then
            webClient.Headers.Add("oidc", "1")
        End If

        Dim strUrl As String
        ' The parameters are appended to sAzureGetKatasterdatenUrl with no separator, so that URL
        ' must already end where the query string begins.
        strUrl = sAzureGetKatasterdatenUrl + sparams
        ' DownloadString throws on an HTTP or network error. Nothing here catches it, so the
        ' import stops before any row is written. This method deletes nothing from dwlklone; it
        ' only appends rows.
        sJsonString = webClient.DownloadString(strUrl)

        ' make a xml doc
        doc = New XmlDocument
        ' Despite the variable name, the response is parsed as XML, and LoadXml throws if it is
        ' anything else.
        doc.LoadXml(sJsonString)

        ' Each Object holds group nodes whose children carry a Name attribute. A child without
        ' that attribute makes Attributes("Name") return Nothing, and .Value then throws.
        For Each xmlAuth In doc.SelectNodes("List/Data/Object")
            ' These values are reset for each Object so that a missing element leaves an empty
            ' value instead of the previous object's value.
            strcode = ""
            strbez = ""
            Vogkatastersorte = ""
            fields = Nothing
            For Each xmNode In xmlAuth.ChildNodes
                For Each xNode2 As XmlNode In xmNode.ChildNodes
                    Select Case xNode2.Attributes("Name").Value
                        Case "Code"
                            strcode = xNode2.InnerText
                        Case "Name"
                            strbez = xNode2.InnerText
                            ' The name's bytes in the system code page are reinterpreted as UTF-8.
                            ' Text whose UTF-8 bytes were read as code-page characters gets its
                            ' original characters back, and pure ASCII passes through unchanged.
                            Dim bytes As Byte() = Encoding.Default.GetBytes(strbez)
                            strbez = Encoding.UTF8.GetString(bytes)
                        Case "ID"
                            Vogkatastersorte = xNode2.InnerText
                        Case "Katastersorte"
                            ' Only the part after the first "~" is stored later, as fields(1).
                            fields = xNode2.InnerText.Split(vorgabe, StringSplitOptions.RemoveEmptyEntries)
                    End Select
                Next xNode2
            Next xmNode

            ' The recordset is opened and closed once per Object, so each pass writes exactly one
            ' row. An Object without a Code element is written with Code "".
            localRecordset.Open("SELECT * FROM dwlklone", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            localRecordset.AddNew()
            localRecordset.Fields("Code").Value = strcode
            localRecordset.Fields("Bezeichnung").Value = strbez
            ' The service supplies a single name, so it fills both Bezeichnung and
            ' Kurzbezeichnung.
            localRecordset.Fields("Kurzbezeichnung").Value = strbez
            ' fields stays Nothing when the Object has no Katastersorte element. In that case, and
            ' when the split gives fewer than two parts, sortecode keeps the column's default.
            If fields IsNot Nothing AndAlso fields.Length > 1 Then
                localRecordset.Fields("sortecode").Value = fields(1)
            End If
            localRecordset.Update()
            localRecordset.Close()

        Next xmlAuth

    End Sub

    ''' <summary>
    ''' importiert vog-verfügbare sorten in dwlsorten
    ''' </summary>
    ''' <param name="username"></param>
    ''' <param name="password"></param>
    ''' <param name="typ"></param>
    ''' <param name="port"></param>
    ''' <remarks></remarks>
    Private Sub get_dwlSorte_vog(ByVal username As String, ByVal password As String, ByVal typ As String, ByVal port As String, ByVal oidc As Boolean)
        Dim objCredentials As CredentialCache = New CredentialCache
        Dim webClient As WebClient
        Dim responseObj As HttpWebResponse = Nothing
        Dim doc As XmlDocument
        Dim xmNode As XmlNode
        Dim strcode, strbez As String
        Dim localRecordset As Recordset
        Dim xmlAuth As XmlNode
        Dim sJsonString As String
        Dim sWebaddress As String
        Dim vorgabe() As String = {"~"}
        Dim fields() As String = Nothing
        Dim sFruchtcode As String

        strcode = ""
        strbez = ""
        sWebaddress = ""
        sFruchtcode = ""

        localRecordset = New Recordset
        Dim sparams As String

        webClient = New WebClient()

        ' Headers
        username = HttpUtility.UrlEncode(username)
        password = HttpUtility.UrlEncode(password)
        sWebaddress = HttpUtility.UrlEncode(typ)

        ' The request is built exactly as in get_dwlKlone_vog against the same URL, so typ alone
        ' decides which list the service returns.
        sparams = "username=" & username & "&password=" & password & "&url=" & sWebaddress & "&year=" & nWirtschaftsJahr
        webClient.Headers.Add("x-functions-key", sAzureHostKeyAll)
        webClient.Headers.Add("userid", username)
        If oidc Then
            webClient.Headers.Add("oidc", "1")
        End If
        Dim strUrl As String
        strUrl = sAzureGetKatasterdatenUrl + sparams
        sJsonString = webClient.DownloadString(strUrl)

        ' make a xml doc
        doc = New XmlDocument
        doc.LoadXml(sJsonString)

        For Each xmlAuth In doc.SelectNodes("List/Data/Object")
            strcode = ""
            strbez = ""
            sFruchtcode = ""
            fields = Nothing
            For Each xmNode In xmlAuth.ChildNodes
                For Each xNode2 As XmlNode In xmNode.ChildNodes
                    Select Case xNode2.Attributes("Name").Value
                        Case "ID"
                            sFruchtcode = xNode2.InnerText
                        Case "Name"
                            strbez = xNode2.InnerText
                            Dim bytes As Byte() = Encoding.Default.GetBytes(strbez)
                            strbez = Encoding.UTF8.GetString(bytes)
                        Case "Code"
                            strcode = xNode2.InnerText
                        Case "KatasterKultur"
                            ' KatasterKultur is split at "~" like Katastersorte, and its second
                            ' part becomes fruchtcode, for example "A~B" gives "B".
                            fields = xNode2.InnerText.Split(vorgabe, StringSplitOptions.RemoveEmptyEntries)
                    End Select
                Next xNode2
            Next xmNode

            localRecordset.Open("SELECT * FROM dwlsorte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            localRecordset.AddNew()
            localRecordset.Fields("Code").Value = strcode
            localRecordset.Fields("Bezeichnung").Value = strbez
            localRecordset.Fields("Kurzbezeichnung").Value = strbez
            If fields IsNot Nothing AndAlso fields.Length > 1 Then
                localRecordset.Fields("fruchtcode").Value = fields(1)
            End If
            ' Every row from this import is marked with the fixed association "VOG", unlike
            ' get_dwlSorte, which takes the value from its caller.
            localRecordset.Fields("Verband").Value = "VOG"

            localRecordset.Update()
            localRecordset.Close()

        Next xmlAuth

    End Sub

    ''' <summary>
    ''' importiert verfügbare Sorten in dwlsorte
    ''' </summary>
    ''' <param name="node"></param>
    ''' <param name="verband"></param>
    ''' <remarks></remarks>
    Private Sub get_dwlSorte(ByVal node As XmlNode, ByVal verband As String)
        Dim strcode As String = ""
        Dim strbez As String = ""
        Dim strfruchtcode As String = ""
        Dim strKurzbez As String = ""
        Dim localRecordset As Recordset
        localRecordset = New Recordset

        ' The loop reuses the parameter node as its variable. For Each evaluates node.ChildNodes
        ' once, before the first pass, so the loop still walks the children of the node that was
        ' passed in.
        For Each node In node.ChildNodes
            ' Only children named "Sorte" become rows. Any other element name is passed over
            ' without a write.
            Select Case node.Name
                Case "Sorte"
                    ' The values are cleared for each Sorte so that a missing child element does
                    ' not inherit the previous Sorte's value.
                    strcode = ""
                    strbez = ""
                    strKurzbez = ""
                    strfruchtcode = ""
                    For Each xNode2 As XmlNode In node.ChildNodes
                        Select Case xNode2.Name
                            Case "Code"
                                strcode = xNode2.InnerText
                            Case "Bezeichnung"
                                strbez = xNode2.InnerText
                            Case "Kurzbezeichnung"
                                strKurzbez = xNode2.InnerText
                            Case "FruchtCode"
                                strfruchtcode = xNode2.InnerText
                        End Select
                    Next xNode2

                    localRecordset.Open("SELECT * FROM dwlsorte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    localRecordset.AddNew()
                    localRecordset.Fields("Code").Value = strcode

                    ' Only the two name fields go through ZeichensatzAnpassen; Code and fruchtcode
                    ' are stored exactly as read.
                    strbez = ZeichensatzAnpassen(strbez)
                    strKurzbez = ZeichensatzAnpassen(strKurzbez)

                    localRecordset.Fields("Bezeichnung").Value = strbez
                    localRecordset.Fields("Kurzbezeichnung").Value = strKurzbez
                    localRecordset.Fields("fruchtcode").Value = strfruchtcode
                    ' The caller's verband is stored on every row written by this call.
                    localRecordset.Fields("Verband").Value = verband

                    localRecordset.Update()
                    localRecordset.Close()

            End Select
        Next node
    End Sub

    ''' <summary>
    ''' Importiert verfügbare Klone in dwlklone
    ''' </summary>
    ''' <param name="node"></param>
    ''' <remarks></remarks>
    Private Sub get_dwlKlone(ByVal node As XmlNode)
        Dim strcode As String = ""
        Dim strbez As String = ""
        Dim strkurzbez As String = ""
        Dim strsortecode As String = ""
        Dim localRecordset As Recordset
        localRecordset = New Recordset

        ' As in get_dwlSorte, the parameter is reused as the loop variable over the children of
        ' the node that was passed in.
        For Each node In node.ChildNodes
            Select Case node.Name
                ' Only "Klon" children are written. Unlike get_dwlSorte, no character-set
                ' conversion is applied and no Verband is stored.
                Case "Klon"
                    strcode = ""
                    strbez = ""
                    strkurzbez = ""
                    strsortecode = ""
                    For Each xNode2 As XmlNode In node.ChildNodes
                        Select Case xNode2.Name
                            Case "Code"
                                strcode = xNode2.InnerText
                            Case "Bezeichnung"
                                strbez = xNode2.InnerText
                            Case "Kurzbezeichnung"
                                strkurzbez = xNode2.InnerText
                            Case "SorteCode"
                                strsortecode = xNode2.InnerText
                        End Select
                    Next xNode2

                    ' One open, AddNew, Update and Close cycle per Klon element; rows are appended
                    ' and never deleted here.
                    localRecordset.Open("SELECT * FROM dwlklone", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    localRecordset.AddNew()
                    localRecordset.Fields("Code").Value = strcode
                    localRecordset.Fields("Bezeichnung").Value = strbez
                    localRecordset.Fields("Kurzbezeichnung").Value = strkurzbez
                    localRecordset.Fields("sortecode").Value = strsortecode

                    localRecordset.Update()
                    localRecordset.Close()
            End Select
        Next node
    End Sub
#End Region

    Public Function Interneton() As Boolean
        ' Any exception from Ping, such as a host name that cannot be resolved, jumps to
        ' NoConnection and returns False.
        On Error GoTo NoConnection
        ' When Ping returns False, the function keeps its default value, False. The check uses
        ' ICMP, so a network that blocks ping also reports no connection.
        If My.Computer.Network.Ping("www.connectivity.example") Then
            Interneton = True
        End If

        Exit Function

NoConnection:
        Interneton = False
    End Function

    Public Sub Datensicherung(ByVal str As String)
        ' Zugriff is the value later compared against betriebe.standard: -1 when sAccess is 1, and
        ' 1 for every other value.
        Dim Zugriff As Integer = 1
        If sAccess = 1 Then
            ' Soll Dalnerio angesprochen werden ist standard = -1 abzufragen
            Zugriff = -1
        Else
            Zugriff = 1
        End If
        ' With sAccess 0 the routine stops before the connection is touched.
        If sAccess = 0 Then
            MsgBox("Eine Datensicherung ist in diesem Modus nicht möglich !", vbInformation, "Datensicherung")
            Exit Sub
        Else
            ' The open-window check is skipped only when the caller passes "Kataster".
            If str <> "Kataster" Then
                If fForms.Count > 0 Then
                    MsgBox("Bitte schliessen Sie alle Fenster bevor Sie die Datensicherung machen !", MsgBoxStyle.Exclamation, "Datensicherung")
                    Exit Sub
                End If
            End If

            ' Answering No leaves the connection and all files as they were.
            If MsgBox("Wollen Sie eine Onlinesicherung durchführen ?", vbQuestion + vbYesNo, "Onlinesicherung") = vbYes Then
                Dim sCode As String = ""
                Dim localRecordset As Recordset

                localRecordset = New Recordset

                ' conn is closed before Komprimierung or MultiKomprimierung runs and is reopened
                ' through Connection_Open("Backup") only afterwards, so the betriebe query below
                ' runs on the reopened connection.
                conn.Close()

                If bMultidb Then
                    MultiKomprimierung()
                Else
                    Komprimierung()
                End If
                Call Connection_Open("Backup")

                ' Only the first row with the matching standard value is used to name the file.
                localRecordset.Open("select * from betriebe where standard = " & Zugriff, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If Not localRecordset.EOF And Not localRecordset.BOF Then
                    ' Firma "AB " and mitgliednr " 42" give "AB-42". When a row is found, sCode
                    ' contains at least "-", so the empty check below only catches a missing
                    ' standard farm.
                    sCode = Trim(localRecordset.Fields("firma").Value) & "-" & Trim(localRecordset.Fields("mitgliednr").Value)

                End If

                localRecordset.Close()
                ' Exiting here leaves the compressed Dalnerio.zip in sAppPath under its old name
                ' and the connection open.
                If sCode = "" Then
                    MsgBox("Bitte geben Sie einen Standardbetrieb unter Stammdaten/Betriebe an", MsgBoxStyle.Exclamation, "Standardbetriebsangabe fehlt")
                    Exit Sub
                End If

                ' Date parts are not zero-padded, so day 5 of month 3 gives "_5_3_" followed by
                ' the year. Two backups on the same day get the same name.
                sCode = "Dalnerio_" & sCode & "_" & DateAndTime.Now.Day & "_" & DateAndTime.Now.Month & "_" & DateAndTime.Now.Year & ".zip"

                ' An earlier file with the same name is deleted first, because RenameFile throws
                ' when the target already exists.
                If My.Computer.FileSystem.FileExists(sAppPath & "\" & sCode) Then
                    My.Computer.FileSystem.DeleteFile(sAppPath & "\" & sCode)
                End If

                ' RenameFile takes only the new file name, not a path, and needs Dalnerio.zip to
                ' exist in sAppPath. Errors up to this point are not routed to errorsicherung.
                My.Computer.FileSystem.RenameFile(sAppPath & "\Dalnerio.zip", sCode)

                On Error GoTo errorsicherung
                If Not Interneton() Then
                    MsgBox("Bitte kontrollieren Sie Ihre Internetverbindung !", MsgBoxStyle.Critical, "Internetverbindung")
                    Exit Sub
                Else
                    ' The zip is uploaded under its new name. True shows a progress dialog, 500 is
                    ' the connection timeout in milliseconds, and DoNothing means a user cancel
                    ' raises no error, so the success message follows.
                    My.Computer.Network.UploadFile(sAppPath & "\" & sCode, "ftp://ftp.files.example/download/Dalnerio/Upload/" & sCode, "ftpuser", "<FTP_PASSWORD>", True, 500, UICancelOption.DoNothing)
                End If

                MsgBox("Onlinesicherung erfolgreich abgeschlossen !", vbInformation, "Onlinesicherung")

                ' Exit Sub keeps the success path from falling through into the errorsicherung
                ' label.
                Exit Sub
errorsicherung:
                MsgBox("Onlinesicherung nicht erfolgreich abgeschlossen !", MsgBoxStyle.Critical, "Onlinesicherung")
            Else
                Exit Sub
            End If
        End If
    End Sub

    ' Austauschprozess über Kontrolle mit dieser sub
    Public Sub DatenUploadKontrolle(ByVal str As String)
        Dim Zugriff As Integer = 1
        If sAccess = 1 Then
            ' Soll Dalnerio angesprochen werden ist standard = -1 abzufragen
            Zugriff = -1
        Else
            Zugriff = 1
        End If
        If sAccess = 0 Then
            MsgBox("Ein Datenbank Upload ist in diesem Modus nicht möglich !", vbInformation, "Datensicherung")
            Exit Sub
        Else
            If str <> "Kataster" Then
                If fForms.Count > 0 Then
                    MsgBox("Bitte schliessen Sie alle Fenster bevor Sie die Datensicherung machen !", MsgBoxStyle.Exclamation, "Datensicherung")
                    Exit Sub
                End If
            End If

            If MsgBox("Wollen Sie einen Datenbank Upload durchführen ?", vbQuestion + vbYesNo, "Upload Datenbank") = vbYes Then
                Dim sCode As String = ""
                Dim localRecordset As Recordset

                localRecordset = New Recordset

                localRecordset.Open("select * from betriebe where standard = " & Zugriff, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If Not localRecordset.EOF And Not localRecordset.BOF Then
                    sCode = Trim(localRecordset.Fields("firma").Value) & "-" & Trim(localRecordset.Fields("mitgliednr").Value)

                End If

                localRecordset.Close()
                If sCode = "" Then
                    MsgBox("Bitte geben Sie einen Standardbetrieb unter Stammdaten/Betriebe an", MsgBoxStyle.Exclamation, "Standardbetriebsangabe fehlt")
                    Exit Sub
                End If

                ' The trailing "_" & str separates this upload from a plain Datensicherung. With
                ' str "X", "AB-42" becomes "Dalnerio_AB-42_5_3_<year>_X.zip".
                sCode = "Dalnerio_" & sCode & "_" & DateAndTime.Now.Day & "_" & DateAndTime.Now.Month & "_" & DateAndTime.Now.Year & "_" & str & ".zip"

                ' setze um zu vermerken, dass es eine Kontrolle ist
                localRecordset.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If Not localRecordset.EOF And Not localRecordset.BOF Then
                    ' The name is written while conn is still open, before it is closed for
                    ' compression. DatenDownloadKontrolle reads this column to know which file to
                    ' fetch, and only the first settings row is changed.
                    localRecordset.Fields("DatenbankUploadKontrolle").Value = sCode
                    localRecordset.Update()
                End If

                localRecordset.Close()

                ' The compression and rename sequence is the same as in Datensicherung, but here
                ' it runs after the settings write.
                conn.Close()
                If bMultidb Then
                    MultiKomprimierung()
                Else
                    Komprimierung()
                End If
                Call Connection_Open("Backup")


                If My.Computer.FileSystem.FileExists(sAppPath & "\" & sCode) Then
                    My.Computer.FileSystem.DeleteFile(sAppPath & "\" & sCode)
                End If

                My.Computer.FileSystem.RenameFile(sAppPath & "\Dalnerio.zip", sCode)

                On Error GoTo errorsicherung
                If Not Interneton() Then
                    MsgBox("Bitte kontrollieren Sie Ihre Internetverbindung !", MsgBoxStyle.Critical, "Internetverbindung")
                    Exit Sub
                Else
                    My.Computer.Network.UploadFile(sAppPath & "\" & sCode, "ftp://ftp.files.example/download/Dalnerio/Austausch/upload/" & sCode, "ftpuser", "<FTP_PASSWORD>", True, 500, UICancelOption.DoNothing)

                End If

                MsgBox("Upload Datenbank für Kontrolle erfolgreich abgeschlossen !", vbInformation, "Onlinesicherung")

                Exit Sub
errorsicherung:
                MsgBox("Onlinesicherung nicht erfolgreich abgeschlossen !", MsgBoxStyle.Critical, "Onlinesicherung")
            Else
                ' The No branch also calls Connection_Open("Backup"), although the connection was
                ' not closed on this path.
                Call Connection_Open("Backup")
                Exit Sub
            End If
        End If
    End Sub

    Public Sub DatenDownloadKontrolle()
        Dim Zugriff As Integer = 1

        If sAccess = 1 Then
            ' Soll Dalnerio angesprochen werden ist standard = -1 abzufragen
            Zugriff = -1
        Else
            Zugriff = 1
        End If
        If sAccess = 0 Then
            MsgBox("Ein Datenbank Download ist in diesem Modus nicht möglich !", vbInformation, "Download Datenbank")
            Exit Sub
        Else

            If MsgBox("Wollen Sie die Datenbank wiederherstellen ?", vbQuestion + vbYesNo, "Datenbank wiederherstellen") = vbYes Then

                Dim localRecordset As Recordset
                Dim strdat As String = ""

                localRecordset = New Recordset

                ' The handler is set before the settings are read, so any failure from here on
                ' shows the failure message and reopens the connection.
                On Error GoTo errorsicherung

                localRecordset.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

                If Not localRecordset.EOF And Not localRecordset.BOF Then
                    ' strdat is the file name that DatenUploadKontrolle stored, and it drives both
                    ' the remote path and the local download path.
                    strdat = localRecordset.Fields("DatenbankUploadKontrolle").Value
                    localRecordset.Update()
                End If

                localRecordset.Close()

                ' The connection is closed here because Dalnerio.mdb is renamed further down.
                conn.Close()

                ' This delete looks in sAppPath itself, while the download below writes into its
                ' download subfolder.
                If My.Computer.FileSystem.FileExists(sAppPath & "\" & strdat) Then
                    My.Computer.FileSystem.DeleteFile(sAppPath & "\" & strdat)
                End If


                ' Without a connection, the routine reopens conn and exits before Dalnerio.mdb is
                ' renamed, so the database file stays in place.
                If Not Interneton() Then
                    MsgBox("Bitte kontrollieren Sie Ihre Internetverbindung !", MsgBoxStyle.Critical, "Internetverbindung")
                    Call Connection_Open("Backup")
                    Exit Sub
                Else
                    ' The True after the timeout allows an existing file in the download folder to
                    ' be overwritten, and DoNothing again turns a user cancel into no error.
                    My.Computer.Network.DownloadFile("ftp://ftp.files.example/download/Dalnerio/Austausch/download/" & strdat, sAppPath & "\download\" & strdat, "ftpuser", "<FTP_PASSWORD>", True, 500, True, UICancelOption.DoNothing)
                End If

                ' Only one previous database is kept: an existing Dalnerio_old.mdb is deleted so
                ' that the rename below does not fail.
                If My.Computer.FileSystem.FileExists(sAppPath & "\Dalnerio_old.mdb") Then
                    My.Computer.FileSystem.DeleteFile(sAppPath & "\Dalnerio_old.mdb")
                End If

                My.Computer.FileSystem.RenameFile(sAppPath & "\Dalnerio.mdb", "Dalnerio_old.mdb")

                ' The choice between DEKomprimierungKontrolle_Multi and DEKomprimierungKontrolle
                ' follows bMultidb, matching the compression choice in the upload routines. Both
                ' receive the downloaded file's name.
                If bMultidb Then
                    DEKomprimierungKontrolle_Multi(strdat)
                Else
                    DEKomprimierungKontrolle(strdat)
                End If

                ' The success path and both failure paths all end by reopening the connection
                ' through Connection_Open("Backup").
                Call Connection_Open("Backup")

                MsgBox("Download Datenbank für Kontrolle erfolgreich abgeschlossen !", vbInformation, "Onlinesicherung")

                Exit Sub
errorsicherung:
                MsgBox("Download Datenbank nicht erfolgreich abgeschlossen !", MsgBoxStyle.Critical, "Onlinesicherung")
                Call Connection_Open("Backup")
            Else
                Call Connection_Open("Backup")
                Exit Sub
            End If
        End If
    End Sub

End Module
