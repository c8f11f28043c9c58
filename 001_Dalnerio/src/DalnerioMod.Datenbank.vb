Imports ADODB
Imports C1.C1Zip
Imports System.IO


Partial Module DalnerioMod

#Region "Variablen"

    ''' <summary>
    ''' Holds the SQL Server connection string built in Connection_Open. It is set only on the SQL
    ''' Server path and stays empty when the Jet database is used.
    ''' </summary>
    Public Mssqlconn As String
    Public sServer As String
    ''' <summary>
    ''' Read from the "RDP:" key of the Server section in daten.ini, with "0" as the default when
    ''' the key is absent.
    ''' </summary>
    Public sRDP As String

    ''' <summary>
    ''' Both are read from daten.ini in Connection_Open, and the user defaults to "sa". A non-blank
    ''' trimmed user name is what sends a non-Access setup down the SQL Server branch.
    ''' </summary>
    Public sBenutzer As String
    Public sPassword As String

    ''' <summary>
    ''' Set to True only when the activation key is DEMO. It is not reset anywhere in the code shown
    ''' here.
    ''' </summary>
    Public bDemoversion As Boolean
    ''' <summary>
    ''' Filled in Connection_Open with the message about when the demo test period ends and how many
    ''' days remain.
    ''' </summary>
    Public strAppVersion As String

    ''' <summary>
    ''' Written by WirkstoffgruppenKontrolle on each flagged row: False when a group is exceeded,
    ''' True when it is exactly reached. If no row matches, it keeps its previous value, so it
    ''' reflects the last matching row rather than all of them.
    ''' </summary>
    Public bErgebnis As Boolean
    ''' <summary>
    ''' Set only for non-Access setups, to HOMEDRIVE plus HOMEPATH plus "\dbconfig.ini". sDBname is
    ''' then read from the "Dbname:" key of that file and goes into the SQL Server Initial Catalog.
    ''' </summary>
    Public strdbconfig As String
    Public sDBname As String

#End Region

    ''' <summary>
    ''' Checks one meadow section (wcode) in the current business year for active-substance groups
    ''' used more often than their allowed count, and returns one message line per flagged group.
    ''' mcode is not read. sWiese appears only as text in the messages.
    ''' </summary>
    Public Function WirkstoffgruppenKontrolle(ByVal mcode As String, ByVal wcode As String, ByVal sWiese As String, ByVal bkontrolle As Boolean) As String

        Dim rs As New ADODB.Recordset
        Dim strSql As String
        Dim strKontrolle As String

        strSql = ""
        strKontrolle = ""

        ' Counts, per section and substance group, the substance rows reached through
        ' BookingMittel, Mittel and MittelWirkstoffe. A product with two substances of the same
        ' group therefore adds 2 to that group's count.
        strSql = strSql & " SELECT COUNT(Wirkstoffe.WirkstoffgruppeCode) AS Einsatz, BuchungWiesenabschnitte.WiesenabschnittCode,"
        strSql = strSql & " Wirkstoffgruppe.Einsatzbeschr AS maxbehandlung, Wirkstoffgruppe.Bezeichnung AS Wirkstoffgruppe, Wiesen.Wiesenname, Sorten.Sortenname,"
        strSql = strSql & " Wiesenabschnitte.Pflanzdatum"
        strSql = strSql & " FROM ((((((((BuchungWiesenabschnitte INNER JOIN"
        strSql = strSql & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND"
        strSql = strSql & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        strSql = strSql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        strSql = strSql & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        strSql = strSql & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        strSql = strSql & " Wirkstoffgruppe ON Wirkstoffe.WirkstoffgruppeCode = Wirkstoffgruppe.Code) INNER JOIN"
        strSql = strSql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        strSql = strSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        strSql = strSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        ' The year is concatenated into the SQL, while the section code is passed as the single ?
        ' parameter in the HAVING clause.
        strSql = strSql & " WHERE(BuchungWiesenabschnitte.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        strSql = strSql & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wirkstoffgruppe.Einsatzbeschr, Wirkstoffgruppe.Bezeichnung, Wiesen.Wiesenname,"
        strSql = strSql & " Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        strSql = strSql & " HAVING(COUNT(Wirkstoffe.WirkstoffgruppeCode) > Wirkstoffgruppe.Einsatzbeschr) AND (BuchungWiesenabschnitte.WiesenabschnittCode = ?)"
        strSql = strSql & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = strSql
        ' The length is at least 1, so an empty or Nothing wcode still gives a valid parameter.
        ' The If() call turns Nothing into "".
        cmd.Parameters.Append(cmd.CreateParameter("wcode", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(wcode)), If(wcode, "")))

        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        Do While Not rs.EOF
            ' With bkontrolle True, both exceeding and exactly reaching the limit are reported.
            ' With False, only exceeding is reported. Example: Einsatz 3 against Maxbehandlung 2
            ' adds an overrun line and sets bErgebnis to False.
            Select Case bkontrolle
                Case True
                    If rs.Fields("Einsatz").Value > IstNull99(rs.Fields("Maxbehandlung").Value) Then
                        strKontrolle &= "Überschreitung Wirkstoffgruppeneinsatzhäufigkeit (" & rs.Fields("Wirkstoffgruppe").Value & ") bei " & sWiese & vbNewLine
                        bErgebnis = False
                    ElseIf rs.Fields("Einsatz").Value = IstNullN(rs.Fields("Maxbehandlung").Value) Then
                        strKontrolle &= "Erreichen Wirkstoffgruppeneinsatzhäufigkeit (" & rs.Fields("Wirkstoffgruppe").Value & ") bei " & sWiese & vbNewLine
                        bErgebnis = True
                    End If
                Case False
                    If rs.Fields("Einsatz").Value > IstNull99(rs.Fields("Maxbehandlung").Value) Then
                        strKontrolle &= "Überschreitung Wirkstoffgruppeneinsatzhäufigkeit (" & rs.Fields("Wirkstoffgruppe").Value & ") bei " & sWiese & vbNewLine
                        bErgebnis = False
                    End If
            End Select

            rs.MoveNext()
        Loop

        rs.Close()

        ' The result is an empty string when no row is flagged. Otherwise each line ends with
        ' vbNewLine.
        Return strKontrolle

    End Function

    ''' <summary>
    ''' Opens Dalnerio.zip in the application folder and adds Dalnerio.mdb to it. Any exception from
    ''' Add shows a message and leaves the sub.
    ''' </summary>
    Public Sub Komprimierung()
        Dim rs As New ADODB.Recordset
        Dim zip As C1ZipFile

        zip = New C1ZipFile()
        zip.Open(sAppPath & "\Dalnerio.zip")
        Try
            zip.Entries.Add(sAppPath & "\Dalnerio.mdb")
        Catch
            System.Windows.Forms.MessageBox.Show("Fehler beim komprimieren der Datenbank", "Komprimierungsfehler")
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Permanently deletes every file in DeleteDir and all its subfolders, but leaves the folders
    ''' in place. Any exception stops the loop, so files after the failing one stay. A missing
    ''' DeleteDir ends up created and empty.
    ''' </summary>
    Public Sub DeleteFiles(ByVal DeleteDir As String)
        Try
            Dim foundFile As String
            For Each foundFile In My.Computer.FileSystem.GetFiles( _
                DeleteDir, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "*.*")

                My.Computer.FileSystem.DeleteFile(foundFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                     Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                Continue For

            Next
        Catch
            If Not Directory.Exists(DeleteDir) Then Directory.CreateDirectory(DeleteDir)
        End Try

    End Sub

    ''' <summary>
    ''' Extracts every entry of json\data.zip into the json folder; the filename argument is not
    ''' read. A failed entry shows a warning and extraction carries on with the next one.
    ''' </summary>
    Public Sub DEKomprimierung(filename As String)

        Dim strZipFile As String = sAppPath & "\json\data.zip"
        Dim zip As New C1ZipFile()

        zip.Open(strZipFile)
        Dim i As Integer = 0
        Dim nCount As Integer = zip.Entries.Count
        Dim sFile As String = ""
        Dim sOutPath As String = ""
        Dim zfe As C1ZipEntry
        For Each zfe In zip.Entries
            sFile = zfe.FileName
            sOutPath = sAppPath & "\json\" & zfe.FileName
            ' Entries whose resolved path leaves the target folder are skipped without a message.
            ' Example: an entry named "..\x.txt" resolves to sAppPath\x.txt, which is outside
            ' sAppPath\json\.
            If Not PfadInnerhalb(sAppPath & "\json\", sOutPath) Then Continue For
            Try
                zip.Entries.Extract(sFile, sOutPath)
            Catch ex As Exception
                Dim msg As String = String.Format("Failed to expand {0}" & vbCrLf & "{1}", zfe.FileName, ex.Message)
                MessageBox.Show(msg, "Dekomprimierungsfehler", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Same extraction loop as DEKomprimierung, but it reads download\filename and writes into the
    ''' application folder itself.
    ''' </summary>
    Public Sub DEKomprimierungKontrolle(filename As String)

        Dim strZipFile As String = sAppPath & "\download\" & filename
        Dim zip As New C1ZipFile()

        zip.Open(strZipFile)
        Dim i As Integer = 0
        Dim nCount As Integer = zip.Entries.Count
        Dim sFile As String = ""
        Dim sOutPath As String = ""
        Dim zfe As C1ZipEntry
        For Each zfe In zip.Entries
            sFile = zfe.FileName
            sOutPath = sAppPath & "\" & zfe.FileName
            If Not PfadInnerhalb(sAppPath & "\", sOutPath) Then Continue For
            Try
                zip.Entries.Extract(sFile, sOutPath)
            Catch ex As Exception
                Dim msg As String = String.Format("Failed to expand {0}" & vbCrLf & "{1}", zfe.FileName, ex.Message)
                MessageBox.Show(msg, "Dekomprimierungsfehler", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Routes entries by extension: .ini files go to C:\Dalnerio\ and .mdb files to the application
    ''' folder.
    ''' </summary>
    Public Sub DEKomprimierungKontrolle_Multi(filename As String)

        Dim strZipFile As String = sAppPath & "\download\" & filename
        Dim zip As New C1ZipFile()

        zip.Open(strZipFile)
        Dim i As Integer = 0
        Dim nCount As Integer = zip.Entries.Count
        Dim sFile As String = ""
        Dim sOutPath As String = ""
        Dim sBasis As String = ""
        Dim zfe As C1ZipEntry
        For Each zfe In zip.Entries
            ' An entry with any other extension leaves sFile, sBasis and sOutPath as the previous
            ' entry set them, or empty for a leading entry.
            If Right(zfe.FileName, 4) = ".ini" Then
                sFile = zfe.FileName
                sBasis = "C:\Dalnerio\"
                sOutPath = "C:\Dalnerio\" & zfe.FileName
            ElseIf Right(zfe.FileName, 4) = ".mdb" Then
                sFile = zfe.FileName
                sBasis = sAppPath & "\"
                sOutPath = sAppPath & "\" & zfe.FileName
            End If
            ' The containment check runs only once sOutPath has been set.
            If sOutPath <> "" AndAlso Not PfadInnerhalb(sBasis, sOutPath) Then Continue For
            Try
                zip.Entries.Extract(sFile, sOutPath)
            Catch ex As Exception
                Dim msg As String = String.Format("Failed to expand {0}" & vbCrLf & "{1}", zfe.FileName, ex.Message)
                MessageBox.Show(msg, "Dekomprimierungsfehler", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Returns True when sZiel resolves inside sBasis. A separator is appended to the base, so
    ''' "C:\A\json" does not match "C:\A\jsonX\f". The comparison ignores case, and any exception
    ''' from GetFullPath, such as invalid characters, returns False.
    ''' </summary>
    Private Function PfadInnerhalb(ByVal sBasis As String, ByVal sZiel As String) As Boolean
        Try
            Dim sVoll As String = Path.GetFullPath(sBasis)
            If Not sVoll.EndsWith(Path.DirectorySeparatorChar.ToString()) Then sVoll &= Path.DirectorySeparatorChar
            Return Path.GetFullPath(sZiel).StartsWith(sVoll, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Zips one .mdb per section name in dbDaten.ini, plus Dalnerio.mdb and both ini files from
    ''' C:\Dalnerio. Example: sections "Hof1" and "Hof2" add Hof1.mdb and Hof2.mdb. The first failed
    ''' Add stops the rest.
    ''' </summary>
    Public Sub MultiKomprimierung()

        Dim oIni As New IniFile
        Dim arSection As New ArrayList
        Dim ll As Integer
        Dim zip As New C1ZipFile()
        zip.Open(sAppPath & "\Dalnerio.zip")
        oIni.FileName = sLocalPath & "dbDaten.ini"
        arSection = oIni.SectionNames

        Try
            For ll = 0 To arSection.Count - 1
                zip.Entries.Add(sAppPath & "\" & arSection(ll) & ".mdb")
            Next
            zip.Entries.Add(sAppPath & "\Dalnerio.mdb")
            zip.Entries.Add("C:\Dalnerio\Daten.ini")
            zip.Entries.Add("C:\Dalnerio\dbDaten.ini")

        Catch
            System.Windows.Forms.MessageBox.Show("Fehler beim komprimieren der Datenbank", "Komprimierungsfehler")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Reads the server settings from daten.ini, checks the activation key unless one of the bypass
    ''' cases applies, then opens the shared conn with either Jet or SQL Server. Several failures
    ''' end the program through End.
    ''' </summary>
    Public Sub Connection_Open(ByVal sGrund As String)
        Dim iniFile As New IniFile
        Dim iniDB As New IniFile
        Dim strKey As String = ""
        Dim sOS, srel As String
        Dim dEnd As Date

        sOS = System.Environment.OSVersion.Version.Major.ToString()
        srel = System.Environment.OSVersion.Version.Minor.ToString()


        iniFile.FileName = sLocalPath & "daten.ini"
        ' sAccess is later compared with both 1 and "1". Option Strict Off lets the string be
        ' converted for those comparisons.
        sAccess = iniFile.ReadString("Server", "Access:", "1")
        sServer = iniFile.ReadString("Server", "Servername:")
        sBenutzer = iniFile.ReadString("Server", "Benutzer:", "sa")
        sPassword = iniFile.ReadString("Server", "Password:", "")
        strKey = iniFile.ReadString("Keys", "Activationkey:", "")
        sLiveVOG = iniFile.ReadString("Server", "Live:", "0")
        sRDP = iniFile.ReadString("Server", "RDP:", "0")

        ' In Access mode, a primary screen narrower than 1024 pixels ends the program.
        If sAccess = 1 Then
            Dim screen As Rectangle
            screen = System.Windows.Forms.Screen.PrimaryScreen.Bounds
            If screen.Width < 1024 Then

                MsgBox("Das Programm benötigt eine Auflösung von mindestens 1024x768")
                End
            End If
        End If

        If sAccess <> 1 Then
            strdbconfig = System.Environment.GetEnvironmentVariable("HOMEDRIVE") & System.Environment.GetEnvironmentVariable("HOMEPATH") & "\dbconfig.ini"
            iniDB.FileName = strdbconfig
            sDBname = iniDB.ReadString("Server", "Dbname:")

        End If

        ' A Backup start, OS version 6.2, or the key TESTALLES jumps straight to weiter without
        ' any key check.
        If sGrund = "Backup" Then

            GoTo weiter

        End If

        If sOS = "6" And srel = "2" Then GoTo weiter

        If UCase(strKey) = "TESTALLES" Then GoTo weiter

        ' A DEMO key reads an expiry value from the export section of the DalnerioSys.dll file,
        ' parsed as an ini file. A value of 8 characters or fewer ends the program.
        If UCase(strKey) = "DEMO" Then

            Dim iniIN As New IniFile
            Dim sKey As String = ""
            Dim Test As Integer = 0
            Dim year As Integer = 0
            Dim month As Integer = 0
            Dim dEndDemo As Date

            dEnd = Now.Date
            bDemoversion = True

            iniIN.FileName = sLocalPath & "DalnerioSys.dll"
            sKey = iniIN.ReadString("export", "xpr", "")

            If sKey.Length > 8 Then

                ' The first two and next two characters are converted, and the end date becomes
                ' the last day of the resulting month.
                month = CInt(Mid(sKey, 1, 2))
                year = CInt(Mid(sKey, 3, 2))

                dEndDemo = CDate(CInt(Date.DaysInMonth(year / 5, month / 5)) & "." & month / 5 & "." & year / 5)

                ' Once today reaches the end date, the stored key is cleared. Answering No ends
                ' the program, and Yes opens the order form.
                If Now.Date >= dEndDemo.Date Then
                    iniFile.WriteString("Keys", "Activationkey:", "")
                    If MsgBox("Die Demoverstion ist leider abgelaufen, wollen Sie den Aktivierungsschlüssel für die Freischaltung bestellen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Demo abgelaufen") = MsgBoxResult.No Then
                        End
                    Else
                        Dim frmbestellung As New frmProgrammbestellung
                        frmbestellung.ShowDialog()

                    End If

                ElseIf month > 0 And year > 0 Then

                    month = month / 5
                    year = year / 5
                    Test = Date.DaysInMonth(year, month)
                    dEnd = CDate(Test & "." & month & "." & year)

                    Test = DateDiff(DateInterval.Day, Now.Date, dEnd.Date)
                    strAppVersion = "Die Testphase endet am " & dEnd.Date & "!" & vbCrLf _
                                    & "Es verbleiben also noch " & Test & " Tage !"

                    MsgBox(strAppVersion, MsgBoxStyle.Information, "Demoversion")

                End If
            Else
                MsgBox("Es gibt Probleme mit dem Aktivierungsschlüssel, deshalb wird Dalnerio jetzt beendet !", MsgBoxStyle.Critical, "Fehler Aktivierungsschlüssel")
                End
            End If
            ' The splash screen is closed before continuing to weiter.
            If FormIsLoaded("frmStartbildschirm") = True Then
                frmStartbildschirm.Close()
            End If

            GoTo weiter
        End If

        ' Any other key must pass checkSerialKey. Otherwise the stored key is cleared, the order
        ' form is shown modally and the program ends after the restart message.
        If Not checkSerialKey(strKey) Then

            iniFile.WriteString("Keys", "Activationkey:", "")
            If FormIsLoaded("frmStartbildschirm") = True Then

                frmStartbildschirm.Close()

            End If
            Dim focusKey As New frmProgrammbestellung

            focusKey.ShowDialog()
            focusKey.BringToFront()

            MsgBox("Starten Sie das Programm neu!", MsgBoxStyle.Information, "Programmneustart")
            End

        End If

weiter:

        ' Jet path opening Dalnerio.mdb. After a failure, the program ends only if conn is still
        ' closed (State 0).
        If sAccess = "1" Then
            Try
                conn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb")
            Catch
                MsgBox(Err.Description)
                If conn.State = 0 Then End
            End Try

        ElseIf sBenutzer.Trim().Length > 0 Then
            ' SQL Server path, taken only when sAccess is not "1" and the user name is non-blank.
            ' With a blank user name, conn is not opened here. The client cursor location is set
            ' before Open, and any open failure ends the program.
            conn.ConnectionString = ""
            SQLConn = "Provider=SQLOLEDB;Data Source=" & sServer & ";User ID=" & Trim(sBenutzer) & "; Password= " & sPassword & " ;Initial Catalog=" & sDBname & ";Connect Timeout=10;Persist Security Info=false"
            conn.ConnectionString = SQLConn
            Mssqlconn = SQLConn
            conn.CursorLocation = CursorLocationEnum.adUseClient

            Try
                conn.Open()
            Catch
                Dim Maus As Cursor
                Maus = Cursors.Default
                MsgBox("Hauptbenutzer falsch oder Server nicht betriebsbereit!")

                End
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Passing "download" fetches LVW.fill into the startup folder, overwriting the old copy, but
    ''' only when Interneton reports a connection. The 500 passed as connectionTimeout is in
    ''' milliseconds.
    ''' </summary>
    Public Sub dbfill(ByVal start As String)
        If start = "download" Then
            If Not Interneton() Then
                MsgBox("Bitte kontrollieren Sie Ihre Internetverbindung !", vbCritical, "Internetverbindung")

            Else
                My.Computer.Network.DownloadFile(
                    address:="http://files.example/download/Dalnerio/LVW.fill",
                    destinationFileName:=Application.StartupPath & "\LVW.fill",
                    userName:="downloaduser",
                    password:="<PASSWORD>",
                    showUI:=True,
                    connectionTimeout:=500,
                    overwrite:=True,
                    onUserCancel:=FileIO.UICancelOption.DoNothing)
            End If

        End If

        ' Runs for every start value, including after a failed internet check.
        FillTables()

    End Sub

End Module
