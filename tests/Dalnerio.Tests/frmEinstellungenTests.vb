Option Strict Off
Option Explicit On

''' <summary>Steps around files: an old database a job reads, a file picked in the file dialog.</summary>
Friend Module FileSteps
    ''' <summary>An old Dalnerio data file (a new database file) holding the given tables and rows.</summary>
    Function OldDb(ByVal sFile As String, ByVal ParamArray sSql() As String) As String
        ' Any file already at sFile is replaced by an empty one before the connection opens it, so
        ' tables left over from an earlier run at the same path do not carry into the new
        ' statements.
        File.WriteAllBytes(sFile, New Byte() {})
        Dim c As New Connection
        c.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sFile)
        ' The statements run one at a time in the given order, so each CREATE TABLE must come
        ' before the INSERTs into that table.
        For Each s As String In sSql
            c.Execute(s)
        Next
        c.Close()
        ' Returning the path unchanged lets a caller build the file and keep its path in one Dim.
        Return sFile
    End Function

    ''' <summary>When the file dialog shows, types the file name into it and presses Open.</summary>
    Sub PickFile(ByVal dlg As FileDialog, ByVal sFile As String)
        ' The dialog's window, name box and Open button are read from non-public fields by name;
        ' if a field name does not exist, GetField returns Nothing and the GetValue call throws
        ' NullReferenceException.
        Const F As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim frm As Form = GetType(CommonDialog).GetField("form", F).GetValue(dlg)
        Dim cbo As ComboBox = GetType(FileDialog).GetField("fileNameComboBox", F).GetValue(dlg)
        Dim cmd As Button = GetType(FileDialog).GetField("openSaveButton", F).GetValue(dlg)
        ' The handler is declared as Nothing first so the lambda can refer to itself when it
        ' unhooks.
        Dim shown As EventHandler = Nothing
        shown = Sub()
                    ' VisibleChanged fires on hiding as well as on showing, so only the change to
                    ' visible is acted on.
                    If Not frm.Visible Then Return
                    ' Unhooking before typing makes the answer happen once, and only for the first
                    ' time the dialog shows.
                    RemoveHandler frm.VisibleChanged, shown
                    cbo.Text = sFile
                    cmd.PerformClick()
                End Sub
        ' Only the handler is attached here; PickFile must therefore be called before the click
        ' that opens the dialog, as every test below does.
        AddHandler frm.VisibleChanged, shown
    End Sub

    ''' <summary>Takes out the form's own closing step (it reaches frmMain, i.e. the licence check).</summary>
    Sub WithoutClosingStep(ByVal frm As Form, ByVal sHandler As String)
        ' The handler is found by its private name; a wrong name gives Nothing here, and
        ' CreateDelegate then throws.
        Dim m = frm.GetType.GetMethod(sHandler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' A delegate bound to the same form and method compares equal to the one the form
        ' registered, so RemoveEventHandler can take that one out; if none was registered, the
        ' call changes nothing.
        GetType(Form).GetEvent("FormClosing").RemoveEventHandler(frm, [Delegate].CreateDelegate(GetType(FormClosingEventHandler), frm, m))
    End Sub
End Module

Public Class frmEinstellungenTests
    ''' <summary>
    ''' The form is stored in the shared fEinstellungen before Show, so code that reaches the form
    ''' through that variable finds this instance; DoEvents lets pending messages from showing the
    ''' form run before the test acts.
    ''' </summary>
    Private Function Open() As frmEinstellungen
        fEinstellungen = New frmEinstellungen
        fEinstellungen.Show()
        Application.DoEvents()
        Return fEinstellungen
    End Function

    ''' <summary>
    ''' Direct children come first, then the boxes nested at any depth inside each child; a control
    ''' has one parent, so each box is counted once.
    ''' </summary>
    Private Shared Function Boxes(ByVal c As Control) As IEnumerable(Of CheckBox)
        Return c.Controls.OfType(Of CheckBox).Concat(c.Controls.Cast(Of Control).SelectMany(Function(k) Boxes(k)))
    End Function

    ''' <summary>
    ''' The Code is built as 'B', number, '-', year, so Booking(1, 2026, ...) writes 'B1-2026';
    ''' sDatum is pasted in unquoted, so callers pass a #m/d/yyyy# literal, and every booking gets
    ''' BuchungsartCode '2'.
    ''' </summary>
    Private Shared Sub Booking(ByVal nNr As Integer, ByVal nJahr As Integer, ByVal sDatum As String)
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode) VALUES ('B" & nNr & "-" & nJahr & "', " & nNr & ", " & nJahr & ", " & sDatum & ", '2')")
    End Sub

    <Fact>
    Public Sub OptionsAreSavedAtOnceAndShownAgain()
        TestRun.Open()
        ' This row gives cboAusbringung a second entry: index 1 is 'Sprühgerät', whose code '2' is
        ' expected in the saved settings.
        conn.Execute("INSERT INTO dwlAusbringung (Code, Bezeichnung) VALUES ('2', 'Sprühgerät')")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ' The count pins the number of option boxes on the form, nested ones included; adding
            ' or removing a box changes it.
            Assert.Equal(23, Boxes(f).Count)
            ' Ticking each box is enough for it to be stored: no save button is clicked for the
            ' boxes, yet the second form shows them all ticked.
            For Each c In Boxes(f)
                c.Checked = True
            Next
            f.cboBuchungsart.SelectedIndex = 5
            f.cboAusbringung.SelectedIndex = 1
            ' Only the booking-type button is clicked, which is expected to store both combo
            ' choices: index 5 as code 5 and index 1 as code '2'.
            ClickOnTab(f.cmdSaveBuchungsart)
        End Using
        Assert.Equal("5|2", TestRun.Scalar("SELECT buchungsartcode || '|' || ausbringungcode FROM Einstellungen"))
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ' Joining the names of the unticked boxes gives an empty string when all came back
            ' ticked, and names the failing boxes otherwise.
            Assert.Equal("", String.Join(",", Boxes(f).Where(Function(c) Not c.Checked).Select(Function(c) c.Name)))
            Assert.Equal("Düngung", f.cboBuchungsart.Text)
            Assert.Equal("Sprühgerät", f.cboAusbringung.Text)
        End Using
        ' The two globals are expected to have been set by the ticked boxes.
        Assert.True(bMultidb And bDigitalesSpritzheft)
    End Sub

    <Fact>
    Public Sub BookingNoteTemplatesOpen()
        TestRun.Open()
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ClickOnTab(f.cmdOpenBuchungVermerkvorlage)
            ' DoEvents lets the template form show before its Visible flag is read.
            Application.DoEvents()
            Assert.True(fBuchungvermerkvorlage.Visible)
            ' The Using block disposes only the settings form, so the template form is disposed
            ' here.
            fBuchungvermerkvorlage.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub BookingsAreImportedFromAnOldFileWithTheirRows()
        ' The run's folder path returned by TestRun.Open is where the old file is written.
        Dim sRun = TestRun.Open()
        Dim sOld = OldDb(Path.Combine(sRun, "alt.mdb"),
            "CREATE TABLE tblBuchung (BuchungsID integer, Buchungsnr integer, WirtschaftsjahrID integer, Buchungsdatum datetime, Vermerk text, SpritzVermerk text)",
            "CREATE TABLE tblBuchungParzelle (Buchungsnr integer, Parzellnr text, Flaeche double, KulturSorte text, Pflanzjahr integer, hl double)",
            "CREATE TABLE tblPersonal (Personalnr text, Vorname text, Nachname text)",
            "CREATE TABLE tblBuchungPersonal (Buchungsnr integer, Personalnr text, Stunden double, Tatigkeitsnr text, Lohnkosten double)",
            "CREATE TABLE tblMaschinen (Maschinennr text, Bezeichnung text)",
            "CREATE TABLE tblBuchungMaschinen (Buchungsnr integer, Maschinennr text, Stunden double, Preis double)",
            "CREATE TABLE tblEinheiten (Einheitennr integer, Bezeichnung text)",
            "CREATE TABLE tblMittelEinsatz (Einsatznr integer, Einsatzgrund text)",
            "CREATE TABLE tblBuchungMittel (Buchungsnr integer, Mittelnr text, Einheitnr integer, Menge double, Einsatzgrund integer, Konzentration double, Menge_hl double, Menge_ha double, Preis double)",
            "INSERT INTO tblBuchung VALUES (7, 3, 26, #4/15/2026#, 'Schorf', 'windstill')",
            "INSERT INTO tblBuchungParzelle VALUES (7, 'W1', 2500, 'Gala', 2010, 6)",
            "INSERT INTO tblPersonal VALUES ('P1', 'Anna', 'Huber')",
            "INSERT INTO tblBuchungPersonal VALUES (7, 'P1', 2, 'T1', 30)",
            "INSERT INTO tblMaschinen VALUES ('M1', 'Traktor')",
            "INSERT INTO tblBuchungMaschinen VALUES (7, 'M1', 2, 40)",
            "INSERT INTO tblEinheiten VALUES (1, 'kg')",
            "INSERT INTO tblMittelEinsatz VALUES (4, 'Schorf')",
            "INSERT INTO tblBuchungMittel VALUES (7, '12', 1, 3, 4, 0.1, 0.5, 1.2, 25)")
        ' The old database holds one booking: ID 7, number 3, year 26, with one row in each linked
        ' table.
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ' The form's own closing handler is taken out before the form closes at the end of the
            ' Using block.
            WithoutClosingStep(f, "frmEinstellungen_FormClosing")
            ' The answer is armed before the import button opens the file dialog.
            PickFile(f.OpenFile, sOld)
            ClickOnTab(f.cmdImportBuchungen)
            ' The shown messages are joined, so the check matches the text anywhere inside any one
            ' of them.
            Assert.Contains("Importvorgang wurde abgeschlossen!", String.Join("|", d.Seen))
        End Using
        ' BuchungsID 7 becomes Code '7', Buchungsnr 3 stays, year 26 is stored as 2026, the person
        ' is written as last name then first name, and the machine is written by its name.
        Assert.Equal("3|2026|Huber Anna|Traktor", TestRun.Scalar("SELECT Buchungsnr || '|' || Wirtschaftsjahr || '|' || Person || '|' || Maschine FROM Buchung WHERE Code = '7'"))
        ' The linked rows are found by the old number 3 and year 2026, not by the old ID.
        Assert.Equal(2500.0, TestRun.Scalar("SELECT Flaeche FROM BuchungWiesenabschnitte WHERE Buchungsnr = 3 AND Wirtschaftsjahr = 2026 AND WiesenabschnittCode = 'W1'"))
        ' The old column Tatigkeitsnr lands in Taetigkeitscode.
        Assert.Equal("T1", TestRun.Scalar("SELECT Taetigkeitscode FROM BuchungPersonen WHERE Buchungsnr = 3 AND Personencode = 'P1'"))
        ' The machine row's Preis of 40 is expected in Kosten.
        Assert.Equal(40.0, TestRun.Scalar("SELECT Kosten FROM BuchungMaschinen WHERE Buchungsnr = 3 AND Maschinencode = 'M1'"))
        ' Unit number 1 is expected as its name 'kg' from tblEinheiten, and Einsatzgrund 4 as
        ' 'Schorf' from tblMittelEinsatz.
        Assert.Equal("kg|Schorf", TestRun.Scalar("SELECT Einheit || '|' || Einsatzgrundcode FROM BuchungMittel WHERE Buchungsnr = 3 AND Mittelcode = '12'"))
    End Sub

    <Fact>
    Public Sub NormalisingNumbersTheOldYearsBookingsByDate()
        Dim sRun = TestRun.Open()
        Dim sOld = OldDb(Path.Combine(sRun, "alt.mdb"),
            "CREATE TABLE tblBuchung (BuchungsID integer, Buchungsnr integer, WirtschaftsjahrID integer, Buchungsdatum datetime)",
            "CREATE TABLE tblBuchungParzelle (Buchungsnr integer, Parzellnr text)",
            "CREATE TABLE tblBuchungPersonal (Buchungsnr integer, Personalnr text)",
            "CREATE TABLE tblBuchungMaschinen (Buchungsnr integer, Maschinennr text)",
            "CREATE TABLE tblBuchungMittel (Buchungsnr integer, Mittelnr text)",
            "INSERT INTO tblBuchung VALUES (1, 5, 26, #5/1/2026#)",
            "INSERT INTO tblBuchung VALUES (2, 9, 26, #3/1/2026#)",
            "INSERT INTO tblBuchung VALUES (3, 4, 25, #1/1/2025#)")
        ' Unlike the import tests, this one leaves the form's closing handler in place.
        Using d As New Dialogs, f As frmEinstellungen = Open()
            PickFile(f.OpenFile, sOld)
            ' Worked example: in year 26 the booking dated 1 March (ID 2) is expected to become
            ' number 1 and the one dated 1 May (ID 1) number 2; the year-25 booking (ID 3) keeps
            ' 4, so in ID order the numbers are 2,1,4.
            ClickOnTab(f.cmdNormalisieren)
            Assert.Contains("That's it ;-)", String.Join("|", d.Seen))
        End Using
        ' The old file itself is checked: the numbering is written back into it, not into the
        ' run's own database.
        Dim c As New Connection
        c.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sOld)
        Dim rs As New Recordset
        ' The inner ORDER BY BuchungsID fixes the order in which the numbers are joined.
        rs.Open("SELECT group_concat(Buchungsnr, ',') FROM (SELECT Buchungsnr FROM tblBuchung ORDER BY BuchungsID)", c, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Assert.Equal("2,1,4", rs.Fields(0).Value)
        rs.Close()
        c.Close()
    End Sub

    <Fact>
    Public Sub BlossomAndHarvestBeginsAreImportedOncePerSection()
        Dim sRun = TestRun.Open()
        Dim sOld = OldDb(Path.Combine(sRun, "alt.mdb"),
            "CREATE TABLE tbl_Blueh_ernte_beginn (wirtschaftsjahrnr integer, parzellnr text, bluehbeginn datetime, erntebeginn datetime)",
            "INSERT INTO tbl_Blueh_ernte_beginn VALUES (26, 'W1', #4/10/2026#, #9/1/2026#)")
        ' The import runs twice on the same file, each time through a new form and dialog answer.
        For i = 1 To 2
            Using d As New Dialogs, f As frmEinstellungen = Open()
                PickFile(f.OpenFile, sOld)
                ClickOnTab(f.cmdImportErnteBlueh)
                Assert.Contains("Importvorgang wurde abgeschlossen!", String.Join("|", d.Seen))
            End Using
        Next
        ' After two imports one row remains, so a repeated import for the same year and section
        ' does not add a second row.
        Assert.Equal(1L, TestRun.Scalar("SELECT COUNT(*) FROM BluehErnteBeginn WHERE Wirtschaftsjahr = 2026 AND WiesenabschnittCode = 'W1'"))
        ' Only the date part is compared, so a stored time of day does not fail the check.
        Assert.Equal(#9/1/2026#, CDate(TestRun.Scalar("SELECT Erntebeginn FROM BluehErnteBeginn")).Date)
    End Sub

    <Fact>
    Public Sub HarvestDeliveryNotesAreImportedWithTheirSections()
        Dim sRun = TestRun.Open()
        Dim sOld = OldDb(Path.Combine(sRun, "alt.mdb"),
            "CREATE TABLE tbllieferscheine (lieferscheinid integer, WirtschaftsjahrId integer, datum datetime, Lieferscheinnr integer, Anlieferer integer, Vermerk text, nettogewicht double, bruttogewicht double, leerguttara double, Fahrzeugtara double, gradation double, beschreibung text, weinbau bit)",
            "CREATE TABLE tblLieferscheine_Parzellen (lieferscheinid integer, Parzellnr text, Flaeche double, aufteilung double)",
            "INSERT INTO tbllieferscheine VALUES (31, 26, #9/20/2026#, 118, 5, 'Gala', 980, 1400, 300, 120, 0, '', 0)",
            "INSERT INTO tblLieferscheine_Parzellen VALUES (31, 'W1', 2500, 60)",
            "INSERT INTO tblLieferscheine_Parzellen VALUES (31, 'W2', 1500, 40)")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ' As in the booking import, the form's closing handler is taken out before the form
            ' closes.
            WithoutClosingStep(f, "frmEinstellungen_FormClosing")
            PickFile(f.OpenFile, sOld)
            ClickOnTab(f.cmdImportLF)
            Assert.Contains("Importvorgang wurde abgeschlossen!", String.Join("|", d.Seen))
        End Using
        ' Delivery note ID 31 becomes Code '31', year 26 becomes 2026, and net weight 980 is kept;
        ' the CAST drops the decimal part for the text comparison.
        Assert.Equal("2026|118|980", TestRun.Scalar("SELECT Wirtschaftsjahr || '|' || Lieferscheinnr || '|' || CAST(Netto AS int) FROM Lieferscheine WHERE Code = '31'"))
        ' Both section rows follow the note, so their shares sum to 60 + 40 = 100.
        Assert.Equal(100.0, TestRun.Scalar("SELECT SUM(Aufteilung) FROM LieferscheinWiesenabschnitte WHERE Code = '31' AND Wirtschaftsjahr = 2026"))
    End Sub

    <Fact>
    Public Sub BookingsOfTheOldYearMoveToTheNewYearWithTheirRowsAndDates()
        TestRun.Open()
        ' Booking 1 lies inside 2026, and booking 2 already carries a date in 2027 while filed
        ' under 2026.
        Booking(1, 2026, "#3/15/2026#")
        Booking(2, 2026, "#3/15/2027#")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2026, '12')")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode) VALUES (1, 2026, 'W1')")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ' The year combos are left as the form sets them; the checks below expect a move from
            ' 2026 to 2027.
            ClickOnTab(f.cmdChangeWNRNeu)
            Assert.Contains("Fertig", String.Join("|", d.Seen))
        End Using
        ' Booking 1 moves to 2027 and its date moves one year, from 15 March 2026 to 15 March
        ' 2027.
        Assert.Equal(#3/15/2027#, CDate(TestRun.Scalar("SELECT Buchungsdatum FROM Buchung WHERE Buchungsnr = 1 AND Wirtschaftsjahr = 2027")))
        ' Each table holds one row, so the cross join gives one row, showing that both linked rows
        ' moved with the booking.
        Assert.Equal("2027|2027", TestRun.Scalar("SELECT BuchungMittel.Wirtschaftsjahr || '|' || BuchungWiesenabschnitte.Wirtschaftsjahr FROM BuchungMittel, BuchungWiesenabschnitte"))
        ' Booking 2, whose date already lies in 2027, is expected to stay filed under 2026.
        Assert.Equal(2026L, TestRun.Scalar("SELECT Wirtschaftsjahr FROM Buchung WHERE Buchungsnr = 2"))
    End Sub

    <Fact>
    Public Sub ALeapDayBookingMovesToTheLastDayOfFebruary()
        TestRun.Open()
        Booking(1, 2024, "#2/29/2024#")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ' The combos are set as text to the two years to move between.
            f.cboChangeWnrOld.Text = "2024"
            f.cboChangeWnrNew.Text = "2025"
            ClickOnTab(f.cmdChangeWNRNeu)
        End Using
        ' 29 February has no match in 2025, so the moved booking is expected on 28 February.
        Assert.Equal(#2/28/2025#, CDate(TestRun.Scalar("SELECT Buchungsdatum FROM Buchung WHERE Buchungsnr = 1 AND Wirtschaftsjahr = 2025")))
    End Sub

    <Fact>
    Public Sub BookingsDatedInTheNextYearAreFiledUnderIt()
        TestRun.Open()
        Booking(1, 2026, "#3/15/2026#")
        ' Booking 2 is filed under 2026 but dated 20 January 2027.
        Booking(2, 2026, "#1/20/2027#")
        conn.Execute("INSERT INTO BuchungPersonen (Buchungsnr, Wirtschaftsjahr, Personencode) VALUES (2, 2026, 'P1')")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ClickOnTab(f.cmdChangeWirtschaftsjahr)
        End Using
        ' Only booking 2 changes year: 1 stays in 2026, 2 moves to 2027.
        Assert.Equal("1:2026,2:2027", TestRun.Scalar("SELECT group_concat(Buchungsnr || ':' || Wirtschaftsjahr, ',') FROM (SELECT * FROM Buchung ORDER BY Buchungsnr)"))
        ' The person row of booking 2 follows it into 2027.
        Assert.Equal(2027L, TestRun.Scalar("SELECT Wirtschaftsjahr FROM BuchungPersonen"))
    End Sub

    <Fact>
    Public Sub BookingTotalsAreSummedFromTheirSectionsOfTheirOwnYear()
        TestRun.Open()
        Booking(1, 2026, "#3/15/2026#")
        ' The same booking number exists in two years, so a sum keyed on the number alone would
        ' mix their rows.
        Booking(1, 2025, "#3/15/2025#")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES (1, 2026, 'W1', 1000, 3)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES (1, 2026, 'W2', 2500, 4)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES (1, 2025, 'W1', 800, 10)")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ClickOnTab(f.cmdSaveGesamtflaeche)
            ClickOnTab(f.cmdSaveGesamthl)
        End Using
        ' Year 2026 sums its own two rows: area 1000 + 2500 = 3500 and hl 3 + 4 = 7.
        Assert.Equal("3500|7", TestRun.Scalar("SELECT CAST(GesamtFlaeche AS int) || '|' || CAST(Gesamthl AS int) FROM Buchung WHERE Wirtschaftsjahr = 2026"))
        ' Year 2025 gets only its own row's 10 hl, not 10 + 7.
        Assert.Equal(10.0, TestRun.Scalar("SELECT Gesamthl FROM Buchung WHERE Wirtschaftsjahr = 2025"))
        ' The two buttons also store both options as set, which is stored as -1.
        Assert.Equal("-1|-1", TestRun.Scalar("SELECT saveflaechebuchung || '|' || savehlbuchung FROM Einstellungen"))
    End Sub

    <Fact>
    Public Sub PersonsAndMachinesAreWrittenIntoTheirBookings()
        TestRun.Open()
        Booking(1, 2026, "#3/15/2026#")
        conn.Execute("INSERT INTO Personen (Code, Nachname, Vorname) VALUES ('P1', 'Huber', 'Anna')")
        conn.Execute("INSERT INTO Maschinen (Code, Bezeichnung) VALUES ('M1', 'Traktor')")
        conn.Execute("INSERT INTO BuchungPersonen (Buchungsnr, Wirtschaftsjahr, Personencode) VALUES (1, 2026, 'P1')")
        conn.Execute("INSERT INTO BuchungMaschinen (Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES (1, 2026, 'M1')")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ClickOnTab(f.cmdSaveMaschinePerson)
        End Using
        ' trim lets the check pass whether or not the written names carry padding.
        Assert.Equal("Huber Anna|Traktor", TestRun.Scalar("SELECT trim(Person) || '|' || trim(Maschine) FROM Buchung"))
    End Sub

    <Fact>
    Public Sub UseReasonsOfProductRowsAreCopiedIntoTheirOwnTable()
        TestRun.Open()
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrund, EinsatzgrundCode) VALUES (1, 2026, '12', 'E4', 'Schorf')")
        ' The copy runs twice, each time from a new form.
        For i = 1 To 2
            Using d As New Dialogs, f As frmEinstellungen = Open()
                ClickOnTab(f.cmdCopyUmEinsatzgrund)
            End Using
        Next
        ' A single row after two runs shows the repeat copy adds nothing; the source's
        ' Einsatzgrund 'E4' is expected in Einsatzgrundcode and its EinsatzgrundCode 'Schorf' in
        ' Einsatzgrund.
        Assert.Equal("1|E4|Schorf", TestRun.Scalar("SELECT COUNT(*) || '|' || Einsatzgrundcode || '|' || Einsatzgrund FROM BuchungMittelEinsatzgrund WHERE Buchungsnr = 1 AND Mittelcode = '12'"))
    End Sub

    <Fact>
    Public Sub CountsGetTheAreaOfTheirSectionsAndTheirDateOnTheirPoints()
        TestRun.Open()
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, Flaeche) VALUES ('W1', 1200)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, Flaeche) VALUES ('W2', 800)")
        conn.Execute("INSERT INTO Zaehlungen (Code, Wirtschaftsjahr, Erstellungsdatum) VALUES ('Z1', 2026, #5/4/2026#)")
        conn.Execute("INSERT INTO ZaehlungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('Z1', 2026, 'W1')")
        conn.Execute("INSERT INTO ZaehlungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('Z1', 2026, 'W2')")
        conn.Execute("INSERT INTO ZaehlungenPunkte (Code, Wirtschaftsjahr, Zeile) VALUES ('Z1', 2026, '1')")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ClickOnTab(f.cmdSaveFlAuszaehlung)
            ClickOnTab(f.cmdCopyDateZaehlungen)
        End Using
        ' The count's area is the sum of its two sections: 1200 + 800 = 2000.
        Assert.Equal(2000.0, TestRun.Scalar("SELECT Gesamtflaeche FROM Zaehlungen"))
        ' The point takes the count's creation date, 4 May 2026.
        Assert.Equal(#5/4/2026#, CDate(TestRun.Scalar("SELECT Datum FROM ZaehlungenPunkte")))
    End Sub

    <Fact>
    Public Sub DeactivatedSectionsLeaveTheBookingsAndTheTotalsFollow()
        TestRun.Open()
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('WI', 'Anger')")
        ' W1 is inactive (Aktiv 0) and W2 active (Aktiv -1); neither has Gap set.
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, Aktiv, Gap, Flaeche) VALUES ('W1', 'WI', 0, 0, 1000)")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, Aktiv, Gap, Flaeche) VALUES ('W2', 'WI', -1, 0, 2500)")
        Booking(1, 2026, "#3/15/2026#")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES (1, 2026, 'W1', 1000, 3)")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES (1, 2026, 'W2', 2500, 4)")
        ' Booking 2 has booking type '8' and a total of 10 hl, and its product row carries
        ' Menge_hl 0.5 and Menge 2.
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, BuchungsartCode, Gesamthl) VALUES ('Z', 2, 2026, '8', 10)")
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Menge_hl, Menge) VALUES ('ZM', 2, 2026, 0.5, 2)")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ClickOnTab(f.cmdDelDeaktivWAB)
        End Using
        ' Only the active section's booking row is left.
        Assert.Equal("W2", TestRun.Scalar("SELECT group_concat(WiesenabschnittCode) FROM BuchungWiesenabschnitte"))
        ' The totals are worked out again from what is left: 2500 m² and 4 hl, W1's 1000 and 3
        ' being gone.
        Assert.Equal("2500|4", TestRun.Scalar("SELECT CAST(GesamtFlaeche AS int) || '|' || CAST(Gesamthl AS int) FROM Buchung WHERE Buchungsnr = 1"))
        ' The product row of booking 2 keeps its amount of 2.
        Assert.Equal(2.0, TestRun.Scalar("SELECT Menge FROM BuchungMittel"))
    End Sub

    <Fact>
    Public Sub DeactivatedSectionsLeaveTheIrrigationsOnlyAfterYes()
        TestRun.Open()
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('WI', 'Anger')")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, Aktiv, Gap, Flaeche) VALUES ('W1', 'WI', 0, 0, 1000)")
        conn.Execute("INSERT INTO Bewaesserungen (Code, Wirtschaftsjahr) VALUES ('BW1', 2026)")
        conn.Execute("INSERT INTO BewaesserungenWiesenabschnitte (Code, Wirtschaftsjahr, WiesenabschnittCode) VALUES ('BW1', 2026, 'W1')")
        ' No runs first, so the irrigation row still exists when Yes is tried on it.
        For Each a In {DialogResult.No, DialogResult.Yes}
            Using d As New Dialogs With {.Answer = a}, f As frmEinstellungen = Open()
                ClickOnTab(f.cmdDelDeaktivWAB)
            End Using
            ' With No the link row is kept (1); with Yes it is removed (0).
            Assert.Equal(If(a = DialogResult.No, 1L, 0L), CLng(TestRun.Scalar("SELECT COUNT(*) FROM BewaesserungenWiesenabschnitte")))
        Next
    End Sub

    <Fact>
    Public Sub BookingsOfOneYearAreDeleted()
        TestRun.Open()
        Booking(1, 2026, "#3/15/2026#")
        Booking(1, 2025, "#3/15/2025#")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2026, '12')")
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2025, '12')")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2026, '12')")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2025, '12')")
        ' Answer OK confirms the delete question.
        Using d As New Dialogs With {.Answer = DialogResult.OK}, f As frmEinstellungen = Open()
            ' The year to delete is set as text in the combo.
            f.cboWirtschaftsjahr.Text = "2026"
            ClickOnTab(f.cmdDelete)
            Assert.Contains("Löschen der Buchungen erfolgreich abgeschlossen !", String.Join("|", d.Seen))
        End Using
        ' Only the 2025 rows remain in the bookings, their product rows and their use-reason rows.
        Assert.Equal("2025|2025|2025", TestRun.Scalar("SELECT group_concat(Wirtschaftsjahr) || '|' || (SELECT group_concat(Wirtschaftsjahr) FROM BuchungMittel) || '|' || (SELECT group_concat(Wirtschaftsjahr) FROM BuchungMittelEinsatzgrund) FROM Buchung"))
    End Sub

    <Fact>
    Public Sub ContentsOfAProductWithATextCodeAreWrittenIntoItsBookingRows()
        TestRun.Open()
        ' The nutrient's short name 'N' and the amount 27 per unit below make up the expected
        ' text.
        conn.Execute("INSERT INTO Naehrstoffe (Code, Kurzbez) VALUES ('NS1', 'N')")
        conn.Execute("INSERT INTO MittelNaehrstoffe (Code, MittelNr, NaehrstoffNr, Menge_Einheit) VALUES ('MN1', 'M_1', 'NS1', 27)")
        ' The booking row refers to the product by the text code 'M_1', the same value as MittelNr
        ' in MittelNaehrstoffe.
        conn.Execute("INSERT INTO BuchungMittel (Buchungsnr, Wirtschaftsjahr, Mittelcode) VALUES (1, 2026, 'M_1')")
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ClickOnTab(f.cmdSaveVCodeBuchung)
        End Using
        ' Short name and amount are joined with a dash: 'N' and 27 give 'N-27'.
        Assert.Equal("N-27", TestRun.Scalar("SELECT Inhaltsstoffe FROM BuchungMittel"))
    End Sub

    <Fact>
    Public Sub AnSqlStatementIsRun()
        TestRun.Open()
        Using d As New Dialogs, f As frmEinstellungen = Open()
            f.txtSql.Text = "UPDATE Einstellungen SET wert = 12"
            ClickOnTab(f.cmdSendSql)
            ' Here Assert.Contains checks for a message equal to this whole text, unlike the
            ' substring checks on joined messages elsewhere.
            Assert.Contains("SQL: SQL-Befehl erfolgreich ausgeführt !", d.Seen)
        End Using
        ' The value written as 12 is read back as a Double.
        Assert.Equal(12.0, TestRun.Scalar("SELECT wert FROM Einstellungen"))
    End Sub

    <Fact>
    Public Sub TheHiddenAdminButtonsCloseTheConnection()
        TestRun.Open()
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ' The admin buttons start hidden.
            Assert.False(f.cmdConnectionClose.Visible)
            ' Raise fires the label's protected OnDoubleClick, which is expected to show the admin
            ' buttons.
            Raise(f.lblBuchungsarteinstellen, "OnDoubleClick", EventArgs.Empty)
            Assert.True(f.cmdConnectionOpen.Visible)
            ClickOnTab(f.cmdConnectionClose)
            ' The shared connection conn is checked directly after the click.
            Assert.Equal(ObjectStateEnum.adStateClosed, conn.State)
        End Using
    End Sub

    <Fact>
    Public Sub TheSystemVersionIsShown()
        TestRun.Open()
        Using d As New Dialogs, f As frmEinstellungen = Open()
            ClickOnTab(f.cmdGetOS)
            ' Exactly four messages are expected, and the second of them holds the system version
            ' string.
            Assert.Equal(4, d.Seen.Count)
            Assert.Contains(Environment.OSVersion.ToString, d.Seen(1))
        End Using
    End Sub
End Class
