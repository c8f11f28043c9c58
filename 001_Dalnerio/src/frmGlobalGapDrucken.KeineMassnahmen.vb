' Reports to an association that no measures of a chosen kind were carried out for the selected
' meadows over the period set in the form's date filters. ndf_senden picks the report type from a
' status string and asks get_ndf for text to embed. It confirms with the user unless
' bEinstellungenNDF is set, and wraps that text in an XML document with a fresh ID and the period
' dates. SendXMLNDF sends the document, and the result is shown either in rchAnzeige or in a
' message box. The method reads the form's controls directly, so it must run on the UI thread.
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports System.Threading
Imports System.Net.Mail

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when there is nothing to send, for an empty get_ndf result or status
    ''' "Dispenser", and also when the send succeeds. Returns False when the user declines or
    ''' SendXMLNDF fails. Wirtid is passed on through CInt, so values outside the Integer range
    ''' throw.
    ''' </summary>
    Public Function ndf_senden(ByVal Wirtid As Long, ByVal sSession As String, ByVal verband As String, ByVal sstatus As String, _
                                   ByVal swiesencode As String, ByVal sUUID As String, ByVal bcode As String) As Boolean
        Dim rdsNDF As New ADODB.Recordset
        Dim bDokSendOK As Boolean
        Dim smeldung, sjahr, sverbrauch, sfehler, sMassnahme As String
        Dim sbetriebCode As String
        Dim iZaehleZeilen As Integer = 0
        Dim sMeldungtext As String
        Dim cboText As mytxtItem

        smeldung = ""
        sverbrauch = ""
        sMeldungtext = ""
        sMassnahme = ""
        sfehler = ""
        sjahr = ""
        sbetriebCode = ""

        Dim aendm As String
        Dim aendd As String
        Dim neuesde As String

        ' Index 0 is never read as a farm, so with no selection past the first entry the operation
        ' code stays empty and get_ndf receives "".
        If cboBetrieb.SelectedIndex > 0 Then
            cboText = CType(cboBetrieb.SelectedItem, mytxtItem)
            sbetriebCode = cboText.mysData
        End If

        ' Every status branch below follows the same pattern and differs only in the get_ndf
        ' category key, the XML element name and the prompt wording.
        If sstatus = "Pfl" Then
            sMeldungtext = "PflanzenschutzNDF"
            smeldung = get_ndf("pfl", CInt(Wirtid), dtFilterVon.Value, dtFilterBis.Value, sbetriebCode, swiesencode, verband, "", dtErsteAbgabe.Value)
            ' Only a non-empty get_ndf result leads on to the prompt and the submission below.
            If smeldung <> "" Then
                ' When bEinstellungenNDF is True, the prompt is skipped and the report is sent
                ' without asking.
                If bEinstellungenNDF = False Then
                    If MsgBox("Bei den ausgewählten Wiesen/Wiesenabschnitten wurden im Zeitraum: " & dtFilterVon.Value & " - " & dtFilterBis.Value & " keine Behandlungen gefunden, wollen Sie dies dem Verband übermitteln ?", MsgBoxStyle.YesNo, "Keine Massnahmen gefunden") = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            Else
                ' An empty result ends the call as a success without contacting the association.
                Return True
            End If
        ElseIf sstatus = "Herbizid" Then
            sMeldungtext = "HerbizideinsatzNDF"
            smeldung = get_ndf("her", CInt(Wirtid), dtFilterVon.Value, dtFilterBis.Value, sbetriebCode, swiesencode, verband, "", dtErsteAbgabe.Value)
            If smeldung <> "" Then
                If bEinstellungenNDF = False Then
                    If MsgBox("Bei den ausgewählten Wiesen/Wiesenabschnitten wurden im Zeitraum: " & dtFilterVon.Value & " - " & dtFilterBis.Value & " keine Herbizidbehandlungen gefunden, wollen Sie dies dem Verband übermitteln ?", MsgBoxStyle.YesNo, "Keine Massnahmen gefunden") = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            Else
                Return True
            End If
        ElseIf sstatus = "Duenger" Then
            sMeldungtext = "DuengungNDF"
            smeldung = get_ndf("due", CInt(Wirtid), dtFilterVon.Value, dtFilterBis.Value, sbetriebCode, swiesencode, verband, "", dtErsteAbgabe.Value)
            If smeldung <> "" Then
                If bEinstellungenNDF = False Then
                    If MsgBox("Bei den ausgewählten Wiesen/Wiesenabschnitten wurden im Zeitraum: " & dtFilterVon.Value & " - " & dtFilterBis.Value & " keine Düngebehandlungen gefunden, wollen Sie dies dem Verband übermitteln ?", MsgBoxStyle.YesNo, "Keine Massnahmen gefunden") = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            Else
                Return True
            End If
        ElseIf sstatus = "Oeko" Then
            sMeldungtext = "WeitereMassnahmeNDF"
            smeldung = get_ndf("oeko", CInt(Wirtid), dtFilterVon.Value, dtFilterBis.Value, sbetriebCode, swiesencode, verband, "", dtErsteAbgabe.Value)
            If smeldung <> "" Then
                If bEinstellungenNDF = False Then
                    If MsgBox("Bei den ausgewählten Wiesen/Wiesenabschnitten wurden im Zeitraum: " & dtFilterVon.Value & " - " & dtFilterBis.Value & " keine Ökologischen Behandlungen gefunden, wollen Sie dies dem Verband übermitteln ?", MsgBoxStyle.YesNo, "Keine Massnahmen gefunden") = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            Else
                Return True
            End If
        ElseIf sstatus = "Zaehlungen" Then
            sMeldungtext = "ZaehlungNDF"
            smeldung = get_ndf("zaehl", CInt(Wirtid), dtFilterVon.Value, dtFilterBis.Value, sbetriebCode, swiesencode, verband, "", dtErsteAbgabe.Value)
            If smeldung <> "" Then
                If bEinstellungenNDF = False Then
                    If MsgBox("Bei den ausgewählten Wiesen/Wiesenabschnitten wurden im Zeitraum: " & dtFilterVon.Value & " - " & dtFilterBis.Value & " keine Auszählungen gefunden, wollen Sie dies dem Verband übermitteln ?", MsgBoxStyle.YesNo, "Keine Massnahmen gefunden") = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            Else
                Return True
            End If
        ElseIf sstatus = "Dispenser" Then
            ' Dispenser reports are never sent by this method.
            Return True
        End If

        sverbrauch = Date.Now

        Dim dStartDatum As Date = dtFilterVon.Value
        Dim dEndedatum As Date = dtFilterBis.Value

        ' This fixed text becomes the Anmerkung of the single entry that opens the report.
        sMassnahme = "Keine Massnahmen durchgeführt"

        ' Month and day are zero-padded to two digits. For example, month 3 and day 5 become "03"
        ' and "05", giving year-03-05. The year is used as it stands.
        Dim AMonat As String = dStartDatum.Month
        Dim ATag As String = dStartDatum.Day
        Dim BMonat As String = dEndedatum.Month
        Dim BTag As String = dEndedatum.Day
        If AMonat.Length = 1 Then AMonat = "0" & AMonat
        If BMonat.Length = 1 Then BMonat = "0" & BMonat
        If ATag.Length = 1 Then ATag = "0" & ATag
        If BTag.Length = 1 Then BTag = "0" & BTag

        aendm = dStartDatum.Year & "-" & AMonat & "-" & ATag
        aendd = dEndedatum.Year & "-" & BMonat & "-" & BTag

        ' Each call creates a new GUID for the ID, so every submitted entry is distinct even for
        ' identical periods.
        neuesde = "<ID>" + CreateGUID() + "</ID>" + _
                  "<Datum>" & aendm & "</Datum>" + "<DatumBis>" & aendd & "</DatumBis>" + _
                  "<Anmerkung>" & sMassnahme & "</Anmerkung>"

        ' smeldung is reused here. The get_ndf text follows the generated entry inside the element
        ' named by sMeldungtext, all within the Massnahmen wrapper.
        smeldung = "<massnahme><Massnahmen xmlns='http://localhost/nutriWebServices/v0003'>" + _
                   "<" & sMeldungtext & ">" & neuesde & smeldung & "</" & sMeldungtext & ">" + _
                   "</Massnahmen></massnahme>"

        'Melden der Weitere Massnahme
        bDokSendOK = SendXMLNDF(smeldung, verband, sSession)

        ' On success, the "send everything" mode logs to the display instead of showing a dialog.
        If bDokSendOK = True Then
            If chkSendAlles.Checked = True Then
                Application.DoEvents()
                ' New status lines are prepended, so the latest result appears at the top of
                ' rchAnzeige.
                rchAnzeige.Text = sMeldungtext & " erfolgreich übermittelt" + vbCrLf + rchAnzeige.Text & vbCrLf
                ' This blocks the UI thread for three seconds after each successful send. DoEvents
                ' above lets the updated text paint first.
                Thread.Sleep(3000)
                Return True
            Else
                ' The confirmation dialog is shown only when bEinstellungenNDF is False.
                If bEinstellungenNDF = False Then
                    MsgBox("Alle Daten zu den nicht durchgeführten Massnahmen '" & sMeldungtext & "' wurden erfolgreich übermittelt !", MsgBoxStyle.Information, "Nicht durchgeführte Massnahmen übermitteln")
                End If
                Return True
            End If
        Else
            Return False
        End If
    End Function

End Class
