''' <summary>
''' Copies master data and bookings from an old Dalnerio Access file into the database behind conn.
''' Each old row is looked up in the target by a key, added when missing and overwritten when found.
''' The export tab only fills its booking number lists.
''' </summary>
Public Class frmImportAccess

    ''' <summary>
    ''' Runs the whole import in one pass: pick the old .mdb, confirm, stop if any fiscal year has a
    ''' repeated booking number, then copy each old table into its target table in a fixed order,
    ''' ending with bookings and their child rows. Each master-data section uses the same upsert
    ''' pattern: read the old table forward-only, open the target filtered by that section's key,
    ''' call AddNew only when the filter returns nothing, otherwise overwrite the row the cursor
    ''' sits on, then Update and Close before moving to the next old row.
    ''' </summary>
    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        ' Holds the converted planting date of an old parcel; only its Year part is written to
        ' Wiesenabschnitte.Pflanzdatum further down.
        Dim dt As Date
        ' Running row number written to the Zeile field of booking child rows. It is reset to 1
        ' before each child table of a booking and raised after each added row, so a booking with
        ' three machines gets Zeile 1, 2 and 3.
        Dim bbverwendet As Integer = 1

        ' Preselects a default path in the file dialog; the user can still choose any other .mdb
        ' file.
        OpenFile.FileName = "C:\Programme\Alvara\Dalnerio\Dalnerio_Daten.mdb"
        OpenFile.Filter = "Access Datenbank (*.mdb)|*.mdb"
        ' Any result other than OK, such as Cancel or closing the dialog, leaves before a
        ' connection is opened, so neither database is touched.
        If OpenFile.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        ' An empty file name also ends the handler before any connection exists.
        If OpenFile.FileName.Length = 0 Then Exit Sub

        ' Nothing has been read or written yet, so answering No leaves both databases exactly as
        ' they were.
        If MsgBox("Wollen Sie mit dem Datenimport beginnen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Datenimport") = MsgBoxResult.No Then Exit Sub

        'Connection zum alten Dalnerio
        Dim Oldconn As ADODB.Connection
        ' Late-bound creation of the connection to the old file. conn, the target connection used
        ' by every section below, is neither opened nor closed in this handler.
        Oldconn = CreateObject("ADODB.Connection")
        ' The Jet 4.0 OLE DB provider reads the chosen .mdb file; if the file cannot be opened,
        ' the error raised here ends the handler before any import step.
        Oldconn.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & OpenFile.FileName)

        Dim man As ADODB.Recordset
        Dim recbuch As ADODB.Recordset
        Dim sqlbuch As ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim sql As String = ""

        ' Lists each distinct fiscal year id that has bookings, so the duplicate check below runs
        ' once per year instead of once per booking.
        rs1.Open("SELECT WirtschaftsjahrID FROM tblBuchung GROUP BY WirtschaftsjahrID", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' The EOF/BOF test guards the Do...Loop While, whose body runs once before its condition
        ' is checked; without it an empty result would reach Fields with no current row. The same
        ' guard comes before every copy loop in this handler.
        If rs1.EOF = False And rs1.BOF = False Then
            Do
                ' Buchungsnrcheck returns True after showing a message for the first booking
                ' number that occurs more than once in that year. The import then stops here,
                ' before any target table is written. Child rows of bookings are matched further
                ' down by booking number and year, so two old bookings sharing a number within one
                ' year would map onto the same target rows.
                If Buchungsnrcheck(rs1.Fields("wirtschaftsjahrid").Value, Oldconn) Then
                    ' Both the recordset and the old connection are closed because the handler
                    ' returns at this point.
                    rs1.Close()
                    Oldconn.Close()
                    Exit Sub
                End If
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        ' The same recordset objects are reused for every section, so each one must be closed
        ' before it is opened again; ADO raises an error when Open is called on a Recordset that
        ' is still open.
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '------------------------ alte Lager in neue Lager übertragen ---------------------------
        rs1.Open("SELECT * FROM tblLager", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Stock rows are keyed by calendar year and Mittelnr. The old year id is shifted
                ' by 2000, so lagerjahrid 15 is looked up as wirtschaftsjahr 2015. SqlText doubles
                ' any single quote so the value stays inside the quoted literal.
                rs2.Open("SELECT * FROM Lager WHERE wirtschaftsjahr = " & IstNullN(rs1.Fields("lagerjahrid").Value + 2000) & " and mittelnr = '" & SqlText(IstNull(rs1.Fields("mittelnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                ' EOF and BOF both True means the filter found no row, so a new row is started;
                ' otherwise the assignments below overwrite the first matching row in place.
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                ' Code receives a fresh GUID on every run, also when an existing row is
                ' overwritten, so Code is not a stable identity for this table; the lookup above
                ' relies on year and Mittelnr instead.
                rs2.Fields("Code").Value = CreateGUID()
                ' Same conversion as in the filter: old year id plus 2000 gives the calendar year
                ' stored in wirtschaftsjahr.
                rs2.Fields("wirtschaftsjahr").Value = IstNullN(rs1.Fields("lagerjahrid").Value) + 2000
                rs2.Fields("Einheitcode").Value = IstNullN(rs1.Fields("einheitnr").Value)
                rs2.Fields("Anfangsmenge").Value = IstNullN(rs1.Fields("Anfangsmenge").Value)
                rs2.Fields("Endmenge").Value = IstNullN(rs1.Fields("Endmenge").Value)
                rs2.Fields("Verbrauchsmenge").Value = IstNullN(rs1.Fields("Verbrauchsmenge").Value)
                rs2.Fields("Zukauf").Value = IstNullN(rs1.Fields("Zukauf").Value)
                rs2.Fields("Mittelnr").Value = IstNullN(rs1.Fields("Mittelnr").Value)
                ' Update writes either the newly added row or the changed fields of the matched
                ' row.
                rs2.Update()
                ' Closing rs2 after each old row lets the next iteration reopen it with a new
                ' filter.
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '------------------------ alte Lieferanten in neue Lieferanten übertragen ---------------
        rs1.Open("SELECT * FROM tblEinkauf_Lieferanten", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Supplier rows keep the old ID as their Code, and Code is also the lookup key, so
                ' a second run finds and overwrites the same row instead of adding another.
                rs2.Open("SELECT * FROM Lieferanten WHERE Code ='" & SqlText(IstNull(rs1.Fields("ID").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("ID").Value)
                ' Bezeichnung takes the old Firma column.
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Firma").Value)
                rs2.Fields("Aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '------------------------ alte Blüh-/Erntebeginne in neue Blüh-/Erntebeginne übertragen -
        rs1.Open("SELECT * FROM tbl_Blueh_ernte_beginn", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Flowering and harvest start rows are matched by fiscal year (old
                ' wirtschaftsjahrnr plus 2000) together with the meadow section code, which comes
                ' from the old parzellnr column.
                rs2.Open("SELECT * FROM blueherntebeginn WHERE wirtschaftsjahr =" & IstNull(rs1.Fields("wirtschaftsjahrnr").Value) + 2000 & " and wiesenabschnittcode = '" & SqlText(IstNull(rs1.Fields("parzellnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                ' As with stock, Code is regenerated on each run, so year and wiesenabschnittcode
                ' are what identify the row.
                rs2.Fields("Code").Value = CreateGUID()
                rs2.Fields("wirtschaftsjahr").Value = IstNull(rs1.Fields("wirtschaftsjahrnr").Value) + 2000
                rs2.Fields("wiesenabschnittcode").Value = IstNull(rs1.Fields("parzellnr").Value)
                ' Both start dates go through IstNullD before assignment, the same helper used for
                ' every date column in this import.
                rs2.Fields("bluehbeginn").Value = IstNullD(rs1.Fields("bluehbeginn").Value)
                rs2.Fields("erntebeginn").Value = IstNullD(rs1.Fields("erntebeginn").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '------------------------ alte Lieferschein in neue Wareneinkauf -----------------------
        rs1.Open("SELECT * FROM tblEinkauf_Lieferschein", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Purchases are matched on Lieferscheincode, which holds the old delivery note ID;
                ' Code again receives a new GUID each time the row is written.
                rs2.Open("SELECT * FROM wareneinkauf WHERE Lieferscheincode ='" & SqlText(IstNull(rs1.Fields("ID").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Lieferscheincode").Value = IstNull(rs1.Fields("ID").Value)
                rs2.Fields("Code").Value = CreateGUID()
                ' Betriebscode takes the old Betriebsnr, which is also the Code given to farms in
                ' the Betriebe section below.
                rs2.Fields("Betriebscode").Value = IstNull(rs1.Fields("Betriebsnr").Value)
                ' The purchase year uses the same plus-2000 shift as the other year fields.
                rs2.Fields("wirtschaftsjahr").Value = IstNullN(rs1.Fields("wirtschaftsjahr").Value) + 2000
                rs2.Fields("Lieferscheinnr").Value = IstNull(rs1.Fields("Lieferscheinnr").Value)
                rs2.Fields("Lieferscheindatum").Value = IstNullD(rs1.Fields("Lieferscheindatum").Value)
                ' Lieferantcode stores the old supplier ID, which matches the Code the suppliers
                ' section above gave to Lieferanten rows.
                rs2.Fields("Lieferantcode").Value = IstNull(rs1.Fields("Lieferant").Value)
                rs2.Fields("Mittelnr").Value = IstNullN(rs1.Fields("Mittelnr").Value)
                rs2.Fields("Einheit").Value = IstNull(rs1.Fields("Einheit").Value)
                rs2.Fields("anzahl").Value = IstNullN(rs1.Fields("anzahl").Value)
                rs2.Fields("verpackung").Value = IstNullN(rs1.Fields("verpackung").Value)
                rs2.Fields("menge").Value = IstNullN(rs1.Fields("menge").Value)
                ' The target preis field receives the old gesamtpreis column, not a column named
                ' preis.
                rs2.Fields("preis").Value = IstNullN(rs1.Fields("gesamtpreis").Value)
                rs2.Fields("mwst").Value = IstNullN(rs1.Fields("mwst").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Vermarktungsbetriebe in neue Vermarktungsbetriebe ----------------
        rs1.Open("SELECT * FROM tblVermarktungsbetriebe", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Marketing firms are copied before the Betriebe section because that section
                ' looks them up in the target by this Code.
                rs2.Open("SELECT * FROM Vermarktungsbetriebe WHERE Code ='" & SqlText(IstNull(rs1.Fields("ID").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("ID").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Vermarktungsbetrieb").Value = IstNull(rs1.Fields("Vermarktungsbetrieb").Value)
                ' The target Nr column takes the old Nummer column.
                rs2.Fields("Nr").Value = IstNullN(rs1.Fields("Nummer").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Betriebe in neue Betriebe ----------------------------------------
        rs1.Open("SELECT * FROM tblBetriebe", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Farms are keyed by the old Betriebsnr, which is stored as Code and used as the
                ' lookup value.
                rs2.Open("SELECT * FROM Betriebe WHERE Code ='" & SqlText(IstNull(rs1.Fields("Betriebsnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("Betriebsnr").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Firma").Value = IstNull(rs1.Fields("Firma").Value)
                rs2.Fields("Nachname").Value = IstNull(rs1.Fields("Nachname").Value)
                rs2.Fields("Vorname").Value = IstNull(rs1.Fields("Vorname").Value)
                rs2.Fields("Ort").Value = IstNull(rs1.Fields("Ort").Value)
                rs2.Fields("Plz").Value = IstNull(rs1.Fields("Plz").Value)
                rs2.Fields("Strasse").Value = IstNull(rs1.Fields("Strasse").Value)
                ' Mitgliednr takes the old AnliefererNr column.
                rs2.Fields("Mitgliednr").Value = IstNull(rs1.Fields("AnliefererNr").Value)
                rs2.Fields("Betriebsleiter_Vorname").Value = IstNull(rs1.Fields("Betriebsleiter_Vorname").Value)
                rs2.Fields("Betriebsleiter_Nachname").Value = IstNull(rs1.Fields("Betriebsleiter_Nachname").Value)
                ' The three manager address fields come from old columns with the suffix _Leiter
                ' rather than the Betriebsleiter_ prefix used in the target.
                rs2.Fields("Betriebsleiter_Strasse").Value = IstNull(rs1.Fields("Strasse_Leiter").Value)
                rs2.Fields("Betriebsleiter_Plz").Value = IstNull(rs1.Fields("Plz_Leiter").Value)
                rs2.Fields("Betriebsleiter_Ort").Value = IstNull(rs1.Fields("Ort_Leiter").Value)
                ' Only a numeric, non-empty old reference is resolved through the two lookups
                ' below; any other value clears Vermarktungsbetrieb on the target row.
                If IsNumeric(rs1.Fields("Vermarktungsbetrieb").Value) And IstNull(rs1.Fields("Vermarktungsbetrieb").Value) <> "" Then
                    Dim _rsVerm As ADODB.Recordset
                    _rsVerm = New ADODB.Recordset
                    ' Looks up the marketing firm imported earlier in this run by its Code, which
                    ' is the old ID held in the farm row.
                    _rsVerm.Open("Select * from Vermarktungsbetriebe where code = '" & SqlText(rs1.Fields("Vermarktungsbetrieb").Value) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    If _rsVerm.EOF = False And _rsVerm.BOF = False Then
                        Dim _rs3 As ADODB.Recordset
                        _rs3 = New ADODB.Recordset
                        ' The firm's name, upper-cased, is matched against the OG column of
                        ' dwlVermarktungsbetriebe; the code and OG found there are written to the
                        ' farm, so the farm ends up referring to the dwl list instead of the old
                        ' ID.
                        _rs3.Open("select * from dwlVermarktungsbetriebe where OG = '" & SqlText(UCase(_rsVerm.Fields("Vermarktungsbetrieb").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                        ' When either lookup finds nothing, Vermarktungsbetrieb and OG are not
                        ' assigned: they keep their values on an existing row and stay unset on a
                        ' new one.
                        If _rs3.EOF = False And _rs3.BOF = False Then
                            rs2.Fields("Vermarktungsbetrieb").Value = IstNull(_rs3.Fields("code").Value)
                            rs2.Fields("OG").Value = IstNull(_rs3.Fields("OG").Value)
                        End If
                        ' Each lookup recordset is closed inside its branch, because a new one is
                        ' created for every farm row.
                        _rs3.Close()
                    End If
                    _rsVerm.Close()
                Else
                    rs2.Fields("Vermarktungsbetrieb").Value = ""
                End If
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Mittelarten in neue Mittelarten ----------------------------------
        rs1.Open("SELECT * FROM tblMittelArt", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Means types are keyed by the old mittelartnr, stored as Code.
                rs2.Open("SELECT * FROM Mittelart WHERE Code ='" & SqlText(IstNull(rs1.Fields("mittelartnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("mittelartnr").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Mittelart").Value = IstNull(rs1.Fields("Mittelart").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Wirkstoffengruppen in neue Wirkstoffengruppen --------------------
        rs1.Open("SELECT * FROM tblWirkstoffgruppe", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Active-substance groups keep the old ID as Code.
                rs2.Open("SELECT * FROM Wirkstoffgruppe WHERE Code ='" & SqlText(IstNull(rs1.Fields("ID").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("ID").Value)
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Bezeichnung").Value)
                ' Einsatzbeschr takes the old Einsatz column.
                rs2.Fields("Einsatzbeschr").Value = IstNull(rs1.Fields("Einsatz").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Wirkstoffe in neue Wirkstoffe ------------------------------------
        rs1.Open("SELECT * FROM tblWirkstoffe", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Active substances are keyed by the old WirkstoffID.
                rs2.Open("SELECT * FROM Wirkstoffe WHERE Code ='" & SqlText(IstNull(rs1.Fields("WirkstoffID").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("WirkstoffID").Value)
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Bezeichnung").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Nährstoffe in neue Nährstoffe ------------------------------------
        rs1.Open("SELECT * FROM tblNährstoffe", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Nutrients are keyed by the old NährstoffID; the target table name spells the
                ' umlaut as ae.
                rs2.Open("SELECT * FROM Naehrstoffe WHERE Code ='" & SqlText(IstNull(rs1.Fields("NährstoffID").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("NährstoffID").Value)
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Bezeichnung").Value)
                rs2.Fields("Kurzbez").Value = IstNull(rs1.Fields("Kurzbez").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Mitteleinsatzgründe in neue Einsatzgründe-------------------------
        rs1.Open("SELECT * FROM tblMitteleinsatz", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Application reasons are keyed by the old Einsatznr, stored as Code.
                rs2.Open("SELECT * FROM Einsatzgrund  WHERE Code ='" & SqlText(IstNull(rs1.Fields("Einsatznr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("Einsatznr").Value)
                ' VerbandCode takes the old column named Code, which is separate from the new Code
                ' set on the previous line.
                rs2.Fields("VerbandCode").Value = IstNull(rs1.Fields("Code").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Einsatzgrund").Value = IstNull(rs1.Fields("Einsatzgrund").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Mittel_einsatzgründe in neue Mittel_Einsatzgründe----------------
        rs1.Open("SELECT * FROM tblMittel_Einsatzgrund", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' The pair table has no single key, so the match compares the concatenation of
                ' Mittelnr and EinsatzGrundNr with the same concatenation of the old Mittelnr and
                ' Nr; with Mittelnr "12" and Nr "3" the filter value is "123". When sAccess is 1
                ' the target query uses Jet's iif(isnull()) form and the value is sent as quoted
                ' text.
                If sAccess = 1 Then
                    rs2.Open("SELECT * FROM Mitteleinsatzgrund WHERE iif(isnull(Mittelnr),'',mittelnr) + iif(isnull(EinsatzGrundNr),'',EinsatzgrundNr) ='" & SqlText(IstNull(rs1.Fields("Mittelnr").Value) & IstNull(rs1.Fields("Nr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                Else
                    ' Otherwise the two-argument ISNULL form is used and the value goes through
                    ' SqlNumber, so it is sent unquoted, for example 123. SqlNumber raises an
                    ' error when the concatenation is not a number.
                    rs2.Open("SELECT * FROM Mitteleinsatzgrund WHERE isnull(Mittelnr,'') + isnull(EinsatzGrundNr,'') =" & SqlNumber(IstNull(rs1.Fields("Mittelnr").Value) & IstNull(rs1.Fields("Nr").Value)), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                End If
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                ' Code is regenerated on each run, so the concatenated Mittelnr and EinsatzGrundNr
                ' are the identity of the row.
                rs2.Fields("Code").Value = CreateGUID()
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Bezeichnung").Value)
                rs2.Fields("Mittelnr").Value = IstNull(rs1.Fields("Mittelnr").Value)
                rs2.Fields("EinsatzGrundNr").Value = IstNull(rs1.Fields("Nr").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Einenheiten in neue Einheiten ------------------------------------
        rs1.Open("SELECT * FROM tblEinheiten", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Units are keyed by the old Einheitennr, stored as Code.
                rs2.Open("SELECT * FROM Einheiten WHERE Code ='" & SqlText(IstNull(rs1.Fields("Einheitennr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("Einheitennr").Value)
                ' VerbandCode takes the old Code column.
                rs2.Fields("VerbandCode").Value = IstNull(rs1.Fields("Code").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Bezeichnung").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Tätigkeiten in neue Tätigkeiten ----------------------------------
        rs1.Open("SELECT * FROM tblTatigkeit", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then

            Do
                ' Activities are keyed by the old tatigkeitsnr.
                rs2.Open("SELECT * FROM Tatigkeiten WHERE Code ='" & SqlText(IstNull(rs1.Fields("tatigkeitsnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("tatigkeitsnr").Value)
                rs2.Fields("Beschreibung").Value = IstNull(rs1.Fields("Beschreibung").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Wiesenparzellen in Grundparzellen  -------------------------------
        rs1.Open("SELECT * FROM tblWiesenparzellen", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Ground parcels are matched on Parzellnr, not Code, because Code receives a fresh
                ' GUID on every run.
                rs2.Open("SELECT * FROM Grundparzellen WHERE Parzellnr ='" & SqlText(IstNull(rs1.Fields("parzellennr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = CreateGUID()
                rs2.Fields("Parzellnr").Value = IstNull(rs1.Fields("ParzellenNr").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Kgnr").Value = IstNull(rs1.Fields("Kgnr").Value)
                rs2.Fields("kgbez").Value = IstNull(rs1.Fields("kgbez").Value)
                ' parzellflaeche takes the old parzellenflaeche column.
                rs2.Fields("parzellflaeche").Value = IstNullN(rs1.Fields("parzellenflaeche").Value)
                rs2.Fields("wiesencode").Value = IstNull(rs1.Fields("wiesencode").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Wiesen in neue Wiesen --------------------------------------------
        rs1.Open("SELECT * FROM tblWiesen", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Meadows are keyed by the old wiesennr, stored as Code.
                rs2.Open("SELECT * FROM Wiesen WHERE Code ='" & SqlText(IstNull(rs1.Fields("wiesennr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("wiesennr").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Wiesenname").Value = IstNull(rs1.Fields("Wiesenname").Value)
                ' Grundstuecksnr takes the old column spelled with an umlaut.
                rs2.Fields("Grundstuecksnr").Value = IstNull(rs1.Fields("Grundstücksnr").Value)
                rs2.Fields("Gesamtflaeche").Value = IstNullN(rs1.Fields("Gesamtflaeche").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Parzellen in neue Wiesenabschnitte -------------------------------
        rs1.Open("SELECT * FROM tblParzellen", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Meadow sections use the old Parzellnr as Code. Several target columns are filled
                ' from old columns with other names, for example Wiesencode from Parzellname, MSL
                ' from Meter_ueber_Meer and Wassermenge from Mittelmenge.
                rs2.Open("SELECT * FROM Wiesenabschnitte WHERE Code ='" & SqlText(IstNull(rs1.Fields("Parzellnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("Parzellnr").Value)
                rs2.Fields("Wiesencode").Value = IstNull(rs1.Fields("Parzellname").Value)
                rs2.Fields("Parzellkodex").Value = IstNull(rs1.Fields("Parzellkodex").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Flaeche").Value = IstNullN(rs1.Fields("Fläche").Value)
                rs2.Fields("Bruttoflaeche").Value = IstNullN(rs1.Fields("Bruttofläche").Value)
                rs2.Fields("SortenCode").Value = IstNull(rs1.Fields("Sortennr").Value)
                rs2.Fields("KulturCode").Value = IstNull(rs1.Fields("Kulturnr").Value)
                rs2.Fields("BetriebsCode").Value = IstNull(rs1.Fields("Betriebsnr").Value)
                rs2.Fields("Katastergemeinde").Value = IstNull(rs1.Fields("Katastergemeinde").Value)
                rs2.Fields("MSL").Value = IstNullN(rs1.Fields("Meter_ueber_Meer").Value)
                ' The old planting date is converted first so that its Year can be taken on the
                ' next line.
                dt = IstNullD(rs1.Fields("Pflanzdatum").Value)
                ' Only the year number is stored: a planting date in spring of year 2010 would be
                ' written as 2010.
                rs2.Fields("Pflanzdatum").Value = dt.Year
                ' Unlike Pflanzdatum, Rodedatum keeps the full converted date.
                rs2.Fields("Rodedatum").Value = IstNullD(rs1.Fields("Rodedatum").Value)
                rs2.Fields("Pflanzmenge").Value = IstNullN(rs1.Fields("Pflanzmenge").Value)
                rs2.Fields("Wassermenge").Value = IstNullN(rs1.Fields("Mittelmenge").Value)
                rs2.Fields("Pflanzabstand").Value = IstNullN(rs1.Fields("Pflanzabstand").Value)
                rs2.Fields("Reihenabstand").Value = IstNullN(rs1.Fields("Reihenabstand").Value)
                rs2.Fields("Pflanzsystem").Value = IstNull(rs1.Fields("Pflanzsystem").Value)
                rs2.Fields("Bewaesserungsart").Value = IstNull(rs1.Fields("Bewässerungsart").Value)
                rs2.Fields("Unterlage").Value = IstNull(rs1.Fields("Unterlage").Value)
                rs2.Fields("Klon").Value = IstNull(rs1.Fields("Klon").Value)
                rs2.Fields("Bemerkung").Value = IstNull(rs1.Fields("Bemerkung").Value)
                rs2.Fields("Planpfad").Value = IstNull(rs1.Fields("Plan").Value)
                rs2.Fields("herbizidstreifen").Value = IstNullN(rs1.Fields("herbizidstreifen").Value)
                rs2.Fields("herbizidflaeche").Value = IstNullN(rs1.Fields("herbizidfläche").Value)
                rs2.Fields("mfr").Value = IstNullN(rs1.Fields("mfr").Value)
                rs2.Fields("abstand_mfr").Value = IstNullN(rs1.Fields("abstand_mfr").Value)
                ' VerbandCode takes the old wiesenabschnittcode column.
                rs2.Fields("VerbandCode").Value = IstNull(rs1.Fields("wiesenabschnittcode").Value)
                rs2.Fields("gang").Value = IstNull(rs1.Fields("gang").Value)
                rs2.Fields("duesenart").Value = IstNull(rs1.Fields("duesenart").Value)
                ' anzahlduesen takes the old anzahl_duesen column.
                rs2.Fields("anzahlduesen").Value = IstNullN(rs1.Fields("anzahl_duesen").Value)
                rs2.Fields("kmh").Value = IstNull(rs1.Fields("kmh").Value)
                rs2.Fields("baumhoehe").Value = IstNull(rs1.Fields("baumhoehe").Value)
                rs2.Fields("druck").Value = IstNull(rs1.Fields("druck").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Mittel in neue Mittel --------------------------------------------
        rs1.Open("SELECT * FROM tblMittel", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Means are keyed by the old Mittelnr, the same number stored as Mittelnr in the
                ' stock, purchase and pair tables.
                rs2.Open("SELECT * FROM Mittel WHERE Code ='" & SqlText(IstNull(rs1.Fields("Mittelnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("Mittelnr").Value)
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Bezeichnung").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Hersteller").Value = IstNull(rs1.Fields("Hersteller").Value)
                ' Einheitnr and Mittelart keep the old numbers as text via IstNull.
                rs2.Fields("Einheitnr").Value = IstNull(rs1.Fields("Einheitnr").Value)
                rs2.Fields("Mittelart").Value = IstNull(rs1.Fields("Mittelart").Value)
                rs2.Fields("Einsatzmenge_hl").Value = IstNullN(rs1.Fields("Einsatzmenge_hl").Value)
                rs2.Fields("Einsatzmenge_ha").Value = IstNullN(rs1.Fields("Einsatzmenge_ha").Value)
                rs2.Fields("Karenzzeit").Value = IstNullN(rs1.Fields("Karenzzeit").Value)
                rs2.Fields("Handelsregisternr").Value = IstNull(rs1.Fields("Handelsregisternr").Value)
                rs2.Fields("Giftklasse").Value = IstNull(rs1.Fields("Giftklasse").Value)
                rs2.Fields("Karenzzeit_bio").Value = IstNullN(rs1.Fields("Karenzzeit_bio").Value)
                rs2.Fields("Karenzzeit_gesetz").Value = IstNullN(rs1.Fields("Karenzzeit_gesetz").Value)
                rs2.Fields("eancode").Value = IstNull(rs1.Fields("eancode").Value)
                ' maxbehandlung takes the old max_behandlung column.
                rs2.Fields("maxbehandlung").Value = IstNullN(rs1.Fields("max_behandlung").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Mittel_Nährstoffe in neue Mittel_Nährstoffe ------------------------------------
        rs1.Open("SELECT * FROM tblMittel_Nährstoffe", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Same concatenated match as the application reason pairs, here over Mittelnr and
                ' NaehrstoffNr; sAccess 1 selects the Jet iif form with a quoted text value.
                If sAccess = 1 Then
                    rs2.Open("SELECT * FROM MittelNaehrstoffe  WHERE iif(ISNULL(Mittelnr),'',mittelnr) + iif(ISNULL(NaehrstoffNr),'',naehrstoffnr) ='" & SqlText(IstNull(rs1.Fields("Mittelnr").Value) & IstNull(rs1.Fields("Nr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                Else
                    ' Otherwise two-argument ISNULL is used and the concatenation goes through
                    ' SqlNumber, unquoted; a non-numeric concatenation raises an error there.
                    rs2.Open("SELECT * FROM MittelNaehrstoffe  WHERE ISNULL(Mittelnr,'') + ISNULL(NaehrstoffNr,'')= " & SqlNumber(IstNull(rs1.Fields("Mittelnr").Value) & IstNull(rs1.Fields("Nr").Value)), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                End If
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                ' Code is regenerated, so Mittelnr plus NaehrstoffNr identify the row.
                rs2.Fields("Code").Value = CreateGUID()
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Bezeichnung").Value)
                rs2.Fields("Menge_Einheit").Value = IstNull(rs1.Fields("Menge_Einheit").Value)
                rs2.Fields("Mittelnr").Value = IstNull(rs1.Fields("Mittelnr").Value)
                rs2.Fields("NaehrstoffNr").Value = IstNull(rs1.Fields("Nr").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Mittel_Wirkstoffe in neue Mittel_Wirkstoffe ------------------------------------
        rs1.Open("SELECT * FROM tblMittel_Wirkstoffe", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                If sAccess = 1 Then
                    ' Same concatenated match for Mittelnr and Wirkstoffnr, using the Jet iif form
                    ' when sAccess is 1.
                    rs2.Open("SELECT * FROM MittelWirkstoffe WHERE iif(ISNULL(Mittelnr),'',mittelnr) + iif(ISNULL(Wirkstoffnr),'',wirkstoffnr) ='" & SqlText(IstNull(rs1.Fields("Mittelnr").Value) & IstNull(rs1.Fields("Nr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                Else
                    ' Otherwise the ISNULL form with an unquoted SqlNumber value is used.
                    rs2.Open("SELECT * FROM MittelWirkstoffe WHERE ISNULL(Mittelnr,'') + ISNULL(Wirkstoffnr,'') =" & SqlNumber(IstNull(rs1.Fields("Mittelnr").Value) & IstNull(rs1.Fields("Nr").Value)), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                End If
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = CreateGUID()
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Bezeichnung").Value)
                rs2.Fields("Menge_Einheit").Value = IstNull(rs1.Fields("Menge_Einheit").Value)
                rs2.Fields("Mittelnr").Value = IstNull(rs1.Fields("Mittelnr").Value)
                rs2.Fields("WirkstoffNr").Value = IstNull(rs1.Fields("Nr").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Jahr_Daten_Personal in neue jahr_daten_Personal ------------------------------------
        rs1.Open("SELECT * FROM tblJahr_Daten_Personal", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Yearly staff costs are keyed by calendar year (old id plus 2000) and
                ' PersonenCode, which holds the old Personennr.
                rs2.Open("SELECT * FROM JahrPersonenKosten WHERE Wirtschaftsjahr = " & IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000 & " AND  PersonenCode = '" & SqlText(IstNull(rs1.Fields("Personennr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = CreateGUID()
                rs2.Fields("Wirtschaftsjahr").Value = IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000
                rs2.Fields("PersonenCode").Value = IstNull(rs1.Fields("Personennr").Value)
                ' CDec turns each wage into a Decimal before it is assigned to the target field.
                rs2.Fields("NormalLohn").Value = CDec(IstNullN(rs1.Fields("NormalLohn").Value))
                rs2.Fields("AkkordLohn").Value = CDec(IstNullN(rs1.Fields("AkkordLohn").Value))
                rs2.Fields("AlternativLohn").Value = CDec(IstNullN(rs1.Fields("AlternativLohn").Value))
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Jahr_Daten_Maschinen in neue jahr_daten_Maschinen ------------------------------------
        rs1.Open("SELECT * FROM tblJahr_Daten_Maschinen", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Yearly machine costs are keyed by calendar year and MaschinenCode from the old
                ' Maschinennr.
                rs2.Open("SELECT * FROM JahrMaschinenKosten WHERE Wirtschaftsjahr = " & IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000 & " AND  MaschinenCode = '" & SqlText(IstNull(rs1.Fields("Maschinennr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = CreateGUID()
                rs2.Fields("Wirtschaftsjahr").Value = IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000
                rs2.Fields("MaschinenCode").Value = IstNull(rs1.Fields("Maschinennr").Value)
                ' The three cost columns are converted to Decimal in the same way as the wages
                ' above.
                rs2.Fields("Kosten_variabel").Value = CDec(IstNullN(rs1.Fields("Kosten_variabel").Value))
                rs2.Fields("Kosten_fix").Value = CDec(IstNullN(rs1.Fields("Kosten_fix").Value))
                rs2.Fields("Alternativkosten").Value = CDec(IstNullN(rs1.Fields("Alternativkosten").Value))
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Jahr_Daten_Mittel in neue jahr_daten_Mittel ------------------------------------
        rs1.Open("SELECT * FROM tblJahr_Daten_Mittel", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Yearly means prices are keyed by calendar year and MittelCode from the old
                ' mittelnr.
                rs2.Open("SELECT * FROM JahrMittelKosten   WHERE Wirtschaftsjahr = " & IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000 & " AND  MittelCode = '" & SqlText(IstNull(rs1.Fields("mittelnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = CreateGUID()
                rs2.Fields("Wirtschaftsjahr").Value = IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000
                rs2.Fields("MittelCode").Value = IstNull(rs1.Fields("Mittelnr").Value)
                rs2.Fields("Mittelart").Value = IstNull(rs1.Fields("Mittelart").Value)
                rs2.Fields("Preis").Value = CDec(IstNullN(rs1.Fields("Preis").Value))
                rs2.Fields("Verpackung").Value = CDec(IstNullN(rs1.Fields("Verpackung").Value))
                rs2.Fields("Einheit").Value = IstNull(rs1.Fields("Einheit").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Sorten in neue Sorten --------------------------------------------
        rs1.Open("SELECT * FROM tblSorten", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Varieties are keyed by the old Sortennr; KulturCode points to the Kulturen rows
                ' copied in the next section.
                rs2.Open("SELECT * FROM Sorten WHERE Code ='" & SqlText(IstNull(rs1.Fields("Sortennr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("Sortennr").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Sortenname").Value = IstNull(rs1.Fields("Sortenname").Value)
                rs2.Fields("KulturCode").Value = IstNull(rs1.Fields("Kulturnr").Value)
                rs2.Fields("VerbandCode").Value = IstNull(rs1.Fields("Code").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Kulturen in neue Kulturen ----------------------------------------
        rs1.Open("SELECT * FROM tblKulturen", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Cultures are keyed by the old Kulturnr, the value varieties store as KulturCode.
                rs2.Open("SELECT * FROM Kulturen WHERE Code ='" & SqlText(IstNull(rs1.Fields("Kulturnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("Kulturnr").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Kulturname").Value = IstNull(rs1.Fields("Kulturname").Value)
                rs2.Fields("VerbandCode").Value = IstNull(rs1.Fields("Code").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Klone in neue Klone --------------------------------------------
        rs1.Open("SELECT * FROM tblKlone", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Clones are keyed by the old KlonId; SorteCode holds the old SortenNr.
                rs2.Open("SELECT * FROM Klone WHERE Code ='" & SqlText(IstNull(rs1.Fields("KlonId").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("KlonId").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Klon").Value = IstNull(rs1.Fields("Klon").Value)
                rs2.Fields("SorteCode").Value = IstNull(rs1.Fields("SortenNr").Value)
                rs2.Fields("VerbandCode").Value = IstNull(rs1.Fields("Code").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Geräteart  in neue Geräteart -------------------------------------
        rs1.Open("SELECT * FROM tbl_download_Geraeteart", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Device types are keyed by the old code column; the target geraeteart takes the
                ' old bezeichnung.
                rs2.Open("SELECT * FROM dwlgeraeteart WHERE Code ='" & SqlText(IstNull(rs1.Fields("code").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("code").Value)
                rs2.Fields("geraeteart").Value = IstNull(rs1.Fields("bezeichnung").Value)
                ' aktiv is set to 1 for every device type instead of being copied from the old
                ' row.
                rs2.Fields("aktiv").Value = 1
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Maschinen in neue Maschinen --------------------------------------
        rs1.Open("SELECT * FROM tblMaschinen", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Machines are keyed by the old MaschinenNr; Geraeteartcode refers to the device
                ' types copied just before.
                rs2.Open("SELECT * FROM Maschinen WHERE Code ='" & SqlText(IstNull(rs1.Fields("MaschinenNr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("MaschinenNr").Value)
                rs2.Fields("Geraeteartcode").Value = IstNull(rs1.Fields("Geraeteartcode").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Bezeichnung").Value = IstNull(rs1.Fields("Bezeichnung").Value)
                rs2.Fields("Kennzeichen").Value = IstNull(rs1.Fields("Kennzeichen").Value)
                rs2.Fields("Kaufjahr").Value = IstNullN(rs1.Fields("Kaufjahr").Value)
                ' Spruhgerat takes the old column spelled with umlauts.
                rs2.Fields("Spruhgerat").Value = IstNull(rs1.Fields("Sprühgerät").Value)
                rs2.Fields("Standard").Value = IstNullB(rs1.Fields("Standard").Value)
                rs2.Fields("Nutzdauer").Value = IstNullN(rs1.Fields("Nutzdauer").Value)
                rs2.Fields("Kaufpreis").Value = IstNullN(rs1.Fields("Kaufpreis").Value)
                rs2.Fields("Laufzeit").Value = IstNullN(rs1.Fields("Laufzeit").Value)
                rs2.Fields("Steuer").Value = IstNullN(rs1.Fields("Steuer").Value)
                rs2.Fields("Versicherung").Value = IstNullN(rs1.Fields("Versicherung").Value)
                rs2.Fields("Unterbringung").Value = IstNullN(rs1.Fields("Unterbringung").Value)
                rs2.Fields("Kosten").Value = IstNullN(rs1.Fields("Kosten").Value)
                rs2.Fields("Kraftstoff").Value = IstNullN(rs1.Fields("Kraftstoff").Value)
                rs2.Fields("Schmiermittel").Value = IstNullN(rs1.Fields("Schmiermittel").Value)
                rs2.Fields("Zinsen").Value = IstNullN(rs1.Fields("Zinsen").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()

        '----------------------------------------------------------------------------------------
        '---------------- alte Personal in neue Personen-----------------------------------------
        rs1.Open("SELECT * FROM tblPersonal", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                ' Persons are keyed by the old Personalnr, the same value BuchungPersonen rows
                ' receive as PersonenCode below.
                rs2.Open("SELECT * FROM Personen WHERE Code ='" & SqlText(IstNull(rs1.Fields("Personalnr").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    rs2.AddNew()
                End If
                rs2.Fields("Code").Value = IstNull(rs1.Fields("Personalnr").Value)
                rs2.Fields("aktiv").Value = IstNullB(rs1.Fields("aktiv").Value)
                rs2.Fields("Vorname").Value = IstNull(rs1.Fields("Vorname").Value)
                rs2.Fields("Nachname").Value = IstNull(rs1.Fields("Nachname").Value)
                rs2.Fields("Strasse").Value = IstNull(rs1.Fields("Strasse").Value)
                rs2.Fields("Plz").Value = IstNull(rs1.Fields("Plz").Value)
                rs2.Fields("Ort").Value = IstNull(rs1.Fields("Ort").Value)
                rs2.Fields("Land").Value = IstNull(rs1.Fields("Land").Value)
                ' Contact and ID fields take old columns with longer names: Steuernummer,
                ' Telefonnr, Faxnr, handynr and Ausweis_nr.
                rs2.Fields("Steuernr").Value = IstNull(rs1.Fields("Steuernummer").Value)
                rs2.Fields("Tel").Value = IstNull(rs1.Fields("Telefonnr").Value)
                rs2.Fields("Fax").Value = IstNull(rs1.Fields("Faxnr").Value)
                rs2.Fields("mobil").Value = IstNull(rs1.Fields("handynr").Value)
                rs2.Fields("Geburtsort").Value = IstNull(rs1.Fields("Geburtsort").Value)
                ' The birth date goes through IstNullD like the other dates.
                rs2.Fields("GeburtsDatum").Value = IstNullD(rs1.Fields("GeburtsDatum").Value)
                rs2.Fields("Ausweisnr").Value = IstNull(rs1.Fields("Ausweis_nr").Value)
                rs2.Fields("Kategorienr").Value = IstNull(rs1.Fields("Kategorienr").Value)
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        rs1.Close()


        '----------------------------------------------------------------------------------------
        '---------------- alte Buchungen in neue Buchungen  -------------------------------------
        rs1.Open("SELECT * FROM tblBuchung order by buchungsid", Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' Bookings use four recordsets: recbuch for the booking row, sqlbuch to read one child
        ' list from the old file, man to write child rows to the target, and rs, created per
        ' booking, to resolve names for means lines.
        sqlbuch = New ADODB.Recordset
        sql = ""
        man = New ADODB.Recordset
        recbuch = New ADODB.Recordset
        ' Old bookings are processed in buchungsid order, each together with all of its child
        ' lists before the next booking.
        If (rs1.EOF = False) And (rs1.BOF = False) Then
            Do
                '-----übernahme Buchung
                recbuch.Open("SELECT * FROM Buchung WHERE Code ='" & SqlText(IstNull(rs1.Fields("BuchungsId").Value)) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                ' The booking itself is upserted by Code, which is the old BuchungsId.
                If recbuch.EOF = True And recbuch.BOF = True Then
                    recbuch.AddNew()
                End If
                recbuch.Fields("Code").Value = IstNull(rs1.Fields("BuchungsId").Value)
                ' The booking's fiscal year uses the same plus-2000 shift, so WirtschaftsjahrId 15
                ' becomes 2015.
                recbuch.Fields("Wirtschaftsjahr").Value = IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000
                ' Buchungsartcode is set to the constant 2 for every imported booking rather than
                ' copied.
                recbuch.Fields("Buchungsartcode").Value = 2
                recbuch.Fields("Buchungsnr").Value = IstNullN(rs1.Fields("Buchungsnr").Value)
                recbuch.Fields("Buchungsdatum").Value = IstNullD(rs1.Fields("Buchungsdatum").Value)
                recbuch.Fields("Vermerk").Value = IstNull(rs1.Fields("Vermerk").Value)
                recbuch.Fields("SpritzVermerk").Value = IstNull(rs1.Fields("SpritzVermerk").Value)
                recbuch.Fields("Ausbringungcode").Value = IstNull(rs1.Fields("Ausbringung").Value)
                recbuch.Fields("WitterungCode").Value = IstNull(rs1.Fields("witterung").Value)

                '-----übernahme BuchungsWiesenabschnitte 
                sql = "SELECT tblBuchungParzelle.Buchungsnr, tblBuchungParzelle.Parzellnr, tblBuchungParzelle.Flaeche, tblBuchungParzelle.KulturSorte, tblBuchungParzelle.Pflanzjahr, tblBuchungParzelle.hl, [WirtschaftsjahrID]+2000 AS wnr"
                ' Joining tblBuchung provides the calendar year as wnr (WirtschaftsjahrID + 2000)
                ' beside each parcel line of the booking.
                sql += " FROM tblBuchung INNER JOIN tblBuchungParzelle ON tblBuchung.BuchungsID = tblBuchungParzelle.Buchungsnr "
                ' The filter limits the join to parcel lines whose Buchungsnr equals the current
                ' booking's ID.
                sqlbuch.Open(sql & " WHERE tblBuchungParzelle.BuchungsNr = " & IstNullN(rs1.Fields("BuchungsId").Value), Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If sqlbuch.EOF = False And sqlbuch.BOF = False Then
                    ' Target rows are matched by the booking number, the parcel of the first old
                    ' line and wnr; SqlNumber sends both numbers in invariant format.
                    man.Open("SELECT * FROM BuchungWiesenabschnitte WHERE BuchungsNr =" & SqlNumber(IstNull(rs1.Fields("Buchungsnr").Value)) & " AND WiesenabschnittCode = '" & SqlText(IstNull(sqlbuch.Fields("Parzellnr").Value)) & "' and wirtschaftsjahr = " & SqlNumber(IstNull(sqlbuch.Fields("Wnr").Value)), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    ' Reset for this child table; parcel rows do not write Zeile, so the value is
                    ' not used here.
                    bbverwendet = 1
                    ' Rows are added only when that match is empty; the loop then writes one
                    ' target row per old parcel line. When a row already matches, none of this
                    ' booking's parcel lines are written again.
                    If man.EOF = True And man.BOF = True Then
                        Do
                            man.AddNew()
                            man.Fields("Code").Value = CreateGUID()
                            man.Fields("Wirtschaftsjahr").Value = IstNullN(sqlbuch.Fields("wnr").Value)
                            ' Child rows store the booking number from rs1, not the old BuchungsId
                            ' used to select them.
                            man.Fields("Buchungsnr").Value = IstNull(rs1.Fields("buchungsnr").Value)
                            man.Fields("WiesenabschnittCode").Value = IstNull(sqlbuch.Fields("Parzellnr").Value)
                            man.Fields("Flaeche").Value = IstNullN(sqlbuch.Fields("Flaeche").Value)
                            man.Fields("KulturSorte").Value = IstNull(sqlbuch.Fields("KulturSorte").Value)
                            man.Fields("Pflanzjahr").Value = IstNullN(sqlbuch.Fields("Pflanzjahr").Value)
                            man.Fields("hl").Value = IstNullN(sqlbuch.Fields("hl").Value)
                            man.Update()
                            ' Advancing sqlbuch ends the add loop once the old parcel list reaches
                            ' EOF.
                            sqlbuch.MoveNext()
                        Loop While sqlbuch.EOF = False
                    End If
                    ' man and sqlbuch are both closed so the next child section can reopen them
                    ' with its own query.
                    man.Close()
                End If
                sqlbuch.Close()


                '-----übernahme BuchungsPersonal ----------------------------------------------------------- 
                sql = ""
                sql = "SELECT tblBuchungPersonal.Buchungsnr, tblBuchungPersonal.Personalnr, tblBuchungPersonal.Stunden, tblBuchungPersonal.Tatigkeitsnr, tblBuchungPersonal.Lohnkosten, [WirtschaftsjahrID]+2000 AS wnr, tblpersonal.vorname, tblpersonal.nachname"
                sql += " FROM tblPersonal INNER JOIN (tblBuchung INNER JOIN tblBuchungPersonal ON tblBuchung.BuchungsID = tblBuchungPersonal.Buchungsnr) ON tblPersonal.Personalnr = tblBuchungPersonal.Personalnr"
                ' Collects " / Nachname Vorname" for each added staff line; it grows only inside
                ' the add loop below and is turned into the booking's Person text near the end of
                ' this booking.
                Dim personalbz As String = ""
                ' BuchungsId is inserted unquoted, as a number, into the old-file query.
                sqlbuch.Open(sql & " WHERE tblbuchungpersonal.BuchungsNr = " & IstNull(rs1.Fields("BuchungsId").Value), Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If sqlbuch.EOF = False And sqlbuch.BOF = False Then
                    ' Staff rows are matched by booking number, the first line's PersonalNr and
                    ' wnr; rows are added only when nothing matches.
                    man.Open("SELECT * FROM BuchungPersonen  WHERE BuchungsNr = " & SqlNumber(IstNull(rs1.Fields("Buchungsnr").Value)) & " AND PersonenCode = '" & SqlText(IstNull(sqlbuch.Fields("PersonalNr").Value)) & "' and wirtschaftsjahr = " & SqlNumber(IstNull(sqlbuch.Fields("Wnr").Value)), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    bbverwendet = 1
                    If man.EOF = True And man.BOF = True Then
                        Do
                            man.AddNew()
                            man.Fields("Code").Value = CreateGUID()
                            ' Zeile numbers the staff lines of this booking from 1 upward.
                            man.Fields("Zeile").Value = bbverwendet
                            ' The year is taken from the booking row here, which gives the same
                            ' value as wnr.
                            man.Fields("Wirtschaftsjahr").Value = IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000
                            man.Fields("Buchungsnr").Value = IstNull(rs1.Fields("buchungsnr").Value)
                            ' After two people the text reads " / A B / C D", with surname before
                            ' first name.
                            personalbz = personalbz & " / " & IstNull(sqlbuch.Fields("Nachname").Value) & " " & IstNull(sqlbuch.Fields("Vorname").Value)
                            man.Fields("PersonenCode").Value = IstNull(sqlbuch.Fields("PersonalNr").Value)
                            man.Fields("Taetigkeitscode").Value = IstNull(sqlbuch.Fields("TatigkeitsNr").Value)
                            man.Fields("Stunden").Value = IstNullN(sqlbuch.Fields("Stunden").Value)
                            man.Fields("Lohnkosten").Value = IstNullN(sqlbuch.Fields("Lohnkosten").Value)
                            man.Update()
                            ' Raised after each added row so the next line gets the following
                            ' Zeile.
                            bbverwendet = bbverwendet + 1
                            sqlbuch.MoveNext()
                        Loop While sqlbuch.EOF = False
                    End If
                    man.Close()
                End If
                sqlbuch.Close()

                '-----übernahme BuchungsMaschine ----------------------------------------------------------- 
                sql = ""
                sql = "SELECT tblBuchungMaschinen.Buchungsnr, tblBuchungMaschinen.Maschinennr, tblBuchungMaschinen.Stunden, tblBuchungMaschinen.Preis, [WirtschaftsjahrID]+2000 AS wnr, tblMaschinen.Bezeichnung as Maschine"
                sql += " FROM tblMaschinen INNER JOIN (tblBuchung INNER JOIN tblBuchungMaschinen ON tblBuchung.BuchungsID = tblBuchungMaschinen.Buchungsnr) ON tblMaschinen.Maschinennr = tblBuchungMaschinen.Maschinennr"
                ' Collects " / " plus each machine's Bezeichnung, aliased Maschine in the query,
                ' for the booking's maschine text.
                Dim maschinenbz As String = ""
                sqlbuch.Open(sql & " WHERE tblBuchungMaschinen.BuchungsNr = " & IstNull(rs1.Fields("BuchungsId").Value), Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If sqlbuch.EOF = False And sqlbuch.BOF = False Then
                    ' Machine rows are matched by booking number, the first line's MaschinenNr and
                    ' wnr, and added only when nothing matches.
                    man.Open("SELECT * FROM BuchungMaschinen  WHERE BuchungsNr =" & SqlNumber(IstNull(rs1.Fields("Buchungsnr").Value)) & " AND Maschinencode = '" & SqlText(IstNull(sqlbuch.Fields("MaschinenNr").Value)) & "' and wirtschaftsjahr = " & SqlNumber(IstNull(sqlbuch.Fields("Wnr").Value)), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    bbverwendet = 1
                    If man.EOF = True And man.BOF = True Then
                        Do
                            man.AddNew()
                            man.Fields("Code").Value = CreateGUID()
                            ' Zeile restarts at 1 for machine lines because bbverwendet was reset
                            ' just above.
                            man.Fields("Zeile").Value = bbverwendet
                            man.Fields("Wirtschaftsjahr").Value = IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000
                            man.Fields("Buchungsnr").Value = IstNull(rs1.Fields("buchungsnr").Value)
                            maschinenbz = maschinenbz & " / " & IstNull(sqlbuch.Fields("Maschine").Value)
                            man.Fields("MaschinenCode").Value = IstNull(sqlbuch.Fields("MaschinenNr").Value)
                            man.Fields("Stunden").Value = IstNullN(sqlbuch.Fields("Stunden").Value)
                            ' Kosten takes the old Preis column of the machine line.
                            man.Fields("Kosten").Value = IstNullN(sqlbuch.Fields("Preis").Value)
                            man.Update()
                            bbverwendet = bbverwendet + 1
                            sqlbuch.MoveNext()
                        Loop While sqlbuch.EOF = False
                    End If
                    man.Close()
                End If
                sqlbuch.Close()

                '-----übernahme BuchungsMittel ----------------------------------------------------------- 
                sql = ""
                sql = "SELECT tblBuchungMittel.Buchungsnr, tblBuchungMittel.Mittelnr, tblBuchungMittel.Einheitnr, tblBuchungMittel.Menge, tblBuchungMittel.Einsatzgrund, tblBuchungMittel.Konzentration, tblBuchungMittel.Menge_hl, tblBuchungMittel.Menge_ha, tblBuchungMittel.Preis, [WirtschaftsjahrID]+2000 AS wnr"
                sql += " FROM tblBuchung INNER JOIN tblBuchungMittel ON tblBuchung.BuchungsID = tblBuchungMittel.Buchungsnr"
                ' rs serves both name lookups of each means line and must be closed after each one
                ' so it can be opened again.
                Dim rs As ADODB.Recordset
                rs = New ADODB.Recordset
                sqlbuch.Open(sql & " where tblBuchungMittel.BuchungsNr = " & IstNull(rs1.Fields("BuchungsId").Value), Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If sqlbuch.EOF = False And sqlbuch.BOF = False Then
                    ' Means rows are matched by booking number, the first line's Mittelnr and wnr,
                    ' and added only when nothing matches.
                    man.Open("SELECT * FROM BuchungMittel  WHERE BuchungsNr =" & SqlNumber(IstNull(rs1.Fields("Buchungsnr").Value)) & " AND Mittelcode = '" & SqlText(IstNull(sqlbuch.Fields("Mittelnr").Value)) & "' and wirtschaftsjahr = " & SqlNumber(IstNull(sqlbuch.Fields("Wnr").Value)), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    bbverwendet = 1
                    If man.EOF = True And man.BOF = True Then
                        Do
                            man.AddNew()
                            man.Fields("Code").Value = CreateGUID()
                            ' Zeile numbers the means lines of the booking from 1.
                            man.Fields("Zeile").Value = bbverwendet
                            man.Fields("Wirtschaftsjahr").Value = IstNullN(rs1.Fields("WirtschaftsjahrId").Value) + 2000
                            man.Fields("Buchungsnr").Value = IstNull(rs1.Fields("buchungsnr").Value)
                            man.Fields("MittelCode").Value = IstNull(sqlbuch.Fields("MittelNr").Value)
                            'Suche in Tabelle Einheiten 
                            rs.Open("SELECT Bezeichnung FROM tblEinheiten WHERE Einheitennr = " & IstNullN(sqlbuch.Fields("Einheitnr").Value), Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                            ' Einheit receives the unit's name text from the old tblEinheiten, not
                            ' its number; when the number is not found, Einheit is left unset.
                            If rs.EOF = False And rs.BOF = False Then
                                man.Fields("Einheit").Value = rs.Fields("Bezeichnung").Value
                            End If
                            ' Closed here so the reason lookup below can reuse rs.
                            rs.Close()

                            'Suche in BuchungEinsatzgrund
                            rs.Open("SELECT Einsatzgrund AS Bezeichnung FROM tblMittelEinsatz WHERE Einsatznr = " & IstNullN(sqlbuch.Fields("Einsatzgrund").Value), Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                            ' Einsatzgrundcode receives the reason's text (Einsatzgrund aliased
                            ' Bezeichnung) looked up by number in the old tblMittelEinsatz; a
                            ' missing number leaves the field unset.
                            If rs.EOF = False And rs.BOF = False Then
                                man.Fields("Einsatzgrundcode").Value = rs.Fields("Bezeichnung").Value
                            End If
                            ' Closed again so the next means line can repeat both lookups.
                            rs.Close()

                            man.Fields("Menge").Value = IstNullN(sqlbuch.Fields("Menge").Value)
                            man.Fields("Menge_hl").Value = IstNullN(sqlbuch.Fields("Menge_hl").Value)
                            man.Fields("Menge_ha").Value = IstNullN(sqlbuch.Fields("Menge_ha").Value)
                            man.Fields("Konzentration").Value = IstNullN(sqlbuch.Fields("Konzentration").Value)
                            ' Kosten takes the old Preis column of the means line.
                            man.Fields("Kosten").Value = IstNullN(sqlbuch.Fields("Preis").Value)
                            man.Update()
                            bbverwendet = bbverwendet + 1
                            sqlbuch.MoveNext()
                        Loop While sqlbuch.EOF = False
                    End If
                    man.Close()
                End If
                sqlbuch.Close()

                ' An empty list or one longer than 50 characters stores an empty maschine text
                ' instead of the joined names.
                If maschinenbz = "" Or maschinenbz.Length > 50 Then
                    recbuch.Fields("maschine").Value = ""
                Else
                    ' Removes the leading " / ": for " / X / Y" (Length 8), Trim gives "/ X / Y"
                    ' and Mid from position 3 for 5 characters returns "X / Y"; a single entry " /
                    ' X" (Length 4) gives Mid("/ X", 3, 1) = "X".
                    recbuch.Fields("maschine").Value = Mid(maschinenbz.Trim, 3, maschinenbz.Length - 3)
                End If
                ' The same 50-character limit and stripping apply to the staff names written to
                ' Person.
                If personalbz = "" Or personalbz.Length > 50 Then
                    recbuch.Fields("Person").Value = ""
                Else
                    recbuch.Fields("person").Value = Mid(personalbz.Trim, 3, personalbz.Length - 3)
                End If

                ' The booking row is committed only after all child lists, so the maschine and
                ' person texts built from them can be set on the same pending row.
                recbuch.Update()
                ' recbuch is closed so the next booking can reopen it with its own Code filter.
                recbuch.Close()
                rs1.MoveNext()
            Loop While rs1.EOF = False
        End If
        ' Closing the booking list finishes the last section; every target write has been
        ' committed by its own Update call.
        rs1.Close()
        ' Shown only after every section has run without raising an error.
        MsgBox("Importvorgang wurde abgeschlossen!")
        ' Closes the form, which triggers FormClosing and saves its position.
        Close()
    End Sub

    ''' <summary>
    ''' Strings have each single quote doubled, so "a'b" becomes "a''b" and can sit between single
    ''' quotes in the SQL text; any value that is not a String is returned unchanged.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As Object
        If TypeOf value Is String Then
            Return Replace(CStr(value), "'", "''")
        End If
        Return value
    End Function

    ''' <summary>
    ''' Converts with Convert.ToDecimal and formats with InvariantCulture, so the decimal separator
    ''' is always a point: 2.5 gives "2.5" even where the current culture writes "2,5". A string
    ''' that is not a number makes Convert.ToDecimal raise a FormatException.
    ''' </summary>
    Private Function SqlNumber(ByVal value As Object) As String
        Return Convert.ToDecimal(value).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Checks one fiscal year id of the old file for booking numbers that occur more than once, and
    ''' returns True after reporting the first one it finds.
    ''' </summary>
    Private Function Buchungsnrcheck(ByVal wnr As Integer, ByVal Oldconn As ADODB.Connection) As Boolean
        Dim sql As String = ""
        Dim rsb As ADODB.Recordset
        rsb = New ADODB.Recordset
        ' Stays False when the year has no bookings or when every booking number in it occurs
        ' once.
        Buchungsnrcheck = False
        ' Groups by booking number and year, so Anzahlbuchungsnr counts how often each number
        ' occurs within one year.
        sql = "SELECT Buchungsnr, WirtschaftsjahrID, COUNT(Buchungsnr) AS Anzahlbuchungsnr"
        sql += " FROM tblBuchung GROUP BY Buchungsnr, WirtschaftsjahrID"
        ' HAVING keeps only the groups of the requested year; wnr is inserted as a plain number.
        sql += " HAVING (WirtschaftsjahrID = " & wnr & ") ORDER BY WirtschaftsjahrID"
        rsb.Open(sql, Oldconn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rsb.EOF = False And rsb.BOF = False Then
            Do
                ' The first group with a count above 1 shows the message and returns, so only one
                ' duplicate is reported per run: Buchungsnr 17 appearing twice in year id 15 is
                ' reported as number 17 and year 2015.
                If rsb.Fields("anzahlbuchungsnr").Value > 1 Then
                    MsgBox("Kontrollieren Sie die Buchungsnr. " & rsb.Fields("buchungsnr").Value & " Wirtschaftsjahr " & (2000 + rsb.Fields("wirtschaftsjahrid").Value), MsgBoxStyle.Critical, "Doppelte Buchungsnummern")
                    Return True
                Else
                    ' Groups with a single booking are skipped until the result reaches EOF.
                    rsb.MoveNext()
                End If
            Loop While rsb.EOF = False
        End If
    End Function

    Public Sub New()
        InitializeComponent()
        ' Adds this form to the shared fForms collection under the name frmImport after the
        ' designer controls exist.
        fForms.Add("frmImport", "frmImport", Nothing, Nothing)
    End Sub

    Private Sub frmImportAccess_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the window position so LoadFormPos in the Load handler can restore it next time.
        SaveFormPos(Me)

    End Sub

    Private Sub frmImportAccess_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Restores the position saved by SaveFormPos when the form was last closed.
        LoadFormPos(Me)

        ' Always opens on the first tab, whatever tab was selected before.
        tabmain.SelectedIndex = 0

        ' BuchungNr von Combobox belegen
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        ' DisplayMember is set to Text so both combos show that property of each mytxtItem.
        cboBuchVon.DisplayMember = "Text"
        cboBuchBis.DisplayMember = "Text"

        cboBuchVon.Items.Clear()
        cboBuchBis.Items.Clear()
        ' A blank first entry in each list lets either bound of the range be left empty.
        cboBuchVon.Items.Add(New mytxtItem("", ""))
        cboBuchBis.Items.Add(New mytxtItem("", ""))
        ' Numbers come from the target Buchung table for the year in nWirtschaftsJahr, sorted
        ' ascending, so both lists show the same numbers in the same order.
        rs.Open("SELECT Buchungsnr FROM buchung where wirtschaftsjahr =" & nWirtschaftsJahr & " ORDER BY buchungsnr", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' Each booking number is passed as both arguments of mytxtItem, the same way the
                ' blank entry passes "" twice.
                cboBuchVon.Items.Add(New mytxtItem(rs.Fields("Buchungsnr").Value, rs.Fields("Buchungsnr").Value))
                cboBuchBis.Items.Add(New mytxtItem(rs.Fields("Buchungsnr").Value, rs.Fields("Buchungsnr").Value))
                rs.MoveNext()
            Loop While rs.EOF = False
        End If
        ' Closed once both lists are filled; the combos keep their own item objects.
        rs.Close()
    End Sub

    Private Sub cmdExport_Click(sender As Object, e As EventArgs) Handles cmdExport.Click

    End Sub
End Class
