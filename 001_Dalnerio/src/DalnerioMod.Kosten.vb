' Keeps cost and master data for the fiscal year in nWirtschaftsJahr consistent over the shared
' ADODB connection conn. It finds the earliest activity date of the year, flags duplicate
' VerbandCode values on machines, trims the mittel handelsregisternr column, derives yearly unit
' prices for products and materials from purchases, and copies dwlsorte codes into sorten. The two
' Insert routines aggregate purchases and pass each item to a private update routine, which
' compares the new price with the stored one and may ask the user. The module flag bKostenInsert
' carries a "No" answer across the rest of one run. SpritzmittelImportNew downloads master data in
' a fixed order behind a wait window, then runs local imports and logs each step through
' rchAnzeige_Daten.
Imports System.Net.Mail
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports System.Math
Imports System.Management
Imports System.Collections.Generic
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions

Partial Module DalnerioMod
    ''' <summary>
    ''' Form that the import writes its log into. SpritzmittelImportNew uses it without a check, so
    ''' it must already reference a live frmSpritzmittel before the import is called.
    ''' </summary>
    Public fMittel As frmSpritzmittel
    ''' <summary>
    ''' Wait window created anew by SpritzmittelImportNew and closed when that import ends.
    ''' </summary>
    Public fBitteWarten As frmBitteWarten
    ''' <summary>
    ''' Once True, the price-deviation prompt is skipped for all remaining items of the current
    ''' Insert run, so they are written without asking. Both Insert routines reset it to False after
    ''' their loop.
    ''' </summary>
    Public bKostenInsert As Boolean
    ''' <summary>
    ''' Text set immediately before the wait window is created.
    ''' </summary>
    Public sBitteWarten As String


    ''' <summary>
    ''' Returns the earliest of today, the first booking, the first count date and the first measure
    ''' date of nWirtschaftsJahr. Each query is sorted ascending, so only its first row matters.
    ''' Example: today 15.06, first booking 03.02, first count 20.01, no measures gives 20.01. The
    ''' result is also left in dStartdate.
    ''' </summary>
    Public Function Ermittelungstartdate() As Date
        Dim rsData As New Recordset
        dStartdate = Now.Date

        rsData.Open("Select buchungsdatum, wirtschaftsjahr from buchung " _
                    & "where wirtschaftsjahr = " & nWirtschaftsJahr & " order by buchungsdatum", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsData.EOF And Not rsData.BOF Then
            dStartdate = CDate(rsData.Fields("Buchungsdatum").Value)
        End If

        rsData.Close()
        rsData.Open("Select datum, wirtschaftsjahr from zaehlungenpunkte " _
                    & "where wirtschaftsjahr = " & nWirtschaftsJahr & " order by datum", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsData.EOF And Not rsData.BOF Then
            ' Replaces the candidate only when the count date is earlier, so a later first count
            ' cannot push the start forward.
            If dStartdate > CDate(IstNullD(rsData.Fields("datum").Value)) Then
                dStartdate = CDate(rsData.Fields("datum").Value)
            End If
        End If

        rsData.Close()
        rsData.Open("Select erstellungsdatum, wirtschaftsjahr from massnahmen " _
            & "where wirtschaftsjahr = " & nWirtschaftsJahr & " order by erstellungsdatum", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsData.EOF And Not rsData.BOF Then
            If dStartdate > rsData.Fields("erstellungsdatum").Value Then
                dStartdate = CDate(rsData.Fields("erstellungsdatum").Value)
            End If
        End If

        rsData.Close()

        Return dStartdate
    End Function

    ''' <summary>
    ''' Returns True and warns the user when at least two active machines share the same non-empty
    ''' VerbandCode. Returns False otherwise.
    ''' </summary>
    Public Function VCodeMaschinenKontrolle() As Boolean
        Dim rsData As New Recordset
        Dim sSqlStr As String = ""
        Dim nAktiv As Integer = 1

        ' Access stores True as -1. Assigning True to an Integer yields -1, so the filter matches
        ' the active flag on both database kinds.
        If CDbl(sAccess) = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If

        sSqlStr = "SELECT Aktiv, COUNT(VerbandCode) AS Zaehler, VerbandCode"
        sSqlStr = sSqlStr & " FROM maschinen"
        sSqlStr = sSqlStr & " GROUP BY Aktiv, VerbandCode"
        sSqlStr = sSqlStr & " HAVING (VerbandCode <> '') and (COUNT(VerbandCode) > 1) AND AKTIV = " & nAktiv
        rsData.Open(sSqlStr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rsData.EOF And Not rsData.BOF Then
            MsgBox("Bitte kontrollieren Sie die Verbandcodes, welche Sie den Maschinen gegeben haben. Es sind doppelte Einträge vorhanden !", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Kontrolle V.Code")

            VCodeMaschinenKontrolle = True
        Else
            VCodeMaschinenKontrolle = False
        End If
        rsData.Close()
    End Function
    ''' <summary>
    ''' Trims whitespace from handelsregisternr on every mittel row and writes every row back,
    ''' changed or not. Pass "NoMessage" to suppress the closing message box.
    ''' </summary>
    Public Sub Nullentfernen(ByVal status As String)

        Dim rsData As New Recordset
        Dim handelsregisternr As String

        rsData.Open("select * from mittel", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsData.EOF And Not rsData.BOF Then
            Do
                handelsregisternr = ZulassungTrimmen(IstNull(rsData.Fields("handelsregisternr").Value))
                rsData.Fields("Handelsregisternr").Value = handelsregisternr
                rsData.Update()
                rsData.MoveNext()
            Loop Until rsData.EOF
        End If

        rsData.Close()
        If status = "NoMessage" Then
        Else
            MsgBox("Nullentfernung der Zulassungsnummern erfolgreich abgeschlossen !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Null Entfernung")
        End If
    End Sub
    Private Function ZulassungTrimmen(ByVal scode As String) As String
        Return scode.Trim
    End Function

    ''' <summary>
    ''' Sets the yearly unit price of each product bought in nWirtschaftsJahr to its gross total
    ''' divided by its total quantity. Example: purchases of 100 at 19 % and 50 at 7 % give 119 +
    ''' 53.5 = 172.5, and with quantities 10 + 5 the unit price is 11.5. The wnr argument is only
    ''' passed on as the year in which to look up the stored cost row.
    ''' </summary>
    Public Sub InsertMittelkosten(ByVal wnr As Integer)
        Dim sSqlstr As String = ""
        Dim rsData As New Recordset


        sSqlstr = "SELECT Wareneinkauf.Mittelnr, Wareneinkauf.Wirtschaftsjahr, SUM(Wareneinkauf.Menge) AS Gesamtmenge,"
        sSqlstr = sSqlstr & " SUM(Wareneinkauf.Preis + Wareneinkauf.Preis / 100 * Wareneinkauf.Mwst) AS Gesamtpreis,"
        sSqlstr = sSqlstr & " Mittel.Bezeichnung, Einheiten.Bezeichnung AS Einheit, MittelArt.Mittelart"
        sSqlstr = sSqlstr & " FROM (((Wareneinkauf INNER JOIN"
        sSqlstr = sSqlstr & " Mittel ON Wareneinkauf.Mittelnr = Mittel.Code) LEFT OUTER JOIN"
        sSqlstr = sSqlstr & " MittelArt ON Mittel.Mittelart = MittelArt.Code) LEFT OUTER JOIN"
        sSqlstr = sSqlstr & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        sSqlstr = sSqlstr & " GROUP BY Wareneinkauf.Mittelnr, Wareneinkauf.Wirtschaftsjahr, Mittel.Bezeichnung, Einheiten.Bezeichnung, MittelArt.Mittelart"
        ' The year filter sits in HAVING, so grouping runs over all years before rows are dropped.
        sSqlstr = sSqlstr & " HAVING (Wirtschaftsjahr =" & nWirtschaftsJahr & ")"
        sSqlstr = sSqlstr & " ORDER BY Mittel.Bezeichnung"

        rsData.Open(sSqlstr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsData.EOF And Not rsData.BOF Then
            Do
                KostenUpdate(rsData.Fields("mittelnr").Value, wnr, rsData.Fields("gesamtpreis").Value / rsData.Fields("gesamtmenge").Value, IstNull(rsData.Fields("Einheit").Value), IstNull(rsData.Fields("mittelart").Value), rsData.Fields("Bezeichnung").Value)
                rsData.MoveNext()
            Loop Until rsData.EOF
        End If
        rsData.Close()
        bKostenInsert = False
    End Sub
    ''' <summary>
    ''' Upserts one jahrmittelkosten row. The deviation is 100 * |old - new| / old. Example: old 10
    ''' and new 12 give 100 / (10 / 2) = 20 %, which is above 10 % and prompts the user. An
    ''' unchanged price makes old / 0 infinite in Single arithmetic, so the result is 0 and no
    ''' prompt appears.
    ''' </summary>
    Private Sub KostenUpdate(ByVal mnr As String, ByVal wnr As Integer, ByVal preis As Single, ByVal sEinheit As String, ByVal sMittelart As String, ByVal BEZ As String)
        Dim rsData As New Recordset
        Dim rsEinstellungen As New Recordset
        Dim Abweichung As Single = 0
        Dim prozentsatz As Single = 0


        rsData.Open("Select * from jahrmittelkosten " _
        & "where wirtschaftsjahr = " & wnr & " and mittelcode = '" & Replace(mnr, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' No stored row for this product and year, so a new one is appended. Its Preis reads as 0
        ' below.
        If rsData.EOF And rsData.BOF Then
            rsData.AddNew()
        End If
        Abweichung = Abs(IstNullN(rsData.Fields("Preis").Value) - preis)
        If IstNullN(rsData.Fields("preis").Value) > 0 Then
            prozentsatz = (100 / (IstNullN(rsData.Fields("preis").Value) / Abweichung))
        Else
            prozentsatz = 100
        End If

        rsEinstellungen.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsEinstellungen.EOF And Not rsEinstellungen.BOF Then
            ' When the preisabweichungskontrolle setting is True, the comparison is skipped and
            ' the price is written directly.
            If IstNullB(rsEinstellungen.Fields("preisabweichungskontrolle").Value) = True Then
                rsEinstellungen.Close()
                GoTo Weiter
            End If
        End If
        rsEinstellungen.Close()
        If bKostenInsert = True Then GoTo Weiter
        If prozentsatz > 10 Then

            ' Only the No answer drops this product and sets the flag that silences the rest of
            ' the run. Yes and Cancel both fall through to the write.
            If MsgBox("Beim Produkt " & BEZ & " weicht der neue Preis (" & preis & " €) um " & prozentsatz & " % vom alten Preis ( " & IstNullN(rsData.Fields("Preis").Value) & " €) ab ! Trotzdem übernehmen", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Preisabweichung") = MsgBoxResult.No Then
                bKostenInsert = True
                ' Discards a pending AddNew so that closing the recordset does not leave a
                ' half-filled row.
                If rsData.EditMode <> EditModeEnum.adEditNone Then rsData.CancelUpdate()
                rsData.Close()
                Exit Sub
            End If
        End If

Weiter:
        ' A zero or negative price leaves the stored Preis untouched, but the row's other fields
        ' are still rewritten.
        If preis > 0 Then
            rsData.Fields("Preis").Value = preis
        End If
        ' A fresh GUID is written on every update, for existing rows too.
        rsData.Fields("Code").Value = CreateGUID()
        rsData.Fields("Mittelcode").Value = mnr
        rsData.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
        rsData.Fields("Einheit").Value = sEinheit
        rsData.Fields("Mittelart").Value = sMittelart

        rsData.Update()
        rsData.Close()

    End Sub
    ''' <summary>
    ''' Same aggregation as InsertMittelkosten over material purchases, feeding
    ''' KostenUpdateMaterial. The material type name comes from materialart.bezeichnung rather than
    ''' a code.
    ''' </summary>
    Public Sub InsertMaterialkosten(ByVal wnr As Integer)
        Dim sSqlstr As String = ""
        Dim rsData As New Recordset

        sSqlstr = "SELECT Wareneinkaufmaterial.materialnr, Wareneinkaufmaterial.Wirtschaftsjahr, SUM(Wareneinkaufmaterial.Menge) AS Gesamtmenge,"
        sSqlstr = sSqlstr & " SUM(Wareneinkaufmaterial.Preis + Wareneinkaufmaterial.Preis / 100 * Wareneinkaufmaterial.Mwst) AS Gesamtpreis,"
        sSqlstr = sSqlstr & " material.Bezeichnung, Einheiten.Bezeichnung AS Einheit, materialart.bezeichnung as materialart"
        sSqlstr = sSqlstr & " FROM (((Wareneinkaufmaterial INNER JOIN"
        sSqlstr = sSqlstr & " material ON Wareneinkaufmaterial.materialnr = material.Code) LEFT OUTER JOIN"
        sSqlstr = sSqlstr & " Materialart ON material.materialartcode = materialart.Code) LEFT OUTER JOIN"
        sSqlstr = sSqlstr & " Einheiten ON material.Einheitcode = Einheiten.Code)"
        sSqlstr = sSqlstr & " GROUP BY Wareneinkaufmaterial.materialnr, Wareneinkaufmaterial.Wirtschaftsjahr, material.Bezeichnung, Einheiten.Bezeichnung, materialart.bezeichnung"
        sSqlstr = sSqlstr & " HAVING (Wirtschaftsjahr =" & nWirtschaftsJahr & ")"
        sSqlstr = sSqlstr & " ORDER BY material.Bezeichnung"

        rsData.Open(sSqlstr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsData.EOF And Not rsData.BOF Then
            Do
                KostenUpdateMaterial(rsData.Fields("materialnr").Value, wnr, rsData.Fields("gesamtpreis").Value / rsData.Fields("gesamtmenge").Value, IstNull(rsData.Fields("Einheit").Value), IstNull(rsData.Fields("materialart").Value), rsData.Fields("Bezeichnung").Value)
                rsData.MoveNext()
            Loop Until rsData.EOF
        End If
        rsData.Close()
        bKostenInsert = False
    End Sub
    ''' <summary>
    ''' Material counterpart of KostenUpdate with no settings check and no zero guard. For a new row
    ''' with old price 0 and new price 5, the deviation is 100 / (0 / 5) = 100 / 0, which is
    ''' infinite and prompts. With both prices at 0, 0/0 is NaN, NaN &gt; 10 is false, and no prompt
    ''' appears.
    ''' </summary>
    Private Sub KostenUpdateMaterial(ByVal mnr As String, ByVal wnr As Integer, ByVal preis As Single, ByVal sEinheit As String, ByVal sMaterialart As String, ByVal BEZ As String)
        Dim rsData As New Recordset
        Dim Abweichung As Single = 0
        Dim prozentsatz As Single = 0

        rsData.Open("Select * from jahrmaterialkosten " _
        & "where wirtschaftsjahr = " & wnr & " and materialcode = '" & Replace(mnr, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rsData.EOF And rsData.BOF Then
            rsData.AddNew()
        End If
        Abweichung = Abs(IstNullN(rsData.Fields("Preis").Value) - preis)
        prozentsatz = (100 / (IstNullN(rsData.Fields("preis").Value) / Abweichung))

        If bKostenInsert = True Then GoTo Weiter
        If prozentsatz > 10 Then
            If MsgBox("Beim Produkt " & BEZ & " weicht der neue Preis (" & preis & " €) um " & prozentsatz & " % vom alten Preis ( " & IstNullN(rsData.Fields("Preis").Value) & " €) ab ! Trotzdem übernehmen", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Preisabweichung") = MsgBoxResult.No Then
                bKostenInsert = True
                If rsData.EditMode <> EditModeEnum.adEditNone Then rsData.CancelUpdate()
                rsData.Close()
                Exit Sub
            End If
        End If
Weiter:
        If preis > 0 Then
            rsData.Fields("Preis").Value = preis
        End If
        rsData.Fields("Code").Value = CreateGUID()
        rsData.Fields("Materialcode").Value = mnr
        rsData.Fields("Wirtschaftsjahr").Value = nWirtschaftsJahr
        rsData.Fields("Einheit").Value = sEinheit
        rsData.Fields("Materialart").Value = sMaterialart

        rsData.Update()
        rsData.Close()
    End Sub

    ''' <summary>
    ''' For each name that appears exactly twice in dwlSorte, copies a code into sorten. Names
    ''' appearing once or three or more times are not touched. An empty scode shows the closing
    ''' message.
    ''' </summary>
    Public Sub sortencodeanpassung(ByVal scode As String)
        Dim rsData As New Recordset


        rsData.Open("SELECT COUNT(Bezeichnung) AS Sortenanzahl, Bezeichnung" _
                    & " FROM dwlSorte GROUP BY Bezeichnung HAVING(COUNT(Bezeichnung) = 2)" _
                    & " ORDER BY Bezeichnung, COUNT(Bezeichnung)", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rsData.EOF And Not rsData.BOF Then
            Do
                sendSortenCodeAnpassung(rsData.Fields("bezeichnung").Value)
                rsData.MoveNext()

            Loop Until rsData.EOF
        End If
        rsData.Close()
        If scode = "" Then
            MsgBox("Anpassung der Sortencodes erfolgreich abgeschlossen !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Sortencodes")
        End If
    End Sub

    ''' <summary>
    ''' Reads the numerically highest dwlsorte code for this name: Val under Access, CAST AS INT
    ''' otherwise. The descending sort puts that code first. It is written as Verbandcode on the
    ''' first matching sorten row. If no code is found, the empty string is written.
    ''' </summary>
    Private Sub sendSortenCodeAnpassung(ByVal Sorte As String)
        Dim rsData As New Recordset
        Dim newSorte As String = ""

        If sAccess = "1" Then
            rsData.Open("Select bezeichnung, val(code) as code from dwlsorte where bezeichnung ='" & Replace(Sorte, "'", "''") & "' order by val(code) DESC", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rsData.EOF And Not rsData.BOF Then
                newSorte = rsData.Fields("code").Value
            End If
        Else
            rsData.Open("Select bezeichnung, Cast(code as INT) as code from dwlsorte where bezeichnung ='" & Replace(Sorte, "'", "''") & "' order by cast(code as INT) DESC", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rsData.EOF And Not rsData.BOF Then
                newSorte = rsData.Fields("code").Value
            End If
        End If

        rsData.Close()
        rsData.Open("Select * from sorten where sortenname ='" & Replace(Sorte, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        If Not rsData.EOF And Not rsData.BOF Then
            rsData.Fields("Verbandcode").Value = newSorte
            rsData.Update()

        End If
        rsData.Close()

    End Sub

    ''' <summary>
    ''' Downloads plant-protection and fertiliser master data with the given credentials, then runs
    ''' the local imports. An empty sCode asks for confirmation first. The oidc flag is only passed
    ''' through to each download.
    ''' </summary>
    Public Sub SpritzmittelImportNew(ByVal sCode As String, ByVal username As String, ByVal pw As String, ByVal oidc As Boolean)
        Dim rsData As New Recordset
        Dim sw = Nothing
        Dim Pflanzenschutzmittelgruppen As Dictionary(Of String, String)
        Dim fEinheit As frmEinheiten


        If sCode = "" Then
            If MsgBox("Importieren der Mitteldaten starten ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Importieren Mittel") = MsgBoxResult.Cancel Then Exit Sub
        End If

        ' An existing frmBitteWarten registration is dropped first, so the check below opens a
        ' fresh wait window.
        If FindForms("frmBitteWarten") = True Then
            fForms.Remove("frmBitteWarten")
        End If
        If Not FindForms("frmBitteWarten") Then

            sBitteWarten = "Bitte haben Sie einen Moment Geduld !" & vbNewLine & "Die Daten werden gerade heruntergeladen ......"
            fBitteWarten = New frmBitteWarten
            fBitteWarten.Show()
            fBitteWarten.Text = "Dalnerio 2.0 - Spritzmittel herunterladen"
            fBitteWarten.BringToFront()
            fBitteWarten.progBar.Value = 0
        End If
        sw = New System.Diagnostics.Stopwatch()
        sw.Start()
        ' Lets the wait window paint before the blocking downloads start.
        Application.DoEvents()

        fMittel.rchAnzeige.Visible = True


        ' The groups are fetched first because getMittel needs the resulting dictionary to map
        ' products to their groups.
        Pflanzenschutzmittelgruppen = getStammdatenPflanzenschutzmittelgruppen(username, pw, "method=qspflanzenschutzmittelgruppe", oidc)
        rchAnzeige_Daten("Herunterladen der Pflanzenschutzmittelgruppen ist beendet !")
        getMittel(username, pw, "method=qspflanzenschutzmittel", Pflanzenschutzmittelgruppen, oidc)
        rchAnzeige_Daten("Herunterladen der Pflanzenschutzmittel ist beendet !")
        getDuenger(username, pw, "method=qsduengemittel", oidc)
        rchAnzeige_Daten("Herunterladen der Düngemittel ist beendet !")
        getStammdatenFormulierungen(username, pw, "method=qspflanzenschutzmittelformulierung", oidc)
        rchAnzeige_Daten("Herunterladen der Formulierungen ist beendet !")
        getStammdatenEinheiten(username, pw, "method=qsdosierungseinheit", oidc)
        rchAnzeige_Daten("Herunterladen der Dosierungseinheiten ist beendet !")
        getStammdatenStatus(username, pw, "method=qsmittelstatus", oidc)
        rchAnzeige_Daten("Herunterladen der Mittelstatuse ist beendet !")
        getEinstufungen(username, pw, "method=qsgefahrstoffkennzeichen", oidc)
        rchAnzeige_Daten("Herunterladen der Gefahrenstoffkennzeichen ist beendet !")
        getStammdatenRisikosicherheitssaetze(username, pw, "method=qsrisikosicherheitssatz", oidc)
        rchAnzeige_Daten("Herunterladen der Risiko/Sicherheitssätze ist beendet !")
        getStammdatenWirkstoffe(username, pw, "method=qswirkstoff", oidc)
        rchAnzeige_Daten("Herunterladen der Wirkstoffe ist beendet !")
        getStammdatenWirkstoffgruppen(username, pw, "method=qswirkstoffgruppe", oidc)
        rchAnzeige_Daten("Herunterladen der Wirkstoffgruppen ist beendet !")
        getStammdatenWirkungen(username, pw, "method=qswirkung", oidc)
        rchAnzeige_Daten("Herunterladen der Wirkungen/Einsatzgründe ist beendet !")
        getStammdatenHersteller(username, pw, "method=qshersteller", oidc)
        rchAnzeige_Daten("Herunterladen der Hersteller ist beendet !")
        getStammdatenVertrieb(username, pw, "method=qsvertrieb", oidc)
        rchAnzeige_Daten("Herunterladen der Vetriebspartner ist beendet !")
        getStammdatenKarenzzeiten(username, pw, "method=qskarenzzeit", oidc)
        rchAnzeige_Daten("Herunterladen der Karenzzeiten ist beendet !")
        getStammdatenZeitspannen(username, pw, "method=qseinsatzperiode", oidc)
        rchAnzeige_Daten("Herunterladen der Einsatzperioden ist beendet !")
        getStammdatenWiedereintrittszeiten(username, pw, "method=qswiedereintrittszeit", oidc)
        rchAnzeige_Daten("Herunterladen der Wiedereintrittszeiten ist beendet !")
        getStammdatenRichtlinien(username, pw, "method=katasteranbaurichtlinie", oidc)
        rchAnzeige_Daten("Herunterladen der Katasteranbaurichtlinien ist beendet !")
        getDuengerNaehrstoffe(username, pw, "method=qsnaehrstoff", oidc)
        rchAnzeige_Daten("Herunterladen der Nährstoffe ist beendet !")

        ' Local imports run only after all downloads have finished, so they work on the new data.
        ' The open units window where there is one; else one that is disposed (and unregistered) at once.
        fEinheit = If(FindForms("frmEinheiten"), fEinheiten, New frmEinheiten)
        ' Only a window created here is disposed. An open units window stays shown.
        fEinheit.EinheitenImport("start")
        If fEinheit IsNot fEinheiten Then fEinheit.Dispose()
        fMittel.EinsatzgrundImport("start")
        fMittel.LoadWirkstoffeinWirkstoffegrid()
        fMittel.LoadNaehrstoffeinWirkstoffegrid()

        sw.Stop()
        ' ElapsedMilliseconds / 1000 is a Double, so 12345 ms prints as 12.345 in the current
        ' culture's format, for example "12,345" under German settings.
        rchAnzeige_Daten("Downloadzeit: " + (sw.ElapsedMilliseconds / 1000).ToString() + " Sekunden")

        fBitteWarten.Close()
    End Sub
    ''' <summary>
    ''' Prepends each message, so the newest line is on top. DoEvents runs first so the log repaints
    ''' during long downloads. Messages are dropped while frmSpritzmittel is not open.
    ''' </summary>
    Public Sub rchAnzeige_Daten(ByVal sDaten As String)
        Application.DoEvents()
        If FindForms("frmSpritzmittel") Then
            If fMittel.rchAnzeige.Text = "" Then
                fMittel.rchAnzeige.Text = sDaten
            Else
                fMittel.rchAnzeige.Text = sDaten & vbNewLine & fMittel.rchAnzeige.Text
            End If
        End If
    End Sub

End Module
