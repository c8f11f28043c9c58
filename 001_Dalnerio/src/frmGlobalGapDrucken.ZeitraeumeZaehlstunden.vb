' Runs plausibility checks and control reports for the season in nWirtschaftsJahr from buttons on
' frmGlobalGapDrucken, plus handlers that switch which controls can be used. Each check either
' calls a helper that returns error text (empty meaning nothing was found) or queries the shared
' ADO connection conn, then reports the outcome in a message box. Reports pass an SQL string to
' GetDaten and bind the resulting reader to the ListLabel object LLSpritz for a preview of a .lst
' file under sAppPath\reports. The max-dose check first fills the work table MengenCheck and then
' reports from it, so its delete, insert and select must run in that order.
Imports evrilix.ListLabel13
Imports ADODB

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a fixed chain of checks, each showing its own message box. A missing sea level on an
    ''' active Gap section ends the whole chain early, so none of the bee or flowering checks run
    ''' until the master data is completed.
    ''' </summary>
    Private Sub cmdPreviewWirk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreviewWirk.Click
        Dim Fehlerliste As String = ""
        Dim rs As New Recordset
        Dim sSQL As String = ""
        ' Each helper receives the state of chkKontrollGap and returns an error text. An empty
        ' string counts as "no problems found".
        Fehlerliste = wirkspezial(chkKontrollGap.Checked)
        If Fehlerliste <> "" Then
            MsgBox(Fehlerliste, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Überschreitung Einsatzhäufigkeit von Wirkstoffen/Mittel")
        Else
            MsgBox("Keine Überschreitungen der Einsatzhäufigkeit der Wirkstoffe vorhanden !", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Überschreitung der Einsatzhäufigkeit")
        End If
        Fehlerliste = wirkspezialzeitraum(chkKontrollGap.Checked)
        If Fehlerliste <> "" Then
            MsgBox(Fehlerliste, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Einsatz Wirkstoff in nicht zulässigen Zeitraum")
        Else
            MsgBox("Alle Wirkstoffe in zulässigen Zeiträumen eingesetzt !", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Zeiträume Wirkstoffe")
        End If

        ' Unlike the two checks above, this one reports only when it finds errors. There is no
        ' success message.
        Fehlerliste = wirkspezialzeitraumbis(chkKontrollGap.Checked)
        If Fehlerliste <> "" Then
            MsgBox(Fehlerliste, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Einsatz Wirkstoff in nicht zulässigen Zeitraum")
        End If

        'abfrage check ob Globalgap-Wiesenabschnitte einen m-höhe haben !
        sSQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Meereshoehe"
        sSQL &= " FROM  ((Wiesenabschnitte INNER JOIN"
        sSQL &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        ' IstTrue(True) supplies the database's literal for True, so the filter matches active Gap
        ' sections whose Meereshoehe is NULL or 0.
        sSQL &= " WHERE (Wiesenabschnitte.Gap = " & IstTrue(True) & ") AND (Wiesenabschnitte.aktiv = " & IstTrue(True) & ") AND (Wiesenabschnitte.Meereshoehe IS NULL OR"
        sSQL &= " Wiesenabschnitte.Meereshoehe = 0)"
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' The recordset has at least one row only when EOF and BOF are both False. A single
        ' matching section is enough to abort.
        If rs.EOF = False And rs.BOF = False Then
            MsgBox("Es gibt Globalgap-Wiesenabschnitte in den Stammdaten, welche keine Angabe über die 'Meereshöhe' aufweisen, dies ist für die Kontrollen aber zwingend erforderlich !", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Keine Meereshöhe bei den Wiesenabschnitten")
            rs.Close()
            Exit Sub
        Else
            rs.Close()
        End If

        'Wanderung nach Landesterminen
        Fehlerliste = ""
        Fehlerliste = bienespezial(chkKontrollGap.Checked)
        If Fehlerliste <> "" Then
            MsgBox(Fehlerliste, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Bienenwanderung nach Landesterminen")
        End If

        'Wanderung nach eigenen Terminen
        Fehlerliste = ""
        ' Writes 0 into every NULL Meereshoehe, including inactive and non-Gap sections. This runs
        ' only after the abort above has been passed.
        conn.Execute("UPDATE Wiesenabschnitte SET Meereshoehe = 0 WHERE(Wiesenabschnitte.Meereshoehe Is NULL)")
        sSQL = "SELECT Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende"
        sSQL &= " FROM BluehErnteBeginn"
        ' Rows with no flowering start (NULL or empty text) only trigger a warning. Unlike the
        ' sea-level check, processing continues.
        sSQL &= " WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Bluehbeginn IS NULL OR"
        sSQL &= " Bluehbeginn = '')"
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            MsgBox("Es gibt Wiesenabschnitte ohne Blühbeginn. Bitte kontrollieren Sie dies unter 'Betriebsmappe/Blüh-Erntebeginn'", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Kein Blühbeginn eingetrage")
        End If
        rs.Close()
        sSQL = "SELECT Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende"
        sSQL &= " FROM BluehErnteBeginn"
        ' Only rows with a filled Bluehbeginn go to bienespezialwab, so the sections warned about
        ' above are skipped here.
        sSQL &= " WHERE (Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Bluehbeginn <> '')"
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' A space is prepended for every row, even when bienespezialwab returns nothing.
                ' For example, three clean rows give "   ", which is why the result is trimmed
                ' before testing it.
                Fehlerliste &= " " & bienespezialwab(rs.Fields("wiesenabschnittcode").Value, IstNull(rs.Fields("bluehbeginn").Value), IstNull(rs.Fields("bluehende").Value), chkKontrollGap.Checked)
                rs.MoveNext()
            Loop While rs.EOF = False
        End If
        rs.Close()
        If Trim(Fehlerliste) <> "" Then
            MsgBox(Fehlerliste, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Bienenwanderung nach eigenen Blühbeginn/Blühende")
        End If

        Fehlerliste = ""
        Fehlerliste = bluehbeginnspezial(chkKontrollGap.Checked)
        If Trim(Fehlerliste) <> "" Then
            MsgBox(Fehlerliste, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen bis Blühbeginn")
        End If
        ' Kontrollbluehende returns nothing here, so any output it produces is handled inside it.
        Kontrollbluehende()
        'Einsatz von Wirkstoffen bis Blühende/ab blühende und nach blühende nicht erlaubt
        Fehlerliste = ""
        Fehlerliste = bluehbeginnendespezial(chkKontrollGap.Checked)
        If Trim(Fehlerliste) <> "" Then
            MsgBox(Fehlerliste, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen bis Blühbeginn - ab Blühende")
        End If
        Fehlerliste = ""
        Fehlerliste = bluehendespezial(chkKontrollGap.Checked)
        If Trim(Fehlerliste) <> "" Then
            MsgBox(Fehlerliste, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen bis Blühende")
        End If
        Fehlerliste = ""

        ' The final success message depends only on this last check, not on the earlier ones.
        Fehlerliste = abbluehendespezial(chkKontrollGap.Checked)
        If Trim(Fehlerliste) <> "" Then
            MsgBox(Fehlerliste, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Einsatz nicht erlaubter Zeitraum von Wirkstoffen nach Blühende")
        Else
            MsgBox("Keine Zeitraumprobleme bei den Wirkstoffen vorhanden !", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Zeitraumprobleme (Bienenwanderung, Vorblüte, Blüte, Nachblüte)")
        End If
    End Sub

    Private Sub cmdAnzeigeNaehrstoffe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnzeigeNaehrstoffe.Click
        Dim rs As New Recordset
        ' duengerkontroll builds the SQL string, which is used twice: first with ADO to test for
        ' rows, then through GetDaten for the report.
        Dim sSql As String = duengerkontroll("", 0, chkKontrollGap.Checked)
        rs.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' Both EOF and BOF being True means an empty result, so the preview is skipped and an
        ' information message is shown instead.
        If rs.BOF = True And rs.EOF = True Then
            MsgBox("Es sind keine Düngedaten vorhanden !", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Düngedaten nicht vorhanden")
            rs.Close()
            Exit Sub
        End If
        rs.Close()
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sSql)
            LLSpritz.SetDataBinding(rdr)
            ' Opens a preview of SpritzheftDuengerKontrolle.lst bound to the reader. Errors from
            ' ListLabel are shown as information rather than raised.
            Call LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\" & "SpritzheftDuengerKontrolle.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, MyBase.Handle, "Duengerkontrolle", False, "")
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The reader is closed in Finally, so it is released even after a ListLabelException.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Checks that at least 8 counted hours per hectare exist for each operation (BetriebsCode).
    ''' Afterwards it always runs stundenchecknuetzlinge, whatever the result.
    ''' </summary>
    Private Sub cmdStundenzaehlung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStundenzaehlung.Click
        Dim rs As New ADODB.Recordset
        Dim rsStundenzaehlung As New Recordset
        Dim rsWiesenabschnitt As New Recordset
        Dim sFehler As String = ""
        Dim sSql As String
        Dim sum As Single = 0
        Dim sumStd As Single = 0
        Dim nAccess As Integer = 1

        ' When sAccess is 1, True is written as -1, the value Access stores for True. Otherwise 1
        ' is used. The result feeds the aktiv and gap filters below.
        If sAccess = 1 Then
            nAccess = -1
        Else
            nAccess = 1
        End If

        ' Grouping with HAVING on the season returns each count Code for nWirtschaftsJahr once,
        ' and flaechezaehlungen is called once per code.
        sSql = "SELECT  Wirtschaftsjahr, Code FROM Zaehlungen"
        sSql &= " GROUP BY Wirtschaftsjahr, Code"
        sSql &= " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        rs.Open(sSql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                flaechezaehlungen(rs.Fields("code").Value)
                rs.Update()
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        sSql = "SELECT Zaehlungen.Wirtschaftsjahr, "
        ' The expression reduces to Flaeche / Gesamtflaeche * Stunden, so each section gets a
        ' share of a count's hours in proportion to its area. Example: 100 / (20000 / 5000) = 25,
        ' then 25 / 100 = 0.25, then 0.25 * 12 hours = 3 hours.
        sSql &= " SUM(100 / (Zaehlungen.Gesamtflaeche / ZaehlungenWiesenabschnitte.Flaeche) / 100 * ZaehlungenPunkte.Stunden) AS Gesamtstunden, Wiesenabschnitte.BetriebsCode"
        sSql &= " FROM (((Zaehlungen INNER JOIN"
        sSql &= " ZaehlungenWiesenabschnitte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenWiesenabschnitte.Wirtschaftsjahr AND "
        sSql &= " Zaehlungen.Code = ZaehlungenWiesenabschnitte.Code) INNER JOIN"
        sSql &= " ZaehlungenPunkte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenPunkte.Wirtschaftsjahr AND Zaehlungen.Code = ZaehlungenPunkte.Code) INNER JOIN"
        sSql &= " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        sSql &= " GROUP BY Zaehlungen.Wirtschaftsjahr, Wiesenabschnitte.BetriebsCode"
        sSql &= " HAVING(Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        rs.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do Until rs.EOF = True
                sSql = "SELECT * FROM Wiesenabschnitte"
                sSql &= " where aktiv = " & nAccess & " and gap = " & nAccess
                ' Doubling single quotes keeps the code a valid SQL text literal. Appending ""
                ' turns a Null field into an empty string before Replace sees it.
                sSql &= " and (BetriebsCode = '" & Replace(rs.Fields("BetriebsCode").Value & "", "'", "''") & "')"
                ' sum must be reset for each operation, because it collects the area of that
                ' operation's active Gap sections only.
                sum = 0
                rsWiesenabschnitt.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If rsWiesenabschnitt.EOF = False And rsWiesenabschnitt.BOF = False Then
                    Do Until rsWiesenabschnitt.EOF = True
                        ' Sections with markflaeche set count with their bruttoflaeche. All others
                        ' count with flaeche.
                        If rsWiesenabschnitt.Fields("markflaeche").Value = True Then
                            sum = sum + IstNullN(rsWiesenabschnitt.Fields("bruttoflaeche").Value)
                        Else
                            sum = sum + IstNullN(rsWiesenabschnitt.Fields("flaeche").Value)
                        End If
                        rsWiesenabschnitt.MoveNext()
                    Loop
                    ' Hours divided by area in m², multiplied by 10000, gives hours per hectare.
                    ' Example: 6 hours over 10000 m² gives 0.0006 * 10000 = 6, which is below 8
                    ' and gets flagged.
                    sumStd = rs.Fields("Gesamtstunden").Value / sum

                    sumStd = sumStd * 10000
                    If sumStd < 8 Then
                        ' The operation's record is read only to put its firma name into the
                        ' message. If no record matches, the shortfall is not listed.
                        rsStundenzaehlung.Open("Select * from betriebe where code ='" & Replace(rs.Fields("BetriebsCode").Value & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        If rsStundenzaehlung.EOF = False And rsStundenzaehlung.BOF = False Then
                            sFehler = sFehler & " " & "Zu wenige Stunden ausgezählt bei Betrieb " & rsStundenzaehlung.Fields("firma").Value & " - Stunden gezählt: " & Format(rs.Fields("gesamtstunden").Value, "N2") & " bei einer Gesamtfläche von: " & Format(sum, "N2") & " m²" & vbNewLine
                        End If
                        rsStundenzaehlung.Close()
                    End If
                End If
                rsWiesenabschnitt.Close()
                rs.MoveNext()
            Loop
        Else
            ' With no counts at all for the season, this text is shown as a critical message
            ' instead of the per-operation list.
            sFehler = "Es wurden keine Auszählungen gefunden !"
        End If
        rs.Close()
        If Trim(sFehler) <> "" Then
            MsgBox(sFehler, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Auszählungen mind. 8 h / Ha")
        Else
            MsgBox("Keine fehlenden Stunden bei den Auszählungen !", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Auszählungen mind. 8 h / Ha")
        End If

        stundenchecknuetzlinge()
    End Sub

    ''' <summary>
    ''' Double-clicking the label toggles chkNichtLoeschen between hidden and shown.
    ''' </summary>
    Private Sub lblKontrolldatum_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblKontrolldatum.DoubleClick
        If chkNichtLoeschen.Visible = False Then
            chkNichtLoeschen.Visible = True
        ElseIf chkNichtLoeschen.Visible = True Then
            chkNichtLoeschen.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' When chkSendAlles is checked, the print, delete and date controls are disabled. When it is
    ''' unchecked, they are enabled again. The caption of cmdAllesAktivieren is set to describe the
    ''' opposite action.
    ''' </summary>
    Private Sub chkSendAlles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSendAlles.CheckedChanged
        If chkSendAlles.Checked = False Then
            grpSpritzheft.Enabled = True
            cmdPreviewBetrieb.Enabled = True
            chkErntebeginn.Enabled = True
            chkAusdruckSortierung.Enabled = True
            cmdPreview.Enabled = True
            cmdPreviewZusatz.Enabled = True
            cmdPreviewDetail.Enabled = True
            cmdEmEt.Enabled = True
            cmdOnlineDelete.Enabled = True
            dtLoeschdatum.Enabled = True
            lblLoeschdatum.Enabled = True
            cmdAllesAktivieren.Text = "Alle Schaltflächen deaktivieren"
        ElseIf chkSendAlles.Checked = True Then
            grpSpritzheft.Enabled = False
            cmdPreviewBetrieb.Enabled = False
            cmdPreviewZusatz.Enabled = False
            chkErntebeginn.Enabled = False
            chkAusdruckSortierung.Enabled = False
            cmdPreview.Enabled = False
            cmdPreviewDetail.Enabled = False
            cmdEmEt.Enabled = False
            cmdOnlineDelete.Enabled = False
            dtLoeschdatum.Enabled = False
            lblLoeschdatum.Enabled = False
            cmdAllesAktivieren.Text = "Alle Schaltflächen aktivieren"
        End If
    End Sub

    ''' <summary>
    ''' Setting chkSendAlles here raises its CheckedChanged handler, so ticking chkNachreichung also
    ''' enables the controls and unticking it disables them.
    ''' </summary>
    Private Sub chkNachreichung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNachreichung.CheckedChanged
        If chkNachreichung.Checked = True Then
            chkSendAlles.Checked = False
        Else
            chkSendAlles.Checked = True
        End If
    End Sub

    Private Sub cmdMaxDosisMittelBruehe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMaxDosisMittelBruehe.Click
        Dim sSql As String = ""
        Dim meldung As String = ""
        Dim rs As New Recordset
        Dim rs2 As New Recordset

        ' The SQL comes from maxdosis_sql, limited to the dtFilterVon to dtFilterBis range. It is
        ' evaluated against the contents of mengencheck, which are emptied first.
        sSql = maxdosis_sql("mittelmaxdosisbruehe", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)
        ' Rows from earlier runs must be removed, or the comparison below would report them again.
        conn.Execute("delete from mengencheck")
        rs.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            rs2.Open("Select * from mengencheck", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do
                rs2.AddNew()
                rs2.Fields("code").Value = rs.Fields("code").Value
                rs2.Fields("Jahr").Value = rs.Fields("pflanzdatum").Value
                rs2.Fields("wiese").Value = rs.Fields("wiesenname").Value
                rs2.Fields("sorte").Value = rs.Fields("sortenname").Value
                rs2.Fields("handelsname").Value = rs.Fields("handelsname").Value
                rs2.Fields("flaeche").Value = rs.Fields("flaeche").Value
                rs2.Fields("einheit").Value = rs.Fields("einheit").Value
                rs2.Fields("gesamtmenge").Value = rs.Fields("gesamtmenge").Value
                rs2.Fields("menge_hl").Value = rs.Fields("menge_hl").Value
                rs2.Fields("hl").Value = rs.Fields("hl").Value
                If chkDruckKonz.Checked = True Then
                    ' With chkDruckKonz checked, the reference amount is divided by the
                    ' concentration. For example, referenz 0.6 and konzentration 2 store 0.3.
                    ' Otherwise referenz is copied unchanged.
                    rs2.Fields("referenzmittel").Value = rs.Fields("referenz").Value / rs.Fields("konzentration").Value
                Else
                    rs2.Fields("referenzmittel").Value = rs.Fields("referenz").Value
                End If
                rs2.Fields("konzentration").Value = rs.Fields("konzentration").Value
                rs2.Fields("buchungsnr").Value = rs.Fields("buchungsnr").Value
                rs2.Fields("buchungsdatum").Value = rs.Fields("buchungsdatum").Value
                ' maxdosisbruehe is stored as MaxDosisMittel, the limit that ReferenzMittel is
                ' compared against below.
                rs2.Fields("maxdosismittel").Value = rs.Fields("maxdosisbruehe").Value
                rs2.Update()
                rs.MoveNext()
            Loop Until rs.EOF = True
            rs2.Close()
        End If
        rs.Close()
        sSql = "SELECT Code, Jahr, Wiese, Sorte, Handelsname, MaxDosisMittel, Flaeche, Buchungsnr, Buchungsdatum, ReferenzMittel, Einheit, Gesamtmenge, Menge_hl, hl"
        sSql &= " FROM MengenCheck"
        ' Only copied rows whose reference amount is above the stored maximum dose are selected.
        sSql &= " WHERE(ReferenzMittel > MaxDosisMittel)"
        rs.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = True And rs.BOF = True Then
            meldung &= "Keine Überschreitungen der Mittelmaximaldosis/Hl vorhanden !"
            rs.Close()
        Else
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                ' GetDaten runs the same overrun query again to supply the report. The ADO
                ' recordset was used only to test whether any rows exist.
                rdr = GetDaten(sSql)
                LLSpritz.SetDataBinding(rdr)
                Call LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\" & "maxdosiskontrollemittelbruehe.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, MyBase.Handle, "MaxDosisKonrolle/Hl Mittel", False, "")
            Catch ex As ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rs.Close()
            ' Leaving here skips the information message, which is shown only when there are no
            ' overruns.
            Exit Sub
        End If
        If meldung <> "" Then
            MsgBox(meldung, MsgBoxStyle.Information, "Kontrolle Maximaldosierung Mittel/Hl")
        End If
    End Sub
End Class
