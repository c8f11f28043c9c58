Option Strict Off
Option Explicit On

Imports ADODB

Partial Module DalnerioMod

    ''' <summary>
    ''' "Eintragen Blühbeginn Landesamt": every BluehErnteBeginn row of nWirtschaftsJahr without a
    ''' blossom start gets the start date (bienenzonen.datum) of its section's altitude zone.
    ''' </summary>
    Public Sub Kontrollbluehbeginn()
        bluehdatumLandesamt("Bluehbeginn", "datum")
    End Sub

    ''' <summary>
    ''' "Eintragen Blühende Landesamt": every BluehErnteBeginn row of nWirtschaftsJahr without a
    ''' blossom end gets the end date (bienenzonen.enddatum) of its section's altitude zone.
    ''' </summary>
    Public Sub Kontrollbluehende()
        bluehdatumLandesamt("Bluehende", "enddatum")
    End Sub

    ''' <summary>
    ''' Fills the empty column sFeld of BluehErnteBeginn from the zone column sZonenFeld. The zones
    ''' are those of bienespezialwab: 0-500 m code 1; with a UUID (VOG) 500-750 m code 2, above code
    ''' 3; without a UUID (GARVIVO) 500-800 m code 5, 800-1000 m code 4, above code 6. Rows whose
    ''' zone has no date stay empty.
    ''' </summary>
    Private Sub bluehdatumLandesamt(ByVal sFeld As String, ByVal sZonenFeld As String)
        Dim rs As New ADODB.Recordset
        Dim dicZonen As New Dictionary(Of String, String)
        Dim lstCodes As New List(Of String)
        Dim lstDaten As New List(Of String)
        Dim sZone As String
        Dim i As Integer

        rs.Open("SELECT * FROM bienenzonen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            If IsDate(rs.Fields(sZonenFeld).Value) Then dicZonen(IstNull(rs.Fields("code").Value)) = IstFormatDate(rs.Fields(sZonenFeld).Value)
            rs.MoveNext()
        Loop
        rs.Close()

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT BluehErnteBeginn.Code, Wiesenabschnitte.Meereshoehe, Wiesenabschnitte.UUID" &
            " FROM (BluehErnteBeginn INNER JOIN Wiesenabschnitte ON BluehErnteBeginn.WiesenabschnittCode = Wiesenabschnitte.Code)" &
            " WHERE (BluehErnteBeginn.Wirtschaftsjahr = ?) AND (BluehErnteBeginn." & sFeld & " IS NULL OR BluehErnteBeginn." & sFeld & " = '')"
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            sZone = bienenzone(CSng(IstNullN(rs.Fields("Meereshoehe").Value)), IstNull(rs.Fields("UUID").Value))
            If dicZonen.ContainsKey(sZone) Then
                lstCodes.Add(rs.Fields("Code").Value)
                lstDaten.Add(dicZonen(sZone))
            End If
            rs.MoveNext()
        Loop
        rs.Close()

        For i = 0 To lstCodes.Count - 1
            cmd = New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = "UPDATE BluehErnteBeginn SET " & sFeld & " = ? WHERE Code = ?"
            cmd.Parameters.Append(cmd.CreateParameter("datum", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, lstDaten(i)))
            cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, lstCodes(i)))
            cmd.Execute()
        Next
    End Sub

    ''' <summary>
    ''' Code of the bienenzonen row for a section at nHoehe metres; a UUID marks a VOG section.
    ''' </summary>
    Private Function bienenzone(ByVal nHoehe As Single, ByVal sUUID As String) As String
        If nHoehe <= 500 Then Return "1"
        If sUUID <> "" Then
            If nHoehe <= 750 Then Return "2"
            Return "3"
        End If
        If nHoehe <= 800 Then Return "5"
        If nHoehe <= 1000 Then Return "4"
        Return "6"
    End Function

    ''' <summary>
    ''' Active substances allowed only until blossom start (Wirkstoffe.BisBluehbeginn, without
    ''' AbBluehende): every booking after the section's blossom start.
    ''' </summary>
    Public Function bluehbeginnspezial(ByVal gap As Boolean) As String
        Return bluehzeitraumkontrolle(gap, "BisBluehbeginn")
    End Function

    ''' <summary>
    ''' Active substances allowed until blossom start and again from blossom end (BisBluehbeginn
    ''' and AbBluehende): every booking between the section's blossom start and blossom end.
    ''' </summary>
    Public Function bluehbeginnendespezial(ByVal gap As Boolean) As String
        Return bluehzeitraumkontrolle(gap, "Bluete")
    End Function

    ''' <summary>
    ''' Active substances allowed only until blossom end (BisBluehende): every booking after the
    ''' section's blossom end.
    ''' </summary>
    Public Function bluehendespezial(ByVal gap As Boolean) As String
        Return bluehzeitraumkontrolle(gap, "BisBluehende")
    End Function

    ''' <summary>
    ''' Active substances allowed only after blossom end (AbBluehende, without BisBluehbeginn):
    ''' every booking before the section's blossom end.
    ''' </summary>
    Public Function abbluehendespezial(ByVal gap As Boolean) As String
        Return bluehzeitraumkontrolle(gap, "AbBluehende")
    End Function

    ''' <summary>
    ''' Walks the bookings of nWirtschaftsJahr with the given gap flag, per section and active
    ''' substance, against the section's BluehErnteBeginn dates. Returns one line per booking that
    ''' lies in the period sArt forbids, or "" when there is none. Sections without a valid date
    ''' for the rule are skipped.
    ''' </summary>
    Private Function bluehzeitraumkontrolle(ByVal gap As Boolean, ByVal sArt As String) As String
        Dim rs As New ADODB.Recordset
        Dim sFehler As String = ""
        Dim sSQL As String
        Dim dDatum, dBeginn, dEnde As Date
        Dim bBisBeginn, bBisEnde, bAbEnde, bBeginn, bEnde As Boolean
        Dim sText As String

        sSQL = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Mittel.Bezeichnung, Wirkstoffe.Bezeichnung AS wirkstoff,"
        sSQL &= " Buchung.Buchungsdatum, BluehErnteBeginn.Bluehbeginn, BluehErnteBeginn.Bluehende, Wirkstoffe.BisBluehbeginn, Wirkstoffe.BisBluehende, Wirkstoffe.AbBluehende"
        sSQL &= " FROM ((((((((BuchungWiesenabschnitte INNER JOIN"
        sSQL &= " BuchungMittel ON BuchungWiesenabschnitte.Buchungsnr = BuchungMittel.Buchungsnr AND BuchungWiesenabschnitte.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSQL &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL &= " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL &= " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL &= " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
        sSQL &= " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSQL &= " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL &= " Buchung ON BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL &= " BluehErnteBeginn ON BuchungWiesenabschnitte.Wirtschaftsjahr = BluehErnteBeginn.Wirtschaftsjahr AND BuchungWiesenabschnitte.WiesenabschnittCode = BluehErnteBeginn.WiesenabschnittCode"
        sSQL &= " WHERE (BuchungWiesenabschnitte.Wirtschaftsjahr = ?) AND (Buchung.gap = " & IstTrue(gap) & ")"
        sSQL &= " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Buchung.Buchungsdatum"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sSQL
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            dDatum = CDate(rs.Fields("Buchungsdatum").Value).Date
            bBeginn = IsDate(IstNull(rs.Fields("Bluehbeginn").Value))
            bEnde = IsDate(IstNull(rs.Fields("Bluehende").Value))
            If bBeginn Then dBeginn = CDate(rs.Fields("Bluehbeginn").Value)
            If bEnde Then dEnde = CDate(rs.Fields("Bluehende").Value)
            bBisBeginn = CBool(IstNullB(rs.Fields("BisBluehbeginn").Value))
            bBisEnde = CBool(IstNullB(rs.Fields("BisBluehende").Value))
            bAbEnde = CBool(IstNullB(rs.Fields("AbBluehende").Value))
            sText = ""
            Select Case sArt
                Case "BisBluehbeginn"
                    If bBisBeginn And Not bAbEnde And bBeginn AndAlso dDatum > dBeginn Then sText = "Einsatz nach Blühbeginn (" & IstFormatDate(dBeginn) & ")"
                Case "Bluete"
                    If bBisBeginn And bAbEnde And bBeginn And bEnde AndAlso dDatum > dBeginn And dDatum < dEnde Then sText = "Einsatz während der Blüte (" & IstFormatDate(dBeginn) & " - " & IstFormatDate(dEnde) & ")"
                Case "BisBluehende"
                    If bBisEnde And bEnde AndAlso dDatum > dEnde Then sText = "Einsatz nach Blühende (" & IstFormatDate(dEnde) & ")"
                Case "AbBluehende"
                    If bAbEnde And Not bBisBeginn And bEnde AndAlso dDatum < dEnde Then sText = "Einsatz vor Blühende (" & IstFormatDate(dEnde) & ")"
            End Select
            If sText <> "" Then
                sFehler = sFehler & " " & "Falscher Zeitraum - " & sText & ": Einsatz am " & IstFormatDate(dDatum) & " - " & rs.Fields("Bezeichnung").Value & " - " & rs.Fields("wirkstoff").Value & ": " & rs.Fields("wiesenname").Value & " " & rs.Fields("sortenname").Value & " " & rs.Fields("pflanzdatum").Value & vbCrLf
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        Return sFehler
    End Function

End Module
