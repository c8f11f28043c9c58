' Fills in and replaces the device codes stored on bookings of the crop year held in
' nWirtschaftsJahr, and checks persons for duplicate VerbandCode values. GeraetecodeNachtragen and
' GeraetecodeAustauschen select the bookings and call InsertGeraetCode or
' InsertGeraetCodeAustausch once per booking, passing its number and crop year. InsertGeraetCode
' copies a VerbandCode from the booking's attached machines into Buchung.GeraeteCode.
' InsertGeraetCodeAustausch swaps the attached machines for a default machine chosen by booking
' type. All routines work through the shared ADODB connection conn, and nWirtschaftsJahr must be
' set before the batch routines run.
Imports ADODB

Partial Module DalnerioMod

    ''' <summary>
    ''' Rewrites the machines of every selected booking with a default machine; bcode "0" means all
    ''' farms, any other value limits both the booking selection and the default machine to that
    ''' farm code.
    ''' </summary>
    Public Sub GeraetecodeAustauschen(sStatus As String, bcode As String)
        Dim rs As Recordset = New Recordset

        Dim sSQL As String = ""
        ' Joining BuchungMittel with Mittelcode <> '' keeps only bookings that have at least one
        ' product line with a non-empty code, and the GROUP BY collapses bookings with several
        ' such lines into one row each, so each booking is processed once.
        sSQL = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.Gap, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
        sSQL = sSQL & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
        sSQL = sSQL & " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration, Buchung.BuchungsartCode"
        sSQL = sSQL & " FROM (Buchung INNER JOIN"
        sSQL = sSQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr)"
        sSQL = sSQL & " WHERE (BuchungMittel.Mittelcode <> '')"
        sSQL = sSQL & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.Gap, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
        sSQL = sSQL & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode, Buchung.Ausbringungcode,"
        sSQL = sSQL & " Buchung.Konzentration, Buchung.BuchungsartCode"
        ' Limits the rows to the current crop year and to bookings whose Gap equals what IstTrue
        ' returns for -1; the year is concatenated as a number into the SQL text.
        sSQL = sSQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Gap =" & IstTrue(-1) & ")"
        sSQL = sSQL & " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"


        ' With a farm code the first query is discarded and replaced by this one, which selects
        ' bookings by their meadow sections instead of by product lines.
        If bcode <> "0" Then ' filter für testbetrieb
            sSQL = "SELECT Buchung.Code, Buchung.BuchungsartCode, Buchung.Konzentration, Buchung.Buchungsnr, Buchung.Gap, Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum"
            sSQL = sSQL & " FROM ((((BuchungPersonen RIGHT OUTER JOIN"
            sSQL = sSQL & " ((Buchung LEFT OUTER JOIN"
            sSQL = sSQL & " BuchungMittelEinsatzgrund ON Buchung.Buchungsnr = BuchungMittelEinsatzgrund.Buchungsnr AND "
            sSQL = sSQL & " Buchung.Wirtschaftsjahr = BuchungMittelEinsatzgrund.Wirtschaftsjahr) LEFT OUTER JOIN"
            sSQL = sSQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) ON "
            sSQL = sSQL & " BuchungPersonen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungPersonen.Buchungsnr = Buchung.Buchungsnr) LEFT OUTER JOIN"
            sSQL = sSQL & " (Wiesenabschnitte RIGHT OUTER JOIN"
            sSQL = sSQL & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) ON "
            sSQL = sSQL & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) LEFT OUTER JOIN"
            sSQL = sSQL & " BuchungMaterial ON Buchung.Buchungsnr = BuchungMaterial.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMaterial.Wirtschaftsjahr) LEFT OUTER JOIN"
            sSQL = sSQL & " BuchungMaschinen ON Buchung.Buchungsnr = BuchungMaschinen.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMaschinen.Wirtschaftsjahr)"
            ' Because the filter is on a column of the outer-joined Wiesenabschnitte, bookings
            ' with no meadow section give NULL here and drop out; LIKE also lets % or _ in bcode
            ' match several farm codes.
            sSQL = sSQL & " WHERE (Wiesenabschnitte.BetriebsCode LIKE '" & Replace(bcode, "'", "''") & "')"
            sSQL = sSQL & " GROUP BY Buchung.Buchungsnr, Buchung.BuchungsartCode, Buchung.Wirtschaftsjahr, Buchung.Konzentration, Buchung.Gap, Buchung.Buchungsdatum, Buchung.Code"
            sSQL = sSQL & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Gap =" & IstTrue(-1) & ")"
            ' Newest bookings are processed first in this mode; the default query runs in
            ' ascending booking number.
            sSQL = sSQL & " ORDER BY Buchung.Buchungsdatum DESC, Buchung.Buchungsnr DESC"
        End If


        ' The cursor is forward-only; this loop only reads forward.
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' An empty result skips the loop, so no booking is touched but the success message is
        ' still shown.
        If (Not rs.EOF And Not rs.BOF) Then
            While (Not rs.EOF)
                ' The callee replaces this booking's machine rows only when its type has a default
                ' machine; otherwise the booking keeps its machines.
                InsertGeraetCodeAustausch(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahr").Value, rs.Fields("BuchungsartCode").Value, bcode)
                rs.MoveNext()
            End While
        End If
        ' The recordset is closed only after the last callee returns, so every per-booking change
        ' runs while this read cursor is still open on conn.
        rs.Close()

        ' Any value other than "Message" runs silently, which lets callers chain this routine
        ' without a dialog.
        If sStatus = "Message" Then
            MsgBox("Austausch Geräte erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
        End If

    End Sub


    ''' <summary>
    ''' Recomputes Buchung.GeraeteCode for every booking of the crop year that has a product line
    ''' with a non-empty Mittelcode, then optionally reports success.
    ''' </summary>
    Public Sub GeraetecodeNachtragen(sStatus As String)

        Dim rs As Recordset = New Recordset

        Dim sSQL As String = ""
        sSQL = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
        sSQL = sSQL & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
        sSQL = sSQL & " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration"
        sSQL = sSQL & " FROM (Buchung INNER JOIN"
        sSQL = sSQL & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr)"
        sSQL = sSQL & " WHERE (BuchungMittel.Mittelcode <> '')"
        sSQL = sSQL & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.GesamtFlaeche, Buchung.AnwenderCode, Buchung.GeraeteCode,"
        sSQL = sSQL & " Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode, Buchung.Ausbringungcode,"
        sSQL = sSQL & " Buchung.Konzentration"
        ' Unlike GeraetecodeAustauschen there is no Gap condition and no farm filter, so every
        ' qualifying booking of the year is updated.
        sSQL = sSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sSQL = sSQL & " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"

        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If (Not rs.EOF And Not rs.BOF) Then
            While (Not rs.EOF)
                ' Each call opens its own recordsets on conn and writes one Buchung row.
                InsertGeraetCode(rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahr").Value)
                rs.MoveNext()
            End While
        End If
        rs.Close()
        If sStatus = "Message" Then
            MsgBox("Speichern erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
        End If
    End Sub

    ''' <summary>
    ''' Sets GeraeteCode of one booking (number sCode, crop year wnr) to the VerbandCode of one
    ''' attached machine, preferring the listed device types over type '3'.
    ''' </summary>
    Public Sub InsertGeraetCode(sCode As Integer, wnr As Integer)
        Dim rs As Recordset = New Recordset
        Dim sSQL As String
        Dim sGCode As String = ""
        sSQL = ""

        sSQL = "SELECT BuchungMaschinen.Maschinencode, Maschinen.VerbandCode, Maschinen.Geraeteartcode, BuchungMaschinen.Wirtschaftsjahr,"
        sSQL = sSQL & " BuchungMaschinen.Buchungsnr"
        sSQL = sSQL & " FROM (BuchungMaschinen INNER JOIN"
        sSQL = sSQL & " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code)"
        ' First pass: machines of types 1, 2, 4 to 9 or 17; type '3' is consulted only when none
        ' of these is attached.
        sSQL = sSQL & " WHERE (Maschinen.Geraeteartcode = '1' OR"
        sSQL = sSQL & " Maschinen.Geraeteartcode = '2' OR"
        sSQL = sSQL & " Maschinen.Geraeteartcode = '4' OR Maschinen.Geraeteartcode = '5' OR Maschinen.Geraeteartcode = '6' OR Maschinen.Geraeteartcode = '7' OR Maschinen.Geraeteartcode = '8' OR Maschinen.Geraeteartcode = '9' OR Maschinen.Geraeteartcode = '17') AND (BuchungMaschinen.Wirtschaftsjahr = " & wnr & ") AND"
        sSQL = sSQL & " (BuchungMaschinen.Buchungsnr = " & sCode & ")"
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            ' Only the first row is read and the query has no ORDER BY, so with several matching
            ' machines the chosen code depends on the order the database returns.
            sGCode = IstNull(rs.Fields("verbandcode").Value)
        Else
            ' The recordset must be closed before it can be reopened with the fallback query.
            rs.Close()
            sSQL = "SELECT BuchungMaschinen.Maschinencode, Maschinen.VerbandCode, Maschinen.Geraeteartcode, BuchungMaschinen.Wirtschaftsjahr,"
            sSQL = sSQL & " BuchungMaschinen.Buchungsnr"
            sSQL = sSQL & " FROM (BuchungMaschinen INNER JOIN"
            sSQL = sSQL & " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code)"
            sSQL = sSQL & " WHERE (Maschinen.Geraeteartcode = '3') AND (BuchungMaschinen.Wirtschaftsjahr = " & wnr & ") AND"
            sSQL = sSQL & " (BuchungMaschinen.Buchungsnr = " & sCode & ")"
            rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                ' If no type-'3' machine is attached either, sGCode stays "".
                sGCode = IstNull(rs.Fields("verbandcode").Value)
            End If
        End If
        rs.Close()


        ' The write happens in every case, so a booking with no qualifying machine has its
        ' GeraeteCode overwritten with "" rather than left as it was.
        rs.Open("Select * from buchung where buchungsnr =" & sCode & " and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            rs.Fields("GeraeteCode").Value = sGCode
            rs.Update()
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Sets the user code of one booking, identified by number and crop year, to the VerbandCode of
    ''' its first attached person; with no person the code becomes "", as InsertGeraetCode does.
    ''' </summary>
    Public Sub InsertAnwenderCode(sCode As Integer, wnr As Integer)
        Dim rs As Recordset = New Recordset
        Dim cmd As New ADODB.Command
        Dim sACode As String = ""

        cmd.ActiveConnection = conn
        ' The ? markers are bound by position, so the parameters below must be appended in the
        ' same order, crop year first and booking number second.
        cmd.CommandText = "SELECT Personen.VerbandCode FROM (BuchungPersonen INNER JOIN Personen ON BuchungPersonen.Personencode = Personen.Code) WHERE (BuchungPersonen.Wirtschaftsjahr = ?) AND (BuchungPersonen.Buchungsnr = ?)"
        cmd.Parameters.Append(cmd.CreateParameter("Wirtschaftsjahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, wnr))
        cmd.Parameters.Append(cmd.CreateParameter("Buchungsnr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, sCode))
        ' A read-only forward cursor is enough here, since only the first VerbandCode is read.
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            sACode = IstNull(rs.Fields("VerbandCode").Value)
        End If
        rs.Close()

        ' A fresh Command is used because the first one still holds the two SELECT parameters,
        ' which would otherwise come before the three UPDATE parameters.
        cmd = New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "UPDATE Buchung SET AnwenderCode = ? WHERE (Buchungsnr = ?) AND (Wirtschaftsjahr = ?)"
        ' The declared size follows the code length but never drops below 1, so an empty code
        ' still gets a positive parameter size.
        cmd.Parameters.Append(cmd.CreateParameter("AnwenderCode", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sACode)), sACode))
        cmd.Parameters.Append(cmd.CreateParameter("Buchungsnr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, sCode))
        ' In the UPDATE the booking number comes before the crop year, matching the WHERE clause
        ' order.
        cmd.Parameters.Append(cmd.CreateParameter("Wirtschaftsjahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, wnr))
        cmd.Execute()
    End Sub

    ''' <summary>
    ''' Replaces the machines of one booking with the default machine for its booking type; type "2"
    ''' uses Standardeinsatz 'S', "6" uses 'H', "5" uses 'D' and "8" uses 'Di', and any other type
    ''' changes nothing.
    ''' </summary>
    Public Sub InsertGeraetCodeAustausch(sCode As Integer, wnr As Integer, sArtCode As String, bcode As String)
        Dim rs As Recordset = New Recordset
        Dim smcode As String = ""
        Dim bez As String = ""
        Dim sSQL As String = ""

        If sArtCode = "2" Then

            ' The farm filter here is an exact match on maschinen.betriebcode, while the caller's
            ' booking filter uses LIKE on the meadow section's farm code.
            If bcode <> "0" Then ' filter für testbetrieb
                sSQL = "SELECT Maschinen.Code, Maschinen.Bezeichnung, dwlGeraeteart.Geraeteart, Maschinen.Geraeteartcode, maschinen.betriebcode"
                sSQL = sSQL & " FROM (Maschinen INNER JOIN"
                sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
                sSQL = sSQL & " WHERE  (Maschinen.Standardeinsatz = 'S') and (maschinen.betriebcode ='" & Replace(bcode, "'", "''") & "')"
            Else
                sSQL = "SELECT Maschinen.Code, Maschinen.Bezeichnung, dwlGeraeteart.Geraeteart, Maschinen.Geraeteartcode, maschinen.betriebcode"
                sSQL = sSQL & " FROM (Maschinen INNER JOIN"
                sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
                sSQL = sSQL & " WHERE  (Maschinen.Standardeinsatz = 'S')"
            End If

            rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                ' Only the first default machine is taken; with several machines marked 'S' for
                ' the farm, which one wins depends on the row order returned.
                smcode = rs.Fields("code").Value
                bez = rs.Fields("Bezeichnung").Value
            End If
            rs.Close()
            ' When no default machine exists, smcode stays "" and the booking keeps its machines
            ' and GeraeteCode.
            If smcode <> "" Then
                ' All existing machine rows of the booking are removed first, so after the insert
                ' the booking has exactly one machine.
                conn.Execute("Delete from buchungmaschinen where wirtschaftsjahr = " & wnr & " and buchungsnr = " & sCode)
                ' The whole table is opened only to append a row; the dynamic cursor with
                ' pessimistic locking allows AddNew.
                rs.Open("select * from buchungmaschinen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                rs.AddNew()
                ' Each machine row gets a new GUID key, and zeile is 1 because the new row is the
                ' only one left for the booking.
                rs.Fields("code").Value = CreateGUID()
                rs.Fields("Buchungsnr").Value = sCode
                rs.Fields("Wirtschaftsjahr").Value = wnr
                rs.Fields("Maschinencode").Value = smcode
                rs.Fields("zeile").Value = 1
                rs.Update()
                rs.Close()

                ' The booking header is kept in step with the new machine: GeraeteCode receives
                ' the machine's Code and Maschine its Bezeichnung.
                rs.Open("Select * from buchung where buchungsnr =" & sCode & " and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If Not rs.EOF And Not rs.BOF Then
                    rs.Fields("GeraeteCode").Value = smcode
                    rs.Fields("Maschine").Value = bez
                    rs.Update()
                End If
                rs.Close()
            End If

        Else
            ' Type "6" follows the same steps as type "2", using default machines marked 'H'.
            If sArtCode = "6" Then
                If bcode <> "0" Then ' filter für testbetrieb
                    sSQL = "SELECT Maschinen.Code, Maschinen.Bezeichnung, dwlGeraeteart.Geraeteart, Maschinen.Geraeteartcode, maschinen.betriebcode"
                    sSQL = sSQL & " FROM (Maschinen INNER JOIN"
                    sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
                    sSQL = sSQL & " WHERE  (Maschinen.Standardeinsatz = 'H') and (maschinen.betriebcode ='" & Replace(bcode, "'", "''") & "')"
                Else
                    sSQL = "SELECT Maschinen.Code, Maschinen.Bezeichnung, dwlGeraeteart.Geraeteart, Maschinen.Geraeteartcode, maschinen.betriebcode"
                    sSQL = sSQL & " FROM (Maschinen INNER JOIN"
                    sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
                    sSQL = sSQL & " WHERE  (Maschinen.Standardeinsatz = 'H')"
                End If

                rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If Not rs.EOF And Not rs.BOF Then
                    smcode = rs.Fields("code").Value
                    bez = rs.Fields("Bezeichnung").Value
                End If
                rs.Close()
                If smcode <> "" Then
                    conn.Execute("Delete from buchungmaschinen where wirtschaftsjahr = " & wnr & " and buchungsnr = " & sCode)
                    rs.Open("select * from buchungmaschinen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                    rs.AddNew()
                    rs.Fields("code").Value = CreateGUID()
                    rs.Fields("Buchungsnr").Value = sCode
                    rs.Fields("Wirtschaftsjahr").Value = wnr
                    rs.Fields("Maschinencode").Value = smcode
                    rs.Fields("zeile").Value = 1
                    rs.Update()
                    rs.Close()

                    rs.Open("Select * from buchung where buchungsnr =" & sCode & " and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If Not rs.EOF And Not rs.BOF Then
                        rs.Fields("GeraeteCode").Value = smcode
                        rs.Fields("Maschine").Value = bez
                        rs.Update()
                    End If
                    rs.Close()
                End If

            Else
                ' Type "5" follows the same steps as type "2", using default machines marked 'D'.
                If sArtCode = "5" Then

                    If bcode <> "0" Then ' filter für testbetrieb
                        sSQL = "SELECT Maschinen.Code, Maschinen.Bezeichnung, dwlGeraeteart.Geraeteart, Maschinen.Geraeteartcode, maschinen.betriebcode"
                        sSQL = sSQL & " FROM (Maschinen INNER JOIN"
                        sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
                        sSQL = sSQL & " WHERE  (Maschinen.Standardeinsatz = 'D') and (maschinen.betriebcode ='" & Replace(bcode, "'", "''") & "')"
                    Else
                        sSQL = "SELECT Maschinen.Code, Maschinen.Bezeichnung, dwlGeraeteart.Geraeteart, Maschinen.Geraeteartcode, maschinen.betriebcode"
                        sSQL = sSQL & " FROM (Maschinen INNER JOIN"
                        sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
                        sSQL = sSQL & " WHERE  (Maschinen.Standardeinsatz = 'D')"
                    End If

                    rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    If Not rs.EOF And Not rs.BOF Then
                        smcode = rs.Fields("code").Value
                        bez = rs.Fields("Bezeichnung").Value
                    End If
                    rs.Close()
                    If smcode <> "" Then
                        conn.Execute("Delete from buchungmaschinen where wirtschaftsjahr = " & wnr & " and buchungsnr = " & sCode)
                        rs.Open("select * from buchungmaschinen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                        rs.AddNew()
                        rs.Fields("code").Value = CreateGUID()
                        rs.Fields("Buchungsnr").Value = sCode
                        rs.Fields("Wirtschaftsjahr").Value = wnr
                        rs.Fields("Maschinencode").Value = smcode
                        rs.Fields("zeile").Value = 1
                        rs.Update()
                        rs.Close()


                        rs.Open("Select * from buchung where buchungsnr =" & sCode & " and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                        If Not rs.EOF And Not rs.BOF Then
                            rs.Fields("GeraeteCode").Value = smcode
                            rs.Fields("Maschine").Value = bez
                            rs.Update()
                        End If
                        rs.Close()
                    End If
                Else
                    ' Same steps as type "2", with default 'Di'. Other types keep their machines.
                    If sArtCode = "8" Then
                        If bcode <> "0" Then ' filter für testbetrieb
                            sSQL = "SELECT Maschinen.Code, Maschinen.Bezeichnung, dwlGeraeteart.Geraeteart, Maschinen.Geraeteartcode, maschinen.betriebcode"
                            sSQL = sSQL & " FROM (Maschinen INNER JOIN"
                            sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
                            sSQL = sSQL & " WHERE  (Maschinen.Standardeinsatz = 'Di') and (maschinen.betriebcode ='" & Replace(bcode, "'", "''") & "')"
                        Else
                            sSQL = "SELECT Maschinen.Code, Maschinen.Bezeichnung, dwlGeraeteart.Geraeteart, Maschinen.Geraeteartcode, maschinen.betriebcode"
                            sSQL = sSQL & " FROM (Maschinen INNER JOIN"
                            sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
                            sSQL = sSQL & " WHERE  (Maschinen.Standardeinsatz = 'Di')"
                        End If

                        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                        If Not rs.EOF And Not rs.BOF Then
                            smcode = rs.Fields("code").Value
                            bez = rs.Fields("Bezeichnung").Value
                        End If
                        rs.Close()
                        If smcode <> "" Then
                            conn.Execute("Delete from buchungmaschinen where wirtschaftsjahr = " & wnr & " and buchungsnr = " & sCode)
                            rs.Open("select * from buchungmaschinen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                            rs.AddNew()
                            rs.Fields("code").Value = CreateGUID()
                            rs.Fields("Buchungsnr").Value = sCode
                            rs.Fields("Wirtschaftsjahr").Value = wnr
                            rs.Fields("Maschinencode").Value = smcode
                            rs.Fields("zeile").Value = 1
                            rs.Update()
                            rs.Close()

                            rs.Open("Select * from buchung where buchungsnr =" & sCode & " and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                            If Not rs.EOF And Not rs.BOF Then
                                rs.Fields("GeraeteCode").Value = smcode
                                rs.Fields("Maschine").Value = bez
                                rs.Update()
                            End If
                            rs.Close()
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True and shows a warning when two or more persons with the same Aktiv value share a
    ''' non-empty VerbandCode; otherwise returns False without a message.
    ''' </summary>
    Public Function VCodePersonenKontrolle() As Boolean
        Dim iAkt As Integer
        Dim rs As Recordset = New Recordset
        Dim sSQL As String = ""
        iAkt = 1
        ' The Aktiv value compared is -1 when sAccess equals 1 and 1 otherwise, so only persons
        ' stored with that value are counted.
        If sAccess = 1 Then
            iAkt = -1
        Else
            iAkt = 1
        End If
        sSQL = "SELECT Aktiv, COUNT(VerbandCode) AS Zaehler, VerbandCode"
        sSQL = sSQL & " FROM Personen"
        sSQL = sSQL & " GROUP BY Aktiv, VerbandCode"
        ' Example: two persons with Aktiv equal to iAkt and VerbandCode "X" form one group with
        ' Zaehler 2, so a row is returned; persons with an empty VerbandCode or another Aktiv
        ' value never count.
        sSQL = sSQL & " HAVING (VerbandCode <> '') and (COUNT(VerbandCode) > 1) and aktiv = " & iAkt

        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Any returned group is enough to report duplicates; the recordset is not closed before
        ' the return.
        If Not rs.EOF And Not rs.BOF Then
            MsgBox("Bitte kontrollieren Sie die Verbandcodes, welche Sie den Anwender gegeben haben. Es sind doppelte Einträge vorhanden !", MsgBoxStyle.Critical, "Kontrolle V.Code")

            Return True

        End If


        ' Reached only when no duplicate group exists, including when Personen is empty.
        Return False

    End Function


End Module
