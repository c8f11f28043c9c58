' The code lets a form's user look up, confirm and delete records held by an external digital
' farm-log web service, and also prepares local booking data. Each service routine reads the entry
' selected in cboBetrieb and loads the active farm row, with its login and association, through
' OeffneMitCode. It stops with a message when user name or password is empty, and otherwise gets a
' session value from GetTicketid_user_pass before calling sGARVIVOSoapDaten.
' Kontrolldatum_ermitteln writes the day after the last submission into dtFilterVon and
' dtLoeschdatum, and a non-interactive DeleteMassnahmen reads dtFilterVon as its start date, so
' the lookup has to run first. The grid buttons tick or clear rows of grdWiesen, and
' getdatenDataset loads bookings from a local Jet database into a DataSet whose two tables are
' linked by a relation.
Imports System.Security.Cryptography
Imports System.text
Imports System.Xml
Imports vb = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports System.Data.OleDb
Imports Newtonsoft.Json
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens oRs on the shared conn with one text parameter bound to the single ? placeholder in
    ''' sSQL, passed as an input wide-char value of up to 255 characters. The cursor is
    ''' forward-only, so callers can only check the current row and move ahead, and the caller has
    ''' to close the recordset.
    ''' </summary>
    Private Sub OeffneMitCode(oRs As ADODB.Recordset, sSQL As String, sCode As String, eLock As ADODB.LockTypeEnum)
        Dim oCmd As New ADODB.Command
        oCmd.ActiveConnection = conn
        oCmd.CommandText = sSQL
        oCmd.Parameters.Append(oCmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, sCode))
        oRs.Open(oCmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, eLock)
    End Sub

    ''' <summary>
    ''' Deletes measures at the service from a start date on, for the selected farm. An sStatus of
    ''' "Button" means interactive: the user is asked to confirm and the result appears in a message
    ''' box. Any other value writes the result to rchAnzeige and pauses. Exit Function leaves the
    ''' Boolean at its default False, so a missing selection or missing credentials also returns
    ''' False.
    ''' </summary>
    Private Function DeleteMassnahmen(sStatus As String) As Boolean


        Dim nodes As System.Xml.XmlNode
        Dim node As System.Xml.XmlNode
        Dim n2 As System.Xml.XmlNode
        Dim n3 As System.Xml.XmlNode
        Dim sMessage As String
        Dim sMessage_a As String
        Dim dVonDatum As Date
        Dim sTicketid As String
        Dim sBetriebWhere As String
        Dim oRsB As ADODB.Recordset
        Dim oRsClient As ADODB.Recordset
        Dim sBenutzer As String
        Dim sPasswort As String
        Dim sSQL As String
        Dim myItem As mytxtItem
        Dim sBetrieb As String
        Dim sVerband As String
        Dim Anwender() As Long
        Dim Geraeteliste As String
        Dim Betriebscode As String
        Dim dtNow As Date = Now

        dVonDatum = dtNow.Date
        sMessage_a = ""

        ' Only the interactive call asks for confirmation, and a No answer returns False before
        ' any database or service access.
        If sStatus = "Button" Then
            If MsgBox("Sind Sie sicher, dass Sie die übertragenen Daten löschen wollen ?", vbYesNo + vbQuestion, "Daten löschen") = vbNo Then
                Return False
            End If
        End If

        'Welches Datum zum löschen hinterlegt ist.

        If dtLoeschdatum.Enabled Then
            ' When the delete picker is enabled, its text is used in both modes. When it is
            ' disabled, the interactive path still takes it, while a non-interactive call uses
            ' dtFilterVon, which Kontrolldatum_ermitteln sets to the day after the last
            ' submission. The picker text becomes a Date through implicit conversion under the
            ' current culture.
            dVonDatum = dtLoeschdatum.Text
        Else
            If sStatus = "Button" Then
                dVonDatum = dtLoeschdatum.Text
            Else
                dVonDatum = dtFilterVon.Value
            End If
        End If

        sTicketid = ""
        sBenutzer = ""
        sPasswort = ""
        oRsB = New ADODB.Recordset
        oRsClient = New ADODB.Recordset
        sBetriebWhere = ""
        sVerband = ""
        sSQL = ""
        Geraeteliste = ""
        ' ReDim Anwender(1) creates two Long entries, both 0. The array is replaced by a
        ' one-element array only when a dwlbetriebe row exists for the member number; otherwise
        ' the two zeros are what the service receives.
        ReDim Anwender(1)
        Betriebscode = ""
        If cboBetrieb.SelectedIndex > -1 Then
            myItem = cboBetrieb.SelectedItem
            sBetriebWhere = myItem.mysData
        Else
            sBetriebWhere = ""
        End If

        If sBetriebWhere = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Function
        End If

        'Betrieb Selektieren

        sSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.mitgliednr, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.Code = ?)"

        ' Looks up the chosen farm among active farms only. sBetrieb takes the member number,
        ' because that is the value matched against dwlbetriebe.code in the next query.
        OeffneMitCode(oRsB, sSQL, sBetriebWhere, ADODB.LockTypeEnum.adLockOptimistic)
        If Not oRsB.EOF And Not oRsB.BOF Then
            sBenutzer = IstNull(oRsB.Fields("dwlusername").Value)
            sPasswort = IstNull(oRsB.Fields("dwlpassword").Value)
            sVerband = IstNull(oRsB.Fields("verband").Value)
            sBetrieb = IstNull(oRsB.Fields("mitgliednr").Value)


            OeffneMitCode(oRsClient, "Select * from dwlbetriebe where code=?", sBetrieb, ADODB.LockTypeEnum.adLockReadOnly)
            If Not oRsClient.EOF And Not oRsClient.BOF Then
                Anwender = {IstNull(oRsClient.Fields("betriebsleitercode").Value)}
            End If
            oRsClient.Close()
        Else
            ' When the chosen code matches no active farm, the farm flagged as standard is used
            ' instead, with the same fields and the same manager lookup.
            oRsB.Close()
            sSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.mitgliednr, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
            sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
            sSQL = sSQL & " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.standard = " & IstTrue(True) & ")"
            ' This query has no parameter, so it opens directly on the SQL text. If several farms
            ' are flagged standard, only the first row returned is read.
            oRsB.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not oRsB.EOF And Not oRsB.BOF Then
                sBenutzer = IstNull(oRsB.Fields("dwlusername").Value)
                sPasswort = IstNull(oRsB.Fields("dwlpassword").Value)
                sVerband = IstNull(oRsB.Fields("verband").Value)
                sBetrieb = IstNull(oRsB.Fields("mitgliednr").Value)


                OeffneMitCode(oRsClient, "Select * from dwlbetriebe where code=?", sBetrieb, ADODB.LockTypeEnum.adLockReadOnly)
                If Not oRsClient.EOF And Not oRsClient.BOF Then
                    Anwender = {IstNull(oRsClient.Fields("betriebsleitercode").Value)}
                End If
                oRsClient.Close()
            End If

        End If
        ' Closes whichever farm query is open at this point; in the fallback branch that is the
        ' reopened standard-farm query.
        oRsB.Close()

        ' This check also catches the case where neither query returned a row, because both values
        ' start as empty strings.
        If sBenutzer = "" Or sPasswort = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Function
        End If

        sTicketid = GetTicketid_user_pass(sBenutzer, sPasswort, sVerband)

        nodes = Nothing
        sMessage = ""
        Geraeteliste = ""
        Betriebscode = ""

        ' Only this association has a delete call. For any other association nodes stays Nothing,
        ' and the function returns False without showing a message.
        If sVerband = "GARVIVO" Then
            '' in GARVIVO Tabellenstruktur löschen

            sGARVIVOSoapDaten.Timeout = Threading.Timeout.Infinite
            ' The infinite timeout keeps the client from aborting a long deletion, and the call
            ' blocks the UI thread until the reply arrives. dVonDatum is passed as both date
            ' arguments.
            nodes = sGARVIVOSoapDaten.deleteMassnahme(sTicketid, dVonDatum, Anwender, dVonDatum)

        End If
        If nodes Is Nothing Then Return False

        ' Collects the text of every Comment child under each LogEntry element of the reply, one
        ' per line, and ignores other elements. Example: two LogEntry elements with comments A and
        ' B give "A" & vbCrLf & "B" & vbCrLf.
        For Each n2 In nodes.ChildNodes
            Select Case n2.Name
                Case "LogEntry"
                    For Each n3 In n2.ChildNodes
                        Select Case n3.Name
                            Case "Comment"
                                sMessage = sMessage & n3.InnerText & vbCrLf
                        End Select
                    Next
            End Select
        Next

        ' A reply whose first 12 characters are "Berechtigung" counts as refused. The interactive
        ' path returns False silently on refusal; the other path shows the refusal as a critical
        ' message. On success both paths put "Es wurden " in front of the service text.
        If sStatus = "Button" Then
            If Mid(sMessage, 1, 12) = "Berechtigung" Then
                DeleteMassnahmen = False
            Else
                MsgBox("Es wurden " & sMessage, MsgBoxStyle.Information, "Massnahmen löschen")
                DeleteMassnahmen = True
            End If

        Else
            If Mid(sMessage, 1, 12) = "Berechtigung" Then
                MsgBox(sMessage, MsgBoxStyle.Critical, "Löschen digitales Spritzheft")
                DeleteMassnahmen = False
            Else
                ' DoEvents lets pending UI messages run before the text is appended, and
                ' Sleep(5000) then blocks the thread for five seconds before True is returned.
                Application.DoEvents()
                rchAnzeige.Text = rchAnzeige.Text & "Es wurden " & sMessage & vbCrLf
                System.Threading.Thread.Sleep(5000)

                DeleteMassnahmen = True
            End If
        End If


    End Function
    ''' <summary>
    ''' Sets Gesendet to False on every zaehlungen row of the current nWirtschaftsJahr, updating one
    ''' row at a time through an updatable forward-only recordset. A year with no rows changes
    ''' nothing.
    ''' </summary>
    Private Sub DeleteGesendetZaehlungen()
        Dim rsO As New ADODB.Recordset
        rsO.Open("select * from zaehlungen where wirtschaftsjahr = " & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rsO.EOF And Not rsO.BOF Then
            Do Until rsO.EOF
                rsO.Fields("Gesendet").Value = False
                rsO.Update()
                rsO.MoveNext()
            Loop
        End If
        rsO.Close()

    End Sub

    ''' <summary>
    ''' Sends the submission date for one farm to the service. A date in the past can be swapped for
    ''' today at the user's choice, and the user must then confirm the submission. The code "0",
    ''' which the message calls all farms, is rejected because submission is made per farm.
    ''' </summary>
    Private Sub cmdKontrolldatumSenden_Click(sender As Object, e As EventArgs) Handles cmdKontrolldatumSenden.Click

        Dim nodes As System.Xml.XmlNode
        Dim node As System.Xml.XmlNode
        Dim n2 As System.Xml.XmlNode
        Dim n3 As System.Xml.XmlNode
        Dim dVonDatum As Date
        Dim sTicketid As String
        Dim sBetriebWhere As String
        Dim oRsB As ADODB.Recordset
        Dim sBenutzer As String
        Dim sPasswort As String
        Dim sSQL As String
        Dim myItem As mytxtItem
        Dim sTicketid_de As String
        Dim sVerband As String
        Dim sRueckgabeCode As String
        Dim sRueckgabeText As String
        Dim sVOGnummer As String
        Dim Beginnbetrieb As String
        Dim dVogDate As String


        If dtkontrolldatum.Value < Now.Date Then
            If MsgBox("Das Kontrolldatum liegt vor dem aktuellen Datum! Möchten Sie das aktuelle Datum als Kontrolldatum einsetzen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Kontrolldatum") = vbYes Then
                dtkontrolldatum.Value = Now.Date
            End If
        End If

        If MsgBox("Sind Sie sicher, dass Sie die Abgabe des Betriebsheftes mit Datum " & dtkontrolldatum.Text & " bestätigen wollen ?" & vbCrLf & "Sie sollten die Abgabe erst dann bestätigen, wenn Sie alle gesendeten Massnahmen " & vbCrLf & "(Pflanzenschutz, Herbizidbehandlungen, Düngungen, Auszählungen und Ökologischen Massnahmen) fehlerlos gesendet und kontrolliert haben !" & vbCrLf & "Bitte kontrollieren Sie vorher auch, ob alle Anwender/Geräte mit Kürzel und Verbancode übertragen wurden und ob Sie die Blüh/Erntebeginne inkl. Ernteschätzung ebenfalls übertragen haben !", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Bestätigung Digitales Betriebsheft") = vbNo Then
            Exit Sub
        End If

        ' The date comes from the picker's displayed text, so it is exactly what the confirmation
        ' message showed.
        dVonDatum = dtkontrolldatum.Text


        sTicketid = ""
        sTicketid_de = ""
        sBenutzer = ""
        sPasswort = ""
        oRsB = New ADODB.Recordset
        sBetriebWhere = ""
        sVerband = ""
        sSQL = ""
        sVOGnummer = ""
        Beginnbetrieb = ""
        dVogDate = ""
        If cboBetrieb.SelectedIndex > -1 Then
            myItem = cboBetrieb.SelectedItem
            sBetriebWhere = myItem.mysData
        Else
            sBetriebWhere = ""
        End If

        If sBetriebWhere = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        If sBetriebWhere = "0" Then
            MsgBox("Bitte wählen Sie den Betrieb aus, welcher die Endabgabe macht. Hier ist die Einstellung 'Alle Betriebe' nicht korrekt !", MsgBoxStyle.Critical, "Endabgabe Betrieb")
            Exit Sub
        End If

        'Betrieb Selektieren

        sSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.Code = ?)"

        OeffneMitCode(oRsB, sSQL, sBetriebWhere, ADODB.LockTypeEnum.adLockOptimistic)
        If Not oRsB.EOF And Not oRsB.BOF Then
            sBenutzer = IstNull(oRsB.Fields("dwlusername").Value)
            sPasswort = IstNull(oRsB.Fields("dwlpassword").Value)
            sVerband = IstNull(oRsB.Fields("verband").Value)
        End If
        oRsB.Close()

        If sBenutzer = "" Or sPasswort = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        ' sVOGnummer stores the date as a string by implicit conversion. CDate turns it back into
        ' a Date for the call, and the same string is shown in the final message.
        sVOGnummer = dVonDatum.Date
        If sVerband = "GARVIVO" Then
            sTicketid = GetTicketid_user_pass(sBenutzer, sPasswort, sVerband)
            nodes = sGARVIVOSoapDaten.insertAbgabedatum(sTicketid, CDate(sVOGnummer), "Abgabe erfolgte durch die Agrarsoftware 'Dalnerio 2.0'")
        Else

            ' For any association other than GARVIVO no service call is made.
            MsgBox("Bei VOG-Betrieben ist keine Endabgabe nötig !", MsgBoxStyle.Information, "Endabgabe VOG")
            Exit Sub

        End If
        sRueckgabeCode = ""
        sRueckgabeText = ""
        sTicketid_de = ""
        ' For each child of the reply, the third child node (index 2) is checked. When it is named
        ' LogMessageID, its text is the return code, and only code "100448" takes the text of the
        ' fifth child (index 4). Later matches overwrite earlier ones, and with no match the
        ' message shows just ": " followed by the date.
        For Each n2 In nodes.ChildNodes
            sTicketid_de = n2.ChildNodes(2).Name

            If sTicketid_de = "LogMessageID" Then
                sRueckgabeCode = n2.ChildNodes(2).InnerText

                If sRueckgabeCode = "100448" Then
                    sRueckgabeText = n2.ChildNodes(4).InnerText
                End If

            End If
        Next

        MsgBox(sRueckgabeText & ": " & sVOGnummer, MsgBoxStyle.Information, "Endabgabe Digitales Spritzheft")


    End Sub

    ''' <summary>
    ''' Passes "Button" so that the lookup shows its result and any error in message boxes.
    ''' </summary>
    Private Sub cmdGetKontrolldatum_Click(sender As Object, e As EventArgs) Handles cmdGetKontrolldatum.Click

        Kontrolldatum_ermitteln("Button")

    End Sub

    ''' <summary>
    ''' Finds the last confirmed submission date for the selected farm. When quelle is "Button",
    ''' results and errors appear in message boxes; any other value runs without messages. For the
    ''' "VOG" association, dtkontrolldatum receives dVogAbgabedatum after getAbgabeVog is called;
    ''' every other association reads the service's submission list.
    ''' </summary>
    Private Sub Kontrolldatum_ermitteln(quelle As String)


        Dim sVogAbgabedatum As String = ""

        Dim dWer As Date
        Dim sBetriebWhere As String
        Dim oRsB As ADODB.Recordset
        Dim oRsClient As ADODB.Recordset
        Dim sBenutzer As String
        Dim sPasswort As String
        Dim sSQL As String
        Dim myItem As mytxtItem
        Dim sFirma As String
        Dim sTicketid As String
        Dim sVerband As String
        Dim sFaxnummer As String
        Dim cUUID As String
        Dim sBetrieb As String
        Dim bOIDC As Boolean

        sPasswort = ""
        sFirma = ""
        oRsB = New ADODB.Recordset
        oRsClient = New ADODB.Recordset
        sBetriebWhere = ""
        sVerband = ""
        sSQL = ""
        sFaxnummer = ""
        sBetrieb = ""
        bOIDC = False
        If cboBetrieb.SelectedIndex > -1 Then
            myItem = cboBetrieb.SelectedItem
            sBetriebWhere = myItem.mysData
        Else
            sBetriebWhere = ""
        End If

        If sBetriebWhere = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        'Betrieb Selektieren

        sSQL = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.Firma, Betriebe.UUID , Betriebe.OIDC, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
        sSQL = sSQL & " FROM  ((Betriebe INNER JOIN"
        sSQL = sSQL & " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.Code = ?)"
        OeffneMitCode(oRsB, sSQL, sBetriebWhere, ADODB.LockTypeEnum.adLockOptimistic)
        If Not oRsB.EOF And Not oRsB.BOF Then
            sBenutzer = IstNull(oRsB.Fields("dwlusername").Value)
            sPasswort = IstNull(oRsB.Fields("dwlpassword").Value)
            sVerband = IstNull(oRsB.Fields("verband").Value)
            sFaxnummer = IstNull(oRsB.Fields("ID").Value)
            sFirma = IstNull(oRsB.Fields("Firma").Value)
            bOIDC = IstNullB(oRsB.Fields("oidc").Value)
            cUUID = IstNull(oRsB.Fields("UUID").Value)
        End If
        oRsB.Close()

        If sBenutzer = "" Or sPasswort = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        sVogAbgabedatum = ""
        If sVerband = "VOG" Then
            sVogAbgabedatum = getAbgabeVog(sBenutzer, sPasswort, bOIDC, cUUID)
            dWer = dVogAbgabedatum
            dtkontrolldatum.Value = dVogAbgabedatum

        Else

            sTicketid = GetTicketid_user_pass(sBenutzer, sPasswort, sVerband)
            Dim nodes As System.Xml.XmlNode
            Dim node As System.Xml.XmlNode

            nodes = Nothing
            ' From here on any error, including a failed service call or date conversion, jumps to
            ' z. The sub then ends, shows a message when quelle is "Button", and leaves the date
            ' pickers as they were.
            On Error GoTo z

            nodes = sGARVIVOSoapDaten.getAbgabedatumListe(sTicketid)
            Dim LogMessageID As String = ""
            Dim Comment As String = ""
            ' Every iteration overwrites both values, so only the last list entry counts. Its
            ' second child is the submission date and its third is the earliest planned date shown
            ' in the message. With an empty list LogMessageID stays empty, CDate fails, and
            ' control jumps to z.
            For Each node In nodes.ChildNodes
                LogMessageID = node.ChildNodes(1).InnerText
                Comment = node.ChildNodes(2).InnerText

            Next
            ' Both pickers get the day after the last submission (date D becomes D+1), so a later
            ' non-interactive DeleteMassnahmen starts after the data that was already submitted.
            dtFilterVon.Value = DateAdd(DateInterval.Day, 1, CDate(LogMessageID))   'ist die Alte abgabe das andere wird ehh wieder gesetzt
            dtLoeschdatum.Value = DateAdd(DateInterval.Day, 1, CDate(LogMessageID))


            If quelle = "Button" Then
                MsgBox("Die Betriebsheftabgabe wurde am " & CDate(LogMessageID) & " durchgeführt und bestätigt ! Von OG vorgesehener frühester Abgabetermin: " & CDate(Comment), MsgBoxStyle.Information, "Betriebsheftabgabe")
            End If

        End If

        ' Exit Sub keeps the normal path from falling through into the error handler below.
        Exit Sub

z:
        If quelle = "Button" Then
            MsgBox("Das Kontrolldatum konnte nicht ermittelt werden: " & Err.Description, MsgBoxStyle.Exclamation, "Betriebsheftabgabe")
        End If


    End Sub

    ''' <summary>
    ''' Starts at row 1 and skips row 0. Each row is selected and its column 2 set to -1, which is
    ''' VB's integer value for True.
    ''' </summary>
    Private Sub cmdSelectAll_Click(sender As Object, e As EventArgs) Handles cmdSelectAll.Click

        Dim i As Integer
        For i = 1 To grdWiesen.Rows.Count - 1
            grdWiesen.Rows(i).Selected = True
            grdWiesen.Item(i, 2) = -1
        Next i

    End Sub

    ''' <summary>
    ''' Reverses cmdSelectAll: it clears the selection of rows 1 onward and sets column 2 to 0.
    ''' </summary>
    Private Sub cmdDelMarkWiesen_Click(sender As Object, e As EventArgs) Handles cmdDelMarkWiesen.Click

        Dim i As Integer
        For i = 1 To grdWiesen.Rows.Count - 1
            grdWiesen.Rows(i).Selected = False
            grdWiesen.Item(i, 2) = 0
        Next i

    End Sub

    ''' <summary>
    ''' Loads bookings and their meadow sections from Dalnerio.mdb in the program folder into two
    ''' tables. They are joined by Wirtschaftsjahr, Buchungsnr and WiesenabschnittCode.
    ''' </summary>
    Private Function getdatenDataset(sHauptStr As String) As DataSet

        Dim dsG As New DataSet
        Dim dtV As New DataTable
        Dim dtW As New DataTable
        Dim sConn As String
        Dim sSg As String = ""
        Dim sSgW As String = ""
        Dim adV As OleDbDataAdapter
        Dim adW As OleDbDataAdapter

        Dim dcPk(2) As DataColumn
        Dim dcPkW(2) As DataColumn

        dtV = New DataTable("Haupt")
        dtW = New DataTable("Wiesenabschnitte")

        ' Both adapters open their own connection to the file in sAppPath, so the file has to be
        ' present there; Fill opens and closes the connection.
        sConn = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb"

        ' Keeps only booking-section rows whose year and booking number exist in Buchung.
        sSg = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Wirtschaftsjahr, BuchungWiesenabschnitte.Buchungsnr"
        sSg = sSg & " FROM (BuchungWiesenabschnitte INNER JOIN"
        sSg = sSg & " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND"
        sSg = sSg & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"


        sSgW = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode, BuchungWiesenabschnitte.Wirtschaftsjahr, BuchungWiesenabschnitte.Buchungsnr,"
        sSgW = sSgW & " Wiesenabschnitte.VerbandCode"
        sSgW = sSgW & " FROM (BuchungWiesenabschnitte INNER JOIN"
        sSgW = sSgW & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"


        adV = New OleDbDataAdapter(sSg, sConn)
        adW = New OleDbDataAdapter(sSgW, sConn)

        adV.Fill(dtV)
        adW.Fill(dtW)

        dsG.Tables.Add(dtV)
        dsG.Tables.Add(dtW)

        With dsG.Tables("Haupt")
            ' Both key arrays use the order Wirtschaftsjahr, Buchungsnr, WiesenabschnittCode,
            ' because a DataRelation pairs columns by position.
            dcPk(0) = .Columns("wirtschaftsjahr")
            dcPk(1) = .Columns("Buchungsnr")
            dcPk(2) = .Columns("wiesenabschnittcode")

        End With

        With dsG.Tables("Wiesenabschnitte")
            dcPkW(0) = .Columns("wirtschaftsjahr")
            dcPkW(1) = .Columns("buchungsnr")
            dcPkW(2) = .Columns("Wiesenabschnittcode")

        End With
        dsG.Relations.Clear()
        ' By default this constructor also creates constraints: a unique constraint on the three
        ' Haupt columns and a foreign key on Wiesenabschnitte. Duplicate Haupt keys, or a section
        ' row with no matching Haupt row, make Add throw.
        dsG.Relations.Add(New DataRelation("Haupt2Wiesenabschnitte", dcPk, dcPkW))

        getdatenDataset = dsG

    End Function

End Class
