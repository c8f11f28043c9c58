' Prepares or updates the application's database: either a Jet .mdb file or every user database on
' a SQL Server, chosen by the Access setting in daten.ini. The form load reads the settings,
' checks the activation key and opens the one shared ADO connection. In file mode it then starts a
' timer whose tick runs the table script and the fill script (and repeats them for each extra .mdb
' when MultiDB is on), and then ends the program. In server mode the connection points at master,
' and the buttons drive create, update, drop and detach. The other routines are one-time data
' conversions; several are guarded by flags in daten.ini that they set to "1" once done.
Imports System.Management

Public Class frmMain
    Private sServername As String = ""
    Private sBenutzer As String = ""
    Private sPassword As String = ""
    ''' <summary>
    ''' Mode switch read from daten.ini. "1" selects the Jet .mdb file under sDbpath; any other
    ''' value selects SQL Server and the per-user dbconfig.ini.
    ''' </summary>
    Private sAccess As String
    Private skey As String = ""
    Private sActKey As String = ""
    ''' <summary>
    ''' The four Update flags from daten.ini. "1" means the matching one-time conversion has already
    ''' run and is skipped; the conversion writes "1" back when it finishes.
    ''' </summary>
    Private sEinsatzgrund As String = ""
    Private sKonzentration As String = ""
    Private sVcodeInsert As String = ""
    Private sCopyDateZaehlung As String = ""
    ''' <summary>
    ''' Set when the .mdb could not be opened or its settings could not be read during load.
    ''' </summary>
    Private bFirstboot As Boolean = False
    Private sProgDir As String = ""
    Private sDbpath As String = ""
    Private sDelete As String = ""
    Private sDbname As String = ""
    ''' <summary>
    ''' The one connection shared by every routine. It points at the .mdb in file mode and at
    ''' master, then at whatever database a USE left it in, in server mode.
    ''' </summary>
    Private conn As New ADODB.Connection
    ''' <summary>
    ''' Folder holding dbDaten.ini, whose section names list the extra .mdb files used when MultiDB
    ''' is on.
    ''' </summary>
    Public sLocalPath As String = "c:\Dalnerio\"
    ''' <summary>
    ''' Financial year from the einstellungen row. The one-time conversions use it to limit their
    ''' queries to the current year.
    ''' </summary>
    Public nwirtschaftsjahr As Integer = 0
    ''' <summary>
    ''' MultiDB setting from einstellungen. When it is True, Timer_Tick also runs the scripts on
    ''' each .mdb named in dbDaten.ini.
    ''' </summary>
    Public bMultidb As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Load order matters: settings first, then the database path, then the key, then the
    ''' connection, because later steps read the fields the earlier ones fill. Defaults apply when a
    ''' key is missing, e.g. server "(local)" and user "sa".
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iniini As New IniFile
        Dim rstimp As New ADODB.Recordset
        Dim Ini As New IniFile
        Dim sHome As String = ""
        Dim sAppdata As String = ""
        iniini.FileName = "c:\Dalnerio\daten.ini"
        sAccess = iniini.ReadString("Server", "Access:", "1")
        sDbpath = iniini.ReadString("Server", "Dbpath:")
        sServername = iniini.ReadString("Server", "Servername:", "(local)")
        sBenutzer = iniini.ReadString("Server", "Benutzer:", "sa")
        sPassword = iniini.ReadString("Server", "Password:", "")
        skey = iniini.ReadString("Keys", "Activationkey:", "")
        sEinsatzgrund = iniini.ReadString("Update", "Einsatzgrund:", "")
        sKonzentration = iniini.ReadString("Update", "Konzentration:", "")
        sVcodeInsert = iniini.ReadString("Update", "Vcode:", "")
        sCopyDateZaehlung = iniini.ReadString("Update", "CopyDateZaehlung:", "")
        ' In server mode the database name comes from dbconfig.ini in the user's home folder
        ' (HOMEDRIVE plus HOMEPATH). File mode always uses the fixed name.
        If sAccess <> 1 Then
            sHome = System.Environment.GetEnvironmentVariable("HOMEDRIVE") & System.Environment.GetEnvironmentVariable("HOMEPATH")
            sAppdata = System.Environment.GetEnvironmentVariable("HOMEDRIVE") & "\dalnerio\datenbanken"
            Ini.FileName = sHome & "\dbconfig.ini"
            sDbname = Ini.ReadString("Server", "Dbname:")
        Else
            sDbname = "Dalnerio"
        End If
        Me.Text = "Datenbank " & sDbname & " wird angepasst ...."
        ' With no stored path, this tries the Program Files folder, then the 32-bit Program Files
        ' folder, then the exe folder. The first two are kept only if dalnerio.mdb exists there;
        ' the exe folder is taken without a check. The path found is written back so later runs
        ' skip the search.
        If sDbpath = "" Then
            sDbpath = System.Environment.GetEnvironmentVariable("ProgramFiles") & "\Alvara"
            If Not System.IO.File.Exists(sDbpath & "\dalnerio.mdb") Then   ' if not 32bit
                sDbpath = System.Environment.GetEnvironmentVariable("ProgramFiles(x86)") & "\Alvara"   'try 64bit
                If Not System.IO.File.Exists(sDbpath & "\dalnerio.mdb") Then   'try also current exe-path
                    sDbpath = Application.StartupPath
                End If
            End If
            iniini.WriteString("Server", "Dbpath:", sDbpath)
        End If
        ' Only a key of the accepted form (18 or more digits) leads to a new activation key, built
        ' from disk 0. It is written to daten.ini only when it differs from the stored one.
        If checkSerialKey(skey) Then
            sActKey = genkeyact(GetHDDSerial(0))
            If skey = sActKey Then
            Else
                iniini.WriteString("Keys", "Activationkey:", sActKey)
            End If
        End If
        ' File mode. Any failure while opening the file or reading einstellungen is caught here
        ' and only sets bFirstboot, so the timer still starts.
        If sAccess = "1" Then
            Try

                lbldalneriodb.Text = sDbpath & "\dalnerio.mdb"

                conn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sDbpath & "\Dalnerio.mdb")
                ' Adds the MultiDB column that is read just below; where it is there already
                ' (LVW.CDB makes it), the ALTER fails and the read still runs.
                Try
                    conn.Execute("ALTER TABLE Einstellungen ADD MultiDB bit NULL")
                Catch
                End Try
                rstimp.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                ' Only the first einstellungen row is read. A NULL MultiDB becomes "0", which
                ' converts to False.
                If rstimp.EOF = False And rstimp.BOF = False Then
                    bMultidb = IstNullB(rstimp.Fields("multidb").Value)
                    nwirtschaftsjahr = rstimp.Fields("wirtschaftsjahr").Value
                End If
                rstimp.Close()
            Catch
                bFirstboot = True
            End Try
            ' File mode runs without user input, so the manual buttons are hidden and the timer
            ' drives the work.
            cmdDelete.Visible = False
            cmdDetach.Visible = False
            cmdcreate.Visible = False
            cmdUpdate.Visible = False
            Timer.Start()
        Else
            ' Server mode: client-side cursor, a 10 second timeout and the master catalog. A
            ' failed open shows a message and ends the process at once.
            conn.ConnectionString = ""
            conn.ConnectionString = "Provider=SQLOLEDB;Data Source=" & sServername & ";User ID=" & Trim(sBenutzer) & "; Password= " & sPassword & " ;Initial Catalog=master;Connect Timeout=10;Persist Security Info=false"
            conn.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            Try
                conn.Open()
            Catch
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MsgBox("Hauptbenutzer falsch oder Server nicht betriebsbereit!")
                End
            End Try
        End If
    End Sub

    ' Drop oder Detach abhängig von der Übergabe in sCode
    Private Sub DropDetachDatabase(ByVal sCode As String)
        ' sCode "1" drops the database named by the form's sDbname and "2" detaches it. Any other
        ' value only switches to master. Errors are shown in a message box rather than raised, so
        ' the caller's success message appears either way.
        Try
            ' Out of the database that CreateTables/FillTables left the connection in, which is in use.
            conn.Execute("USE master")
            If sCode = "2" Then
                ' The second argument of sp_detach_db is skipchecks, so statistics are not updated
                ' before the detach.
                conn.Execute("EXEC sp_detach_db '" & SqlText(sDbname) & "' , True")
            ElseIf sCode = "1" Then
                conn.Execute("Drop Database " & SqlName(sDbname))
            End If
        Catch
            MsgBox(Err.Description)
        End Try
    End Sub

    ' Die Seriennr wird um ein gewisses Muster erweitert
    '  *********************************************************************************************************************
    ' ACHTUNG! Muss auch im WAPP und in der SETUP_CD eingetragen werden. Form = frmSerialnr.
    ' *********************************************************************************************************************
    Public Function genkeyact(ByVal shdkey As String) As String
        ' Builds an 18-digit activation key from the digits of a disk serial. The parts are: the
        ' digit sum mod 256, the year's last two digits, ten random digits, the sum mod 64 and the
        ' sum mod 42. Each modulus part is padded with "00" and cut to its last two characters.
        ' This is the same length and form that checkSerialKey accepts.
        Dim iQS As Long = 0
        Dim i As Integer = 1
        Dim sq1 As String = "00"
        Dim sq2 As String = "00"
        Dim sq3 As String = "00"
        Dim sqr As String = ""
        ' Mid takes characters 3 and 4 of the four-digit year, i.e. its last two digits.
        Dim smon As String = Now.Year
        smon = Mid(smon, 3, 2)

        'Erzeugen der 10 Zufallszahlen
        For i = 1 To 10
            ' Each Rnd draw yields a number from 1 to 43, appended as text. Ten draws give 10 to
            ' 20 characters, which the Mid below cuts to the first 10.
            sqr &= Int(Rnd(1) * 43) + 1
        Next

        'Quersummenermittlung
        For i = 1 To shdkey.Trim.Length
            ' Digit sum of the serial. CInt of a non-digit character raises an error, so the
            ' serial must be all digits. An empty serial (no disk found) gives a sum of 0.
            iQS += CInt(Mid(shdkey.Trim, i, 1))

        Next

        ' Example: a sum of 300 gives 300 Mod 256 = 44, 300 Mod 64 = 44 and 300 Mod 42 = 6. The
        ' padded strings are "0044", "0044" and "006", cut to "44", "44" and "06".
        sq1 &= iQS Mod 256
        sq2 &= iQS Mod 64
        sq3 &= iQS Mod 42
        sqr = Mid(sqr, 1, 10)

        ' Example with a digit sum of 300: "44" + two year digits + ten random digits + "44" +
        ' "06", for 2+2+10+2+2 = 18 characters.
        genkeyact = Mid(sq1, sq1.Length - 1, 2) & smon & sqr & Mid(sq2, sq2.Length - 1, 2) & Mid(sq3, sq3.Length - 1, 2)

    End Function
    ' Abfrage ob Seriennr. gültig
    Public Function checkSerialKey(ByVal sKey As String) As Boolean
        ' Returns True only when the key is numeric and at least 18 characters long. Otherwise the
        ' function's default, False, is returned. Example: a 17-digit key gives False, and an
        ' 18-character key containing a letter gives False.
        Dim bchecknum As Boolean = False
        Dim bchecklen As Boolean = False
        Dim bchecklok As Boolean = False
        'StringLänge mindestens 18 Zeichen
        bchecknum = IsNumeric(sKey)
        If sKey.Length >= 18 Then
            bchecklen = True
            If bchecknum And bchecklen Then
                checkSerialKey = True
            Else
            End If
        Else
        End If
    End Function
    ' Sämtliche Datenbankverbindungen werden geschlossen
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only an open connection is closed.
        If conn.State = ADODB.ObjectStateEnum.adStateOpen Then
            conn.Close()
        End If
    End Sub
    ' Abfrage der Festplattenseriennr.
    Public Function GetHDDSerial(ByVal HDD_idx As Integer) As String
        ' Looks up the WMI disk whose Index equals HDD_idx and returns its Signature as text.
        ' Index 0 is the first disk.
        Dim WmiSearch As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
        For Each WmiObj As ManagementObject In WmiSearch.Get()
            If WmiObj("Index") = HDD_idx Then
                ' Signature enthält die Seriennr.
                Return WmiObj("Signature").ToString
            End If
        Next
        ' No disk with that index gives an empty string, which genkeyact sums to 0.
        Return ""
    End Function

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' Stopped first so the tick runs once. The End at the close of this handler then
        ' terminates the process after the work is done.
        Timer.Stop()

        ' Server mode creates the database before the scripts. File mode only runs the scripts
        ' against the already open .mdb.
        If sAccess <> "1" Then
            CreateDB()
            CreateTables()
            FillTables()
        Else
            CreateTables()
            FillTables()

            ' Each section name in dbDaten.ini is taken as the base name of a further .mdb in
            ' sDbpath. The shared connection is closed and reopened on each file in turn, so the
            ' scripts act on that file.
            If bMultidb = True Then

                Dim iniini As New IniFile
                Dim anr As New ArrayList
                Dim i As Integer
                iniini.FileName = sLocalPath & "dbDaten.ini"
                anr = iniini.SectionNames

                For i = 0 To anr.Count - 1

                    lbldalneriodb.Text = sDbpath & "\" & anr(i) & ".mdb"
                    conn.Close()
                    conn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sDbpath & "\" & anr(i) & ".mdb")
                    CreateTables()
                    FillTables()

                Next

            End If


            If bFirstboot = True Then
            End If
        End If
        End
    End Sub
    'Zaehlungenwiesenabschnitte
    Private Sub CalcFlaecheAuszaehlung()
        ' Fills a missing or zero gesamtflaeche on each zaehlungen row with the area summed over
        ' its meadow sections for that code and year. Each row is written back as it is passed.
        Dim rstauszaehlung As New ADODB.Recordset

        'Berichtigung FL
        rstauszaehlung.Open("Select * from zaehlungen WHERE (gesamtflaeche IS NULL) OR (gesamtflaeche = 0)", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstauszaehlung.EOF = False And rstauszaehlung.BOF = False Then
            Do
                rstauszaehlung.Fields("gesamtflaeche").Value = CalcGesamtflaecheAuszahelung(rstauszaehlung.Fields("code").Value, rstauszaehlung.Fields("Wirtschaftsjahr").Value)
                rstauszaehlung.Update()
                rstauszaehlung.MoveNext()
            Loop Until rstauszaehlung.EOF = True
        End If
        rstauszaehlung.Close()
    End Sub
    Private Function CalcGesamtflaecheAuszahelung(ByVal sCode As String, ByVal wnr As Integer) As Single
        ' Gathers the wiesenabschnittcode values linked to the count and year, then sums flaeche
        ' over those sections in wiesenabschnitte with one query.
        Dim rstrecalcfl As New ADODB.Recordset
        Dim sGesamt As Single = 0
        Dim scodewiesenabschnitte As String = ""
        Dim sWecodecode As String = ""

        rstrecalcfl.Open("SELECT * FROM zaehlungenwiesenabschnitte where code ='" & SqlText(sCode) & "' and wirtschaftsjahr = " & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstrecalcfl.EOF = False And rstrecalcfl.BOF = False Then
            Do
                sWecodecode = rstrecalcfl.Fields("wiesenabschnittcode").Value
                ' Example: sections A and B give "Code ='A' or Code ='B' or ".
                scodewiesenabschnitte &= "Code ='" & SqlText(sWecodecode) & "' or "

                rstrecalcfl.MoveNext()
            Loop Until rstrecalcfl.EOF = True
        End If
        rstrecalcfl.Close()
        ' Cutting three characters removes the trailing "or ", leaving "(Code ='A' or Code ='B'
        ' )". At least one link row is needed: with none, Mid gets a length of -3 and raises an
        ' error.
        scodewiesenabschnitte = "(" & Mid(scodewiesenabschnitte, 1, scodewiesenabschnitte.Length - 3) & ")"
        scodewiesenabschnitte = "select sum(flaeche) as gflaeche from wiesenabschnitte where " & scodewiesenabschnitte
        rstrecalcfl.Open(scodewiesenabschnitte, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstrecalcfl.EOF = False And rstrecalcfl.BOF = False Then

            sGesamt = rstrecalcfl.Fields("gflaeche").Value
        End If
        rstrecalcfl.Close()
        CalcGesamtflaecheAuszahelung = sGesamt
    End Function

    Private Sub CopyKonz()
        ' Runs once, guarded by the Konzentration flag. It copies a concentration onto each
        ' current-year booking that has at least one BuchungMittel row with a non-empty
        ' Mittelcode.
        If sKonzentration = "1" Then

        Else
            Dim rstconz As New ADODB.Recordset
            Dim sCode As String = ""
            ' Grouping on every selected Buchung column turns the join back into one row per
            ' booking, whatever the number of its Mittel rows.
            sCode = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
            sCode &= " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
            sCode &= " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration"
            sCode &= " FROM (Buchung INNER JOIN"
            sCode &= " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr)"
            sCode &= " WHERE (BuchungMittel.Mittelcode <> '')"
            sCode &= " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
            sCode &= " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode, Buchung.Ausbringungcode,"
            sCode &= " Buchung.Konzentration"
            sCode &= " HAVING(Buchung.Wirtschaftsjahr = " & nwirtschaftsjahr & ")"
            sCode &= " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"

            rstconz.Open(sCode, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rstconz.EOF = False And rstconz.BOF = False Then
                Do
                    InsertKonzentration(rstconz.Fields("buchungsnr").Value, rstconz.Fields("Wirtschaftsjahr").Value)
                    rstconz.MoveNext()
                Loop Until rstconz.EOF = True
            End If
            rstconz.Close()
            ' The flag is written only after every booking has been handled, so an error before
            ' this point lets the conversion run again next time.
            Dim iniini As New IniFile
            iniini.FileName = "c:\Dalnerio\daten.ini"
            iniini.WriteString("Update", "Konzentration:", "1")
        End If

    End Sub

    Private Sub InsertKonzentration(ByVal sCode As Integer, ByVal wnr As Integer)
        ' Takes the Konzentration of the first BuchungMittel row of the booking, using 1 when that
        ' value is NULL or empty, and stores it on the Buchung row. When the booking has no Mittel
        ' rows, 0 is stored.
        Dim rstkoz As New ADODB.Recordset
        Dim iKonzentration As Integer = 0

        Dim sCodescript As String = ""
        sCodescript = "SELECT Buchungmittel.Konzentration"
        sCodescript &= " FROM BuchungMittel"
        sCodescript &= " WHERE (Buchungmittel.Wirtschaftsjahr = " & wnr & ") AND"
        sCodescript &= " (Buchungmittel.Buchungsnr = " & sCode & ")"

        rstkoz.Open(sCodescript, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstkoz.EOF = False And rstkoz.BOF = False Then
            If IstNull(rstkoz.Fields("konzentration").Value) = "" Then
                iKonzentration = 1
            Else
                iKonzentration = IstNull(rstkoz.Fields("konzentration").Value)
            End If
        End If
        rstkoz.Close()
        rstkoz.Open("Select * from buchung where buchungsnr =" & sCode & " and wirtschaftsjahr =" & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstkoz.EOF = False And rstkoz.BOF = False Then
            rstkoz.Fields("Konzentration").Value = iKonzentration
            rstkoz.Update()
        End If
        rstkoz.Close()

    End Sub

    Private Sub CreateDB()
        ' Creates the SQL Server database from dbconfig.ini with its data file in
        ' HOMEDRIVE\dalnerio\datenbanken and a case-insensitive, accent-sensitive Latin1
        ' collation. The statement is shown in a message box before it runs. Failures are shown,
        ' not raised, so the scripts that follow in the callers still run.
        Dim Ini As New IniFile
        Dim sHome As String = ""
        Dim sAppdata As String = ""
        If sAccess <> 1 Then
            sHome = System.Environment.GetEnvironmentVariable("HOMEDRIVE") & System.Environment.GetEnvironmentVariable("HOMEPATH")
            sAppdata = System.Environment.GetEnvironmentVariable("HOMEDRIVE") & "\dalnerio\datenbanken"
            Ini.FileName = sHome & "\dbconfig.ini"
            sDbname = Ini.ReadString("Server", "Dbname:")
        End If
        Try

            ' The name goes through SqlName where it is an identifier and through SqlText where it
            ' is inside the quoted file path.
            MsgBox("CREATE DATABASE " & SqlName(sDbname) & " ON (NAME = " & SqlName(sDbname) & ", FILENAME = '" & SqlText(sAppdata & "\" & sDbname) & ".mdf' ) COLLATE Latin1_General_CI_AS")
            conn.Execute("CREATE DATABASE " & SqlName(sDbname) & " ON (NAME = " & SqlName(sDbname) & ", FILENAME = '" & SqlText(sAppdata & "\" & sDbname) & ".mdf' ) COLLATE Latin1_General_CI_AS")
            MsgBox("DB: " & sDbname & " erfolgreich erstellt !", MsgBoxStyle.Information, "DB erstellt")

        Catch
            MsgBox(Err.Description)
        End Try
    End Sub

    Public Sub CreateTables()
        ' Runs each line of LVW.CDB as one statement, either on the open .mdb or on every user
        ' database of the server. The local sDbname hides the form field.
        Dim rstimp As New ADODB.Recordset
        Dim readdbs As IO.StreamReader
        Dim sDB As String
        Dim ini As New IniFile
        Dim sNamEr As String = ""
        Dim sHome As String = ""
        Dim sAppdata As String = ""
        Dim sDbname As String = ""

        ' Every failing statement is skipped and the next line runs. This lets the script be rerun
        ' on a database that already has some of its tables or columns.
        On Error Resume Next

        If sAccess <> "1" Then

            ' database_id > 4 leaves out the four system databases, so every user database on the
            ' server is updated, not only one. The local sDbname takes each name, so the form's
            ' sDbname still names the database of dbconfig.ini for Drop and Detach.
            rstimp.Open("Select * from Sys.Databases where database_id > 4 ", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rstimp.EOF = False And rstimp.BOF = False Then
                Do
                    sDbname = rstimp.Fields("name").Value

                    MsgBox("Datenbank " & sDbname & " wird gerade aktualisiert !", MsgBoxStyle.Information, "Aktualisierung DB")

                    ' The script is reopened for each database, because the reader is used up by
                    ' the end of each pass.
                    readdbs = New IO.StreamReader(Application.StartupPath & "\LVW.CDB")

                    Do
                        sDB = readdbs.ReadLine

                        ' The script uses Jet type names, which are mapped to SQL Server types
                        ' here. Replace is case-sensitive, so only lowercase type names are
                        ' mapped.
                        sDB = sDB.Replace("single", "decimal(10,3)")
                        sDB = sDB.Replace("memo", "varchar(1500)")
                        sDB = sDB.Replace("double", "float(53)")

                        ' Prefixing each statement with USE runs it in the target database. It
                        ' also leaves the connection there afterwards, which is why
                        ' DropDetachDatabase switches back to master.
                        If Not sDbname = "" Then
                            conn.Execute("USE " & SqlName(sDbname) & " " & sDB)

                        Else
                            conn.Execute("USE DALNERIO " & sDB)
                        End If


                    Loop Until readdbs.Peek = -1
                    readdbs.Close()


                    rstimp.MoveNext()
                Loop Until rstimp.EOF = True


            End If
            rstimp.Close()
        Else


            ' File mode runs the script lines unchanged against the .mdb.
            readdbs = New IO.StreamReader(Application.StartupPath & "\LVW.CDB")
            Do
                sDB = readdbs.ReadLine
                conn.Execute(sDB)
            Loop Until readdbs.Peek = -1
            readdbs.Close()

        End If



    End Sub

    Public Sub FillTables()
        ' Same pattern as CreateTables, for the LVW.fill data script: each line is one statement,
        ' and each failure is skipped.
        Dim rstimp As New ADODB.Recordset
        Dim readdbs As IO.StreamReader
        Dim sDB As String
        Dim ini As New IniFile
        Dim sHome As String = ""
        Dim sAppdata As String = ""
        Dim sDbname As String = ""

        On Error Resume Next

        If sAccess <> "1" Then

            rstimp.Open("Select * from Sys.Databases where database_id > 4 ", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rstimp.EOF = False And rstimp.BOF = False Then
                Do
                    sDbname = rstimp.Fields("name").Value

                    MsgBox("Datenbank " & sDbname & " wird gerade gefüllt !", MsgBoxStyle.Information, "Füllen DB")

                    readdbs = New IO.StreamReader(Application.StartupPath & "\LVW.fill")

                    Do
                        sDB = readdbs.ReadLine

                        ' Jet stores True as -1, while a SQL Server bit takes 1. Every "-1" in the
                        ' line is replaced, wherever it stands.
                        sDB = sDB.Replace("-1", "1")

                        If Not sDbname = "" Then
                            conn.Execute("USE " & SqlName(sDbname) & " " & sDB)

                        Else
                            conn.Execute("USE DALNERIO " & sDB)
                        End If


                    Loop Until readdbs.Peek = -1
                    readdbs.Close()


                    rstimp.MoveNext()
                Loop Until rstimp.EOF = True


            End If
            rstimp.Close()
        Else


            ' File mode runs the fill lines unchanged, so -1 stays as the Jet True value.
            readdbs = New IO.StreamReader(Application.StartupPath & "\LVW.fill")
            Do
                sDB = readdbs.ReadLine
                conn.Execute(sDB)
            Loop Until readdbs.Peek = -1
            readdbs.Close()

        End If

    End Sub
    Private Sub CreateUsers()
        ' Recreates the login and database user USER with the db_owner role, and adds its row to
        ' Users when there is none. Drops of a missing login or user fail and are skipped under On
        ' Error Resume Next.
        On Error Resume Next
        conn.Execute("EXEC sp_droplogin 'USER'")
        conn.Execute("EXEC sp_dropuser 'USER'")

        ' sp_addlogin takes login name, password and default database in that order, so the
        ' password here is NULL.
        conn.Execute("EXEC sp_addlogin 'USER', Null,'dalnerio'")
        conn.Execute("EXEC sp_adduser 'USER','USER','db_owner'")
        ' The COUNT guard keeps a rerun from adding a second Users row for USER.
        conn.Execute("IF NOT (SELECT COUNT(Username) FROM Users WHERE Username LIKE 'USER') > 0 BEGIN INSERT INTO Users (Username, Allows) VALUES ('USER', '11111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111') END")


    End Sub

    Private Sub Savebuchung()
        ' Fills a missing or zero GesamtFlaeche on each Buchung row with the flaeche summed over
        ' the booking's BuchungWiesenabschnitte rows.
        Dim rstsave As New ADODB.Recordset

        'Berichtigung FL

        rstsave.Open("Select * from Buchung WHERE (GesamtFlaeche IS NULL) OR (GesamtFlaeche = 0)", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstsave.EOF = False And rstsave.BOF = False Then
            Do
                rstsave.Fields("gesamtflaeche").Value = CalcGesamtflaeche(rstsave.Fields("buchungsnr").Value, rstsave.Fields("Wirtschaftsjahr").Value)
                rstsave.Update()
                rstsave.MoveNext()
            Loop Until rstsave.EOF = True
        End If

        rstsave.Close()

    End Sub
    Private Function CalcGesamtflaeche(ByVal sCode As Integer, ByVal wnr As Integer) As Single
        ' Adds flaeche over the link rows of one booking and year. With no link rows the result is
        ' 0.
        Dim rstrecalcfl As New ADODB.Recordset
        Dim sGesamt As Single = 0

        rstrecalcfl.Open("SELECT flaeche FROM buchungwiesenabschnitte where buchungsnr =" & sCode & " and wirtschaftsjahr = " & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstrecalcfl.EOF = False And rstrecalcfl.BOF = False Then
            Do
                sGesamt += rstrecalcfl.Fields("flaeche").Value


                rstrecalcfl.MoveNext()
            Loop Until rstrecalcfl.EOF = True
        End If
        rstrecalcfl.Close()
        CalcGesamtflaeche = sGesamt
    End Function

    Private Sub savebuchunghl()
        ' Same correction as Savebuchung for gesamthl, using CalcGesamthl.
        Dim rstsave As New ADODB.Recordset

        'Berichtigung GesamtHl

        rstsave.Open("Select * from Buchung WHERE (gesamthl IS NULL) OR (gesamthl = 0)", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstsave.EOF = False And rstsave.BOF = False Then
            Do
                rstsave.Fields("gesamthl").Value = CalcGesamthl(rstsave.Fields("buchungsnr").Value, rstsave.Fields("Wirtschaftsjahr").Value)
                rstsave.Update()
                rstsave.MoveNext()
            Loop Until rstsave.EOF = True
        End If

        rstsave.Close()
    End Sub
    Private Function CalcGesamthl(ByVal sCode As Integer, ByVal wnr As Integer) As Single
        ' Adds hl over the link rows of one booking and year. With no link rows the result is 0.
        Dim rstrecalchl As New ADODB.Recordset
        Dim sGesmhl As Single = 0

        rstrecalchl.Open("SELECT hl FROM buchungwiesenabschnitte where buchungsnr =" & sCode & " and wirtschaftsjahr = " & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstrecalchl.EOF = False And rstrecalchl.BOF = False Then
            Do
                sGesmhl += rstrecalchl.Fields("hl").Value

                rstrecalchl.MoveNext()
            Loop Until rstrecalchl.EOF = True
        End If
        rstrecalchl.Close()
        CalcGesamthl = sGesmhl
    End Function

    Public Function IstNull(ByVal sData As Object) As String
        ' Turns a database NULL into "" and passes any other value through as text.
        If IsDBNull(sData) Then
            IstNull = ""
        Else
            IstNull = sData
        End If

    End Function
    Public Function IstNullB(ByVal sData As Object) As String
        ' Like IstNull, but NULL becomes "0", so a caller converting the result to Boolean gets
        ' False.
        If IsDBNull(sData) Then
            IstNullB = "0"
        Else
            IstNullB = sData
        End If
    End Function
    Public Function IstNullN(ByVal sData As Object) As String
        ' Returns the value as text only when it is numeric. NULL and non-numeric values both
        ' become "0".
        If IsDBNull(sData) Then
            IstNullN = "0"
        Else
            If IsNumeric(sData) Then
                IstNullN = sData
            Else
                IstNullN = "0"
            End If
        End If
    End Function
    ' Hochkommas in SQL-Texten verdoppeln
    Private Function SqlText(ByVal sText As String) As String
        ' Doubles single quotes so a value can sit inside a quoted SQL literal. Example: a'b
        ' becomes a''b.
        Return Replace(sText, "'", "''")
    End Function
    ' Datenbanknamen in eckige Klammern setzen
    Private Function SqlName(ByVal sName As String) As String
        ' Brackets a name for use as an identifier, doubling any closing bracket. Example: x]y
        ' becomes [x]]y].
        Return "[" & Replace(sName, "]", "]]") & "]"
    End Function
    Private Sub UpdateAuswertungLieferscheineGrafik()
        ' Rebuilds auswertunglieferscheinegrafik from scratch: one row per variety, holding the
        ' summed Pflanzmenge of its active meadow sections.
        Dim rstupdate As New ADODB.Recordset
        Dim rstsorten As New ADODB.Recordset
        Dim sSql As String = ""

        sSql = "SELECT Sorten.Sortenname, sorten.Code, SUM(Wiesenabschnitte.Pflanzmenge) AS Gesamtmenge"
        sSql &= " FROM (Wiesenabschnitte INNER JOIN"
        sSql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' -1 is the Jet value for True, so only active sections are counted.
        sSql &= " Where (Wiesenabschnitte.aktiv = -1)"
        sSql &= " GROUP BY Sorten.Sortenname, Sorten.code ORDER BY Sorten.Sortenname"

        ' The table is emptied first, so rerunning this gives the same content rather than
        ' duplicates.
        conn.Execute("Delete * from auswertunglieferscheinegrafik")

        rstupdate.Open("select * from auswertunglieferscheinegrafik", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        rstsorten.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstsorten.EOF = False And rstsorten.BOF = False Then
            Do
                rstupdate.AddNew()
                rstupdate.Fields("Code").Value = rstsorten.Fields("code").Value
                rstupdate.Fields("sorte").Value = rstsorten.Fields("Sortenname").Value
                ' A NULL sum becomes 0 through IstNullN before CInt.
                rstupdate.Fields("pflanzmenge").Value = CInt(IstNullN(rstsorten.Fields("gesamtmenge").Value))
                rstupdate.Update()
                rstsorten.MoveNext()
            Loop Until rstsorten.EOF = True
        End If
        rstsorten.Close()
        rstupdate.Close()
    End Sub
    Private Sub UpdateDB()
        ' Runs each line of LVW.udb in the dalnerio database and skips failing lines.
        On Error Resume Next
        Dim readdbs As New IO.StreamReader(Application.StartupPath & "\LVW.udb")
        Dim sDB As String
        Do
            sDB = readdbs.ReadLine
            conn.Execute(" USE dalnerio " & sDB)

        Loop Until readdbs.Peek = -1
        readdbs.Close()
    End Sub
    Private Sub Verbandcodeinsert()
        ' Runs once, guarded by the Vcode flag. For each group of booking, meadow and variety
        ' among bookings of type 2, 5 or 6, it writes the joined Verband codes into the booking's
        ' meadow-section links.
        Dim iniini As IniFile
        Dim rstinsert As New ADODB.Recordset
        Dim sCode As String = ""

        Dim nwnr As Integer

        If sVcodeInsert = "1" Then
        Else
            sCode = "SELECT Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum, Buchung.Buchungsnr, Wiesenabschnitte.WiesenCode, COUNT(Wiesenabschnitte.SortenCode)"
            sCode &= " AS Sortenanzahl, Wiesenabschnitte.SortenCode"
            sCode &= " FROM ((Wiesenabschnitte INNER JOIN"
            sCode &= " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
            sCode &= " Buchung ON BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND"
            sCode &= " BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"

            sCode &= " WHERE  (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6')"
            sCode &= " GROUP BY Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum, Buchung.Buchungsnr, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode"
            sCode &= " HAVING(Buchung.Wirtschaftsjahr = " & nwnr & ")"

            sCode &= " ORDER BY Buchung.Buchungsdatum, Buchung.Buchungsnr, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode"

            rstinsert.Open(sCode, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rstinsert.EOF = False And rstinsert.BOF = False Then
                Do
                    sendcountsortenbuchung(rstinsert.Fields("Wirtschaftsjahr").Value, rstinsert.Fields("Buchungsdatum").Value, _
                                           rstinsert.Fields("Buchungsnr").Value, rstinsert.Fields("Wiesencode").Value, _
                                           rstinsert.Fields("Sortencode").Value, rstinsert.Fields("sortenanzahl").Value)
                    rstinsert.MoveNext()
                Loop Until rstinsert.EOF = True
            End If
            rstinsert.Close()
            ' The flag is set after all groups are handled.
            iniini = New IniFile
            iniini.FileName = "c:\Dalnerio\daten.ini"
            iniini.WriteString("Update", "Vcode:", "1")
        End If


    End Sub
    Private Sub sendcountsortenbuchung(ByVal nwnr As String, ByVal datum As String, ByVal buchnr As String, ByVal wcode As String, ByVal sortencode As String, ByVal scount As String)
        ' Selects the meadow sections of one booking, meadow and variety. It joins all their
        ' VerbandCode values into one string and writes that string to each of their link rows
        ' through senddetailsbuchung.
        Dim rstsend As New ADODB.Recordset
        Dim sCode As String = ""
        Dim svcode As String = ""

        sCode = "SELECT Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum, Buchung.Buchungsnr, wiesenabschnitte.code, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode,"
        sCode &= " Wiesenabschnitte.VerbandCode"
        sCode &= " FROM ((Wiesenabschnitte INNER JOIN"
        sCode &= " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
        sCode &= " Buchung ON BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND"
        sCode &= " BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
        sCode &= " WHERE (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '5' OR Buchung.BuchungsartCode = '6') AND (Buchung.Wirtschaftsjahr = " & nwnr & ") AND"
        sCode &= " (Buchung.Buchungsnr = " & buchnr & ") AND (Wiesenabschnitte.WiesenCode = '" & SqlText(wcode) & "') "
        ' datevalue is a Jet function, so this query runs in file mode.
        sCode &= " AND (Wiesenabschnitte.SortenCode = '" & SqlText(sortencode) & "')  AND (Buchung.Buchungsdatum = datevalue('" & SqlText(datum) & "'))"
        sCode &= " ORDER BY Buchung.Buchungsdatum, Buchung.Buchungsnr, Wiesenabschnitte.WiesenCode, Wiesenabschnitte.SortenCode"

        rstsend.Open(sCode, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstsend.EOF = False And rstsend.BOF = False Then
            Do
                ' Example: codes A and B build "; A; B".
                svcode &= "; " & rstsend.Fields("Verbandcode").Value
                rstsend.MoveNext()
            Loop Until rstsend.EOF = True
            ' Dropping the first two characters removes the leading "; ", giving "A; B".
            svcode = Mid(svcode, 3)
            ' A second pass over the same rows is needed, because the full string is known only
            ' after the first pass.
            rstsend.MoveFirst()
            Do
                senddetailsbuchung(rstsend.Fields("Wirtschaftsjahr").Value, rstsend.Fields("Buchungsdatum").Value, _
                                   rstsend.Fields("Buchungsnr").Value, rstsend.Fields("Wiesencode").Value, _
                                   rstsend.Fields("Sortencode").Value, svcode, rstsend.Fields("Code").Value)

                rstsend.MoveNext()
            Loop Until rstsend.EOF = True
        End If

    End Sub
    Private Sub senddetailsbuchung(ByVal nwnr As String, ByVal datum As String, ByVal buchnr As String, ByVal wcode As String, _
                                   ByVal scode As String, ByVal vcode As String, ByVal wiesenabcode As String)
        ' Writes vcode into the first link row for the booking, year and section code. A matching
        ' row must exist for the field assignment to work.
        Dim rstwies As New ADODB.Recordset
        rstwies.Open("Select * from buchungwiesenabschnitte where buchungsnr=" & buchnr & " and wirtschaftsjahr =" & nwnr & " and wiesenabschnittcode ='" & SqlText(wiesenabcode) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        rstwies.Fields("Verbandcode").Value = vcode
        rstwies.Update()
        rstwies.Close()


    End Sub

    Private Sub HerbizidwassermengeCalc()
        ' For active sections that are marked gap, a herbizidwassermenge of 0, NULL or non-numeric
        ' text is set to 15 percent of wassermenge. Example: 400 gives 60. Sections that already
        ' have a value keep it.
        Dim rstHW As New ADODB.Recordset
        Dim sVerh As Single = 0.15
        rstHW.Open("Select * from wiesenabschnitte where gap = -1 and aktiv = -1", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rstHW.EOF = False And rstHW.BOF = False Then

            Do

                ' IstNullN makes NULL and non-numeric values count as 0, so they are filled too.
                If IstNullN(rstHW.Fields("herbizidwassermenge").Value) = 0 Then
                    rstHW.Fields("herbizidwassermenge").Value = IstNullN(rstHW.Fields("wassermenge").Value) * sVerh
                End If

                rstHW.MoveNext()
            Loop Until rstHW.EOF = True

        End If

        rstHW.Close()

    End Sub

    Private Sub EinsatzgrundUmrechnung()
        ' Runs once, guarded by the Einsatzgrund flag. It swaps the contents of the code and name
        ' fields of the current year's buchungmittel, remaps mitteleinsatzgrund, and then copies
        ' the result into buchungmitteleinsatzgrund.
        Dim iniini As IniFile
        Dim rstschreib As New ADODB.Recordset
        Dim sChangeEinsatzgrund As String = ""

        If sEinsatzgrund = "1" Then
        Else
            rstschreib.Open("select * from buchungmittel where wirtschaftsjahr =" & nwirtschaftsjahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rstschreib.EOF = False And rstschreib.BOF = False Then
                Do
                    ' Einsatzgrundcode gets the name looked up by its current code, and
                    ' Einsatzgrund gets the code looked up by its current name. A lookup without a
                    ' match returns "" and leaves that field unchanged.
                    sChangeEinsatzgrund = ChangeEinsatzgrund(IstNull(rstschreib.Fields("Einsatzgrundcode").Value))
                    If Not sChangeEinsatzgrund = "" Then
                        rstschreib.Fields("einsatzgrundcode").Value = sChangeEinsatzgrund
                    End If

                    sChangeEinsatzgrund = InsertEinsatzgrundCode(IstNull(rstschreib.Fields("Einsatzgrund").Value))
                    If Not sChangeEinsatzgrund = "" Then
                        rstschreib.Fields("Einsatzgrund").Value = sChangeEinsatzgrund
                    End If
                    rstschreib.Update()
                    rstschreib.MoveNext()
                Loop Until rstschreib.EOF = True
            End If
            rstschreib.Close()

            ' Every row of mitteleinsatzgrund is handled, not only the current year's.
            rstschreib.Open("select * from mitteleinsatzgrund", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rstschreib.EOF = False And rstschreib.BOF = False Then
                Do
                    sChangeEinsatzgrund = InsertEinsatzgrundCode(IstNull(rstschreib.Fields("Einsatzgrundnr").Value))
                    If Not sChangeEinsatzgrund = "" Then
                        rstschreib.Fields("Einsatzgrundnr").Value = sChangeEinsatzgrund
                    End If

                    ' Both lookups write to Einsatzgrundnr. When the Bezeichnung matches a name,
                    ' its code is what remains.
                    sChangeEinsatzgrund = InsertEinsatzgrundCode(IstNull(rstschreib.Fields("Bezeichnung").Value))
                    If Not sChangeEinsatzgrund = "" Then
                        rstschreib.Fields("Einsatzgrundnr").Value = sChangeEinsatzgrund
                    End If
                    rstschreib.Update()
                    rstschreib.MoveNext()
                Loop Until rstschreib.EOF = True
            End If
            rstschreib.Close()
            ' Runs after the swap above, so it copies the swapped fields.
            EinsatzgrundUmkopieren()
            iniini = New IniFile
            iniini.FileName = "c:\Dalnerio\daten.ini"
            iniini.WriteString("Update", "Einsatzgrund:", "1")

        End If

    End Sub
    Private Function ChangeEinsatzgrund(ByVal sCode As String) As String
        ' Returns the einsatzgrund name for a code, or "" when the code is not found.
        Dim rstChName As New ADODB.Recordset
        Dim sEinsatzgrundname As String = ""

        rstChName.Open("Select * from einsatzgrund where code ='" & SqlText(sCode) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstChName.EOF = False And rstChName.BOF = False Then
            sEinsatzgrundname = rstChName.Fields("einsatzgrund").Value
        Else

        End If
        ChangeEinsatzgrund = sEinsatzgrundname
    End Function
    Private Function InsertEinsatzgrundCode(ByVal sEinsatzgrund As String) As String
        ' Returns the Code for an einsatzgrund name, or "" when the name is not found.
        Dim rstIName As New ADODB.Recordset
        Dim sEinsatzgrundcode As String = ""

        rstIName.Open("Select * from einsatzgrund where Einsatzgrund ='" & SqlText(sEinsatzgrund) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstIName.EOF = False And rstIName.BOF = False Then
            sEinsatzgrundcode = rstIName.Fields("Code").Value
        Else

        End If
        InsertEinsatzgrundCode = sEinsatzgrundcode
    End Function
    Private Sub EinsatzgrundUmkopieren()
        ' For every buchungmittel row, updates the buchungmitteleinsatzgrund row with the same
        ' booking, year, reason code and Mittelcode, adding one when none exists. Rerunning
        ' therefore does not duplicate rows.
        Dim rstEG As New ADODB.Recordset
        Dim rstInsert As New ADODB.Recordset
        rstEG.Open("Select * from buchungmittel", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstEG.EOF = False And rstEG.BOF = False Then
            Do
                rstInsert.Open("select * from buchungmitteleinsatzgrund where buchungsnr =" & rstEG.Fields("buchungsnr").Value & " and wirtschaftsjahr =" & rstEG.Fields("Wirtschaftsjahr").Value & " and einsatzgrundcode ='" & SqlText(IstNull(rstEG.Fields("Einsatzgrund").Value)) & "' and Mittelcode ='" & SqlText(IstNull(rstEG.Fields("mittelcode").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rstInsert.EOF = True And rstInsert.BOF = True Then
                    rstInsert.AddNew()
                End If
                rstInsert.Fields("buchungsnr").Value = rstEG.Fields("buchungsnr").Value
                rstInsert.Fields("wirtschaftsjahr").Value = rstEG.Fields("Wirtschaftsjahr").Value
                rstInsert.Fields("mittelcode").Value = rstEG.Fields("mittelcode").Value
                ' After the swap, buchungmittel.Einsatzgrund holds the code and einsatzgrundcode
                ' holds the name, so the two are copied crosswise into the fields of those names.
                rstInsert.Fields("einsatzgrundcode").Value = rstEG.Fields("Einsatzgrund").Value
                rstInsert.Fields("einsatzgrund").Value = rstEG.Fields("einsatzgrundcode").Value
                rstInsert.Update()
                rstInsert.Close()
                rstEG.MoveNext()
            Loop Until rstEG.EOF = True
            rstEG.Close()
        End If
    End Sub
    Private Sub CopyDateZaehlung()
        ' Runs once, guarded by the CopyDateZaehlung flag. For each current-year count with an
        ' erstellungsdatum, it gives that date to its points that have none.
        If sCopyDateZaehlung = "1" Then
        Else
            Dim rstzdate As New ADODB.Recordset
            rstzdate.Open("select * from zaehlungen where wirtschaftsjahr =" & nwirtschaftsjahr & " and erstellungsdatum is not null", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rstzdate.EOF = False And rstzdate.BOF = False Then
                Do
                    DateCopy(rstzdate.Fields("Code").Value, rstzdate.Fields("Wirtschaftsjahr").Value, rstzdate.Fields("erstellungsdatum").Value)
                    rstzdate.MoveNext()
                Loop Until rstzdate.EOF = True
            End If
            rstzdate.Close()
            Dim iniini As New IniFile
            iniini.FileName = "c:\Dalnerio\daten.ini"
            iniini.WriteString("Update", "CopyDateZaehlung:", "1")

        End If

    End Sub
    Private Sub DateCopy(ByVal sCode As String, ByVal nWnr As Integer, ByVal dtDate As Date)
        ' Only points whose datum is NULL are set, so dates already entered are kept.
        Dim rstZP As New ADODB.Recordset
        rstZP.Open("Select * from zaehlungenpunkte where wirtschaftsjahr =" & nWnr & " and code ='" & SqlText(sCode) & "' and datum is null", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rstZP.EOF = False And rstZP.BOF = False Then
            Do
                rstZP.Fields("datum").Value = dtDate
                rstZP.Update()
                rstZP.MoveNext()
            Loop Until rstZP.EOF = True
        End If
        rstZP.Close()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        ' DropDetachDatabase reports its own errors, so this message appears even when the drop
        ' failed.
        Call DropDetachDatabase("1")
        MsgBox("DB gelöscht - " & sDbname, MsgBoxStyle.Information, "DB löschen")
    End Sub

    Private Sub cmdDetach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetach.Click
        Call DropDetachDatabase("2")
        MsgBox("DB ausgehängt - " & sDbname, MsgBoxStyle.Information, "DB ausgehängt")
    End Sub

    Private Sub cmdcreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcreate.Click
        ' Create, then tables, then data. The scripts need the database that CreateDB makes, and
        ' each step runs even when the previous one failed.
        CreateDB()
        CreateTables()
        FillTables()
    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        ' Reruns both scripts on every user database. On Error Resume Next in each script skips
        ' what already exists.
        CreateTables()
        FillTables()
        MsgBox("DB: " & sDbname & " Update erfolgreich abgeschlossen !", MsgBoxStyle.Information, "DB Update")
    End Sub
End Class
