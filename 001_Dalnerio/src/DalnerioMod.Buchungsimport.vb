' Copies the bookings of the season held in nWirtschaftsJahr from an Access file chosen by the
' caller into the database behind the shared connection conn, then copies that season's irrigation
' records. For each source row the code looks up the matching target row by its key, adds a row
' when none is found and then overwrites the fields, so importing again updates rows instead of
' duplicating them. Each booking brings its child rows along through the same find-or-add pattern,
' and products missing from the target are copied into its product master. The season's harvest
' tables are replaced wholesale inside the booking loop. NumLiteral produces the numeric key text
' used in every lookup.
Imports System.Security.Cryptography
Imports System.Reflection

Imports Newtonsoft.json

Partial Module DalnerioMod

    '? ---------------------------------------------------------------
    '? Import Buchungen
    '? ---------------------------------------------------------------

    Public Function importBuchungen(ByVal filename As String, ByVal fromDate As System.DateTime, ByVal sart As String) As Boolean
        Dim nCount As Integer = 1


        ' An empty filename stops the function before any connection is opened and returns False.
        ' A filename of Nothing throws here instead, because Length is read on it.
        If filename.Length = 0 Then
            MsgBox("Keine Datei für den Import ausgewählt !", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Keine Datei")
            importBuchungen = False
            Exit Function
        End If

        Dim con_temp As ADODB.Connection
        con_temp = CreateObject("ADODB.Connection")
        ' The source is opened through the Jet 4.0 OLE DB provider, so it must be an Access
        ' database that this provider can read. Source rows are read through con_temp, and target
        ' lookups and writes go through conn.
        con_temp.Open("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & filename)

        Dim rsBuchung As ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim rs3 As ADODB.Recordset
        Dim rsz1 As ADODB.Recordset


        ' rs walks the top-level source rows, and rsBuchung switches between the target booking
        ' and the source child rows. rsz1 holds the target child row and rs3 the source product.
        ' Each one is closed before it is opened again, because ADO refuses to open a Recordset
        ' that is still open.
        rs = New ADODB.Recordset
        rs3 = New ADODB.Recordset
        rsz1 = New ADODB.Recordset

        '? -------------------------------------------
        '? Buchungen import
        '? -------------------------------------------

        '? Buchung tables..

        Dim listword As String = ""

        ' With sart "GAP" only bookings whose BuchungsartCode is one of the five listed values are
        ' taken. The date test is strict: with fromDate on day D, only bookings dated D+1 or later
        ' qualify, assuming the dates are stored without a time part. fromDate is pasted in as
        ' text in the current culture, so Jet's datevalue has to parse that text form.
        If sart = "GAP" Then
            '? get only buchungen with gewaesserauflagen
            listword = "WHERE (BuchungsartCode = '2' OR BuchungsartCode = '5' OR BuchungsartCode = '6' OR  BuchungsartCode = '7' OR BuchungsartCode = '8') AND (Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchungsdatum > datevalue('" & fromDate & "'))"
        Else
            ' Any sart other than "GAP", including "ALL", takes every booking of the season after
            ' fromDate.
            listword = "WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchungsdatum > datevalue('" & fromDate & "'))"
        End If

        ' The source is only read, so a forward-only, read-only cursor is enough. The loop below
        ' visits each row once.
        rs.Open("SELECT * FROM buchung " & listword, con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        rs1 = New ADODB.Recordset
        Dim listvar As String = ""

        rsBuchung = New ADODB.Recordset
        rs2 = New ADODB.Recordset


        ' Do ... Loop Until runs its body before testing EOF, so this EOF/BOF guard keeps an empty
        ' result from reading fields of a row that does not exist. The same guard comes before
        ' every loop in the function.
        If Not rs.EOF And Not rs.BOF Then

            Do
                ' The target booking is matched on booking number and booking date, not on season.
                ' The pessimistic lock lets the row that is found or added be updated in place.
                ' Replace doubles each single quote so the value stays inside the SQL literal.
                rsBuchung.Open("SELECT * FROM Buchung where buchungsnr =" & NumLiteral(rs.Fields("buchungsnr").Value) & " and buchungsdatum =  datevalue('" & Replace(rs.Fields("buchungsdatum").Value & "", "'", "''") & "')", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                ' EOF and BOF both true means no target row matched, so a new one is added.
                ' Otherwise the first matching row is overwritten with the source values below.
                ' The child tables that follow use the same rule, but the product master and the
                ' harvest tables do not.
                If rsBuchung.EOF And rsBuchung.BOF Then

                    rsBuchung.AddNew()

                End If


                ' Each field goes through IstNull, IstNullN, IstNullD or IstNullB according to its
                ' column. The same column names must therefore exist in both databases, because
                ' Fields raises an error for a name it does not know.
                rsBuchung.Fields("Code").Value = IstNull(rs.Fields("Code").Value)
                rsBuchung.Fields("Buchungsdatum").Value = IstNullD(rs.Fields("Buchungsdatum").Value)
                rsBuchung.Fields("Buchungsuhrzeit").Value = IstNullD(rs.Fields("Buchungsuhrzeit").Value)
                rsBuchung.Fields("Buchungsnr").Value = IstNullN(rs.Fields("Buchungsnr").Value)
                rsBuchung.Fields("Wirtschaftsjahr").Value = IstNullN(rs.Fields("Wirtschaftsjahr").Value)
                rsBuchung.Fields("Vermerk").Value = IstNull(rs.Fields("Vermerk").Value)
                rsBuchung.Fields("SpritzVermerk").Value = IstNull(rs.Fields("SpritzVermerk").Value)
                rsBuchung.Fields("Witterungcode").Value = IstNull(rs.Fields("Witterungcode").Value)
                rsBuchung.Fields("Ausbringungcode").Value = IstNull(rs.Fields("Ausbringungcode").Value)
                rsBuchung.Fields("Ausbringung").Value = IstNull(rs.Fields("Ausbringung").Value)
                rsBuchung.Fields("Person").Value = IstNull(rs.Fields("Person").Value)
                rsBuchung.Fields("Maschine").Value = IstNull(rs.Fields("Maschine").Value)
                rsBuchung.Fields("Buchungsartcode").Value = IstNull(rs.Fields("Buchungsartcode").Value)
                rsBuchung.Fields("Gesamthl").Value = IstNullN(rs.Fields("Gesamthl").Value)
                rsBuchung.Fields("Gesamtflaeche").Value = IstNullN(rs.Fields("Gesamtflaeche").Value)
                rsBuchung.Fields("Anwendercode").Value = IstNull(rs.Fields("Anwendercode").Value)
                rsBuchung.Fields("geraetecode").Value = IstNull(rs.Fields("geraetecode").Value)
                rsBuchung.Fields("konzentration").Value = IstNullN(rs.Fields("konzentration").Value)
                rsBuchung.Fields("gap").Value = IstNullB(rs.Fields("gap").Value)
                rsBuchung.Fields("witterung").Value = IstNull(rs.Fields("witterung").Value)
                rsBuchung.Fields("vegetation").Value = IstNull(rs.Fields("vegetation").Value)

                ' Update writes the row. The Close is required because rsBuchung is reopened at
                ' once on a source child table.
                rsBuchung.Update()
                rsBuchung.Close()

                ' Child rows are read from the source by the booking number and season of the
                ' current source booking. Their target counterparts are then looked up through
                ' conn.
                rsBuchung.Open("SELECT * FROM Buchungwiesenabschnitte where buchungsnr =" & NumLiteral(rs.Fields("buchungsnr").Value) & " and wirtschaftsjahr =" & NumLiteral(rs.Fields("wirtschaftsjahr").Value), con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                ' Inside the child loops, rsBuchung supplies both the lookup key and the values,
                ' so the target search uses the child row's own booking number and season.
                If Not rsBuchung.EOF And Not rsBuchung.BOF Then
                    Do

                        ' A meadow-section row is identified by booking number, season and section
                        ' code. If two source rows share that triple, the second overwrites the
                        ' first in the target.
                        rsz1.Open("SELECT * FROM BuchungWiesenabschnitte WHERE BuchungsNr =" &
                                        NumLiteral(IstNull(rsBuchung.Fields("Buchungsnr").Value)) &
                                           " AND wirtschaftsjahr =" & NumLiteral(rsBuchung.Fields("wirtschaftsjahr").Value) &
                                           " And wiesenabschnittcode ='" &
                                           Replace(rsBuchung.Fields("wiesenabschnittcode").Value & "", "'", "''") &
                                           "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                        If rsz1.EOF And rsz1.BOF Then
                            rsz1.AddNew()
                        End If

                        ' Code is copied as it is, without the helper used for the other fields.
                        rsz1.Fields("Code").Value = rsBuchung.Fields("code").Value
                        rsz1.Fields("Wirtschaftsjahr").Value = IstNullN(rsBuchung.Fields("Wirtschaftsjahr").Value)
                        rsz1.Fields("Buchungsnr").Value = IstNull(rsBuchung.Fields("buchungsnr").Value)
                        rsz1.Fields("WiesenabschnittCode").Value = IstNull(rsBuchung.Fields("WiesenabschnittCode").Value)
                        rsz1.Fields("Flaeche").Value = IstNullN(rsBuchung.Fields("Flaeche").Value)
                        rsz1.Fields("herbizidFlaeche").Value = IstNullN(rsBuchung.Fields("herbizidFlaeche").Value)
                        rsz1.Fields("KulturSorte").Value = IstNull(rsBuchung.Fields("KulturSorte").Value)
                        rsz1.Fields("Pflanzjahr").Value = IstNullN(rsBuchung.Fields("Pflanzjahr").Value)
                        rsz1.Fields("hl").Value = IstNullN(rsBuchung.Fields("hl").Value)
                        rsz1.Fields("zeile").Value = IstNullN(rsBuchung.Fields("zeile").Value)
                        rsz1.Fields("verbandcode").Value = IstNull(rsBuchung.Fields("verbandcode").Value)

                        rsz1.Update()
                        rsz1.Close()

                        ' MoveNext comes before the EOF test, so the loop ends right after the
                        ' last child row.
                        rsBuchung.MoveNext()

                    Loop Until (rsBuchung.EOF)

                End If

                ' Closing here frees rsBuchung for the person rows of the same booking.
                rsBuchung.Close()

                'Buchung Personen import
                rsBuchung.Open("SELECT * FROM BuchungPersonen where buchungsnr =" & NumLiteral(rs.Fields("buchungsnr").Value) & " and wirtschaftsjahr =" & NumLiteral(rs.Fields("wirtschaftsjahr").Value), con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)


                If Not rsBuchung.EOF And Not rsBuchung.BOF Then

                    Do

                        ' Persons are matched on booking number, season and person code. Every
                        ' other field, including the verrechnet flag, is overwritten from the
                        ' source.
                        rsz1.Open("SELECT * FROM BuchungPersonen WHERE BuchungsNr =" &
                                        NumLiteral(IstNull(rsBuchung.Fields("Buchungsnr").Value)) &
                                           " AND wirtschaftsjahr =" & NumLiteral(rsBuchung.Fields("wirtschaftsjahr").Value) &
                                           " And PersonenCode ='" &
                                           Replace(rsBuchung.Fields("PersonenCode").Value & "", "'", "''") &
                                           "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                        If rsz1.EOF And rsz1.BOF Then
                            rsz1.AddNew()
                        End If

                        rsz1.Fields("Code").Value = rsBuchung.Fields("code").Value
                        rsz1.Fields("Wirtschaftsjahr").Value = IstNullN(rsBuchung.Fields("Wirtschaftsjahr").Value)
                        rsz1.Fields("Buchungsnr").Value = IstNull(rsBuchung.Fields("buchungsnr").Value)
                        rsz1.Fields("PersonenCode").Value = IstNull(rsBuchung.Fields("PersonenCode").Value)
                        rsz1.Fields("einzelpreis").Value = IstNullN(rsBuchung.Fields("einzelpreis").Value)
                        rsz1.Fields("taetigkeitscode").Value = IstNull(rsBuchung.Fields("taetigkeitscode").Value)
                        rsz1.Fields("stunden").Value = IstNullN(rsBuchung.Fields("stunden").Value)
                        rsz1.Fields("lohnkosten").Value = IstNullN(rsBuchung.Fields("lohnkosten").Value)
                        rsz1.Fields("verrechnet").Value = IstNullB(rsBuchung.Fields("verrechnet").Value)
                        rsz1.Fields("zeile").Value = IstNullN(rsBuchung.Fields("zeile").Value)
                        rsz1.Update()
                        rsz1.Close()
                        rsBuchung.MoveNext()

                    Loop Until (rsBuchung.EOF)

                End If

                rsBuchung.Close()

                'Buchung Maschinen import
                rsBuchung.Open("SELECT * FROM BuchungMaschinen where buchungsnr =" & NumLiteral(rs.Fields("buchungsnr").Value) & " and wirtschaftsjahr =" & NumLiteral(rs.Fields("wirtschaftsjahr").Value), con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                If Not rsBuchung.EOF And Not rsBuchung.BOF Then

                    Do

                        ' Machines are matched on the same triple, using the machine code as the
                        ' third part.
                        rsz1.Open("SELECT * FROM BuchungMaschinen WHERE BuchungsNr =" &
                                        NumLiteral(IstNull(rsBuchung.Fields("Buchungsnr").Value)) &
                                           " AND wirtschaftsjahr =" & NumLiteral(rsBuchung.Fields("wirtschaftsjahr").Value) &
                                           " And Maschinencode ='" &
                                           Replace(rsBuchung.Fields("Maschinencode").Value & "", "'", "''") &
                                           "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                        If rsz1.EOF And rsz1.BOF Then
                            rsz1.AddNew()
                        End If

                        rsz1.Fields("Code").Value = rsBuchung.Fields("code").Value
                        rsz1.Fields("Wirtschaftsjahr").Value = IstNullN(rsBuchung.Fields("Wirtschaftsjahr").Value)
                        rsz1.Fields("Buchungsnr").Value = IstNull(rsBuchung.Fields("buchungsnr").Value)
                        rsz1.Fields("Maschinencode").Value = IstNull(rsBuchung.Fields("Maschinencode").Value)
                        rsz1.Fields("einzelpreis").Value = IstNullN(rsBuchung.Fields("einzelpreis").Value)
                        rsz1.Fields("stunden").Value = IstNullN(rsBuchung.Fields("stunden").Value)
                        rsz1.Fields("kosten").Value = IstNullN(rsBuchung.Fields("kosten").Value)
                        rsz1.Fields("verrechnet").Value = IstNullB(rsBuchung.Fields("verrechnet").Value)
                        rsz1.Fields("zeile").Value = IstNullN(rsBuchung.Fields("zeile").Value)

                        rsz1.Update()
                        rsz1.Close()
                        rsBuchung.MoveNext()

                    Loop Until (rsBuchung.EOF)

                End If

                'Buchung Mittel import
                rsBuchung.Close()

                rsBuchung.Open("SELECT * FROM BuchungMittel where buchungsnr =" & NumLiteral(rs.Fields("buchungsnr").Value) & " and wirtschaftsjahr =" & NumLiteral(rs.Fields("wirtschaftsjahr").Value), con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)


                If Not rsBuchung.EOF And Not rsBuchung.BOF Then

                    Do

                        ' Product lines are matched on booking number, season and product code.
                        ' The product code also drives the master-data check further down.
                        rsz1.Open("SELECT * FROM BuchungMittel WHERE BuchungsNr =" &
                                        NumLiteral(IstNull(rsBuchung.Fields("Buchungsnr").Value)) &
                                           " AND wirtschaftsjahr =" & NumLiteral(rsBuchung.Fields("wirtschaftsjahr").Value) &
                                           " And Mittelcode ='" &
                                           Replace(rsBuchung.Fields("Mittelcode").Value & "", "'", "''") &
                                           "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                        If rsz1.EOF And rsz1.BOF Then
                            rsz1.AddNew()
                        End If

                        rsz1.Fields("Code").Value = rsBuchung.Fields("code").Value
                        rsz1.Fields("Wirtschaftsjahr").Value = IstNullN(rsBuchung.Fields("Wirtschaftsjahr").Value)
                        rsz1.Fields("Buchungsnr").Value = IstNull(rsBuchung.Fields("buchungsnr").Value)
                        rsz1.Fields("Mittelcode").Value = IstNull(rsBuchung.Fields("Mittelcode").Value)
                        rsz1.Fields("einzelpreis").Value = IstNullN(rsBuchung.Fields("einzelpreis").Value)
                        rsz1.Fields("menge").Value = IstNullN(rsBuchung.Fields("menge").Value)
                        rsz1.Fields("menge_hl").Value = IstNullN(rsBuchung.Fields("menge_hl").Value)

                        ' The source can hold the text "n. def." in menge_ha, and it is stored as
                        ' 0 in the target. Any other value goes through IstNullN. A DBNull value
                        ' gives an empty string from ToString, so it also takes the IstNullN
                        ' branch.
                        If rsBuchung.Fields("menge_ha").Value.ToString = "n. def." Then
                            rsz1.Fields("menge_ha").Value = 0
                        Else
                            rsz1.Fields("menge_ha").Value = IstNullN(rsBuchung.Fields("menge_ha").Value)
                        End If

                        rsz1.Fields("einheit").Value = IstNull(rsBuchung.Fields("einheit").Value)
                        rsz1.Fields("konzentration").Value = IstNullN(rsBuchung.Fields("konzentration").Value)
                        rsz1.Fields("kosten").Value = IstNullN(rsBuchung.Fields("kosten").Value)
                        rsz1.Fields("einsatzgrundcode").Value = IstNull(rsBuchung.Fields("einsatzgrundcode").Value)
                        rsz1.Fields("einsatzgrund").Value = IstNull(rsBuchung.Fields("einsatzgrund").Value)
                        rsz1.Fields("inhaltsstoffe").Value = IstNull(rsBuchung.Fields("inhaltsstoffe").Value)
                        rsz1.Fields("verrechnet").Value = IstNullB(rsBuchung.Fields("verrechnet").Value)
                        rsz1.Fields("zeile").Value = IstNullN(rsBuchung.Fields("zeile").Value)

                        rsz1.Update()
                        rsz1.Close()

                        ' After the product line is written, the target's product master is
                        ' checked for its code. A product already present there is left untouched,
                        ' so an import never refreshes its data.
                        rsz1.Open("Select * from Mittel where code='" & Replace(rsBuchung.Fields("mittelcode").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

                        If rsz1.EOF And rsz1.BOF Then
                            ' A full copy is added only when the product is missing in the target
                            ' and present in the source. If the source lacks it too, nothing is
                            ' added and the product line stays as written.
                            rs3.Open("Select * from mittel where code='" & Replace(rsBuchung.Fields("mittelcode").Value & "", "'", "''") & "'", con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                            If Not rs3.EOF And Not rs3.BOF Then
                                rsz1.AddNew()
                                rsz1.Fields("Code").Value = rs3.Fields("code").Value
                                rsz1.Fields("aktiv").Value = rs3.Fields("aktiv").Value
                                rsz1.Fields("Bezeichnung").Value = rs3.Fields("Bezeichnung").Value
                                rsz1.Fields("Hersteller").Value = rs3.Fields("Hersteller").Value
                                rsz1.Fields("Einheitnr").Value = rs3.Fields("Einheitnr").Value
                                rsz1.Fields("Mittelart").Value = rs3.Fields("Mittelart").Value
                                rsz1.Fields("Verwendungszweck").Value = rs3.Fields("Verwendungszweck").Value
                                rsz1.Fields("Einsatzmenge_hl").Value = rs3.Fields("Einsatzmenge_hl").Value
                                rsz1.Fields("Einsatzmenge_ha").Value = rs3.Fields("Einsatzmenge_ha").Value
                                rsz1.Fields("Hinweise").Value = rs3.Fields("Hinweise").Value
                                rsz1.Fields("Karenzzeit").Value = rs3.Fields("Karenzzeit").Value
                                rsz1.Fields("AnmerkungEinschraenkung").Value = rs3.Fields("AnmerkungEinschraenkung").Value
                                rsz1.Fields("Tag").Value = rs3.Fields("Tag").Value
                                rsz1.Fields("Monat").Value = rs3.Fields("Monat").Value
                                rsz1.Fields("Wirkungsweise").Value = rs3.Fields("Wirkungsweise").Value
                                rsz1.Fields("Handelsregisternr").Value = rs3.Fields("Handelsregisternr").Value
                                rsz1.Fields("MaxDosis").Value = rs3.Fields("MaxDosis").Value
                                rsz1.Fields("Giftklasse").Value = rs3.Fields("Giftklasse").Value
                                rsz1.Fields("Karenzzeit_bio").Value = rs3.Fields("Karenzzeit_bio").Value
                                rsz1.Fields("Karenzzeit_gesetz").Value = rs3.Fields("Karenzzeit_gesetz").Value
                                ' Only eancode passes through IstNull. All other master fields are
                                ' copied as raw values, DBNull included.
                                rsz1.Fields("eancode").Value = IstNull(rs3.Fields("eancode").Value)
                                rsz1.Fields("maxbehandlung").Value = rs3.Fields("maxbehandlung").Value
                                rsz1.Fields("ausbringung").Value = rs3.Fields("ausbringung").Value
                                rsz1.Fields("Wiedereintritt").Value = rs3.Fields("Wiedereintritt").Value
                                rsz1.Fields("Zulassungsstatus").Value = rs3.Fields("Zulassungsstatus").Value
                                rsz1.Fields("Pflart").Value = rs3.Fields("Pflart").Value
                                rsz1.Fields("Erstellung").Value = rs3.Fields("Erstellung").Value
                                rsz1.Fields("Aenderung").Value = rs3.Fields("Aenderung").Value
                                rsz1.Fields("MaxDosisProAnw").Value = rs3.Fields("MaxDosisProAnw").Value
                                rsz1.Fields("MaxDosisProAnwBruehe").Value = rs3.Fields("MaxDosisProAnwBruehe").Value
                                rsz1.Fields("MaxDosisProAnwBrueheJahr").Value = rs3.Fields("MaxDosisProAnwBrueheJahr").Value
                                rsz1.Fields("KarenzBesch").Value = rs3.Fields("KarenzBesch").Value
                                rsz1.Fields("MittelcodeVB").Value = rs3.Fields("MittelcodeVB").Value
                                rsz1.Fields("Bienengefahr").Value = rs3.Fields("Bienengefahr").Value
                                rsz1.Fields("VorblueteMax").Value = rs3.Fields("VorblueteMax").Value
                                rsz1.Fields("BlueteMax").Value = rs3.Fields("BlueteMax").Value
                                rsz1.Fields("NachblueteMax").Value = rs3.Fields("NachblueteMax").Value
                                rsz1.Fields("SBR").Value = rs3.Fields("SBR").Value
                                rsz1.Fields("BisBluehbeginn").Value = rs3.Fields("BisBluehbeginn").Value
                                rsz1.Fields("BisBluehende").Value = rs3.Fields("BisBluehende").Value
                                rsz1.Fields("Abbluehbeginn").Value = rs3.Fields("Abbluehbeginn").Value
                                rsz1.Fields("Abbluehende").Value = rs3.Fields("Abbluehende").Value
                                rsz1.Fields("Lastchange").Value = rs3.Fields("Lastchange").Value
                                rsz1.Fields("zugelassenbis").Value = rs3.Fields("zugelassenbis").Value
                                rsz1.Update()
                            End If
                            ' rs3 is closed only in the branch that opened it, which leaves it
                            ' free for the next product line.
                            rs3.Close()
                        End If
                        rsz1.Close()
                        rsBuchung.MoveNext()

                    Loop Until (rsBuchung.EOF)

                End If

                'Buchung Mittel Material import
                rsBuchung.Close()

                ' Materials are imported only when sart is exactly "ALL"; "GAP" and every other
                ' value skip this table. The matching Close sits inside the same branch because
                ' nothing is opened otherwise.
                If sart = "ALL" Then
                    rsBuchung.Open("SELECT * FROM BuchungMaterial where buchungsnr =" & NumLiteral(rs.Fields("buchungsnr").Value) & " and wirtschaftsjahr =" & NumLiteral(rs.Fields("wirtschaftsjahr").Value), con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)


                    If Not rsBuchung.EOF And Not rsBuchung.BOF Then

                        Do

                            rsz1.Open("SELECT * FROM BuchungMaterial WHERE BuchungsNr =" &
                                    NumLiteral(IstNull(rsBuchung.Fields("Buchungsnr").Value)) &
                                    " AND wirtschaftsjahr =" & NumLiteral(rsBuchung.Fields("wirtschaftsjahr").Value) &
                                    " And Materialcode ='" &
                                    Replace(rsBuchung.Fields("Materialcode").Value & "", "'", "''") &
                                    "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                            If rsz1.EOF And rsz1.BOF Then
                                rsz1.AddNew()
                            End If

                            rsz1.Fields("Code").Value = rsBuchung.Fields("code").Value
                            rsz1.Fields("Wirtschaftsjahr").Value = IstNullN(rsBuchung.Fields("Wirtschaftsjahr").Value)
                            rsz1.Fields("Buchungsnr").Value = IstNull(rsBuchung.Fields("buchungsnr").Value)
                            rsz1.Fields("Materialcode").Value = IstNull(rsBuchung.Fields("Materialcode").Value)
                            rsz1.Fields("einzelpreis").Value = IstNullN(rsBuchung.Fields("einzelpreis").Value)
                            rsz1.Fields("menge").Value = IstNullN(rsBuchung.Fields("menge").Value)
                            rsz1.Fields("einheit").Value = IstNull(rsBuchung.Fields("einheit").Value)
                            rsz1.Fields("kosten").Value = IstNullN(rsBuchung.Fields("kosten").Value)
                            rsz1.Fields("verrechnet").Value = IstNullB(rsBuchung.Fields("verrechnet").Value)
                            rsz1.Fields("zeile").Value = IstNullN(rsBuchung.Fields("zeile").Value)

                            rsz1.Update()
                            rsz1.Close()
                            rsBuchung.MoveNext()

                        Loop Until (rsBuchung.EOF)
                    End If
                    rsBuchung.Close()
                End If

                'BuchungMittelEinsatzgrund

                rsBuchung.Open("SELECT * FROM BuchungMittelEinsatzgrund where buchungsnr =" & NumLiteral(rs.Fields("buchungsnr").Value) & " and wirtschaftsjahr =" & NumLiteral(rs.Fields("wirtschaftsjahr").Value), con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)


                If Not rsBuchung.EOF And Not rsBuchung.BOF Then

                    ' Unlike the other child lookups, the reason code is handed to
                    ' ParameterAbfrage as a separate value for the ? placeholder instead of being
                    ' pasted into the SQL text.
                    Do


                        ' Reasons are matched by booking number, season, product code and reason code.
                        rsz1.Open(ParameterAbfrage("SELECT * FROM BuchungMittelEinsatzgrund WHERE BuchungsNr =" & NumLiteral(IstNull(rsBuchung.Fields("Buchungsnr").Value)) & " AND wirtschaftsjahr =" & NumLiteral(rsBuchung.Fields("wirtschaftsjahr").Value) & " And Mittelcode ='" & Replace(rsBuchung.Fields("Mittelcode").Value & "", "'", "''") & "' And einsatzgrundcode = ?", IstNull(rsBuchung.Fields("einsatzgrundcode").Value)), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                        If rsz1.EOF And rsz1.BOF Then
                            rsz1.AddNew()
                        End If

                        rsz1.Fields("Code").Value = rsBuchung.Fields("code").Value
                        rsz1.Fields("Wirtschaftsjahr").Value = IstNullN(rsBuchung.Fields("Wirtschaftsjahr").Value)
                        rsz1.Fields("Buchungsnr").Value = IstNull(rsBuchung.Fields("buchungsnr").Value)
                        rsz1.Fields("Mittelcode").Value = IstNull(rsBuchung.Fields("Mittelcode").Value)
                        rsz1.Fields("einsatzgrundcode").Value = IstNull(rsBuchung.Fields("einsatzgrundcode").Value)
                        rsz1.Fields("einsatzgrund").Value = IstNull(rsBuchung.Fields("einsatzgrund").Value)
                        rsz1.Fields("einsatzgrundVerbandcode").Value = IstNull(rsBuchung.Fields("einsatzgrundVerbandcode").Value)
                        ' zeile is copied raw here, while the other child tables pass it through
                        ' IstNullN.
                        rsz1.Fields("zeile").Value = rsBuchung.Fields("zeile").Value
                        rsz1.Update()
                        rsz1.Close()
                        rsBuchung.MoveNext()

                    Loop Until (rsBuchung.EOF)
                End If
                rsBuchung.Close()


                'hier ernteschlüssel importieren

                conn.Execute("Delete from erntegang where wirtschaftsjahr = " & nWirtschaftsJahr)
                ' Just before this, the target's harvest rows for the season were deleted, so the
                ' rows read here replace them instead of being merged. This runs once for each
                ' imported booking, so the delete and copy repeat with the same outcome. When no
                ' booking qualifies, the harvest tables are not touched at all.
                rsBuchung.Open("select * from Erntegang where wirtschaftsjahr=" & nWirtschaftsJahr, con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rsBuchung.EOF And Not rsBuchung.BOF Then

                    Do


                        ' rsz1 is opened on the target only to get an updatable cursor for AddNew.
                        ' No existing row is examined, so with three source rows, three target
                        ' rows are inserted on each pass.
                        rsz1.Open("select * from Erntegang where wirtschaftsjahr =" & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        rsz1.AddNew()
                        rsz1.Fields("Code").Value = rsBuchung.Fields("code").Value
                        rsz1.Fields("Wirtschaftsjahr").Value = rsBuchung.Fields("Wirtschaftsjahr").Value
                        rsz1.Fields("Erstellungsdatum").Value = rsBuchung.Fields("Erstellungsdatum").Value
                        rsz1.Fields("Enddatum").Value = rsBuchung.Fields("Enddatum").Value
                        rsz1.Fields("Kommentar").Value = rsBuchung.Fields("Kommentar").Value

                        rsz1.Update()
                        rsz1.Close()
                        rsBuchung.MoveNext()

                    Loop Until (rsBuchung.EOF)
                End If
                rsBuchung.Close()

                ' Meadow sections of harvest runs are cleared for the season in the same way
                ' before they are copied.
                conn.Execute("Delete from erntegangwiesenabschnitte where wirtschaftsjahr = " & nWirtschaftsJahr)

                rsBuchung.Open("select * from erntegangwiesenabschnitte where wirtschaftsjahr=" & nWirtschaftsJahr, con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)


                If Not rsBuchung.EOF And Not rsBuchung.BOF Then

                    Do


                        ' As above, every source row becomes a new target row, and the earlier
                        ' delete is what prevents duplicates.
                        rsz1.Open("select * from erntegangwiesenabschnitte where wirtschaftsjahr =" & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        rsz1.AddNew()
                        rsz1.Fields("Code").Value = rsBuchung.Fields("code").Value
                        rsz1.Fields("Wirtschaftsjahr").Value = rsBuchung.Fields("Wirtschaftsjahr").Value
                        rsz1.Fields("wiesenabschnittcode").Value = rsBuchung.Fields("wiesenabschnittcode").Value
                        rsz1.Fields("zeile").Value = rsBuchung.Fields("zeile").Value
                        rsz1.Update()
                        rsz1.Close()
                        rsBuchung.MoveNext()

                    Loop Until (rsBuchung.EOF)
                End If
                rsBuchung.Close()

                ' rs advances only after all child tables of the current booking are done, so each
                ' booking is finished before the next one starts.
                rs.MoveNext()

            Loop Until (rs.EOF)
        End If

        ' rs is closed so it can be reopened on the irrigation table with a new filter.
        rs.Close()


        '? --------------------------------------------------
        '? Bewaesserungen
        '? --------------------------------------------------
        listword = "WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Erstellungsdatum > datevalue('" & fromDate & "'))"
        ' Irrigation records are filtered by season and by a strict greater-than test on
        ' Erstellungsdatum, independently of sart.
        rs.Open("SELECT * FROM Bewaesserungen " & listword, con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then

            Do
                If Not rs.EOF And Not rs.BOF Then
                    ' An irrigation record is matched in the target by code and creation date, and
                    ' it is added when no row is found.
                    rsBuchung.Open("SELECT * FROM Bewaesserungen where code ='" & Replace(rs.Fields("code").Value & "", "'", "''") & "' and erstellungsdatum =  datevalue('" & Replace(rs.Fields("erstellungsdatum").Value & "", "'", "''") & "')", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                    If rsBuchung.EOF And rsBuchung.BOF Then
                        rsBuchung.AddNew()
                    End If
                    rsBuchung.Fields("Code").Value = IstNull(rs.Fields("Code").Value)
                    rsBuchung.Fields("Erstellungsdatum").Value = IstNullD(rs.Fields("Erstellungsdatum").Value)
                    rsBuchung.Fields("Wirtschaftsjahr").Value = IstNullN(rs.Fields("Wirtschaftsjahr").Value)
                    rsBuchung.Fields("Bewaesserungsart").Value = IstNull(rs.Fields("Bewaesserungsart").Value)
                    rsBuchung.Fields("Dauerstunden").Value = IstNull(rs.Fields("Dauerstunden").Value)
                    rsBuchung.Fields("Frostberegnung").Value = IstNullB(rs.Fields("Frostberegnung").Value)
                    rsBuchung.Fields("Anwender").Value = IstNull(rs.Fields("Anwender").Value)
                    rsBuchung.Fields("Anwendername").Value = IstNull(rs.Fields("Anwendername").Value)
                    rsBuchung.Fields("Kommentar").Value = IstNull(rs.Fields("Kommentar").Value)
                    rsBuchung.Fields("Import").Value = IstNull(rs.Fields("Import").Value)
                    rsBuchung.Fields("Gesamtflaeche").Value = IstNullN(rs.Fields("Gesamtflaeche").Value)
                    rsBuchung.Fields("Menge").Value = IstNullN(rs.Fields("Menge").Value)
                    rsBuchung.Update()
                    rsBuchung.Close()
                End If

                ' Sections are read from the source by code and season, outside the If above, and
                ' each one is matched in the target by code, season and section code.
                rsBuchung.Open("SELECT * FROM BewaesserungenWiesenabschnitte where code ='" & Replace(rs.Fields("code").Value & "", "'", "''") & "' and wirtschaftsjahr =" & NumLiteral(rs.Fields("wirtschaftsjahr").Value), con_temp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                If Not rsBuchung.EOF And Not rsBuchung.BOF Then
                    Do


                        rsz1.Open("SELECT * FROM BewaesserungenWiesenabschnitte WHERE code ='" &
                                 Replace(IstNull(rsBuchung.Fields("code").Value), "'", "''") &
                                 "' AND wirtschaftsjahr =" & NumLiteral(rsBuchung.Fields("wirtschaftsjahr").Value) &
                                 " And wiesenabschnittcode ='" &
                                 Replace(rsBuchung.Fields("wiesenabschnittcode").Value & "", "'", "''") &
                                 "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                        If rsz1.EOF And rsz1.BOF Then
                            rsz1.AddNew()
                        End If

                        rsz1.Fields("Code").Value = rsBuchung.Fields("code").Value
                        rsz1.Fields("Wirtschaftsjahr").Value = IstNullN(rsBuchung.Fields("Wirtschaftsjahr").Value)
                        rsz1.Fields("WiesenabschnittCode").Value = IstNull(rsBuchung.Fields("WiesenabschnittCode").Value)
                        rsz1.Fields("Flaeche").Value = IstNullN(rsBuchung.Fields("Flaeche").Value)
                        rsz1.Fields("zeile").Value = IstNullN(rsBuchung.Fields("zeile").Value)
                        rsz1.Update()
                        rsz1.Close()
                        rsBuchung.MoveNext()

                    Loop Until (rsBuchung.EOF)

                End If



                ' Closing before rs.MoveNext leaves rsBuchung free for the next irrigation record.
                rsBuchung.Close()
                rs.MoveNext()
            Loop Until (rs.EOF)

        End If

        ' The message and the result True come only when every step ran without an exception.
        MsgBox("Import Buchungen wurde abgeschlossen!")
        importBuchungen = True

    End Function

    Private Function NumLiteral(ByVal value As Object) As String
        Return Convert.ToDouble(value).ToString("R", System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
