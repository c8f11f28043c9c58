' Handles menu items of the main MDI window and refreshes local code-list tables from an online
' service. Each form handler keeps at most one instance of its child form: when FindForms finds
' none, it creates the form with this window as MdiParent; otherwise it brings the instance held
' in a field to the front. The download path starts in StammdatenDownloadVerbaende, which reads
' the login of the default active Betriebe row, clears tables and branches by association. The
' usual branch is DownloadStammdaten, which gets a ticket, clears tables, fetches one XML tree,
' hands it to a loader per table and logs out. Each loader walks the tree's child elements and
' appends one row per matching element.
Imports System.Drawing.Printing
Imports C1.C1Schedule
Imports C1.Win.C1FlexGrid
Imports System.Xml

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    Private Sub WareneinkaufToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WareneinkaufToolStripMenuItem.Click
        ' FindForms decides between creating and reusing the form; the reuse branch relies on
        ' fWareneinkauf still holding the instance that the create branch stored.
        If Not FindForms("frmWareneinkauf") Then
            ' Only this menu item checks MittelCodeKontrolle, and only when a new form would be
            ' created; if the check returns False, nothing opens. A form that is already open is
            ' brought to the front without the check.
            If Not MittelCodeKontrolle() Then Exit Sub
            fWareneinkauf = New frmWareneinkauf
            fWareneinkauf.MdiParent = Me
            fWareneinkauf.Show()
        Else
            fWareneinkauf.BringToFront()
        End If
    End Sub


    Private Sub GlobalGapSpritzheftToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GlobalGapSpritzheftToolStripMenuItem.Click
        If Not FindForms("frmGlobalGapDrucken") Then
            fGlobalGapDrucken = New frmGlobalGapDrucken
            fGlobalGapDrucken.MdiParent = Me
            fGlobalGapDrucken.Show()
        Else
            fGlobalGapDrucken.BringToFront()
        End If
    End Sub

    Private Sub ErnteBlühbeginnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErnteBlühbeginnToolStripMenuItem.Click
        If Not FindForms("frmBluehErntebeginn") Then
            fBluehErnteBeginn = New frmBluehErnteBeginn
            fBluehErnteBeginn.MdiParent = Me
            fBluehErnteBeginn.Show()
        Else
            fBluehErnteBeginn.BringToFront()
        End If
    End Sub

    Private Sub WartungspläneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WartungspläneToolStripMenuItem.Click
        If Not FindForms("frmwartungsplan") Then
            fWartungsplan = New frmWartungsplan
            fWartungsplan.MdiParent = Me
            fWartungsplan.Show()
        Else
            fWartungsplan.BringToFront()
        End If
    End Sub

    Private Sub AuszählungenDigitalesSpritzheftToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AuszählungenDigitalesSpritzheftToolStripMenuItem.Click
        If Not FindForms("frmAuszaehlungenDigital") Then
            fAuszaehlungenDigital = New frmAuszaehlungenDigital
            fAuszaehlungenDigital.MdiParent = Me
            fAuszaehlungenDigital.Show()
        Else
            fAuszaehlungenDigital.BringToFront()
        End If
    End Sub

    Private Sub ÖkologischeMassnahmenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ÖkologischeMassnahmenToolStripMenuItem.Click
        If Not FindForms("frmoekologischemassnahmen") Then
            fOekologischeMassnahmen = New frmOekologischeMassnahmen
            fOekologischeMassnahmen.MdiParent = Me
            fOekologischeMassnahmen.Show()
        Else
            fOekologischeMassnahmen.BringToFront()
        End If
    End Sub

    Private Sub NeuanpflanzungRodungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NeuanpflanzungRodungToolStripMenuItem.Click
        If Not FindForms("frmNeuanpflanzung") Then
            fNeuanpflanzung = New frmNeuanpflanzung
            fNeuanpflanzung.MdiParent = Me
            fNeuanpflanzung.Show()
        Else
            fNeuanpflanzung.BringToFront()
        End If
    End Sub

    Private Sub QualifikationsnachweisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QualifikationsnachweisToolStripMenuItem.Click
        If Not FindForms("frmqualifikationsnachweis") Then
            fQualifikationsnachweis = New frmQualifikationsnachweis
            fQualifikationsnachweis.MdiParent = Me
            fQualifikationsnachweis.Show()
        Else
            fQualifikationsnachweis.BringToFront()
        End If
    End Sub

    Private Sub tsAuswertungen_Click(sender As Object, e As EventArgs) Handles tsAuswertungen.Click
        ' bLightversion blocks the whole handler: in that case no form is created and no open one
        ' is activated.
        If bLightversion Then
            MsgBox("Sie benutzen die Lightversion, diese Funktion ist nur in der Vollversion verfügbar !", MsgBoxStyle.Information, "Lightversion")
        Else
            If Not FindForms("frmAuswertungen") Then
                fAuswertungen = New frmAuswertungen
                fAuswertungen.MdiParent = Me
                fAuswertungen.Show()
            Else
                fAuswertungen.BringToFront()
            End If
        End If
    End Sub


    ''' <summary>
    ''' The empty status makes DownloadStammdaten show its success message at the end, unless the
    ''' VOG branch is taken.
    ''' </summary>
    Private Sub StammdatenHerunterladenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StammdatenHerunterladenToolStripMenuItem.Click
        StammdatenDownloadVerbaende("")
    End Sub

    ''' <summary>
    ''' sStatus is forwarded only to DownloadStammdaten, where a non-empty value suppresses the
    ''' final success message; the VOG branch ignores it.
    ''' </summary>
    Sub StammdatenDownloadVerbaende(sStatus As String)
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        Dim sUser As String = ""
        Dim sPass As String = ""
        Dim sKontrollstelle As String = ""
        Dim sVerband As String = ""
        Dim boolOidc As Boolean

        'Read Username Pass from Betriebe
        sSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        ' IstTrue supplies the literal the database uses for true, so only rows that are both
        ' active and standard match.
        sSQL = sSQL & " WHERE (Betriebe.Aktiv = " & IstTrue("true") & ") AND (Betriebe.Standard =" & IstTrue("true") & ")"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Only the first row returned is read. With no matching row all values stay empty and
        ' boolOidc stays False, so the credential check below stops the routine.
        If Not rs.EOF And Not rs.BOF Then
            sUser = IstNull(rs.Fields("dwlusername").Value)
            sPass = IstNull(rs.Fields("dwlpassword").Value)
            sVerband = IstNull(rs.Fields("verband").Value)
            boolOidc = CBool(IstNullB(rs.Fields("oidc").Value))
        End If
        rs.Close()
        ' Either credential being empty ends the routine before any table is cleared.
        If sUser = "" Or sPass = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        'Delete dwl TAbles
        conn.Execute("Delete from dwlFrucht")
        conn.Execute("Delete from dwlSorte")
        conn.Execute("Delete from dwlKlone")
        conn.Execute("Delete from dwlunterlage")
        conn.Execute("Delete from dwlanbauart")
        conn.Execute("Delete from dwlPflanzsystem")
        conn.Execute("Delete from dwlbewaesserung")
        conn.Execute("Delete from dwlkatastergemeinden")

        ' For the GARVIVO association, the stored logbook login is replaced by a fixed service login
        ' and OIDC is forced on. The empty-credential check above still runs against the stored
        ' values first.
        If sVerband = "GARVIVO" Then
            sUser = "YOUR_SERVICE_USER"
            sPass = "YOUR_SERVICE_PASSWORD"
            boolOidc = True
        End If

        ' Runs for every association before the branch below, using the credentials and OIDC flag
        ' as they stand after the GARVIVO replacement.
        getStammdatenWirkungen(sUser, sPass, "method=qswirkung", boolOidc)

        ' Only VOG takes its own routine. Every other association, GARVIVO included, goes through
        ' DownloadStammdaten, which reads the credentials again from Betriebe and so does not see
        ' the override above.
        If sVerband = "VOG" Then
            Stammdaten_abholen_zendara(sUser, sPass, "", sVerband, boolOidc)
        Else
            DownloadStammdaten(sStatus)
        End If
    End Sub

    ''' <summary>
    ''' Reads its own credentials from Betriebe instead of taking them as parameters, so it can also
    ''' be called on its own; the oidc column is not read here.
    ''' </summary>
    Sub DownloadStammdaten(ByVal sStatus As String)
        Dim sTicketID As String = ""
        Dim sSQL As String = ""
        Dim rs As New ADODB.Recordset
        Dim aktiv As Integer = 0

        Dim sPass As String = ""
        Dim sUser As String = ""
        Dim xmlRoot As XmlNode
        Dim sVerband As String = ""

        ' The true value is written as a literal: -1 when sAccess is 1, otherwise 1. The same
        ' number filters both columns, so with sAccess 1 the query asks for Aktiv = -1 AND
        ' standard = -1.
        If sAccess = 1 Then aktiv = -1 Else aktiv = 1

        sSQL = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        sSQL = sSQL & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Aktiv = " & aktiv & ") AND (Betriebe.standard = " & aktiv & ")"
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' As in StammdatenDownloadVerbaende, only the first matching row supplies the user,
        ' password and association.
        If Not rs.EOF And Not rs.BOF Then
            sUser = IstNull(rs.Fields("dwlusername").Value)
            sPass = IstNull(rs.Fields("dwlpassword").Value)
            sVerband = IstNull(rs.Fields("verband").Value)
        End If
        rs.Close()
        If sUser = "" Or sPass = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        ' The ticket obtained from these credentials and sVerband serves the single getStammdaten
        ' call and is released by logOut at the end.
        sTicketID = GetTicketid_user_pass(sUser, sPass, sVerband)

        'Delete dwl TAbles
        conn.Execute("Delete from dwlGiftklasse")
        conn.Execute("Delete from dwlBewaesserung")
        conn.Execute("Delete from dwlAusbringung")
        conn.Execute("Delete from dwlAnbauart")
        conn.Execute("Delete from dwlUnterlage")
        conn.Execute("Delete from dwlPflanzsystem")
        conn.Execute("Delete from dwlBesitzverhaeltnis")
        conn.Execute("Delete from dwlDuengerart")
        conn.Execute("Delete from dwlDuengerkategorie")
        conn.Execute("Delete from dwlPflanzenschutzart")
        conn.Execute("Delete from dwlHersteller")
        conn.Execute("Delete from dwlgeraeteart")
        conn.Execute("Delete from dwlQualitaetsprogramm")
        conn.Execute("Delete from dwlwitterung")
        conn.Execute("Delete from dwlzulassungsstatus")
        conn.Execute("Delete from dwlmengeneinheit")
        conn.Execute("Delete from dwlwiedereintritteinheit")
        conn.Execute("Delete from MassnahmeTyp")
        conn.Execute("Delete from dwlAuszaehlungsart")
        conn.Execute("Delete from dwlZaehlmethode")
        conn.Execute("Delete from dwlZaehlergebnisart")
        conn.Execute("Delete from dwlZaehlungseinheit")

        ' One request returns the whole tree; every loader receives the same root and picks out
        ' the child elements it handles.
        xmlRoot = sGARVIVOSoapDaten.getStammdaten(sTicketID)
        get_dwlQualitaetsprogramm(xmlRoot)
        get_dwlAnbauart(xmlRoot)
        get_dwlPflanzenschutzart(xmlRoot)
        get_dwlHersteller(xmlRoot)
        get_dwlbesitzverhaeltnis(xmlRoot)
        get_dwlBaumform(xmlRoot)
        get_dwlunterlage(xmlRoot)
        get_dwlausbringung(xmlRoot)
        get_dwlwitterung(xmlRoot)
        get_dwlduengerart(xmlRoot)
        get_dwlduengerkategorie(xmlRoot)
        get_dwlgeraeteart(xmlRoot)
        get_dwlGiftklasse(xmlRoot)
        get_dwlZulassungsstatus(xmlRoot)
        get_dwlmengeneinheit(xmlRoot)
        get_dwlwiedereintritteinheit(xmlRoot)
        get_dwlbewaesserungsmethode(xmlRoot)
        get_Massnahmetyp(xmlRoot)
        get_dwlauszaehlungsart(xmlRoot)
        get_dwlzaehlmethode(xmlRoot)
        get_dwlzaehlergebnisart(xmlRoot)
        get_dwlzaehlungseinheit(xmlRoot)

        ' logOut is reached only after every loader has returned.
        sGARVIVOSoapDaten.logOut(sTicketID)

        ' Only an empty sStatus shows the message; any other value keeps the run silent.
        If sStatus = "" Then MsgBox("Herunterladen der Stammdaten erfolgreich abgeschlossen", MsgBoxStyle.Information, "Stammdaten herunterladen")
    End Sub


    ''' <summary>
    ''' Refreshes 15 of the tables that DownloadStammdaten handles. dwlBewaesserung, dwlAnbauart,
    ''' dwlUnterlage, dwlPflanzsystem, dwlDuengerart, dwlDuengerkategorie and dwlPflanzenschutzart
    ''' keep their current rows, because they are neither cleared nor reloaded here.
    ''' </summary>
    Sub DownloadStammdatenSubSetGARVIVO()
        Dim xmlRoot As XmlNode
        Dim sTicketID As String = ""

        ' Connectivity is checked before anything is deleted, so without a connection every table
        ' keeps its contents.
        If Interneton() = False Then
            MsgBox("Bitte kontrollieren Sie Ihre Internetverbindung !", MsgBoxStyle.Information, "Internetverbindung")
            Exit Sub
        End If

        ' GetTicketID takes no credentials from Betriebe, unlike the ticket request in
        ' DownloadStammdaten, and this routine shows no success message at the end.
        sTicketID = GetTicketID()

        'Delete dwl TAbles
        conn.Execute("Delete from dwlGiftklasse")
        conn.Execute("Delete from dwlAusbringung")
        conn.Execute("Delete from dwlBesitzverhaeltnis")
        conn.Execute("Delete from dwlHersteller")
        conn.Execute("Delete from dwlgeraeteart")
        conn.Execute("Delete from dwlQualitaetsprogramm")
        conn.Execute("Delete from dwlwitterung")
        conn.Execute("Delete from dwlzulassungsstatus")
        conn.Execute("Delete from dwlmengeneinheit")
        conn.Execute("Delete from dwlwiedereintritteinheit")
        conn.Execute("Delete from MassnahmeTyp")
        conn.Execute("Delete from dwlAuszaehlungsart")
        conn.Execute("Delete from dwlZaehlmethode")
        conn.Execute("Delete from dwlZaehlergebnisart")
        conn.Execute("Delete from dwlZaehlungseinheit")

        xmlRoot = sGARVIVOSoapDaten.getStammdaten(sTicketID)
        get_dwlQualitaetsprogramm(xmlRoot)
        get_dwlHersteller(xmlRoot)
        get_dwlbesitzverhaeltnis(xmlRoot)
        get_dwlausbringung(xmlRoot)
        get_dwlwitterung(xmlRoot)
        get_dwlgeraeteart(xmlRoot)
        get_dwlGiftklasse(xmlRoot)
        get_dwlZulassungsstatus(xmlRoot)
        get_dwlmengeneinheit(xmlRoot)
        get_dwlwiedereintritteinheit(xmlRoot)
        get_Massnahmetyp(xmlRoot)
        get_dwlauszaehlungsart(xmlRoot)
        get_dwlzaehlmethode(xmlRoot)
        get_dwlzaehlergebnisart(xmlRoot)
        get_dwlzaehlungseinheit(xmlRoot)

        sGARVIVOSoapDaten.logOut(sTicketID)
    End Sub

#Region "Stammdaten mit SOAP"
    ''' <summary>
    ''' Appends one dwlGiftklasse row per GefahrstoffEinstufung child of node and skips other child
    ''' elements. Example: an element with Code A and Text B yields the row Code A, Bezeichnung B.
    ''' </summary>
    Private Sub get_dwlGiftklasse(ByVal node As XmlNode)
        Dim subNode As XmlNode
        Dim code As String = ""
        Dim bez As String = ""
        Dim rs As New ADODB.Recordset

        ' The parameter node is reused as the loop variable; node.ChildNodes is evaluated once
        ' before the loop starts, so the loop still covers the children of the node passed in.
        For Each node In node.ChildNodes
            Select Case node.Name
                Case "GefahrstoffEinstufung"
                    ' The reset per element stops a missing Code or Text from taking the previous
                    ' element's value, so such a field is written as an empty string. If a child
                    ' appears twice, the last one wins.
                    code = ""
                    bez = ""
                    For Each subNode In node.ChildNodes
                        Select Case subNode.Name
                            Case "Code" : code = subNode.InnerText
                            Case "Text" : bez = subNode.InnerText
                        End Select
                    Next
                    ' The recordset is opened and closed per element, so each element appends exactly
                    ' one row.
                    rs.Open("SELECT * FROM dwlGiftklasse", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    rs.AddNew()
                    rs.Fields("Code").Value = code
                    rs.Fields("Bezeichnung").Value = bez
                    rs.Update()
                    rs.Close()
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Same scheme as get_dwlGiftklasse: ZulassungsStatus elements go into dwlzulassungsstatus,
    ''' with Text stored in Bezeichnung.
    ''' </summary>
    Private Sub get_dwlZulassungsstatus(ByVal node As XmlNode)
        Dim subNode As XmlNode
        Dim code As String = ""
        Dim bez As String = ""
        Dim rs As New ADODB.Recordset

        For Each node In node.ChildNodes
            Select Case node.Name
                Case "ZulassungsStatus"
                    code = ""
                    bez = ""
                    For Each subNode In node.ChildNodes
                        Select Case subNode.Name
                            Case "Code" : code = subNode.InnerText
                            Case "Text" : bez = subNode.InnerText
                        End Select
                    Next
                    rs.Open("SELECT * FROM dwlzulassungsstatus", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    rs.AddNew()
                    rs.Fields("Code").Value = code
                    rs.Fields("Bezeichnung").Value = bez
                    rs.Update()
                    rs.Close()
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Unlike the Code/Text loaders, each MengenEinheit element carries five named children, each
    ''' mapped to its own column. Bezeichnung goes to Bez and Kurzbezeichnung to kurzBez, while
    ''' Einheitart and EinheitartCode keep their names.
    ''' </summary>
    Private Sub get_dwlmengeneinheit(ByVal node As XmlNode)
        Dim subNode As XmlNode
        Dim code As String = ""
        Dim bez As String = ""
        Dim kurzBez As String = ""
        Dim einheitart As String = ""
        Dim einheitartcode As String = ""
        Dim rs As New ADODB.Recordset

        For Each node In node.ChildNodes
            Select Case node.Name
                Case "MengenEinheit"
                    ' All five values are reset per element, so an absent child is stored as an
                    ' empty string rather than the previous unit's value.
                    code = ""
                    bez = ""
                    kurzBez = ""
                    einheitart = ""
                    einheitartcode = ""
                    For Each subNode In node.ChildNodes
                        Select Case subNode.Name
                            Case "Code" : code = subNode.InnerText
                            Case "Bezeichnung" : bez = subNode.InnerText
                            Case "Kurzbezeichnung" : kurzBez = subNode.InnerText
                            Case "Einheitart" : einheitart = subNode.InnerText
                            Case "EinheitartCode" : einheitartcode = subNode.InnerText
                        End Select
                    Next
                    rs.Open("SELECT * FROM dwlmengeneinheit", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    rs.AddNew()
                    rs.Fields("Code").Value = code
                    rs.Fields("Bez").Value = bez
                    rs.Fields("kurzBez").Value = kurzBez
                    rs.Fields("einheitart").Value = einheitart
                    rs.Fields("einheitartcode").Value = einheitartcode
                    rs.Update()
                    rs.Close()
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Appends one row (Code, Text) per element named sElement below node to table sTabelle, with
    ''' Text in column sSpalte. Shared by the loaders of the plain code lists below.
    ''' </summary>
    Private Sub get_dwlCodeText(ByVal node As XmlNode, ByVal sElement As String, ByVal sTabelle As String, ByVal sSpalte As String)
        Dim subNode As XmlNode
        Dim code As String
        Dim bez As String
        Dim rs As New ADODB.Recordset

        ' A separate loop variable leaves the parameter node untouched; only children whose Name
        ' equals sElement produce a row.
        For Each child As XmlNode In node.ChildNodes
            If child.Name = sElement Then
                code = ""
                bez = ""
                For Each subNode In child.ChildNodes
                    Select Case subNode.Name
                        Case "Code" : code = subNode.InnerText
                        Case "Text" : bez = subNode.InnerText
                    End Select
                Next
                ' sTabelle is inserted into the SQL text as it is; the callers below pass fixed
                ' table names.
                rs.Open("SELECT * FROM " & sTabelle, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                rs.AddNew()
                rs.Fields("Code").Value = code
                ' sSpalte lets tables whose text column is not Bezeichnung reuse this loader, as
                ' dwlHersteller does with its Hersteller column.
                rs.Fields(sSpalte).Value = bez
                rs.Update()
                rs.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Element Hersteller, table dwlHersteller, text column Hersteller; this is the only caller
    ''' that passes a column other than Bezeichnung.
    ''' </summary>
    Private Sub get_dwlHersteller(ByVal node As XmlNode)
        get_dwlCodeText(node, "Hersteller", "dwlHersteller", "Hersteller")
    End Sub

    ''' <summary>
    ''' MassnahmeTyp elements go into the table of the same name without the dwl prefix, the same
    ''' table that both download routines clear beforehand.
    ''' </summary>
    Private Sub get_Massnahmetyp(ByVal node As XmlNode)
        get_dwlCodeText(node, "MassnahmeTyp", "MassnahmeTyp", "Bezeichnung")
    End Sub

    ''' <summary>
    ''' The four counting lists share the same Code/Text shape and differ only in element and table
    ''' name; for example, AuszaehlungsArt elements go into dwlAuszaehlungsart.Bezeichnung.
    ''' </summary>
    Private Sub get_dwlauszaehlungsart(ByVal node As XmlNode)
        get_dwlCodeText(node, "AuszaehlungsArt", "dwlAuszaehlungsart", "Bezeichnung")
    End Sub

    Private Sub get_dwlzaehlmethode(ByVal node As XmlNode)
        get_dwlCodeText(node, "ZaehlMethode", "dwlZaehlmethode", "Bezeichnung")
    End Sub

    Private Sub get_dwlzaehlergebnisart(ByVal node As XmlNode)
        get_dwlCodeText(node, "ZaehlergebnisArt", "dwlZaehlergebnisart", "Bezeichnung")
    End Sub

    ''' <summary>
    ''' Last loader called by both download routines, so its table is filled just before logOut.
    ''' </summary>
    Private Sub get_dwlzaehlungseinheit(ByVal node As XmlNode)
        get_dwlCodeText(node, "ZaehlungsEinheit", "dwlZaehlungseinheit", "Bezeichnung")
    End Sub
#End Region

End Class
