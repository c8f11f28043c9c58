' Runs a chain of maximum-dose checks on the treatments in the form's date range and prints the
' first check that finds overruns. It also opens the report designer for one of those layouts and
' opens an online farm diary for the selected farm. The dose handler runs four checks in a fixed
' order. Each check builds SQL and tests whether it returns rows; if it does, it re-reads the same
' SQL through GetDaten, binds that reader to LLSpritz, prints and leaves the handler, so later
' checks run only when every earlier one came back empty. The third check first refills the
' scratch table mengencheck and then queries it. All of them share the connection conn, the report
' component LLSpritz and the reports folder under sAppPath.
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    Private Sub cmdMaxdosis_Click(sender As Object, e As EventArgs) Handles cmdMaxdosis.Click
        Dim strSQL As String = ""
        Dim rsData As New ADODB.Recordset
        Dim rsCursor As New ADODB.Recordset
        Dim rdr As OleDb.OleDbDataReader = Nothing

        ' Collects one "nothing found" line per empty check; it is shown only if all four checks
        ' finish without finding rows.
        Dim meldung As String = ""


        ' The DoEvents calls on both sides of clearing let the now-visible, emptied text box
        ' repaint before the long-running work starts.
        Application.DoEvents()
        rchAnzeige.Visible = True
        rchAnzeige.Text = ""
        Application.DoEvents()
        ' The new status line is put in front of the existing text, so the newest step always
        ' appears at the top.
        rchAnzeige.Text = vbCrLf & "Kontrolle Maximaldosis pro Ha/Behandlung wird gestartet ! Bitte haben Sie ein wenig Geduld" & vbCrLf & vbCrLf & rchAnzeige.Text & vbCrLf
        ' Pauses three seconds on the UI thread, so the message stays readable before the query
        ' starts.
        Threading.Thread.Sleep(3000)
        ' Builds the first check ("pflproanw") from the two filter dates and the checkbox state;
        ' every later check passes the same filter values.
        strSQL = maxdosis_sql("pflproanw", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        Me.Cursor = Cursors.WaitCursor
        ' This recordset is used only to test whether the query returns any rows; the report reads
        ' its data again through GetDaten.
        rsData.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
        ' EOF and BOF are both true only for an empty recordset, which here means no overrun was
        ' found.
        If rsData.EOF And rsData.BOF Then
            'Wenn keine Ueberschreitungen gefunden wurden:
            meldung = "Keine Überschreitungen der Maximaldosis pro Anwendung/Ha bei den Behandlungen vorhanden !" & vbCrLf
            rsData.Close()
            Me.Cursor = Cursors.Default
        Else
            Try
                ' Runs the same SQL a second time as an OleDb reader, because the report engine is
                ' bound to that reader and not to the ADO recordset.
                rdr = GetDaten(strSQL)
                LLSpritz.SetDataBinding(rdr)
                ' Unlike the later checks, this report runs in MultipleJobs mode instead of
                ' Preview.
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\maxdosiskontrolleanwendung.lst", False, evrilix.ListLabel13.LlPrintMode.MultipleJobs, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "MaxDosisKonrolle pro Anwendung", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                ' Closes the reader even when printing raises the caught report exception.
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rsData.Close()
            Me.Cursor = Cursors.Default
            'Funktion vorzeitig beedet
            Exit Sub
        End If

        rchAnzeige.Text = vbCrLf & "Kontrolle Maximaldosis pro Ha wird gestartet ! Bitte haben Sie ein wenig Geduld" & vbCrLf & vbCrLf & rchAnzeige.Text & vbCrLf
        Threading.Thread.Sleep(3000)
        ' Second check ("pfl"); it is reached only if the first check found nothing.
        strSQL = maxdosis_sql("pfl", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        Me.Cursor = Cursors.WaitCursor
        rsData.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
        If rsData.EOF And rsData.BOF Then
            'Wenn keine Ueberschreitungen gefunden wurden:
            meldung = meldung & "Keine Überschreitungen der Maximaldosis bei den Behandlungen vorhanden !" & vbCrLf
            rsData.Close()
            Me.Cursor = Cursors.Default
        Else
            Try
                rdr = GetDaten(strSQL)
                LLSpritz.SetDataBinding(rdr)
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\maxdosiskontrolle.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "MaxDosisKonrolle", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rsData.Close()
            Me.Cursor = Cursors.Default
            'Funktion vorzeitig beedet
            Exit Sub
        End If

        rchAnzeige.Text = vbCrLf & "Kontrolle Maximaldosis pro Ha abhängig von der Einsatzhäufigkeit wird gestartet ! Bitte haben Sie ein wenig Geduld" & vbCrLf & vbCrLf & rchAnzeige.Text & vbCrLf
        Threading.Thread.Sleep(3000)
        ' Third check ("pflproanw_new"); its rows are not printed directly but are first copied
        ' into mengencheck.
        strSQL = maxdosis_sql("pflproanw_new", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        Me.Cursor = Cursors.WaitCursor
        ' Empties the scratch table, so only rows from this run are grouped below.
        conn.Execute("delete from mengencheck")
        rsData.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
        ' The Do…Loop Until body runs at least once, so this non-empty test keeps it away from an
        ' empty recordset.
        If rsData.EOF = False And rsData.BOF = False Then
            ' A dynamic, optimistic cursor on the whole table is opened so that AddNew and Update
            ' can insert rows.
            rsCursor.Open("Select * from mengencheck", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do
                rsCursor.AddNew()
                ' Each copied row gets a fresh GUID from CreateGUID as its key.
                rsCursor.Fields("GUIDS").Value = CreateGUID()
                rsCursor.Fields("code").Value = rsData.Fields("code").Value
                ' The Jahr column is filled from the source's pflanzdatum.
                rsCursor.Fields("Jahr").Value = rsData.Fields("pflanzdatum").Value
                rsCursor.Fields("wiese").Value = rsData.Fields("wiesenname").Value
                rsCursor.Fields("sorte").Value = rsData.Fields("sortenname").Value
                rsCursor.Fields("handelsname").Value = rsData.Fields("handelsname").Value
                rsCursor.Fields("maxdosismittel").Value = rsData.Fields("maxdosisproanw").Value
                rsCursor.Fields("flaeche").Value = rsData.Fields("flaeche").Value
                rsCursor.Fields("einheit").Value = rsData.Fields("einheit").Value
                rsCursor.Fields("gesamtmenge").Value = rsData.Fields("gesamtmenge").Value
                rsCursor.Fields("menge_hl").Value = rsData.Fields("menge_hl").Value
                rsCursor.Fields("hl").Value = rsData.Fields("hl").Value
                ' Converts the total amount to an amount per hectare by multiplying by 10000,
                ' treating flaeche as square metres. For example, a gesamtmenge of 3 on a flaeche
                ' of 5000 gives 3 / 5000 * 10000 = 6.
                rsCursor.Fields("referenzmittel").Value = CDbl(IstNullN(rsData.Fields("gesamtmenge").Value)) / CDbl(IstNullN(rsData.Fields("flaeche").Value)) * 10000
                ' The source's mittelcode is stored as wirkstoffcode.
                rsCursor.Fields("wirkstoffcode").Value = IstNull(rsData.Fields("mittelcode").Value)
                rsCursor.Update()
                rsData.MoveNext()
            Loop Until rsData.EOF
            rsCursor.Close()
        End If
        rsData.Close()
        ' Sums Gesamtmenge over rows that match on every other column. ReferenzMittel is one of
        ' the grouping columns, so rows with different per-hectare values stay in separate groups.
        strSQL = "SELECT MengenCheck.Code, MengenCheck.Jahr, MengenCheck.Wiese, MengenCheck.Sorte, MengenCheck.Handelsname, MengenCheck.MaxDosisMittel, "
        strSQL = strSQL & " MengenCheck.Flaeche, MengenCheck.Einheit, SUM(MengenCheck.Gesamtmenge) AS Gesamtmenge, MengenCheck.ReferenzMittel, Betriebe.Firma"
        strSQL = strSQL & " FROM ((MengenCheck INNER JOIN"
        strSQL = strSQL & " Wiesenabschnitte ON MengenCheck.Code = Wiesenabschnitte.Code) INNER JOIN"
        ' The inner joins add the farm name, Firma; a mengencheck row whose Code has no matching
        ' Wiesenabschnitte or Betriebe row drops out.
        strSQL = strSQL & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
        strSQL = strSQL & " GROUP BY MengenCheck.Code, MengenCheck.Jahr, MengenCheck.Wiese, MengenCheck.Sorte, MengenCheck.Handelsname, MengenCheck.MaxDosisMittel, "
        strSQL = strSQL & " MengenCheck.Flaeche, MengenCheck.Einheit, MengenCheck.ReferenzMittel, Betriebe.Firma"
        ' Compares the stored per-hectare value with the maximum dose, not the summed Gesamtmenge.
        strSQL = strSQL & " HAVING (MengenCheck.ReferenzMittel > MengenCheck.MaxDosisMittel)"
        rsData.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
        If rsData.EOF And rsData.BOF Then
            'Wenn keine Ueberschreitungen gefunden wurden:
            meldung = meldung & "Keine Überschreitungen der Maximaldosis hinsichtlich der Einsatzhäufigkeitbei den Behandlungen vorhanden !" & vbCrLf
            rsData.Close()
            Me.Cursor = Cursors.Default
        Else
            Try
                rdr = GetDaten(strSQL)
                LLSpritz.SetDataBinding(rdr)
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\maxdosisEinsaetze.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "MaxDosisKonrolle", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rsData.Close()
            Me.Cursor = Cursors.Default
            'Funktion vorzeitig beedet
            Exit Sub
        End If

        rchAnzeige.Text = vbCrLf & "Kontrolle Maximaldosis Herbizide pro Ha wird gestartet ! Bitte haben Sie ein wenig Geduld" & vbCrLf & vbCrLf & rchAnzeige.Text & vbCrLf
        Threading.Thread.Sleep(3000)
        ' Last check ("herbizid"); its "nothing found" line has no trailing line break because
        ' nothing is appended after it.
        strSQL = maxdosis_sql("herbizid", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        Me.Cursor = Cursors.WaitCursor
        rsData.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
        If rsData.EOF And rsData.BOF Then
            'Wenn keine Ueberschreitungen gefunden wurden:
            meldung = meldung & "Keine Überschreitungen der Maximaldosis bei den Herbizidbehandlungen vorhanden !"
            rsData.Close()
            Me.Cursor = Cursors.Default
        Else
            Try
                rdr = GetDaten(strSQL)
                LLSpritz.SetDataBinding(rdr)
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\maxdosiskontrolleherbizid.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "MaxDosisKonrolle", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rsData.Close()
            Me.Cursor = Cursors.Default
            'Funktion vorzeitig beedet
            Exit Sub
        End If

        ' This point is reached only when all four checks were empty, so the box then lists four
        ' "nothing found" lines.
        If meldung <> "" Then
            MsgBox(meldung, MsgBoxStyle.Information, "Kontrolle Maximaldosierung")
        End If
    End Sub

    Private Sub cmdDesignMaxDosis_Click(sender As Object, e As EventArgs) Handles cmdDesignMaxDosis.Click
        Dim strSQL As String = ""

        ' Binds the data of the second check ("pfl"), so the designer opens that check's layout
        ' file with matching fields available.
        strSQL = maxdosis_sql("pfl", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(strSQL)
            LLSpritz.SetDataBinding(rdr)
            ' Design opens the layout for editing instead of printing it.
            LLSpritz.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\maxdosiskontrolle.lst", False)
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the online farm diary for the selected farm. Both associations need a stored username
    ''' and password, but only the GARVIVO branch uses them, to obtain a ticket.
    ''' </summary>
    Private Sub cmdAutologin_Click(sender As Object, e As EventArgs) Handles cmdAutologin.Click
        Dim strBetrieb As String = "", strPasswort As String = ""
        Dim rsBetrieb As New ADODB.Recordset
        Dim tBetrieb As mytxtItem
        Dim strHTTP As String = "", strSQL As String = "", strVerband As String = "", ticketid As String = ""


        'Betriebsdaten lesen
        If cboBetrieb.SelectedIndex > -1 Then
            ' The item's mysData value is used as the farm code in the query below.
            tBetrieb = CType(cboBetrieb.SelectedItem, mytxtItem)
            strBetrieb = tBetrieb.mysData
        Else
            strBetrieb = ""
        End If
        ' Without a selected farm there is no code to look up, so nothing further is read.
        If strBetrieb = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        strSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        strSQL = strSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        ' Single quotes in the code are doubled so the value stays one SQL string literal; the
        ' active flag is compared with what IstTrue returns for True.
        strSQL = strSQL & " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.Code = '" & Replace(strBetrieb, "'", "''") & "')"
        rsBetrieb.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rsBetrieb.EOF = False And rsBetrieb.BOF = False Then
            strHTTP = IstNull(rsBetrieb.Fields("dwlusername").Value)
            strPasswort = IstNull(rsBetrieb.Fields("dwlpassword").Value)
            strVerband = IstNull(rsBetrieb.Fields("verband").Value)
        Else
            ' Fallback: if the selected farm is inactive or has no joined dwlVermarktungsbetriebe
            ' row, the credentials come from the active farm flagged standard. Only the first row
            ' returned is read.
            rsBetrieb.Close()
            strSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
            strSQL = strSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
            strSQL = strSQL & " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.standard = " & IstTrue(True) & ")"
            rsBetrieb.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rsBetrieb.EOF = False And rsBetrieb.BOF = False Then
                strHTTP = IstNull(rsBetrieb.Fields("dwlusername").Value)
                strPasswort = IstNull(rsBetrieb.Fields("dwlpassword").Value)
                strVerband = IstNull(rsBetrieb.Fields("verband").Value)
            End If
        End If
        ' Closes the recordset that is open at this point, whichever of the two queries filled it.
        rsBetrieb.Close()

        ' Both a username (held in strHTTP) and a password must be present, even for the branch
        ' that does not use them.
        If strHTTP = "" Or strPasswort = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If
        Dim strURL As String = ""
        ' GARVIVO gets a ticket-based login URL; every other association value gets the fixed
        ' follow-up page.
        If strVerband = "GARVIVO" Then
            ' Exchanges the stored username, password and association for a ticket, which is
            ' appended to the login URL.
            ticketid = GetTicketid_user_pass(strHTTP, strPasswort, strVerband)
            strURL = "https://www.betriebsheft.garvivo.coop/vcontroller.aspx?TicketID=" & ticketid
        Else
            strURL = "https://qdb.vog.it:4371/rest/avant/vogqdb/qsNachreichung?addressing=keyfields&urioff&fields=fat&json"

        End If
        If strVerband = "GARVIVO" Then
            ' Passes the URL to Help.ShowHelp with frmMain as the parent.
            Help.ShowHelp(frmMain, strURL)
        Else
            ' Only the non-GARVIVO page asks for confirmation before opening.
            If MsgBox("Möchten Sie die VOG-Webseite für eine Kontrolle der Nachreichungen öffnen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Nachreichung VOG") = MsgBoxResult.Yes Then
                Help.ShowHelp(frmMain, strURL)
            End If
        End If
    End Sub

    Private Sub lblKontrolldatum_Click(sender As Object, e As EventArgs) Handles lblKontrolldatum.Click
        ' Clicking the label sets the deletion date to today, with no time part.
        dtLoeschdatum.Value = Now.Date
    End Sub

End Class
