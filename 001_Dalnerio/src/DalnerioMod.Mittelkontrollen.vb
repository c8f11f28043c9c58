Option Strict Off
Imports ADODB
Imports Newtonsoft.Json
Imports System.Net
Imports System.IO.Compression

Imports C1.Win.C1FlexGrid.Util
Imports C1.Win.C1FlexGrid
Imports System.Xml

Partial Module DalnerioMod
    Public SQLConn As String
    Public Reconn As New ADODB.Connection
    ''' <summary>
    ''' Folder containing daten.ini, which Updatekontrolle_XML reads for the activation key and user
    ''' name; the trailing backslash is needed because file names are appended directly.
    ''' </summary>
    Public sLocalPath As String = "c:\Dalnerio\"
    ''' <summary>
    ''' Address of the version document downloaded by Updatekontrolle_XML, read once from
    ''' application settings when the module is initialised.
    ''' </summary>
    Public sAzureVersionUrl = My.Settings.sAzureVersionUrl
#Region "Mittelkontrolle"
    'Schlage auf Zulässigkeit überprüfen
    Function Mittelkontrolle(mcode As String, wcode As String, sWiese As String, bkontrolle As Boolean) As String
        Dim rMittel As New ADODB.Recordset
        Dim sSql As String = ""
        Dim sMsg As String = ""
        ' Counting BuchungMittel.Code per section and product gives the number of applications,
        ' e.g. four bookings of one product on one section give Einsatz = 4.
        sSql = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, BuchungMittel.Mittelcode, Mittel.Bezeichnung, COUNT(BuchungMittel.Code) AS Einsatz,"
        sSql &= " Mittel.maxbehandlung"
        sSql &= " FROM ((BuchungWiesenabschnitte INNER JOIN"
        sSql &= " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND"
        sSql &= " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSql &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code)"
        ' Only bookings from the business year held in nWirtschaftsJahr are counted, so the limit
        ' applies per year.
        sSql &= " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & ")"
        sSql &= " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.maxbehandlung"
        ' The filter sits in HAVING, after grouping, so the count is per section and product;
        ' single quotes are doubled so codes containing an apostrophe stay valid SQL literals.
        sSql &= " HAVING (BuchungMittel.Mittelcode = '" & Replace(mcode, "'", "''") & "') AND (BuchungWiesenabschnitte.WiesenabschnittCode = '" & Replace(wcode, "'", "''") & "')"
        sSql &= " ORDER BY BuchungWiesenabschnitte.WiesenabschnittCode, Mittel.Bezeichnung"

        Call rMittel.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' No row means the product was never booked on that section this year, and the empty
        ' message is returned.
        If Not rMittel.EOF And Not rMittel.BOF Then
            ' Maxbehandlung is passed through IstNull99 before the comparison; with Einsatz 4 and
            ' a limit of 3 the warning is built, while with Einsatz 3 it is not, because the test
            ' is strictly greater.
            If rMittel.Fields("Einsatz").Value > IstNull99(rMittel.Fields("Maxbehandlung").Value) Then
                sMsg = "Überschreitung Mitteleinsatzhäufigkeit (" & rMittel.Fields("bezeichnung").Value & ") bei " & sWiese & " - Einsätze: " & rMittel.Fields("Einsatz").Value & " - max. zulässige Einsätze: " & rMittel.Fields("Maxbehandlung").Value & vbNewLine
            End If
        End If
        rMittel.Close()
        Mittelkontrolle = sMsg
    End Function


    'Funktion prüft bei Buchungen im angegebenen Zeitraum, ob die Zulassungsnummer der Mittel vorhanden ist
    'Wenn nicht muss Zulassungsnummer vom Benutzer ausgefüllt werden
    Function MittelKontrolleVCode(dtstart As Date, dtend As Date) As Boolean
        Dim sSql As String = ""
        Dim rMittel As New ADODB.Recordset
        MittelKontrolleVCode = False
        sSql = "SELECT Mittel.Bezeichnung, Mittel.Mittelart, Mittel.Einheitnr, Mittel.Handelsregisternr"
        sSql &= " FROM ((BuchungMittel INNER JOIN"
        sSql &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code)"
        sSql &= " INNER JOIN Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
        ' The date syntax depends on the database: with sAccess = 1 the dates are embedded as text
        ' and parsed by datevalue, otherwise the text from IstFormatDate is parsed by SQL Server
        ' CONVERT with style 104 (dd.mm.yyyy).
        If sAccess = 1 Then
            sSql &= " WHERE(BuchungMittel.Wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dtstart & "') AND datevalue('" & dtend & "')) AND"
        Else
            sSql &= " WHERE(BuchungMittel.Wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtstart) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtend) & "', 104)) AND"
        End If
        ' Only bookings whose BuchungsartCode is one of these four values are checked.
        sSql &= " (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode = '7')"
        sSql &= " GROUP BY Mittel.Bezeichnung, Mittel.Mittelart, Mittel.Einheitnr, Mittel.Handelsregisternr"
        sSql &= " HAVING (Mittel.Handelsregisternr = '0' OR Mittel.Handelsregisternr IS NULL OR"
        sSql &= " Mittel.Handelsregisternr = '')"

        Call rMittel.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Only the first matching product's name appears in the message, even when several are
        ' missing a number; the result is still True.
        If Not rMittel.EOF And Not rMittel.BOF Then
            MsgBox("Bitte kontrollieren Sie folgende Mittel auf die Richtigkeit der Zulassungsnr. :" & rMittel.Fields("Bezeichnung").Value, MsgBoxStyle.Information, "Mittelkontrolle")
            MittelKontrolleVCode = True
            rMittel.Close()
        Else
            rMittel.Close()
        End If
    End Function

#End Region
    ' True when every data row of the grid is selected.
    Public Function AlleZeilenAusgewaehlt(grd As C1FlexGrid) As Boolean
        For i As Integer = 1 To grd.Rows.Count - 1
            If Not grd.Rows(i).Selected Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Colours one cell by registering a style under the name sStyle, setting its background, and
    ''' assigning the named style to the single-cell range at Row, Col.
    ''' </summary>
    Public Sub SetCellColor(grd As C1FlexGrid, Row As Integer, Col As Integer, Clr As System.Drawing.Color, sStyle As String)

        Dim cs As CellStyle
        cs = grd.Styles.Add(sStyle)
        cs.BackColor = Clr
        Dim cr As CellRange
        cr = grd.GetCellRange(Row, Col, Row, Col)
        cr.Style = grd.Styles(sStyle)
    End Sub
    ''' <summary>
    ''' Maps Environment.OSVersion to a display name: the outer Select uses the PlatformID value (0
    ''' Win32S, 1 Win32Windows, 2 Win32NT, 3 WinCE) and the inner ones use the version numbers.
    ''' </summary>
    Public Function GetOSVersion() As String
        ' the easy way

        Dim Win32Platform As Integer = Environment.OSVersion.Platform

        Select Case Win32Platform
            Case 0
                Return "Win 3.1"
            Case 1
                Dim iMinor As Int32 = Environment.OSVersion.Version.Minor
                If iMinor = 0 Then
                    Return "Win95"
                ElseIf iMinor = 10 Then
                    Return "Win98"
                ElseIf iMinor = 90 Then
                    Return "WinME"
                Else
                    Return "Unknown"
                End If
            Case 2
                ' Subtracting 3 shifts the NT major version onto the cases, e.g. major 6 becomes 3
                ' and is then split by minor version, and major 10 becomes 7.
                Dim iMajor As Int32 = Environment.OSVersion.Version.Major - 3
                Select Case iMajor
                    Case 0
                        Return "NT 3.51"
                    Case 1
                        Return "NT 4.0"
                    Case 2
                        Dim iMinor As Int32 = Environment.OSVersion.Version.Minor
                        Select Case iMinor
                            Case 0
                                Return "Win2000"
                            Case 1
                                Return "WinXP"
                            Case 2
                                Return "Win2003"
                            Case Else
                                Return "Unknown"
                        End Select
                    Case 3
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                Return "Vista/Win2008Server"
                            Case 1
                                Return "Win7"
                            Case 2
                                Return "Win8"
                            Case 3
                                Return "Win8.1"
                            Case Else
                                Return "Unknown"
                        End Select
                    Case 7
                        Return "Win10"
                    Case Else
                        Return "Unknown"
                End Select
            Case 3
                Return "Win CE"
            Case Else
                Return "NO OS DETECTED"
        End Select

    End Function

    ''' <summary>
    ''' Checks the published program version and, when it is newer, downloads and starts Update.exe
    ''' and ends this process. Without an internet connection it only shows a message.
    ''' </summary>
    Public Sub Updatekontrolle_XML()
        Dim sCode As String = ""
        Dim ini As IniFile = New IniFile
        Dim wr As HttpWebResponse = Nothing
        Dim respHtml As String
        Dim sPath As String
        Dim sDDate As String = ""
        Dim sBez As String = ""

        Dim sActk As String = ""
        Dim sUsername As String = ""
        Dim rBetrieb As New ADODB.Recordset
        Dim sBfirma As String = ""
        Dim sBname As String = ""
        Dim sBVorname As String = ""
        Dim sBstrasse As String = ""
        Dim sBplz As String = ""
        Dim sAdresse As String = ""
        Dim sZeit As String = Now.TimeOfDay.ToString
        Dim sPassword As String = "12345678"
        Dim sAktdatum As String = Now.Year & "/" & Now.Month & "/" & Now.Day
        Dim Programmversion As Int32 = 0
        Dim currentDalnerioversion As Int32 = 0
        Dim access As Integer = 1

        ' Boolean columns are compared as -1 for Access (sAccess = 1) and 1 otherwise, so the
        ' query below finds the active default company in either database.
        If sAccess = 1 Then
            access = -1
        Else
            access = 1
        End If
        ' The version number is taken from the third character of ProductVersion onward and must
        ' parse as an integer, e.g. "1.523" gives 523; it is compared with the "wert" value of the
        ' downloaded document.
        Dim nn = Mid(Application.ProductVersion, 3)
        currentDalnerioversion = CInt(nn) 'Versionsnummer ermitteln
        Call rBetrieb.Open("select * from betriebe where aktiv = " & access & " and standard = " & access, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rBetrieb.EOF And Not rBetrieb.BOF Then
            sBfirma = IstNull(rBetrieb.Fields("Firma").Value)
            sBname = IstNull(rBetrieb.Fields("nachname").Value)
            sBVorname = IstNull(rBetrieb.Fields("Vorname").Value)
            sBstrasse = IstNull(rBetrieb.Fields("Strasse").Value)
            sBplz = IstNull(rBetrieb.Fields("Plz").Value) & " " & IstNull(rBetrieb.Fields("Ort").Value)
        End If
        rBetrieb.Close()

        ini.FileName = sLocalPath & "daten.ini"

        sActk = ini.ReadString("Keys", "Activationkey:", "")
        sUsername = ini.ReadString("Keys", "Username:", "")
        'CheckOffline--------------------------------------------------------------------------------------
        If Not Interneton() Then
            MsgBox("Bitte kontrollieren Sie Ihre Internetverbindung !", MsgBoxStyle.Critical, "Internetverbindung")
            Exit Sub
        End If

        'CheckOffline End-----------------------------------------------------------------------------------
        Dim w As Net.WebClient = New Net.WebClient
        Dim sUrlname As String = ""
        respHtml = ""
        ' The key is sent in the x-functions-key header, which the service at sAzureVersionUrl
        ' expects for authorisation.
        w.Headers.Add("x-functions-key", sAzureHostKeyAll)
        sUrlname = sAzureVersionUrl
        respHtml = w.DownloadString(sUrlname)

        Dim doc As New XmlDocument
        Dim nod As XmlNode
        Dim snode As String = ""

        doc.LoadXml(respHtml)
        ' Only direct children of the root element are read: "code" supplies the version text
        ' shown to the user and "wert" the numeric version; a "wert" value that is not an integer
        ' makes CInt throw.
        For Each nod In doc.DocumentElement.ChildNodes
            snode = nod.Name
            If snode = "code" Then
                sDDate = nod.InnerText
            ElseIf snode = "wert" Then
                Programmversion = CInt(nod.InnerText)
            End If
        Next

        'Update erforderlich
        If currentDalnerioversion < Programmversion Then
            MsgBox("Verwendete Dalnerio Version " & Application.ProductVersion & vbNewLine & "Verfügbare Version " & sDDate, MsgBoxStyle.Information, "Aktuelle Version")
            ' Any earlier Update.exe is deleted first so the download below writes a fresh copy.
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "\Update.exe") Then
                My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\Update.exe")
            End If
            ' The arguments request a visible progress dialog, a 500 ms connection timeout and
            ' overwriting of the target, and a user cancel is ignored.
            My.Computer.Network.DownloadFile("http://downloads.example/download/app/Update.exe", Application.StartupPath & "\Update.exe", "<update-user>", "<update-password>", True, 500, True, FileIO.UICancelOption.DoNothing)
            ' Update.exe is started without waiting, and End then terminates this application at
            ' once.
            Shell(Application.StartupPath & "\Update.exe", AppWinStyle.NormalFocus)
            End
        Else
            MsgBox("Ihre Version von Dalnerio ist auf dem neuesten Stand !", MsgBoxStyle.Information, "Dalnerioupdate")
        End If
    End Sub

    ''' <summary>
    ''' Opens or closes the shared Reconn connection and reports the resulting state; "Open" and
    ''' "Close" are the only codes acted on, and any other value changes nothing and returns
    ''' "Close".
    ''' </summary>
    Public Function ExternVerbindung(ByVal sCode As String) As String
        Dim sStatus As String = "Close"
        If sCode = "Open" Then
            Reconn.ConnectionString = ""
            SQLConn = "data source =sqlserver.example ; User ID=sa; Password=<password> ;Initial Catalog=ServerDALNERIO;"
            SQLConn = SQLConn & " Provider=SQLOLEDB;Data Source=sqlserver.example; User ID=sa ; Password=<password> ;Initial Catalog=serverDALNERIO;"
            SQLConn = SQLConn & " Connect Timeout=10;Persist Security Info=false"
            Reconn.ConnectionString = SQLConn
            ' CursorLocation 3 is adUseClient, so recordsets opened on Reconn use client-side
            ' cursors.
            Reconn.CursorLocation = 3
            ' A failed open is caught and reported as "Close", so callers must check the returned
            ' text rather than expect an exception.
            Try
                Reconn.Open("", "", "")

                sStatus = "Open"
            Catch
                MsgBox("Hauptbenutzer falsch oder Server nicht betriebsbereit!")
                sStatus = "Close"
            End Try
        ElseIf sCode = "Close" Then
            Reconn.Close()
            sStatus = "Close"
        Else

        End If
        ExternVerbindung = sStatus
    End Function

    ''' <summary>
    ''' Returns True when no product of Mittelart '5' booked in business year jahr lacks a
    ''' registration number; otherwise it lists each such product with its type description and
    ''' returns False.
    ''' </summary>
    Public Function checkzulassungblattduenger(jahr As Integer) As Boolean
        Dim sSql As String = ""
        Dim rZulNr As ADODB.Recordset
        rZulNr = New ADODB.Recordset
        Dim sMsg As String = ""
        sSql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSql &= " FROM ((BuchungMittel INNER JOIN"
        ' The left join keeps products whose Mittelart has no MittelArt row; their type
        ' description is then NULL.
        sSql &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSql &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSql &= " WHERE (BuchungMittel.Wirtschaftsjahr = " & CStr(jahr) & ") AND (Mittel.Mittelart = '5')"
        ' Unlike MittelKontrolleVCode, a registration number of '0' counts as present here; only
        ' NULL and empty are reported.
        sSql &= " and (mittel.handelsregisternr IS NULL or mittel.handelsregisternr = '')"
        ' Grouping collapses several bookings of the same product into one line of the message.
        sSql &= " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSql &= " ORDER BY Mittel.Bezeichnung"

        Call rZulNr.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rZulNr.EOF And Not rZulNr.BOF Then
            Do Until rZulNr.EOF
                sMsg &= rZulNr.Fields("bezeichnung").Value & " - " & rZulNr.Fields("mittelart").Value & vbNewLine
                rZulNr.MoveNext()
            Loop

        End If
        rZulNr.Close()
        If sMsg = "" Then
            checkzulassungblattduenger = True
        Else
            MsgBox(sMsg, MsgBoxStyle.Critical, "Fehlende Zulassungsnr. bei Blattdüngern")
            checkzulassungblattduenger = False
        End If
    End Function
    ''' <summary>
    ''' Returns True when every product of the listed types used in year jahr by bookings of the
    ''' listed booking types has a MittelcodeVB; otherwise it lists the products without one and
    ''' returns False.
    ''' </summary>
    Public Function checkkodexmittel(jahr As Integer) As Boolean
        Dim sSql As String = ""
        Dim rZulNr As ADODB.Recordset
        rZulNr = New ADODB.Recordset
        Dim sMsg As String = ""
        sSql = "SELECT BuchungMittel.Mittelcode AS Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSql &= " FROM (((BuchungMittel INNER JOIN"
        sSql &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSql &= " Buchung ON BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungMittel.Buchungsnr = Buchung.Buchungsnr) LEFT OUTER JOIN"
        sSql &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSql &= " WHERE (BuchungMittel.Wirtschaftsjahr = " & CStr(jahr) & ") AND (Mittel.Mittelart = '1' OR"
        sSql &= " Mittel.Mittelart = '2' OR Mittel.Mittelart = '8' OR Mittel.Mittelart = '9' OR Mittel.Mittelart = '10' OR Mittel.Mittelart = '11' OR"
        ' The empty-string test catches products with a blank Mittelart, but a NULL Mittelart does
        ' not match any of these comparisons and is not checked.
        sSql &= " Mittel.Mittelart = '12' OR Mittel.Mittelart = '') AND (Mittel.MittelcodeVB IS NULL OR"
        sSql &= " Mittel.MittelcodeVB = '') AND (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6' OR"
        sSql &= " Buchung.BuchungsartCode = '7' OR Buchung.BuchungsartCode = '8')"
        sSql &= " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSql &= " ORDER BY Mittel.Bezeichnung"

        Call rZulNr.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rZulNr.EOF And Not rZulNr.BOF Then
            Do Until rZulNr.EOF
                sMsg &= rZulNr.Fields("bezeichnung").Value & " - " & rZulNr.Fields("mittelart").Value & vbNewLine
                rZulNr.MoveNext()
            Loop

        End If
        rZulNr.Close()
        If sMsg = "" Then
            checkkodexmittel = True
        Else
            MsgBox(sMsg, MsgBoxStyle.Critical, "Fehlender Kodex. bei eingesetzten Mitteln")
            checkkodexmittel = False
        End If
    End Function
    ''' <summary>
    ''' Returns True when every product used in bookings of type '5' in year jahr has a unit number;
    ''' otherwise it lists the products without one and returns False.
    ''' </summary>
    Public Function checkeinheitduenger(jahr As Integer) As Boolean
        Dim sSql As String = ""
        Dim rZulNr As ADODB.Recordset
        rZulNr = New ADODB.Recordset
        Dim sMsg As String = ""
        sSql = "SELECT BuchungMittel.Mittelcode AS Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSql &= " FROM (((BuchungMittel INNER JOIN"
        sSql &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSql &= " Buchung ON BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungMittel.Buchungsnr = Buchung.Buchungsnr) LEFT OUTER JOIN"
        sSql &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSql &= " WHERE (BuchungMittel.Wirtschaftsjahr = " & CStr(jahr) & ") AND (Mittel.Einheitnr IS NULL OR"
        sSql &= " Mittel.Einheitnr = '') AND (Buchung.BuchungsartCode = '5')"
        sSql &= " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSql &= " ORDER BY Mittel.Bezeichnung"

        Call rZulNr.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rZulNr.EOF And Not rZulNr.BOF Then
            Do Until rZulNr.EOF
                sMsg &= rZulNr.Fields("bezeichnung").Value & " - " & rZulNr.Fields("mittelart").Value & vbNewLine
                rZulNr.MoveNext()
            Loop
        End If
        rZulNr.Close()
        If sMsg = "" Then
            checkeinheitduenger = True
        Else
            MsgBox(sMsg, MsgBoxStyle.Critical, "Fehlende Einheit bei eingesetzten Düngern")
            checkeinheitduenger = False
        End If
    End Function
    ''' <summary>
    ''' For each Bewaesserungsmethode child of node, reads its Code and Text children and inserts
    ''' them as a new dwlbewaesserung row; existing rows are neither checked for duplicates nor
    ''' removed.
    ''' </summary>
    Public Sub get_dwlbewaesserungsmethode(node As XmlNode)
        ' Übernahme aller Bewaesserungsmethoden aus dem XML-Knoten in die Tabelle dwlbewaesserung.
        Dim nod As XmlNode
        Dim snode As String
        Dim sCode As String = ""
        Dim sText As String = ""
        Dim rDwl As New ADODB.Recordset
        ' The loop variable is the parameter itself; For Each evaluates node.ChildNodes once
        ' before the loop starts, so reassigning node does not change the collection being walked.
        For Each node In node.ChildNodes
            snode = node.Name

            If snode = "Bewaesserungsmethode" Then
                ' Code and text are reset for each element, so a missing Code or Text child is
                ' stored as an empty string rather than the previous element's value.
                sCode = ""
                sText = ""
                For Each nod In node.ChildNodes
                    snode = nod.Name

                    If snode = "Code" Then
                        sCode = nod.InnerText
                    ElseIf snode = "Text" Then
                        sText = nod.InnerText
                    End If
                Next
                ' The recordset is opened, appended to and closed once per element, so each
                ' element is written by its own Update call.
                Call rDwl.Open("SELECT * FROM dwlbewaesserung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                Call rDwl.AddNew()
                rDwl.Fields("BewaesserungCode").Value = sCode
                rDwl.Fields("BewaesserungArt").Value = sText
                Call rDwl.Update()
                Call rDwl.Close()
            End If

        Next
    End Sub
End Module
