' Runs plausibility checks on fertilizer bookings and opens report layouts on the
' frmGlobalGapDrucken form. The fertilizer check reads bookings of DalnerioMod.nWirtschaftsJahr
' through the shared ADODB connection conn, reusing one recordset for several queries in turn. The
' report buttons get an OleDbDataReader from DalnerioMod.GetDaten, bind it to LLSpritz and open a
' layout file under DalnerioMod.sAppPath\reports in design or preview mode. Most SQL text comes
' from DalnerioMod helpers; the rest is built inline with single quotes doubled. Other handlers
' toggle which controls are enabled and fill the date pickers when the submission type changes.
Imports ADODB
Imports evrilix.ListLabel13
Imports System.Data.OleDb


Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports Microsoft.Win32

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Checks booking dates, then runs five limit queries in a fixed order. The hits are collected
    ''' into one nitrogen text and one potassium text, so each nutrient gets one summary box at the
    ''' end. The single rstDuenger recordset serves every query, so each block must close it before
    ''' the next Open.
    ''' </summary>
    Private Sub cmdPreviewDuenger_Click(sender As Object, e As EventArgs) Handles cmdPreviewDuenger.Click
        Dim Datum As Date
        Dim rstDuenger As ADODB.Recordset
        Dim dqueryduengerstick As String
        Dim dqueryduengerkali As String = ""
        rstDuenger = New ADODB.Recordset
        ' bstick gathers the findings of all four nitrogen blocks and bkali the potassium ones; an
        ' empty string at the end means nothing was found.
        Dim bstick As String = ""
        Dim bkali As String = ""
        '==================================================
        '==================================================
        ' DÜNGEMASSNAHMEN PRÜFEN, OB SIE IN DER RICHTIGEN 
        ' ZEIT LIEGEN
        '==================================================
        '==================================================

        rstDuenger.Open("Select * from buchung where wirtschaftsjahr = " & DalnerioMod.nWirtschaftsJahr & " AND (buchungsartcode ='5' or buchungsartcode ='6')", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' The query above selects booking types '5' and '6' of the current fiscal year. The
        ' EOF/BOF test is needed because Loop Until checks EOF only after the first pass, so an
        ' empty result would otherwise read a field that does not exist.
        If rstDuenger.EOF = False And rstDuenger.BOF = False Then
            Do
                Datum = rstDuenger.Fields("buchungsdatum").Value
                ' Months 12, 1 and 2 fail this test. A booking dated 15 February has Month 2,
                ' which is below 3, so it is reported; 1 March has Month 3 and passes.
                If Datum.Month < 3 Or Datum.Month > 11 Then
                    ' One modal box appears for each offending booking and the loop then
                    ' continues, so many bad bookings mean many clicks before the limit checks
                    ' run.
                    MsgBox("Düngemassnahmen sind vom 1. Dezember bis Ende Februar untersagt ! Kontrollieren Sie die Buchung Nr. " & rstDuenger.Fields("buchungsnr").Value & "/ Buchungsdatum " & Datum, MsgBoxStyle.Critical, "Düngemassnahme im falschen Zeitraum")
                End If
                rstDuenger.MoveNext()
            Loop Until rstDuenger.EOF
        End If
        ' Closed here so the same Recordset object can be reopened with the first limit query.
        rstDuenger.Close()
        '==================================================
        '==================================================
        ' DÜNGEMASSNAHMEN PRÜFEN, DIE 40 KG/HA ÜBERSTEIGEN 
        '==================================================
        '==================================================
        dqueryduengerstick = DalnerioMod.duengerkontroll("AND (Wiesenabschnitte.Pflanzdatum = " & Date.Now.Year & ")", 40, chkKontrollGap.Checked)
        ' duengerkontroll gets an extra filter for sections whose Pflanzdatum equals the calendar
        ' year of the system clock, not nWirtschaftsJahr, plus the limit 40 and the chkKontrollGap
        ' state. The rows must supply wiesenname, sortenname, pflanzdatum and Menge_ha, which are
        ' read below.
        rstDuenger.Open(dqueryduengerstick, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rstDuenger.EOF = False And rstDuenger.BOF = False Then
            ' The blank line and heading are added only when the query returns rows, so bstick
            ' stays empty if no limit is exceeded; that decides which final message box appears.
            bstick += vbCrLf
            bstick += "Überschreitungen Stickstoffgabe pro Gabe (Neuanlagen) von 40 KG / HA" & vbCrLf
            Do
                ' Each row adds one line with meadow name, variety, planting value and per-hectare
                ' amount, ended by vbCrLf so the message box shows one finding per line.
                bstick = bstick & " " & rstDuenger.Fields("wiesenname").Value & " " & rstDuenger.Fields("sortenname").Value & " " & rstDuenger.Fields("pflanzdatum").Value & " - Stickstoff/Ha: " & rstDuenger.Fields("Menge_ha").Value & " Kg" & vbCrLf
                rstDuenger.MoveNext()
            Loop While rstDuenger.EOF = False
            ' Both branches close the recordset, because the next Open on the same object needs it
            ' closed.
            rstDuenger.Close()
        Else
            rstDuenger.Close()
        End If

        '==================================================
        '==================================================
        ' DÜNGEMASSNAHMEN PRÜFEN, DIE 400 KG/JAHR ÜBERSTEIGEN 
        '==================================================
        '==================================================
        dqueryduengerstick = DalnerioMod.duengerkontroll("AND (Wiesenabschnitte.Pflanzdatum = " & Date.Now.Year & ")", 400, chkKontrollGap.Checked)
        ' Uses the same current-year planting filter with the limit 400; its hits are appended
        ' after the 40 kg block in the same text.
        rstDuenger.Open(dqueryduengerstick, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rstDuenger.EOF = False And rstDuenger.BOF = False Then
            bstick += vbCrLf
            bstick += "Überschreitungen Stickstoffgabe pro Jahr (Neuanlagen) von 40 KG / HA" & vbCrLf
            Do
                bstick = bstick & " " & rstDuenger.Fields("wiesenname").Value & " " & rstDuenger.Fields("sortenname").Value & " " & rstDuenger.Fields("pflanzdatum").Value & " - Stickstoff/Ha: " & rstDuenger.Fields("Menge_ha").Value & " Kg" & vbCrLf
                rstDuenger.MoveNext()
            Loop While rstDuenger.EOF = False
            rstDuenger.Close()
        Else
            rstDuenger.Close()
        End If

        '==================================================
        '==================================================
        ' DÜNGEMASSNAHMEN PRÜFEN, DIE 60 KG/HA ÜBERSTEIGEN 
        '==================================================
        '==================================================

        dqueryduengerstick = DalnerioMod.duengerkontroll("", 60, chkKontrollGap.Checked)
        ' With no extra filter, the limit 60 applies to every section that duengerkontroll
        ' returns, not only to this year's plantings.
        rstDuenger.Open(dqueryduengerstick, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rstDuenger.EOF = False And rstDuenger.BOF = False Then
            bstick += vbCrLf
            bstick += "Überschreitungen Stickstoffgabe pro Gabe von 60 KG / HA" & vbCrLf
            Do
                bstick = bstick & " " & rstDuenger.Fields("wiesenname").Value & " " & rstDuenger.Fields("sortenname").Value & " " & rstDuenger.Fields("pflanzdatum").Value & " - Stickstoff/Ha: " & rstDuenger.Fields("Menge_ha").Value & " Kg" & vbCrLf
                rstDuenger.MoveNext()
            Loop While rstDuenger.EOF = False
            rstDuenger.Close()
        Else
            rstDuenger.Close()
        End If

        '==================================================
        '==================================================
        ' DÜNGEMASSNAHMEN PRÜFEN, DIE 110 KG/HA ÜBERSTEIGEN 
        '==================================================
        '==================================================

        dqueryduengerstick = DalnerioMod.duengerkontroll("", 110, chkKontrollGap.Checked)
        ' Also unfiltered, with the limit 110; its rows get their own heading after the 60 kg
        ' block.
        rstDuenger.Open(dqueryduengerstick, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rstDuenger.EOF = False And rstDuenger.BOF = False Then
            bstick += vbCrLf
            bstick += "Überschreitungen Stickstoffgabe pro Jahr von 110 KG / HA" & vbCrLf
            Do
                bstick = bstick & " " & rstDuenger.Fields("wiesenname").Value & " " & rstDuenger.Fields("sortenname").Value & " " & rstDuenger.Fields("pflanzdatum").Value & " - Stickstoff/Ha: " & rstDuenger.Fields("Menge_ha").Value & " Kg" & vbCrLf
                rstDuenger.MoveNext()
            Loop While rstDuenger.EOF = False
            rstDuenger.Close()
        Else
            rstDuenger.Close()
        End If

        '==================================================
        '==================================================
        ' DÜNGEMASSNAHMEN PRÜFEN, DIE 300 KG/HA KALIUM 
        ' ÜBERSTEIGEN
        '==================================================
        '==================================================

        dqueryduengerkali = DalnerioMod.duengerkontrollkalium("", 300, chkGap.Checked)
        ' The potassium query comes from duengerkontrollkalium with the limit 300 and takes
        ' chkGap.Checked, while the four nitrogen queries take chkKontrollGap.Checked.
        rstDuenger.Open(dqueryduengerkali, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rstDuenger.EOF = False And rstDuenger.BOF = False Then
            Do
                ' Unlike the nitrogen blocks, no heading is written here, so bkali holds only row
                ' lines.
                bkali = bkali & " " & rstDuenger.Fields("wiesenname").Value & " " & rstDuenger.Fields("sortenname").Value & " " & rstDuenger.Fields("pflanzdatum").Value & " - Kalium/Ha: " & rstDuenger.Fields("Menge_ha").Value & " Kg" & vbCrLf
                rstDuenger.MoveNext()
            Loop While rstDuenger.EOF = False
            rstDuenger.Close()
        Else
            rstDuenger.Close()
        End If

        '==================================================
        '==================================================
        ' TABELLE ZEITFEHLER LEEREN DA AUSSCHLIESSLICH 
        ' MASSNAHMENEN IM ZEITFENSTER 3 - 11 VORHANDEN SEIN 
        ' SOLLEN ODER DARAUFHIN KONTROLLIERT WERDEN
        '==================================================
        '==================================================


        DalnerioMod.datesStickstoff()

        '==================================================

        If bstick <> "" Then
            ' datesStickstoff has already run, after every recordset was closed. This box lists
            ' each nitrogen block that had hits; when bstick is empty an information box appears
            ' instead.
            MsgBox(bstick, MsgBoxStyle.Critical, "Stickstoffüberschreitung")
        Else
            MsgBox("Es liegen keine Überschreitungen bei den Stickstoffeinsätzen vor !", MsgBoxStyle.Information, "Stickstoffeinsätze")
        End If

        ' Shown after the nitrogen box, so the limit checks always end with exactly two boxes, one
        ' for each nutrient.
        If bkali <> "" Then
            MsgBox(bkali, MsgBoxStyle.Critical, "Kaliumüberschreitung")
        Else
            MsgBox("Es liegen keine Überschreitungen bei den Kaliumeinsätzen vor !", MsgBoxStyle.Information, "Kaliumeinsätze")
        End If

    End Sub

    ''' <summary>
    ''' Opens the layout designer for the nutrient control report, fed by the same 60 kg per-dose
    ''' query that the preview check uses.
    ''' </summary>
    Private Sub cmdDesignNaehrstoffe_Click(sender As Object, e As EventArgs) Handles cmdDesignNaehrstoffe.Click
        Dim sqlnaehrstoff As String = DalnerioMod.duengerkontroll("", 60, chkKontrollGap.Checked)

        Dim rstDuenger As New ADODB.Recordset

        ' Declared outside Try so that Finally can reach it. If GetDaten throws, it stays Nothing,
        ' and the null test in Finally skips Close.
        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = DalnerioMod.GetDaten(sqlnaehrstoff)
            ' The reader is bound first and then used by the designer through LLSpritz; it stays
            ' open until Finally runs.
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, (Me.Handle), "", (LlProject.List), DalnerioMod.sAppPath & "\reports\SpritzheftDuengerKontrolle.lst", False)

        Catch eLL As ListLabelException
            ' Only ListLabelException is caught and shown as information. Any other exception
            ' still propagates, after Finally has closed the reader.
            MessageBox.Show("Information: " + eLL.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the stored credentials of the selected farm, passes them to
    ''' DalnerioMod.GetTicketid_user_pass and shows the result in an input box.
    ''' </summary>
    Private Sub cmdSession_Click(sender As Object, e As EventArgs) Handles cmdSession.Click
        Dim bSession As String = ""
        Dim bticketid As String = ""
        Dim dquery As String
        Dim dApplikationcode As String = ""
        Dim dPflanzenschutzcode As String = ""
        Dim rstTicket As Recordset
        rstTicket = New Recordset
        Dim dBetriebcode As String = ""
        Dim dVerband As String = ""
        Dim bBetriebcode As String = ""
        Dim bticketid_user_pass As String = ""
        Dim mytxtInfo As mytxtItem

        Dim bdatum As String = ""

        ' Index 0 is accepted here, unlike in the cover-sheet handlers, which need an index above
        ' 0; with no selection the code stays empty.
        If cboBetrieb.SelectedIndex > -1 Then
            mytxtInfo = CType(cboBetrieb.SelectedItem, mytxtItem)
            dBetriebcode = mytxtInfo.mysData
        Else
            dBetriebcode = ""

        End If

        If dBetriebcode = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        ' The message identifies code "0" as the all-farms setting; this lookup needs one concrete
        ' farm.
        If dBetriebcode = "0" Then
            MsgBox("Bitte wählen Sie den Betrieb aus, welcher die Endabgabe macht. Hier ist die Einstellung 'Alle Betriebe' nicht korrekt !", MsgBoxStyle.Critical, "Endabgabe Betrieb")
            Exit Sub
        End If

        'Erste Ausgebe des Betriebes ermittelung ob Mitgliedsname oder Passwort im Betrieb vorhanden sind

        dquery = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        dquery = dquery & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        ' Only rows passing the Aktiv test match. The code goes in as a string literal with each
        ' single quote doubled, so a code A'B becomes 'A''B' in the SQL.
        dquery = dquery & " WHERE (Betriebe.Aktiv = " & DalnerioMod.IstTrue(True) & ") AND (Betriebe.Code = '" & Replace(dBetriebcode, "'", "''") & "')"

        rstTicket.Open(dquery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If (rstTicket.EOF = False And rstTicket.BOF = False) Then
            ' Despite the variable names, bBetriebcode receives the dwlusername column and
            ' dPflanzenschutzcode receives the dwlpassword column; each value passes through
            ' IstNull first.
            bBetriebcode = DalnerioMod.IstNull(rstTicket.Fields("dwlusername").Value)
            dPflanzenschutzcode = DalnerioMod.IstNull(rstTicket.Fields("dwlpassword").Value)
            dVerband = DalnerioMod.IstNull(rstTicket.Fields("verband").Value)
        End If


        rstTicket.Close()

        ' For an inactive or unknown farm no row is read and both values stay empty, so this same
        ' message also covers that case.
        If (bBetriebcode = "" Or dPflanzenschutzcode = "") Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        ' Username, password and association are passed on. The result becomes the default text of
        ' the input box, and whatever the user confirms is stored in bSession.
        bticketid_user_pass = DalnerioMod.GetTicketid_user_pass(bBetriebcode, dPflanzenschutzcode, dVerband)

        bSession = InputBox("Sessionid", "Ticketid", bticketid_user_pass)

    End Sub


    ''' <summary>
    ''' Opens the designer for the per-application maximum-dose list, using the date range from the
    ''' filter pickers.
    ''' </summary>
    Private Sub cmdDesignMaxDosisAnwendung_Click(sender As Object, e As EventArgs) Handles cmdDesignMaxDosisAnwendung.Click
        Dim dquery As String = ""

        ' Uses mode "pflproanw" with the range dtFilterVon to dtFilterBis, empty strings and 0 for
        ' the other arguments, and the chkKontrollGap state.
        dquery = DalnerioMod.maxdosis_sql("pflproanw", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)

        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = DalnerioMod.GetDaten(dquery)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, (Me.Handle), "", (LlProject.List), DalnerioMod.sAppPath & "\reports\maxdosiskontrolleanwendung.lst", False)
        Catch eLL As ListLabelException
            MessageBox.Show("Information: " + eLL.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Closes the reader whether Design succeeds or raises a ListLabelException.
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    Private Sub cmdNichtDurchGefuehrt_Click(sender As Object, e As EventArgs) Handles cmdNichtDurchGefuehrt.Click

        ' Only the current fiscal year is passed; the six text arguments are all empty strings.
        ndf_senden(DalnerioMod.nWirtschaftsJahr, "", "", "", "", "", "")

    End Sub

    ''' <summary>
    ''' Same pattern as the per-application handler, with a different mode and layout file.
    ''' </summary>
    Private Sub cmdDesignMaxDosisHerbizid_Click(sender As Object, e As EventArgs) Handles cmdDesignMaxDosisHerbizid.Click
        Dim dquery As String = ""


        ' Mode "herbizid" with the same date range and defaults as the per-application query.
        dquery = DalnerioMod.maxdosis_sql("herbizid", "", dtFilterVon.Value, dtFilterBis.Value, "", 0, chkKontrollGap.Checked)


        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = DalnerioMod.GetDaten(dquery)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, (Me.Handle), "", (LlProject.List), DalnerioMod.sAppPath & "\reports\maxdosiskontrolleherbizid.lst", False)

        Catch eLL As ListLabelException
            MessageBox.Show("Information: " + eLL.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    Private Sub cmdAllesAktivieren_Click(sender As Object, e As EventArgs) Handles cmdAllesAktivieren.Click
        ' grpSpritzheft.Enabled acts as the toggle state. Each listed control is set to match it,
        ' and the button caption names the action the next click will perform.
        If grpSpritzheft.Enabled = False Then
            grpSpritzheft.Enabled = True
            cmdPreviewBetrieb.Enabled = True
            ' NEU 04.06.2010
            chkErntebeginn.Enabled = True
            chkAusdruckSortierung.Enabled = True
            cmdPreview.Enabled = True
            ' NEU 32.03.2009
            cmdPreviewZusatz.Enabled = True
            ' NEU 08.04.2009
            cmdPreviewDetail.Enabled = True
            ' NEU EMEt 28.02.2014
            cmdEmEt.Enabled = True
            ' NEU 21.09.2012

            cmdOnlineDelete.Enabled = True
            dtLoeschdatum.Enabled = True
            lblLoeschdatum.Enabled = True
            ' The caption now offers the opposite action, to disable.
            cmdAllesAktivieren.Text = "Alle Schaltflächen deaktivieren"
        ElseIf grpSpritzheft.Enabled = True Then
            ' Turns off the same set of controls that the first branch turns on. A control added
            ' to one branch needs a matching line in the other, or the two states drift apart.
            grpSpritzheft.Enabled = False
            cmdPreviewBetrieb.Enabled = False
            ' NEU 32.03.2009
            cmdPreviewZusatz.Enabled = False
            chkErntebeginn.Enabled = False
            chkAusdruckSortierung.Enabled = False
            cmdPreview.Enabled = False
            ' NEU 08.04.2009
            cmdPreviewDetail.Enabled = False
            ' EMEt 28.02.2014
            cmdEmEt.Enabled = False
            ' NEU 21.09.2012

            cmdOnlineDelete.Enabled = False
            dtLoeschdatum.Enabled = False
            lblLoeschdatum.Enabled = False
            cmdAllesAktivieren.Text = "Alle Schaltflächen aktivieren"

        End If

    End Sub

    Private Sub cmdWiesenabAnzeigen_Click(sender As Object, e As EventArgs) Handles cmdWiesenabAnzeigen.Click
        FindWiesenabschnitte("")
        ' The flag is set only after FindWiesenabschnitte returns, so that call still sees the
        ' previous value of bneuanlage.
        bneuanlage = True
    End Sub

    Private Sub radZweiteabgabe_CheckedChanged(sender As Object, e As EventArgs) Handles radZweiteabgabe.CheckedChanged


        ' CheckedChanged also fires when the button is cleared; only the checked state is acted
        ' on.
        If radZweiteabgabe.Checked = True Then
            ' Zweite Abgabe wurde gewählt

            ' Erntebeginn nicht anzeigen
            cmdErnteBluehOpen.Enabled = False

            ' Runs after the bloom/harvest button is disabled and before rchAnzeige is made
            ' visible.
            Kontrolldatum_ermitteln("Function")


            rchAnzeige.Visible = True
        End If


    End Sub

    Private Sub radErsteabgabe_CheckedChanged(sender As Object, e As EventArgs) Handles radErsteabgabe.CheckedChanged

        ' Same guard as for the second submission: clearing this button changes nothing.
        If radErsteabgabe.Checked = True Then
            ' erste Abgabe wurde gewählt

            dtFilterVon.Value = DalnerioMod.Ermittelungstartdate

            ' Ermittelungstartdate is called twice, once for the filter start and once for the
            ' text of dtLoeschdatum. Both get the same date unless its result changes between the
            ' two calls.
            dtLoeschdatum.Text = DalnerioMod.Ermittelungstartdate()

        End If

    End Sub

    ''' <summary>
    ''' Shows a print preview of the supplementary cover sheet, built from the selected farm's row
    ''' in betriebe.
    ''' </summary>
    Private Sub cmdPreviewZusatz_Click(sender As Object, e As EventArgs) Handles cmdPreviewZusatz.Click
        ' Ermittelung der Druckdaten

        Dim dquery As String = ""
        Dim dBetriebcode As String = ""
        Dim mytxtInfo As mytxtItem
        Dim dVerband As String = ""
        Dim rstVerband As Recordset
        rstVerband = New Recordset


        ' Index 0 counts as no selection here, so focus returns to the combo box and nothing is
        ' printed.
        If cboBetrieb.SelectedIndex > 0 Then
            mytxtInfo = CType(cboBetrieb.SelectedItem, mytxtItem)
            dBetriebcode = mytxtInfo.mysData
        Else
            MsgBox("Es wurde kein Betrieb ausgewählt !", MsgBoxStyle.Information, "Betriebsauswahl")
            cboBetrieb.Focus()
            Exit Sub
        End If

        dquery = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        dquery = dquery & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        dquery = dquery & " WHERE (Betriebe.Code = '" & Replace(dBetriebcode, "'", "''") & "')"

        ' Reads the association through the farm's marketing company. Because of the inner join, a
        ' farm with no matching dwlVermarktungsbetriebe row returns no row, and dVerband stays
        ' empty.
        rstVerband.Open(dquery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If (rstVerband.EOF = False And rstVerband.BOF = False) Then
            dVerband = DalnerioMod.IstNull(rstVerband.Fields("Verband").Value)
        End If


        rstVerband.Close()


        ' The report gets all columns of the single betriebe row for this code, with quotes
        ' doubled as in the lookup above.
        dquery = "Select * from betriebe where code = '" & Replace(dBetriebcode, "'", "''") & "'"

        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = DalnerioMod.GetDaten(dquery)
            LLSpritz.SetDataBinding(rdr)
            ' Runs in Preview mode on the same Spritzheft_Zusatz.lst that
            ' cmdDesign_Deckblattzusatz_Click edits, so layout changes made there appear here.
            LLSpritz.Print(0, (LlProject.List), DalnerioMod.sAppPath & "\reports\Spritzheft_Zusatz.lst", False, LlPrintMode.Preview, CType(6, LlBoxType), Me.Handle, "Deckblatt Betriebsheft Zusatz", True, "")


        Catch eLL As ListLabelException
            MessageBox.Show("Information: " + eLL.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Opens the designer on the same data and layout file that cmdPreviewZusatz_Click previews.
    ''' The selection check and farm lookup are repeated unchanged.
    ''' </summary>
    Private Sub cmdDesign_Deckblattzusatz_Click(sender As Object, e As EventArgs) Handles cmdDesign_Deckblattzusatz.Click
        ' Ermittelung der Druckdaten

        Dim dquery As String = ""
        Dim dBetriebcode As String = ""
        Dim mytxtInfo As mytxtItem
        Dim dVerband As String = ""
        Dim rstVerband As Recordset
        rstVerband = New Recordset


        If cboBetrieb.SelectedIndex > 0 Then
            mytxtInfo = CType(cboBetrieb.SelectedItem, mytxtItem)
            dBetriebcode = mytxtInfo.mysData
        Else
            MsgBox("Es wurde kein Betrieb ausgewählt !", MsgBoxStyle.Information, "Betriebsauswahl")
            cboBetrieb.Focus()
            Exit Sub
        End If

        dquery = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        dquery = dquery & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        dquery = dquery & " WHERE (Betriebe.Code = '" & Replace(dBetriebcode, "'", "''") & "')"

        rstVerband.Open(dquery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If (rstVerband.EOF = False And rstVerband.BOF = False) Then
            dVerband = DalnerioMod.IstNull(rstVerband.Fields("Verband").Value)
        End If


        rstVerband.Close()

        dquery = "Select * from betriebe where code = '" & Replace(dBetriebcode, "'", "''") & "'"


        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = DalnerioMod.GetDaten(dquery)
            LLSpritz.SetDataBinding(rdr)
            ' Unlike the other design calls, this one passes a title string.
            LLSpritz.Design(0, (Me.Handle), "Deckblatt Betriebsheft", (LlProject.List), DalnerioMod.sAppPath & "\reports\Spritzheft_Zusatz.lst", False)

        Catch eLL As ListLabelException
            MessageBox.Show("Information: " + eLL.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' For each meadow section and active substance, lists how often the substance was applied in
    ''' the current fiscal year whenever that count exceeds the substance's maxbehandlung, then
    ''' opens the designer on this data.
    ''' </summary>
    Private Sub cmdDesignWirkstoffeinsatzhaeufigkeit_Click(sender As Object, e As EventArgs) Handles cmdDesignWirkstoffeinsatzhaeufigkeit.Click

        Dim dsql As String = ""
        Dim rstWirkstoff As New ADODB.Recordset

        dsql = "SELECT COUNT(Wirkstoffe.Code) AS Einsatz, BuchungWiesenabschnitte.WiesenabschnittCode, Wirkstoffe.maxbehandlung, Wiesen.Wiesenname, "
        dsql = dsql & " Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wirkstoffe.Bezeichnung AS wirkstoff"
        ' The joins link booking sections to booking products by booking number and fiscal year,
        ' products to their substances, and each section to its variety and meadow. Each resulting
        ' row is one product-substance pair on one section.
        dsql = dsql & " FROM (((((((BuchungWiesenabschnitte INNER JOIN"
        dsql = dsql & " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND "
        dsql = dsql & " BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        dsql = dsql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        dsql = dsql & " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        dsql = dsql & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        dsql = dsql & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        dsql = dsql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        dsql = dsql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        dsql = dsql & " WHERE(BuchungWiesenabschnitte.Wirtschaftsjahr = " & DalnerioMod.nWirtschaftsJahr & ")"
        ' Counting happens per group. For example, a section treated in four bookings with
        ' products containing a substance whose maxbehandlung is 3 gives Einsatz 4, which passes 4
        ' > 3 and is listed. Two products with that substance in one booking count as two.
        dsql = dsql & " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, "
        dsql = dsql & " Wirkstoffe.maxbehandlung, Wirkstoffe.Bezeichnung"
        ' The condition maxbehandlung > 0 drops substances with a zero limit, so they are never
        ' listed however often they are used.
        dsql = dsql & " HAVING (COUNT(Wirkstoffe.Code) > Wirkstoffe.maxbehandlung) AND (Wirkstoffe.maxbehandlung > 0)"
        ' Sorted by meadow and then variety, so the findings for one meadow stay together in the
        ' report.
        dsql = dsql & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"


        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = DalnerioMod.GetDaten(dsql)
            LLSpritz.SetDataBinding(rdr)
            LLSpritz.Design(0, (Me.Handle), "", (LlProject.List), DalnerioMod.sAppPath & "\reports\wirkstoffeinsatzkontrolle.lst", False)
        Catch eLL As ListLabelException
            MessageBox.Show("Information: " + eLL.Message + vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Closed even when Design raises a ListLabelException.
            If rdr IsNot Nothing Then rdr.Close()
        End Try


    End Sub

End Class
