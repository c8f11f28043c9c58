' Writes a product into the mittel table and rebuilds its dependent rows from a key/value
' dictionary. SendDuenger fetches that dictionary by approval number and reads a change date,
' setting flags and a unit. It then inserts or updates the matching mittel row and deletes the
' product's mittelwirkstoffe and mittelnaehrstoffe rows. Finally it passes the dictionary to
' NaehrstoffimportAktDuenger and, depending on the flags, to correction routines.
' WirkstoffimportAktMittel turns numeric dictionary keys with "amount|unit" values into
' mittelwirkstoffe rows. All SQL runs on the shared connection conn, and sAccess selects how
' numbers are converted.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module DalnerioMod
    ''' <summary>
    ''' Adds one mittelwirkstoffe row per dictionary entry for product mcode, reopening and closing
    ''' the recordset on each pass so every row is added and updated on its own; sMittelcode is not
    ''' read.
    ''' </summary>
    Public Sub WirkstoffimportAktMittel(ByVal sMittelcode As String, ByVal mcode As String, ByVal dictionary As Dictionary(Of String, String))
        Dim rsMittelwirkstoffe As ADODB.Recordset = New ADODB.Recordset
        Dim rsTemp As ADODB.Recordset = New ADODB.Recordset
        Dim sSQl As String = ""
        For Each wirkstoffnr As String In dictionary.Keys
            ' A non-numeric key ends the whole loop rather than skipping that entry, so any
            ' entries enumerated after it are not imported.
            If Not IsNumeric(wirkstoffnr) Then Exit For
            rsMittelwirkstoffe.Open("Select * from mittelwirkstoffe", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rsMittelwirkstoffe.AddNew()
            rsMittelwirkstoffe.Fields("Mittelnr").Value = mcode
            If sAccess = 1 Then
                ' Each value must have the form "amount|unit"; without a "|" the Split(...)(1)
                ' lookups below throw. Here "." is replaced by "," before CSng, so "1.5" is read
                ' as 1,5 under the current culture.
                rsMittelwirkstoffe.Fields("Menge_einheit").Value = CSng(VB.Replace(dictionary(wirkstoffnr).Split("|")(0), ".", ","))
            Else
                ' Invariant culture always reads "." as the decimal point, so "1.5" gives 1.5
                ' regardless of machine settings.
                rsMittelwirkstoffe.Fields("Menge_einheit").Value = Decimal.Parse(dictionary(wirkstoffnr).Split("|")(0), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture)
            End If
            rsMittelwirkstoffe.Fields("Wirkstoffnr").Value = wirkstoffnr
            rsMittelwirkstoffe.Fields("code").Value = CreateGUID()
            If sAccess = 1 Then
                rsMittelwirkstoffe.Fields("Einheit").Value = IstNullN(dictionary(wirkstoffnr).Split("|")(1))
            Else
                rsMittelwirkstoffe.Fields("Einheit").Value = CInt(IstNullN(dictionary(wirkstoffnr).Split("|")(1)))
            End If
            ' The name is copied only when a wirkstoffe row with this code exists; otherwise
            ' Bezeichnung stays unset.
            rsTemp.Open("Select * from wirkstoffe where code='" & wirkstoffnr & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsTemp.EOF And Not rsTemp.BOF Then
                rsMittelwirkstoffe.Fields("Bezeichnung").Value = rsTemp.Fields("bezeichnung").Value
            End If
            rsTemp.Close()
            rsMittelwirkstoffe.Update()
            rsMittelwirkstoffe.Close()
        Next
    End Sub
    ''' <summary>
    ''' Creates or updates the mittel row for approval number Zulassung and then replaces its
    ''' nutrient and ingredient rows; nothing is written when the lookup returns an empty
    ''' dictionary.
    ''' </summary>
    Public Sub SendDuenger(ByVal scode As String, ByVal Handelsname As String, ByVal Zulassung As String, ByVal duengerart As String, ByVal dkatCode As String, ByVal shersteller As String, ByVal ausbringung As String, ByVal anmerkung As String, ByVal baktiv As String, ByVal mengeneh As String, ByVal zulassungstatuscode As String, ByVal dzugelassenbis As DateTime)
        Dim suche As String = ""
        Dim ladedat As DateTime
        Dim sduengerart As String = ""
        Dim sCodeinheit As String = ""
        Dim sbez As String = ""
        Dim benheit As Boolean = False
        Dim bdosierung As Boolean = False
        Dim beinsatzgrund As Boolean = False
        Dim dictionary As New Dictionary(Of String, String)
        Dim rsTemp As ADODB.Recordset = New ADODB.Recordset
        If zulassungstatuscode = "" Then
            zulassungstatuscode = "3"
        End If
        ' An empty result only shows a message asking the user to check the product.
        dictionary = qryNaehrstoffDuenger(Zulassung)
        If dictionary.Count = 0 Then
            rchAnzeige_Daten("Bitte kontrollieren Sie das Produkt " & Handelsname & " - Kodex: " & Zulassung & " auf seine Richtigkeit !")
        Else
            ' A non-empty shersteller is replaced by the dictionary's "Hersteller" entry, which
            ' must exist or the lookup throws.
            If shersteller <> "" Then
                shersteller = dictionary("Hersteller")
            End If
            ' CLng requires Zulassung to be numeric. If no row matches, ladedat keeps its default
            ' DateTime value and that is written to LastChange.
            rsTemp.Open("Select * from duengemittel where id =" & CLng(Zulassung), conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsTemp.EOF And Not rsTemp.BOF Then
                ladedat = rsTemp.Fields("last_change").Value
            End If
            rsTemp.Close()
            ' These flags decide, at the end, whether the reason and unit correction routines run.
            rsTemp.Open("Select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rsTemp.EOF And Not rsTemp.BOF Then
                benheit = IstNullB(rsTemp.Fields("einheitakt").Value)
                bdosierung = IstNullB(rsTemp.Fields("dosierungakt").Value)
                beinsatzgrund = IstNullB(rsTemp.Fields("einsatzgrundakt").Value)
            End If
            rsTemp.Close()
            ' "0" is treated as no unit and replaced by "200" before the einheiten lookup; if no
            ' unit matches, Einheitnr is set to an empty string.
            If mengeneh = "0" Then
                mengeneh = "200"
            End If
            rsTemp.Open("Select * from einheiten where verbandcode ='" & VB.Replace(mengeneh, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenDynamic)
            If Not rsTemp.EOF And Not rsTemp.BOF Then
                sCodeinheit = rsTemp.Fields("code").Value
                sbez = rsTemp.Fields("bezeichnung").Value
            Else
                sCodeinheit = ""
            End If
            rsTemp.Close()
            ' Type 1 maps to "5", and both 2 and 3 map to "6"; any other value leaves Mittelart
            ' empty.
            If IstNullN(duengerart) = 1 Then
                sduengerart = CStr(5)
            ElseIf IstNullN(duengerart) = 2 Then
                sduengerart = CStr(6)
            ElseIf IstNullN(duengerart) = 3 Then
                sduengerart = CStr(6)
            End If
            suche = "select * from mittel where handelsregisternr ='" & VB.Replace(Zulassung, "'", "''") & "' and (Mittelart = '5' or Mittelart = '6' OR Mittelart = '7')"

            rsTemp.Open(suche, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            ' With no match, a new row is started with the caller's scode and zero amounts. An
            ' existing row keeps its own code.
            If rsTemp.EOF And rsTemp.BOF Then
                rsTemp.AddNew()
                rsTemp.Fields("Code").Value = scode
                rsTemp.Fields("Einsatzmenge_ha").Value = 0
                rsTemp.Fields("Einsatzmenge_hl").Value = 0
            End If
            ' Reading the code back makes the deletes and imports below target the existing row's
            ' code, not necessarily the scode passed in.
            scode = rsTemp.Fields("code").Value
            rsTemp.Fields("Bezeichnung").Value = Handelsname
            rsTemp.Fields("LastChange").Value = ladedat
            rsTemp.Fields("Handelsregisternr").Value = Zulassung
            rsTemp.Fields("mittelcodevb").Value = Zulassung
            rsTemp.Fields("Mittelart").Value = sduengerart
            rsTemp.Fields("Aktiv").Value = baktiv
            rsTemp.Fields("Einheitnr").Value = sCodeinheit
            rsTemp.Fields("Karenzzeit").Value = 0
            rsTemp.Fields("wirkungsweise").Value = dkatCode
            rsTemp.Fields("hersteller").Value = shersteller
            rsTemp.Fields("hinweise").Value = anmerkung
            rsTemp.Fields("ausbringung").Value = ausbringung
            rsTemp.Fields("zugelassenbis").Value = dzugelassenbis
            rsTemp.Fields("zulassungsstatus").Value = zulassungstatuscode
            rsTemp.Update()
            rsTemp.Close()
            ' Old child rows are removed first so the re-import does not duplicate them.
            conn.Execute("delete from mittelwirkstoffe where mittelnr ='" & VB.Replace(scode, "'", "''") & "'")
            conn.Execute("delete from mittelnaehrstoffe where mittelnr ='" & VB.Replace(scode, "'", "''") & "'")
            NaehrstoffimportAktDuenger(Zulassung, scode, dictionary)
            ' EinsatzgrundinBuchungAusbessern runs only after the new reasons have been imported
            ' for scode.
            If beinsatzgrund = True Then
                EinsatzgrundImportAktMittelNew("Blattduenger", scode, dictionary)
                EinsatzgrundinBuchungAusbessern(scode)
            End If
            If benheit = True Then
                EinheitinBuchungAusbessern(scode, sbez)
            End If
        End If

    End Sub

End Module
