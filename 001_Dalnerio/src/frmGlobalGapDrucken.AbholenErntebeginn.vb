' Event handlers for a form that imports plant protection measures and prints or designs the
' earliest-harvest report. The import handler reads the selected Betrieb's login from the
' database, falling back to the active standard Betrieb. It then gets a ticket and fetches the
' current calendar year's measures over SOAP, clearing the getmassnahme table and inserting one
' row per Massnahme element. The two report handlers build the same WHERE clauses from the
' selected rows of grdWiesen and grdSorten, then bind a reader to LLSpritz for either preview or
' design. The remaining handlers open or bring forward other MDI child forms held in shared form
' variables.
Imports System.Xml
Imports ADODB
Imports evrilix.ListLabel13

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

#Region "Events"
    ''' <summary>
    ''' Asks for confirmation first; answering No leaves before any query, login or delete runs.
    ''' </summary>
    Private Sub cmdGetMassnahmen_Click(sender As Object, e As EventArgs) Handles cmdGetMassnahmen.Click
        Dim Dazwischen As Boolean
        Dazwischen = ( _
MsgBox(
"Sind Sie sicher, dass Sie die übertragenen Daten abholen wollen ?",
MsgBoxStyle.Question + MsgBoxStyle.YesNo,
"Daten abholen") = MsgBoxResult.No)

        If Dazwischen = True Then
            Exit Sub
        End If


        Dim sUsername, sPasswort As String
        Dim rs As Recordset
        Dim sSQL As String
        Dim sTrackingID As String
        Dim sTicketID As String
        Dim sBetrieb As String
        Dim sVerband As String
        Dim result As XmlNode
        Dim xmlErgebnis As XmlNode
        Dim xmlKnoten As XmlNode
        Dim myDate33 As String
        Dim myDate12 As String
        Dim loeschdatum As Date
        Dim massnahmenanzahl As Integer
        Dim mymassnahmeCode As String
        Dim mymassnahmeArt As String
        Dim mymassnahmeBetriebsleitercode As String
        Dim mymassnahmeDatum As String
        Dim mymassnahmeGeraetCode As String
        Dim mymassnahmeTechnVerantwortlicher As String
        Dim mymassnahmeBruehmenge As String
        Dim mymassnahmeAnmerkung As String


        loeschdatum = dtLoeschdatum.Text
        'Felder leeren
        sTrackingID = ""
        sUsername = ""
        sPasswort = ""
        rs = New ADODB.Recordset
        sBetrieb = ""
        sVerband = ""
        sSQL = ""
        sTicketID = ""
        massnahmenanzahl = 0



        Dim belegung As mytxtItem


        ' A SelectedIndex of -1 means no Betrieb is chosen; otherwise the item's mysData holds the
        ' Betrieb code used in the query below.
        If cboBetrieb.SelectedIndex > -1 Then
            belegung = cboBetrieb.SelectedItem
            sBetrieb = belegung.mysData


        Else
            sBetrieb = ""
        End If

        If sBetrieb = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If


        sSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        ' Doubling single quotes keeps the code inside the SQL literal, so a code O'X becomes
        ' 'O''X'. Only active Betriebe joined to a Vermarktungsbetrieb can match.
        sSQL = sSQL & " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.Code = '" & Replace(sBetrieb, "'", "''") & "')"
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        'Bedingung ob Wert gefunden wurden
        If rs.EOF = False And rs.BOF = False Then
            sUsername = IstNull(rs.Fields("dwlusername").Value)
            sPasswort = IstNull(rs.Fields("dwlpassword").Value)
            sVerband = IstNull(rs.Fields("verband").Value)
        Else
            'falls keine DWL-Zugangsdaten vorhanden sind, nimm standardzugangsdaten
            rs.Close()
            ' The fallback runs only when no matching active row exists. A found row with empty
            ' credentials does not come here; that case is stopped at the empty check below. If
            ' several active rows are flagged standard, the first one read supplies the
            ' credentials.
            sSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
            sSQL = sSQL & " FROM " &
                "(Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
            sSQL = sSQL & " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.standard = " & IstTrue(True) & ")"
            rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

            If rs.EOF = False And rs.BOF = False Then
                sUsername = IstNull(rs.Fields("dwlusername").Value)
                sPasswort = IstNull(rs.Fields("dwlpassword").Value)
                sVerband = IstNull(rs.Fields("verband").Value)
            End If

        End If
        ' Closes whichever of the two queries is open so rs can be reopened for the inserts later.
        rs.Close()

        ' Stops before login if either value is empty, which covers both a missing row and blank
        ' fields.
        If sUsername = "" Or sPasswort = "" Then
            MsgBox(
"Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !",
MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If
        'Einloggen und Tickedon holen von DBH
        sTicketID = GetTicketid_user_pass(sUsername, sPasswort, sVerband)

        'Felder leeren
        mymassnahmeCode = ""
        mymassnahmeArt = ""
        mymassnahmeBetriebsleitercode = ""
        mymassnahmeDatum = ""
        mymassnahmeGeraetCode = ""
        mymassnahmeTechnVerantwortlicher = ""
        mymassnahmeBruehmenge = ""
        mymassnahmeAnmerkung = ""

        ' The requested range is always the whole current calendar year: for year Y it runs from
        ' 01.01.Y to 31.12.Y, built as day.month.year strings.
        myDate12 = "01.01." & Year(Date.Now())
        myDate33 = "31.12." & Year(Date.Now())
        'Leeren der Tabelle getmassnahme

        conn.Execute("Delete from getmassnahme")

        ' getmassnahme has just been emptied, so if this call throws, the table stays empty. An
        ' infinite timeout means the call waits for the service without limit.
        sGARVIVOSoapDaten.Timeout = Threading.Timeout.Infinite
        result = sGARVIVOSoapDaten.getMassnahmen(
                 sTicketID, myDate12, myDate33)

        ' The reported number is the result's child count minus one. With 6 child nodes, the
        ' message says 5, however many of them are actually Massnahme elements.
        massnahmenanzahl = result.ChildNodes.Count - 1


        For Each xmlErgebnis In result.ChildNodes
            ' Only children named exactly Massnahme are stored; children with other names are
            ' passed over.
            Select Case xmlErgebnis.Name

                Case "Massnahme"

                    ' Resetting per element keeps a field that is missing from this Massnahme
                    ' empty, instead of carrying over the previous element's value.
                    mymassnahmeCode = ""
                    mymassnahmeArt = ""
                    mymassnahmeBetriebsleitercode = ""
                    mymassnahmeDatum = ""
                    mymassnahmeGeraetCode = ""
                    mymassnahmeTechnVerantwortlicher = ""
                    mymassnahmeBruehmenge = ""
                    mymassnahmeAnmerkung = ""

                    For Each xmlKnoten In xmlErgebnis.ChildNodes

                        ' Names are matched case-sensitively, and child elements with unlisted
                        ' names are ignored.
                        Select Case xmlKnoten.Name

                            Case "PflanzenschMassnahmeID"
                                mymassnahmeCode = xmlKnoten.InnerText

                            Case "Art"
                                mymassnahmeArt = xmlKnoten.InnerText

                            Case "Betriebsleitercode"
                                mymassnahmeBetriebsleitercode = xmlKnoten.InnerText

                            Case "Datum"
                                mymassnahmeDatum = xmlKnoten.InnerText

                            Case "GeraetCode"
                                mymassnahmeGeraetCode = xmlKnoten.InnerText

                            Case "TechnVerantwortlicher"
                                mymassnahmeTechnVerantwortlicher = xmlKnoten.InnerText

                            Case "Bruehmenge"
                                mymassnahmeBruehmenge = xmlKnoten.InnerText

                            Case "Anmerkung"
                                mymassnahmeAnmerkung = xmlKnoten.InnerText

                        End Select
                    Next

                    'Massnahme in die Tabelle getmassnahme kopieren
                    rs.Open("Select * from getmassnahme", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                    ' The recordset is opened, given one new row and closed again for each
                    ' Massnahme. Every field is assigned the element's InnerText string, leaving
                    ' conversion to the column types.
                    rs.AddNew()

                    'neuen Datensatz einfügen
                    rs.Fields("code").Value = mymassnahmeCode
                    rs.Fields("art").Value = mymassnahmeArt
                    rs.Fields("betriebsleiter").Value = mymassnahmeBetriebsleitercode
                    rs.Fields("datum").Value = mymassnahmeDatum
                    rs.Fields("geraet").Value = mymassnahmeGeraetCode
                    rs.Fields("techverantwortlicher").Value = mymassnahmeTechnVerantwortlicher
                    rs.Fields("bruehmenge").Value = mymassnahmeBruehmenge
                    rs.Fields("anmerkung").Value = mymassnahmeAnmerkung
                    rs.Update()
                    rs.Close()
            End Select
        Next

        ' Shows the count computed from the child nodes, not the number of rows inserted.
        MsgBox("Es wurden " & massnahmenanzahl & " Massnahmen abgeholt ! ", MsgBoxStyle.Information, "Massnahmen abgeholt")
    End Sub
    Private Sub lblBindestrich_Click(sender As Object, e As EventArgs) Handles lblBindestrich.Click
        ' The Bis string is day.month.year and is read with the current culture. The range runs
        ' from the same day one year back up to today.
        dtFilterBis.Value = Now.Day & "." & Now.Month & "." & Now.Year
        dtFilterVon.Value = Now.Date.AddYears(-1)
    End Sub
    ''' <summary>
    ''' Builds a meadow filter and an optional variety filter from the grid selections, then shows
    ''' the earliest-harvest list report in preview.
    ''' </summary>
    Private Sub cmdEmEt_Click(sender As Object,
                              e As EventArgs) Handles cmdEmEt.Click

        Dim sWhereQNr As String
        Dim sWhereFilter As String
        Dim sSQL As String
        Dim iSelectedRow As Integer
        Dim sortieren As Boolean

        'filterleeren
        sWhereQNr = ""
        sWhereFilter = ""
        sSQL = ""

        iSelectedRow = 1

        sortieren = IstNullB(chkAusdruckSortierung.Checked)

        'Wiesenauswahl wird eingstellt
        For iSelectedRow = 1 To grdWiesen.Rows.Count - 1
            ' The loop starts at index 1, so row 0 is never included. Each selected row adds a
            ' WiesenCode equality on its column 0 value, followed by " OR ".
            If grdWiesen.Rows(iSelectedRow).Selected = True Then
                sWhereQNr = sWhereQNr & "Wiesenabschnitte.WiesenCode = '" & Replace(grdWiesen(iSelectedRow, 0) & "", "'", "''") & "' OR "
            End If
        Next

        'Keine Wiese ausgewählt
        If sWhereQNr = "" Then
            MsgBox("Bitte wählen Sie eine Wiese aus !", MsgBoxStyle.Information, "Wiesenauswahl")
            Exit Sub
        End If

        'Letztes OR löschen
        sWhereQNr = Mid(sWhereQNr, 1, sWhereQNr.Length - 4)
        ' The 4 characters cut just before this are the trailing " OR ". For example, "W = 'a' OR
        ' W = 'b' OR " becomes "(W = 'a' OR W = 'b')".
        sWhereQNr = "(" & sWhereQNr & ")"


        'Sortenauswahl wird eingestellt
        For iSelectedRow = 1 To grdSorten.Rows.Count - 1
            If grdSorten.Rows(iSelectedRow).Selected = True Then
                sWhereFilter = sWhereFilter & "Wiesenabschnitte.Sortencode = '" & Replace(grdSorten(iSelectedRow, 0) & "", "'", "''") & "' OR "
            End If
        Next

        'Keine Sorte ausgewählt
        If sWhereFilter <> "" Then
            'Letztes OR löschen
            sWhereFilter = Mid(sWhereFilter, 1, sWhereFilter.Length - 4)
            ' With no variety selected the filter stays an empty string, so all varieties pass.
            ' Otherwise it begins with " and (" so it can be appended after the meadow clause.
            sWhereFilter = " and (" & sWhereFilter & ")"
        End If


        'GetSQLStr holen
        sSQL = GetSQLStrErntebeginn(sWhereQNr, sWhereFilter, sortieren)

        ' Starting at Nothing lets the Finally block tell whether GetDaten returned a reader that
        ' must be closed.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sSQL)
            ' The reader must be bound before Print, since the report reads its rows from this
            ' binding.
            LLSpritz.SetDataBinding(rdr)

            ' Opens a preview of the list project under the reports folder. Only
            ' ListLabelException is caught; other exceptions still pass through the Finally that
            ' closes the reader.
            LLSpritz.Print(0, LlProject.List, sAppPath & "\reports\ErstmoeglicherErntebeginn.lst", False,
                           LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle,
                           "Spritzheft Pflanzenschutz", True, "")
        Catch ex As ListLabelException

            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information", _
                MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Builds exactly the same filters as cmdEmEt_Click but opens the report designer instead of a
    ''' preview, so a change to the filter logic belongs in both handlers.
    ''' </summary>
    Private Sub cmdDesignEmet_Click(sender As Object, e As EventArgs) Handles cmdDesignEmet.Click

        Dim sWhereQNr As String
        Dim sWhereFilter As String
        Dim sSQL As String
        Dim iSelectedRow As Integer
        Dim sortieren As Boolean

        'filterleeren
        sWhereQNr = ""
        sWhereFilter = ""
        sSQL = ""

        iSelectedRow = 1

        sortieren = IstNullB(chkAusdruckSortierung.Checked)

        'Wiesenauswahl wird eingstellt
        For iSelectedRow = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Rows(iSelectedRow).Selected = True Then
                sWhereQNr = sWhereQNr & "Wiesenabschnitte.WiesenCode = '" & Replace(grdWiesen(iSelectedRow, 0) & "", "'", "''") & "' OR "
            End If
        Next

        'Keine Wiese ausgewählt
        If sWhereQNr = "" Then
            MsgBox("Bitte wählen Sie eine Wiese aus !", MsgBoxStyle.Information, "Wiesenauswahl")
            Exit Sub
        End If

        'Letztes OR löschen
        sWhereQNr = Mid(sWhereQNr, 1, sWhereQNr.Length - 4)
        sWhereQNr = "(" & sWhereQNr & ")"


        'Sortenauswahl wird eingestellt
        For iSelectedRow = 1 To grdSorten.Rows.Count - 1
            If grdSorten.Rows(iSelectedRow).Selected = True Then
                sWhereFilter = sWhereFilter & "Wiesenabschnitte.Sortencode = '" & Replace(grdSorten(iSelectedRow, 0) & "", "'", "''") & "' OR "
            End If
        Next

        'Keine Sorte ausgewählt
        If sWhereFilter <> "" Then
            'Letztes OR löschen
            sWhereFilter = Mid(sWhereFilter, 1, sWhereFilter.Length - 4)
            sWhereFilter = " and (" & sWhereFilter & ")"
        End If


        'GetSQLStr holen
        sSQL = GetSQLStrErntebeginn(sWhereQNr, sWhereFilter, sortieren)


        ' As in the print handler, the reader is closed in Finally whether or not the designer
        ' raised a ListLabelException.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sSQL)
            LLSpritz.SetDataBinding(rdr)

            ' The designer receives the same bound reader and the same .lst file path as the
            ' preview.
            LLSpritz.Design(0, Me.Handle, "", LlProject.List,
                            sAppPath & "\reports\ErstmoeglicherErntebeginn.lst", False)
        Catch ex As ListLabelException

            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Opens the meadow form on the tab at index 3 and filters it to the Betrieb selected here;
    ''' without a selection it only shows a message.
    ''' </summary>
    Private Sub cmdErnteBluehOpen_Click(sender As Object, e As EventArgs) Handles cmdErnteBluehOpen.Click
        Dim sBetrieb As String
        Dim belegung As mytxtItem

        sBetrieb = ""


        If cboBetrieb.SelectedIndex > -1 Then
            belegung = cboBetrieb.SelectedItem
            sBetrieb = belegung.mysData


        Else
            sBetrieb = ""
        End If


        If sBetrieb = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        ' If FindForms reports no form of that name, a new frmWiesen is created as an MDI child of
        ' frmMain and stored in fWiesen. Otherwise the existing fWiesen is reused and only its tab
        ' and z-order change.
        If Not (FindForms("frmWiesen")) Then
            fWiesen = New frmWiesen
            fWiesen.MdiParent = frmMain
            fWiesen.tabMain.SelectedIndex = 3
            fWiesen.Show()
        Else
            fWiesen.tabMain.SelectedIndex = 3
            fWiesen.BringToFront()
        End If

        ' The Betrieb must be selected in the other form's combo before its filter button is
        ' clicked, because PerformClick runs that button's handler immediately.
        FindInCombo(fWiesen.cboDwlBetrieb, sBetrieb)

        fWiesen.cmdFilterUploadWABBetrieb.PerformClick()
    End Sub
    ''' <summary>
    ''' Shows instructions on preparing machine codes, then opens the machines form or brings the
    ''' existing one to the front.
    ''' </summary>
    Private Sub cmdSendMaschinen_Click(sender As Object, e As EventArgs)
        MsgBox(
"Bitte kontrollieren Sie bei den Globalgap relevanten Maschinen, ob jeweils ein Wert in der Spalte 'V.Code' und 'Kurzz.' eingetragen ist !" & vbNewLine &
"Danach gehen Sie auf den Reiter 'Gerät ins Digitale Spritzheft übertragen' und klicken auf die Schaltfläche 'Alle Geräte senden'. " & vbNewLine &
"Daraufhin werden alle für Globalgap relevanten Geräte übertragen.",
MsgBoxStyle.Information, "Maschinenübertragung Nutriweb")


        ' fmaschinen is created and parented to frmMain only when FindForms finds no open
        ' frmMaschinen.
        If Not (FindForms("frmMaschinen")) Then
            fmaschinen = New frmMaschinen
            fmaschinen.MdiParent = frmMain
            fmaschinen.Show()
        Else
            fmaschinen.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Shows instructions on preparing person codes, then opens or brings forward the form held in
    ''' fPersonen.
    ''' </summary>
    Private Sub cmdSendAnwender_Click(sender As Object, e As EventArgs)
        MsgBox(
"Bitte kontrollieren Sie bei den Globalgap relevanten Anwender (Personen welche Behandlungen, Auszählungen, ökologische Massnahmen, usw. durchgeführt haben)," & vbNewLine &
            "ob jeweils ein Wert in den Feldern 'Verb.Code' und 'Kürzel' eingetragen ist !" & vbNewLine &
            "Danach gehen Sie auf den Reiter 'Anwender ins Digitale Spritzheft übertragen' und klicken auf die Schaltfläche 'Alle Personen senden'. " & vbNewLine &
            "Daraufhin werden alle für Globalgap relevanten Anwender übertragen.",
            MsgBoxStyle.Information, "Anwenderübertragung Nutriweb")


        ' A new frmPersonen_Taetigkeiten is created only when FindForms reports no form named
        ' frmPersonen; otherwise the existing fPersonen is brought to the front.
        If Not (FindForms("frmPersonen")) Then
            fPersonen = New frmPersonen_Taetigkeiten
            fPersonen.MdiParent = frmMain
            fPersonen.Show()
        Else
            fPersonen.BringToFront()
        End If
    End Sub
#End Region
End Class
