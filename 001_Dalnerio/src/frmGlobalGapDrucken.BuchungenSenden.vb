' Collects the bookings of one treatment kind for the current business year, the filter dates and
' the selected plots, counts them, and turns each booking into a fragment through
' massnahmeschicken. State is shared through form members: nMassnahmenCount and the progress bar
' track the bookings, while the date pickers, the gap checkbox and sAccess shape the query. For
' VOG the finished section is stored in one of the sJson fields and nothing is sent here. For
' GARVIVO the fragments are wrapped in one XML document and passed to SendXML, whose result
' becomes the return value. A booking without an operator or a device stops the whole run and is
' opened in frmBuchungen for correction.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Math
Imports Newtonsoft.Json
Imports System.Windows.Forms

Partial Public Class frmGlobalGapDrucken
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gathers the bookings of one kind of treatment (sCode) within the filter period and the plots
    ''' in sWiesen, and checks each for an operator and a device. For GARVIVO they are sent as XML; for
    ''' VOG a JSON section is built instead. Returns False when the user cancels, when the count is
    ''' too high or when a booking fails a check.
    ''' </summary>
    Function pfl_senden(ByVal Wirtid As Long, sCode As String, ByVal sWiesen As String, ByVal sSession As String, ByVal verband As String, sstatus As String, sUUID As String, bcode As String) As Boolean

        ' Forward-only recordset of the bookings. It is read twice, first to count and then to
        ' send, so it is rewound between the two passes.
        Dim rsbuchung As New Recordset
        Dim sql As String = ""
        Dim sSQL1 As String = ""
        Dim sXML As String = ""
        ' Reused for every booking to read its plot sections. It is opened and closed inside each
        ' loop pass, so one instance serves all bookings.
        Dim rswiesen As New Recordset
        ' Holds the extra data from get_ndf that is appended after the booking fragments in the
        ' VOG branch.
        Dim sDf As String = ""

        'Psm
        If sCode = "Pfl" Then
            ' The four query branches are identical except for the BuchungsartCode in HAVING: Pfl
            ' takes '2' or '7', Herbizid '6', Duenger '5' and Dispenser '8'.
            sql = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.BuchungsartCode, Buchung.GesamtFlaeche, Buchung.AnwenderCode,"
            sql = sql & " Buchung.GeraeteCode, Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
            sql = sql & " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration"
            sql = sql & " FROM ((((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) INNER JOIN"
            sql = sql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            ' sWiesen is pasted in as raw SQL, so it must be a complete condition that can be
            ' joined with AND. The checkbox value is turned by IstTrue into the literal that
            ' Buchung.gap is compared with.
            sql = sql & " WHERE (BuchungMittel.Mittelcode <> '') And (Buchung.gap=" & IstTrue(chkKontrollGap.Checked) & ") AND " & sWiesen
            ' The joins give one row per agent and plot section of a booking. Grouping on every
            ' selected Buchung column folds these back into one row per booking. Example: a
            ' booking with 2 agents on 3 sections yields 6 joined rows but only 1 grouped row.
            sql = sql & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.BuchungsartCode, Buchung.GesamtFlaeche, Buchung.AnwenderCode,"
            sql = sql & " Buchung.GeraeteCode, Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode,"
            sql = sql & " Buchung.Ausbringungcode, Buchung.Konzentration"
            ' sAccess = 1 selects Access SQL syntax; any other value gets the CONVERT form for the
            ' other engine.
            If sAccess = 1 Then
                ' The booking-kind, year and date filters are in HAVING rather than WHERE. They
                ' only use grouped columns, so they filter the grouped bookings.
                sql = sql & " HAVING (Buchung.BuchungsartCode ='2' or Buchung.BuchungsartCode ='7') and (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
            Else
                ' Style 104 reads the date text as dd.mm.yyyy, so the picker dates are written in
                ' that form. The Access branch above reads them with DATEVALUE instead.
                sql = sql & " HAVING (Buchung.BuchungsartCode ='2' or Buchung.BuchungsartCode ='7') and (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
            End If
            ' Sorting by year and booking number fixes the order in which fragments are sent and
            ' in which a failing booking is reported.
            sql = sql & " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"

        ElseIf sCode = "Herbizid" Then
            sql = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.BuchungsartCode, Buchung.GesamtFlaeche, Buchung.AnwenderCode,"
            sql = sql & " Buchung.GeraeteCode, Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
            sql = sql & " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration"
            sql = sql & " FROM ((((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) INNER JOIN"
            sql = sql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            sql = sql & " WHERE (BuchungMittel.Mittelcode <> '')  And (Buchung.gap=" & IstTrue(chkKontrollGap.Checked) & ") AND " & sWiesen
            sql = sql & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.BuchungsartCode, Buchung.GesamtFlaeche, Buchung.AnwenderCode,"
            sql = sql & " Buchung.GeraeteCode, Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode,"
            sql = sql & " Buchung.Ausbringungcode, Buchung.Konzentration"
            If sAccess = 1 Then
                ' Same query as above, limited to booking kind '6'.
                sql = sql & " HAVING (Buchung.BuchungsartCode ='6') and (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
            Else
                sql = sql & " HAVING (Buchung.BuchungsartCode ='6') and (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
            End If
            sql = sql & " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"

        ElseIf sCode = "Duenger" Then
            sql = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.BuchungsartCode, Buchung.GesamtFlaeche, Buchung.AnwenderCode,"
            sql = sql & " Buchung.GeraeteCode, Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
            sql = sql & " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration"
            sql = sql & " FROM ((((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) INNER JOIN"
            sql = sql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            sql = sql & " WHERE (BuchungMittel.Mittelcode <> '')  And (Buchung.gap=" & IstTrue(chkKontrollGap.Checked) & ") AND " & sWiesen
            sql = sql & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.BuchungsartCode, Buchung.GesamtFlaeche, Buchung.AnwenderCode,"
            sql = sql & " Buchung.GeraeteCode, Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode,"
            sql = sql & " Buchung.Ausbringungcode, Buchung.Konzentration"
            If sAccess = 1 Then
                ' Same query as above, limited to booking kind '5'.
                sql = sql & " HAVING (Buchung.BuchungsartCode ='5') and (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
            Else
                sql = sql & " HAVING (Buchung.BuchungsartCode ='5') and (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
            End If
            sql = sql & " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"

        ElseIf sCode = "Dispenser" Then 'Dispenser-Behandlungen
            sql = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.BuchungsartCode, Buchung.GesamtFlaeche, Buchung.AnwenderCode,"
            sql = sql & " Buchung.GeraeteCode, Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk AS Anmerkung, Buchung.Witterungcode,"
            sql = sql & " Buchung.Ausbringungcode AS AusbringungsmethodeCode, Buchung.Konzentration"
            sql = sql & " FROM ((((Buchung INNER JOIN"
            sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
            sql = sql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            sql = sql & " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND"
            sql = sql & " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) INNER JOIN"
            sql = sql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            sql = sql & " WHERE (BuchungMittel.Mittelcode <> '')  And (Buchung.gap=" & IstTrue(chkKontrollGap.Checked) & ") AND " & sWiesen
            sql = sql & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Gesamthl, Buchung.BuchungsartCode, Buchung.GesamtFlaeche, Buchung.AnwenderCode,"
            sql = sql & " Buchung.GeraeteCode, Buchung.Buchungsdatum, Buchung.Buchungsuhrzeit, Buchung.Spritzvermerk, Buchung.Witterungcode,"
            sql = sql & " Buchung.Ausbringungcode, Buchung.Konzentration"
            If sAccess = 1 Then
                ' Same query as above, limited to booking kind '8'.
                sql = sql & " HAVING (Buchung.BuchungsartCode ='8') and (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
            Else
                sql = sql & " HAVING (Buchung.BuchungsartCode ='8') and (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
            End If
            sql = sql & " ORDER BY Buchung.Wirtschaftsjahr, Buchung.Buchungsnr"
        End If

        ' For any sCode other than the four above, sql is still the empty string at this point.
        rsbuchung.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' A first pass only counts the bookings, so the user sees the number and the progress bar
        ' gets its maximum before any fragment is built.
        If (Not rsbuchung.EOF) And (Not rsbuchung.BOF) Then
            Do
                ' nMassnahmenCount is a form field that this method adds to but never resets. A
                ' caller that wants the count for one kind only must clear it before the call.
                nMassnahmenCount = nMassnahmenCount + 1
                rsbuchung.MoveNext()
            Loop Until rsbuchung.EOF

            If sCode = "Pfl" Then
                ' In "Abgabe" mode nothing is asked. The count is put on top of the rchAnzeige log
                ' and the thread pauses 3 seconds so the message can be read. Otherwise an
                ' OK/Cancel box lets the user stop.
                If sstatus = "Abgabe" Then
                    ' DoEvents lets pending window messages run so the form can repaint before the
                    ' blocking sleep.
                    System.Windows.Forms.Application.DoEvents()
                    rchAnzeige.Text = CStr(nMassnahmenCount) & " Pflanzenschutzmassnahmen zum Senden vorhanden !" & vbNewLine & rchAnzeige.Text & vbNewLine
                    System.Threading.Thread.Sleep(3000)
                Else
                    ' Cancel closes the recordset and returns False before anything is built or
                    ' sent.
                    If MsgBox(CStr(nMassnahmenCount) & " Pflanzenschutzmassnahmen zum Senden vorhanden !", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Massnahmen Senden") = MsgBoxResult.Cancel Then
                        rsbuchung.Close()
                        pfl_senden = False
                        Exit Function
                    End If
                End If

            ElseIf sCode = "Herbizid" Then
                If sstatus = "Abgabe" Then
                    System.Windows.Forms.Application.DoEvents()
                    rchAnzeige.Text = CStr(nMassnahmenCount) & " Herbizidmassnahmen zum Senden vorhanden !" & vbNewLine & rchAnzeige.Text & vbNewLine
                    System.Threading.Thread.Sleep(3000)
                Else
                    If MsgBox(CStr(nMassnahmenCount) & " Herbizidmassnahmen zum Senden vorhanden !", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Massnahmen Senden") = MsgBoxResult.Cancel Then
                        rsbuchung.Close()
                        pfl_senden = False
                        Exit Function
                    End If
                End If

            ElseIf sCode = "Duenger" Then
                If sstatus = "Abgabe" Then
                    System.Windows.Forms.Application.DoEvents()
                    rchAnzeige.Text = CStr(nMassnahmenCount) & " Düngemassnahmen zum Senden vorhanden !" & vbNewLine & rchAnzeige.Text & vbNewLine
                    System.Threading.Thread.Sleep(3000)
                Else
                    If MsgBox(CStr(nMassnahmenCount) & " Düngemassnahmen zum Senden vorhanden !", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Massnahmen Senden") = MsgBoxResult.Cancel Then
                        rsbuchung.Close()
                        pfl_senden = False
                        Exit Function
                    End If
                End If

            ElseIf sCode = "Dispenser" Then
                If sstatus = "Abgabe" Then
                    System.Windows.Forms.Application.DoEvents()
                    rchAnzeige.Text = CStr(nMassnahmenCount) & " Dispensermassnahmen zum Senden vorhanden !" & vbNewLine & rchAnzeige.Text & vbNewLine
                    System.Threading.Thread.Sleep(3000)
                Else
                    If MsgBox(CStr(nMassnahmenCount) & " Dispensermassnahmen zum Senden vorhanden !", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Massnahmen Senden") = MsgBoxResult.Cancel Then
                        rsbuchung.Close()
                        pfl_senden = False
                        Exit Function
                    End If
                End If

            End If

            ' Rewinds after the counting pass so the sending loop starts again at the first
            ' booking.
            rsbuchung.MoveFirst()
        End If

        ' The limit is checked on the accumulated field value, after the user has already
        ' confirmed. Example: 1001 bookings abort with a message and return False, while 1000
        ' bookings pass.
        If nMassnahmenCount > 1000 Then
            MsgBox("Bitte verkleinern Sie den Zeitraum der gesendeten Massnahmen, da nicht mehr als 1000 Massnahme pro Sendevorgang übermittelt werden sollen !", MsgBoxStyle.Information, "Zuviele Massnahmen pro Sendevorgang")
            rsbuchung.Close()
            pfl_senden = False
            Exit Function
        End If

        ' With no bookings for GARVIVO, ndf_senden is still called and the result counts as success.
        If rsbuchung.EOF And verband = "GARVIVO" Then

            System.Windows.Forms.Application.DoEvents()
            rchAnzeige.Text = "Keine Behandlungen zum Senden vorhanden !" & vbNewLine & rchAnzeige.Text & vbNewLine
            System.Threading.Thread.Sleep(3000)

            rsbuchung.Close()
            ' The return value of ndf_senden is ignored, so this path always reports True.
            ndf_senden(nWirtschaftsJahr, sSession, verband, sCode, sWiesen, sUUID, bcode)

            pfl_senden = True
            Exit Function

        ElseIf rsbuchung.EOF And verband = "VOG" Then
            'keine Behandlungen, es werden nur die weiteren Daten zusammengestellt
            rsbuchung.Close()
        Else

            ' The bar's maximum equals the counted bookings, and each loop pass below adds 1, so
            ' it ends full when all bookings have been processed.
            progbarGlobalgapSenden.Value = 0
            progbarGlobalgapSenden.Maximum = nMassnahmenCount

            Do

                ' IstNull turns a database null into a string, so a null operator and an empty
                ' operator both fail this check.
                If IstNull(rsbuchung.Fields("Anwendercode").Value) = "" Then
                    MsgBox("Kontrollieren Sie, ob in der Buchung Nr. " & rsbuchung.Fields("Buchungsnr").Value & "/" & nWirtschaftsJahr & " ein Anwender eingetragen ist ?", MsgBoxStyle.Critical, "Kontrolle Anwender")
                    'wenn noch keine Buchung im Speicher geladen ist
                    If Not FindForms("frmBuchungen") Then
                        'Erzeugen
                        fBuchungen = New frmBuchungen
                        'MDI-Titel eintragen
                        fBuchungen.MdiParent = frmMain
                        'anzeigen
                        fBuchungen.Show()
                    Else
                        'Buchung nach vorne
                        fBuchungen.BringToFront()
                    End If
                    ' The booking is shown for correction, and the run stops at the first bad
                    ' booking. Fragments already built for earlier bookings are dropped because
                    ' False is returned.
                    fBuchungen.LoadBuchung(rsbuchung.Fields("Buchungsnr").Value, rsbuchung.Fields("wirtschaftsjahr").Value)
                    rsbuchung.Close()
                    pfl_senden = False
                    Exit Function
                End If

                ' Same check and handling as the operator check above, applied to the device code.
                If IstNull(rsbuchung.Fields("Geraetecode").Value) = "" Then
                    MsgBox("Kontrollieren Sie, ob in der Buchung Nr. " & rsbuchung.Fields("Buchungsnr").Value & "/" & nWirtschaftsJahr & " ein GlobalGap-Gerät (Düngerstreuer, Herbizidgerät oder Sprühgerät) eingetragen ist ?", MsgBoxStyle.Critical, "Kontrolle Gerät")
                    'wenn noch keine Buchung im Speicher geladen ist
                    If Not FindForms("frmBuchungen") Then
                        'Erzeugen
                        fBuchungen = New frmBuchungen
                        'MDI-Titel eintragen
                        fBuchungen.MdiParent = frmMain
                        'anzeigen
                        fBuchungen.Show()
                    Else
                        'Buchung nach vorne
                        fBuchungen.BringToFront()
                    End If
                    fBuchungen.LoadBuchung(rsbuchung.Fields("Buchungsnr").Value, rsbuchung.Fields("wirtschaftsjahr").Value)
                    rsbuchung.Close()
                    pfl_senden = False
                    Exit Function
                End If

                ' FL and HL are totals over only those plot sections of this booking that match
                ' sWiesen. The booking's own GesamtFlaeche and Gesamthl columns are not used.
                Dim FL As Single = 0
                Dim HL As Single = 0

                ' This second query lists the booking's plot sections with area, herbicide area,
                ' planting year and hl. Of these, only Flaeche and hl are summed.
                sSQL1 = "SELECT Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Wiesenabschnitte.WiesenCode, BuchungWiesenabschnitte.WiesenabschnittCode,"
                sSQL1 = sSQL1 & " BuchungWiesenabschnitte.Flaeche, BuchungWiesenabschnitte.Herbizidflaeche, BuchungWiesenabschnitte.Pflanzjahr, BuchungWiesenabschnitte.hl,"
                sSQL1 = sSQL1 & " BuchungWiesenabschnitte.Verbandcode"
                sSQL1 = sSQL1 & " FROM ((Buchung INNER JOIN"
                sSQL1 = sSQL1 & " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND"
                sSQL1 = sSQL1 & " Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
                sSQL1 = sSQL1 & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
                ' The same sWiesen condition as the main query is applied, so the totals cover the
                ' same plots that made the booking qualify.
                sSQL1 = sSQL1 & " WHERE (Buchung.Buchungsnr = " & rsbuchung.Fields("Buchungsnr").Value & ") AND (Buchung.Wirtschaftsjahr = " & rsbuchung.Fields("Wirtschaftsjahr").Value & ") AND " & sWiesen


                ' A booking with no matching sections skips the loop and leaves FL and HL at 0.
                rswiesen.Open(sSQL1, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rswiesen.EOF And Not rswiesen.BOF Then
                    Do
                        ' Example: sections with Flaeche 0.5 and 0.3 and hl 4 and 2 give FL = 0.8
                        ' and HL = 6. These sums are passed to massnahmeschicken as the booking's
                        ' area and volume.
                        FL = FL + rswiesen.Fields("flaeche").Value
                        HL = HL + rswiesen.Fields("hl").Value
                        rswiesen.MoveNext()
                    Loop Until rswiesen.EOF
                End If
                ' The recordset must be closed here because the same object is reopened for the
                ' next booking.
                rswiesen.Close()

                ' sSQL1 is reused to hold the fragment returned for this booking. Nullable columns
                ' are normalised with the IstNull, IstNullD and IstNullN helpers before the call.
                ' Anmerkung is passed without conversion.
                sSQL1 = massnahmeschicken(rsbuchung.Fields("Wirtschaftsjahr").Value, rsbuchung.Fields("Buchungsnr").Value, verband, sSession,
                                                        rsbuchung.Fields("Buchungsdatum").Value, IstNullD(rsbuchung.Fields("Buchungsuhrzeit").Value), IstNull(rsbuchung.Fields("AusbringungsmethodeCode").Value), IstNull(rsbuchung.Fields("witterungcode").Value), IstNullN(rsbuchung.Fields("konzentration").Value), rsbuchung.Fields("Anmerkung").Value, HL,
                                                                                  IstNull(rsbuchung.Fields("Anwendercode").Value), IstNull(rsbuchung.Fields("Geraetecode").Value), sCode, FL, sWiesen, bcode)

                ' An empty fragment is treated as a failed booking and aborts the whole run with
                ' False.
                If sSQL1 = "" Then
                    MsgBox("Kontrollieren Sie bitte Buchung Nr. " & rsbuchung.Fields("Buchungsnr").Value & "/" & rsbuchung.Fields("Wirtschaftsjahr").Value, MsgBoxStyle.Critical, "Kontrolle Buchung")
                    rsbuchung.Close()
                    pfl_senden = False
                    Exit Function
                Else
                    ' Fragments are concatenated in query order without any separator. For VOG,
                    ' each fragment ends with its own separator comma.
                    sXML = sXML & sSQL1
                End If

                ' The bar is advanced after moving on, so its value equals the number of bookings
                ' finished so far.
                rsbuchung.MoveNext()
                progbarGlobalgapSenden.Value = progbarGlobalgapSenden.Value + 1

            Loop Until rsbuchung.EOF

            rsbuchung.Close()
        End If

        ' VOG does not send anything here. It builds a JSON section for the current kind and
        ' stores it in a form field, and the section is returned with True.
        If verband = "VOG" Then
            If sCode = "Pfl" Then
                ' get_ndf gets a short kind key, the year, the filter dates, the plots and the
                ' first-delivery date. Whatever it returns is appended after the booking fragments
                ' in the same Data array.
                sDf = get_ndf("pfl", nWirtschaftsJahr, dtFilterVon.Value, dtFilterBis.Value, sCode, sWiesen, verband, "", dtErsteAbgabe.Value)
                If Not sDf = "" Then
                    ' Each section starts with a comma. That comma is removed below, so the stored
                    ' value begins directly with the quoted key.
                    sXML = ",""Pflanzenschutz"" : { ""Data"" : [" & sXML & sDf
                Else
                    sXML = ",""Pflanzenschutz"" : { ""Data"" : [" & sXML
                End If

            ElseIf sCode = "Herbizid" Then
                sDf = get_ndf("her", nWirtschaftsJahr, dtFilterVon.Value, dtFilterBis.Value, sCode, sWiesen, verband, "", dtErsteAbgabe.Value)
                If Not sDf = "" Then
                    sXML = ",""Herbizideinsatz"" : { ""Data"" : [" & sXML & sDf
                Else
                    sXML = ",""Herbizideinsatz"" : { ""Data"" : [" & sXML
                End If

            ElseIf sCode = "Duenger" Then
                sDf = get_ndf("due", nWirtschaftsJahr, dtFilterVon.Value, dtFilterBis.Value, sCode, sWiesen, verband, "", dtErsteAbgabe.Value)
                If Not sDf = "" Then
                    sXML = ",""Duengung"" : { ""Data"" : [" & sXML & sDf
                Else
                    sXML = ",""Duengung"" : { ""Data"" : [" & sXML
                End If

            ElseIf sCode = "Oeko" Then
                sDf = get_ndf("oeko", nWirtschaftsJahr, dtFilterVon.Value, dtFilterBis.Value, sCode, sWiesen, verband, "", dtErsteAbgabe.Value)
                If Not sDf = "" Then
                    sXML = ",""AndereMassnahme"" : { ""Data"" : [" & sXML & sDf
                Else
                    sXML = ",""AndereMassnahme"" : { ""Data"" : [" & sXML
                End If

            ElseIf sCode = "Zaehlung" Then
                sDf = get_ndf("zaehl", nWirtschaftsJahr, dtFilterVon.Value, dtFilterBis.Value, sCode, sWiesen, verband, "", dtErsteAbgabe.Value)
                If Not sDf = "" Then
                    sXML = ",""Auszaehlung"" : { ""Data"" : [" & sXML & sDf
                Else
                    sXML = ",""Auszaehlung"" : { ""Data"" : [" & sXML
                End If

            ElseIf sCode = "Dispenser" Then
                ' Dispenser bookings are built but not stored for VOG, and the method reports
                ' success.
                pfl_senden = True
                Exit Function
            End If

            ' Drops the leading comma. Example: ,"Duengung" : { "Data" : [{a},{b}, becomes
            ' "Duengung" : { "Data" : [{a},{b},
            sXML = Mid(sXML, 2, sXML.Length)
            ' Removes the last character when it is the comma after the last item, so each
            ' fragment from massnahmeschicken and get_ndf must end with one separator comma.
            If sXML.EndsWith(",") Then sXML = Mid(sXML, 1, sXML.Length - 1)
            ' Closes the array and object and adds a trailing comma to separate it from the next
            ' section. The example becomes "Duengung" : { "Data" : [{a},{b}]}, and with no data it
            ' becomes "Duengung" : { "Data" : []},
            sXML = sXML & "]},"

            'die Daten an die richtige Stelle eintragen
            If sCode = "Pfl" Then
                ' Each kind has its own field, so the sections can be built in any order. A later
                ' call for the same kind overwrites the earlier one.
                sJsonPFL = sXML
            ElseIf sCode = "Herbizid" Then
                sJsonHerb = sXML
            ElseIf sCode = "Duenger" Then
                sJsonDueng = sXML
            ElseIf sCode = "Oeko" Then
                sJsonAndereM = sXML
            ElseIf sCode = "Zaehlung" Then
                sJsonAuszaehl = sXML
            End If

            pfl_senden = True
            Exit Function
        End If

        ' Only the GARVIVO path reaches this line. The booking fragments are wrapped in a single
        ' root element with a namespace before sending.
        sXML = "<massnahme><Massnahmen xmlns='http://localhost/nutriWebServices/v0003'>" & sXML & "</Massnahmen></massnahme>"

        ' With chkSendAlles checked, the run goes on unattended and shows a log message with a
        ' 3-second pause. Otherwise the user must confirm, and answering No returns False without
        ' sending.
        If chkSendAlles.Checked Then
            System.Windows.Forms.Application.DoEvents()
            rchAnzeige.Text = "Daten für das Senden zusammengestellt ! Die Daten werden jetzt an den Verband übertragen !" & vbNewLine & rchAnzeige.Text & vbNewLine
            System.Threading.Thread.Sleep(3000)
        Else
            If MsgBox("Daten für das Senden zusammengestellt ! Wollen Sie die Daten jetzt an den Verband übertragen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Datenübertragung") = MsgBoxResult.No Then
                pfl_senden = False
                Exit Function
            End If
        End If

        If sXML = "" Then
            MsgBox("Keine Daten zum Senden vorhanden !", MsgBoxStyle.Critical, "Daten Senden")
        Else

            ' The result of SendXML becomes the method's result, so a failed transfer reports
            ' False to the caller.
            pfl_senden = SendXML(sXML, verband, sSession)

        End If
    End Function
End Class
