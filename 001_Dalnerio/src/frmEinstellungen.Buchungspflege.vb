' Keeps the booking settings on this form in step with the single row of the einstellungen table
' over the connection conn. It loads that row into combo boxes and check boxes, and writes two of
' the check boxes back whenever they change. It also offers buttons that rebuild stored summary
' columns. Each of those buttons walks a table with an updatable forward-only recordset, calls a
' helper that reads the linked child rows and joins them into one string, and writes the result
' back row by row. A further button opens an Access file the user picks, renumbers that year's
' bookings there and then hands each booking and its linked rows to per-kind routines.
Imports ADODB.DataTypeEnum
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports ADODB.CommandTypeEnum
Partial Public Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads only the first row of einstellungen; an empty table leaves every control as it was.
    ''' Setting Checked raises CheckedChanged when the value actually changes, so the chkEinheit and
    ''' chkDosierung handlers below write the value just loaded back into the same row.
    ''' </summary>
    Private Sub LoadDaten()
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open("Select * from einstellungen", conn, adOpenForwardOnly, adLockPessimistic)
        ' EOF and BOF are both true only for an empty result, so this test guards against reading
        ' fields when there is no row.
        If Not rs.EOF And Not rs.BOF Then
            FindInCombo(cboBuchungsart, IstNullN(rs.Fields("buchungsartcode").Value))
            FindInCombo(cboAusbringung, IstNull(rs.Fields("ausbringungcode").Value))
            FindInCombo(cboWitterung, IstNull(rs.Fields("witterungscode").Value))
            chkEinheit.Checked = IstNullB(rs.Fields("einheitakt").Value)
            chkEinsatzgrund.Checked = IstNullB(rs.Fields("einsatzgrundakt").Value)
            chkDosierung.Checked = IstNullB(rs.Fields("dosierungakt").Value)
            chkBezeichnung.Checked = IstNullB(rs.Fields("bezeichakt").Value)
            chkHinweis.Checked = IstNullB(rs.Fields("hinweisakt").Value)
            chkErweiterteLageranzeige.Checked = IstNullB(rs.Fields("lageranzeige").Value)
            chkDigitalesSpritzheft.Checked = IstNullB(rs.Fields("digitalesspritzheft").Value)
            chkMittelServer.Checked = IstNullB(rs.Fields("talnolinserver").Value)
            chkWiesennrsort.Checked = IstNullB(rs.Fields("sortierungwiese").Value)
            chkKonzentrationsberechnung.Checked = IstNullB(rs.Fields("konzentrationsberechnung").Value)
            chkMittelmengenkontrolle.Checked = IstNullB(rs.Fields("mittelmengenkontrolle").Value)
            chkPreisabweichung.Checked = IstNullB(rs.Fields("preisabweichungskontrolle").Value)
            chkEinsatzgrundDuengung.Checked = IstNullB(rs.Fields("einsatzgrundduengung").Value)
            chkKeineStandardPer_Mas_Buchung.Checked = IstNullB(rs.Fields("KeineStandardPer_Mas_Buchung").Value)
            chkBuchungvermerkvorlage.Checked = IstNullB(rs.Fields("buchungvermerkvorlage").Value)
            chkMultidb.Checked = IstNullB(rs.Fields("multidb").Value)
            chkMittelhinweise.Checked = IstNullB(rs.Fields("mittelhinweise").Value)
            chkDatumBuchung.Checked = IstNullB(rs.Fields("datumbuchung").Value)
            chkBuchungsnrHide.Checked = IstNullB(rs.Fields("buchungsnrhide").Value)
            chkLagerStartManuell.Checked = IstNullB(rs.Fields("LagerStartManuell").Value)
            chkMittelDwlKontrolle.Checked = IstNullB(rs.Fields("MittelZulassungskontrolle").Value)
            chkNdf.Checked = IstNullB(rs.Fields("ndf").Value)
            chkLLDesigner.Checked = IstNullB(rs.Fields("Designer").Value)
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Writes the box state into einheitakt of the first settings row on each change, including
    ''' changes made by LoadDaten; no other row is touched.
    ''' </summary>
    Private Sub chkEinheit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEinheit.CheckedChanged
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open("select * from einstellungen", conn, adOpenForwardOnly, adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("einheitakt").Value = chkEinheit.Checked
            rs.Update()
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Same pattern as chkEinheit, for the dosierungakt column.
    ''' </summary>
    Private Sub chkDosierung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDosierung.CheckedChanged
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open("select * from einstellungen", conn, adOpenForwardOnly, adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("dosierungakt").Value = chkDosierung.Checked
            rs.Update()
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the Person and Maschine text of every booking row of all years. Each row's
    ''' Buchungsnr and Wirtschaftsjahr are the key for two extra queries. The success message
    ''' appears even when the table is empty.
    ''' </summary>
    Private Sub cmdSaveMaschinePerson_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveMaschinePerson.Click
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open("Select * from buchung", conn, adOpenForwardOnly, adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            ' Do…Loop While runs the body before testing EOF; the EOF/BOF check above guarantees
            ' there is at least one row on the first pass.
            Do
                rs.Fields("Person").Value = SpeichernBuchungPerson(rs.Fields("Buchungsnr").Value, rs.Fields("Wirtschaftsjahr").Value)
                rs.Fields("Maschine").Value = SpeichernBuchungMaschine(rs.Fields("Buchungsnr").Value, rs.Fields("Wirtschaftsjahr").Value)
                ' The row is committed here, before MoveNext leaves it on the forward-only cursor.
                rs.Update()
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()
        MsgBox("Speichern der Maschinen und Personendaten erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
    End Sub
    ''' <summary>
    ''' Builds one text of "Nachname Vorname" names for a booking. With linked names "A B" and "C D"
    ''' the loop gives " / A B / C D", and the trim below turns it into "A B / C D" (9 characters).
    ''' No linked persons gives an empty string.
    ''' </summary>
    Private Function SpeichernBuchungPerson(ByVal bnr As Integer, ByVal wnr As Integer) As String
        SpeichernBuchungPerson = ""
        Dim rs As New ADODB.Recordset, sSql As String
        sSql = ""
        sSql = "SELECT BuchungPersonen.Buchungsnr, BuchungPersonen.Wirtschaftsjahr, Personen.Nachname & ' ' & Personen.Vorname AS name"
        sSql = sSql & " FROM (BuchungPersonen INNER JOIN"
        sSql = sSql & " Personen ON BuchungPersonen.Personencode = Personen.Code)"
        sSql = sSql & " where Buchungsnr = " & bnr & " and Wirtschaftsjahr = " & wnr
        rs.Open(sSql, conn, adOpenForwardOnly, adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                SpeichernBuchungPerson = SpeichernBuchungPerson & " / " & IstNull(rs.Fields("name").Value)
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()
        ' The parts are joined with " / ", and Mid from position 4 removes the leading separator
        ' characters.
        SpeichernBuchungPerson = IstNull(Mid(SpeichernBuchungPerson, 4, SpeichernBuchungPerson.Length))
        ' A list longer than 50 characters is dropped entirely rather than shortened, so the
        ' Person column then receives an empty string.
        If SpeichernBuchungPerson.Length > 50 Then SpeichernBuchungPerson = ""
    End Function
    ''' <summary>
    ''' Machine counterpart of SpeichernBuchungPerson, joining Maschinen.Bezeichnung with " / ".
    ''' Example: three names of 20 characters give 3*20 + 2*3 = 66 characters after the trim, which
    ''' exceeds 50, so the result is "".
    ''' </summary>
    Private Function SpeichernBuchungMaschine(ByVal bnr As Integer, ByVal wnr As Integer) As String
        SpeichernBuchungMaschine = ""
        Dim rs As New ADODB.Recordset, sSql As String
        sSql = ""
        sSql = "SELECT BuchungMaschinen.Buchungsnr, BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung AS name"
        sSql = sSql & " FROM (BuchungMaschinen INNER JOIN"
        sSql = sSql & " Maschinen ON BuchungMaschinen.MaschinenCode = Maschinen.Code)"
        sSql = sSql & " where Buchungsnr = " & bnr & " and Wirtschaftsjahr = " & wnr
        rs.Open(sSql, conn, adOpenForwardOnly, adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                SpeichernBuchungMaschine = SpeichernBuchungMaschine & " / " & IstNull(rs.Fields("name").Value)
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()
        ' Same removal of the leading " / " as for persons.
        SpeichernBuchungMaschine = IstNull(Mid(SpeichernBuchungMaschine, 4, SpeichernBuchungMaschine.Length))
        If SpeichernBuchungMaschine.Length > 50 Then SpeichernBuchungMaschine = ""
    End Function
    ''' <summary>
    ''' Fills Inhaltsstoffe for every row of buchungmittel from the row's mittelcode. An over-long
    ''' ingredient list shows one warning per affected row and stores an empty string.
    ''' </summary>
    Private Sub cmdSaveVCodeBuchung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveVCodeBuchung.Click
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open("Select * from buchungmittel", conn, adOpenForwardOnly, adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                rs.Fields("Inhaltsstoffe").Value = SpeichernInhaltsstoffe(IstNull(rs.Fields("mittelcode").Value))

                rs.Update()
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()
        MsgBox("Speichern der Inhaltsstoffe erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
    End Sub
    ''' <summary>
    ''' Joins "Kurzbez-Menge_Einheit" pairs with "; ". Rows (X, 10) and (Y, 5) build "; X-10; Y-5",
    ''' and Mid from position 3 drops the two-character separator, giving "X-10; Y-5".
    ''' </summary>
    Private Function SpeichernInhaltsstoffe(ByVal sCode As String) As String
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim sSql As String = ""
        Dim sNaehrstoffe As String = ""
        sSql = "SELECT MittelNaehrstoffe.Bezeichnung, MittelNaehrstoffe.Menge_Einheit, MittelNaehrstoffe.MittelNr, MittelNaehrstoffe.NaehrstoffNr, Naehrstoffe.Kurzbez"
        sSql = sSql & " FROM (MittelNaehrstoffe INNER JOIN"
        sSql = sSql & " Naehrstoffe ON MittelNaehrstoffe.NaehrstoffNr = Naehrstoffe.Code)"
        ' Doubling each apostrophe keeps a code that contains one inside the SQL string literal.
        sSql = sSql & " WHERE (MittelNaehrstoffe.MittelNr = '" & Replace(sCode, "'", "''") & "')"
        rs.Open(sSql, conn, adOpenForwardOnly, adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                sNaehrstoffe = sNaehrstoffe & "; " & rs.Fields("Kurzbez").Value & "-" & rs.Fields("Menge_Einheit").Value
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()
        sNaehrstoffe = IstNull(Mid(sNaehrstoffe, 3))
        ' Above 249 characters the user is warned with the code, and an empty string is returned
        ' instead of the list.
        If sNaehrstoffe.Length > 249 Then
            MsgBox("Bitte kontrollieren Sie die Inhaltsstoffe des Mittels " & sCode, MsgBoxStyle.Critical, "Kontrolle")
            SpeichernInhaltsstoffe = ""
        Else
            SpeichernInhaltsstoffe = sNaehrstoffe
        End If
    End Function
    ''' <summary>
    ''' Recomputes gesamtflaeche through CalcGesamtflaeche, only for bookings of the year
    ''' nWirtschaftsJahr. It then sets Saveflaechebuchung on the first settings row; the flag is set
    ''' even when no booking matched.
    ''' </summary>
    Private Sub cmdSaveGesamtflaeche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveGesamtflaeche.Click
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        rs.Open("Select * from Buchung WHERE wirtschaftsjahr =" & nWirtschaftsJahr, conn, adOpenForwardOnly, adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                rs.Fields("gesamtflaeche").Value = CalcGesamtflaeche(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahr").Value)
                rs.Update()
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()

        ' The same Recordset object can be opened again because it was closed above.
        rs.Open("Select * from Einstellungen", conn, adOpenForwardOnly, adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("Saveflaechebuchung").Value = True
            rs.Update()
        End If
        rs.Close()

        MsgBox("Speichern Gesamtnettofläche erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
    End Sub
    Private Sub cmdmittelnull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdmittelnull.Click
        Nullentfernen("")
    End Sub
    ''' <summary>
    ''' Works on a separately chosen Access file. It first renumbers that year's bookings and then
    ''' runs one pass each over bookings, parcels, persons, machines and Mittel, calling the
    ''' matching send routine per row.
    ''' </summary>
    Private Sub cmdNormalisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNormalisieren.Click
        Dim iCounter As Integer
        Dim cnNorm As ADODB.Connection
        Dim rs As ADODB.Recordset, rs1 As ADODB.Recordset
        Dim sSql As String
        OpenFile.FileName = "C:\Programme\Talnolintem\Dalnerio\Dalnerio_Daten.mdb"
        OpenFile.Filter = "Access Datenbank (*.mdb)|*.mdb"

        ' Cancelling the dialog leaves before any connection is opened.
        If OpenFile.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        If OpenFile.FileName.Length = 0 Then

        Else
            If MsgBox("Wollen Sie mit der Normalisierung beginnen ?", vbQuestion + vbYesNo, "Normalisierung") = vbNo Then Exit Sub
            ' A connection of its own, not conn, so every pass below reads and writes the chosen
            ' file.
            cnNorm = CreateObject("ADODB.Connection")
            cnNorm.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & OpenFile.FileName)
            ' Finally closes cnNorm even when a pass throws; the exception itself still propagates
            ' to the caller.
            Try
            rs = New ADODB.Recordset
            rs1 = New ADODB.Recordset
            iCounter = 1
            sSql = ""
            ' The file stores the year as an offset, so 2015 is queried as 15. Bookings are
            ' renumbered 1, 2, 3… in booking-date order; rows with equal dates are numbered in the
            ' order the database returns them.
            rs.Open("Select * from tblbuchung where wirtschaftsjahrid = " & nWirtschaftsJahr - 2000 & " order by buchungsdatum", cnNorm, adOpenForwardOnly, adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do
                    rs.Fields("Buchungsnr").Value = iCounter
                    rs.Update()
                    iCounter = iCounter + 1
                    rs.MoveNext()
                Loop While Not rs.EOF
            End If
            rs.Close()

            ' Runs after the renumbering, so the new Buchungsnr values are sent, and 2000 is added
            ' back to give the full year.
            rs.Open("Select * from tblbuchung where wirtschaftsjahrid = " & nWirtschaftsJahr - 2000, cnNorm, adOpenForwardOnly, adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do
                    sendBuchungOld(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahrid").Value + 2000)
                    rs.MoveNext()
                Loop While Not rs.EOF
            End If
            rs.Close()

            'WIESEN übertragen:
            sSql = "SELECT tblBuchung.Buchungsnr, tblBuchungParzelle.Parzellnr, tblBuchung.WirtschaftsjahrID"
            sSql = sSql & " FROM (tblBuchung INNER JOIN"
            ' Child rows are joined through BuchungsID, not the renumbered Buchungsnr, so
            ' renumbering does not change which rows match. Each matching child row triggers one
            ' call, so a booking with three parcels is sent three times.
            sSql = sSql & " tblBuchungParzelle ON tblBuchung.BuchungsID = tblBuchungParzelle.Buchungsnr)"
            sSql = sSql & " WHERE(tblBuchung.WirtschaftsjahrID = " & nWirtschaftsJahr - 2000 & ")"
            rs.Open(sSql, cnNorm, adOpenForwardOnly, adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do
                    sendBuchungOldWiesen(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahrid").Value + 2000)
                    rs.MoveNext()
                Loop While Not rs.EOF
            End If
            rs.Close()

            'PERSONEN
            sSql = "SELECT tblBuchung.Buchungsnr, tblBuchungPersonal.Personalnr, tblBuchung.WirtschaftsjahrID"
            sSql = sSql & " FROM (tblBuchung INNER JOIN"
            sSql = sSql & " tblBuchungPersonal ON tblBuchung.BuchungsID = tblBuchungPersonal.Buchungsnr)"
            sSql = sSql & " WHERE(tblBuchung.WirtschaftsjahrID = " & nWirtschaftsJahr - 2000 & ")"
            ' Same join and one-call-per-row pattern as the parcel pass, applied to
            ' tblBuchungPersonal; the machine and Mittel passes below follow it too.
            rs.Open(sSql, cnNorm, adOpenForwardOnly, adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do
                    sendBuchungOldPersonen(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahrid").Value + 2000)
                    rs.MoveNext()
                Loop While Not rs.EOF
            End If
            rs.Close()

            'MASCHINEN
            sSql = "SELECT tblBuchung.Buchungsnr, tblBuchungMaschinen.Maschinennr, tblBuchung.WirtschaftsjahrID"
            sSql = sSql & " FROM (tblBuchung INNER JOIN"
            sSql = sSql & " tblBuchungMaschinen ON tblBuchung.BuchungsID = tblBuchungMaschinen.Buchungsnr)"
            sSql = sSql & " WHERE(tblBuchung.WirtschaftsjahrID = " & nWirtschaftsJahr - 2000 & ")"
            rs.Open(sSql, cnNorm, adOpenForwardOnly, adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do
                    sendBuchungOldMaschinen(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahrid").Value + 2000)
                    rs.MoveNext()
                Loop While Not rs.EOF
            End If
            rs.Close()

            'MITTEL
            sSql = "SELECT tblBuchung.Buchungsnr, tblBuchungMittel.Mittelnr, tblBuchung.WirtschaftsjahrID"
            sSql = sSql & " FROM (tblBuchung INNER JOIN"
            sSql = sSql & " tblBuchungMittel ON tblBuchung.BuchungsID = tblBuchungMittel.Buchungsnr)"
            sSql = sSql & " WHERE(tblBuchung.WirtschaftsjahrID = " & nWirtschaftsJahr - 2000 & ")"
            rs.Open(sSql, cnNorm, adOpenForwardOnly, adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                Do
                    sendBuchungOldMittel(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahrid").Value + 2000)
                    rs.MoveNext()
                Loop While Not rs.EOF
            End If
            rs.Close()
            ' Reached only when all five passes finish without an exception.
            MsgBox("That's it ;-)")
            Finally
                cnNorm.Close()
            End Try
        End If

    End Sub
    Private Sub sendBuchungOld(ByVal bnr As Integer, ByVal wnr As Integer)
    End Sub
    Private Sub sendBuchungOldWiesen(ByVal bnr As Integer, ByVal wnr As Integer)
    End Sub
    Private Sub sendBuchungOldPersonen(ByVal bnr As Integer, ByVal wnr As Integer)
    End Sub
    Private Sub sendBuchungOldMaschinen(ByVal bnr As Integer, ByVal wnr As Integer)
    End Sub
    Private Sub sendBuchungOldMittel(ByVal bnr As Integer, ByVal wnr As Integer)
    End Sub

End Class
