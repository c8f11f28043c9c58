' Repairs the usage-reason rows that each booking holds for one product in the current business
' year, and keeps each booking's combined reason text in step. EinsatzgrundinBuchungAusbessern
' runs three passes over the bookings. They cover only bookings dated after dVogAbgabedatum,
' unless that holds "01.01.1971". The first pass refreshes reason rows that carry an association
' code from the Einsatzgrund table. The second replaces the reasons of bookings that have rows
' without such a code by the product's defaults, and the third gives those defaults to bookings
' that have no reason rows at all. Inserts go through EinsatzgrundZeileAnfuegen, after which
' ausbessernbuchungeinsatzgrund rebuilds the "; "-joined text in BuchungMittel for every booking
' of the product. All work uses the shared connection conn and the year nWirtschaftsJahr.
Imports ADODB

Partial Friend Module DalnerioMod

    ''' <summary>
    ''' Runs the three passes for product code scode in order; each pass opens its query only after
    ''' the previous pass has closed, so later passes see the rows changed by earlier ones.
    ''' </summary>
    Public Sub EinsatzgrundinBuchungAusbessern(ByVal scode As String)
        Dim Buchungrs As ADODB.Recordset = New ADODB.Recordset
        Dim EinsatzRs As ADODB.Recordset = New ADODB.Recordset
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim sl As String = ""
        Dim ii As Integer

        ' The value "01.01.1971" means no cutoff, so all reason rows of the year are taken; any
        ' other date keeps only rows whose booking is later than it and also skips rows whose
        ' reason is 'Alle'.
        If dVogAbgabedatum = "01.01.1971" Then
            sl = "SELECT * from BuchungMitteleinsatzgrund  WHERE (Wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & ") AND (Mittelcode = '" & Replace(scode, "'", "''") & "')" & " AND (EinsatzgrundVerbandCode IS NOT NULL AND EinsatzgrundVerbandCode <> '')"
        Else
            sl = "SELECT BuchungMittelEinsatzgrund.Code, BuchungMittelEinsatzgrund.Buchungsnr, BuchungMittelEinsatzgrund.Wirtschaftsjahr, BuchungMittelEinsatzgrund.Mittelcode, "
            sl = sl & " BuchungMittelEinsatzgrund.Einsatzgrundcode, BuchungMittelEinsatzgrund.Einsatzgrund, BuchungMittelEinsatzgrund.EinsatzgrundVerbandCode,"
            sl = sl & " BuchungMittelEinsatzgrund.Zeile"
            sl = sl & " FROM (BuchungMittelEinsatzgrund INNER JOIN"
            sl = sl & " Buchung ON BuchungMittelEinsatzgrund.Buchungsnr = Buchung.Buchungsnr AND BuchungMittelEinsatzgrund.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
            ' With sAccess = 1 the date test uses Access's datevalue; otherwise it uses SQL Server
            ' CONVERT with style 104, which reads the text as dd.mm.yyyy.
            If sAccess = 1 Then
                sl = sl & " WHERE (Buchung.Buchungsdatum > datevalue('" & dVogAbgabedatum & "'))"
            Else
                sl = sl & " WHERE (Buchung.Buchungsdatum > CONVERT(DATETIME,'" & IstFormatDate(dVogAbgabedatum) & "', 104))"
            End If
            sl = sl & " AND (BuchungMittelEinsatzgrund.Wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & ") AND "
            sl = sl & " (BuchungMittelEinsatzgrund.Mittelcode = '" & Replace(scode, "'", "''") & "') AND (BuchungMittelEinsatzgrund.EinsatzgrundVerbandCode IS NOT NULL AND"
            sl = sl & " BuchungMittelEinsatzgrund.EinsatzgrundVerbandCode <> '') AND (BuchungMittelEinsatzgrund.Einsatzgrund <> 'Alle')"
        End If

        'sonst BuchungMitteleinsatzgrund updaten und löschen
        Buchungrs.Open(sl, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' The EOF/BOF test skips an empty result; the label and GoTo below form a loop that runs
        ' once per row until EOF.
        If Not Buchungrs.EOF And Not Buchungrs.BOF Then
Auto51:

            ' Looks up the reason by the row's association code; appending "" turns a Null field
            ' into a string before single quotes are doubled.
            EinsatzRs.Open("select * from Einsatzgrund where Verbandcode ='" & Replace(Buchungrs.Fields("einsatzgrundverbandcode").Value & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not EinsatzRs.EOF And Not EinsatzRs.BOF Then
                ' The row is saved before the call below so that the rebuilt text already contains
                ' the refreshed reason name.
                Buchungrs.Fields("einsatzgrundcode").Value = IstNull(EinsatzRs.Fields("code").Value)
                Buchungrs.Fields("einsatzgrund").Value = IstNull(EinsatzRs.Fields("einsatzgrund").Value)
                Buchungrs.Update()

                ' Edit mode adds no rows; it only rebuilds the joined text, for every booking of
                ' the product in the year and not just those past the cutoff, once per matching
                ' row.
                Call ausbessernbuchungeinsatzgrund(IstNull(EinsatzRs.Fields("code").Value), IstNull(EinsatzRs.Fields("einsatzgrund").Value), scode, IstNull(EinsatzRs.Fields("Verbandcode").Value), "Edit")

            Else
                ' Without a matching reason the association code is cleared, which also puts this
                ' row into the set the second pass selects.
                Buchungrs.Fields("einsatzgrundverbandcode").Value = ""
            End If
            EinsatzRs.Close()

            ' In the not-found branch this saves the cleared code; in the found branch it repeats
            ' the earlier save.
            Buchungrs.Update()
            Buchungrs.MoveNext()
            If Not (Buchungrs.EOF) Then GoTo Auto51
        End If
        Buchungrs.Close()

        'Buchungen ohne Verbandcode von der mitteleinsatzgrund in die Buchungmitteleinsaqtzgrund schreiben
        If dVogAbgabedatum = "01.01.1971" Then
            ' Selects bookings, grouped so each appears once, that have at least one reason row
            ' without an association code.
            sl = "Select Buchungsnr"
            sl = sl & " FROM BuchungMittelEinsatzgrund"
            sl = sl & " WHERE (Wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & ") AND (Mittelcode = '" & Replace(scode, "'", "''") & "')" & " AND (EinsatzgrundVerbandCode IS NULL OR EinsatzgrundVerbandCode = '')"
            sl = sl & " GROUP BY Buchungsnr"
            sl = sl & " ORDER BY Buchungsnr"
        Else
            sl = "SELECT BuchungMittelEinsatzgrund.Buchungsnr"
            sl = sl & " FROM (BuchungMittelEinsatzgrund INNER JOIN"
            sl = sl & " Buchung ON BuchungMittelEinsatzgrund.Buchungsnr = Buchung.Buchungsnr AND BuchungMittelEinsatzgrund.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
            If sAccess = 1 Then
                sl = sl & " WHERE (Buchung.Buchungsdatum > datevalue('" & dVogAbgabedatum & "'))"
            Else
                sl = sl & " WHERE (Buchung.Buchungsdatum > CONVERT(DATETIME,'" & IstFormatDate(dVogAbgabedatum) & "', 104))"
            End If
            sl = sl & " AND (BuchungMittelEinsatzgrund.Wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & ") AND "
            sl = sl & " (BuchungMittelEinsatzgrund.Mittelcode = '" & Replace(scode, "'", "''") & "') AND (BuchungMittelEinsatzgrund.EinsatzgrundVerbandCode IS NULL OR BuchungMittelEinsatzgrund.EinsatzgrundVerbandCode = '')"
            sl = sl & " GROUP BY BuchungMittelEinsatzgrund.Buchungsnr"
            sl = sl & " ORDER BY BuchungMittelEinsatzgrund.Buchungsnr"
        End If

        ' Forward-only is enough because this pass only reads booking numbers; all changes go
        ' through separate statements and recordsets.
        Buchungrs.Open(sl, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)

        If Not Buchungrs.EOF And Not Buchungrs.BOF Then
Auto52:

            ' ii carries the booking number into the delete and the inserts below.
            ii = Buchungrs.Fields("buchungsnr").Value
            'Einsatz zunächst löschen
            conn.Execute("delete from BuchungMitteleinsatzgrund where mittelcode = '" & Replace(scode, "'", "''") & "' and wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & " and buchungsnr = " & CStr(ii))
            ' The delete above removes every reason row of this booking for the product, including
            ' rows refreshed in the first pass; only defaults with Wirkung 'H' and a Verbandcode
            ' other than '0' are put back.
            EinsatzRs.Open("select * from Mitteleinsatzgrund where Mittelnr ='" & Replace(scode, "'", "''") & "' and Wirkung ='H' AND (Verbandcode <> '0')", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not EinsatzRs.EOF And Not EinsatzRs.BOF Then
Auto53:

                ' With a booking number, the helper adds a row only while that booking has no row
                ' for this product. So each default is inserted here first, and the helper then
                ' rebuilds the joined reason text.
                EinsatzgrundZeileAnfuegen(IstNull(EinsatzRs.Fields("einsatzgrundnr").Value), IstNull(EinsatzRs.Fields("bezeichnung").Value),
                                          EinsatzRs.Fields("mittelnr").Value, IstNull(EinsatzRs.Fields("verbandcode").Value), ii)
                ' The rebuild covers every booking of the product in the year, so with several
                ' defaults it runs once per default and the last run leaves the full list.
                ausbessernbuchungeinsatzgrund(IstNull(EinsatzRs.Fields("einsatzgrundnr").Value), IstNull(EinsatzRs.Fields("bezeichnung").Value),
                                              EinsatzRs.Fields("mittelnr").Value, IstNull(EinsatzRs.Fields("verbandcode").Value), "Add", ii)
                EinsatzRs.MoveNext()
                If Not (EinsatzRs.EOF) Then GoTo Auto53
            End If
            EinsatzRs.Close()

            Buchungrs.MoveNext()
            If Not (Buchungrs.EOF) Then GoTo Auto52
        End If
        Buchungrs.Close()

        'Buchungen in denen Zuordnungen geändert werden
        If dVogAbgabedatum = "01.01.1971" Then
            ' Reads booking-product rows to find bookings that have no reason row at all for this
            ' product.
            sl = "Select * from buchungmittel where wirtschaftsjahr=" & CStr(nWirtschaftsJahr) & " and Mittelcode ='" & Replace(scode, "'", "''") & "'"
        Else
            sl = "SELECT BuchungMittel.*"
            sl = sl & " FROM (BuchungMittel INNER JOIN"
            sl = sl & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
            If sAccess = 1 Then
                sl = sl & " WHERE (Buchung.Buchungsdatum > datevalue('" & dVogAbgabedatum & "'))"
            Else
                sl = sl & " WHERE (Buchung.Buchungsdatum > CONVERT(DATETIME,'" & IstFormatDate(dVogAbgabedatum) & "', 104))"
            End If
            sl = sl & " AND (BuchungMittel.Wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & ") AND (BuchungMittel.Mittelcode = '" & Replace(scode, "'", "''") & "')"
        End If
        Buchungrs.Open(sl, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)

        'Buchungen lesen
        If Not Buchungrs.EOF And Not Buchungrs.BOF Then
Auto54:

            ' An empty result marks a booking without reasons, and only then are defaults
            ' inserted.
            EinsatzRs.Open("Select * from buchungmitteleinsatzgrund where Buchungsnr =" & Buchungrs.Fields("Buchungsnr").Value & " and wirtschaftsjahr =" & nWirtschaftsJahr & " and mittelcode = '" & Replace(scode, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            'Finde Buchungen die keinen Einsatzgrund in der BuchungMitteleinsatzgrund haben.
            If EinsatzRs.EOF And EinsatzRs.BOF Then
                'Einfügen in die BuchungMitteleinsätze
                ii = Buchungrs.Fields("buchungsnr").Value

                ' Uses the same defaults and the same insert-then-rebuild order as the second
                ' pass, in a third recordset because EinsatzRs is still open.
                rs.Open("select * from Mitteleinsatzgrund where Mittelnr ='" & Replace(scode, "'", "''") & "' and Wirkung ='H' AND (Verbandcode <> '0')", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF And Not rs.BOF Then
Auto55:
                    EinsatzgrundZeileAnfuegen(IstNull(rs.Fields("einsatzgrundnr").Value), IstNull(rs.Fields("bezeichnung").Value), rs.Fields("mittelnr").Value, IstNull(rs.Fields("verbandcode").Value), ii)
                    ausbessernbuchungeinsatzgrund(IstNull(rs.Fields("einsatzgrundnr").Value), IstNull(rs.Fields("bezeichnung").Value), rs.Fields("mittelnr").Value, IstNull(rs.Fields("verbandcode").Value), "Add", ii)
                    rs.MoveNext()
                    If Not (rs.EOF) Then GoTo Auto55
                End If
                rs.Close()
            End If
            EinsatzRs.Close()

            Buchungrs.MoveNext()
            If Not (Buchungrs.EOF) Then GoTo Auto54
        End If
        Buchungrs.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds BuchungMittel.EinsatzgrundCode for each booking of product mcode in the year. Any
    ''' sMode other than "Edit" adds the reason first: with Sendbuchnr 0 a row goes to every booking
    ''' without a check; otherwise a row goes to booking Sendbuchnr only if it has none for this
    ''' product. Edit skips all inserts.
    ''' </summary>
    Public Sub ausbessernbuchungeinsatzgrund(ByVal einsatzcode As String, ByVal einsatzgrund As String, ByVal mcode As String, ByVal vbcode As String, ByVal sMode As String, Optional ByVal Sendbuchnr As Integer = 0)
        Dim Buchungrs As ADODB.Recordset = New ADODB.Recordset
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim allecodel As String = ""
        Dim ii As Integer

        rs.Open("Select * from buchungmittel where wirtschaftsjahr=" & nWirtschaftsJahr & " and Mittelcode ='" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF And Not rs.BOF Then
Auto56:
            ii = rs.Fields("Buchungsnr").Value
            If sMode <> "Edit" Then
                If Sendbuchnr = 0 Then
                    EinsatzgrundZeileAnfuegen(einsatzcode, einsatzgrund, mcode, vbcode, ii)
                Else
                    ' This test repeats for each booking of the outer loop, but after the first
                    ' insert booking Sendbuchnr has a row, so at most one row is added per call.
                    Buchungrs.Open("Select * from buchungmitteleinsatzgrund where Buchungsnr =" & Sendbuchnr & " and wirtschaftsjahr =" & nWirtschaftsJahr & " and mittelcode = '" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Buchungrs.EOF And Buchungrs.BOF Then
                        Buchungrs.AddNew()
                        ' Each new row gets a fresh CreateGUID value as its code.
                        Buchungrs.Fields("code").Value = CreateGUID()
                        Buchungrs.Fields("buchungsnr").Value = Sendbuchnr
                        Buchungrs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                        Buchungrs.Fields("mittelcode").Value = mcode
                        Buchungrs.Fields("Einsatzgrundcode").Value = einsatzcode
                        Buchungrs.Fields("Einsatzgrund").Value = einsatzgrund
                        Buchungrs.Fields("EinsatzgrundVerbandCode").Value = vbcode
                        Buchungrs.Update()
                    End If
                    Buchungrs.Close()

                End If

            End If
            allecodel = ""
            'Jeweilige Einsätze der Maßnahme einlesen
            Buchungrs.Open("Select * from buchungmitteleinsatzgrund where buchungsnr =" & ii & " and wirtschaftsjahr = " & nWirtschaftsJahr & " and mittelcode ='" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not Buchungrs.EOF And Not Buchungrs.BOF Then
Auto57:
                ' Prefixes every reason name with "; ", so rows 'A' and 'B' give "; A; B".
                allecodel = allecodel & "; " & Buchungrs.Fields("einsatzgrund").Value
                Buchungrs.MoveNext()
                If Not (Buchungrs.EOF) Then GoTo Auto57
            End If
            Buchungrs.Close()


            'Einsatzcodes als einen Text eintragen
            Buchungrs.Open("Select * from buchungmittel where buchungsnr =" & ii & " and wirtschaftsjahr =" & nWirtschaftsJahr & " and mittelcode ='" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not Buchungrs.EOF And Not Buchungrs.BOF Then
                ' Mid from position 3 strips the first "; ", turning "; A; B" into "A; B"; a
                ' booking with no rows gets an empty string. The column named EinsatzgrundCode
                ' receives the joined names, not codes.
                Buchungrs.Fields("EinsatzgrundCode").Value = Mid(allecodel, 3)
                Buchungrs.Update()
            End If
            Buchungrs.Close()
            rs.MoveNext()
            If Not (rs.EOF) Then GoTo Auto56
        End If
        rs.Close()
    End Sub

    ' Adds one reason row of the product to the booking buchnr of this year.
    Private Sub EinsatzgrundZeileAnfuegen(ByVal einsatzcode As String, ByVal einsatzgrund As String, ByVal mcode As String, ByVal vbcode As String, ByVal buchnr As Integer)
        Dim neuRs As ADODB.Recordset = New ADODB.Recordset
        ' The filtered select only provides an updatable recordset for AddNew; no existing row is
        ' checked, so each call adds a further row even if the same reason is already there.
        neuRs.Open("Select * from buchungmitteleinsatzgrund where Buchungsnr =" & buchnr & " and wirtschaftsjahr =" & nWirtschaftsJahr & " and mittelcode = '" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        neuRs.AddNew()
        neuRs.Fields("code").Value = CreateGUID()
        neuRs.Fields("buchungsnr").Value = buchnr
        neuRs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
        neuRs.Fields("mittelcode").Value = mcode
        neuRs.Fields("Einsatzgrundcode").Value = einsatzcode
        neuRs.Fields("Einsatzgrund").Value = einsatzgrund
        neuRs.Fields("EinsatzgrundVerbandCode").Value = vbcode
        neuRs.Update()
        neuRs.Close()
    End Sub

End Module
