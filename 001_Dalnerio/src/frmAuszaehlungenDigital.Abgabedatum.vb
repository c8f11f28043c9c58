' Handlers on the counting form that fill in counts automatically, delete the selected counts, and
' load a last submission date from an external service into date pickers. All database work runs
' through the shared ADODB connection conn, with SQL built as strings in which text values are
' quoted by doubling apostrophes. The automatic fill walks the matching wiesenabschnitte rows and
' hands each code to einsatzgrundfilter, and deletion removes rows by code for the year in wnr;
' both then refresh the grid through FindResults. The two date handlers share the same Betriebe
' lookup for stored credentials and Verband, then take the date from that Verband's service.
Imports System.Xml

Partial Public Class frmAuszaehlungenDigital
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when both a person and a Betrieb are chosen; otherwise a message box is shown and
    ''' nothing is written.
    ''' </summary>
    Private Sub cmdPrimaerschorf_Click(sender As Object, e As System.EventArgs) Handles cmdPrimaerschorf.Click
        Dim sSql As String
        Dim sPerson As String
        Dim sPersonShowText As String
        Dim sBetrieb As String
        Dim tsItem As mytxtItem
        Dim rs As New ADODB.Recordset
        Dim vonDatum As Date


        sPerson = ""
        sPersonShowText = ""
        sSql = ""
        sBetrieb = ""

        ' Index 0 of cboAnwenderAuto is not accepted as a person, so a real entry must start at
        ' index 1 or above.
        If cboAnwenderAuto.SelectedIndex > 0 Then
            tsItem = cboAnwenderAuto.SelectedItem
            sPerson = tsItem.mysData
            sPersonShowText = tsItem.mysShowText
        Else
            sPerson = ""
            sPersonShowText = ""
            MsgBox("Bitte tragen Sie die Person, welche die Auszählung vorgenommen hat ein !", MsgBoxStyle.Information, "Person")
            Exit Sub
        End If

        ' A selected item whose mysData is empty is treated like no selection and stops at the
        ' message below.
        If cbobetrieb.SelectedIndex > -1 Then
            tsItem = cbobetrieb.SelectedItem
            sBetrieb = tsItem.mysData
        Else
            sBetrieb = ""
        End If


        If sBetrieb = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
        Else
            ' A Betrieb code of "0" drops the betriebscode filter, so every row of
            ' wiesenabschnitte with aktiv and gap set is processed.
            If Not sBetrieb = "0" Then
                sSql = "select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1) & " and betriebscode ='" & Replace(sBetrieb, "'", "''") & "'"
            Else
                sSql = "select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1)
            End If

            ' Built as the string "06.06." plus the current year and converted to Date by the
            ' current culture, so the start date always falls in the current year.
            vonDatum = "06.06." & Now.Year

            ' The cursor is forward-only and the lock optimistic, so the loop can only
            ' move forward with MoveNext.
            rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            ' The EOF/BOF check keeps the Do...Loop While, which tests only after the first pass,
            ' from reading a field of an empty result.
            If rs.EOF = False And rs.BOF = False Then
                Do
                    einsatzgrundfilter(rs.Fields("code").Value, sPerson, sPersonShowText, vonDatum, False)

                    'Zum nächsten Datensatz
                    rs.MoveNext()
                Loop While Not rs.EOF
            End If

            rs.Close()
            ' Runs over the whole ZaehlungenPunkte table, not just the rows written here, so any
            ' Stunden below 0.1 is raised to 0.1.
            conn.Execute("UPDATE ZaehlungenPunkte set Stunden = 0.1 WHERE (Stunden < 0.1)")
            MsgBox("Automatisches Eintragen der Auszählungen erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Eintragen Auszählungen")

            FindResults()
        End If

    End Sub

    ''' <summary>
    ''' Deletes every selected grid row through deletezaehlung, then clears the input fields and
    ''' reloads the grid.
    ''' </summary>
    Private Sub AlleMarkiertenAuszählungenLöschenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AlleMarkiertenAuszählungenLöschenToolStripMenuItem.Click
        Dim zähler As Integer = 1
        Dim raussum As Integer = 0
        ' Row 0 is never visited; only rows 1 through Rows.Count - 1 are checked for selection.
        For zähler = 1 To grdResults.Rows.Count - 1
            If grdResults.Rows(zähler).Selected Then
                raussum = raussum + 1
                ' The value at grdResults.Item(zähler, 0) is passed on as the count code; raussum
                ' counts the selected rows, not rows actually removed by the database.
                deletezaehlung(grdResults.Item(zähler, 0))
            End If
        Next
        clearfields()
        FindResults()
        MsgBox(raussum & " Auszählungen wurden gelöscht", MsgBoxStyle.Information, "Auszählungen löschen")
    End Sub


    ''' <summary>
    ''' Removes one count by code for the year in wnr from zaehlungenwiesenabschnitte,
    ''' zaehlungenpunkte and zaehlungen.
    ''' </summary>
    Private Sub deletezaehlung(ByVal sCode As String)

        ' The rows in the two dependent tables go first, so no row there is left pointing at a
        ' code that is already gone from zaehlungen.
        conn.Execute("Delete from zaehlungenwiesenabschnitte where wirtschaftsjahr = " & wnr & " and code = '" & Replace(sCode, "'", "''") & "'")
        conn.Execute("Delete from zaehlungenpunkte where wirtschaftsjahr = " & wnr & " and code = '" & Replace(sCode, "'", "''") & "'")

        conn.Execute("Delete from zaehlungen where wirtschaftsjahr = " & wnr & " and code = '" & Replace(sCode, "'", "''") & "'")

    End Sub

    ''' <summary>
    ''' Double-clicking the label toggles whether the date button can be seen.
    ''' </summary>
    Private Sub lblDatum_DoubleClick(sender As Object, e As System.EventArgs) Handles lblDatum.DoubleClick
        If cmdVogAbgabeDatum.Visible = False Then
            cmdVogAbgabeDatum.Visible = True
        ElseIf cmdVogAbgabeDatum.Visible = True Then
            cmdVogAbgabeDatum.Visible = False
        End If
    End Sub

    Private Sub cmdVogAbgabeDatum_Click(sender As Object, e As System.EventArgs) Handles cmdVogAbgabeDatum.Click
        Dim sBtName As String = ""
        Dim iAktiv As Integer = 1
        Dim passkey As String
        Dim ID As String = ""
        Dim sBtNr As String = ""
        Dim Username As String = ""
        Dim lastactio As String = ""
        Dim tickid As String = ""
        Dim sql As String = ""
        Dim Password As String = ""
        Dim rs As New ADODB.Recordset
        Dim verband As String = ""
        Dim tempdate As DateTime
        Dim newdate As DateTime


        ' Assigning True to an Integer stores -1, so the filter below compares Aktiv and standard
        ' with -1 when sAccess is 1 and with 1 otherwise.
        If sAccess = 1 Then
            iAktiv = True
        Else
            iAktiv = 1
        End If

        sql = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
        sql = sql & " FROM  ((Betriebe INNER JOIN"
        sql = sql & " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
        sql = sql & " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
        sql = sql & " WHERE (Betriebe.Aktiv =" & iAktiv & ") AND (Betriebe.standard =  " & iAktiv & ")"


        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Only the first matching Betrieb row is read; if none matches, Username stays empty and
        ' the check below ends the handler.
        If Not rs.EOF And Not rs.BOF Then
            Username = IstNull(rs.Fields("dwlusername").Value)
            Password = IstNull(rs.Fields("dwlpassword").Value)
            verband = IstNull(rs.Fields("verband").Value)
            ID = IstNull(rs.Fields("ID").Value)
            sBtNr = IstNull(rs.Fields("Firma").Value)

        End If
        rs.Close()

        If Username = "" Or Password = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            GoTo sprungende
        End If

        ' Only GARVIVO and VOG are handled; any other value ends the handler without setting the date.
        If verband = "GARVIVO" Then
            ' A ticket is requested with the stored credentials and passed to getAbgabedatumListe.
            tickid = GetTicketid_user_pass(Username, Password, verband)

            Dim akt As String = ""
            Dim datum As String = ""
            Dim xmlAbgaben As XmlNode = sGARVIVOSoapDaten.getAbgabedatumListe(tickid)
            Dim node As XmlNode
            ' Each node overwrites akt, so only the last entry is kept. An empty list leaves akt
            ' empty, and the handler then ends without setting the date.
            For Each node In xmlAbgaben.ChildNodes
                ' Child node 1 of each entry holds the date text; a node with fewer children would
                ' throw here.
                akt = node.ChildNodes(1).InnerText
                datum = node.ChildNodes(2).InnerText
            Next

            If akt = "" Then GoTo sprungende
            ' The text is converted to DateTime implicitly, using the current culture.
            tempdate = akt
        ElseIf verband = "VOG" Then
            lastactio = lastactionVOG(ID, Username, Password)
            ' The part of the lastactionVOG reply before the first "|" is parsed as a date.
            newdate = CDate(lastactio.Split("|")(0))
            ' The round trip through ToShortDateString drops the time of day, so the picker gets
            ' the date at midnight.
            tempdate = CDate(newdate.ToShortDateString)
        Else
            GoTo sprungende
        End If

        dtDatum.Value = tempdate


' Every early exit jumps here, leaving dtDatum unchanged.
sprungende:
    End Sub

    ''' <summary>
    ''' Same credential lookup as cmdVogAbgabeDatum_Click, but the Verband value is not checked:
    ''' lastactionVOG is always called and the result goes into dtWeitereAbgabe.
    ''' </summary>
    Private Sub lblLetzteAbgabe_DoubleClick(sender As Object, e As System.EventArgs) Handles lblLetzteAbgabe.DoubleClick
        Dim sBtName As String = ""
        Dim iAktiv As Integer = 1
        Dim passkey As String
        Dim ID As String = ""
        Dim sBtNr As String = ""
        Dim Username As String = ""
        Dim lastactio As String = ""
        Dim tickid As String
        Dim sql As String = ""
        Dim Password As String = ""
        Dim rs As New ADODB.Recordset
        Dim verband As String = ""
        Dim tempdate As DateTime
        Dim newdate As DateTime


        If sAccess = 1 Then
            iAktiv = True
        Else
            iAktiv = 1
        End If

        sql = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
        sql = sql & " FROM  ((Betriebe INNER JOIN"
        sql = sql & " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
        sql = sql & " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
        sql = sql & " WHERE (Betriebe.Aktiv =" & iAktiv & ") AND (Betriebe.standard =  " & iAktiv & ")"

        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then

            Username = IstNull(rs.Fields("dwlusername").Value)
            Password = IstNull(rs.Fields("dwlpassword").Value)

            verband = IstNull(rs.Fields("verband").Value)

            ID = IstNull(rs.Fields("ID").Value)
            sBtNr = IstNull(rs.Fields("Firma").Value)

        End If
        rs.Close()

        If Username = "" Or Password = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            GoTo sprungende
        End If

        lastactio = lastactionVOG(ID, Username, Password)
        newdate = CDate(lastactio.Split("|")(0))
        ' As in the button handler, only the date part of the first "|"-separated field is kept.
        tempdate = CDate(newdate.ToShortDateString)

        dtWeitereAbgabe.Value = tempdate
sprungende:
    End Sub


End Class
