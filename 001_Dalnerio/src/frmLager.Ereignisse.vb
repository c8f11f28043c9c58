' Handles the stock form's events: choosing a farm business, carrying year-end stock into the next
' financial year, deleting and seeding stock rows, and opening the stock report designer, preview
' or printer. The business code comes from the selected item in cboBetrieb, and the year from the
' shared field nJahr, which cboWirtschaftsjahr sets. SQL goes through CreateSqlCommand, which
' binds values to the ? placeholders in order. The report handlers first bind LLlager to a reader
' from InitDataReader, pick a .lst file by the radPfl/radDuenger choice, and close the reader in
' Finally.
Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

#Region "Ansicht/Printing"
    Private Sub radHeute_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radHeute.CheckedChanged
        If radHeute.Checked = True Then
            ' Builds a day.month.year string from today, which is converted to a date on
            ' assignment. Only checking the option sets the date; unchecking leaves dtFilterBis
            ' unchanged.
            dtFilterBis.Value = Now.Day & "." & Now.Month & "." & Now.Year
        End If
    End Sub
    Private Sub cmdLoadBetrieb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLoadBetrieb.Click
        Dim rs As New ADODB.Recordset
        Dim selitem As mytxtItem
        Dim sBnr As String = ""

        selitem = cboBetrieb.SelectedItem
        ' The selected item's data holds the business code. Its display text goes into the stock
        ' window title after the means for that code are loaded.
        sBnr = selitem.mysData
        FindLagermittel(sBnr)
        fLager.Text = "Lager - " & selitem.mysShowText
        ' The stock figures are recalculated after FindLagermittel so they match the newly loaded
        ' business.
        Lagerberechnung(False, False)

    End Sub

    Private Sub LLlager_AutoDefineNewPage(ByVal sender As System.Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LLlager.AutoDefineNewPage
        Dim selitem As mytxtItem
        Dim sBbez As String = ""

        selitem = cboBetrieb.SelectedItem
        sBbez = selitem.mysShowText
        ' These values are added on each new report page, so the printout shows the currently
        ' selected business and the filter date as text.
        LLlager.Variables.Add("Betrieb", sBbez, evrilix.ListLabel13.LlFieldType.FieldTypeText)
        LLlager.Variables.Add("Datum", dtFilterBis.Value, evrilix.ListLabel13.LlFieldType.FieldTypeText)
    End Sub

    ''' <summary>
    ''' Appends one input parameter per value, in the given order, so the values must match the
    ''' order of the ? marks in sqlstr. The year values used by callers are joined into the SQL text
    ''' and are not passed here.
    ''' </summary>
    Private Function CreateSqlCommand(ByVal sqlstr As String, ByVal ParamArray werte() As String) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sqlstr
        For Each wert As String In werte
            ' A Nothing value is sent as an empty string.
            Dim wertText As String = If(wert, "")
            ' The declared size is the text length, but at least 1, so an empty value still gets a
            ' positive size: "ab" gives 2, "" gives 1.
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(wertText.Length, 1), wertText))
        Next
        Return cmd
    End Function

    Private Sub DesignToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesignToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset
        Dim sqlstr As String
        Dim selItem As mytxtItem
        Dim sBnr As String = ""
        Dim sBGenossenschaft As String = ""
        sqlstr = ""
        Dim activ As Integer = 1
        ' The standard flag is compared with -1 when sAccess is 1 and with 1 otherwise.
        If sAccess = 1 Then
            activ = -1
        Else
            activ = 1
        End If

        'erst mal den betrieb ermitteln
        selItem = cboBetrieb.SelectedItem
        sBnr = selItem.mysData

        'wenn nix da dann ist der Standardbetrieb gemeint
        If sBnr = "" Then
            ' With no business selected, the business flagged as standard is used. If none exists,
            ' the user is told and the handler stops before any report work.
            rs.Open("Select Code from betriebe where standard = " & activ, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                sBnr = rs.Fields("Code").Value
            Else
                MsgBox("Sie haben keinen Betrieb als Standardbetrieb deklariert und es wurde kein Betrieb ausgewählt", vbOKOnly + vbCritical, "Betrieb auswählen")
                rs.Close()
                Exit Sub
            End If
            rs.Close()
        End If
        'Details zu Vermarktungsbetrieb ermitteln
        sqlstr = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sqlstr = sqlstr & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sqlstr = sqlstr & " WHERE (Betriebe.Code = ?)"

        ' Looks up the association through the join on Vermarktungsbetrieb. If no row matches,
        ' sBGenossenschaft stays empty and the message below is shown.
        rs.Open(CreateSqlCommand(sqlstr, sBnr), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            sBGenossenschaft = IstNull(rs.Fields("Verband").Value)
        End If
        rs.Close()


        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = InitDataReader()
            LLlager.SetDataBinding(rdr)
            ' The check runs after the data binding. An association other than GARVIVO or VOG opens no
            ' designer and shows no message.
            If sBGenossenschaft = "" Then
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", vbOKOnly + vbInformation, "Betrieb")
                cboBetrieb.Focus()
                ' Exit Sub inside Try still runs the Finally block, so the reader opened above is
                ' closed.
                Exit Sub
            End If
            ' The report file depends on both the option and the association. For example,
            ' radDuenger with "VOG" opens globalgaplager_vog_duenger.lst. If neither option is
            ' checked, nothing opens.
            If radPfl.Checked = True Then
                If sBGenossenschaft = "GARVIVO" Then
                    LLlager.Design(0, Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_garvivo_pfl.lst", False)
                ElseIf sBGenossenschaft = "VOG" Then
                    LLlager.Design(0, Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_vog_pfl.lst", False)
                End If

            ElseIf radDuenger.Checked = True Then
                If sBGenossenschaft = "GARVIVO" Then
                    LLlager.Design(0, Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_garvivo_duenger.lst", False)
                ElseIf sBGenossenschaft = "VOG" Then
                    LLlager.Design(0, Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_vog_duenger.lst", False)
                End If

            End If

        Catch LlEx As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " + LlEx.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    Private Sub MarkierungenEntfernenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkierungenEntfernenToolStripMenuItem.Click
        ' Uses the same routine as cmdResetLagerdruck.
        FindBetriebeDruck()
    End Sub

    Private Sub cmdResetLagerdruck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResetLagerdruck.Click
        FindBetriebeDruck()
    End Sub

    Private Sub cmdLagerUebernahme_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLagerUebernahme.Click
        Dim rs As New ADODB.Recordset
        Dim wjnr As Integer
        Dim selItem As mytxtItem
        Dim sBnr As String = ""
        Dim sBbez As String = ""
        Dim endmenge As Single = 0.0

        ' The source year is always the year before nJahr. For example, nJahr 2024 copies from
        ' 2023.
        wjnr = nJahr - 1

        selItem = cboBetrieb.SelectedItem
        sBnr = selItem.mysData
        sBbez = selItem.mysShowText

        ' Answering No leaves all data untouched.
        If MsgBox("Sind Sie sicher, dass Sie die Endbestände aller Dünger/Mittel (Lager: " & sBbez & ") des Wirtschaftsjahres " & wjnr & " auf das Wirtschaftsjahr " & nJahr & " übernehmen wollen ?", vbYesNo + vbQuestion, "Übernahme Endbestände") = vbNo Then
            Exit Sub
        End If
        rs.Open(CreateSqlCommand("Select * from lager where betriebscode = ? and wirtschaftsjahr =" & wjnr, sBnr), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' The end stock is Anfangsmenge minus Verbrauchsmenge plus Zukauf, with missing
                ' values passed through IstNullN. For example, 100 - 30 + 10 gives 80, which
                ' becomes the new year's Anfangsmenge.
                endmenge = IstNullN(rs.Fields("Anfangsmenge").Value) - IstNullN(rs.Fields("Verbrauchsmenge").Value) + IstNullN(rs.Fields("Zukauf").Value)
                ' Each source row is written separately into nJahr with its own means number,
                ' business and unit.
                CopyLagerUebernahme(rs.Fields("mittelnr").Value, nJahr, IstNull(rs.Fields("Betriebscode").Value), IstNull(rs.Fields("Einheitcode").Value), endmenge)
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
        ' The success message appears even when the previous year had no rows.
        MsgBox("Übernahme der Endbestände erfolgreich abgeschlossen !", vbOKOnly + vbInformation, "Übernahme Endbestände")
        FindLagermittel(sBnr)

    End Sub
    Private Sub CopyLagerUebernahme(ByVal mnr As String, ByVal wnr As Integer, ByVal bnrcode As String, ByVal einheit As String, ByVal endmenge As Single)
        Dim rs As New ADODB.Recordset
        ' Looks for an existing row for the same business, year and means number.
        rs.Open(CreateSqlCommand("Select * from lager where betriebscode=? and wirtschaftsjahr =" & wnr & " and mittelnr =?", bnrcode, mnr), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' A new row is added only when nothing matches. Otherwise the fields below overwrite the
        ' first matching row, so running the transfer again updates Anfangsmenge instead of adding
        ' a second row.
        If rs.EOF = True Then rs.AddNew()
        rs.Fields("Code").Value = CreateGUID()
        rs.Fields("betriebscode").Value = bnrcode
        rs.Fields("mittelnr").Value = mnr
        rs.Fields("einheitcode").Value = einheit
        rs.Fields("Wirtschaftsjahr").Value = wnr
        rs.Fields("anfangsmenge").Value = endmenge
        rs.Update()
        rs.Close()
    End Sub

    Private Sub LagerLöschenToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LagerLöschenToolStripMenuItem.Click
        Dim selItem As mytxtItem
        Dim sBnr As String = ""

        selItem = cboBetrieb.SelectedItem
        sBnr = selItem.mysData

        If MsgBox("Sind Sie sicher, dass Sie alle Mittel/Dünger aus dem aktuellen Lager , Wirtschaftsjahr " & nJahr & " löschen wollen ?", vbYesNo + vbQuestion, "Lager löschen") = vbYes Then
            ' Removes every stock row of the selected business for nJahr only; other years are
            ' kept.
            CreateSqlCommand("delete * from lager where betriebscode =? and wirtschaftsjahr =" & nJahr, sBnr).Execute()
            MsgBox("Alle Daten aus dem Lager, Wirtschaftsjahr " & nJahr & " gelöscht !", vbOKOnly + vbInformation, "Lagerlöschung")
            ' Recalculates after the delete so the view no longer shows the removed rows.
            Lagerberechnung(True, False)
        End If
    End Sub

    Private Sub SucheMittelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SucheMittelToolStripMenuItem.Click
        ' Reuses an open means window, or creates one as an MDI child of frmMain. In both cases it
        ' then searches by "Code".
        If FindForms("frmSpritzmittel") = False Then
            fMittel = New frmSpritzmittel
            fMittel.MdiParent = My.Forms.frmMain
            fMittel.Show()
        Else
            fMittel.BringToFront()
        End If
        fMittel.FindMittel("Code")

    End Sub

    Private Sub KombinationsfelderAktualisierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KombinationsfelderAktualisierenToolStripMenuItem.Click
        LoadGridCombos()
    End Sub

    Private Sub cboWirtschaftsjahr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWirtschaftsjahr.SelectedIndexChanged
        ' nJahr is the year used by the transfer, delete, seeding and lookups in this form. CInt
        ' raises an exception if the combo text is not a number.
        nJahr = CInt(cboWirtschaftsjahr.Text)
    End Sub

    Private Sub cmdInsertStammdaten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdInsertStammdaten.Click
        Dim rs As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim activ As Integer = 1
        If sAccess = 1 Then
            activ = -1
        Else
            activ = 1
        End If
        ' The active flag is compared with -1 or 1 in the same way as the standard flag in the
        ' design handler.
        rs.Open("select * from mittel where aktiv = " & activ, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' The existence check filters only on means number and year, not on business. A
                ' means that already has a row in nJahr for any business gets no new row.
                rs2.Open(CreateSqlCommand("select * from lager where mittelnr=? and wirtschaftsjahr =" & nJahr, IstNull(rs.Fields("code").Value)), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs2.EOF = True And rs2.BOF = True Then
                    ' The unit is copied from the means' einheitnr, and the row gets a new GUID as
                    ' its code.
                    rs2.AddNew()
                    rs2.Fields("Mittelnr").Value = rs.Fields("code").Value
                    rs2.Fields("einheitcode").Value = IstNull(rs.Fields("einheitnr").Value)
                    rs2.Fields("wirtschaftsjahr").Value = nJahr
                    ' Seeded rows carry an empty business code. The FindLagermittel("") call below
                    ' loads rows with that code.
                    rs2.Fields("Betriebscode").Value = ""
                    rs2.Fields("code").Value = CreateGUID()
                    rs2.Update()
                End If
                rs2.Close()
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
        FindLagermittel("")
        MsgBox("Alle Stammdaten hinzugefügt", vbOKOnly + vbInformation, "Stammdaten hinzufügen")
    End Sub
    Private Sub DesignKomplettToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesignKomplettToolStripMenuItem.Click
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = InitDataReader()
            LLlager.SetDataBinding(rdr)
            ' The complete reports do not depend on the association, only on the radPfl/radDuenger
            ' choice.
            If radPfl.Checked = True Then
                LLlager.Design(0, Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_komplett_pfl.lst", False)
            ElseIf radDuenger.Checked = True Then
                LLlager.Design(0, Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_komplett_duenger.lst", False)
            End If
        Catch LlEx As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " + LlEx.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    Private Sub cmdPreviewAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreviewAll.Click
        ' The stock is recalculated before the reader is created, so the preview shows current
        ' figures.
        Lagerberechnung(True, True)
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = InitDataReader()
            LLlager.SetDataBinding(rdr)
            If radPfl.Checked = True Then
                ' PrintModeDisplay shows a preview window instead of sending the report to a
                ' printer.
                LLlager.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_komplett_pfl.lst", False, evrilix.ListLabel13.LlPrintMode.PrintModeDisplay, evrilix.ListLabel13.LlBoxType.StandardBox, Handle, "Lagerausdruck", False, "")
            ElseIf radDuenger.Checked = True Then
                LLlager.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_komplett_duenger.lst", False, evrilix.ListLabel13.LlPrintMode.PrintModeDisplay, evrilix.ListLabel13.LlBoxType.StandardBox, Handle, "Lagerausdruck", False, "")
            End If


        Catch LlEx As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " + LlEx.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    Private Sub cmdPrintAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintAll.Click
        ' The same recalculation as the preview comes first. The Print call then uses
        ' PrintModePrinter and passes True where the preview passes False.
        Lagerberechnung(True, True)
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = InitDataReader()
            LLlager.SetDataBinding(rdr)
            If radPfl.Checked = True Then
                LLlager.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_komplett_pfl.lst", False, evrilix.ListLabel13.LlPrintMode.PrintModePrinter, evrilix.ListLabel13.LlBoxType.StandardBox, Handle, "Lagerausdruck", True, "")
            ElseIf radDuenger.Checked = True Then
                LLlager.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\globalgaplager_komplett_duenger.lst", False, evrilix.ListLabel13.LlPrintMode.PrintModePrinter, evrilix.ListLabel13.LlBoxType.StandardBox, Handle, "Lagerausdruck", True, "")
            End If

        Catch LlEx As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " + LlEx.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    Private Sub EinheitenAktualisierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EinheitenAktualisierenToolStripMenuItem.Click
        ' Units are updated first, and the recalculation then uses the updated units.
        EinheitenLagerAktualisieren()
        Lagerberechnung(False, False)
    End Sub

#End Region

End Class
