' Builds report queries over meadow sections and hands their readers to LL for printing or layout
' design. It downloads per-section vegetation-year records into the dwlvegetationsjahr table, and
' it recalculates herbicide amounts from values typed on the form. The print and design handlers
' assemble SQL text, open a reader through GetDaten and close it in Finally. The download handler
' first reads the selected business's stored login data and turns it into a key with
' GetTicketid_user_pass. It then empties dwlvegetationsjahr, fetches XML through
' sGARVIVOSoapDaten.getVegetationsjahr and passes the root node to get_dwlVegetationsjahr, which
' inserts one row per record. Several steps branch on sAccess = 1, which picks -1 or 1 as the
' active-flag value and decides whether decimal points are turned into commas.
Imports System.Xml
Imports ADODB

Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Katasterdaten query from the culture and business combos and passes the reader to
    ''' LL.Print with reports\Katasterdaten.lst under sAppPath in preview mode. Only a
    ''' ListLabelException is caught and shown as an information box; any other exception propagates
    ''' after Finally has closed the reader.
    ''' </summary>
    Private Sub cmdDruck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDruck.Click


        Dim wiesenabshnitte As New System.Text.StringBuilder
        Dim dwlBetriebeobj As mytxtItem
        Dim dwlDruckenKulturObj As mytxtItem

        Dim KulturCode As String
        Dim BetriebsCode As String

        Dim iGap As Integer
        iGap = 1

        KulturCode = ""
        BetriebsCode = ""
        Dim Aktiv As Integer
        ' When sAccess is 1 the active flag is compared with -1, otherwise with 1; the same value
        ' goes into the WHERE clause below.
        Aktiv = 1
        If sAccess = 1 Then
            Aktiv = -1
        Else
            Aktiv = 1
        End If
        ' The culture filter treats index 0 as "no filter", so index 0 and no selection both fall
        ' to the LIKE branch. Single quotes are doubled so a code such as O'X stays inside the SQL
        ' literal.
        If cboDruckenKulturfilter.SelectedIndex > 0 Then
            dwlDruckenKulturObj = CType(cboDruckenKulturfilter.SelectedItem, mytxtItem)
            KulturCode = "(Wiesenabschnitte.Kulturcode = '" & Replace(dwlDruckenKulturObj.mysData, "'", "''") & "')"
        Else
            ' LIKE '%' passes every non-NULL Kulturcode; under SQL comparison rules a row whose
            ' Kulturcode is NULL does not satisfy it.
            KulturCode = "(Wiesenabschnitte.Kulturcode Like '%')"
        End If


        ' Any selected business, index 0 included, restricts the query to that business; with no
        ' selection all businesses are listed. Only this branch also returns
        ' Wiesenabschnitte.BetriebsCode, so the report receives two different column sets.
        If cboDwlBetrieb.SelectedIndex > -1 Then
            dwlBetriebeobj = CType(cboDwlBetrieb.SelectedItem, mytxtItem)
            BetriebsCode = dwlBetriebeobj.mysData
            wiesenabshnitte.Append("SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Flaeche, wiesen.KG, wiesen.meereshoehe, Wiesenabschnitte.Bruttoflaeche, wiesen.parzellen, Wiesen.Wiesenname, Wiesenabschnitte.VerbandCode,")
            wiesenabshnitte.Append(" Wiesenabschnitte.Baumhoehe, Wiesenabschnitte.mfr, Wiesenabschnitte.abstand_mfr, Wiesenabschnitte.herbizidflaeche,")
            wiesenabshnitte.Append(" Wiesenabschnitte.Reihenabstand, Wiesenabschnitte.Pflanzabstand, Wiesenabschnitte.Pflanzmenge, Wiesenabschnitte.Pflanzdatum,")
            wiesenabshnitte.Append(" dwlUnterlage.Unterlage, Klone.Klon, Sorten.Sortenname, dwlPflanzsystem.Pflanzsystem, dwlBewaesserung.BewaesserungArt, Betriebe.Firma, Wiesenabschnitte.BetriebsCode,  Wiesenabschnitte.KulturCode")
            ' Seven opening parentheses pair with the seven joins, each closing after its ON
            ' clause. The INNER JOINs drop sections without a matching Sorten or Betriebe row; the
            ' other lookups are LEFT OUTER, so their columns come back NULL when nothing matches.
            wiesenabshnitte.Append(" FROM (((((((Wiesenabschnitte LEFT OUTER JOIN")
            wiesenabshnitte.Append(" Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN")
            wiesenabshnitte.Append(" Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN")
            wiesenabshnitte.Append(" Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) LEFT OUTER JOIN")
            wiesenabshnitte.Append(" Klone ON Wiesenabschnitte.Klon = Klone.Code) LEFT OUTER JOIN")
            wiesenabshnitte.Append(" dwlUnterlage ON Wiesenabschnitte.Unterlage = dwlUnterlage.Code) LEFT OUTER JOIN")
            wiesenabshnitte.Append(" dwlPflanzsystem ON Wiesenabschnitte.Pflanzsystem = dwlPflanzsystem.Code) LEFT OUTER JOIN")
            wiesenabshnitte.Append(" dwlBewaesserung ON Wiesenabschnitte.Bewaesserungsart = dwlBewaesserung.BewaesserungCode) where (wiesenabschnitte.aktiv = " & Aktiv & ") AND (Wiesenabschnitte.BetriebsCode = '" & Replace(BetriebsCode, "'", "''") & "') and " & KulturCode & " order by Betriebe.firma, wiesenabschnitte.verbandcode")

        Else
            BetriebsCode = ""
            wiesenabshnitte.Append("SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Flaeche, wiesen.KG, wiesen.meereshoehe, Wiesenabschnitte.Bruttoflaeche, wiesen.parzellen, Wiesen.Wiesenname, Wiesenabschnitte.VerbandCode,")
            wiesenabshnitte.Append(" Wiesenabschnitte.Baumhoehe, Wiesenabschnitte.mfr, Wiesenabschnitte.abstand_mfr, Wiesenabschnitte.herbizidflaeche,")
            wiesenabshnitte.Append(" Wiesenabschnitte.Reihenabstand, Wiesenabschnitte.Pflanzabstand, Wiesenabschnitte.Pflanzmenge, Wiesenabschnitte.Pflanzdatum,")
            wiesenabshnitte.Append(" dwlUnterlage.Unterlage, Klone.Klon, Sorten.Sortenname, dwlPflanzsystem.Pflanzsystem, dwlBewaesserung.BewaesserungArt, Betriebe.Firma, Wiesenabschnitte.KulturCode")
            wiesenabshnitte.Append(" FROM (((((((Wiesenabschnitte LEFT OUTER JOIN")
            wiesenabshnitte.Append(" Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN")
            wiesenabshnitte.Append(" Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN")
            wiesenabshnitte.Append(" Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) LEFT OUTER JOIN")
            wiesenabshnitte.Append(" Klone ON Wiesenabschnitte.Klon = Klone.Code) LEFT OUTER JOIN")
            wiesenabshnitte.Append(" dwlUnterlage ON Wiesenabschnitte.Unterlage = dwlUnterlage.Code) LEFT OUTER JOIN")
            wiesenabshnitte.Append(" dwlPflanzsystem ON Wiesenabschnitte.Pflanzsystem = dwlPflanzsystem.Code) LEFT OUTER JOIN")
            wiesenabshnitte.Append(" dwlBewaesserung ON Wiesenabschnitte.Bewaesserungsart = dwlBewaesserung.BewaesserungCode) where (wiesenabschnitte.aktiv = " & Aktiv & ") and  " & KulturCode & " order by Betriebe.firma, wiesenabschnitte.verbandcode")
        End If
        ' The reader starts as Nothing so Finally closes it only if GetDaten actually returned
        ' one.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = GetDaten(wiesenabshnitte.ToString)
            LL.SetDataBinding(rdr)
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\Katasterdaten.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, CType(6, evrilix.ListLabel13.LlBoxType), Me.Handle, "Katasterdaten", True, "")

        Catch ex As evrilix.ListLabel13.ListLabelException
            System.Windows.Forms.MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", _
            System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Opens LL.Design on the same Katasterdaten.lst, bound to a reader over the same joins. This
    ''' query ignores both combos and returns neither BetriebsCode nor KulturCode. It keeps only
    ''' rows where both aktiv and gap equal the Aktiv value and orders them by meadow name.
    ''' </summary>
    Private Sub tsDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDesign.Click
        Dim strSQL As String = ""
        Dim Aktiv As Integer
        Dim iGap As Integer

        iGap = 1
        Aktiv = 1
        If sAccess = 1 Then
            Aktiv = -1
        Else
            Aktiv = 1
        End If
        strSQL = "SELECT Wiesenabschnitte.Code, Wiesenabschnitte.Flaeche, wiesen.KG, wiesen.meereshoehe, Wiesenabschnitte.Bruttoflaeche, wiesen.parzellen, Wiesen.Wiesenname, Wiesenabschnitte.VerbandCode,"
        strSQL = strSQL & " Wiesenabschnitte.Baumhoehe, Wiesenabschnitte.mfr, Wiesenabschnitte.abstand_mfr, Wiesenabschnitte.herbizidflaeche,"
        strSQL = strSQL & " Wiesenabschnitte.Reihenabstand, Wiesenabschnitte.Pflanzabstand, Wiesenabschnitte.Pflanzmenge, Wiesenabschnitte.Pflanzdatum,"
        strSQL = strSQL & " dwlUnterlage.Unterlage, Klone.Klon, Sorten.Sortenname, dwlPflanzsystem.Pflanzsystem, dwlBewaesserung.BewaesserungArt, Betriebe.Firma"
        strSQL = strSQL & " FROM (((((((Wiesenabschnitte LEFT OUTER JOIN"
        strSQL = strSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        strSQL = strSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        strSQL = strSQL & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code) LEFT OUTER JOIN"
        strSQL = strSQL & " Klone ON Wiesenabschnitte.Klon = Klone.Code) LEFT OUTER JOIN"
        strSQL = strSQL & " dwlUnterlage ON Wiesenabschnitte.Unterlage = dwlUnterlage.Code) LEFT OUTER JOIN"
        strSQL = strSQL & " dwlPflanzsystem ON Wiesenabschnitte.Pflanzsystem = dwlPflanzsystem.Code) LEFT OUTER JOIN"
        ' gap is compared with the same Aktiv value, so with sAccess = 1 both columns must be -1
        ' for a row to appear.
        strSQL = strSQL & " dwlBewaesserung ON Wiesenabschnitte.Bewaesserungsart = dwlBewaesserung.BewaesserungCode) where wiesenabschnitte.aktiv = " & Aktiv & " and wiesenabschnitte.gap = " & Aktiv & " order by wiesen.wiesenname"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try

            rdr = GetDaten(strSQL)
            LL.SetDataBinding(rdr)
            LL.Design(0, Me.Handle, "Test", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\Katasterdaten.lst", False)

        Catch ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    Private Sub cmdRefreshWiesenabschnitte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefreshWiesenabschnitte.Click

        findOnlineWiesenabschnitte("")

    End Sub

    ''' <summary>
    ''' Reloads the vegetation-year data for the selected business from the GARVIVO service, using the
    ''' business's stored credentials.
    ''' </summary>
    Private Sub cmdGetWiesenabschnitte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetWiesenabschnitte.Click
        Dim rootnode As XmlNode
        Dim strBetrieb As String
        Dim dwlBetriebeobj As mytxtItem
        Dim ssql As String
        Dim rsBetrieb As ADODB.Recordset
        Dim sUserid As String
        Dim sPass As String
        Dim sVerbandCode As String
        Dim sUsernamePasswordKey As String

        sUsernamePasswordKey = ""
        strBetrieb = ""
        ssql = ""
        rsBetrieb = New ADODB.Recordset
        sUserid = ""
        sPass = ""
        sVerbandCode = ""

        ' Without a selected business there is nothing to look up, so the handler stops before any
        ' database access.
        If cboDwlBetrieb.SelectedIndex = -1 Then
            MsgBox("Kein Betrieb ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")
            Exit Sub
        Else

            If cboDwlBetrieb.SelectedIndex > -1 Then
                dwlBetriebeobj = CType(cboDwlBetrieb.SelectedItem, mytxtItem)
                strBetrieb = dwlBetriebeobj.mysData
            Else
                strBetrieb = ""
            End If


            ' Only an active business (Aktiv compared with IstTrue(True)) qualifies. Because of
            ' the inner join, a business without a matching dwlVermarktungsbetriebe row returns no
            ' row and then triggers the incomplete-login message below.
            ssql = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
            ssql = ssql & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
            ssql = ssql & " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.Code = '" & Replace(strBetrieb, "'", "''") & "')"

            rsBetrieb.Open(ssql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)


            ' EOF and BOF both False means at least one row; only the first row's values are read.
            If rsBetrieb.EOF = False And rsBetrieb.BOF = False Then
                sUserid = IstNull(rsBetrieb.Fields("dwlusername").Value)
                sPass = IstNull(rsBetrieb.Fields("dwlpassword").Value)
                sVerbandCode = IstNull(rsBetrieb.Fields("verband").Value)
            End If
            ' A missing username or password stops the handler before the delete, so existing
            ' dwlvegetationsjahr rows are kept.
            If sUserid = "" Or sPass = "" Then
                MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
                Exit Sub
            End If

            sUsernamePasswordKey = GetTicketid_user_pass(sUserid, sPass, sVerbandCode)


            ' The table is emptied before the fetch and outside any transaction. If the service
            ' call or the insert loop throws, the table is left empty or only partly filled.
            conn.Execute("Delete from dwlvegetationsjahr")

            ' nWirtschaftsJahr selects the year requested together with the key.
            rootnode = sGARVIVOSoapDaten.getVegetationsjahr(sUsernamePasswordKey, nWirtschaftsJahr)

            get_dwlVegetationsjahr(rootnode)


            ' Reached only if every record was inserted without an exception; the sent-section
            ' list is then reloaded.
            MsgBox("Alle gesendeten Wiesenabschnitte empfangen !", MsgBoxStyle.Information, "Wiesenabschnitte Empfangen")
            findOnlineGesendeteWiesenabschnitte()

        End If

    End Sub

    ''' <summary>
    ''' Walks only the direct children of node; each child named Vegetationsjahr becomes one new row
    ''' in dwlvegetationsjahr, other children are ignored and deeper levels are not searched.
    ''' </summary>
    Private Sub get_dwlVegetationsjahr(ByVal node As XmlNode)
        Dim child As XmlNode
        Dim data As String
        Dim bluehbeginn As String
        Dim bluehende As String
        Dim erntebeginn As String
        Dim wiesenCode As String
        Dim baumhoehe As String
        Dim bruehmenge As String
        Dim pilzresistent As Boolean
        Dim ernteschaetzung As String

        wiesenCode = ""
        data = ""
        bluehbeginn = ""
        bluehende = ""
        erntebeginn = ""
        baumhoehe = ""
        bruehmenge = ""
        ernteschaetzung = ""
        Dim rsdwlvegetationsjahr As New ADODB.Recordset

        For Each kindknoten As XmlNode In node.ChildNodes
            data = kindknoten.Name
            If data = "Vegetationsjahr" Then

                ' The text fields are reset for each record, so a missing element is stored as ""
                ' rather than the previous record's value. pilzresistent is not reset: a record
                ' without Pilzresistent keeps the flag of the record before it, or False for the
                ' first one.
                wiesenCode = ""
                bluehbeginn = ""
                bluehende = ""
                erntebeginn = ""
                baumhoehe = ""
                bruehmenge = ""

                ernteschaetzung = ""
                For Each child In kindknoten.ChildNodes
                    ' Elements with other names are skipped. If an element repeats, the text of
                    ' the last one wins.
                    Select Case child.Name

                        Case "WiesenabschnittCode"
                            wiesenCode = child.InnerText
                        Case "Bluehbeginn"
                            bluehbeginn = child.InnerText
                        Case "Bluehende"
                            bluehende = child.InnerText
                        Case "VoraussichtlErntebeginn"
                            erntebeginn = child.InnerText
                        Case "Baumhoehe"
                            baumhoehe = child.InnerText
                        Case "Bruehmenge"
                            bruehmenge = child.InnerText
                        Case "Ernteschaetzung"
                            ernteschaetzung = child.InnerText
                        Case "Pilzresistent"
                            ' The text is converted to Boolean implicitly: "true", "False" or
                            ' numeric text such as "1" or "0" convert. Any other text throws
                            ' InvalidCastException, which ends the loop and leaves later records
                            ' unstored.
                            pilzresistent = child.InnerText
                    End Select
                Next

                ' The same Recordset is opened and closed once per record, each pass appending one
                ' row through AddNew and Update. Close must precede the next Open.
                rsdwlvegetationsjahr.Open("SELECT * FROM dwlvegetationsjahr", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                rsdwlvegetationsjahr.AddNew()
                rsdwlvegetationsjahr.Fields("Code").Value = wiesenCode
                ' Dates are written as the received text; any conversion is left to the provider.
                rsdwlvegetationsjahr.Fields("bluehtermin").Value = bluehbeginn
                rsdwlvegetationsjahr.Fields("bluehende").Value = bluehende
                rsdwlvegetationsjahr.Fields("erntetermin").Value = erntebeginn
                ' With sAccess = 1 decimal points become commas, e.g. "2.5" is stored as "2,5";
                ' otherwise the received text is stored unchanged.
                If sAccess = 1 Then
                    rsdwlvegetationsjahr.Fields("baumhoehe").Value = Replace(baumhoehe, ".", ",")
                    rsdwlvegetationsjahr.Fields("bruehmenge").Value = Replace(bruehmenge, ".", ",")
                    rsdwlvegetationsjahr.Fields("ernteschaetzung").Value = Replace(ernteschaetzung, ".", ",")
                Else
                    rsdwlvegetationsjahr.Fields("baumhoehe").Value = baumhoehe
                    rsdwlvegetationsjahr.Fields("bruehmenge").Value = bruehmenge
                    rsdwlvegetationsjahr.Fields("ernteschaetzung").Value = ernteschaetzung
                End If
                rsdwlvegetationsjahr.Fields("pilzresistent").Value = pilzresistent
                rsdwlvegetationsjahr.Update()
                rsdwlvegetationsjahr.Close()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Double-clicking the label toggles three buttons together. cmdDelAll's current visibility
    ''' decides the direction, so the three always end in the same state.
    ''' </summary>
    Private Sub lblWiesenabZuordnung_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lblWiesenabZuordnung.DoubleClick
        If cmdDelAll.Visible = False Then
            cmdDelAll.Visible = True
            cmdWiesenabschnitteImport.Visible = True
            cmdHlAustauschBuchung.Visible = True
        ElseIf cmdDelAll.Visible = True Then
            cmdDelAll.Visible = False
            cmdWiesenabschnitteImport.Visible = False
            cmdHlAustauschBuchung.Visible = False
        End If
    End Sub

    Private Sub cmdRefreshWiesenabCbo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefreshWiesenabCbo.Click
        LoadCombos()
    End Sub

    ''' <summary>
    ''' Asks for an hl/ha figure, computes the herbicide water amount for the current section from
    ''' its net or gross area and shows it in txtherbizidwassermenge. It then writes that amount to
    ''' every wiesenabschnitte row whose code equals lblWiesenabschnittCode.
    ''' </summary>
    Private Sub cmdCalcHebizidwassermenge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalcHebizidwassermenge.Click
        Dim rswiesenabschnitte As New ADODB.Recordset

        Dim sBetrag As String
        Dim singleBetrag As Single = 0

        ' Answering No leaves both the text boxes and the database untouched.
        If MsgBox("Sind Sie sicher, dass Sie die Herbizidwassermenge (Herbizidbrühe) für den aktuellen Wiesenabschnitt ändern wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändern Herbizidwassermenge") = MsgBoxResult.No Then

        Else

            ' The default "1,5" uses a comma. Cancel returns "", which the next check rejects
            ' together with non-numeric input.
            sBetrag = InputBox("Bitte geben Sie die Hl-Menge/ha an, welche als Berechnungsgrundlage benutzt werden soll", "Hl-Menge/ha", "1,5")

            If sBetrag = "" Or (Not IsNumeric(sBetrag)) Then
                MsgBox("Bitte kontrollieren Sie die Angabe der Hl-Menge", MsgBoxStyle.Critical, "Hl-Menge")
            Else

                ' The per-hectare figure is divided by 10000. For example, 1,5 gives 0.00015, and
                ' a net area of 5000 then yields 0.75, formatted with four decimals.
                singleBetrag = CSng(sBetrag) / 10000

                If sAccess = 1 Then
                    ' A checked chkMarkflaeche selects the gross area; otherwise the net area is
                    ' used.
                    If chkMarkflaeche.Checked = False Then
                        txtherbizidwassermenge.Text = Format(CDbl(IstNullN(txtnettoflaeche.Text)) * singleBetrag, "N4")
                    Else
                        txtherbizidwassermenge.Text = Format(CDbl(IstNullN(txtBruttoflaeche.Text)) * singleBetrag, "N4")
                    End If
                Else
                    ' Outside sAccess = 1, every "." in the formatted text is replaced by ","
                    ' before it is shown.
                    If chkMarkflaeche.Checked = False Then
                        txtherbizidwassermenge.Text = Replace(Format(CDbl(IstNullN(txtnettoflaeche.Text)) * singleBetrag, "N4"), ".", ",")
                    Else
                        txtherbizidwassermenge.Text = Replace(Format(CDbl(IstNullN(txtBruttoflaeche.Text)) * singleBetrag, "N4"), ".", ",")
                    End If
                End If

                txtherbizidbrueheHa.Text = sBetrag
                ' The loop runs only after the EOF/BOF check found at least one row, and it writes
                ' the same value to each row with that code.
                rswiesenabschnitte.Open("Select * from wiesenabschnitte where code ='" & Replace(lblWiesenabschnittCode.Text, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                If rswiesenabschnitte.EOF = False And rswiesenabschnitte.BOF = False Then
                    Do
                        If sAccess = 1 Then
                            ' The stored value is read back from the text box and converted to
                            ' Single, so it carries the N4 rounding and Single precision.
                            rswiesenabschnitte.Fields("herbizidwassermenge").Value = CSng(IstNull(txtherbizidwassermenge.Text))
                        Else
                            rswiesenabschnitte.Fields("herbizidwassermenge").Value = CSng(Replace(IstNullN(txtherbizidwassermenge.Text), ".", ","))
                        End If
                        rswiesenabschnitte.Update()
                        rswiesenabschnitte.MoveNext()
                    Loop While rswiesenabschnitte.EOF = False
                End If
                rswiesenabschnitte.Close()
            End If
        End If
    End Sub

    Private Sub cmdCalcHerbizidflaeche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalcHerbizidflaeche.Click
        Dim decNettoFlaeche As Decimal = 0
        Dim decHerbizidflaeche As Decimal = 0
        Dim strProzent As String = ""
        If MsgBox("Möchten Sie die Herbizidfläche anhand der Baumanzahl und des Herbizidstreifens berechnen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Herbizidflächenberechnung") = MsgBoxResult.Yes Then
            ' Yes computes plants × planting distance × herbicide strip, e.g. 400 × 1.2 × 0.5 =
            ' 240; empty fields go through IstNullN first.
            txtHerbizidflaeche.Text = CDbl(IstNullN(txtAnzahlPflanzen.Text)) * CDbl(IstNullN(txtPflanzabstand.Text)) * CDbl(IstNullN(txtHerbizidstreifen.Text))
        Else
            If Not IsNumeric(txtHerbizidProzent.Text) Then
                MsgBox("Bitte überprüfen Sie die Eingabe des Prozentwertes für die Berechnung der Herbizidwerte !", MsgBoxStyle.Critical, "Kontrolle Prozentsatz")
                Exit Sub
            End If
            ' strProzent holds the fraction as text, e.g. 30 becomes 0.3 written in the current
            ' culture, and is converted back to a number in the multiplication below.
            strProzent = CSng(txtHerbizidProzent.Text) / 100
            ' With a net area of 2000 and 30 percent the result is 600, shown with two decimals. A
            ' non-numeric net area is replaced by 0, and the herbicide area keeps its old value.
            If IsNumeric(txtnettoflaeche.Text) Then
                decNettoFlaeche = CDec(txtnettoflaeche.Text)
                decHerbizidflaeche = decNettoFlaeche * strProzent
                txtHerbizidflaeche.Text = Format(decHerbizidflaeche, "N2")
            Else
                txtnettoflaeche.Text = 0
            End If


        End If
    End Sub
End Class
