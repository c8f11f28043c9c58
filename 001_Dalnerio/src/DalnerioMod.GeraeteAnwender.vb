' Sends machine and user records to an association's SOAP web service, and checks the current
' business year's machine bookings and counts before a hand-over. Geraetschicken and
' Anwenderschicken build an XML contract from escaped field values and check the required codes.
' They pass each child of its wrapper element to the shared SOAP client when verband is "GARVIVO",
' then read the action and text of the last LogEntry in the reply. The outcome goes to a message
' box, or with status "Abgabe" to the top of fGlobalGapDrucken's rich text box. The check
' functions run SQL over the shared connection conn, filtered by nWirtschaftsJahr, and return
' flags or counts.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports System.Management
Imports Dalnerio.garvivo.betriebsheft
Imports System.Xml
Imports System.Web
Imports System.Web.HttpUtility
Imports Newtonsoft.Json
Partial Module DalnerioMod
    ''' <summary>
    ''' Single shared machines form. VerbandGeraetecodeEinfuegen creates it when FindForms reports
    ''' no open "frmMaschinen", and otherwise calls BringToFront on this variable, so it must still
    ''' refer to that open form.
    ''' </summary>
    Public fmaschinen As frmMaschinen

    ''' <summary>
    ''' SOAP client shared by both send methods. It is created once with the module and reused for
    ''' every insUpGeraet and insUpAnwender call; WithEvents lets handlers attach to its events.
    ''' </summary>
    Private WithEvents sGARVIVOSoapDaten As New XWSNutriExchangeService


#Region "NUTRIERT"

    ''' <summary>
    ''' The status parameter picks the reporting: "" is a normal transfer with a message box,
    ''' "Abgabe" writes to the fGlobalGapDrucken log, and any other value is reported as a
    ''' deactivation. Vcode becomes the Code element and bcode the BetriebCode.
    ''' </summary>
    Public Sub Geraetschicken(ByVal Code As String, ByVal Vcode As String, ByVal verband As String, ByVal sessionid As String, ByVal sBez As String, ByVal aktiv As Boolean,
                                     ByVal dtSenden As Date, ByVal bcode As String, ByVal gartcode As String, ByVal nankaufsjahr As Integer, ByVal kuerzel As String, ByVal status As String,
                                     ByVal fahrgestellnummer As String)
        Dim sContract As String = ""

        Dim rs As New ADODB.Recordset
        Dim node As XmlNode
        Dim searchResult As XmlNode = Nothing
        Dim sSuchtext As String
        Dim sAktion As String
        ' Month and day are not zero-padded, so month 3 gives "3" rather than "03".
        Dim sDatum As String = dtSenden.Year & "-" & dtSenden.Month & "-" & dtSenden.Day
        Dim Doc As XmlDocument
        Dim sRetText As String
        Dim child As XmlNode

        ' Each text value goes through SecurityElement.Escape, which replaces &, <, >, quotes and
        ' apostrophes, so user input cannot break the markup or make LoadXml fail. Hersteller and
        ' Typenbezeichnung are fixed to "KeineAngabe". Aktiv is lowered to "true"/"false" as XML
        ' booleans require. The integer nankaufsjahr is inserted as is.
        sContract = "<geraet><Geraete xmlns='http://localhost/nutriWebServices/v0003'><Geraet><Code>" & System.Security.SecurityElement.Escape(Vcode) & "</Code><BetriebCode>" & System.Security.SecurityElement.Escape(bcode) & "</BetriebCode><Bezeichnung>" & System.Security.SecurityElement.Escape(sBez) & "</Bezeichnung><Kuerzel>" & System.Security.SecurityElement.Escape(kuerzel) & "</Kuerzel><GeraeteartCode>" & System.Security.SecurityElement.Escape(gartcode) & "</GeraeteartCode><Hersteller>KeineAngabe</Hersteller><Typenbezeichnung>KeineAngabe</Typenbezeichnung><Ankaufsjahr>" & nankaufsjahr & "</Ankaufsjahr><Fahrgestellnummer>" & System.Security.SecurityElement.Escape(fahrgestellnummer) & "</Fahrgestellnummer><Aktiv>" & aktiv.ToString.ToLower & "</Aktiv></Geraet></Geraete></geraet>"

        ' Required codes are checked before anything is loaded or sent; a missing one shows a
        ' warning and leaves with nothing transmitted. In VB a Nothing string also compares equal
        ' to "", so null codes are caught too.
        If Vcode = "" Then
            MsgBox("Dem Gerät wurde kein Verbandscode zugeordnet !", MsgBoxStyle.Exclamation, "Kein VerbandsCodezuordnung")
            Exit Sub
        End If
        If bcode = "" Then
            ' Only emptiness is tested; the 'OGNr-Mitgliedsnr' format named in the message is not
            ' checked here.
            MsgBox("Bitte kontrollieren Sie die Mitgliedsnr des ausgewählten Betriebes ! Sie muss im Format 'OGNr-Mitgliedsnr' z.b. 67-175 eingegeben werden", MsgBoxStyle.Exclamation, "Kontrolle Mitgliedsnr")
            Exit Sub
        End If
        If gartcode = "" Then
            MsgBox("Dem Gerät wurde keine Geräteart z.b. Sprüher, Traktor usw. zugeordnet !", MsgBoxStyle.Exclamation, "Keine Geräteartzuordnung")
            Exit Sub
        End If
        Doc = New XmlDocument()
        ' LoadXml parses the whole contract; the wrapper element exists only so that its inner
        ' Geraete element can be handed to the service as an XmlNode.
        Doc.LoadXml(sContract)
        ' DocumentElement is the outer wrapper element. Its children (here the single Geraete
        ' element) are sent one at a time, and only when verband is "GARVIVO".
        For Each child In Doc.DocumentElement.ChildNodes
            ' For any other verband nothing is sent, searchResult stays Nothing, and the report
            ' below takes its failure branch with an empty detail text.
            If verband = "GARVIVO" Then
                searchResult = sGARVIVOSoapDaten.insUpGeraet(sessionid, child)
            Else
            End If
        Next
        sAktion = ""
        sSuchtext = ""
        ' Every LogEntry in the reply overwrites the previous values, so the last one wins. Its
        ' fourth and fifth children (indexes 3 and 4) are taken as action and detail text, so a
        ' LogEntry needs at least five children.
        If searchResult IsNot Nothing Then
            For Each node In searchResult.ChildNodes
                sRetText = node.Name
                If sRetText = "LogEntry" Then
                    sAktion = node.ChildNodes(3).InnerText
                    sSuchtext = node.ChildNodes(4).InnerText
                End If
            Next
        End If
        ' Success means only that the reported action is "Änderung" or "Neuanlage"; an empty
        ' action (no reply or no LogEntry) counts as failure.
        If status = "" Then
            If sAktion = "Änderung" Or sAktion = "Neuanlage" Then
                MsgBox("Das Gerät " & sBez & " wurde erfolgreich übertragen !" & vbCrLf & sSuchtext, MsgBoxStyle.Information, "Übertragung Gerät")
            Else
                MsgBox("Das Gerät " & sBez & " wurde nicht erfolgreich übertragen !" & vbCrLf & sSuchtext, MsgBoxStyle.Critical, "Übertragung Gerät")
            End If

        ElseIf status = "Abgabe" Then
            ' The new line is placed before the existing text, so the newest result stays on top
            ' during a batch. DoEvents lets the form repaint between calls. This branch needs
            ' fGlobalGapDrucken to be a live form.
            If sAktion = "Änderung" Or sAktion = "Neuanlage" Then
                Application.DoEvents()
                fGlobalGapDrucken.rchAnzeige.Text = "Das Gerät " & sBez & " wurde erfolgreich übertragen !" & vbCrLf & sSuchtext & vbCrLf & fGlobalGapDrucken.rchAnzeige.Text & vbCrLf
            Else
                Application.DoEvents()
                fGlobalGapDrucken.rchAnzeige.Text = "Das Gerät " & sBez & " wurde nicht erfolgreich übertragen !" & vbCrLf & sSuchtext & vbCrLf & fGlobalGapDrucken.rchAnzeige.Text & vbCrLf
            End If
        Else
            ' For deactivation only "Änderung" counts as success, since it updates an existing
            ' record; a "Neuanlage" reply is reported as failure here.
            If sAktion = "Änderung" Then
                MsgBox("Das Gerät " & sBez & " wurde erfolgreich deaktiviert !" & vbCrLf & sSuchtext, MsgBoxStyle.Information, "Deaktivierung Gerät")
            Else
                MsgBox("Das Gerät " & sBez & " wurde nicht erfolgreich deaktiviert !" & vbCrLf & sSuchtext, MsgBoxStyle.Critical, "Deaktivierung Gerät")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same flow as Geraetschicken for users, but only Vcode is required before sending.
    ''' </summary>
    Public Sub Anwenderschicken(ByVal Code As String, ByVal Vcode As String, ByVal verband As String, ByVal sessionid As String, ByVal sNachname As String, ByVal sVorname As String, ByVal aktiv As Boolean,
                                   ByVal dtSenden As Date, ByVal skuerzel As String, ByVal status As String)
        Dim sContract As String = ""

        Dim rs As New ADODB.Recordset
        Dim node As XmlNode
        Dim searchResult As XmlNode = Nothing
        Dim sSuchtext As String
        Dim sAktion As String
        Dim Doc As XmlDocument
        Dim sRetText As String
        Dim child As XmlNode

        ' Implicit Boolean-to-String conversion gives "True" or "False", which the contract lowers
        ' to "true" or "false".
        Dim saktive As String = aktiv

        ' Nachname, Vorname and Kuerzel are escaped like the device fields; Aktiv comes from
        ' saktive.
        sContract = "<anwender><AnwenderRoot xmlns='http://localhost/nutriWebServices/v0003'><Anwender><Code>" & System.Security.SecurityElement.Escape(Vcode) & "</Code><Nachname>" & System.Security.SecurityElement.Escape(sNachname) & "</Nachname><Vorname>" & System.Security.SecurityElement.Escape(sVorname) & "</Vorname><Kuerzel>" & System.Security.SecurityElement.Escape(skuerzel) & "</Kuerzel><Aktiv>" & saktive.ToLower & "</Aktiv></Anwender></AnwenderRoot></anwender>"
        If Vcode = "" Then
            MsgBox("Dem Anwender wurde kein Verbandscode zugeordnet !", MsgBoxStyle.Exclamation, "Kein VerbandsCodezuordnung")
            Exit Sub
        End If
        Doc = New XmlDocument()
        Doc.LoadXml(sContract)
        For Each child In Doc.DocumentElement.ChildNodes
            If verband = "GARVIVO" Then
                searchResult = sGARVIVOSoapDaten.insUpAnwender(sessionid, child)
            End If
        Next
        sAktion = ""
        sSuchtext = ""
        If searchResult IsNot Nothing Then
            For Each node In searchResult.ChildNodes
                sRetText = node.Name
                If sRetText = "LogEntry" Then
                    sAktion = node.ChildNodes(3).InnerText
                    sSuchtext = node.ChildNodes(4).InnerText
                End If
            Next
        End If
        If status = "" Then
            If sAktion = "Änderung" Or sAktion = "Neuanlage" Then
                MsgBox("Der Anwender " & sNachname & " " & sVorname & " wurde erfolgreich übertragen !" & vbCrLf & sSuchtext, MsgBoxStyle.Information, "Übertragung Anwender")
            Else
                MsgBox("Der Anwender  " & sNachname & " " & sVorname & "  wurde nicht erfolgreich übertragen !" & vbCrLf & sSuchtext, MsgBoxStyle.Critical, "Übertragung Anwender")
            End If

        ElseIf status = "Abgabe" Then
            If sAktion = "Änderung" Or sAktion = "Neuanlage" Then
                Application.DoEvents()
                fGlobalGapDrucken.rchAnzeige.Text = "Der Anwender " & sNachname & " " & sVorname & " wurde erfolgreich übertragen !" & vbCrLf & sSuchtext & vbCrLf & fGlobalGapDrucken.rchAnzeige.Text & vbCrLf
            Else
                Application.DoEvents()
                fGlobalGapDrucken.rchAnzeige.Text = "Der Anwender  " & sNachname & " " & sVorname & "  wurde nicht erfolgreich übertragen !" & vbCrLf & sSuchtext & vbCrLf & fGlobalGapDrucken.rchAnzeige.Text & vbCrLf
            End If
        Else
            If sAktion = "Änderung" Then
                ' Unlike the failure message, the success message for deactivation leaves out
                ' sSuchtext.
                MsgBox("Der Anwender " & sNachname & " " & sVorname & " wurde erfolgreich deaktiviert !", MsgBoxStyle.Information, "Deaktivierung Anwender")
            Else
                MsgBox("Der Anwender  " & sNachname & " " & sVorname & "  wurde nicht erfolgreich deaktiviert !" & vbCrLf & sSuchtext, MsgBoxStyle.Critical, "Deaktivierung Anwender")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True when machines still need attention and the machines form has been opened,
    ''' otherwise False. The checks run in order: missing VerbandCode first, then missing
    ''' Kennzeichen only if none lacked a VerbandCode. For example, if machine A lacks a VerbandCode
    ''' and B lacks a Kennzeichen, only A is listed; B shows up on the next run. Status "NoMessage"
    ''' suppresses the final success message.
    ''' </summary>
    Public Function VerbandGeraetecodeEinfuegen(ByVal Status As String) As Boolean

        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        VerbandGeraetecodeEinfuegen = False

        ' Joins booked machines to their bookings and machines. GROUP BY gives one row per machine
        ' per business year, and HAVING keeps the current year, an empty or NULL VerbandCode, and
        ' the listed Geraeteartcode values.
        sSQL = "SELECT maschinen.Code, maschinen.bezeichnung, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.Geraeteartcode"
        sSQL = sSQL & " FROM ((Buchungmaschinen INNER JOIN"
        sSQL = sSQL & " Buchung ON Buchungmaschinen.Buchungsnr = Buchung.Buchungsnr AND Buchungmaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " maschinen ON Buchungmaschinen.maschinencode = maschinen.Code)"
        sSQL = sSQL & " GROUP BY maschinen.Code, maschinen.bezeichnung, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.Geraeteartcode"
        ' nWirtschaftsJahr is inserted directly as a number into the SQL text.
        sSQL = sSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (maschinen.VerbandCode = '' OR"
        sSQL = sSQL & " maschinen.VerbandCode IS NULL) AND (Maschinen.Geraeteartcode = '1' OR Maschinen.Geraeteartcode = '2' OR"
        sSQL = sSQL & " Maschinen.Geraeteartcode = '4' OR Maschinen.Geraeteartcode = '5' OR Maschinen.Geraeteartcode = '6' OR Maschinen.Geraeteartcode = '7')"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' sSQL is reused to collect the machine names. Non-empty afterwards means at least one
        ' machine was found.
        sSQL = ""
        ' An empty recordset has both EOF and BOF true. The guard is needed because Do...Loop
        ' While reads the first row before testing EOF.
        If Not rs.EOF And Not rs.BOF Then
            Do
                sSQL = sSQL & " Maschine : " & rs.Fields("bezeichnung").Value & vbCrLf
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()

        If sSQL <> "" Then
            MsgBox("Bitte kontrollieren Sie bei den unten angeführten Maschinen, ob jeweiles ein Wert bei 'Verb. Code' eingetragen und an den Verband übermittelt wurde: " & vbCrLf & sSQL, MsgBoxStyle.Information, "Kontrolle Verb. Code Maschinen")
            If Not FindForms("frmMaschinen") Then
                fmaschinen = New frmMaschinen
                ' The form opens as an MDI child of frmMain so the user can fill in the missing
                ' values straight away.
                fmaschinen.MdiParent = frmMain
                fmaschinen.Show()
            Else
                fmaschinen.BringToFront()
            End If

            VerbandGeraetecodeEinfuegen = True
        Else
            ' Same query shape as the first check, but it tests Kennzeichen instead of
            ' VerbandCode.
            sSQL = "SELECT maschinen.Code, maschinen.bezeichnung, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.kennzeichen, Maschinen.Geraeteartcode"
            sSQL = sSQL & " FROM ((Buchungmaschinen INNER JOIN"
            sSQL = sSQL & " Buchung ON Buchungmaschinen.Buchungsnr = Buchung.Buchungsnr AND Buchungmaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
            sSQL = sSQL & " maschinen ON Buchungmaschinen.maschinencode = maschinen.Code)"
            sSQL = sSQL & " GROUP BY maschinen.Code, maschinen.bezeichnung, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.Kennzeichen, Maschinen.Geraeteartcode"
            sSQL = sSQL & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (maschinen.kennzeichen = '' OR"
            sSQL = sSQL & " maschinen.kennzeichen IS NULL) AND (Maschinen.Geraeteartcode = '1' OR Maschinen.Geraeteartcode = '2' OR"
            sSQL = sSQL & " Maschinen.Geraeteartcode = '4' OR Maschinen.Geraeteartcode = '5' OR Maschinen.Geraeteartcode = '6' OR Maschinen.Geraeteartcode = '7')"
            rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            sSQL = ""
            If Not rs.EOF And Not rs.BOF Then
                Do
                    sSQL = sSQL & " Maschine : " & rs.Fields("bezeichnung").Value & vbCrLf
                    rs.MoveNext()
                Loop While Not rs.EOF
            End If
            rs.Close()

            If sSQL <> "" Then
                MsgBox("Bitte kontrollieren Sie bei den unten angeführten Maschinen, ob jeweiles ein Wert bei 'Kurzz.' eingetragen und an den Verband übermittelt wurde: " & vbCrLf & sSQL, MsgBoxStyle.Information, "Kontrolle Kurzzeichen Maschinen")
                If Not FindForms("frmMaschinen") Then
                    fmaschinen = New frmMaschinen
                    fmaschinen.MdiParent = frmMain
                    fmaschinen.Show()
                Else
                    fmaschinen.BringToFront()
                End If

                VerbandGeraetecodeEinfuegen = True
            Else
                ' Leaving here keeps the return value False that was set at the start.
                If Status = "NoMessage" Then
                    Exit Function
                Else
                    MsgBox("Speichern erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Speichern")
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Counts rows instead of using RecordCount, because a forward-only ADO cursor reports -1
    ''' there. Grouping by business and counting-point code gives one row per distinct pair with
    ''' Zaehlergebnisart '1' in the current year. Three such points on one business return 3. With
    ''' no rows the result stays 0.
    ''' </summary>
    Public Function checkAnzahlNuetzlinge() As Integer

        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        checkAnzahlNuetzlinge = 0

        sSQL = "SELECT Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, ZaehlungenPunkte.Zaehlergebnisart, Zaehlungen.Wirtschaftsjahr, ZaehlungenPunkte.Zaehlgrund, Betriebe.Code, ZaehlungenPunkte.Code AS ZaehlungenPunkteCode"
        sSQL = sSQL & " FROM ((((ZaehlungenPunkte INNER JOIN"
        sSQL = sSQL & " Zaehlungen ON ZaehlungenPunkte.Wirtschaftsjahr = Zaehlungen.Wirtschaftsjahr AND ZaehlungenPunkte.Code = Zaehlungen.Code) INNER JOIN"
        sSQL = sSQL & " ZaehlungenWiesenabschnitte ON Zaehlungen.Code = ZaehlungenWiesenabschnitte.Code AND "
        sSQL = sSQL & " Zaehlungen.Wirtschaftsjahr = ZaehlungenWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL = sSQL & " Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
        sSQL = sSQL & " GROUP BY Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname, ZaehlungenPunkte.Zaehlergebnisart, Zaehlungen.Wirtschaftsjahr, ZaehlungenPunkte.Zaehlgrund, Betriebe.Code, ZaehlungenPunkte.Code"
        sSQL = sSQL & " HAVING (Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (ZaehlungenPunkte.Zaehlergebnisart = '1')"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' Each MoveNext adds one to the result until EOF; the recordset is closed in both
        ' branches.
        If Not rs.EOF And Not rs.BOF Then
            Do
                checkAnzahlNuetzlinge = checkAnzahlNuetzlinge + 1
                rs.MoveNext()
            Loop While Not rs.EOF
            rs.Close()

        Else
            rs.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns 1 when at least one machine of type code '4' is booked this year under one of the
    ''' listed booking-type codes and has a non-empty Fahrgestellnummer, and 0 otherwise. A NULL
    ''' Fahrgestellnummer is excluded as well, since NULL &lt;&gt; '' is not true in SQL.
    ''' </summary>
    Public Function checkRahmennummer() As Integer

        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        checkRahmennummer = 1

        sSQL = "SELECT BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, Maschinen.Code, Maschinen.Fahrgestellnummer, Maschinen.aktiv, Maschinen.Kaufjahr, "
        sSQL = sSQL & " Maschinen.Kennzeichen, Maschinen.Inhalt, Maschinen.Standardeinsatz, Maschinen.VerbandCode, dwlGeraeteart.Geraeteart, dwlGeraeteart.Code AS ArtCode"
        sSQL = sSQL & " FROM (((BuchungMaschinen INNER JOIN"
        sSQL = sSQL & " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code) INNER JOIN"
        ' LEFT OUTER JOIN keeps machines without a matching type row, but the HAVING test on
        ' dwlGeraeteart.Code = '4' drops them again.
        sSQL = sSQL & " Buchung ON BuchungMaschinen.Buchungsnr = Buchung.Buchungsnr AND BuchungMaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) LEFT OUTER JOIN"
        sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code)"
        sSQL = sSQL & " WHERE (Buchung.BuchungsartCode = '2' OR"
        sSQL = sSQL & " Buchung.BuchungsartCode = '5' OR"
        sSQL = sSQL & " Buchung.BuchungsartCode = '6' OR"
        sSQL = sSQL & " Buchung.BuchungsartCode = '7' OR"
        sSQL = sSQL & " Buchung.BuchungsartCode = '8')"
        sSQL = sSQL & " GROUP BY BuchungMaschinen.Wirtschaftsjahr, Maschinen.Bezeichnung, Maschinen.Code, Maschinen.Fahrgestellnummer, Maschinen.aktiv, Maschinen.Kaufjahr, "
        sSQL = sSQL & " Maschinen.Kennzeichen, Maschinen.Inhalt, Maschinen.Standardeinsatz, Maschinen.VerbandCode, dwlGeraeteart.Geraeteart, dwlGeraeteart.Code"
        sSQL = sSQL & " HAVING (BuchungMaschinen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (dwlGeraeteart.Code = '4') AND (Maschinen.Fahrgestellnummer <> '')"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' EOF and BOF are both true only for an empty result, which is the only case that sets 0.
        If rs.EOF And rs.BOF Then
            checkRahmennummer = 0
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Returns 0 when any booking of the current year with one of the listed type codes has more
    ''' than two machines, and 1 otherwise. A booking with three machines gives 0; if every booking
    ''' has two or fewer, the result stays 1.
    ''' </summary>
    Public Function checkAnzahlGeraeteGapBuchungen() As Integer

        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        checkAnzahlGeraeteGapBuchungen = 1

        sSQL = "SELECT BuchungMaschinen.Buchungsnr, BuchungMaschinen.Wirtschaftsjahr, COUNT(Maschinen.Bezeichnung) AS Anzahl"
        sSQL = sSQL & " FROM (((BuchungMaschinen INNER JOIN"
        sSQL = sSQL & " Maschinen ON BuchungMaschinen.Maschinencode = Maschinen.Code) INNER JOIN"
        ' INNER JOIN to dwlGeraeteart drops machines without a matching type, and
        ' COUNT(Maschinen.Bezeichnung) skips NULL names, so neither adds to the count.
        sSQL = sSQL & " dwlGeraeteart ON Maschinen.Geraeteartcode = dwlGeraeteart.Code) INNER JOIN"
        sSQL = sSQL & " Buchung ON BuchungMaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungMaschinen.Buchungsnr = Buchung.Buchungsnr)"
        sSQL = sSQL & " WHERE (Buchung.BuchungsartCode = '2') OR"
        sSQL = sSQL & " (Buchung.BuchungsartCode = '5') OR"
        sSQL = sSQL & " (Buchung.BuchungsartCode = '6') OR"
        sSQL = sSQL & " (Buchung.BuchungsartCode = '7') OR"
        sSQL = sSQL & " (Buchung.BuchungsartCode = '8')"
        sSQL = sSQL & " GROUP BY BuchungMaschinen.Buchungsnr, BuchungMaschinen.Wirtschaftsjahr"
        ' The year filter sits in HAVING and applies after grouping. The count test uses the
        ' aggregate, so only bookings with three or more counted machines remain.
        sSQL = sSQL & " HAVING (BuchungMaschinen.Wirtschaftsjahr =  " & nWirtschaftsJahr & ") AND (COUNT(Maschinen.Bezeichnung) > 2)"
        ' Ordering does not affect the result, because only whether any row exists is checked.
        sSQL = sSQL & " ORDER BY BuchungMaschinen.Buchungsnr"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            checkAnzahlGeraeteGapBuchungen = 0
        End If
        rs.Close()

    End Function

#End Region

End Module
