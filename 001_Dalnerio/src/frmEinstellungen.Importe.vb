' Settings-form handlers that import data from a user-chosen Access file, recompute or backfill
' booking fields, delete whole tables, and save checkbox options. Imports open the chosen file as
' a second connection, read each source row in order, and insert or overwrite the matching row in
' the program's own database through the shared conn. Checkbox handlers each write one field of
' the first Einstellungen row as soon as the box changes. Some handlers also copy the new value
' into a global flag (bDigitalesSpritzheft, bKonzBerech) so the running program sees it without
' rereading the table.
Imports System.Management
Partial Public Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies bloom and harvest start dates from tbl_Blueh_ernte_beginn in the chosen file into
    ''' blueherntebeginn in the main database, keyed by year and parcel.
    ''' </summary>
    Private Sub cmdImportErnteBlueh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportErnteBlueh.Click
        'Variablen deklarieren:
        Dim rstErntebeginn As ADODB.Recordset
        Dim rstBl As ADODB.Recordset
        Dim db As ADODB.Connection
        Dim index As Integer
        index = 1
        ' Only a suggested default: the user may pick any .mdb in the dialog, and an empty file
        ' name ends the import before any connection is opened.
        OpenFile.FileName = "C:\Programme\Alvara\Dalnerio\Dalnerio_Daten.mdb"
        OpenFile.Filter = "Access Datenbank (*.mdb)|*.mdb"
        If OpenFile.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        If OpenFile.FileName.Length = 0 Then Exit Sub
        'db Öffnen:
        db = CType(CreateObject("ADODB.Connection"), ADODB.Connection)
        ' The source file gets its own Jet connection held in db, while the target tables are
        ' reached through the program-wide conn, so reads and writes go to different databases.
        db.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & OpenFile.FileName)

        rstErntebeginn = New ADODB.Recordset
        rstBl = New ADODB.Recordset

        rstErntebeginn.Open("SELECT * FROM tbl_Blueh_ernte_beginn", db, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' Do...Loop Until runs its body before testing EOF, so this guard, true only when the
        ' recordset has at least one row, keeps an empty source table from reaching the field
        ' reads.
        If Not rstErntebeginn.EOF And Not rstErntebeginn.BOF Then
            Do
                ' The source stores the year as an offset that is turned into a full year by
                ' adding 2000, e.g. wirtschaftsjahrnr 5 gives wirtschaftsjahr 2005. Apostrophes in
                ' the parcel number are doubled so it stays a valid SQL literal, e.g. A'1 becomes
                ' 'A''1'.
                rstBl.Open("SELECT * FROM blueherntebeginn WHERE wirtschaftsjahr =" & CDbl(IstNull(rstErntebeginn.Fields("wirtschaftsjahrnr").Value)) + 2000 & " and wiesenabschnittcode = '" & Replace(IstNull(rstErntebeginn.Fields("parzellnr").Value), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                ' Insert-or-update: with no match a new row is appended, otherwise the fields
                ' below overwrite the first matching row.
                If rstBl.EOF And rstBl.BOF Then rstBl.AddNew()
                rstBl.Fields("Code").Value = CreateGUID()
                rstBl.Fields("wirtschaftsjahr").Value = CDbl(IstNull(rstErntebeginn.Fields("wirtschaftsjahrnr").Value)) + 2000
                rstBl.Fields("wiesenabschnittcode").Value = IstNullB(rstErntebeginn.Fields("parzellnr").Value)
                rstBl.Fields("bluehbeginn").Value = IstNullD(rstErntebeginn.Fields("bluehbeginn").Value)
                rstBl.Fields("erntebeginn").Value = IstNullD(rstErntebeginn.Fields("erntebeginn").Value)
                rstBl.Update()
                ' The target recordset is closed after each row because the same object is
                ' reopened with a new query on the next pass.
                rstBl.Close()
                rstErntebeginn.MoveNext()
            Loop Until rstErntebeginn.EOF
        End If

        rstErntebeginn.Close()
        db.Close()
        MsgBox("Importvorgang wurde abgeschlossen!")
    End Sub

    ''' <summary>
    ''' Fills Buchung.gesamthl where it is NULL or 0 using CalcGesamthl for each booking number and
    ''' year. It then marks the Einstellungen row with Savehlbuchung = True.
    ''' </summary>
    Private Sub cmdSaveGesamthl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveGesamthl.Click
        Dim rst As New ADODB.Recordset

        rst.Open("Select * from Buchung WHERE (gesamthl IS NULL) OR (gesamthl = 0)", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            Do
                ' Rows that already have a nonzero gesamthl are not selected, so running this
                ' again only touches bookings still missing the value.
                rst.Fields("gesamthl").Value = CalcGesamthl(rst.Fields("buchungsnr").Value, rst.Fields("Wirtschaftsjahr").Value)
                rst.Update()
                rst.MoveNext()
            Loop Until rst.EOF
        End If
        rst.Close()
        rst.Open("Select * from Einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            ' Only the first Einstellungen row is written; if the table is empty, the flag is
            ' silently not set.
            rst.Fields("Savehlbuchung").Value = True
            rst.Update()
        End If
        rst.Close()
        MsgBox("Speichern erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
    End Sub
    Private Sub cmdSpeichernVerbandCodePersonen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichernVerbandCodePersonen.Click
        AnwendercodeNachtragen("Message")
    End Sub
    ''' <summary>
    ''' Calls InsertAnwenderCode once per booking of the current year nWirtschaftsJahr that has at
    ''' least one BuchungMittel row with a non-empty Mittelcode. Any sStatus other than "Message"
    ''' suppresses the closing message box, so other code can run it silently.
    ''' </summary>
    Public Sub AnwendercodeNachtragen(ByVal sStatus As String)
        Dim rst As New ADODB.Recordset
        Dim sSQL As String = ""

        sSQL = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
        sSQL = sSQL & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
        sSQL = sSQL & " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration"
        ' The inner join repeats a booking once per matching BuchungMittel row; the GROUP BY over
        ' all selected Buchung columns collapses these back to one row per booking.
        sSQL = sSQL & " FROM (Buchung INNER JOIN"
        sSQL = sSQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr)"
        sSQL = sSQL & " WHERE (BuchungMittel.Mittelcode <> '')"
        sSQL = sSQL & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
        sSQL = sSQL & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode, Buchung.Ausbringungcode,"
        sSQL = sSQL & " Buchung.Konzentration"
        ' The year is concatenated into the SQL as a number, so no quoting is applied here.
        sSQL = sSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sSQL = sSQL & " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"

        rst.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            Do
                ' Bookings are visited in Wirtschaftsjahr then Buchungsnr order because of the
                ' ORDER BY.
                Call InsertAnwenderCode(rst.Fields("buchungsnr").Value, rst.Fields("Wirtschaftsjahr").Value)
                rst.MoveNext()
            Loop Until rst.EOF
        End If
        rst.Close()

        If sStatus = "Message" Then
            MsgBox("Speichern erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
        End If
    End Sub
    Private Sub cmdSpeichernVerbandCodeMaschinen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichernVerbandCodeMaschinen.Click
        GeraetecodeNachtragen("Message")
        Exit Sub
    End Sub
    Private Sub cmdSpeichernKonzBuchung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichernKonzBuchung.Click
        Call saveNormalKonzBuchung(0, True)
    End Sub

    Private Sub chkErweiterteLageranzeige_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkErweiterteLageranzeige.CheckedChanged
        ' Same pattern as the other checkbox handlers: only the first Einstellungen row is
        ' updated, and nothing happens if that table has no rows.
        Dim rst As New ADODB.Recordset
        rst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            rst.Fields("lageranzeige").Value = chkErweiterteLageranzeige.Checked
            rst.Update()
        End If
        rst.Close()
    End Sub

    Private Sub chkDigitalesSpritzheft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDigitalesSpritzheft.CheckedChanged
        Dim rst As New ADODB.Recordset
        rst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            rst.Fields("digitalesspritzheft").Value = chkDigitalesSpritzheft.Checked
            ' Besides the stored setting, the global bDigitalesSpritzheft is updated so the change
            ' takes effect in the running session.
            bDigitalesSpritzheft = chkDigitalesSpritzheft.Checked
            rst.Update()
        End If
        rst.Close()
    End Sub

    Private Sub cmdVerbandcodeInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVerbandcodeInsert.Click
        If MsgBox("Wollen Sie mit dem Einfügen des Verbandcodes fortfahren ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Einfügen Verbandcode ...") = MsgBoxResult.Yes Then
            Call Verbandcodeinsert("", "")
        End If
    End Sub
    ''' <summary>
    ''' Imports delivery notes from tbllieferscheine in the chosen file into lieferscheine, together
    ''' with their parcel rows from tblLieferscheine_Parzellen into LieferscheinWiesenabschnitte.
    ''' Source rows are read in lieferscheinid order. The form closes when the import finishes.
    ''' </summary>
    Private Sub cmdImportLF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportLF.Click
        'Variablen deklarieren:
        Dim rstLieferscheine As ADODB.Recordset
        Dim rstWiesenabschnitte As ADODB.Recordset
        Dim db As ADODB.Connection
        Dim Nr As Integer

        Dim sSQL As String = ""
        Dim index As Integer
        Dim laufnr As String
        index = 1
        OpenFile.FileName = "C:\Programme\Alvara\Dalnerio\Dalnerio_Daten.mdb"
        OpenFile.Filter = "Access Datenbank (*.mdb)|*.mdb"
        If OpenFile.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        If OpenFile.FileName.Length = 0 Then Exit Sub
        'Datenbank Öffnen:
        db = CType(CreateObject("ADODB.Connection"), ADODB.Connection)
        db.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & OpenFile.FileName)

        rstLieferscheine = New ADODB.Recordset
        rstWiesenabschnitte = New ADODB.Recordset
        rstLieferscheine.Open("SELECT * FROM tbllieferscheine order by lieferscheinid", db, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        Dim rstLieferscheinWiesenabschnitte As New ADODB.Recordset
        laufnr = ""

        Dim rstLF_neu As New ADODB.Recordset
        Dim rstLF As New ADODB.Recordset
        If Not rstLieferscheine.EOF And Not rstLieferscheine.BOF Then
            Do
                ' The source lieferscheinid becomes the target Code, so re-importing the same file
                ' overwrites existing delivery notes instead of duplicating them.
                rstLF_neu.Open("SELECT * FROM lieferscheine WHERE Code ='" & Replace(IstNull(rstLieferscheine.Fields("lieferscheinid").Value), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                If rstLF_neu.EOF And rstLF_neu.BOF Then rstLF_neu.AddNew()
                rstLF_neu.Fields("Code").Value = IstNull(rstLieferscheine.Fields("lieferscheinid").Value)
                ' Year offset plus 2000, as in the bloom/harvest import: WirtschaftsjahrId 7
                ' becomes 2007.
                rstLF_neu.Fields("Wirtschaftsjahr").Value = CDbl(IstNullN(rstLieferscheine.Fields("WirtschaftsjahrId").Value)) + 2000
                rstLF_neu.Fields("Lieferscheindatum").Value = IstNullD(rstLieferscheine.Fields("datum").Value)
                rstLF_neu.Fields("Lieferscheinnr").Value = IstNullN(rstLieferscheine.Fields("Lieferscheinnr").Value)
                rstLF_neu.Fields("Betriebscode").Value = IstNullN(rstLieferscheine.Fields("Anlieferer").Value)
                rstLF_neu.Fields("Vermerk").Value = IstNull(rstLieferscheine.Fields("Vermerk").Value)
                rstLF_neu.Fields("netto").Value = IstNullN(rstLieferscheine.Fields("nettogewicht").Value)
                rstLF_neu.Fields("brutto").Value = IstNullN(rstLieferscheine.Fields("bruttogewicht").Value)
                rstLF_neu.Fields("leerguttara").Value = IstNullN(rstLieferscheine.Fields("leerguttara").Value)
                rstLF_neu.Fields("Fahrzeugtara").Value = IstNullN(rstLieferscheine.Fields("Fahrzeugtara").Value)
                rstLF_neu.Fields("gradation").Value = IstNullN(rstLieferscheine.Fields("gradation").Value)
                rstLF_neu.Fields("beschreibung").Value = IstNull(rstLieferscheine.Fields("beschreibung").Value)
                rstLF_neu.Fields("weinbau").Value = IstNullB(rstLieferscheine.Fields("weinbau").Value)


                sSQL = "SELECT * from tblLieferscheine_Parzellen"
                ' In the source table lieferscheinid is compared as a number (no quotes), whereas
                ' the target tables are matched on it as a text Code.
                rstWiesenabschnitte.Open(sSQL & " WHERE tblLieferscheine_Parzellen.lieferscheinid = " & IstNullN(rstLieferscheine.Fields("lieferscheinid").Value), db, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rstWiesenabschnitte.EOF And Not rstWiesenabschnitte.BOF Then
                    'Lieferscheine Zweige:
                    rstLieferscheinWiesenabschnitte.Open("SELECT * FROM LieferscheinWiesenabschnitte WHERE code ='" & Replace(IstNull(rstLieferscheine.Fields("lieferscheinid").Value), "'", "''") & "' AND WiesenabschnittCode = '" & Replace(IstNull(rstWiesenabschnitte.Fields("Parzellnr").Value), "'", "''") & "' and wirtschaftsjahr = " & IstNull(rstLieferscheine.Fields("Wirtschaftsjahrid").Value + 2000), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

                    Nr = 1
                    ' Parcel rows are appended only when no target row matches the first source
                    ' parcel of this note. In that case every remaining source parcel row of the
                    ' note is added in one pass, advancing rstWiesenabschnitte until EOF.
                    If rstLieferscheinWiesenabschnitte.EOF And rstLieferscheinWiesenabschnitte.BOF Then
                        Do
                            rstLieferscheinWiesenabschnitte.AddNew()
                            rstLieferscheinWiesenabschnitte.Fields("Code").Value = rstLieferscheine.Fields("lieferscheinid").Value
                            rstLieferscheinWiesenabschnitte.Fields("Wirtschaftsjahr").Value = IstNullN(rstLieferscheine.Fields("wirtschaftsjahrid").Value + 2000)
                            rstLieferscheinWiesenabschnitte.Fields("WiesenabschnittCode").Value = IstNull(rstWiesenabschnitte.Fields("Parzellnr").Value)
                            rstLieferscheinWiesenabschnitte.Fields("Flaeche").Value = IstNullN(rstWiesenabschnitte.Fields("Flaeche").Value)
                            rstLieferscheinWiesenabschnitte.Fields("aufteilung").Value = IstNull(rstWiesenabschnitte.Fields("aufteilung").Value)
                            rstLieferscheinWiesenabschnitte.Update()
                            rstWiesenabschnitte.MoveNext()
                        Loop Until rstWiesenabschnitte.EOF
                    End If
                    ' Closed inside the If because it is only opened there; closing before the
                    ' next delivery note lets the same object be reopened.
                    rstLieferscheinWiesenabschnitte.Close()
                End If
                rstWiesenabschnitte.Close()
                ' The delivery-note row was filled before the parcel handling but is committed
                ' only here. Its fields stay pending on rstLF_neu, which is a separate recordset
                ' from the parcel ones.
                rstLF_neu.Update()
                rstLF_neu.Close()
                rstLieferscheine.MoveNext()
            Loop Until rstLieferscheine.EOF
        End If
        rstLieferscheine.Close()
        db.Close()

        MsgBox("Importvorgang wurde abgeschlossen!")
        ' Unlike the bloom/harvest import, this handler closes the settings form after the
        ' confirmation.
        Me.Close()

    End Sub

    Private Sub cmdDelStandardBuchungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelStandardBuchungen.Click
        ' Deletion runs only on OK; Cancel or closing the box leaves standardbuchung untouched.
        If MsgBox("Sind Sie sicher, dass Sie alle Standardbuchungen aus Dalnerio 2.0 löschen wollen ?", MsgBoxStyle.OkCancel, "Standardbuchungen löschen") = MsgBoxResult.Ok Then
            conn.Execute("delete from standardbuchung")
            MsgBox("Löschen der Standardbuchungen erfolgreich abgeschlossen !")
        End If
    End Sub

    Private Sub chkMittelDwlKontrolle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMittelDwlKontrolle.CheckedChanged
        Dim rst As New ADODB.Recordset
        rst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            rst.Fields("MittelZulassungskontrolle").Value = chkMittelDwlKontrolle.Checked
            rst.Update()
        End If
        rst.Close()

    End Sub

    Private Sub chkMittelServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMittelServer.CheckedChanged
        Dim rst As New ADODB.Recordset
        rst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            rst.Fields("TalnolinServer").Value = chkMittelServer.Checked
            rst.Update()
        End If
        rst.Close()

    End Sub

    Private Sub chkBezeichnung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBezeichnung.CheckedChanged
        Dim rst As New ADODB.Recordset
        rst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            rst.Fields("bezeichakt").Value = chkBezeichnung.Checked
            rst.Update()
        End If
        rst.Close()

    End Sub

    Private Sub chkHinweis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHinweis.CheckedChanged
        Dim rst As New ADODB.Recordset
        rst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            rst.Fields("hinweisakt").Value = chkHinweis.Checked
            rst.Update()
        End If
        rst.Close()

    End Sub

    Private Sub cmdDelNaehrstoffe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelNaehrstoffe.Click
        ' Only Cancel aborts; with an OkCancel box any other result is OK, and then every row of
        ' naehrstoffe is removed without a further check.
        If MsgBox("Wollen Sie alle Nährstoffe löschen ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "löschen ...") = MsgBoxResult.Cancel Then Exit Sub
        conn.Execute("delete * from naehrstoffe")
        MsgBox("Alle Nährstoffe gelöscht !")

    End Sub

    Private Sub cmdDelWirkstoffe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelWirkstoffe.Click
        ' Same confirmation rule as the nutrient deletion, applied to the wirkstoffe table.
        If MsgBox("Wollen Sie alle Wirkstoffe löschen ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "löschen ...") = MsgBoxResult.Cancel Then Exit Sub
        conn.Execute("delete * from wirkstoffe")
        MsgBox("Alle Wirkstoffe gelöscht !")
    End Sub

    Private Sub chkWiesennrsort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWiesennrsort.CheckedChanged
        Dim rst As New ADODB.Recordset
        rst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            ' Stored immediately on each change; no global copy is updated here, unlike the
            ' digital spray log and concentration settings.
            rst.Fields("sortierungwiese").Value = chkWiesennrsort.Checked
            rst.Update()
        End If
        rst.Close()

    End Sub

    Private Sub chkKonzentrationsberechnung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKonzentrationsberechnung.CheckedChanged
        Dim rst As New ADODB.Recordset
        rst.Open("select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rst.EOF And Not rst.BOF Then
            rst.Fields("konzentrationsberechnung").Value = chkKonzentrationsberechnung.Checked
            ' bKonzBerech mirrors the saved concentration-calculation setting for the running
            ' session; it is set only when an Einstellungen row exists.
            bKonzBerech = chkKonzentrationsberechnung.Checked
            rst.Update()
        End If
        rst.Close()

    End Sub
End Class
