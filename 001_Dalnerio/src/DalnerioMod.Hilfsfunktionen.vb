Imports System.Windows.Forms
Imports System.IO
Imports System.Text
Imports C1.Win.C1FlexGrid
Imports System.Linq
Imports System.Data
Imports System.IO.Compression
Imports C1.C1Zip
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices


Partial Module DalnerioMod


    ''' <summary>
    ''' With start "download" the two script files are first fetched next to the executable. When
    ''' sAccess is "1", the first settings row is then read and CreateTables and FillTables run
    ''' against Dalnerio.mdb. If multi-database mode is on, they also run against every database
    ''' named in dbDaten.ini. A non-empty start shows progress boxes and reopens Dalnerio.mdb at the
    ''' end. An empty start opens conn itself and adds the MultiDB column first; otherwise conn must
    ''' already be open.
    ''' </summary>
    Sub dbupdate(ByVal start As String)
        ' DB veändern ?? Stati Meldung usw
        Dim Fld As ADODB.Field
        Dim RecTmp As New ADODB.Recordset
        Dim ii As Integer
        Dim inipfad As String
        Dim m_inidaten As IniFile
        Dim arrList As ArrayList

        If start = "download" Then ' Update pol Leistungsverzeichnis
            ' Without a connection only the warning is shown; the update below still runs with
            ' whatever script files are already on disk.
            If Interneton() = False Then
                MsgBox("Bitte kontrollieren Sie Ihre Internetverbindung !", MsgBoxStyle.Critical, "Internetverbindung")
            Else
                ' The arguments give overwrite True, a 500 ms timeout, a progress UI, and no
                ' exception when the user cancels. CreateTables and FillTables read these files
                ' from Application.StartupPath, while the databases are opened from sAppPath.
                My.Computer.Network.DownloadFile("http://downloads.example/download/Dalnerio/LVW.cdb", Application.StartupPath & "\LVW.CDB", "<DOWNLOAD_USER>", "<DOWNLOAD_PASSWORD>", True, 500, True, FileIO.UICancelOption.DoNothing)
                My.Computer.Network.DownloadFile("http://downloads.example/download/Dalnerio/LVW.fill", Application.StartupPath & "\LVW.fill", "<DOWNLOAD_USER>", "<DOWNLOAD_PASSWORD>", True, 500, True, FileIO.UICancelOption.DoNothing)
            End If
        End If
        ' Everything below runs only for the Jet/Access setup; in any other mode only the optional
        ' download above happens.
        If sAccess = "1" Then ' Update Dalnerio.mdb
            Try
                If start <> "" Then MsgBox("Aktualisierung Datenbank Dalnerio", MsgBoxStyle.Information, "Datenbank Update")
                ' sammeln der Statis aus der DB
                If start = "" Then
                    ' Neue Änderungen vorhandene DB-s ändern
                    conn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb")
                    Try
                        ' The ALTER fails once the column exists, and the empty Catch lets every
                        ' later run continue past it.
                        conn.Execute("ALTER TABLE Einstellungen ADD MultiDB bit NULL")
                    Catch
                    End Try

                End If
                'Einstellungen
                RecTmp.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                ' An empty Einstellungen table leaves bMultidb and nWirtschaftsJahr at their
                ' previous values.
                If Not RecTmp.EOF And Not RecTmp.BOF Then
                    bMultidb = IstNullB(RecTmp.Fields("multidb").Value)
                    nWirtschaftsJahr = RecTmp.Fields("wirtschaftsjahr").Value
                End If
                RecTmp.Close()
            Catch
            End Try
            ' Update aller Tabellen
            CreateTables()
            ' Called outside the Try, so the schema and fill scripts still run when reading the
            ' settings failed; FillTables must follow CreateTables so the tables exist.
            FillTables()

            ' If the settings read failed, the loop is decided by whatever bMultidb held before.
            If bMultidb = True Then
                inipfad = sLocalPath & "dbDaten.ini"
                m_inidaten = New IniFile()
                arrList = New ArrayList
                m_inidaten.FileName = inipfad ' "C:\Dalnerio\dbDaten.ini"
                ' Each section name becomes a file name: a section [Betrieb2] opens
                ' sAppPath\Betrieb2.mdb.
                arrList = m_inidaten.SectionNames()
                For ii = 0 To arrList.Count - 1
                    ' Closes the previous database before opening the next; on the first pass this
                    ' closes Dalnerio.mdb.
                    conn.Close()
                    If start <> "" Then MsgBox("Aktualisierung Datenbank " & arrList.Item(ii), MsgBoxStyle.Information, "Datenbank Update")
                    conn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\" & arrList.Item(ii) & ".mdb")
                    CreateTables()
                    If start <> "" Then MsgBox("Create Tables finished successfull for " & arrList.Item(ii), MsgBoxStyle.Information, "DB")
                    FillTables()
                    If start <> "" Then MsgBox("Fill Tables finished successfull for " & arrList.Item(ii), MsgBoxStyle.Information, "DB")
                Next
            End If
            ' After this, conn stays closed when start is empty; only the interactive path reopens
            ' the main database.
            conn.Close()
            If start <> "" Then
                Try
                    conn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb")
                Catch
                    ' If Dalnerio.mdb cannot be reopened, the error text is shown and End stops
                    ' the whole application.
                    MsgBox(Err.Description)
                    End
                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each line of LVW.CDB is executed as one SQL statement on the current conn, so a statement
    ''' must not span lines. On Error Resume Next skips any statement that fails, for example
    ''' creating a table that already exists, and carries on with the next line.
    ''' </summary>
    Sub CreateTables()
        Dim sZeile As String
        Dim IniIT As New IniFile
        Dim mySr As StreamReader
        Dim Beleg, Felder, sEnd As String

        Beleg = ""
        Felder = ""
        sEnd = ""
        On Error Resume Next
        mySr = New StreamReader(Application.StartupPath & "\LVW.CDB")
        Do
            sZeile = mySr.ReadLine
            conn.Execute(sZeile)
        Loop While mySr.Peek <> -1
        mySr.Close()
    End Sub
    ''' <summary>
    ''' Same line-per-statement execution as CreateTables, but for LVW.fill, with failing statements
    ''' skipped.
    ''' </summary>
    Sub FillTables()
        Dim sZeile As String
        Dim IniIT As New IniFile
        Dim mySr As StreamReader
        Dim Beleg, Felder As String

        Beleg = ""
        Felder = ""
        On Error Resume Next
        mySr = New StreamReader(Application.StartupPath & "\LVW.fill")
        Do
            sZeile = mySr.ReadLine
            conn.Execute(sZeile)
        Loop While mySr.Peek <> -1
        mySr.Close()
    End Sub
    ''' <summary>
    ''' The comparison ignores case, so "FRMMAIN" matches a form named frmMain; only forms currently
    ''' in Application.OpenForms count.
    ''' </summary>
    Function FormIsLoaded(ByVal sName As String) As Boolean

        Dim blnFrmLoaded As Boolean = False
        Dim frm As Form

        For Each frm In Application.OpenForms
            If frm.Name.ToLower = sName.ToLower Then
                blnFrmLoaded = True
                Exit For
            End If
        Next
        Return blnFrmLoaded

    End Function
    ''' <summary>
    ''' Each call opens its own OleDbConnection, using conn's connection string in Access mode and
    ''' SQLConn otherwise. CommandBehavior.CloseConnection ties that connection to the reader, so
    ''' the caller must close the reader to release it. If ExecuteReader throws, the connection is
    ''' closed and the exception rethrown. A failure in Open propagates directly.
    ''' </summary>
    Function GetDaten(ByVal ExSql As String) As OleDbDataReader
        Dim sJetDb, sJetAccess, sSqlselect As String
        sSqlselect = ""

        If sAccess = 1 Then
            sJetDb = conn.ConnectionString
        Else
            sJetDb = SQLConn
        End If


        sSqlselect = ExSql

        Dim cnxn As New OleDbConnection(sJetDb)
        cnxn.Open()
        Dim cmd As OleDbCommand = New OleDbCommand(sSqlselect, cnxn)
        Try
            Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            cnxn.Close()
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Makes three passes for one business year. The first rewrites the stored bloom and harvest
    ''' dates into a uniform form and warns about bloom values that are not dates. The second fails
    ''' the check when an expected harvest start is missing. The third warns when fewer year entries
    ''' exist than active GAP sections. Only the second pass sets the result to False.
    ''' </summary>
    Function ErnteBluehCheck(ByVal nwnr As Integer) As Boolean
        ' Ist nur GlobalGAP ein Vermerk Pflicht ?
        Dim RecTmp As New ADODB.Recordset
        Dim sName, sCode, sSql As String
        Dim sError As String
        Dim dBluehbeginn, dBluehende, dErntebeginn As Single
        Dim bOK As Boolean
        sName = ""
        sCode = ""
        bOK = True
        RecTmp.Open("Select * from blueherntebeginn where wirtschaftsjahr =" & nwnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not RecTmp.EOF And Not RecTmp.BOF Then
            Do
                ' Access stores a real Date via CDate. Other databases get the dd.MM.yyyy text
                ' from IstFormatDate, e.g. day 3 of month 5 becomes "03.05." followed by the year.
                If sAccess = 1 Then
                    If IsDate(RecTmp.Fields("bluehbeginn").Value) Then RecTmp.Fields("bluehbeginn").Value = CDate(RecTmp.Fields("bluehbeginn").Value)
                    If IsDate(RecTmp.Fields("bluehende").Value) Then RecTmp.Fields("bluehende").Value = CDate(RecTmp.Fields("bluehende").Value)
                    If IsDate(RecTmp.Fields("Erntebeginn").Value) Then RecTmp.Fields("Erntebeginn").Value = CDate(RecTmp.Fields("Erntebeginn").Value)
                Else
                    If IsDate(RecTmp.Fields("bluehbeginn").Value) Then RecTmp.Fields("bluehbeginn").Value = IstFormatDate(RecTmp.Fields("bluehbeginn").Value)
                    If IsDate(RecTmp.Fields("bluehende").Value) Then RecTmp.Fields("bluehende").Value = IstFormatDate(RecTmp.Fields("bluehende").Value)
                    If IsDate(RecTmp.Fields("Erntebeginn").Value) Then RecTmp.Fields("Erntebeginn").Value = IstFormatDate(RecTmp.Fields("Erntebeginn").Value)
                End If
                ' A non-empty value that is still not a date adds the row code. A row with both
                ' fields bad adds its code twice, which does not matter because only whether sName
                ' is empty is tested.
                If IstNull(RecTmp.Fields("bluehbeginn").Value) <> "" And Not IsDate(RecTmp.Fields("bluehbeginn").Value) Then
                    sName = sName & " " & RecTmp.Fields("code").Value
                End If
                If IstNull(RecTmp.Fields("bluehende").Value) <> "" And Not IsDate(RecTmp.Fields("bluehende").Value) Then
                    sName = sName & " " & RecTmp.Fields("code").Value
                End If
                ' Writes the converted values back, so running this check also changes the stored
                ' date columns.
                RecTmp.Update()
                RecTmp.MoveNext()
            Loop While Not RecTmp.EOF
        End If
        RecTmp.Close()
        If sName <> "" Then MsgBox("Es gibt Wiesenabschnitte,welche einen fehlerhaften Blühbeginn bzw. ein fehlerhaftes Blühende aufweisen !", MsgBoxStyle.Critical, "Kontrolle Datum")

        Dim nGapAbschnitte As Single
        sSql = "SELECT Wirtschaftsjahr, WiesenabschnittCode, Erntebeginn, Bluehbeginn"
        sSql = sSql & " FROM BluehErnteBeginn"
        ' KeineErnte = 0 keeps the sections where a harvest is expected; both NULL and an empty
        ' string count as a missing Erntebeginn.
        sSql = sSql & " WHERE (Wirtschaftsjahr = " & nwnr & " ) AND (KeineErnte = 0) AND (Erntebeginn IS NULL or Erntebeginn ='')"
        RecTmp.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not RecTmp.EOF And Not RecTmp.BOF Then
            MsgBox("Bitte kontrollieren Sie den Erntebeginn der Wiesenabschnitte, ein/einige Wiesenabschnitt/e enthalten keine Daten !", MsgBoxStyle.Critical, "Kontrolle Erntebeginn")
            ' The only path that makes the function return False.
            bOK = False
            RecTmp.Close()
        Else
            RecTmp.Close()
            nGapAbschnitte = 0
            ' Grouping by aktiv and Gap and keeping only the group where both are true yields at
            ' most one row: the count of active GAP sections, or no row, leaving 0.
            sSql = "SELECT COUNT(Code) AS Anzahl FROM Wiesenabschnitte"
            sSql = sSql & " GROUP BY aktiv, Gap"
            ' IstTrue(-1) gives -1 under Access and 1 otherwise, matching each database's stored
            ' true value.
            sSql = sSql & "  HAVING (aktiv = " & IstTrue(-1) & ") AND (Gap = " & IstTrue(-1) & ")"
            RecTmp.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not RecTmp.EOF And Not RecTmp.BOF Then
                nGapAbschnitte = RecTmp.Fields("anzahl").Value
            End If
            RecTmp.Close()
            sSql = "SELECT COUNT(WiesenabschnittCode) AS Anzahl"
            sSql = sSql & " FROM BluehErnteBeginn"
            sSql = sSql & " GROUP BY Wirtschaftsjahr"
            ' The year's entries are counted over all sections, not only GAP ones. With 12 GAP
            ' sections and 10 entries the warning appears, but the function still returns True.
            sSql = sSql & " HAVING(Wirtschaftsjahr = " & nwnr & ")"
            RecTmp.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not RecTmp.EOF And Not RecTmp.BOF Then
                If RecTmp.Fields("anzahl").Value < nGapAbschnitte Then
                    MsgBox("Es wurde nicht für alle GlobalGap-Wiesenabschnitte ein voraus. Erntebeginn angegeben, deshalb kann die Kontrolle fehlerhaft sein !", MsgBoxStyle.Critical, "Kontrolle Erntebeginn")
                End If
            End If
            RecTmp.Close()
        End If
        Return bOK
    End Function
    ''' <summary>
    ''' Returns flaeche of the first row with this code, or 0 when no row matches; single quotes in
    ''' the code are doubled for the SQL literal.
    ''' </summary>
    Function getFlaeche(ByVal sCode As String) As Single 'ADODB.Recordset
        Dim RecTmp As New ADODB.Recordset
        getFlaeche = 0
        RecTmp.Open("select * from wiesenabschnitte where code = '" & Replace(sCode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not RecTmp.EOF And Not RecTmp.BOF Then
            getFlaeche = RecTmp.Fields("flaeche").Value
        End If
        RecTmp.Close()
    End Function
    ''' <summary>
    ''' Each character is upper-cased and must lie in A–Z, so umlauts, ß, digits and spaces give
    ''' False. An empty string passes the loop untouched and returns True.
    ''' </summary>
    Function IsAlphabetic(ByRef strToCheck As String) As Boolean
        Dim intPosition As Integer
        For intPosition = 0 To strToCheck.Length - 1
            If Not UCase(strToCheck(intPosition)) Like "[ABCDEFGHIJKLMNOPQRSTUVWXYZ]" Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Logs in with the built-in account and stores the ticket in the module-level sTicketId. A
    ''' Nothing result compares equal to "" in VB and comes back as "".
    ''' </summary>
    Function GetTicketID() As String

        sTicketId = sGARVIVOSoapDaten.logIn("<GARVIVO_USERNAME>", "<GARVIVO_PASSWORD>", "<GARVIVO_APP_ID>")
        If sTicketId <> "" Then
            Return sTicketId
        Else
            sTicketId = ""
            Return sTicketId
        End If
    End Function
    ''' <summary>
    ''' Only "GARVIVO" triggers a login. For any other verband, the previously stored sTicketId is
    ''' returned unchanged, or the failure message shows if it is empty.
    ''' </summary>
    Function GetTicketid_user_pass(ByVal username As String, ByVal password As String, ByVal verband As String) As String

        If verband = "GARVIVO" Then
            sTicketId = sGARVIVOSoapDaten.logIn(username, password, "<GARVIVO_APP_ID>")
        End If
        If sTicketId <> "" Then
            Return sTicketId
        Else
            sTicketId = ""
            MsgBox("Die Anmeldung am Verbandsserver ist fehlgeschlagen, kontrollieren Sie Ihre Zugangsdaten !", MsgBoxStyle.Critical, "Anmeldung fehlgeschlagen")
            Return sTicketId
        End If

    End Function
    ''' <summary>
    ''' Walks indices 1 to Count, so fForms is indexed from 1; the name comparison is exact and
    ''' case-sensitive.
    ''' </summary>
    Function FindForms(ByVal sForm As String) As Boolean
        Dim i As Int16
        FindForms = False
        For i = 1 To fForms.Count
            If fForms.Item(i) = sForm Then
                FindForms = True
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' With sRDP "0" the saved position for this form name is applied; a form with no saved row
    ''' keeps its current position. Any other sRDP pins the form to the top-left corner.
    ''' </summary>
    Function LoadFormPos(ByVal ctlForm As Form) As Boolean


        If sRDP = "0" Then
            Dim Recpos As New ADODB.Recordset
            Recpos.Open("select * from positionen where name = '" & Replace(ctlForm.Name, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            If Not Recpos.EOF And Not Recpos.BOF Then
                ctlForm.Left = IstNullN(Recpos.Fields("formLeft").Value)
                ctlForm.Top = IstNullN(Recpos.Fields("formtop").Value)
            End If
            Recpos.Close()
        Else
            ctlForm.Left = 0
            ctlForm.Top = 0
        End If

    End Function
    ''' <summary>
    ''' Upsert keyed on the form name: a new row when none exists, otherwise the first matching row
    ''' gets the current Left and Top. LoadFormPos later reads these values.
    ''' </summary>
    Function SaveFormPos(ByVal ctlForm As Form) As Boolean

        Dim Recpos As New ADODB.Recordset
        Dim bOk As Boolean
        Recpos.Open("select * from positionen where name = '" & Replace(ctlForm.Name, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

        If Recpos.EOF And Recpos.BOF Then
            Recpos.AddNew()
            Recpos.Fields("formleft").Value = ctlForm.Left
            Recpos.Fields("formtop").Value = ctlForm.Top
            Recpos.Fields("name").Value = ctlForm.Name
            Recpos.Update()
        Else
            Recpos.Fields("formleft").Value = ctlForm.Left
            Recpos.Fields("formtop").Value = ctlForm.Top
            Recpos.Update()
        End If
        Recpos.Close()

    End Function
    ''' <summary>
    ''' Row 0 is included, so header captions can match too; the comparison uses the displayed text,
    ''' not the underlying data.
    ''' </summary>
    Function checkgrdentry(ByVal sString As String, ByVal ncol As Integer, ByVal grd As C1FlexGrid) As Boolean
        ' checken ob ein Eintrag in der Spalte vorhanden ist
        Dim nRow, nCounter As Integer
        Dim bBack As Boolean
        bBack = False
        nRow = 0
        nCounter = 0
        For nRow = 0 To grd.Rows.Count - 1
            If grd.GetCellRange(nRow, ncol).DataDisplay = sString Then
                bBack = True
                Exit For
            End If
        Next
        Return bBack
    End Function
    ''' <summary>
    ''' Gives the first matching row index. When nothing matches the result is 1, the same as a
    ''' match in row 1.
    ''' </summary>
    Function checkgrdrowlocation(ByVal sString As String, ByVal ncol As Integer, ByVal grd As C1FlexGrid) As Integer
        ' checken ob ein Eintrag in der Spalte vorhanden ist
        Dim nRow, nCounter As Integer
        Dim nBack As Integer
        nBack = 1
        nRow = 0
        nCounter = 0
        For nRow = 0 To grd.Rows.Count - 1
            If grd.GetCellRange(nRow, ncol).DataDisplay = sString Then
                nBack = nRow
                Exit For
            End If
        Next
        Return nBack
    End Function
    ''' <summary>
    ''' Counts every row, header included, whose displayed text equals sString. True means at least
    ''' two matches, so a value present once, such as the entry just made, does not count.
    ''' </summary>
    Function checkdblEntry(ByVal grddaten As C1FlexGrid, ByVal nCol As Integer, ByVal sString As String) As Boolean
        ' checken auf mehrere Einträge
        Dim nRow, nCounter As Integer
        Dim bBack As Boolean
        bBack = False
        nRow = 0
        nCounter = 0
        For nRow = 0 To grddaten.Rows.Count - 1
            Dim C1Range As CellRange = grddaten.GetCellRange(nRow, nCol)
            If C1Range.DataDisplay = sString Then
                nCounter = nCounter + 1
            End If
        Next
        If nCounter > 1 Then
            bBack = True
        Else
            bBack = False
        End If
        Return bBack
    End Function
    Function checkdblEntryErnteBlueh(ByVal grddaten As C1FlexGrid, ByVal nCol As Integer, ByVal sString As String) As Boolean
        ' checken auf mehrere Einträge
        Dim nRow, nCounter As Integer
        Dim bBack As Boolean
        bBack = False
        nRow = 0
        nCounter = 0
        For nRow = 0 To grddaten.Rows.Count - 1
            Dim C1Range As CellRange = grddaten.GetCellRange(nRow, nCol)
            ' The key joins the cell's raw Data and its display text with a dash, e.g. Data 5
            ' shown as "Wiese A" gives "5-Wiese A"; sString must be built the same way.
            If grddaten.GetCellRange(nRow, nCol).Data & "-" & C1Range.DataDisplay = sString Then
                nCounter = nCounter + 1
            End If
        Next
        If nCounter > 1 Then
            bBack = True
        Else
            bBack = False
        End If
        Return bBack
    End Function
    ''' <summary>
    ''' Starts at row 1, skipping the header, and counts cells whose display text converts to True.
    ''' The result is True only for three or more, e.g. two checked rows give False. A display text
    ''' that CBool cannot convert throws.
    ''' </summary>
    Function checkdblEntryMaschinen(ByVal grddaten As C1FlexGrid, ByVal nCol As Integer, ByVal bCheck As Boolean) As Boolean
        ' checken auf mehrere Einträge
        Dim nRow, nCounter As Integer
        Dim bBack As Boolean
        bBack = False
        nRow = 0
        nCounter = 0
        For nRow = 1 To grddaten.Rows.Count - 1
            Dim C1Range As CellRange = grddaten.GetCellRange(nRow, nCol)
            If CBool(C1Range.DataDisplay) Then
                nCounter = nCounter + 1
            End If
        Next
        If nCounter > 2 Then
            bBack = True
        Else
            bBack = False
        End If
        Return bBack
    End Function
    ''' <summary>
    ''' DBNull becomes ""; any other value is converted to its string form.
    ''' </summary>
    Function IstNull(ByVal sData As Object) As String
        If IsDBNull(sData) = True Then
            IstNull = ""
        Else
            IstNull = sData
        End If
    End Function
    ''' <summary>
    ''' The result is pasted into SQL text. When sAccess is 0 it is always "1" whatever is passed;
    ''' otherwise the argument is returned as text. IstFalse below does the same with "0", and
    ''' IstAktiv ignores its argument entirely.
    ''' </summary>
    Function IstTrue(ByVal sData As Object) As String
        If sAccess = 0 Then
            IstTrue = 1
        Else
            IstTrue = sData
        End If
    End Function
    Function IstFalse(ByVal sData As Object) As String
        If sAccess = 0 Then
            IstFalse = 0
        Else
            IstFalse = sData
        End If
    End Function
    Function IstAktiv(ByVal sData As Object) As String
        If sAccess = 0 Then
            IstAktiv = 1
        Else
            IstAktiv = -1
        End If
    End Function
    ''' <summary>
    ''' Date.Parse uses the current culture and throws on unparsable input, which is why
    ''' ErnteBluehCheck calls it only after IsDate. Day and month are padded to two digits, e.g. day
    ''' 7 of month 9 gives "07.09." followed by the year.
    ''' </summary>
    Function IstFormatDate(ByVal sData As Object) As String
        Dim Datum As Date = Date.Parse(sData)
        Dim tag As String = Datum.Day
        If tag.Length = 1 Then tag = "0" & tag
        Dim monat As String = Datum.Month
        If monat.Length = 1 Then monat = "0" & monat
        Dim jahr As String = Datum.Year
        Return tag & "." & monat & "." & jahr
    End Function
    ''' <summary>
    ''' The input is encoded as UTF-8 bytes and converted to ISO-8859-1, where characters outside
    ''' that set become "?". The bytes are then decoded with the system's default code page, e.g.
    ''' "ü" turns into the single byte of its Latin-1 form before decoding.
    ''' </summary>
    Function ZeichensatzAnpassen(ByVal input As String) As String
        'ISO-8859-1 oder ANSI
        Dim encodingUtf8 = Encoding.GetEncoding("utf-8")
        Dim encoding2 = Encoding.GetEncoding("iso-8859-1")

        Dim bytes As Byte() = encodingUtf8.GetBytes(input)
        Dim value = Encoding.Convert(encodingUtf8, encoding2, bytes)
        Return Encoding.Default.GetString(value)
    End Function


    ''' <summary>
    ''' DBNull yields Nothing, which for a Date is the default value Date.MinValue; anything else
    ''' goes through CDate and so through the current culture's date parsing.
    ''' </summary>
    Function dbNullDatum(ByVal dDatum As Object) As Date
        If IsDBNull(dDatum) Then
            Return Nothing
        Else
            Return CDate(dDatum)
        End If
    End Function
End Module
