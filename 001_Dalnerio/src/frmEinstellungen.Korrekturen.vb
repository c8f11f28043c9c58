' Maintenance and settings handlers for a settings form, all working through the shared ADODB
' connection `conn`. The correction buttons open a forward-only recordset, walk its rows and
' either update each row in place or pass key values to a helper that opens its own second
' recordset. The checkbox handlers each write one flag into the first row of `einstellungen`.
' Several handlers filter by the shared `nWirtschaftsJahr`. `cmdConnectionClose` closes `conn`,
' and ADO refuses to open recordsets on a closed connection, so the other handlers fail until
' `cmdConnectionOpen` runs.
Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every `buchungmittel` row into `buchungmitteleinsatzgrund`. It looks up the target
    ''' row by booking number, business year, reason and agent code, and inserts a row only when no
    ''' match exists. A match is overwritten field by field, so running this again updates the same
    ''' rows instead of adding duplicates.
    ''' </summary>
    Private Sub cmdCopyUmEinsatzgrund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdCopyUmEinsatzgrund.Click
        Dim rsBuchmittel As New ADODB.Recordset
        Dim rsBemitteleinsatzgrund As New ADODB.Recordset
        Dim sSql As String = ""
        rsBuchmittel.Open("Select * from buchungmittel", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' EOF and BOF are both False only when the recordset holds at least one row, so an empty
        ' table skips the loop.
        If Not rsBuchmittel.EOF And Not rsBuchmittel.BOF Then
            While Not rsBuchmittel.EOF
                ' Appending "" turns a DBNull field into an empty string before `Replace` doubles
                ' any single quotes. Booking number and year are numeric and go into the SQL
                ' unquoted.
                rsBemitteleinsatzgrund.Open("select * from buchungmitteleinsatzgrund where buchungsnr =" & rsBuchmittel.Fields("buchungsnr").Value _
                                          & " and wirtschaftsjahr =" & rsBuchmittel.Fields("Wirtschaftsjahr").Value _
                                          & " and einsatzgrundcode ='" & Replace(rsBuchmittel.Fields("Einsatzgrund").Value & "", "'", "''") _
                                          & "' and Mittelcode ='" & Replace(rsBuchmittel.Fields("mittelcode").Value & "", "'", "''") & "'", conn, _
                                          CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

                ' No matching row means EOF and BOF are both True, so a new row is added.
                ' Otherwise only the first matching row is edited, and any further duplicates stay
                ' as they are.
                If rsBemitteleinsatzgrund.EOF And rsBemitteleinsatzgrund.BOF Then
                    rsBemitteleinsatzgrund.AddNew()
                End If
                ' A fresh GUID is written even when an existing row was found, so each run
                ' replaces that row's `Code` value.
                rsBemitteleinsatzgrund.Fields("Code").Value = CreateGUID()
                rsBemitteleinsatzgrund.Fields("buchungsnr").Value = rsBuchmittel.Fields("buchungsnr").Value
                rsBemitteleinsatzgrund.Fields("wirtschaftsjahr").Value = rsBuchmittel.Fields("Wirtschaftsjahr").Value
                rsBemitteleinsatzgrund.Fields("mittelcode").Value = rsBuchmittel.Fields("mittelcode").Value
                rsBemitteleinsatzgrund.Fields("einsatzgrundcode").Value = rsBuchmittel.Fields("Einsatzgrund").Value
                ' The source's `Einsatzgrund` goes into the target's `einsatzgrundcode`, which is
                ' the same column the lookup above filters on. That is why a rerun finds this row
                ' again.
                rsBemitteleinsatzgrund.Fields("einsatzgrund").Value = rsBuchmittel.Fields("einsatzgrundcode").Value
                rsBemitteleinsatzgrund.Update()
                ' Closing inside the loop lets the same Recordset object be reopened with the next
                ' row's query.
                rsBemitteleinsatzgrund.Close()
                rsBuchmittel.MoveNext()
            End While
        End If
        rsBuchmittel.Close()
        ' Shown whether or not any rows were copied.
        MsgBox("Umkopieren erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Fertig !")
    End Sub
    ''' <summary>
    ''' Fills `gesamtflaeche` only for counts where it is NULL or 0, so counts that already hold an
    ''' area keep it.
    ''' </summary>
    Private Sub cmdSaveFlAuszaehlung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdSaveFlAuszaehlung.Click
        Dim rsauszaehlung As New ADODB.Recordset
        rsauszaehlung.Open("Select * from zaehlungen WHERE (gesamtflaeche IS NULL) OR (gesamtflaeche = 0)", conn,
                           CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rsauszaehlung.EOF And Not rsauszaehlung.BOF Then
            While Not rsauszaehlung.EOF
                ' When a count has no linked sections, the helper returns 0. The row then stays 0
                ' and is picked up again on the next run.
                rsauszaehlung.Fields("gesamtflaeche").Value = CalcGesamtflaecheAuszahelung(rsauszaehlung.Fields("code").Value,
                   rsauszaehlung.Fields("Wirtschaftsjahr").Value)
                rsauszaehlung.Update()
                rsauszaehlung.MoveNext()
            End While
        End If
        rsauszaehlung.Close()
        MsgBox("Speichern erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
    End Sub
    ''' <summary>
    ''' Computes a count's total area in two queries. First it collects the meadow-section codes
    ''' linked to the count and year. Then it sums `flaeche` over those sections in
    ''' `wiesenabschnitte`. The result is 0 when nothing is linked or nothing matches.
    ''' </summary>
    Private Function CalcGesamtflaecheAuszahelung(ByVal sCode As String, ByVal wnr As Integer) As Single
        Dim rsauszaehlungwa As New ADODB.Recordset
        Dim gFlaeche As Single = 0
        Dim sSql As String = ""
        Dim sCode1 As String = ""
        rsauszaehlungwa.Open("SELECT * FROM zaehlungenwiesenabschnitte where code ='" & Replace(sCode, "'", "''") & "' and wirtschaftsjahr = " & wnr,
                             conn, CursorTypeEnum.adOpenForwardOnly,
                             LockTypeEnum.adLockPessimistic)

        If Not rsauszaehlungwa.EOF And Not rsauszaehlungwa.BOF Then
            While Not rsauszaehlungwa.EOF
                sCode1 = rsauszaehlungwa.Fields("wiesenabschnittcode").Value
                ' Builds an OR chain. For sections A and B, sSql becomes "Code ='A' or Code ='B'
                ' or ".
                sSql = sSql & "Code ='" & Replace(sCode1, "'", "''") & "' or "
                rsauszaehlungwa.MoveNext()
            End While
        End If
        rsauszaehlungwa.Close()

        ' Returning early avoids running a query whose WHERE clause would be empty.
        If sSql = "" Then Return gFlaeche

        ' Cuts the trailing "or " and wraps the rest in brackets. The example above becomes "(Code
        ' ='A' or Code ='B' )". A code listed twice still counts its section once, because the
        ' WHERE clause selects each row only once.
        sSql = "(" & Mid(sSql, 1, sSql.Length - 3) & ")"

        sSql = "select sum(flaeche) as gflaeche from wiesenabschnitte where " & sSql

        rsauszaehlungwa.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly,
                             LockTypeEnum.adLockPessimistic)
        If Not rsauszaehlungwa.EOF And Not rsauszaehlungwa.BOF Then
            ' SUM yields NULL when no section code matches, in which case the result stays 0.
            ' Otherwise the value is converted to Single.
            If Not IsDBNull(rsauszaehlungwa.Fields("gflaeche").Value) Then gFlaeche = rsauszaehlungwa.Fields("gflaeche").Value
        End If
        rsauszaehlungwa.Close()

        Return gFlaeche
    End Function
    ''' <summary>
    ''' For every count in the current business year that has an `erstellungsdatum`, copies that
    ''' date to the count's points.
    ''' </summary>
    Private Sub cmdCopyDateZaehlungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdCopyDateZaehlungen.Click
        Dim rsauszaehlung As New ADODB.Recordset
        rsauszaehlung.Open("select * from zaehlungen where wirtschaftsjahr =" & nWirtschaftsJahr & " and erstellungsdatum is not null",
                           conn,
                           CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsauszaehlung.EOF And Not rsauszaehlung.BOF Then
            While Not rsauszaehlung.EOF
                ' Passes the count's own year. This equals `nWirtschaftsJahr` because of the
                ' filter above.
                DateCopy(rsauszaehlung.Fields("Code").Value, rsauszaehlung.Fields("Wirtschaftsjahr").Value, _
                         rsauszaehlung.Fields("erstellungsdatum").Value)

                rsauszaehlung.MoveNext()
            End While
        End If
        rsauszaehlung.Close()
        MsgBox("Umkopieren des Datums erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Auszählungen")
    End Sub
    ''' <summary>
    ''' Sets `datum` only on points of the given count and year where it is NULL. Points that
    ''' already have a date are kept, so a rerun leaves filled rows unchanged.
    ''' </summary>
    Private Sub DateCopy(ByVal sCode As String, ByVal nWnr As Integer, ByVal dtDate As Date)
        Dim rsauszaehlungspunkte As New ADODB.Recordset
        rsauszaehlungspunkte.Open("Select * from zaehlungenpunkte where wirtschaftsjahr =" & nWnr & " and code ='" & Replace(sCode, "'", "''") & "' and datum is null", conn,
                           CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsauszaehlungspunkte.EOF And Not rsauszaehlungspunkte.BOF Then
            While Not rsauszaehlungspunkte.EOF
                rsauszaehlungspunkte.Fields("datum").Value = dtDate
                rsauszaehlungspunkte.Update()
                rsauszaehlungspunkte.MoveNext()
            End While
        End If
        rsauszaehlungspunkte.Close()
    End Sub

    Private Sub cmdCopyMitteleinsatzgrund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdCopyMitteleinsatzgrund.Click

        Umkopieren_Mitteleinsatzgrund()
    End Sub

    ''' <summary>
    ''' Like the other checkbox handlers below, this writes the checkbox state into the first row of
    ''' `einstellungen` only. If that table is empty, nothing is stored. WinForms also raises
    ''' CheckedChanged when code sets Checked, so filling the box from the database writes the same
    ''' value straight back.
    ''' </summary>
    Private Sub chkMittelmengenkontrolle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkMittelmengenkontrolle.CheckedChanged
        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("mittelmengenkontrolle").Value = chkMittelmengenkontrolle.Checked
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()
    End Sub
    ''' <summary>
    ''' Overwrites `herbizidflaeche` with `hfl` in every booking row of the given section. Only rows
    ''' of the shared current year `nWirtschaftsJahr` are touched.
    ''' </summary>
    Private Sub WiesenabherbizidflaecheBuchung(ByVal code As String, ByVal hfl As Single)
        Dim rswabschnitt As New ADODB.Recordset
        rswabschnitt.Open("select * from buchungwiesenabschnitte where wiesenabschnittcode ='" & Replace(code, "'", "''") & "' and wirtschaftsjahr =" & nWirtschaftsJahr,
                          conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rswabschnitt.EOF And Not rswabschnitt.BOF Then
            While Not rswabschnitt.EOF
                rswabschnitt.Fields("herbizidflaeche").Value = hfl
                rswabschnitt.Update()
                rswabschnitt.MoveNext()
            End While
        End If
        rswabschnitt.Close()


    End Sub

    ''' <summary>
    ''' Sends the text box contents to the database as they are. Nothing runs when `IstNull` returns
    ''' an empty string. The message appears only after `Execute` has returned.
    ''' </summary>
    Private Sub cmdSendSql_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdSendSql.Click
        Dim sSql As String = ""
        sSql = IstNull(txtSql.Text)
        If sSql <> "" Then
            conn.Execute(sSql)
            MsgBox("SQL-Befehl erfolgreich ausgeführt !", MsgBoxStyle.Information, "SQL")
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking the label toggles four admin buttons together. The current visibility of
    ''' `cmdConnectionClose` decides the direction, so all four stay in step.
    ''' </summary>
    Private Sub lblBuchungsarteinstellen_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles lblBuchungsarteinstellen.DoubleClick
        If cmdConnectionClose.Visible = False Then
            cmdConnectionClose.Visible = True
            cmdConnectionOpen.Visible = True
            cmdMysql.Visible = True
            cmdSerialWin8.Visible = True
        Else
            cmdConnectionClose.Visible = False
            cmdConnectionOpen.Visible = False
            cmdMysql.Visible = False
            cmdSerialWin8.Visible = False
        End If


    End Sub

    Private Sub cmdConnectionClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdConnectionClose.Click
        ' Closes the connection every other handler in this form relies on.
        conn.Close()
        MsgBox("Datenbankverbindung geschlossen !", MsgBoxStyle.Information, "Datenbankverbindung")
    End Sub

    Private Sub cmdConnectionOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdConnectionOpen.Click
        Connection_Open("Start")
        MsgBox("Datenbankverbindung geöffnet !", MsgBoxStyle.Information, "Datenbankverbindung")
    End Sub

    Private Sub chkPreisabweichung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkPreisabweichung.CheckedChanged
        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("preisabweichungskontrolle").Value = chkPreisabweichung.Checked
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()

    End Sub

    Private Sub chkKeineStandardPer_Mas_Buchung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkKeineStandardPer_Mas_Buchung.CheckedChanged
        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("KeineStandardPer_Mas_Buchung").Value = chkKeineStandardPer_Mas_Buchung.Checked
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()

    End Sub

    ''' <summary>
    ''' Rows of the current year with area 0 are set to 1. Rows from other years and rows whose area
    ''' is NULL are not matched, since `Flaeche = 0` is not true for NULL.
    ''' </summary>
    Private Sub cmdUpdateFlNull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdUpdateFlNull.Click
        Dim rsFlaechenull As New ADODB.Recordset
        Dim sUpdate As String = "Update(BuchungWiesenabschnitte) set Flaeche = 1 " _
                                & "WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr _
                                & ") AND (Flaeche = 0)"
        conn.Execute(sUpdate)
        MsgBox("Update erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Update bei Fläche gleich 0 m²")

    End Sub

    Private Sub chkBuchungvermerkvorlage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkBuchungvermerkvorlage.CheckedChanged
        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("buchungvermerkvorlage").Value = chkBuchungvermerkvorlage.Checked
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()
    End Sub

    Private Sub cmdOpenBuchungVermerkvorlage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdOpenBuchungVermerkvorlage.Click
        ' Keeps a single instance of the template form. It creates and shows one when `FindForms`
        ' reports none, otherwise it raises the existing one through the `fBuchungvermerkvorlage`
        ' reference.
        If Not FindForms("frmBuchungvermerkvorlage") Then
            fBuchungvermerkvorlage = New frmBuchungVermerkVorlage
            fBuchungvermerkvorlage.Show()
        Else
            fBuchungvermerkvorlage.BringToFront()
        End If

    End Sub

    Private Sub chkEinsatzgrundDuengung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkEinsatzgrundDuengung.CheckedChanged
        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("einsatzgrundduengung").Value = chkEinsatzgrundDuengung.Checked
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()
    End Sub




    ''' <summary>
    ''' Shows the OS information in four separate message boxes, one after another, starting with
    ''' the `GetOSVersion` result.
    ''' </summary>
    Private Sub cmdGetOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdGetOS.Click
        MsgBox(GetOSVersion())
        MsgBox(Environment.OSVersion.ToString)
        MsgBox(Environment.OSVersion.Version.Major.ToString)
        MsgBox(Environment.OSVersion.Version.Minor.ToString)

    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, copies the master herbicide area of each active section with an
    ''' area above 0 into that section's bookings for the current year.
    ''' </summary>
    Private Sub cmdChangeHFlWiesenabBuchung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdChangeHFlWiesenabBuchung.Click
        Dim rswiesenabschnitte = New ADODB.Recordset
        Dim nRecordcount = 0
        If MsgBox("Sind Sie sicher, dass Sie die Herbizidflächen aller Wiesenabschnitte" & _
                  " in den Buchungen anpassen wollen ? Wenn Sie auf 'JA' klicken werden alle Wiesenabschnitte" & _
                  " in den Buchungen mit den Herbizidflächen aus den Stammdaten überschrieben !", _
                  MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Flächenüberschreibung Wiesenabschnitte") = MsgBoxResult.Yes Then
            ' The result of `IstTrue(-1)` is concatenated straight into the SQL as the value for
            ' `aktiv`.
            rswiesenabschnitte.Open("Select * from wiesenabschnitte where herbizidflaeche > 0 and aktiv = " + IstTrue(-1), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rswiesenabschnitte.EOF And Not rswiesenabschnitte.BOF Then
                While Not rswiesenabschnitte.EOF
                    WiesenabherbizidflaecheBuchung(rswiesenabschnitte.Fields("Code").Value, _
                                                   rswiesenabschnitte.Fields("herbizidflaeche").Value)
                    ' Counts the master sections that were processed, not the booking rows
                    ' actually changed. A section with no bookings is still counted.
                    nRecordcount = nRecordcount + 1
                    rswiesenabschnitte.MoveNext()

                End While
            End If
            rswiesenabschnitte.Close()
            MsgBox("Die Herbizdflächen in den Buchungen wurden für " & nRecordcount & " Wiesenabschnitte neu eingetragen !", MsgBoxStyle.Information, "Herbizidfläche Wiesenabschnitte")
        End If
    End Sub

    Private Sub cmdSaveGesamtflaecheBrutto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdSaveGesamtflaecheBrutto.Click
        Call austauschflaechebuchung(True)
    End Sub

    Private Sub chkMultidb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultidb.CheckedChanged

        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly,
                             LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("multidb").Value = chkMultidb.Checked
            ' The global `bMultidb` follows the checkbox only when a settings row exists, so it
            ' stays in line with the stored value.
            bMultidb = chkMultidb.Checked
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()

    End Sub

    Private Sub chkMittelhinweise_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMittelhinweise.CheckedChanged

        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly,
                             LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("mittelhinweise").Value = chkMittelhinweise.Checked
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()

    End Sub

    ''' <summary>
    ''' Writes a fixed set of defaults into the first settings row: four flags turned on, plus the
    ''' two codes. `Buchungsartcode` gets the number 2, while `ausbringungcode` gets the string "2".
    ''' </summary>
    Private Sub cmdStandardwerte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStandardwerte.Click


        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenDynamic,
                             LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("DigitalesSpritzheft").Value = True
            rseinstellungen.Fields("Mittelhinweise").Value = True
            rseinstellungen.Fields("Preisabweichungskontrolle").Value = True
            rseinstellungen.Fields("Einsatzgrundduengung").Value = True

            rseinstellungen.Fields("Buchungsartcode").Value = 2
            rseinstellungen.Fields("ausbringungcode").Value = "2"
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()

    End Sub

    Private Sub cmdWiesenabHlMittelCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWiesenabHlMittelCalc.Click
        ' Runs the five recalculations in this fixed order, each called with True. Reordering the
        ' calls changes which results each later step starts from.
        ReferenzflaecheWABFestlegen(True)
        austauschflaechebuchung(True)
        calcwassermengeWAB(True, True)
        saveNormalKonzBuchung(1, True)
        WiesenabHlMittelCalc(True)
    End Sub

    Private Sub cmdDelDeaktivWAB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelDeaktivWAB.Click


        deaktiviertewabloeschen()

    End Sub

    Private Sub cmdDbupdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDbupdate.Click
        ' The success message follows directly after `dbupdate` returns.
        dbupdate("Einstellungen")
        MsgBox("Update der Datenbankstruktur erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Datenbank Update")
    End Sub

    Private Sub chkDatumBuchung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDatumBuchung.CheckedChanged

        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("datumbuchung").Value = chkDatumBuchung.Checked
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()

    End Sub

    Private Sub chkBuchungsnrHide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBuchungsnrHide.CheckedChanged

        Dim rseinstellungen As New ADODB.Recordset

        rseinstellungen.Open("select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rseinstellungen.EOF And Not rseinstellungen.BOF Then
            rseinstellungen.Fields("buchungsnrhide").Value = chkBuchungsnrHide.Checked
            rseinstellungen.Update()
        End If
        rseinstellungen.Close()

    End Sub

    ''' <summary>
    ''' Moves bookings that are stored under the old business year but dated inside the calendar
    ''' year of the new one. With old 2022 and new 2023, it selects bookings dated 1/1/2023 to
    ''' 31/12/2023 whose `Wirtschaftsjahr` is 2022. `CInt` raises an error if either combo box text
    ''' is not a number.
    ''' </summary>
    Private Sub cmdChangeWirtschaftsjahr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeWirtschaftsjahr.Click
        Dim rsbuchung = New ADODB.Recordset
        Dim OldWnr As Integer
        Dim NewWnr As Integer
        OldWnr = CInt(cboChangeWnrOld.Text)
        NewWnr = CInt(cboChangeWnrNew.Text)

        rsbuchung.Open("Select * from buchung WHERE (Buchungsdatum BETWEEN #1/1/" & _
                       NewWnr & "# AND #31/12/" & _
                       NewWnr & "#) AND (Wirtschaftsjahr = " & _
                       OldWnr & ")", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rsbuchung.EOF And Not rsbuchung.BOF Then
            While Not rsbuchung.EOF

                ' Each helper receives the booking number and both years, so the child tables are
                ' filtered by the old year on their own. They do not depend on the parent row's
                ' current value.
                wnrchangewab(rsbuchung.Fields("buchungsnr").Value, NewWnr, OldWnr)
                wnrchangemaschinen(rsbuchung.Fields("buchungsnr").Value, NewWnr, OldWnr)
                wnrchangepersonen(rsbuchung.Fields("buchungsnr").Value, NewWnr, OldWnr)
                wnrchangemittel(rsbuchung.Fields("buchungsnr").Value, NewWnr, OldWnr)
                wnrchangemitteleinsatzgrund(rsbuchung.Fields("buchungsnr").Value, NewWnr, OldWnr)
                ' The parent booking gets its new year only after its child rows have been
                ' handled.
                rsbuchung.Fields("wirtschaftsjahr").Value = NewWnr
                rsbuchung.Update()
                rsbuchung.MoveNext()
            End While
        End If
        rsbuchung.Close()
        MsgBox("Fertig")
    End Sub
    ''' <summary>
    ''' Rewrites the year of every section row that belongs to the given booking and old year. Rows
    ''' of the same booking under other years are left alone.
    ''' </summary>
    Private Sub wnrchangewab(ByVal buchnr As Integer, ByVal Newwnr As Integer, ByVal Oldwnr As Integer)
        Dim rswabschnitte = New ADODB.Recordset
        rswabschnitte.Open("Select * from buchungwiesenabschnitte where buchungsnr=" & buchnr & " and wirtschaftsjahr=" & Oldwnr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rswabschnitte.EOF And Not rswabschnitte.BOF Then
            While Not rswabschnitte.EOF
                rswabschnitte.Fields("Wirtschaftsjahr").Value = Newwnr
                rswabschnitte.Update()
                rswabschnitte.MoveNext()
            End While
        End If
        rswabschnitte.Close()
    End Sub
End Class
