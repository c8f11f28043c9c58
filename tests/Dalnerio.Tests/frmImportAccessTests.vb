Option Strict Off
Option Explicit On

''' <summary>
''' Builds an old-format Access file from the table list plus a few rows per test, runs the import
''' window on it and checks what lands in the program's own database. Import drives the window as a
''' user would: it keeps the new form in the shared fImportAccess field, shows it, lets it process
''' messages, picks the file through its OpenFile dialog and clicks the import tab. Each test opens
''' a fresh run with TestRun.Open, so the old file is written into that run's folder. The checks
''' query the run's database through TestRun.Scalar, and the window's messages are read from the
''' Dialogs object's Seen list.
''' </summary>
Public Class frmImportAccessTests
    ' Every table of a Dalnerio 1.9 file that the import reads; rows only where a test needs them.
    Private Shared ReadOnly Tables As String() = {
        "CREATE TABLE tblBuchung (BuchungsID integer, Buchungsnr integer, WirtschaftsjahrID integer, Buchungsdatum datetime, Vermerk text, SpritzVermerk text, Ausbringung text, witterung text)",
        "CREATE TABLE tblBuchungParzelle (Buchungsnr integer, Parzellnr text, Flaeche double, KulturSorte text, Pflanzjahr integer, hl double)",
        "CREATE TABLE tblBuchungPersonal (Buchungsnr integer, Personalnr text, Stunden double, Tatigkeitsnr text, Lohnkosten double)",
        "CREATE TABLE tblBuchungMaschinen (Buchungsnr integer, Maschinennr text, Stunden double, Preis double)",
        "CREATE TABLE tblBuchungMittel (Buchungsnr integer, Mittelnr text, Einheitnr integer, Menge double, Einsatzgrund integer, Konzentration double, Menge_hl double, Menge_ha double, Preis double)",
        "CREATE TABLE tblPersonal (Personalnr text, aktiv bit, Vorname text, Nachname text, Strasse text, Plz text, Ort text, Land text, Steuernummer text, Telefonnr text, Faxnr text, handynr text, Geburtsort text, GeburtsDatum datetime, Ausweis_nr text, Kategorienr text)",
        "CREATE TABLE tblMaschinen (Maschinennr text, Bezeichnung text)",
        "CREATE TABLE tblEinkauf_Lieferanten (ID text, Firma text, aktiv bit)",
        "CREATE TABLE tblKulturen (Kulturnr text, aktiv bit, Kulturname text, Code text)",
        "CREATE TABLE tblLager (x integer)", "CREATE TABLE tbl_Blueh_ernte_beginn (wirtschaftsjahrnr integer, parzellnr text, bluehbeginn datetime, erntebeginn datetime)", "CREATE TABLE tblEinkauf_Lieferschein (x integer)",
        "CREATE TABLE tblVermarktungsbetriebe (x integer)", "CREATE TABLE tblBetriebe (x integer)", "CREATE TABLE tblMittelArt (x integer)",
        "CREATE TABLE tblWirkstoffgruppe (x integer)", "CREATE TABLE tblWirkstoffe (x integer)", "CREATE TABLE [tblNährstoffe] (x integer)",
        "CREATE TABLE tblMitteleinsatz (Einsatznr integer, Einsatzgrund text)", "CREATE TABLE tblMittel_Einsatzgrund (x integer)",
        "CREATE TABLE tblEinheiten (Einheitennr integer, Bezeichnung text)", "CREATE TABLE tblTatigkeit (x integer)",
        "CREATE TABLE tblWiesenparzellen (x integer)", "CREATE TABLE tblWiesen (x integer)", "CREATE TABLE tblParzellen (x integer)",
        "CREATE TABLE tblMittel (x integer)", "CREATE TABLE [tblMittel_Nährstoffe] (x integer)", "CREATE TABLE tblMittel_Wirkstoffe (x integer)",
        "CREATE TABLE tblJahr_Daten_Personal (x integer)", "CREATE TABLE tblJahr_Daten_Maschinen (x integer)", "CREATE TABLE tblJahr_Daten_Mittel (WirtschaftsjahrId integer, Mittelnr text, Mittelart text, Preis double, Verpackung double, Einheit text)",
        "CREATE TABLE tblSorten (x integer)", "CREATE TABLE tblKlone (x integer)", "CREATE TABLE tbl_download_Geraeteart (x integer)"}

    ''' <summary>
    ''' Runs one import of the file at sOld through the window's own controls; callers keep their
    ''' Dialogs object open around this call and read the window's messages from it afterwards.
    ''' </summary>
    Private Shared Sub Import(ByVal sOld As String, ByVal d As Dialogs)
        fImportAccess = New frmImportAccess
        fImportAccess.Show()
        ' Pumps pending window messages so the form's load work is done before the file is picked.
        Application.DoEvents()
        ' PickFile answers the form's OpenFile dialog with the path of the old file, and this has
        ' to happen before the import tab is clicked.
        PickFile(fImportAccess.OpenFile, sOld)
        ClickOnTab(fImportAccess.cmdImport)
    End Sub

    <Fact>
    Public Sub MasterDataAndBookingsComeOverFromTheOldProgram()
        Dim sRun = TestRun.Open()
        ' Every listed table is created, so the import finds each table it reads, but only these
        ' five rows carry data: a supplier, a crop, a person, one booking and that booking's staff
        ' line.
        Dim sOld = OldDb(Path.Combine(sRun, "Dalnerio_Daten.mdb"), Tables.Concat({
            "INSERT INTO tblEinkauf_Lieferanten VALUES ('L1', 'Agrarhandel', -1)",
            "INSERT INTO tblKulturen VALUES ('K1', -1, 'Apfel', '11')",
            "INSERT INTO tblPersonal (Personalnr, aktiv, Vorname, Nachname, GeburtsDatum) VALUES ('P1', -1, 'Anna', 'Huber', #2/3/1980#)",
            "INSERT INTO tblBuchung VALUES (7, 3, 26, #4/15/2026#, 'Schorf', '', '', '')",
            "INSERT INTO tblBuchungPersonal VALUES (7, 'P1', 2, 'T1', 30)"}).ToArray)
        Using d As New Dialogs
            Import(sOld, d)
            ' The seen messages are joined with '|' so that Contains searches the text of all of
            ' them at once instead of needing one exact message.
            Assert.Contains("Importvorgang wurde abgeschlossen!", String.Join("|", d.Seen))
        End Using
        ' The old supplier lands in Lieferanten with its Firma as Bezeichnung and its ID as Code.
        Assert.Equal("Agrarhandel", TestRun.Scalar("SELECT Bezeichnung FROM Lieferanten WHERE Code = 'L1'"))
        ' The old crop's Code column '11' becomes VerbandCode, while its Kulturnr 'K1' becomes the
        ' new Code.
        Assert.Equal("Apfel|11", TestRun.Scalar("SELECT Kulturname || '|' || VerbandCode FROM Kulturen WHERE Code = 'K1'"))
        Assert.Equal("Huber", TestRun.Scalar("SELECT Nachname FROM Personen WHERE Code = 'P1'"))
        ' Old year id 26 is expected as 2026, and the booking keeps number 3 but takes its
        ' BuchungsID 7 as Code. Its person, named 'Nachname Vorname', can only come from the staff
        ' line, because tblBuchung has no person column.
        Assert.Equal("3|2026|Huber Anna", TestRun.Scalar("SELECT Buchungsnr || '|' || Wirtschaftsjahr || '|' || Person FROM Buchung WHERE Code = '7'"))
        Assert.Equal("1|T1", TestRun.Scalar("SELECT Zeile || '|' || Taetigkeitscode FROM BuchungPersonen WHERE Buchungsnr = 3 AND Wirtschaftsjahr = 2026"))
    End Sub

    <Fact>
    Public Sub APersonWithoutBirthplaceComesOverWithoutOne()
        Dim sRun = TestRun.Open()
        ' Only the person row is filled, so GeburtsDatum and Geburtsort stay NULL in the old file.
        Dim sOld = OldDb(Path.Combine(sRun, "Dalnerio_Daten.mdb"), Tables.Concat({
            "INSERT INTO tblPersonal (Personalnr, aktiv, Vorname, Nachname) VALUES ('P1', -1, 'Anna', 'Huber')"}).ToArray)
        Using d As New Dialogs
            Import(sOld, d)
        End Using
        ' A NULL birthplace is expected to come over as an empty string, not as NULL.
        Assert.Equal("", TestRun.Scalar("SELECT Geburtsort FROM Personen WHERE Code = 'P1'"))
    End Sub

    <Fact>
    Public Sub ARepeatedBookingNumberStopsTheImportBeforeAnythingIsWritten()
        Dim sRun = TestRun.Open()
        ' BuchungsID 7 and 8 share booking number 3 in year 26. The supplier row is there to show
        ' that nothing at all is written once this clash is found.
        Dim sOld = OldDb(Path.Combine(sRun, "Dalnerio_Daten.mdb"), Tables.Concat({
            "INSERT INTO tblEinkauf_Lieferanten VALUES ('L1', 'Agrarhandel', -1)",
            "INSERT INTO tblBuchung VALUES (7, 3, 26, #4/15/2026#, '', '', '', '')",
            "INSERT INTO tblBuchung VALUES (8, 3, 26, #4/16/2026#, '', '', '', '')"}).ToArray)
        Using d As New Dialogs
            Import(sOld, d)
            ' The message names the clashing number together with the year already converted, 26
            ' shown as 2026.
            Assert.Contains("Doppelte Buchungsnummern: Kontrollieren Sie die Buchungsnr. 3 Wirtschaftsjahr 2026", d.Seen)
        End Using
        ' No supplier was written, so the duplicate check runs before the first table is imported.
        Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Lieferanten"))
    End Sub

    <Fact>
    Public Sub ABloomRowWithoutParcelImportedTwiceIsKeptOnce()
        Dim sRun = TestRun.Open()
        ' Only the year is set; parzellnr and both dates stay NULL.
        Dim sOld = OldDb(Path.Combine(sRun, "Dalnerio_Daten.mdb"), Tables.Concat({
            "INSERT INTO tbl_Blueh_ernte_beginn (wirtschaftsjahrnr) VALUES (26)"}).ToArray)
        Using d As New Dialogs
            Import(sOld, d)
            ' Importing the same file a second time must not add a second row for the same year
            ' and missing parcel.
            Import(sOld, d)
        End Using
        ' group_concat gives a single '2026|' only when there is one row. The empty part after the
        ' bar means the parcel code is stored as an empty string, because concatenating a NULL
        ' would make the whole result NULL.
        Assert.Equal("2026|", TestRun.Scalar("SELECT group_concat(Wirtschaftsjahr || '|' || WiesenabschnittCode) FROM BluehErnteBeginn"))
    End Sub

    <Fact>
    Public Sub AProductCostWithoutPackagingComesOverWithNone()
        Dim sRun = TestRun.Open()
        ' Verpackung, Mittelart and Einheit stay NULL for this product cost row.
        Dim sOld = OldDb(Path.Combine(sRun, "Dalnerio_Daten.mdb"), Tables.Concat({
            "INSERT INTO tblJahr_Daten_Mittel (WirtschaftsjahrId, Mittelnr, Preis) VALUES (26, 'M1', 12.5)"}).ToArray)
        Using d As New Dialogs
            Import(sOld, d)
        End Using
        ' The missing packaging is expected as 0.0, next to the unchanged price 12.5.
        Assert.Equal("12.5|0.0", TestRun.Scalar("SELECT Preis || '|' || Verpackung FROM JahrMittelKosten WHERE Wirtschaftsjahr = 2026 AND Mittelcode = 'M1'"))
    End Sub
End Class
