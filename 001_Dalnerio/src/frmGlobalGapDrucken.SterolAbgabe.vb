' Partial form class whose handlers print or design a sterol-use report, swap machine codes in
' bookings, toggle a few form flags and fetch a farm's last submission. Both sterol handlers empty
' the mengencheck work table and refill it from the query built by maxdosis_sql, using the date
' pickers and chkKontrollGap. They then count rows for five fixed wirkstoffcode values and bind an
' OleDb reader from GetDaten to LLSpritz, so the table must be refilled before the grouping query
' runs. The handlers share conn, nWirtschaftsJahr, sAppPath and bDesigner with the rest of the
' class, and cmdGetAbgabe_Click reads a farm's stored login before calling getAbgabeVog.
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region


#Region "Steroleinsatz"
    ''' <summary>
    ''' Preview path. It prints only when the grouping query finds at least one row; otherwise it
    ''' shows the "no exceedances" message.
    ''' </summary>
    Private Sub cmdSterol_Click(sender As System.Object, e As System.EventArgs) Handles cmdSterol.Click

        Dim sSQL As String = ""
        Dim TMessage As String = ""

        Dim rssteroleinsatz, rsGetWirkstoff As ADODB.Recordset

        rssteroleinsatz = New ADODB.Recordset
        rsGetWirkstoff = New ADODB.Recordset

        sSQL = maxdosis_sql("wirkstoffeinsatzsum", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        ' Emptying the table first keeps rows from an earlier run with other dates or filters out
        ' of the count. Both sterol handlers rebuild this shared table in full.
        conn.Execute("delete from mengencheck")
        ' The rows are read once, in order.
        rssteroleinsatz.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' If the source query returns nothing, mengencheck stays empty, the grouping query below
        ' finds no rows and the message branch runs.
        If Not rssteroleinsatz.EOF And Not rssteroleinsatz.BOF Then
            ' Opened dynamic with optimistic locking so AddNew/Update can append rows.
            rsGetWirkstoff.Open("Select * from mengencheck", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rssteroleinsatz.EOF
                rsGetWirkstoff.AddNew()
                rsGetWirkstoff.Fields("code").Value = rssteroleinsatz.Fields("code").Value
                ' Source and target column names differ (pflanzdatum goes to Jahr, wiesenname to
                ' wiese, menge_einheit to wirkstoffmenge, bezeichnung to wirkstoff), so this
                ' mapping must follow any change to the maxdosis_sql column list.
                rsGetWirkstoff.Fields("Jahr").Value = rssteroleinsatz.Fields("pflanzdatum").Value
                rsGetWirkstoff.Fields("wiese").Value = rssteroleinsatz.Fields("wiesenname").Value
                rsGetWirkstoff.Fields("sorte").Value = rssteroleinsatz.Fields("sortenname").Value
                rsGetWirkstoff.Fields("handelsname").Value = rssteroleinsatz.Fields("handelsname").Value
                rsGetWirkstoff.Fields("flaeche").Value = rssteroleinsatz.Fields("flaeche").Value
                rsGetWirkstoff.Fields("maxdosismittel").Value = rssteroleinsatz.Fields("wirkmaxdosis").Value
                rsGetWirkstoff.Fields("einheit").Value = rssteroleinsatz.Fields("einheit").Value
                rsGetWirkstoff.Fields("gesamtmenge").Value = rssteroleinsatz.Fields("gesamtmenge").Value
                rsGetWirkstoff.Fields("menge_hl").Value = rssteroleinsatz.Fields("menge_hl").Value
                rsGetWirkstoff.Fields("hl").Value = rssteroleinsatz.Fields("hl").Value
                rsGetWirkstoff.Fields("wirkstoffmenge").Value = rssteroleinsatz.Fields("menge_einheit").Value
                rsGetWirkstoff.Fields("wirkstoff").Value = rssteroleinsatz.Fields("bezeichnung").Value
                rsGetWirkstoff.Fields("buchungsnr").Value = rssteroleinsatz.Fields("buchungsnr").Value
                rsGetWirkstoff.Fields("buchungsdatum").Value = rssteroleinsatz.Fields("buchungsdatum").Value
                rsGetWirkstoff.Fields("wirkstoffcode").Value = rssteroleinsatz.Fields("wirkstoffcode").Value
                ' The business year comes from the global nWirtschaftsJahr, not from the source
                ' row, so every inserted row carries the same year.
                rsGetWirkstoff.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                ' When mittelcodevb is "XXX", referenzmittel is not assigned and keeps whatever
                ' the new row defaults to.
                If rssteroleinsatz.Fields("mittelcodevb").Value <> "XXX" Then rsGetWirkstoff.Fields("referenzmittel").Value = rssteroleinsatz.Fields("mittelcodevb").Value
                rsGetWirkstoff.Update()
                rssteroleinsatz.MoveNext()
            Loop
            rsGetWirkstoff.Close()
        End If
        rssteroleinsatz.Close()

        ' The query counts rows for each Code, Jahr, Wiese, Sorte and wirkstoff, limited to the
        ' five listed codes, which are compared as text. For example, three mengencheck rows for
        ' one meadow and variety with code '2444' give wirkstoffeinsatz = 3.
        sSQL = "SELECT Code, Jahr, Wiese, Sorte, wirkstoff, COUNT(wirkstoffcode) AS wirkstoffeinsatz"
        sSQL = sSQL & " FROM MengenCheck"
        sSQL = sSQL & " WHERE (wirkstoffcode = '2444' OR"
        sSQL = sSQL & " wirkstoffcode = '2534' or wirkstoffcode ='2463' or wirkstoffcode ='2478' or wirkstoffcode ='2487')"
        sSQL = sSQL & " GROUP BY Code, Jahr, Wiese, Sorte, wirkstoff"

        ' This recordset only tests whether any group exists. It is closed at once, and the same
        ' SQL runs again through GetDaten to get the reader the report needs.
        rssteroleinsatz.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rssteroleinsatz.EOF And rssteroleinsatz.BOF Then
            TMessage = TMessage + "Keine Überschreitungen der Wirkstoffeinsätze !"
            rssteroleinsatz.Close()

        Else
            rssteroleinsatz.Close()

            ' The reader is declared outside Try so Finally can close it even if GetDaten or Print
            ' fails.
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = GetDaten(sSQL)
                LLSpritz.SetDataBinding(rdr)
                ' Opens a preview of reports\steroleinsatz.lst under sAppPath, with the form as
                ' the owner window.
                LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\steroleinsatz.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Kontrolle SSH")
            Catch Ex As evrilix.ListLabel13.ListLabelException
                ' Only ListLabel exceptions are caught here; any other exception leaves the
                ' handler.
                MessageBox.Show("Information: " & Ex.Message & vbNewLine & Ex.StackTrace & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try

            ' Leaving here skips the final message, so that message appears only in the no-rows
            ' branch.
            Exit Sub


        End If

        If TMessage <> "" Then MsgBox(TMessage, MsgBoxStyle.Information, "Kontrolle SSH")
    End Sub

    ''' <summary>
    ''' Design path. It fills mengencheck the same way but opens the designer without checking for
    ''' rows, so the layout can be edited even when the data is empty. Unlike the preview path, it
    ''' never writes referenzmittel.
    ''' </summary>
    Private Sub cmdDesignSterol_Click(sender As System.Object, e As System.EventArgs) Handles cmdDesignSterol.Click

        Dim sSQL As String = ""
        Dim TMessage As String = ""

        Dim rssteroleinsatz, rsGetWirkstoff As ADODB.Recordset

        rssteroleinsatz = New ADODB.Recordset
        rsGetWirkstoff = New ADODB.Recordset

        sSQL = maxdosis_sql("wirkstoffeinsatzsum", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        ' Clears the shared work table before the refill, as in the preview path.
        conn.Execute("delete from mengencheck")
        rssteroleinsatz.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rssteroleinsatz.EOF And Not rssteroleinsatz.BOF Then
            rsGetWirkstoff.Open("Select * from mengencheck", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rssteroleinsatz.EOF
                rsGetWirkstoff.AddNew()
                rsGetWirkstoff.Fields("code").Value = rssteroleinsatz.Fields("code").Value
                rsGetWirkstoff.Fields("Jahr").Value = rssteroleinsatz.Fields("pflanzdatum").Value
                rsGetWirkstoff.Fields("wiese").Value = rssteroleinsatz.Fields("wiesenname").Value
                rsGetWirkstoff.Fields("sorte").Value = rssteroleinsatz.Fields("sortenname").Value
                rsGetWirkstoff.Fields("handelsname").Value = rssteroleinsatz.Fields("handelsname").Value
                rsGetWirkstoff.Fields("flaeche").Value = rssteroleinsatz.Fields("flaeche").Value
                rsGetWirkstoff.Fields("maxdosismittel").Value = rssteroleinsatz.Fields("wirkmaxdosis").Value
                rsGetWirkstoff.Fields("einheit").Value = rssteroleinsatz.Fields("einheit").Value
                rsGetWirkstoff.Fields("gesamtmenge").Value = rssteroleinsatz.Fields("gesamtmenge").Value
                rsGetWirkstoff.Fields("menge_hl").Value = rssteroleinsatz.Fields("menge_hl").Value
                rsGetWirkstoff.Fields("hl").Value = rssteroleinsatz.Fields("hl").Value
                rsGetWirkstoff.Fields("wirkstoffmenge").Value = rssteroleinsatz.Fields("menge_einheit").Value
                rsGetWirkstoff.Fields("wirkstoff").Value = rssteroleinsatz.Fields("bezeichnung").Value
                rsGetWirkstoff.Fields("buchungsnr").Value = rssteroleinsatz.Fields("buchungsnr").Value
                rsGetWirkstoff.Fields("buchungsdatum").Value = rssteroleinsatz.Fields("buchungsdatum").Value
                rsGetWirkstoff.Fields("wirkstoffcode").Value = rssteroleinsatz.Fields("wirkstoffcode").Value
                ' As in the preview handler, every row is stamped with the global
                ' nWirtschaftsJahr.
                rsGetWirkstoff.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rsGetWirkstoff.Update()
                rssteroleinsatz.MoveNext()
            Loop
            rsGetWirkstoff.Close()
        End If
        rssteroleinsatz.Close()

        sSQL = "SELECT Code, Jahr, Wiese, Sorte, wirkstoff, COUNT(wirkstoffcode) AS wirkstoffeinsatz"
        sSQL = sSQL & " FROM MengenCheck"
        sSQL = sSQL & " WHERE (wirkstoffcode = '2444' OR"
        sSQL = sSQL & " wirkstoffcode = '2534' or wirkstoffcode ='2463' or wirkstoffcode ='2478' or wirkstoffcode ='2487')"
        sSQL = sSQL & " GROUP BY Code, Jahr, Wiese, Sorte, wirkstoff"
        ' The reader is always created and bound here, so the designer sees the grouped columns
        ' Code, Jahr, Wiese, Sorte, wirkstoff and wirkstoffeinsatz.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sSQL)
            LLSpritz.SetDataBinding(rdr)
            ' Opens the designer on the same project file that the preview handler prints.
            LLSpritz.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\steroleinsatz.lst", False)
        Catch Ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & Ex.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try


    End Sub

#End Region

    ''' <summary>
    ''' Fills in the machine codes first and then runs the swap with "0" as the second argument. The
    ''' other menu item passes the selected farm's data instead.
    ''' </summary>
    Private Sub AustauschMaschinenInBuchungToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AustauschMaschinenInBuchungToolStripMenuItem.Click

        MaschinenVBCodeNachtragen()

        GeraetecodeAustauschen("Message", "0")

    End Sub

    Private Sub chkTestsystemVOG_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTestsystemVOG.CheckedChanged

        If chkTestsystemVOG.Checked = True Then
            ' bDesigner simply mirrors the checkbox state.
            bDesigner = True
        ElseIf chkTestsystemVOG.Checked = False Then
            bDesigner = False
        End If
    End Sub

    Private Sub chkDruckKonz_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDruckKonz.CheckedChanged

        ' Keeps chk1Konz the opposite of chkDruckKonz: checking one clears the other.
        If chkDruckKonz.Checked = True Then
            chk1Konz.Checked = False
        ElseIf chkDruckKonz.Checked = False Then
            chk1Konz.Checked = True
        End If
    End Sub

    Private Sub AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem.Click

        Dim sGdat As String = ""

        ' A SelectedIndex of -1 means no farm is selected, so an empty string is passed to
        ' GeraetecodeAustauschen.
        If cboBetrieb.SelectedIndex > -1 Then
            Dim itm As mytxtItem = cboBetrieb.SelectedItem
            sGdat = itm.mysData
        Else
            sGdat = ""
        End If

        MaschinenVBCodeNachtragen()
        GeraetecodeAustauschen("Message", sGdat)
    End Sub

    Private Sub lblersteabgabe_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblersteabgabe.DoubleClick

        ' A double-click copies the first-delivery date into both the end filter and the control
        ' date.
        dtFilterBis.Value = dtErsteAbgabe.Value
        dtkontrolldatum.Value = dtErsteAbgabe.Value

    End Sub

    Private Sub cmdWarmup_Click(sender As System.Object, e As System.EventArgs) Handles cmdWarmup.Click

        Dim sJSON As String = ""

        ' Only the first 150 characters of the returned JSON are shown; Mid returns the whole
        ' string when it is shorter.
        sJSON = getDataAwsMongoMittel("710")

        MsgBox(Mid(sJSON, 1, 150), MsgBoxStyle.Information, "Test MongoDB")

    End Sub
    ''' <summary>
    ''' Looks up the selected active farm, reads its stored login and association, and queries the
    ''' last submission only for VOG. Every other association ends in an empty message box.
    ''' </summary>
    Private Sub cmdGetAbgabe_Click(sender As System.Object, e As System.EventArgs) Handles cmdGetAbgabe.Click
        Dim UUID As String = ""
        Dim Code As String = ""
        Dim onUserExtension As Boolean
        Dim UserName As String, Password As String
        Dim sSQL As String, n As Integer
        Dim rsSelect As ADODB.Recordset
        Dim itm As mytxtItem
        Dim sVerband As String, sAbgabe As String
        Code = ""

        sVerband = ""
        sSQL = ""
        rsSelect = New ADODB.Recordset
        sAbgabe = ""
        UserName = ""
        Password = ""
        n = 1

        ' Aktiv is compared with -1 when sAccess is 1 and with 1 otherwise. For example, sAccess =
        ' 1 produces WHERE (Betriebe.Aktiv = -1).
        If sAccess = 1 Then
            n = -1
        Else
            n = 1
        End If

        If cboBetrieb.SelectedIndex > -1 Then
            itm = cboBetrieb.SelectedItem
            Code = itm.mysData

        Else
            Code = ""
        End If

        sSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.UUID, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlVermarktungsbetriebe.Code as Vcode"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        ' Single quotes in the code are doubled before it is placed in the literal, so O'X becomes
        ' O''X. When no farm is selected, Code is empty and matches only a farm whose code is
        ' empty.
        sSQL = sSQL & " WHERE (Betriebe.Aktiv = " & n & ")" & " AND (Betriebe.Code = '" & Replace(Code, "'", "''") & "')"


        rsSelect.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' When no active farm matches, UserName and Password stay empty, and the check below stops
        ' the handler.
        If Not rsSelect.EOF And Not rsSelect.BOF Then

            UserName = IstNull(rsSelect.Fields("dwlusername").Value)
            Password = IstNull(rsSelect.Fields("dwlpassword").Value)
            sVerband = IstNull(rsSelect.Fields("verband").Value)
            UUID = IstNull(rsSelect.Fields("UUID").Value)
            onUserExtension = IstNullB(rsSelect.Fields("oidc").Value)
            ' Marketing codes "100" and "101" override the association to "GARVIVO". That means no VOG
            ' fetch happens for them.
            If rsSelect.Fields("vcode").Value = "100" Or rsSelect.Fields("vcode").Value = "101" Then sVerband = "GARVIVO"

        End If

        rsSelect.Close()

        ' If either value is empty, the handler stops before any remote call.
        If UserName = "" Or Password = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        ' Any other association, including the "GARVIVO" override, leaves sAbgabe empty.
        If sVerband = "VOG" Then

            sAbgabe = getAbgabeVog(UserName, Password, onUserExtension, UUID)

        End If


        MsgBox(sAbgabe, MsgBoxStyle.Information, "Letzte Abgabe")

    End Sub

    Private Sub AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem.Click


        ' Each click flips the fetch button between visible and hidden.
        If cmdGetAbgabe.Visible = True Then
            cmdGetAbgabe.Visible = False
        ElseIf cmdGetAbgabe.Visible = False Then
            cmdGetAbgabe.Visible = True
        End If

    End Sub

End Class
