Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

#Disable Warning BC42105 ' Function does not return a value on all code paths
#Disable Warning BC42105 ' Function does not return a value on all code paths

#Enable Warning BC42105 ' Function does not return a value on all code paths
#Enable Warning BC42105 ' Function does not return a value on all code paths
#Disable Warning BC42105 ' Function does not return a value on all code paths
#Disable Warning BC42105 ' Function does not return a value on all code paths

#Enable Warning BC42105 ' Function does not return a value on all code paths
#Enable Warning BC42105 ' Function does not return a value on all code paths
#Disable Warning BC42105 ' Function does not return a value on all code paths
#Disable Warning BC42105 ' Function does not return a value on all code paths

#Enable Warning BC42105 ' Function does not return a value on all code paths
#Enable Warning BC42105 ' Function does not return a value on all code paths

#Disable Warning BC42105 ' Function does not return a value on all code paths
#Disable Warning BC42105 ' Function does not return a value on all code paths
    ''' <summary>
    ''' Rebuilds the shared scratch table mengencheck from the active-substance query for the chosen
    ''' date range and GAP flag. It then rescales units, totals per section and substance, and
    ''' previews einsatzherbizide.lst. Any earlier contents of mengencheck are lost.
    ''' </summary>
    Private Sub cmdEinsatzHerbizide_Click(sender As System.Object, e As System.EventArgs) Handles cmdEinsatzHerbizide.Click
#Enable Warning BC42105 ' Function does not return a value on all code paths
#Enable Warning BC42105 ' Function does not return a value on all code paths
        Dim sql As String = ""
        Dim rsWirkstoffe As New ADODB.Recordset
        Dim msg As String = ""
        Dim rsgap As New ADODB.Recordset

        sql = DalnerioMod.maxdosis_sql("wirkstoffmaxdosis", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        ' The table is emptied before the recordset is opened. If the query returns no rows, the
        ' table stays empty and the report below finds nothing.
        DalnerioMod.conn.Execute("delete from mengencheck")

        rsWirkstoffe.Open(sql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' EOF and BOF both true means the result set is empty. In that case no insert cursor is
        ' opened.
        If Not rsWirkstoffe.EOF And Not rsWirkstoffe.BOF Then
            rsgap.Open("Select * from mengencheck", DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do Until rsWirkstoffe.EOF
                rsgap.AddNew()
                rsgap.Fields("code").Value = rsWirkstoffe.Fields("code").Value
                ' The Jahr column is filled from pflanzdatum, not from the booking date.
                rsgap.Fields("Jahr").Value = rsWirkstoffe.Fields("pflanzdatum").Value
                rsgap.Fields("wiese").Value = rsWirkstoffe.Fields("wiesenname").Value
                rsgap.Fields("sorte").Value = rsWirkstoffe.Fields("sortenname").Value
                rsgap.Fields("handelsname").Value = rsWirkstoffe.Fields("handelsname").Value
                rsgap.Fields("flaeche").Value = rsWirkstoffe.Fields("flaeche").Value
                rsgap.Fields("maxdosismittel").Value = rsWirkstoffe.Fields("maxdosis").Value
                rsgap.Fields("referenzmittel").Value = rsWirkstoffe.Fields("referenz").Value
                rsgap.Fields("einheit").Value = rsWirkstoffe.Fields("einheit").Value
                rsgap.Fields("gesamtmenge").Value = rsWirkstoffe.Fields("gesamtmenge").Value
                rsgap.Fields("menge_hl").Value = rsWirkstoffe.Fields("menge_hl").Value
                rsgap.Fields("hl").Value = rsWirkstoffe.Fields("hl").Value
                rsgap.Fields("wirkstoffmenge").Value = rsWirkstoffe.Fields("menge_einheit").Value
                rsgap.Fields("wirkstoff").Value = rsWirkstoffe.Fields("bezeichnung").Value
                rsgap.Fields("wirkstoffcode").Value = rsWirkstoffe.Fields("wirkstoffnr").Value
                rsgap.Fields("wirkreferenz").Value = rsWirkstoffe.Fields("wirkreferenz").Value
                rsgap.Fields("maxdosiswirkstoff").Value = rsWirkstoffe.Fields("wirkmaxdosis").Value
                rsgap.Update()
                rsWirkstoffe.MoveNext()
            Loop
            rsgap.Close()
        End If
        rsWirkstoffe.Close()

        rsgap.Open("Select * from mengencheck", DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rsgap.EOF And Not rsgap.BOF Then
            Do Until rsgap.EOF
                ' The rows are rescaled after insert, not while copying. For units whose first
                ' letter is M or G (case-insensitive), three columns are divided by 1000, so 2500
                ' becomes 2.5. hl, wirkstoffmenge and maxdosismittel are left unscaled. Other
                ' units are not changed.
                If UCase(Mid(rsgap.Fields("einheit").Value, 1, 1)) = "M" Or UCase(Mid(rsgap.Fields("einheit").Value, 1, 1)) = "G" Then
                    rsgap.Fields("Menge_hl").Value /= 1000
                    rsgap.Fields("maxdosiswirkstoff").Value /= 1000
                    rsgap.Fields("gesamtmenge").Value /= 1000
                End If
                ' Update runs on every row, including rows that were not rescaled.
                rsgap.Update()
                rsgap.MoveNext()
            Loop
        End If
        rsgap.Close()

        sql = "SELECT MengenCheck.Code, MengenCheck.Jahr, MengenCheck.Wiese, MengenCheck.Sorte, MengenCheck.Flaeche, MengenCheck.wirkstoff, "
        ' Per-hectare amount is Menge_hl * hl / Flaeche * 10000 * wirkstoffmenge / 100. For
        ' example, 0.5 * 4 / 5000 * 10000 = 4, and 4 * 50 / 100 = 2. A row with Flaeche 0 makes
        ' the division fail.
        sql &= " SUM(MengenCheck.Menge_hl * MengenCheck.hl / MengenCheck.Flaeche * 10000 * MengenCheck.wirkstoffmenge / 100) AS Wirkreferenz, "
        sql &= " SUM(MengenCheck.Gesamtmenge) AS Gesamtmenge, SUM(MengenCheck.Gesamtmenge / MengenCheck.Flaeche * 10000) AS GesamtmengeHA, "
        sql &= " Wirkstoffe.MaxDosis AS MaxWirkstoffDosis"
        sql &= " FROM (MengenCheck INNER JOIN"
        sql &= " Wirkstoffe ON MengenCheck.wirkstoffcode = Wirkstoffe.Code)"
        sql &= " GROUP BY MengenCheck.Code, MengenCheck.Jahr, MengenCheck.Wiese, MengenCheck.Sorte, MengenCheck.Flaeche, MengenCheck.wirkstoff,  Wirkstoffe.MaxDosis"
        sql &= " ORDER BY MengenCheck.Wirkstoff, MengenCheck.Wiese, MengenCheck.Jahr, Mengencheck.Sorte"


        ' This cursor only tests whether there are any rows. The report data is fetched again from
        ' the same SQL through GetDaten.
        rsWirkstoffe.Open(sql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rsWirkstoffe.EOF And rsWirkstoffe.BOF Then
            msg &= "Keine Herbizidbehandlungen vorhanden !"
            rsWirkstoffe.Close()
        Else
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = DalnerioMod.GetDaten(sql)
                Me.LLSpritz.SetDataBinding(rdr)
                Me.LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\einsatzherbizide.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Einsatz Herbizide/Ha", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rsWirkstoffe.Close()
            ' The method leaves here once the preview is shown, so msg is displayed only when
            ' there was nothing to print.
            Exit Sub
        End If

        If msg <> "" Then
            MsgBox(msg, MsgBoxStyle.Information, "Einsatz Herbizide/Ha")
        End If

    End Sub

#Disable Warning BC42105 ' Function does not return a value on all code paths
#Disable Warning BC42105 ' Function does not return a value on all code paths
    ''' <summary>
    ''' Previews wirkstoffgruppeeinsatz.lst for sections whose yearly per-hectare amount of
    ''' substance group 5 is over the threshold. With bSql left True, that threshold is 0.
    ''' </summary>
    Private Sub cmdEinsatzWirkstoffgruppen_Click(sender As System.Object, e As System.EventArgs) Handles cmdEinsatzWirkstoffgruppen.Click
#Enable Warning BC42105 ' Function does not return a value on all code paths
#Enable Warning BC42105 ' Function does not return a value on all code paths
        Dim sql As String = ""
        Dim rsWirkstoffe As New ADODB.Recordset
        Dim msg As String = ""
        Dim rsMenge As New ADODB.Recordset

        sql = wirkgruppeMengeOhneWNR(chkKontrollGap.Checked)

        rsWirkstoffe.Open(sql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If rsWirkstoffe.EOF And rsWirkstoffe.BOF Then
            msg &= "Keine Überschreitungen der Maximalmenge Jahr/Ha der Wirkstoffgruppen !"
            rsWirkstoffe.Close()
        Else
            Dim rdr As OleDb.OleDbDataReader = Nothing
            Try
                rdr = DalnerioMod.GetDaten(sql)
                Me.LLSpritz.SetDataBinding(rdr)
                Me.LLSpritz.Print(0, evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\wirkstoffgruppeeinsatz.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Kontrolle Maximalmenge Jahr/Ha der Wirkstoffgruppen", False, "")
            Catch ex As evrilix.ListLabel13.ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf & ex.StackTrace & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
            rsWirkstoffe.Close()
            Exit Sub
        End If

        If msg <> "" Then
            MsgBox(msg, MsgBoxStyle.Information, "Kontrolle Maximalmenge Jahr/Ha der Wirkstoffgruppen")
        End If

    End Sub

#Disable Warning BC42105 ' Function does not return a value on all code paths
#Disable Warning BC42105 ' Function does not return a value on all code paths
    ''' <summary>
    ''' With bSql True, returns the SQL text and the HAVING threshold is 0. With bSql False, returns
    ''' one message line per matching section and the threshold is 3000. In both modes the query is
    ''' run once here to build the text, even when only the SQL is returned.
    ''' </summary>
    Private Function wirkgruppeMengeOhneWNR(ByVal gap As Boolean, Optional ByVal bSql As Boolean = True) As String
#Enable Warning BC42105 ' Function does not return a value on all code paths
#Enable Warning BC42105 ' Function does not return a value on all code paths
        Dim anModifier As Integer = 0
        Dim anAbschnitte As Integer = 0
        Dim anWirkstoffOld As Integer = 0
        Dim asWirkstoff As String = ""
        Dim sKont As String = ""
        Dim maxwirkstoffgruppemenge As Single = 0
        If Not bSql Then maxwirkstoffgruppemenge = 3000


        Dim rsTemp As New ADODB.Recordset
        Dim sqlgruppe As String = ""

        Dim rs As New ADODB.Recordset


        Dim sql As Object = ""

        sql = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Betriebe.Firma, Wiesenabschnitte.Flaeche, "
        sql &= " Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche,"
        ' sAccess = 1 selects Access syntax, where Val turns the text column Menge_Einheit into a
        ' number. Otherwise decimal(10,3) is used, which allows at most 7 digits before the
        ' decimal point.
        If DalnerioMod.sAccess = 1 Then
            ' Here the factor is / 1000, while the herbicide report uses / 100. For example, 0.5 *
            ' 4 / 5000 * 10000 * 250 / 1000 = 1. wirkreferenz is per hectare and Wirkgruppenmenge
            ' is the total without area.
            sql &= " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * Val(MittelWirkstoffe.Menge_Einheit) / 1000) AS wirkreferenz, "
            sql &= " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl * Val(MittelWirkstoffe.Menge_Einheit) / 1000) AS Wirkgruppenmenge"
        Else
            sql &= " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * cast(MittelWirkstoffe.Menge_Einheit as decimal(10,3)) / 1000) AS wirkreferenz, "
            sql &= " SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl * cast(MittelWirkstoffe.Menge_Einheit as decimal(10,3)) / 1000) AS Wirkgruppenmenge"
        End If
        sql &= " FROM ((((((Mittel INNER JOIN"
        sql &= " ((Buchung INNER JOIN"
        sql &= " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sql &= " BuchungWiesenabschnitte ON Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr AND "
        sql &= " Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr) ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
        sql &= " (Wiesenabschnitte INNER JOIN"
        sql &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sql &= " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) INNER JOIN"
        sql &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sql &= " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sql &= " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code)"
        If DalnerioMod.sAccess = 1 Then
            ' The dates are built from the DateTimePicker values converted to text by the current
            ' culture. The SQL Server branch writes them as dd.mm.yyyy for style 104. BETWEEN
            ' includes both ends.
            sql &= " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.gap = " & DalnerioMod.IstTrue(gap) & ") AND (Wirkstoffe.WirkstoffgruppeCode = '5') AND (Mittel.Mittelart <> '5') AND (Buchung.Buchungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
        Else
            sql &= " WHERE (Buchung.BuchungsartCode = '6' OR Buchung.BuchungsartCode ='1' OR Buchung.BuchungsartCode ='2') AND (Buchung.gap = " & DalnerioMod.IstTrue(gap) & ") AND (Wirkstoffe.WirkstoffgruppeCode = '5') AND (Mittel.Mittelart <> '5') AND (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
        End If
        sql &= " GROUP BY Wiesenabschnitte.Code, Wiesenabschnitte.Pflanzdatum, Wiesen.Wiesenname, Sorten.Sortenname, Betriebe.Firma, Wiesenabschnitte.Flaeche, "
        sql &= " Wiesenabschnitte.Bruttoflaeche, Wiesenabschnitte.Markflaeche"
        If DalnerioMod.sAccess = 1 Then
            ' HAVING cannot use the alias, so the SUM is written out again. It must stay identical
            ' to the wirkreferenz expression above in both branches.
            sql &= " HAVING (SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * Val(MittelWirkstoffe.Menge_Einheit) / 1000) > " & maxwirkstoffgruppemenge & ")"
        Else
            sql &= " HAVING (SUM(BuchungMittel.Menge_hl * BuchungWiesenabschnitte.hl / BuchungWiesenabschnitte.Flaeche * 10000 * cast(MittelWirkstoffe.Menge_Einheit as decimal(10,3)) / 1000) > " & maxwirkstoffgruppemenge & ")"
        End If
        sql &= " ORDER BY Betriebe.Firma, Wiesen.Wiesenname, Sorten.Sortenname"

        rsTemp.Open(sql, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        Do While Not rsTemp.EOF And Not rsTemp.BOF

            ' Each row appends one line to the text. When no section is over the threshold, the
            ' result is an empty string.
            sKont = sKont & " " & "Überschreitung Kupfer (BIO 3.000 gr/Jahr/Ha, AGRIOS 4.000 gr/Jahr/Ha): " & rsTemp.Fields("wiesenname").Value & " " & rsTemp.Fields("sortenname").Value & " " & rsTemp.Fields("pflanzdatum").Value & " - Menge Jahr/Ha: " & Format(rsTemp.Fields("wirkreferenz").Value, "N2") & " gr " & vbCrLf
            rsTemp.MoveNext()
        Loop
        rsTemp.Close()


        If bSql = False Then
            wirkgruppeMengeOhneWNR = sKont
        Else
            wirkgruppeMengeOhneWNR = sql
        End If


    End Function
#Disable Warning BC42105 ' Function does not return a value on all code paths
#Disable Warning BC42105 ' Function does not return a value on all code paths
    Private Sub cmdDesignWirkstoffgruppenMenge_Click(sender As System.Object, e As System.EventArgs) Handles cmdDesignWirkstoffgruppenMenge.Click
#Enable Warning BC42105 ' Function does not return a value on all code paths
#Enable Warning BC42105 ' Function does not return a value on all code paths
        Dim sql As String = ""
        Dim rsWirkstoffe As New ADODB.Recordset
        Dim msg As String = ""
        Dim rsMenge As New ADODB.Recordset

        ' The designer gets its data from DalnerioMod.wirkgruppeMengeJahr, not from
        ' wirkgruppeMengeOhneWNR. It opens the same .lst file as the print button, so both data
        ' sources feed one layout.
        sql = DalnerioMod.wirkgruppeMengeJahr(chkKontrollGap.Checked, True)

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = DalnerioMod.GetDaten(sql)
            Me.LLSpritz.SetDataBinding(rdr)
            Me.LLSpritz.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, DalnerioMod.sAppPath & "\reports\wirkstoffgruppeeinsatz.lst", False)
        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub


    Private Sub DosishlUndEinheitFürAlleMittelAktWirtschaftsjahrAusbessernToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub WitterungAnpassenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WitterungAnpassenToolStripMenuItem.Click
        Dim intMessage As MsgBoxResult = MsgBox("Sind Sie sicher, dass Sie die Witterung bei allen Buchungen des aktuellen Wirtschaftsjahres anpassen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Witterung anpassen")
        ' Only Yes runs the change. Any other answer leaves the bookings untouched.
        If intMessage = vbYes Then
            Call WitterungAnpassen(CDate("01.01.1970"))
        End If
    End Sub

    Private Sub AnpassenRefFlächeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AnpassenRefFlächeToolStripMenuItem.Click
        Dim intMessage As MsgBoxResult = MsgBox("Sind Sie sicher, dass Sie diese Änderungen an den Buchungen vornehmen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Buchungsänderungen vornehmen")
        If intMessage = vbYes Then
            ' The five steps run one after another after a single confirmation. If one of them
            ' throws, the steps already done stay applied and the success message is not shown.
            Call DalnerioMod.ReferenzflaecheWABFestlegen(False)
            Call DalnerioMod.austauschflaechebuchung(False)
            Call DalnerioMod.calcwassermengeWAB(False, True)
            Call DalnerioMod.saveNormalKonzBuchung(1, False)
            Call DalnerioMod.WiesenabHlMittelCalc(False)
            ' The message names the steps in the order they are called.
            MsgBox("Die Änderungen (Ref. Fläche zuweisen/Flächenaustausch Buchungen/Neuberechnung hl/Konzentration/Mittelberechnung Buchung) wurden durchgeführt !", MsgBoxStyle.Information, "Durchgeführte Änderungen")
        End If
    End Sub

    Private Sub VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem.Click
        ' This bulk change runs without a confirmation prompt.
        Call DalnerioMod.GeraetecodeNachtragen("Message")
    End Sub
End Class
