Option Strict Off
Option Explicit On

Partial Module DalnerioMod
    ' The open instance of each window, set by whoever opens it (FindForms tells whether it is open).
    Public fBuchungen As frmBuchungen
    Public fWiesen As frmWiesen
    Public fDuengeplan As frmduengeplan
    Public fAuszaehlungenDigital As frmAuszaehlungenDigital
    Public fWartungsplan As frmWartungsplan
    Public fDuenger As frmDuenger
    Public fOekologischeMassnahmen As frmOekologischeMassnahmen
    Public fBewaesserungsDigital As frmBewaesserungDigital
    Public fErntegang As frmErntegang
    Public fEinheiten As frmEinheiten
    Public fVersteigerung As frmVersteigerung
    Public fLieferscheine As frmLieferscheine
    Public fPersonen As frmPersonen_Taetigkeiten
    Public fOgImport As frmOGImport
    Public fLager As frmLager
    Public fKalender As frmKalender
    Public fDatenbanken As frmDatenbanken
    Public fBewaesserung As frmBewaesserung
    Public fWiesenabschnittgruppen As frmWiesenabschnittgruppen
    Public fVermarkBetr As frmVermarktungsBetriebe
    Public fQualifikationsnachweis As frmQualifikationsnachweis
    Public fMlager As frmMateriallager
    Public fAssistent As frmAssistent
    Public fBluehErnteBeginn As frmBluehErnteBeginn
    Public fAuswertungen As frmAuswertungen
    Public fBeregnungsanlagen As frmBeregnungsanlagen
    Public fEinstellungen As frmEinstellungen
    Public fImportAccess As frmImportAccess
    Public fKlone As frmKloneSorten
    Public fMaterial As frmMaterial
    Public fNeuanpflanzung As frmNeuanpflanzung
    Public fProgrammbestellung As frmProgrammbestellung
    Public fSelectWirtschaftsjahr As frmSelectWirtschaftsjahr
    Public fVorlage As frmVorlagen
    Public fWareneinkauf As frmWareneinkauf
    Public fBuchungvermerkvorlage As frmBuchungVermerkVorlage

    ' What frmDiaWiesen hands the chosen sections to (set by the window that opens it).
    Public sDiaWiesen As String
    ' Concentration of the booking in frmBuchungen, read by the selection dialogs.
    Public sKonz As String
    ' Settings "konzentrationsberechnung" and "digitalesspritzheft".
    Public bKonzBerech As Boolean
    Public bDigitalesSpritzheft As Boolean
    ' Codes handed to the detail windows that are opened next.
    Public sMaschinencode As String
    Public sBeregungsanlageCode As String
    Public sdnCode As String
    ' Farm database loaded in frmDatenbanken ("" for the standard database).
    Public sdb As String

    ''' <summary>
    ''' Returns False and lists the bookings when a product (foliar fertilisers, Mittelart 5 to 7,
    ''' need none) in a booking of the given booking type of the current year has no use reason in
    ''' BuchungMittelEinsatzgrund.
    ''' </summary>
    Public Function Einsatzgrundkontrolle(ByVal sBuchungsart As String) As Boolean
        Dim sSql As String = ""
        Dim sMsg As String = ""
        Dim cmd As New ADODB.Command
        Dim rs As New ADODB.Recordset

        sSql = "SELECT BuchungMittel.Buchungsnr, BuchungMittel.Wirtschaftsjahr, Mittel.Bezeichnung"
        sSql &= " FROM ((BuchungMittel INNER JOIN"
        sSql &= " Buchung ON BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungMittel.Buchungsnr = Buchung.Buchungsnr) INNER JOIN"
        sSql &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSql &= " BuchungMittelEinsatzgrund ON BuchungMittel.Buchungsnr = BuchungMittelEinsatzgrund.Buchungsnr AND"
        sSql &= " BuchungMittel.Wirtschaftsjahr = BuchungMittelEinsatzgrund.Wirtschaftsjahr AND BuchungMittel.Mittelcode = BuchungMittelEinsatzgrund.Mittelcode"
        sSql &= " WHERE (BuchungMittel.Wirtschaftsjahr = ?) AND (Buchung.BuchungsartCode = ?) AND (BuchungMittelEinsatzgrund.Mittelcode IS NULL)"
        sSql &= " AND NOT (Mittel.Mittelart = '5' OR Mittel.Mittelart = '6' OR Mittel.Mittelart = '7')"
        sSql &= " ORDER BY BuchungMittel.Buchungsnr"

        cmd.ActiveConnection = conn
        cmd.CommandText = sSql
        cmd.Parameters.Append(cmd.CreateParameter("jahr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        cmd.Parameters.Append(cmd.CreateParameter("art", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(sBuchungsart, "")))
        rs.Open(cmd, Type.Missing, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                sMsg &= "Buchung Nr. " & rs.Fields("Buchungsnr").Value & "/" & rs.Fields("Wirtschaftsjahr").Value & " - Mittel: " & rs.Fields("Bezeichnung").Value & vbNewLine
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        If sMsg = "" Then
            Einsatzgrundkontrolle = True
        Else
            MsgBox("Bitte tragen Sie in den folgenden Buchungen den Einsatzgrund ein:" & vbNewLine & sMsg, MsgBoxStyle.Critical, "Kontrolle Einsatzgrund")
            Einsatzgrundkontrolle = False
        End If
    End Function

    ''' <summary>
    ''' Lists the selected GAP sections (sWiesen, a condition on Wiesenabschnitte) that had no
    ''' measure of the kind sArt ("pfl", "her", "due", "oeko", "zaehl") between dVon and dBis of the
    ''' year wnr: as &lt;WA&gt; elements for GARVIVO, as one record with KeineBehandlungDurchgefuehrt
    ''' dated dAbgabe (ending in a comma, like the records of massnahmeschicken) for VOG. Returns ""
    ''' when every section had one. The sections come from sWiesen alone; sBetrieb and sUUID are not
    ''' needed for that.
    ''' </summary>
    Public Function get_ndf(ByVal sArt As String, ByVal wnr As Integer, ByVal dVon As Date, ByVal dBis As Date, ByVal sBetrieb As String,
                            ByVal sWiesen As String, ByVal verband As String, ByVal sUUID As String, ByVal dAbgabe As Date) As String
        Dim sSql As String = ""
        Dim sMassnahmen As String = ""
        Dim sErg As String = ""
        Dim cmd As New ADODB.Command
        Dim rs As New ADODB.Recordset

        ' The sections that had a measure of this kind in the period.
        If sArt = "oeko" Then
            sMassnahmen = "SELECT MassnahmenWiesenabschnitte.WiesenabschnittCode FROM Massnahmen INNER JOIN"
            sMassnahmen &= " MassnahmenWiesenabschnitte ON Massnahmen.Code = MassnahmenWiesenabschnitte.Code AND Massnahmen.Wirtschaftsjahr = MassnahmenWiesenabschnitte.Wirtschaftsjahr"
            sMassnahmen &= " WHERE (Massnahmen.Wirtschaftsjahr = ?) AND (Massnahmen.Erstellungsdatum BETWEEN ? AND ?)"
        ElseIf sArt = "zaehl" Then
            sMassnahmen = "SELECT ZaehlungenWiesenabschnitte.WiesenabschnittCode FROM (Zaehlungen INNER JOIN"
            sMassnahmen &= " ZaehlungenPunkte ON Zaehlungen.Code = ZaehlungenPunkte.Code AND Zaehlungen.Wirtschaftsjahr = ZaehlungenPunkte.Wirtschaftsjahr) INNER JOIN"
            sMassnahmen &= " ZaehlungenWiesenabschnitte ON Zaehlungen.Code = ZaehlungenWiesenabschnitte.Code AND Zaehlungen.Wirtschaftsjahr = ZaehlungenWiesenabschnitte.Wirtschaftsjahr"
            sMassnahmen &= " WHERE (Zaehlungen.Wirtschaftsjahr = ?) AND (ZaehlungenPunkte.Datum BETWEEN ? AND ?)"
        Else
            sMassnahmen = "SELECT BuchungWiesenabschnitte.WiesenabschnittCode FROM Buchung INNER JOIN"
            sMassnahmen &= " BuchungWiesenabschnitte ON Buchung.Buchungsnr = BuchungWiesenabschnitte.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungWiesenabschnitte.Wirtschaftsjahr"
            sMassnahmen &= " WHERE (Buchung.Wirtschaftsjahr = ?) AND (Buchung.Buchungsdatum BETWEEN ? AND ?)"
            ' The booking types that pfl_senden sends for each kind.
            If sArt = "pfl" Then
                sMassnahmen &= " AND (Buchung.BuchungsartCode = '2' OR Buchung.BuchungsartCode = '7')"
            ElseIf sArt = "her" Then
                sMassnahmen &= " AND (Buchung.BuchungsartCode = '6')"
            Else
                sMassnahmen &= " AND (Buchung.BuchungsartCode = '5')"
            End If
        End If

        sSql = "SELECT Wiesenabschnitte.VerbandCode, Wiesenabschnitte.UUID FROM Wiesenabschnitte"
        sSql &= " WHERE " & sWiesen & " AND (Wiesenabschnitte.Gap = " & IstTrue(True) & ")"
        sSql &= " AND Wiesenabschnitte.Code NOT IN (" & sMassnahmen & ")"

        cmd.ActiveConnection = conn
        cmd.CommandText = sSql
        cmd.Parameters.Append(cmd.CreateParameter("jahr", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, wnr))
        cmd.Parameters.Append(cmd.CreateParameter("von", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, 8, dVon.Date))
        cmd.Parameters.Append(cmd.CreateParameter("bis", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, 8, dBis.Date))
        rs.Open(cmd, Type.Missing, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                If verband = "VOG" Then
                    sErg &= "{""Fields"" : {""BepflanzungUUID"":""" & IstNull(rs.Fields("UUID").Value) & """}},"
                Else
                    sErg &= "<WA><Code>" & IstNull(rs.Fields("VerbandCode").Value) & "</Code></WA>"
                End If
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        If sErg <> "" And verband = "VOG" Then
            ' The last comma of the list goes; the record itself ends in one.
            sErg = Mid(sErg, 1, sErg.Length - 1)
            sErg = "{""Fields"" : {""AnwendungID"" : """ & Mid(CreateGUID(), 2, 36) & """,""Datum"" : """ & dAbgabe.ToString("yyyy-MM-dd") & """,""KeineBehandlungDurchgefuehrt"" : true}," &
                   """Collections"": { ""Bepflanzung"": { ""Data"" : [" & sErg & "]}}},"
        End If

        Return sErg
    End Function
End Module
