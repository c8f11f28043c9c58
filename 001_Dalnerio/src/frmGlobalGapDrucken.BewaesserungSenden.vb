' These form routines prepare farm data and push it to an association. One routine gives machines
' booked in the fiscal year held in nWirtschaftsJahr an association code and a short mark where
' they have none. Another drives the meadow form's buttons to send one holding's sections. The
' main function collects irrigation records in the form's date range and checks each one. It then
' either stores them as a JSON fragment for VOG, or wraps them in XML and sends them. The routines
' share form state: conn, nWirtschaftsJahr, the display box rchAnzeige and the counter
' nMassnahmenCount.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports System.Data.SqlClient
Imports C1.C1Zip
Imports System.Threading
Imports Newtonsoft.Json

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only machines of the listed device types with an empty association code are changed; because
    ''' of the month check, nothing happens from September to December.
    ''' </summary>
    Private Sub MaschinenVBCodeNachtragen()
        Dim nautoincr As Long
        Dim rstMaschinen As New ADODB.Recordset
        Dim rst As ADODB.Recordset
        Dim sQuery As String
        nautoincr = 1
        sQuery = ""
        rst = New ADODB.Recordset
        If DateTime.Now.Month < 9 Then
            ' The first code is the year, plus a random part of up to 1000, plus 2. For example,
            ' year 2024 with a random part of 500 gives 2526.
            nautoincr = 1 + Now.Year + CInt(Math.Ceiling(Rnd() * 1000!)) + 1
            sQuery = "SELECT maschinen.Code, maschinen.bezeichnung, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.Geraeteartcode"
            sQuery = sQuery & " FROM ((Buchungmaschinen INNER JOIN"
            sQuery = sQuery & " Buchung ON Buchungmaschinen.Buchungsnr = Buchung.Buchungsnr AND Buchungmaschinen.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
            sQuery = sQuery & " maschinen ON Buchungmaschinen.maschinencode = maschinen.Code)"
            sQuery = sQuery & " GROUP BY maschinen.Code, maschinen.bezeichnung, Buchung.Wirtschaftsjahr, maschinen.VerbandCode, Maschinen.Geraeteartcode"
            ' The fiscal year is filtered in HAVING on the grouped rows, so each machine appears
            ' once for that year.
            sQuery = sQuery & " HAVING(Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Maschinen.Geraeteartcode = '1' OR Maschinen.Geraeteartcode = '2' OR"
            sQuery = sQuery & " Maschinen.Geraeteartcode = '4' OR Maschinen.Geraeteartcode = '5' OR Maschinen.Geraeteartcode = '6' OR Maschinen.Geraeteartcode = '7' OR Maschinen.Geraeteartcode = '17')"
            sQuery = sQuery & " AND (Maschinen.VerbandCode IS NULL OR Maschinen.VerbandCode = '')"
            rstMaschinen.Open(sQuery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not rstMaschinen.EOF And Not rstMaschinen.BOF Then
                Do
                    ' Each machine is reopened by its code with a writable, pessimistic cursor so
                    ' its two fields can be updated; quotes in the code are doubled for the SQL
                    ' text.
                    rst.Open("select * from maschinen where code ='" & Replace(rstMaschinen("code").Value.ToString(), "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                    ' The mark is the first two and the last two characters of the description:
                    ' "Traktor" gives "Tr" plus "or", so "Tror". A one-letter "A" gives "AA"
                    ' because Math.Max keeps the start position at 1.
                    rst.Fields("kennzeichen").Value = Mid(IstNull(rstMaschinen("bezeichnung").Value), 1, 2) & Mid(IstNull(rstMaschinen("bezeichnung").Value), Math.Max(1, IstNull(rstMaschinen("bezeichnung").Value).Length - 1), 2)
                    rst.Fields("verbandcode").Value = nautoincr
                    rst.Update()
                    rst.Close()
                    ' The code doubles for every machine, 2526 then 5052 then 10104, so each
                    ' machine in one run gets a different value.
                    nautoincr = nautoincr + nautoincr
                    rstMaschinen.MoveNext()
                Loop Until rstMaschinen.EOF
            End If
            rstMaschinen.Close()
        End If
    End Sub
    ''' <summary>
    ''' The open meadow form is reused, or a new one is shown, on tab index 3. The holding bcode is
    ''' then selected, and filter, mark and send are clicked in that order so the send acts on the
    ''' marked, filtered sections. Finally the form is closed.
    ''' </summary>
    Private Sub ErntebeginnalsErntegang(bcode As String)
        If FindForms("frmWiesen") = False Then
            fWiesen = New frmWiesen
            fWiesen.MdiParent = frmMain
            fWiesen.tabMain.SelectedIndex = 3
            fWiesen.Show()
        Else
            fWiesen.tabMain.SelectedIndex = 3
            fWiesen.BringToFront()
        End If
        FindInCombo(fWiesen.cboDwlBetrieb, bcode)
        fWiesen.cmdFilterUploadWABBetrieb.PerformClick()
        fWiesen.cmdMarkierenSenden.PerformClick()
        fWiesen.cmdSendWiesenabschnitt.PerformClick()
        fWiesen.Close()
    End Sub
    ''' <summary>
    ''' Returns True when no records match, or when the VOG fragment has been stored; otherwise the
    ''' result comes from SendXMLBewaesserung. Returns False on cancel or No, on more than 1500
    ''' measures, on a row missing data, or when the built string is empty.
    ''' </summary>
    Private Function bewaesserung_senden(ByVal Wirtid As Long, ByVal sCode As String, ByVal sWiesen As String _
    , ByVal sSession As String, ByVal verband As String, ByVal sstatus As String, ByVal bcode As String) As Boolean
        Dim rst As New ADODB.Recordset
        Dim sQuery As String
        Dim sSendString As String
        Dim bSend As Boolean
        Dim bLarge As Boolean


        sSendString = ""
        sQuery = ""
        bLarge = False

        sQuery = "SELECT Bewaesserungen.Code, Bewaesserungen.BewaesserungsArt as Methode, Bewaesserungen.Wirtschaftsjahr, Bewaesserungen.Anwender, Bewaesserungen.DauerStunden, Bewaesserungen.Frostberegnung, "
        sQuery = sQuery & " Bewaesserungen.Menge, Personen.VerbandCode, Bewaesserungen.Erstellungsdatum, dwlBewaesserung.BewaesserungArt"
        sQuery = sQuery & " FROM ((Bewaesserungen INNER JOIN"
        sQuery = sQuery & " dwlBewaesserung ON Bewaesserungen.BewaesserungsArt = dwlBewaesserung.BewaesserungCode) LEFT OUTER JOIN"
        sQuery = sQuery & " Personen ON Bewaesserungen.Anwender = Personen.Code)"
        If sAccess = 1 Then
            sQuery = sQuery & " WHERE (Bewaesserungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Bewaesserungen.Erstellungsdatum BETWEEN datevalue('" & dtFilterVon.Value & "') AND datevalue('" & dtFilterBis.Value & "'))"
        Else
            ' Style 104 reads dd.mm.yyyy, so the picker dates are written in that form for SQL
            ' Server.
            sQuery = sQuery & " WHERE (Bewaesserungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and (Bewaesserungen.Erstellungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dtFilterVon.Value) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dtFilterBis.Value) & "', 104))"
        End If
        ' The first pass only counts rows. nMassnahmenCount is never reset here, so it adds to its
        ' earlier value, and the 1500 limit applies to that running total.
        rst.Open(sQuery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rst.EOF And Not rst.BOF Then
            Do
                nMassnahmenCount = nMassnahmenCount + 1
                rst.MoveNext()
            Loop Until rst.EOF
            ' The count is shown only for sCode "Bewaesserungen". In send-all mode it is logged
            ' with a three-second pause; otherwise Cancel ends the function with False.
            If sCode = "Bewaesserungen" Then
                If chkSendAlles.Checked Then
                    Application.DoEvents()
                    rchAnzeige.Text = nMassnahmenCount & " Bewässerungen zum Senden vorhanden" & vbNewLine & rchAnzeige.Text & vbNewLine
                    Thread.Sleep(3000)
                Else
                    If MsgBox(nMassnahmenCount & " Bewässerungen zum Senden vorhanden !", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "Bewässerungen Senden") = MsgBoxResult.Cancel Then
                        rst.Close()
                        bewaesserung_senden = False
                        Exit Function
                    End If
                End If
            End If
            ' The recordset is rewound after counting so that the build loop starts at the first
            ' record.
            rst.MoveFirst()
        End If

        If nMassnahmenCount > 1500 Then
            MsgBox("Bitte verkleinern Sie den Zeitraum der gesendeten Massnahmen, da nicht mehr als 1500 Massnahme pro Sendevorgang übermittelt werden sollen !", MsgBoxStyle.Information, "Zuviele Massnahmen pro Sendevorgang")
            rst.Close()
            bewaesserung_senden = False
            Exit Function
        End If

        ' An empty result is logged in the display box and returns True.
        If rst.EOF Then
            Application.DoEvents()
            rchAnzeige.Text = "Keine Bewässerungen zum Senden vorhanden !" & vbNewLine & rchAnzeige.Text & vbNewLine
            Thread.Sleep(3000)
            rst.Close()
            Return True
        End If

        progbarGlobalgapSenden.Value = 0
        progbarGlobalgapSenden.Maximum = nMassnahmenCount
        ' Each row is checked for a missing irrigation type or association code before it is
        ' built.
        Do
            ' A single row missing its irrigation type or association code stops the whole run
            ' with False, and nothing built so far is sent.
            If IstNull(rst.Fields("BewaesserungArt").Value) = "" Or IstNull(rst.Fields("verbandcode").Value) = "" Then
                Application.DoEvents()
                rchAnzeige.Text = "Bitte kontrollieren Sie die Bewässerung vom " & rst.Fields("Erstellungsdatum").Value & " dort wurden benötigte Daten nicht eingetragen z.b. Anwender, Bewässerungsart usw. !" & vbNewLine & rchAnzeige.Text & vbNewLine
                MsgBox("Bitte kontrollieren Sie die Bewässerung vom " & rst.Fields("Erstellungsdatum").Value & " dort wurden benötigte Daten nicht eingetragen z.b. Anwender, Bewässerungsart usw. !", MsgBoxStyle.Critical, "Fehlende Daten bei der Bewässerung")
                Thread.Sleep(3000)
                rst.Close()
                Return False
            End If
            ' Each row appends one fragment from bewaesserungschicken; null fields are passed
            ' through IstNull, IstNullN and IstNullB first.
            sSendString = sSendString & bewaesserungschicken(rst.Fields("Wirtschaftsjahr").Value, rst.Fields("code").Value, verband, sSession, rst.Fields("Erstellungsdatum").Value, IstNull(rst.Fields("BewaesserungArt").Value), IstNullN(rst.Fields("dauerstunden").Value), IstNull(rst.Fields("verbandcode").Value), sCode, sWiesen, bcode, IstNullN(rst.Fields("menge").Value), IstNullB(rst.Fields("frostberegnung").Value), bLarge, IstNull(rst.Fields("Methode").Value))
            rst.MoveNext()
            progbarGlobalgapSenden.Value = progbarGlobalgapSenden.Value + 1
        Loop Until rst.EOF
        rst.Close()

        ' This reads as (verband = "VOG") = True. For VOG nothing is sent; the fragments are only
        ' turned into JSON text.
        If verband = "VOG" = True Then
            If sCode = "Bewaesserungen" Then
                sSendString = ",""Bewaesserung"" : { ""Data"" : [" & sSendString
            End If
            ' For "Bewaesserungen" this removes the leading comma of the prefix; for any other
            ' sCode it removes the first character of the fragments.
            sSendString = Mid(sSendString, 2, sSendString.Length)
            ' The last character is dropped before "]}," closes the array and the object.
            sSendString = Mid(sSendString, 1, sSendString.Length - 1)
            sSendString = sSendString & "]},"
            If sCode = "Bewaesserungen" Then
                ' Only the "Bewaesserungen" result is kept in sJsonBewaesserung; for other sCode
                ' values the text is discarded.
                sJsonBewaesserung = sSendString
            End If
            bewaesserung_senden = True
            Exit Function
        End If

        If sSendString <> "" Then
            ' Other associations get an XML wrapper. An empty string stays empty, so the check
            ' below reports it.
            sSendString = "<massnahme><Massnahmen xmlns='http://localhost/nutriWebServices/v0003'>" & sSendString & "</Massnahmen></massnahme>"
        End If

        If chkSendAlles.Checked Then
            Application.DoEvents()
            rchAnzeige.Text = "Daten für das Senden zusammengestellt ! Die Daten werden jetzt an den Verband übertragen ! " & vbNewLine & rchAnzeige.Text & vbNewLine
            Thread.Sleep(3000)
        Else
            ' Answering No returns False without sending anything.
            If MsgBox("Daten für das Senden zusammengestellt ! Wollen Sie die Daten jetzt an den Verband übertragen ?", vbInformation + vbYesNo + vbDefaultButton1, "Datenübertragung") = vbNo Then
                bewaesserung_senden = False
                Exit Function
            End If
        End If
        If sSendString = "" Then
            MsgBox("Keine Daten zum Senden vorhanden !", vbCritical, "Daten Senden")
        Else
            ' The return value is whatever SendXMLBewaesserung reports.
            bSend = SendXMLBewaesserung(sSendString, verband, sSession)
            bewaesserung_senden = bSend
        End If
    End Function
End Class
