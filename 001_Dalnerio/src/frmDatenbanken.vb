Imports System.IO
Imports ADODB

''' <summary>
''' The form lists the farm databases named in dbDaten.ini, creates new ones, deletes them and
''' switches the shared connection conn to one of them. New databases are built through newconn,
''' while every row copied into them is read from conn, so the rows come from whatever database is
''' loaded when cmdNeu is clicked. The ini is read under sLocalPath and the .mdb files are found
''' under sAppPath.
''' </summary>
Public Class frmDatenbanken
    ''' <summary>
    ''' Connection to the database being created. cmdNeu_Click opens it, CreateTables and FillTables
    ''' execute on it without opening it themselves, and cmdNeu_Click closes it again after its
    ''' success message, so those two methods only work between that Open and Close.
    ''' </summary>
    Dim newconn As New ADODB.Connection
    ''' <summary>
    ''' Runs when the form opens and fills the grid from the ini, so the list is current each time
    ''' the form is shown.
    ''' </summary>
    Private Sub frmDatenbanken_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sDBDaten = sLocalPath & "dbdaten.ini"
        Call FindDatenbanken()
    End Sub
    ''' <summary>
    ''' Sets the image of one cell to whatever picDelete currently shows. The cell's text is not
    ''' touched, so the icon can sit beside any value in that cell.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer) '	Hinzufügen eines Papierkorbs in ein Grid
        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)
    End Sub
    ''' <summary>
    ''' Every section of dbDaten.ini is one farm, and its name is also the base name of that farm's
    ''' .mdb file.
    ''' </summary>
    Private Sub FindDatenbanken() 'Liest alle Betriebe aus der dbDaten.ini
        ' Index into SectionArray, so the matching grid row is always loopC + 1.
        Dim loopC As Integer
        Dim SectionArray As New ArrayList
        Dim ini As New IniFile

        ' The ini lives under sLocalPath, while the .mdb files it names are opened, copied and
        ' deleted under sAppPath by the other handlers.
        ini.FileName = sLocalPath & "dbDaten.ini"
        ' The grid shows the section names in the order IniFile returns them.
        SectionArray = ini.SectionNames
        ' Row 0 is the header. Cutting back to one row drops the old entries so a refresh does not
        ' list them twice.
        grdDatenbanken.Rows.Count = 1
        ' With no sections the loop body never runs and the grid keeps only its header row.
        For loopC = 0 To SectionArray.Count - 1
            ' AddItem appends at the end. After the reset to one row, the first section lands in
            ' row 1, the second in row 2, and so on, which is why the items below are addressed as
            ' loopC + 1.
            grdDatenbanken.AddItem("")
            ' Column 0 gets a new GUID on every refresh, so it cannot identify a database from one
            ' refresh to the next.
            grdDatenbanken.Item(loopC + 1, 0) = CreateGUID()
            ' Example: sections Hof and Alm give row 1 = Hof and row 2 = Alm in column 1. This is
            ' the text that the select, create and delete handlers read back as the file base
            ' name.
            grdDatenbanken.Item(loopC + 1, 1) = SectionArray.Item(loopC)
            ' Column 2 carries the trash icon, and grdDatenbanken_MouseClick treats a click in
            ' that column as a delete request.
            AddDelPic(grdDatenbanken, loopC + 1, 2)
        Next
    End Sub
    ''' <summary>
    ''' Every change in this form is written at the moment it is made, so closing discards nothing.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the controls first, then registers the form in fForms under its class name.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The key must match the one removed in Dispose, or the entry stays registered after the
        ' form is gone.
        fForms.Add("frmDatenbanken", "frmDatenbanken", ,)
    End Sub
    ''' <summary>
    ''' Creates a new farm database. It copies the template file, records the farm in dbDaten.ini
    ''' and runs the table scripts. It then copies the checked groups of rows from the loaded
    ''' database.
    ''' </summary>
    Private Sub cmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeu.Click
        ' Name typed by the user. It becomes the ini section, the .mdb base name under sAppPath
        ' and part of the success message.
        Dim strDBName As String = ""
        ' rs reads top-level rows from conn and rs_akt writes each one into newconn.
        Dim rs As New ADODB.Recordset
        Dim rs_akt As New ADODB.Recordset
        ' rs_Q reads the dependent rows of the current rs row from conn and rs_Z writes them into
        ' newconn. The parent and child pairs are separate objects, so both can be open at once.
        Dim rs_Q As New ADODB.Recordset
        Dim rs_Z As New ADODB.Recordset
        Dim ini As New IniFile
        Dim loopC As Integer = 0
        ' Name of the grid row chosen as the source file. It stays empty when no row is selected.
        Dim strSelectDBName As String = ""
        ' Path of the source file relative to sAppPath. Both assignments below start it with a
        ' backslash, so sAppPath & sQuellDb yields a full path.
        Dim sQuellDb As String = ""
        ' Same ini file that FindDatenbanken reads, so the section written below appears in the
        ' grid after the refresh at the end.
        ini.FileName = sLocalPath & "dbDaten.ini"
        ' InputBox returns "" both on Cancel and on empty input, so both cases end here.
        strDBName = InputBox("Name des Betriebes", "Bitte geben Sie den Namen des Betriebes an !")
        If strDBName = "" Then
            Exit Sub
        End If
        ' Starts at 1 because row 0 is the header.
        For loopC = 1 To grdDatenbanken.Rows.Count - 1
            ' Selected reflects the grid's highlighted rows, not the cursor row, so a row counts
            ' only once it is highlighted.
            If grdDatenbanken.Rows.Item(loopC).Selected = True Then
                ' When several rows are selected, the last selected one wins, because the loop
                ' keeps overwriting the value.
                strSelectDBName = grdDatenbanken.Item(loopC, 1)
            End If
        Next
        ' File.Copy will not overwrite an existing target, so the old snapshot is removed first.
        If System.IO.File.Exists(sAppPath & "\backup\Dalneriobackup.mdb") = True Then
            System.IO.File.Delete(sAppPath & "\backup\Dalneriobackup.mdb")
        End If
        ' The snapshot is taken on every click, even when the chosen name later turns out to be
        ' taken.
        System.IO.File.Copy(sAppPath & "\Dalnerio.mdb", sAppPath & "\backup\Dalneriobackup.mdb")
        ' Empty exactly when the loop above found no selected row.
        If strSelectDBName = "" Then
            ' The message only informs. Creation goes on with the template as the source file.
            MsgBox("Da keine bestehende Datenbank markiert wurde, wird die Standarddatenbank als Quelle genommen!", MsgBoxStyle.Information, "Datenbankauswahl")
            ' This is the empty template database kept in backup, not the snapshot made just
            ' above; the steps below add the settings, activities and checked rows to its copy.
            sQuellDb = "\backup\Dalnerio.mdb"
        Else
            ' The text in column 1 is the ini section name, which is also the file base name. A
            ' section "Hof" therefore maps to sAppPath\Hof.mdb.
            sQuellDb = "\" & strSelectDBName & ".mdb"
        End If
        If strDBName = "" Then
            Exit Sub
        End If


        ' If the source file is missing, nothing further happens and no message is shown. The ini
        ' entry is only written inside this branch.
        If System.IO.File.Exists(sAppPath & sQuellDb) = True Then
            ' File.Copy throws when the target exists. This check turns that case into a message
            ' before anything is written.
            If System.IO.File.Exists(sAppPath & "\" & strDBName & ".mdb") = True Then
                MsgBox("Betriebsname schon vorhanden, bitte wählen Sie einen anderen Namen !", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' The new file starts as a byte copy of the source file. Example: name Hof2 with row
            ' Hof selected copies sAppPath\Hof.mdb to sAppPath\Hof2.mdb. With no row selected, it
            ' copies sAppPath\backup\Dalnerio.mdb instead. The rows added further down still come
            ' from conn, which need not be the selected file.
            System.IO.File.Copy(sAppPath & sQuellDb, sAppPath & "\" & strDBName & ".mdb")
            ' The section name is what FindDatenbanken lists and what the delete and load handlers
            ' use as file name, so it must equal the .mdb base name used in the copy above.
            ini.WriteString(strDBName, "Datenbank", strDBName)
            ' A failed open only shows the message, and the handler then carries on with the next
            ' steps.
            Try
                ' Jet 4.0 OLE DB provider on the file that was just copied.
                newconn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\" & strDBName & ".mdb")
            Catch
                ' In a Catch block, Err holds the exception that was just caught, so its
                ' Description is the provider's message.
                MsgBox(Err.Description)
            End Try
            ' The wait cursor covers only the two script runs.
            Me.Cursor = Cursors.WaitCursor
            ' DoEvents lets the wait cursor repaint before the blocking table scripts start.
            Application.DoEvents()
            ' Builds the schema from LVW.CDB on newconn. The fill script and every copy below
            ' write into these tables.
            Call CreateTables()
            ' FillTables runs LVW.fill the same way, one statement per line with failures skipped
            ' silently, so it has to come after CreateTables has built the tables.
            Call FillTables()

            ' The default cursor returns here, so the row copies below run without the wait
            ' cursor.
            Me.Cursor = Cursors.Default
            'Einstellungen
            rs.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            ' Do ... Loop Until runs its body before testing, so an empty source has to be caught
            ' here. The same guard precedes every copy loop below.
            If Not rs.EOF And Not rs.BOF Then
                ' One pass per settings row in conn. Each pass copies only the columns named
                ' below, so any other column of the target keeps its default in the new row.
                Do
                    ' The target table is reopened for every source row and closed after Update,
                    ' so only one new row is pending at a time.
                    rs_akt.Open("Select * from einstellungen", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' AddNew starts an empty pending row in the target. The assignments below fill
                    ' it, and Update writes it.
                    rs_akt.AddNew()
                    ' Codes are copied unchanged, so keys and references between the copied tables
                    ' keep matching. For example, Mittelwirkstoffe.Mittelnr still points at the
                    ' mittel.Code written further down.
                    rs_akt.Fields("Code").value = rs.Fields("code").value
                    rs_akt.Fields("wirtschaftsjahr").value = rs.Fields("wirtschaftsjahr").value
                    rs_akt.Fields("downloaddate").value = rs.Fields("downloaddate").value
                    rs_akt.Fields("buchungsartcode").value = rs.Fields("buchungsartcode").value
                    rs_akt.Fields("einheitakt").value = rs.Fields("einheitakt").value
                    rs_akt.Fields("dosierungakt").value = rs.Fields("dosierungakt").value
                    rs_akt.Fields("saveflaechebuchung").value = rs.Fields("saveflaechebuchung").value
                    rs_akt.Fields("savehlbuchung").value = rs.Fields("savehlbuchung").value
                    rs_akt.Fields("saveeinsatzgrundbuchung").value = rs.Fields("saveeinsatzgrundbuchung").value
                    rs_akt.Fields("wert").value = rs.Fields("wert").value
                    rs_akt.Fields("lageranzeige").value = rs.Fields("lageranzeige").value
                    rs_akt.Fields("digitalesspritzheft").value = rs.Fields("digitalesspritzheft").value
                    rs_akt.Fields("updatevermerk").value = rs.Fields("updatevermerk").value
                    rs_akt.Fields("verbandcodeinsert").value = rs.Fields("verbandcodeinsert").value
                    rs_akt.Fields("showassistent").value = rs.Fields("showassistent").value
                    rs_akt.Fields("buchungsartcode").value = rs.Fields("buchungsartcode").value
                    rs_akt.Fields("mittelzulassungskontrolle").value = rs.Fields("mittelzulassungskontrolle").value
                    rs_akt.Fields("avantsysserver").value = rs.Fields("avantsysserver").value
                    rs_akt.Fields("bezeichakt").value = rs.Fields("bezeichakt").value
                    rs_akt.Fields("hinweisakt").value = rs.Fields("hinweisakt").value
                    rs_akt.Fields("sortierungwiese").value = rs.Fields("sortierungwiese").value
                    rs_akt.Fields("konzentrationsberechnung").value = rs.Fields("konzentrationsberechnung").value
                    rs_akt.Fields("mittelmengenkontrolle").value = rs.Fields("mittelmengenkontrolle").value
                    rs_akt.Fields("ausbringungcode").value = rs.Fields("ausbringungcode").value
                    rs_akt.Fields("preisabweichungskontrolle").value = rs.Fields("preisabweichungskontrolle").value
                    rs_akt.Fields("einsatzgrundduengung").value = rs.Fields("einsatzgrundduengung").value
                    rs_akt.Fields("keinestandardper_mas_buchung").value = rs.Fields("keinestandardper_mas_buchung").value
                    rs_akt.Fields("buchungvermerkvorlage").value = rs.Fields("buchungvermerkvorlage").value
                    rs_akt.Fields("mittelmengebruttofl").value = rs.Fields("mittelmengebruttofl").value
                    rs_akt.Fields("multidb").value = rs.Fields("multidb").value
                    rs_akt.Fields("mittelhinweise").value = rs.Fields("mittelhinweise").value
                    ' An ADODB error here is not caught. It ends the handler with the new file and
                    ' its ini entry already in place.
                    rs_akt.Update()
                    rs_akt.Close()
                    ' Advancing after the write makes the Loop Until test see EOF right after the
                    ' last source row.
                    rs.MoveNext()
                Loop Until rs.EOF = True
            End If
            ' rs has to be closed before it can be reopened on newconn just below.
            rs.Close()
            'Wirtschaftsjahr anlegen!
            rs.Open("Select * from einstellungen", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' A row holding the current nWirtschaftsJahr is added only when no settings row came
            ' from conn and the template file held none either.
            If rs.EOF = True And rs.BOF = True Then
                ' Only wirtschaftsjahr is set, so every other column of this row takes its table
                ' default.
                rs.AddNew()
                ' nWirtschaftsJahr is the shared working year of the running program, not a value
                ' read from either database.
                rs.Fields("wirtschaftsjahr").value = nWirtschaftsJahr
                rs.Update()
            End If
            ' Closed so rs is free again for the optional copies below.
            rs.Close()

            ' These twelve activities are inserted on every creation with new codes, without
            ' checking what the copied file or the settings copy already holds. Aktiv gets the -1
            ' that the queries here use for active rows.
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Pflanzenschutz', '-1')")
            ' Each statement calls CreateGUID on its own, so the twelve rows get twelve distinct
            ' codes. The descriptions are fixed literals.
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Herbizidbehandlung', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Düngen', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Baumschnitt', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Zupfen', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Mulchen', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Dispenser aufhängen', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Ernte', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Rüsten', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Roden', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Maschinenpflege', '-1')")
            newconn.Execute("INSERT INTO Tatigkeiten(Code, Beschreibung, Aktiv) VALUES ('" & CreateGUID() & "', 'Grabungsarbeiten', '-1')")

            ' Only products with aktiv = -1 are taken. Each is followed by its active-ingredient,
            ' nutrient and reason-of-use rows from the three child tables.
            If chkMittelDuenger.Checked = True Then

                'Mittel/Dünger
                rs.Open("Select * from mittel where aktiv = -1", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF And Not rs.BOF Then
                    Do
                        ' Same pattern as the settings copy: the target is reopened for every
                        ' product row.
                        rs_akt.Open("Select * from mittel", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs_akt.AddNew()

                        ' The product code is kept because the three child queries below select
                        ' their rows by it.
                        rs_akt.Fields("Code").value = rs.Fields("code").value
                        rs_akt.Fields("aktiv").value = rs.Fields("aktiv").value
                        rs_akt.Fields("bezeichnung").value = rs.Fields("bezeichnung").value
                        rs_akt.Fields("hersteller").value = rs.Fields("hersteller").value
                        rs_akt.Fields("einheitnr").value = rs.Fields("einheitnr").value
                        rs_akt.Fields("mittelart").value = rs.Fields("mittelart").value
                        rs_akt.Fields("verwendungszweck").value = rs.Fields("verwendungszweck").value
                        rs_akt.Fields("einsatzmenge_hl").value = rs.Fields("einsatzmenge_hl").value
                        rs_akt.Fields("einsatzmenge_ha").value = rs.Fields("einsatzmenge_ha").value
                        rs_akt.Fields("hinweise").value = rs.Fields("hinweise").value
                        rs_akt.Fields("karenzzeit").value = rs.Fields("karenzzeit").value
                        rs_akt.Fields("anmerkungeinschraenkung").value = rs.Fields("anmerkungeinschraenkung").value
                        rs_akt.Fields("tag").value = rs.Fields("tag").value
                        rs_akt.Fields("monat").value = rs.Fields("monat").value
                        rs_akt.Fields("wirkungsweise").value = rs.Fields("wirkungsweise").value
                        rs_akt.Fields("handelsregisternr").value = rs.Fields("handelsregisternr").value
                        rs_akt.Fields("maxdosis").value = rs.Fields("maxdosis").value
                        rs_akt.Fields("giftklasse").value = rs.Fields("giftklasse").value
                        rs_akt.Fields("karenzzeit_bio").value = rs.Fields("karenzzeit_bio").value
                        rs_akt.Fields("karenzzeit_gesetz").value = rs.Fields("karenzzeit_gesetz").value
                        rs_akt.Fields("eancode").value = rs.Fields("eancode").value
                        rs_akt.Fields("maxbehandlung").value = rs.Fields("maxbehandlung").value
                        rs_akt.Fields("ausbringung").value = rs.Fields("ausbringung").value
                        rs_akt.Fields("wiedereintritt").value = rs.Fields("wiedereintritt").value
                        rs_akt.Fields("zulassungsstatus").value = rs.Fields("zulassungsstatus").value
                        rs_akt.Fields("pflart").value = rs.Fields("pflart").value
                        rs_akt.Fields("erstellung").value = rs.Fields("erstellung").value
                        rs_akt.Fields("aenderung").value = rs.Fields("aenderung").value
                        rs_akt.Fields("karenzbesch").value = rs.Fields("karenzbesch").value
                        rs_akt.Fields("maxdosisproanw").value = rs.Fields("maxdosisproanw").value
                        rs_akt.Fields("mittelcodevb").value = rs.Fields("mittelcodevb").value
                        rs_akt.Fields("bienengefahr").value = rs.Fields("bienengefahr").value
                        rs_akt.Update()
                        ' rs_akt is closed before the child copies, so rs_akt and rs_Z never hold
                        ' pending rows at the same time.
                        rs_akt.Close()
                        ' SqlText doubles single quotes so the literal stays closed. A code a'b is
                        ' sent as 'a''b'.
                        rs_Q.Open("Select * from Mittelwirkstoffe where mittelnr ='" & SqlText(rs.Fields("code").value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        ' Do While tests before its body, so a product without ingredients goes
                        ' straight to the Close below. No EOF/BOF guard is needed here, unlike the
                        ' Do ... Loop Until loops.
                        Do While Not rs_Q.EOF
                            ' Target reopened and closed for every child row, like the parent
                            ' tables.
                            rs_Z.Open("Select * from Mittelwirkstoffe", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rs_Z.AddNew()
                            rs_Z.Fields("Code").value = rs_Q.Fields("code").value
                            rs_Z.Fields("Bezeichnung").value = rs_Q.Fields("Bezeichnung").value
                            rs_Z.Fields("Menge_Einheit").value = rs_Q.Fields("Menge_Einheit").value
                            ' Copied as is, so it still equals the product code written at the top
                            ' of this pass.
                            rs_Z.Fields("Mittelnr").value = rs_Q.Fields("Mittelnr").value
                            rs_Z.Fields("Wirkstoffnr").value = rs_Q.Fields("Wirkstoffnr").value
                            rs_Z.Update()
                            rs_Z.Close()
                            rs_Q.MoveNext()
                        Loop
                        ' rs_Q must be closed before it is reused for the nutrient query.
                        rs_Q.Close()
                        '******** Nährstoffe
                        rs_Q.Open("Select * from Mittelnaehrstoffe where mittelnr ='" & SqlText(rs.Fields("code").value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        Do While Not rs_Q.EOF
                            rs_Z.Open("Select * from Mittelnaehrstoffe", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rs_Z.AddNew()
                            ' Child codes are kept as well, so the rows match those in conn one to
                            ' one.
                            rs_Z.Fields("Code").value = rs_Q.Fields("code").value
                            rs_Z.Fields("Bezeichnung").value = rs_Q.Fields("Bezeichnung").value
                            rs_Z.Fields("Menge_Einheit").value = rs_Q.Fields("Menge_Einheit").value
                            rs_Z.Fields("Mittelnr").value = rs_Q.Fields("Mittelnr").value
                            rs_Z.Fields("naehrstoffnr").value = rs_Q.Fields("naehrstoffnr").value
                            rs_Z.Update()
                            rs_Z.Close()
                            rs_Q.MoveNext()
                        Loop
                        rs_Q.Close()
                        ' Reasons of use for the same product, selected by the same product code.
                        rs_Q.Open("Select * from Mitteleinsatzgrund where mittelnr ='" & SqlText(rs.Fields("code").value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        Do While Not rs_Q.EOF
                            rs_Z.Open("Select * from Mitteleinsatzgrund", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rs_Z.AddNew()
                            rs_Z.Fields("Code").value = rs_Q.Fields("code").value
                            rs_Z.Fields("Bezeichnung").value = rs_Q.Fields("Bezeichnung").value
                            rs_Z.Fields("Mittelnr").value = rs_Q.Fields("Mittelnr").value
                            rs_Z.Fields("Einsatzgrundnr").value = rs_Q.Fields("Einsatzgrundnr").value
                            rs_Z.Update()
                            rs_Z.Close()
                            rs_Q.MoveNext()
                        Loop
                        rs_Q.Close()
                        ' The product cursor advances only after all three child tables are done,
                        ' so each product's children are written right after it.
                        rs.MoveNext()
                    Loop Until rs.EOF = True
                End If
                ' Closed inside the If, because rs was opened only when the box is checked.
                rs.Close()
            End If


            ' Every group and every person is copied, active or not, since neither query filters.
            If chkPersonen.Checked = True Then
                'Personen
                rs.Open("Select * from personengruppe", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF And Not rs.BOF Then
                    Do
                        ' Same per-row reopen of the target as in the other copies.
                        rs_akt.Open("Select * from personengruppe", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs_akt.AddNew()
                        rs_akt.Fields("Code").value = rs.Fields("code").value
                        rs_akt.Fields("aktiv").value = rs.Fields("aktiv").value
                        rs_akt.Fields("bezeichnung").value = rs.Fields("bezeichnung").value
                        rs_akt.Update()
                        rs_akt.Close()
                        rs.MoveNext()
                    Loop Until rs.EOF = True
                End If
                rs.Close()
                ' Persons are copied after all groups are in place.
                rs.Open("Select * from personen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF And Not rs.BOF Then
                    Do
                        rs_akt.Open("Select * from personen", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs_akt.AddNew()
                        rs_akt.Fields("Code").value = rs.Fields("code").value
                        rs_akt.Fields("vorname").value = rs.Fields("vorname").value
                        rs_akt.Fields("nachname").value = rs.Fields("nachname").value
                        rs_akt.Fields("strasse").value = rs.Fields("strasse").value
                        rs_akt.Fields("plz").value = rs.Fields("plz").value
                        rs_akt.Fields("ort").value = rs.Fields("ort").value
                        rs_akt.Fields("land").value = rs.Fields("land").value
                        rs_akt.Fields("steuernr").value = rs.Fields("steuernr").value
                        rs_akt.Fields("mwstr").value = rs.Fields("mwstr").value
                        rs_akt.Fields("tel").value = rs.Fields("tel").value
                        rs_akt.Fields("fax").value = rs.Fields("fax").value
                        rs_akt.Fields("mobil").value = rs.Fields("mobil").value
                        rs_akt.Fields("aktiv").value = rs.Fields("aktiv").value
                        rs_akt.Fields("kategorienr").value = rs.Fields("kategorienr").value
                        rs_akt.Fields("email").value = rs.Fields("email").value
                        rs_akt.Fields("standard").value = rs.Fields("standard").value
                        rs_akt.Fields("verbandcode").value = rs.Fields("verbandcode").value
                        rs_akt.Fields("gruppe").value = rs.Fields("gruppe").value
                        rs_akt.Fields("kuerzel").value = rs.Fields("kuerzel").value
                        rs_akt.Update()
                        rs_akt.Close()
                        rs.MoveNext()
                    Loop Until rs.EOF = True
                End If
                rs.Close()
            End If

            'Maschinen
            If chkMaschinen.Checked = True Then
                ' Every machine row, without a filter on aktiv.
                rs.Open("Select * from maschinen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF And Not rs.BOF Then
                    Do
                        rs_akt.Open("Select * from maschinen", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs_akt.AddNew()
                        rs_akt.Fields("Code").value = rs.Fields("code").value
                        rs_akt.Fields("bezeichnung").value = rs.Fields("bezeichnung").value
                        rs_akt.Fields("kennzeichen").value = rs.Fields("kennzeichen").value
                        rs_akt.Fields("kaufjahr").value = rs.Fields("kaufjahr").value
                        rs_akt.Fields("aktiv").value = rs.Fields("aktiv").value
                        rs_akt.Fields("standard").value = rs.Fields("standard").value
                        rs_akt.Fields("spruhgerat").value = rs.Fields("spruhgerat").value
                        rs_akt.Fields("nutzdauer").value = rs.Fields("nutzdauer").value
                        rs_akt.Fields("geraeteartcode").value = rs.Fields("geraeteartcode").value
                        rs_akt.Fields("verbandcode").value = rs.Fields("verbandcode").value
                        rs_akt.Fields("standardeinsatz").value = rs.Fields("standardeinsatz").value
                        rs_akt.Fields("inhalt").value = rs.Fields("inhalt").value
                        rs_akt.Update()

                        rs_akt.Close()
                        rs.MoveNext()
                    Loop Until rs.EOF = True
                End If
                rs.Close()
            End If
            ' All rows of Betriebe, without a filter, with the columns listed below.
            If chkbetrieb.Checked = True Then
                rs.Open("Select * from Betriebe", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF And Not rs.BOF Then
                    Do
                        rs_akt.Open("Select * from Betriebe", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs_akt.AddNew()
                        rs_akt.Fields("Code").value = rs.Fields("code").value
                        rs_akt.Fields("Firma").value = rs.Fields("Firma").value
                        rs_akt.Fields("Vorname").value = rs.Fields("Vorname").value
                        rs_akt.Fields("Nachname").value = rs.Fields("Nachname").value
                        rs_akt.Fields("Strasse").value = rs.Fields("Strasse").value
                        rs_akt.Fields("Plz").value = rs.Fields("Plz").value
                        rs_akt.Fields("Ort").value = rs.Fields("Ort").value
                        rs_akt.Fields("Aktiv").value = rs.Fields("Aktiv").value
                        rs_akt.Fields("standard").value = rs.Fields("standard").value
                        rs_akt.Fields("Vermarktungsbetrieb").value = rs.Fields("Vermarktungsbetrieb").value
                        rs_akt.Fields("Betriebsleiter_vorname").value = rs.Fields("Betriebsleiter_vorname").value
                        rs_akt.Fields("Betriebsleiter_nachname").value = rs.Fields("Betriebsleiter_nachname").value
                        rs_akt.Fields("Betriebsleiter_Strasse").value = rs.Fields("Betriebsleiter_Strasse").value
                        rs_akt.Fields("Betriebsleiter_Ort").value = rs.Fields("Betriebsleiter_Ort").value
                        rs_akt.Fields("Betriebsleiter_PLZ").value = rs.Fields("Betriebsleiter_PLZ").value
                        rs_akt.Fields("OG").value = rs.Fields("OG").value
                        rs_akt.Fields("Qualitaetsprogramm").value = rs.Fields("Qualitaetsprogramm").value
                        rs_akt.Fields("MitgliedNr").value = rs.Fields("MitgliedNr").value
                        rs_akt.Fields("anbauartcode").value = rs.Fields("anbauartcode").value
                        rs_akt.Fields("dwlUsername").value = rs.Fields("dwlUsername").value
                        rs_akt.Fields("dwlpassword").value = rs.Fields("dwlpassword").value
                        rs_akt.Fields("Beratungsorg").value = rs.Fields("Beratungsorg").value
                        rs_akt.Fields("Berater").value = rs.Fields("Berater").value
                        rs_akt.Fields("email").value = rs.Fields("email").value
                        rs_akt.Fields("telnr").value = rs.Fields("telnr").value
                        rs_akt.Fields("Erstehilfe").value = rs.Fields("Erstehilfe").value
                        rs_akt.Fields("Sicherheit").value = rs.Fields("Sicherheit").value
                        rs_akt.Fields("Betriebsflaeche").value = rs.Fields("Betriebsflaeche").value
                        rs_akt.Update()

                        rs_akt.Close()
                        rs.MoveNext()
                    Loop Until rs.EOF = True
                End If
                rs.Close()
            End If

            'Katasterdaten
            If radKat_no_Globalgap.Checked = True Then
                ' Both cadastral options copy every Grundparzelle. They differ only in which
                ' Wiesenabschnitte, and the meadows, cultures and varieties behind them, follow.
                rs.Open("Select * from grundparzellen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                ' Every parcel row is copied, with no filter on aktiv or on the year.
                If Not rs.EOF And Not rs.BOF Then
                    Do
                        ' Target reopened for each parcel, like the other copies.
                        rs_akt.Open("Select * from grundparzellen", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        rs_akt.AddNew()
                        ' The kept code and wiesencode keep parcels linked to the meadows copied
                        ' further down.
                        rs_akt.Fields("Code").value = rs.Fields("code").value
                        rs_akt.Fields("parzellnr").value = rs.Fields("parzellnr").value
                        rs_akt.Fields("kgnr").value = rs.Fields("kgnr").value
                        rs_akt.Fields("kgbez").value = rs.Fields("kgbez").value
                        rs_akt.Fields("parzellflaeche").value = rs.Fields("parzellflaeche").value
                        rs_akt.Fields("aktiv").value = rs.Fields("aktiv").value
                        rs_akt.Fields("wiesencode").value = rs.Fields("wiesencode").value
                        rs_akt.Fields("wirtschaftsjahr").value = rs.Fields("wirtschaftsjahr").value
                        rs_akt.Update()
                        rs_akt.Close()
                        rs.MoveNext()
                    Loop Until rs.EOF = True
                End If
                rs.Close()
                ' This option takes sections with gap = 0 regardless of aktiv. The option below
                ' takes sections with aktiv = -1 regardless of gap.
                rs.Open("Select * from Wiesenabschnitte where gap = 0", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                ' The guard makes the whole section copy, including the lookups inside it, a no-op
                ' when no section matches.
                If Not rs.EOF And Not rs.BOF Then
                    Do
                        ' Each section is inserted with its source code. The meadow, culture and
                        ' variety it refers to are then found or inserted below.
                        rs_akt.Open("Select * from Wiesenabschnitte", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs_akt.AddNew()
                        rs_akt.Fields("Code").value = rs.Fields("code").value
                        rs_akt.Fields("parzellkodex").value = rs.Fields("parzellkodex").value
                        ' wiesencode, kulturcode and sortencode are read again from rs in the
                        ' lookups below, because rs_akt is already closed by then.
                        rs_akt.Fields("wiesencode").value = rs.Fields("wiesencode").value
                        rs_akt.Fields("flaeche").value = rs.Fields("flaeche").value
                        rs_akt.Fields("bruttoflaeche").value = rs.Fields("bruttoflaeche").value
                        rs_akt.Fields("sortencode").value = rs.Fields("sortencode").value
                        rs_akt.Fields("kulturcode").value = rs.Fields("kulturcode").value
                        rs_akt.Fields("aktiv").value = rs.Fields("aktiv").value
                        rs_akt.Fields("betriebscode").value = rs.Fields("betriebscode").value
                        rs_akt.Fields("katastergemeinde").value = rs.Fields("katastergemeinde").value
                        rs_akt.Fields("msl").value = rs.Fields("msl").value
                        rs_akt.Fields("pflanzdatum").value = rs.Fields("pflanzdatum").value
                        rs_akt.Fields("rodedatum").value = rs.Fields("rodedatum").value
                        rs_akt.Fields("pflanzmenge").value = rs.Fields("pflanzmenge").value
                        rs_akt.Fields("wassermenge").value = rs.Fields("wassermenge").value
                        rs_akt.Fields("pflanzabstand").value = rs.Fields("pflanzabstand").value
                        rs_akt.Fields("reihenabstand").value = rs.Fields("reihenabstand").value
                        rs_akt.Fields("pflanzsystem").value = rs.Fields("pflanzsystem").value
                        rs_akt.Fields("bewaesserungsart").value = rs.Fields("bewaesserungsart").value
                        rs_akt.Fields("unterlage").value = rs.Fields("unterlage").value
                        rs_akt.Fields("klon").value = rs.Fields("klon").value
                        rs_akt.Fields("bemerkung").value = rs.Fields("bemerkung").value
                        rs_akt.Fields("planpfad").value = rs.Fields("planpfad").value
                        rs_akt.Fields("parzellnr_neu").value = rs.Fields("parzellnr_neu").value
                        rs_akt.Fields("herbizidstreifen").value = rs.Fields("herbizidstreifen").value
                        rs_akt.Fields("herbizidflaeche").value = rs.Fields("herbizidflaeche").value
                        rs_akt.Fields("mfr").value = rs.Fields("mfr").value
                        rs_akt.Fields("abstand_mfr").value = rs.Fields("abstand_mfr").value
                        rs_akt.Fields("verbandcode").value = rs.Fields("verbandcode").value
                        rs_akt.Fields("Gang").value = rs.Fields("Gang").value
                        rs_akt.Fields("Duesenart").value = rs.Fields("Duesenart").value
                        rs_akt.Fields("Druck").value = rs.Fields("Druck").value
                        rs_akt.Fields("Kmh").value = rs.Fields("Kmh").value
                        rs_akt.Fields("AnzahlDuesen").value = rs.Fields("AnzahlDuesen").value
                        rs_akt.Fields("Baumhoehe").value = rs.Fields("Baumhoehe").value
                        rs_akt.Fields("WiesenabschnittStatusCode").value = rs.Fields("WiesenabschnittStatusCode").value
                        rs_akt.Fields("Gap").value = rs.Fields("Gap").value
                        rs_akt.Fields("AltCode").value = rs.Fields("AltCode").value
                        rs_akt.Fields("Pilzresistent").value = rs.Fields("Pilzresistent").value
                        rs_akt.Fields("herbizidWassermenge").value = rs.Fields("herbizidWassermenge").value
                        rs_akt.Fields("Wirtschaftsjahr").value = rs.Fields("wirtschaftsjahr").value
                        rs_akt.Fields("Meereshoehe").value = rs.Fields("Meereshoehe").value
                        rs_akt.Fields("Markflaeche").value = rs.Fields("Markflaeche").value
                        ' The section row is written before its meadow, culture and variety are
                        ' looked up.
                        rs_akt.Update()
                        rs_akt.Close()

                        '*****Wiese
                        rs_Q.Open("Select * from wiesen where code ='" & SqlText(rs.Fields("wiesencode").value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        If Not rs_Q.EOF And Not rs_Q.BOF Then
                            ' Same code in the target. An empty result means insert, and a found
                            ' row is overwritten.
                            rs_Z.Open("Select * from wiesen where code='" & SqlText(rs.Fields("wiesencode").value) & "'", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            ' When the code already exists in the target, its fields are
                            ' overwritten with the values from the source.
                            If rs_Z.EOF = True Then
                                ' AddNew only when the target holds no row with this code.
                                ' Otherwise the assignments below edit the row that was found.
                                rs_Z.AddNew()
                            End If
                            ' On an existing row this writes back the code it already has.
                            rs_Z.Fields("Code").value = rs_Q.Fields("code").value
                            rs_Z.Fields("wiesenname").value = rs_Q.Fields("wiesenname").value
                            rs_Z.Fields("aktiv").value = rs_Q.Fields("aktiv").value
                            rs_Z.Fields("grundstuecksnr").value = rs_Q.Fields("grundstuecksnr").value
                            rs_Z.Fields("gesamtflaeche").value = rs_Q.Fields("gesamtflaeche").value
                            rs_Z.Fields("besitzverhaeltniscode").value = rs_Q.Fields("besitzverhaeltniscode").value
                            rs_Z.Fields("wiesenstatuscode").value = rs_Q.Fields("wiesenstatuscode").value
                            rs_Z.Fields("parzellen").value = rs_Q.Fields("parzellen").value
                            rs_Z.Fields("meereshoehe").value = rs_Q.Fields("meereshoehe").value
                            rs_Z.Fields("kg").value = rs_Q.Fields("kg").value
                            rs_Z.Fields("gesamtnettoflaeche").value = rs_Q.Fields("gesamtnettoflaeche").value
                            rs_Z.Fields("wirtschaftsjahr").value = rs_Q.Fields("wirtschaftsjahr").value
                            ' Example: sections A and B both refer to meadow W. The pass for A
                            ' inserts W, and the pass for B finds it and overwrites it with the
                            ' same values, so W ends up in the target once.
                            rs_Z.Update()
                            rs_Z.Close()
                        End If
                        ' Closed outside the If, because rs_Q was opened whether or not a meadow
                        ' was found.
                        rs_Q.Close()

                        '**** Kulturen
                        rs_Q.Open("Select * from kulturen where code ='" & SqlText(rs.Fields("kulturcode").value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        ' Cultures follow the same find-or-insert pattern, keyed by the section's
                        ' kulturcode.
                        If Not rs_Q.EOF And Not rs_Q.BOF Then
                            ' An empty result here means the culture is new to the target.
                            rs_Z.Open("Select * from kulturen where code ='" & SqlText(rs.Fields("kulturcode").value) & "'", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If rs_Z.EOF = True Then
                                rs_Z.AddNew()
                            End If
                            ' As with meadows, the code is written even when it is unchanged.
                            rs_Z.Fields("Code").value = rs_Q.Fields("code").value
                            rs_Z.Fields("Kulturname").value = rs_Q.Fields("Kulturname").value
                            rs_Z.Fields("aktiv").value = rs_Q.Fields("aktiv").value
                            rs_Z.Fields("verbandcode").value = rs_Q.Fields("verbandcode").value
                            rs_Z.Fields("Wirtschaftsjahr").value = rs_Q.Fields("Wirtschaftsjahr").value
                            rs_Z.Update()
                            rs_Z.Close()
                        End If
                        rs_Q.Close()

                        '******** Sorten
                        rs_Q.Open("Select * from sorten where code ='" & SqlText(rs.Fields("sortencode").value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        ' Varieties follow the same pattern, keyed by the section's sortencode.
                        If Not rs_Q.EOF And Not rs_Q.BOF Then
                            rs_Z.Open("Select * from sorten where code ='" & SqlText(rs.Fields("sortencode").value) & "'", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If rs_Z.EOF = True Then
                                rs_Z.AddNew()
                            End If
                            rs_Z.Fields("Code").value = rs_Q.Fields("code").value
                            rs_Z.Fields("sortenname").value = rs_Q.Fields("sortenname").value
                            rs_Z.Fields("aktiv").value = rs_Q.Fields("aktiv").value
                            ' Copied as is. The culture it names reaches the target only if some
                            ' copied section also refers to that culture.
                            rs_Z.Fields("kulturcode").value = rs_Q.Fields("kulturcode").value
                            rs_Z.Fields("Verbandcode").value = rs_Q.Fields("Verbandcode").value
                            rs_Z.Fields("verband").value = rs_Q.Fields("verband").value
                            rs_Z.Fields("vogcode").value = rs_Q.Fields("vogcode").value
                            rs_Z.Fields("Wirtschaftsjahr").value = rs_Q.Fields("Wirtschaftsjahr").value
                            rs_Z.Update()
                            rs_Z.Close()
                        End If
                        rs_Q.Close()

                        ' Next section. The meadow, culture and variety lookups repeat for each
                        ' one.
                        rs.MoveNext()
                    Loop Until rs.EOF = True
                End If
                ' rs was opened only inside this option, so it is closed here.
                rs.Close()
            End If

            ' radkeineKat has no branch of its own. With it, or with no option checked, no
            ' cadastral data is copied.
            If radAllKat.Checked = True Then
                ' Same parcel copy as in the option above.
                rs.Open("Select * from grundparzellen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF And Not rs.BOF Then
                    Do
                        rs_akt.Open("Select * from grundparzellen", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        rs_akt.AddNew()
                        rs_akt.Fields("Code").value = rs.Fields("code").value
                        rs_akt.Fields("parzellnr").value = rs.Fields("parzellnr").value
                        rs_akt.Fields("kgnr").value = rs.Fields("kgnr").value
                        rs_akt.Fields("kgbez").value = rs.Fields("kgbez").value
                        rs_akt.Fields("parzellflaeche").value = rs.Fields("parzellflaeche").value
                        rs_akt.Fields("aktiv").value = rs.Fields("aktiv").value
                        rs_akt.Fields("wiesencode").value = rs.Fields("wiesencode").value
                        rs_akt.Fields("wirtschaftsjahr").value = rs.Fields("wirtschaftsjahr").value
                        rs_akt.Update()
                        rs_akt.Close()
                        rs.MoveNext()
                    Loop Until rs.EOF = True
                End If
                rs.Close()
                ' Here the filter is aktiv = -1, so inactive sections are left out whatever their
                ' gap value.
                rs.Open("Select * from Wiesenabschnitte where aktiv = -1", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                ' From here on, each section is copied and its meadow, culture and variety are
                ' found or inserted exactly as in the gap = 0 option. Only the section filter
                ' differs.
                If Not rs.EOF And Not rs.BOF Then
                    Do
                        ' Same per-section target reopen as above.
                        rs_akt.Open("Select * from Wiesenabschnitte", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs_akt.AddNew()
                        rs_akt.Fields("Code").value = rs.Fields("code").value
                        rs_akt.Fields("parzellkodex").value = rs.Fields("parzellkodex").value
                        rs_akt.Fields("wiesencode").value = rs.Fields("wiesencode").value
                        rs_akt.Fields("flaeche").value = rs.Fields("flaeche").value
                        rs_akt.Fields("bruttoflaeche").value = rs.Fields("bruttoflaeche").value
                        rs_akt.Fields("sortencode").value = rs.Fields("sortencode").value
                        rs_akt.Fields("kulturcode").value = rs.Fields("kulturcode").value
                        rs_akt.Fields("aktiv").value = rs.Fields("aktiv").value
                        rs_akt.Fields("betriebscode").value = rs.Fields("betriebscode").value
                        rs_akt.Fields("katastergemeinde").value = rs.Fields("katastergemeinde").value
                        rs_akt.Fields("msl").value = rs.Fields("msl").value
                        rs_akt.Fields("pflanzdatum").value = rs.Fields("pflanzdatum").value
                        rs_akt.Fields("rodedatum").value = rs.Fields("rodedatum").value
                        rs_akt.Fields("pflanzmenge").value = rs.Fields("pflanzmenge").value
                        rs_akt.Fields("wassermenge").value = rs.Fields("wassermenge").value
                        rs_akt.Fields("pflanzabstand").value = rs.Fields("pflanzabstand").value
                        rs_akt.Fields("reihenabstand").value = rs.Fields("reihenabstand").value
                        rs_akt.Fields("pflanzsystem").value = rs.Fields("pflanzsystem").value
                        rs_akt.Fields("bewaesserungsart").value = rs.Fields("bewaesserungsart").value
                        rs_akt.Fields("unterlage").value = rs.Fields("unterlage").value
                        rs_akt.Fields("klon").value = rs.Fields("klon").value
                        rs_akt.Fields("bemerkung").value = rs.Fields("bemerkung").value
                        rs_akt.Fields("planpfad").value = rs.Fields("planpfad").value
                        rs_akt.Fields("parzellnr_neu").value = rs.Fields("parzellnr_neu").value
                        rs_akt.Fields("herbizidstreifen").value = rs.Fields("herbizidstreifen").value
                        rs_akt.Fields("herbizidflaeche").value = rs.Fields("herbizidflaeche").value
                        rs_akt.Fields("mfr").value = rs.Fields("mfr").value
                        rs_akt.Fields("abstand_mfr").value = rs.Fields("abstand_mfr").value
                        rs_akt.Fields("verbandcode").value = rs.Fields("verbandcode").value
                        rs_akt.Fields("Gang").value = rs.Fields("Gang").value
                        rs_akt.Fields("Duesenart").value = rs.Fields("Duesenart").value
                        rs_akt.Fields("Druck").value = rs.Fields("Druck").value
                        rs_akt.Fields("Kmh").value = rs.Fields("Kmh").value
                        rs_akt.Fields("AnzahlDuesen").value = rs.Fields("AnzahlDuesen").value
                        rs_akt.Fields("Baumhoehe").value = rs.Fields("Baumhoehe").value
                        rs_akt.Fields("WiesenabschnittStatusCode").value = rs.Fields("WiesenabschnittStatusCode").value
                        rs_akt.Fields("Gap").value = rs.Fields("Gap").value
                        rs_akt.Fields("AltCode").value = rs.Fields("AltCode").value
                        rs_akt.Fields("Pilzresistent").value = rs.Fields("Pilzresistent").value
                        rs_akt.Fields("herbizidWassermenge").value = rs.Fields("herbizidWassermenge").value
                        rs_akt.Fields("Wirtschaftsjahr").value = rs.Fields("wirtschaftsjahr").value
                        rs_akt.Fields("Meereshoehe").value = rs.Fields("Meereshoehe").value
                        rs_akt.Fields("Markflaeche").value = rs.Fields("Markflaeche").value
                        rs_akt.Update()
                        rs_akt.Close()

                        '*****Wiese
                        rs_Q.Open("Select * from wiesen where code ='" & SqlText(rs.Fields("wiesencode").value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        If Not rs_Q.EOF And Not rs_Q.BOF Then
                            rs_Z.Open("Select * from wiesen where code='" & SqlText(rs.Fields("wiesencode").value) & "'", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If rs_Z.EOF = True Then
                                rs_Z.AddNew()
                            End If
                            rs_Z.Fields("Code").value = rs_Q.Fields("code").value
                            rs_Z.Fields("wiesenname").value = rs_Q.Fields("wiesenname").value
                            rs_Z.Fields("aktiv").value = rs_Q.Fields("aktiv").value
                            rs_Z.Fields("grundstuecksnr").value = rs_Q.Fields("grundstuecksnr").value
                            rs_Z.Fields("gesamtflaeche").value = rs_Q.Fields("gesamtflaeche").value
                            rs_Z.Fields("besitzverhaeltniscode").value = rs_Q.Fields("besitzverhaeltniscode").value
                            rs_Z.Fields("wiesenstatuscode").value = rs_Q.Fields("wiesenstatuscode").value
                            rs_Z.Fields("parzellen").value = rs_Q.Fields("parzellen").value
                            rs_Z.Fields("meereshoehe").value = rs_Q.Fields("meereshoehe").value
                            rs_Z.Fields("kg").value = rs_Q.Fields("kg").value
                            rs_Z.Fields("gesamtnettoflaeche").value = rs_Q.Fields("gesamtnettoflaeche").value
                            rs_Z.Fields("wirtschaftsjahr").value = rs_Q.Fields("wirtschaftsjahr").value
                            rs_Z.Update()
                            rs_Z.Close()
                        End If
                        rs_Q.Close()

                        '**** Kulturen
                        rs_Q.Open("Select * from kulturen where code ='" & SqlText(rs.Fields("kulturcode").value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        ' Culture lookup as above.
                        If Not rs_Q.EOF And Not rs_Q.BOF Then
                            rs_Z.Open("Select * from kulturen where code ='" & SqlText(rs.Fields("kulturcode").value) & "'", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If rs_Z.EOF = True Then
                                rs_Z.AddNew()
                            End If
                            rs_Z.Fields("Code").value = rs_Q.Fields("code").value
                            rs_Z.Fields("Kulturname").value = rs_Q.Fields("Kulturname").value
                            rs_Z.Fields("aktiv").value = rs_Q.Fields("aktiv").value
                            rs_Z.Fields("verbandcode").value = rs_Q.Fields("verbandcode").value
                            rs_Z.Fields("Wirtschaftsjahr").value = rs_Q.Fields("Wirtschaftsjahr").value
                            rs_Z.Update()
                            rs_Z.Close()
                        End If
                        rs_Q.Close()

                        '******** Sorten
                        rs_Q.Open("Select * from sorten where code ='" & SqlText(rs.Fields("sortencode").value) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        ' Variety lookup as above.
                        If Not rs_Q.EOF And Not rs_Q.BOF Then
                            rs_Z.Open("Select * from sorten where code ='" & SqlText(rs.Fields("sortencode").value) & "'", newconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If rs_Z.EOF = True Then
                                rs_Z.AddNew()
                            End If
                            rs_Z.Fields("Code").value = rs_Q.Fields("code").value
                            rs_Z.Fields("sortenname").value = rs_Q.Fields("sortenname").value
                            rs_Z.Fields("aktiv").value = rs_Q.Fields("aktiv").value
                            rs_Z.Fields("kulturcode").value = rs_Q.Fields("kulturcode").value
                            rs_Z.Fields("Verbandcode").value = rs_Q.Fields("Verbandcode").value
                            rs_Z.Fields("verband").value = rs_Q.Fields("verband").value
                            rs_Z.Fields("vogcode").value = rs_Q.Fields("vogcode").value
                            rs_Z.Fields("Wirtschaftsjahr").value = rs_Q.Fields("Wirtschaftsjahr").value
                            rs_Z.Update()
                            rs_Z.Close()
                        End If
                        rs_Q.Close()

                        ' Next active section.
                        rs.MoveNext()
                    Loop Until rs.EOF = True
                End If
                rs.Close()
            End If
            ' Reached only when none of the copy steps threw.
            MsgBox("Datenbank/Betrieb " & strDBName & " erfolgreich angelegt !", MsgBoxStyle.Information)
            ' ADODB refuses Open on a connection that is already open, so newconn, a form field
            ' reused by every creation, is closed before the next one.
            newconn.Close()
            ' The grid is rebuilt from the ini so the section written above shows up.
            Call FindDatenbanken()
        End If
    End Sub
    ''' <summary>
    ''' Handles clicks anywhere in the grid. A deletion starts only for a click in the trash column
    ''' of a data row.
    ''' </summary>
    Private Sub grdDatenbanken_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdDatenbanken.MouseClick
        Dim strDBName As String = ""
        ' Same ini file that FindDatenbanken lists.
        Dim ini As New IniFile
        ' Receives the exception in the Catch below, where it is not acted on.
        Dim ex As Exception

        ' The section to delete lives in this file.
        ini.FileName = sLocalPath & "dbDaten.ini"

        ' The name is read from the current row before the position check, so it may be header
        ' text. It is only used once MouseRow > 0 holds.
        strDBName = grdDatenbanken.Item(grdDatenbanken.Row, 1)
        ' Row 0 is the header. Column 2 is the trash icon column that AddDelPic fills.
        If grdDatenbanken.MouseCol = 2 And grdDatenbanken.MouseRow > 0 Then
            ' Two separate confirmations are required before anything is removed.
            If MsgBox("Wollen Sie die Datenbank " & strDBName & " wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                ' Both answers must be Yes. A No at either question leaves the ini, the grid and
                ' the file unchanged.
                If MsgBox("Sind Sie wirklich zu 100 % sicher, dass Sie die Datenbank " & strDBName & " von Ihrer Festplatte löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                    ' The ini entry and the grid row go first and the file is deleted last. If the
                    ' file deletion throws, the farm is already gone from the list while its .mdb
                    ' stays on disk.
                    ini.DeleteSection(strDBName)
                    ' Removes the current row, so the grid matches the ini without a full refresh.
                    grdDatenbanken.RemoveItem(grdDatenbanken.Row)
                    ' The Try covers only the Close. The File.Delete after it is not wrapped.
                    Try
                        ' Close raises an error when newconn is not open, which is the usual state
                        ' after a creation has finished, so that error is ignored.
                        newconn.Close()
                    Catch ex
                    End Try
                    ' The section name is used as the file base name under sAppPath.
                    System.IO.File.Delete(sAppPath & "\" & strDBName & ".mdb")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the ini, which clears the selection and gives column 0 new GUIDs.
    ''' </summary>
    Private Sub cmdAkt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAkt.Click
        Call FindDatenbanken()
    End Sub
    ''' <summary>
    ''' Runs LVW.CDB on newconn, which cmdNeu_Click has opened on the new file beforehand.
    ''' </summary>
    Sub CreateTables() 'Erstellung der Tables
        ' Every line of LVW.CDB is sent as one complete statement. A line that fails, for instance
        ' for a table the copied file already has, is skipped and the next line still runs. A
        ' statement spread over several lines would be sent in pieces.
        On Error Resume Next
        ' The script is read from the program folder, Application.StartupPath, not from sAppPath
        ' where the databases are.
        Dim importreader As New StreamReader(Application.StartupPath & "\LVW.CDB")
        ' Peek returns -1 at end of stream, so the loop also ends after a last line that has no
        ' line break.
        Do While importreader.Peek <> -1
            ' ReadLine strips the line break, and the line is sent exactly as read.
            Dim sZeile As String = importreader.ReadLine
            ' An empty line is sent to Execute as well. If it fails, On Error Resume Next skips it
            ' like any other failing line.
            newconn.Execute(sZeile)
        Loop
        ' Releases the file once every line has been sent.
        importreader.Close()
    End Sub
    ''' <summary>
    ''' Runs LVW.fill on newconn to add its rows once CreateTables has built the tables.
    ''' </summary>
    Sub FillTables()
        ' Same rule as CreateTables: each line is one statement, and a failing line is skipped
        ' without notice.
        On Error Resume Next
        ' Same folder as LVW.CDB. Without an encoding argument, StreamReader reads the file as
        ' UTF-8 unless a byte order mark says otherwise, so umlauts in the script depend on that.
        Dim importreader As New StreamReader(Application.StartupPath & "\LVW.fill")

        ' One Execute per line, until Peek reports the end.
        Do While importreader.Peek <> -1
            Dim sZeile As String = importreader.ReadLine
            newconn.Execute(sZeile)
        Loop
        ' Releases LVW.fill.
        importreader.Close()
    End Sub
    ''' <summary>
    ''' Switches conn to the selected farm's file, loads its working year into nWirtschaftsJahr and
    ''' frmMain, and closes the form.
    ''' </summary>
    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        ' Row 0 is the header, so the scan below starts at 1.
        Dim loopC As Integer = 1
        ' Used only for the settings row of the newly opened file.
        Dim rs As New ADODB.Recordset
        ' sdb is shared program state. It is cleared so a farm name from an earlier load cannot
        ' count as the current choice.
        sdb = ""
        ' When several rows are selected, the last selected one wins, as in cmdNeu_Click.
        For loopC = 1 To grdDatenbanken.Rows.Count - 1
            ' Only highlighted rows count, as in cmdNeu_Click.
            If grdDatenbanken.Rows.Item(loopC).Selected = True Then
                sdb = grdDatenbanken.Item(loopC, 1)
            End If
        Next
        ' With no row selected, the handler returns before conn is touched.
        If sdb = "" Then
            ' On this path sdb stays empty while conn still points at the database loaded before,
            ' and the form stays open.
            MsgBox("Bitte wählen Sie eine Datenbank !", MsgBoxStyle.Information, "Datenbankauswahl")
            Return
        End If
        ' A current row of 0 is the header. Then nothing is loaded before the form closes.
        If (grdDatenbanken.Row > 0) Then
            ' The question names the row at Row, while the file opened below is built from sdb.
            If MsgBox("Wollen Sie den Betrieb " & grdDatenbanken.Item(grdDatenbanken.Row, 1) & " wirklich laden ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Betrieb laden") = MsgBoxResult.Yes Then
                ' Close comes before Open because ADODB will not open a connection that is already
                ' open.
                conn.Close()
                Try
                    ' Example: sdb = Hof opens sAppPath\Hof.mdb with the Jet 4.0 provider.
                    conn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\" & sdb & ".mdb")
                Catch
                    ' After the message, the End that follows terminates the application at once.
                    MsgBox(Err.Description)
                    End
                End Try
                ' This title still shows the year of the previously loaded database, because
                ' nWirtschaftsJahr is only read below.
                frmMain.Text = sProkutname & " - Wirtschaftsjahr " & nWirtschaftsJahr & " - DB: " & sdb

                ' Only the first row's wirtschaftsjahr is used below, whatever the number of rows.
                rs.Open("SELECT wirtschaftsjahr FROM Einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

                ' An empty Einstellungen table gets one row with the current calendar year, and that year
                ' becomes the working year.
                If rs.EOF = True And rs.BOF = True Then
                    ' The new row holds only the year, and its other columns take their defaults.
                    rs.AddNew()
                    rs.Fields("Wirtschaftsjahr").value = Year(Now)
                    rs.Update()
                    nWirtschaftsJahr = Year(Now())
                Else
                    ' The stored value is passed through IstNull before it becomes the working
                    ' year.
                    nWirtschaftsJahr = IstNull(rs.Fields("Wirtschaftsjahr").value)
                End If

                ' Passes the year just loaded on to frmMain.
                frmMain.ChangewirtschaftsJahr(nWirtschaftsJahr)

                ' The title is rewritten with the year just read only when sAccess = 1.
                If sAccess = 1 Then
                    ' Demo builds show the assembly's product name with a demo prefix. Otherwise
                    ' sProkutname is used.
                    If bDemoversion = True Then
                        frmMain.Text = "Demoversion - " & Application.ProductName & " - Wirtschaftsjahr " & nWirtschaftsJahr & " - DB: " & sdb
                    Else
                        ' Same title layout as the one set before the year was read, now with the
                        ' new year.
                        frmMain.Text = sProkutname & " - Wirtschaftsjahr " & nWirtschaftsJahr & " - DB: " & sdb
                    End If
                End If
            End If
        End If
        ' The form closes in every case once a row was selected.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Switches conn back to Dalnerio.mdb under sAppPath without changing nWirtschaftsJahr.
    ''' </summary>
    Private Sub cmdStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStandard.Click
        ' Asks first. The answer decides only whether conn is switched.
        If MsgBox("Wollen Sie den Standardbetrieb wirklich laden ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Betrieb laden") = MsgBoxResult.Yes Then
            ' Same close-before-open order as in cmdSelect_Click.
            conn.Close()
            Try
                ' The standard database is Dalnerio.mdb directly under sAppPath, the same file
                ' that cmdNeu_Click copies into backup.
                conn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb")
            Catch
                ' On failure, the End that follows terminates the application.
                MsgBox(Err.Description)
                End
            End Try

            ' An empty sdb marks the standard database as loaded, and the title shows sAppPath
            ' instead of a farm name.
            sdb = ""
            ' Title layouts match cmdSelect_Click, except that the path takes the place of the
            ' farm name.
            If bDemoversion = True Then
                frmMain.Text = "Demoversion - " & Application.ProductName & " - Wirtschaftsjahr " & nWirtschaftsJahr & " - DB: " & sAppPath
            Else
                frmMain.Text = sProkutname & " - Wirtschaftsjahr " & nWirtschaftsJahr & " - DB: " & sAppPath
            End If
        End If
        ' The form closes even when the user answers No.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Every code that cmdNeu_Click places inside a quoted WHERE literal goes through here first.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String 'Maskiert Hochkommas für SQL-Textvergleiche
        ' Appending "" turns Nothing into an empty string before the replace, so a missing code
        ' yields '' in the query instead of an error.
        Return Replace(value & "", "'", "''")
    End Function

End Class
