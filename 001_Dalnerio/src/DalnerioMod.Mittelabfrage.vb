' Fetches the master data of one plant-protection product through getDataAwsStammdaten and
' flattens it into a string dictionary, and separately inserts nutrient rows for a product into
' the local database. qryWirkstoffMittel first reads the service login of the active standard farm
' over the shared conn. It then requests the product as XML and walks three of its collections:
' active ingredients, waiting periods and uses. For each entry it joins the fields with "|" into
' one dictionary value. NaehrstoffimportAktDuenger takes a dictionary keyed by nutrient code and
' writes one mittelnaehrstoffe row per key. Both procedures depend on conn and sAccess being set
' before they are called.
Imports System.Xml

Module DalnerioMod

    ''' <summary>
    ''' Shared ADODB connection used by every query and insert in this module; it must be open
    ''' before either procedure runs, because Recordset.Open fails on a closed connection.
    ''' </summary>
    Public conn As New ADODB.Connection
    ''' <summary>
    ''' Kept as a string but compared with the number 1; when it equals 1, the farm query matches
    ''' Aktiv and standard against -1 instead of 1.
    ''' </summary>
    Public sAccess As String

    ''' <summary>
    ''' Returns an empty dictionary when there is no matching farm row or no complete login.
    ''' Otherwise one dictionary holds three kinds of keys: active ingredient names,
    ''' "Wartefrist_001_&lt;Anbaurichtlinie&gt;" and "Wirkung_001_&lt;n&gt;". Dictionary.Add throws
    ''' ArgumentException if the response yields the same key twice, for example two Kultur 001
    ''' waiting periods with the same Anbaurichtlinie.
    ''' </summary>
    Public Function qryWirkstoffMittel(ByVal sZulassung As String, shandelsname As String) As Dictionary(Of String, String)

        Dim sSql As String
        Dim dic As New Dictionary(Of String, String)
        Dim rec As ADODB.Recordset, ibm As Integer, zul As Integer
        Dim nStop As String, sWirkstoff As String, sAnteil As String, sDosiereinheit As String, sProzent As String
        zul = 1
        Dim sWartefrist As String, sWartefristKulturCode As String, sWartefristAnbRl As String
        Dim sWartefristStatus As String
        Dim sZugelassenAb As String
        Dim sZugelassenBis As String
        Dim sQ As String
        Dim sWirkungStart As String
        Dim sLatz As String
        Dim dwlUsername As String = ""
        Dim dwlpassword As String
        Dim sVerband As String = ""
        Dim sEinsWeise As String
        Dim sMaxEinsJahr As String
        Dim sMaxEinsFolge As String
        Dim sMaxMengeJahr As String
        Dim sMinAbst As String
        Dim sMaxAbst As String
        Dim sMinDosi As String
        Dim sMaxDosi As String
        Dim sMaxMengEins As String
        Dim sCollKultur As String
        Dim sCollSort As String
        Dim sCollWirkung As String
        Dim sCollAnbrl As String
        Dim sCollAnbaurl As String
        Dim sCollMaxEinsJahr As String
        Dim sCollMaxEinsFolge As String
        Dim sCollMaxMengeJahr As String
        Dim sCollMinAbst As String
        Dim sCollMaxAbst As String
        Dim sCollMinDosi As String
        Dim sCollMaxDosi As String

        Dim bIsHROidc As Boolean

        Dim sControlString As String = ""
        sWartefristKulturCode = ""
        sWartefristAnbRl = ""
        sEinsWeise = ""
        sCollWirkung = ""
        sCollKultur = ""
        sCollSort = ""
        sCollAnbrl = ""
        sCollAnbaurl = ""
        sZugelassenAb = ""
        sZugelassenBis = ""
        sWartefristStatus = ""
        dic.Clear()
        Dim XmlCollectionsNode As XmlNode
        Dim XmlSubNode As XmlNode
        Dim XmlFieldNode As XmlNode
        Dim XmlObjectNode As XmlNode
        Dim XmlSubNode2 As XmlNode
        Dim xmlBez As XmlDocument

        Dim sStammdatenKey As String = ""
        Dim sStammdatenValue As String

        sStammdatenValue = ""
        dwlpassword = ""
        xmlBez = New XmlDocument
        sMaxEinsJahr = ""
        sMaxEinsFolge = ""
        sMaxMengeJahr = ""
        sMinAbst = ""
        sMaxAbst = ""
        sMinDosi = ""
        sMaxDosi = ""
        sMaxMengEins = ""
        sCollMaxEinsJahr = ""
        sCollMaxEinsFolge = ""
        sCollMaxMengeJahr = ""
        sCollMinAbst = ""
        sCollMaxAbst = ""
        sCollMinDosi = ""
        sCollMaxDosi = ""
        rec = New ADODB.Recordset
        sSql = ""
        ibm = 0
        nStop = ""
        sAnteil = ""
        sWirkstoff = ""
        sProzent = ""
        sDosiereinheit = ""
        sWartefrist = ""
        sQ = ""
        sWirkungStart = ""
        sLatz = ""

        ' The value for true depends on the database: -1 when sAccess is 1, which is how Access
        ' stores a true Yes/No field, and 1 otherwise.
        If sAccess = 1 Then
            zul = -1
        Else
            zul = 1
        End If

        ' The inner join drops farms whose Vermarktungsbetrieb has no row in
        ' dwlVermarktungsbetriebe; Vcode is that marketing code, tested below for the GARVIVO
        ' mapping.
        sSql = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.oidc, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlVermarktungsbetriebe.Code as Vcode"
        sSql = sSql & " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sSql = sSql & " WHERE (Betriebe.Aktiv = " & zul & ") AND (Betriebe.standard = " & zul & ")"

        rec.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Only the first matching row is read, so if several farms are flagged active and
        ' standard, the rest are ignored. With no row, dwlUsername stays empty and the check below
        ' returns the empty dictionary.
        If rec.EOF = False And rec.BOF = False Then
            dwlUsername = IstNull(rec.Fields("dwlusername").Value)
            dwlpassword = IstNull(rec.Fields("dwlpassword").Value)
            sVerband = IstNull(rec.Fields("verband").Value)
            bIsHROidc = IstNullB(rec.Fields("oidc").Value)
            ' Marketing codes 100 and 101 count as GARVIVO, whatever Verband the table holds.
            If rec.Fields("vcode").Value = "100" Or rec.Fields("vcode").Value = "101" Then
                sVerband = "GARVIVO"
            End If
        End If

        rec.Close()

        ' Returns before any service call, so the caller gets an empty dictionary after the
        ' message box; a username with an empty password also ends here.
        If dwlUsername = "" Or dwlpassword = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Return dic
        End If

        ' For the GARVIVO association, the farm's stored login is replaced by fixed credentials and
        ' oidc is switched on. This happens only after the check above, so the farm still needs
        ' its own login stored.
        If sVerband = "GARVIVO" Then
            dwlUsername = "YOUR_DWL_USERNAME"
            dwlpassword = "YOUR_DWL_PASSWORD"
            bIsHROidc = True
        End If

        ' The product is addressed by "/code~" plus sZulassung, and all fields of five collections
        ' are requested. Each wirkung also carries its gesetzlicheeinschraenkung reference and its
        ' anbaurichtlinieeinschraenkung collection, which become the References and Collections
        ' children parsed below. Only Wirkstoff, Wartefrist and Wirkung are read; other collection
        ' names fall through the Select Case.
        sControlString = getDataAwsStammdaten(dwlUsername, dwlpassword, "method=qspflanzenschutzmittel", "/code~" & sZulassung & "?addressing=keyfields&urioff&fields=fat&colls=wirkstoff(fields=fat),gefahrstoffkennzeichen(fields=fat),risikosicherheitssatz(fields=fat),wartefrist(fields=fat),wirkung(fields=fat&refs=gesetzlicheeinschraenkung(fields=fat)&colls=anbaurichtlinieeinschraenkung(fields=fat&colls=anbaurichtlinie(fields=fat)))&xml", bIsHROidc)

        ' LoadXml throws XmlException if the returned string is not well-formed XML, and nothing
        ' in this function catches it.
        xmlBez.LoadXml(sControlString)

        ' These field variables are cleared once per Collections node. The fields of a
        ' Wartefrist are cleared for each Wartefrist object and the limits of a Wirkung for
        ' each Wirkung object.
        For Each XmlCollectionsNode In xmlBez.SelectNodes("Object/Collections")

            sWirkungStart = ""
            sWirkstoff = ""
            sAnteil = ""
            sDosiereinheit = ""
            sProzent = ""

            For Each XmlSubNode In XmlCollectionsNode.ChildNodes

                Select Case XmlSubNode.Attributes("Name").Value
                    Case "Wirkstoff"

                        ' Each Data/Object/Fields element is one ingredient, and the Name
                        ' attribute of each Field child selects which variable receives its text.
                        For Each XmlObjectNode In XmlSubNode.SelectNodes("Data/Object/Fields")

                            For Each XmlFieldNode In XmlObjectNode.ChildNodes

                                Select Case XmlFieldNode.Attributes("Name").Value

                                    Case "Wirkstoff"
                                        sWirkstoff = XmlFieldNode.InnerText
                                        ' Reference values come as "<code>~<text>". IndexOf is
                                        ' zero-based and Mid is one-based, so Mid(s, nStop + 2)
                                        ' starts just after the tilde: for "12~Kupfer", IndexOf
                                        ' gives 2 and Mid(s, 4) returns "Kupfer". Without a tilde,
                                        ' IndexOf gives -1 and Mid(s, 1) keeps the whole string.
                                        ' Every later tilde field uses the same pattern.
                                        nStop = sWirkstoff.IndexOf("~")
                                        sWirkstoff = Mid(sWirkstoff, nStop + 2)

                                    Case "Anteil"
                                        sAnteil = XmlFieldNode.InnerText

                                    Case "Dosierungseinheit"
                                        sDosiereinheit = XmlFieldNode.InnerText
                                        nStop = sDosiereinheit.IndexOf("~")
                                        sDosiereinheit = Mid(sDosiereinheit, nStop + 2)

                                    Case "Prozent"
                                        sProzent = XmlFieldNode.InnerText

                                End Select

                            Next

                            ' The ingredient name is the key and the value is
                            ' "Anteil|Dosierungseinheit|Prozent"; for example, 40, g/l and 4 give
                            ' "40|g/l|4".
                            dic.Add(sWirkstoff, sAnteil & "|" & sDosiereinheit & "|" & sProzent)

                        Next


                    Case "Wartefrist"

                        ' Each Fields element is one waiting-period entry, and its eight variables
                        ' are cleared first so that a missing field is stored as empty.
                        For Each XmlObjectNode In XmlSubNode.SelectNodes("Data/Object/Fields")
                            sWartefrist = ""
                            sWartefristStatus = ""
                            sLatz = ""
                            sWartefristKulturCode = ""
                            sWartefristAnbRl = ""
                            sQ = ""
                            sZugelassenAb = ""
                            sZugelassenBis = ""

                            For Each XmlFieldNode In XmlObjectNode.ChildNodes

                                Select Case XmlFieldNode.Attributes("Name").Value

                                    Case "DisplayName"
                                        sWartefrist = XmlFieldNode.InnerText

                                        ' Its characters are turned into bytes with the system's
                                        ' default code page and those bytes are decoded again as
                                        ' UTF-8; text made only of ASCII characters passes through
                                        ' unchanged.
                                        Dim cTempArray As Byte() = System.Text.Encoding.[Default].GetBytes(sWartefrist)
                                        sWartefrist = System.Text.Encoding.UTF8.GetString(cTempArray)

                                    Case "Kultur"
                                        sWartefristKulturCode = XmlFieldNode.InnerText
                                        nStop = sWartefristKulturCode.IndexOf("~")
                                        sWartefristKulturCode = Mid(sWartefristKulturCode, nStop + 2)

                                    Case "Anbaurichtlinie"
                                        sWartefristAnbRl = XmlFieldNode.InnerText
                                        nStop = sWartefristAnbRl.IndexOf("~")
                                        sWartefristAnbRl = Mid(sWartefristAnbRl, nStop + 2)

                                    Case "Wiedereintrittszeit"
                                        sLatz = XmlFieldNode.InnerText
                                        nStop = sLatz.IndexOf("~")
                                        sLatz = Mid(sLatz, nStop + 2)

                                    Case "Karenzzeit"
                                        sQ = XmlFieldNode.InnerText
                                        nStop = sQ.IndexOf("~")
                                        sQ = Mid(sQ, nStop + 2)

                                    Case "ZugelassenAb"
                                        sZugelassenAb = XmlFieldNode.InnerText

                                    Case "ZugelassenBis"
                                        sZugelassenBis = XmlFieldNode.InnerText

                                    Case "ZulStatus"
                                        sWartefristStatus = XmlFieldNode.InnerText

                                End Select
                            Next

                            ' Only Kultur code 001 is stored; entries for other crops are read and
                            ' dropped. The value holds six parts:
                            ' DisplayName|Wiedereintrittszeit|Karenzzeit|ZugelassenAb|ZugelassenBis|ZulStatus.
                            If sWartefristKulturCode = "001" Then
                                sStammdatenValue = sWartefrist & "|" & sLatz & "|" & sQ & "|" & sZugelassenAb & "|" & sZugelassenBis & "|" & sWartefristStatus
                                ' The key ends with the guideline text after the tilde; an entry
                                ' without Anbaurichtlinie gets just "Wartefrist_001_", so two such
                                ' entries produce the same key.
                                sStammdatenKey = "Wartefrist_" & sWartefristKulturCode & "_" & sWartefristAnbRl
                                dic.Add(sStammdatenKey, sStammdatenValue)
                            End If


                        Next

                    Case "Wirkung"
                        ' The counter restarts for each Wirkung collection and grows only for
                        ' stored entries, so keys run Wirkung_001_1, Wirkung_001_2 and so on
                        ' without gaps even when other crops sit in between.
                        ibm = 0

                        ' Unlike the other collections, this walks Object itself, because a
                        ' Wirkung object holds three child elements (Fields, References and
                        ' Collections), which are told apart by element name below.
                        For Each XmlObjectNode In XmlSubNode.SelectNodes("Data/Object")
                            sCollKultur = ""
                            sCollSort = ""
                            sEinsWeise = ""
                            sCollWirkung = ""
                            sMaxEinsJahr = ""
                            sMaxEinsFolge = ""
                            sMaxMengeJahr = ""
                            sMinAbst = ""
                            sMaxAbst = ""
                            sMinDosi = ""
                            sMaxDosi = ""
                            sMaxMengEins = ""
                            sCollMaxEinsJahr = ""
                            sCollMaxEinsFolge = ""
                            sCollMaxMengeJahr = ""
                            sCollMinAbst = ""
                            sCollMaxAbst = ""
                            sCollMinDosi = ""
                            sCollMaxDosi = ""
                            sCollAnbrl = ""
                            sCollAnbaurl = ""

                            For Each XmlFieldNode In XmlObjectNode.ChildNodes

                                ' The switch here uses the element's own name, not a Name
                                ' attribute as in the other loops.
                                Select Case XmlFieldNode.Name

                                    Case "Fields"

                                        For Each XmlSubNode2 In XmlFieldNode.ChildNodes

                                            Select Case XmlSubNode2.Attributes("Name").Value

                                                Case "DisplayName"
                                                    sWirkungStart = XmlSubNode2.InnerText

                                                    Dim cTempArray As Byte() = System.Text.Encoding.[Default].GetBytes(sWirkungStart)
                                                    sWirkungStart = System.Text.Encoding.UTF8.GetString(cTempArray)

                                                Case "Kultur"
                                                    sCollKultur = XmlSubNode2.InnerText
                                                    nStop = sCollKultur.IndexOf("~")
                                                    sCollKultur = Mid(sCollKultur, nStop + 2)

                                                Case "Sorte"
                                                    sCollSort = XmlSubNode2.InnerText
                                                    nStop = sCollSort.IndexOf("~")
                                                    sCollSort = Mid(sCollSort, nStop + 2)

                                                Case "Wirkung"
                                                    sCollWirkung = XmlSubNode2.InnerText
                                                    nStop = sCollWirkung.IndexOf("~")
                                                    sCollWirkung = Mid(sCollWirkung, nStop + 2)

                                                Case "Einsatzperiode"
                                                    sEinsWeise = XmlSubNode2.InnerText
                                                    nStop = sEinsWeise.IndexOf("~")
                                                    sEinsWeise = Mid(sEinsWeise, nStop + 2)

                                            End Select

                                        Next

                                    Case "References"

                                        ' References carry the legal limits from
                                        ' gesetzlicheeinschraenkung; if several Reference fields
                                        ' share a name, the last one read wins.
                                        For Each XmlSubNode2 In XmlFieldNode.SelectNodes("Reference/Fields/Field")

                                            Select Case XmlSubNode2.Attributes("Name").Value

                                                Case "MaximaleEinsaetzeProJahr"
                                                    sMaxEinsJahr = XmlSubNode2.InnerText   'Reference

                                                Case "MaximaleEinsaetzeInFolge"
                                                    sMaxEinsFolge = XmlSubNode2.InnerText   'Reference

                                                Case "MaximaleMengeProJahr"
                                                    sMaxMengeJahr = XmlSubNode2.InnerText   'Reference

                                                Case "MinimalerAbstandZumNaechstenEinsatz"
                                                    sMinAbst = XmlSubNode2.InnerText   'Reference

                                                Case "MaximalerAbstandZumNaechstenEinsatz"
                                                    sMaxAbst = XmlSubNode2.InnerText   'Reference

                                                Case "Mindestdosierung"
                                                    sMinDosi = XmlSubNode2.InnerText   'Reference

                                                Case "Hoechstdosierung"
                                                    sMaxDosi = XmlSubNode2.InnerText   'Reference

                                                Case "MaximaleMengeProEinsatz"
                                                    sMaxMengEins = XmlSubNode2.InnerText   'Reference

                                            End Select

                                        Next

                                    Case "Collections"

                                        ' Collections carry the guideline limits from
                                        ' anbaurichtlinieeinschraenkung. Here the dosage fields
                                        ' are named EmpfohleneMindestdosierung and
                                        ' EmpfohleneHoechstdosierung, not Mindestdosierung and
                                        ' Hoechstdosierung. With several guideline objects, each
                                        ' variable keeps the value from the last object that has
                                        ' that field.
                                        For Each XmlSubNode2 In XmlFieldNode.SelectNodes("Collection/Data/Object/Fields/Field")

                                            Select Case XmlSubNode2.Attributes("Name").Value

                                                Case "MaximaleEinsaetzeProJahr"
                                                    sCollMaxEinsJahr = XmlSubNode2.InnerText   'Collections

                                                Case "MaximaleEinsaetzeInFolge"
                                                    sCollMaxEinsFolge = XmlSubNode2.InnerText   'Collections

                                                Case "MaximaleMengeProJahr"
                                                    sCollMaxMengeJahr = XmlSubNode2.InnerText   'Collections

                                                Case "MinimalerAbstandZumNaechstenEinsatz"
                                                    sCollMinAbst = XmlSubNode2.InnerText    'Collections

                                                Case "MaximalerAbstandZumNaechstenEinsatz"
                                                    sCollMaxAbst = XmlSubNode2.InnerText   'Collections

                                                Case "EmpfohleneMindestdosierung"
                                                    sCollMinDosi = XmlSubNode2.InnerText    'Collections

                                                Case "EmpfohleneHoechstdosierung"
                                                    sCollMaxDosi = XmlSubNode2.InnerText   'Collections

                                                Case "AnbaurichtlinienCode"
                                                    sCollAnbaurl = XmlSubNode2.InnerText    'Collections

                                                Case "AnbaurichtlinienBezeichnung"
                                                    sCollAnbrl = XmlSubNode2.InnerText    'Collections
                                            End Select

                                        Next

                                End Select

                            Next

                            ' As with waiting periods, only Kultur 001 is stored; other crops are
                            ' parsed and discarded.
                            If sCollKultur = "001" Then
                                ibm = ibm + 1
                                ' The value has 23 parts, with marker words between the groups.
                                ' After Split("|"c), index 0 is Sorte, 1 "Gesetzlich", 2 to 9 the
                                ' eight legal limits, 10 "Anbaurichtlinie", 11 to 17 the seven
                                ' guideline limits, 18 the guideline code, 19 its name, 20
                                ' "Extras", 21 Wirkung and 22 Einsatzperiode. These positions hold
                                ' only while no field text contains "|".
                                sStammdatenValue = sCollSort & "|Gesetzlich|" & sMaxEinsJahr & "|" & sMaxEinsFolge & "|" & sMaxMengeJahr & "|" & sMinAbst & "|" & sMaxAbst & "|" & sMinDosi & "|" & sMaxDosi & "|" & sMaxMengEins & "|Anbaurichtlinie|" & sCollMaxEinsJahr & "|" & sCollMaxEinsFolge & "|" & sCollMaxMengeJahr & "|" & sCollMinAbst & "|" & sCollMaxAbst & "|" & sCollMinDosi & "|" & sCollMaxDosi & "|" & sCollAnbaurl & "|" & sCollAnbrl & "|Extras|" & sCollWirkung & "|" & sEinsWeise
                                sStammdatenKey = "Wirkung_" & sCollKultur & "_" & CStr(ibm)
                                dic.Add(sStammdatenKey, sStammdatenValue)

                            End If

                        Next

                End Select

            Next

        Next

        ' If the XML has no Object/Collections node, the loops do nothing and the dictionary comes
        ' back empty even though the login check passed.
        Return dic

    End Function

    ''' <summary>
    ''' Writes one mittelnaehrstoffe row per dictionary key for product mcode. Each value must begin
    ''' with a number written with a decimal point, optionally followed by "|" and more text.
    ''' </summary>
    Public Sub NaehrstoffimportAktDuenger(ByVal sZulassung As String, ByVal mcode As String, ByVal dictionary As System.Collections.Generic.Dictionary(Of String, String))

        Dim rec As New ADODB.Recordset
        Dim rec2 As New ADODB.Recordset
        Dim rec3 As New ADODB.Recordset

        ' Each iteration opens its own recordset on the whole table, adds and saves one row and
        ' closes it again, so rec3 can be reopened for the next key.
        For Each key As String In dictionary.Keys

            ' The loop stops at the key "Hersteller", so that key and every key enumerated after
            ' it are not imported.
            If key = "Hersteller" Then
                Exit For
            Else

                rec3.Open("Select * from mittelnaehrstoffe", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rec3.AddNew()
                rec3.Fields("Mittelnr").Value = mcode

                If sAccess = 1 Then
                    ' The amount is the part before the first "|", written with a decimal point. It
                    ' is read in the invariant culture, so "12.5|kg" gives 12.5 whatever the
                    ' machine's decimal separator.
                    rec3.Fields("Menge_einheit").Value = Single.Parse(dictionary(key).Split("|"c)(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
                Else
                    ' Single.Parse throws FormatException when the part before the first "|" is
                    ' not a number, for example an empty string; a value without any "|" is parsed
                    ' whole, so "7.25" gives 7.25.
                    rec3.Fields("Menge_einheit").Value = Single.Parse(dictionary(key).Split("|"c)(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
                End If

                ' The key is stored as Naehrstoffnr and also used below to look up the nutrient
                ' name; CreateGUID supplies the code of the new row.
                rec3.Fields("Naehrstoffnr").Value = key
                rec3.Fields("code").Value = CreateGUID()

                ' Single quotes in the key are doubled so it stays inside the SQL string literal;
                ' for example, N'1 becomes 'N''1'.
                rec.Open("Select * from naehrstoffe where code='" & Replace(key, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                If rec.EOF = False And rec.BOF = False Then
                    rec3.Fields("Bezeichnung").Value = rec.Fields("bezeichnung").Value
                    ' The checks are case-sensitive Contains tests and the first match wins, so a
                    ' name containing both "Stickstoff" and "K2O" gets N. If no test matches,
                    ' kontrollelement is left unset; if the key is not found in naehrstoffe,
                    ' Bezeichnung is left unset too.
                    If rec.Fields("Bezeichnung").Value.ToString().Contains("Stickstoff") Then
                        rec3.Fields("kontrollelement").Value = "N"
                    ElseIf rec.Fields("Bezeichnung").Value.ToString().Contains("N (Gesamt)") Then
                        rec3.Fields("kontrollelement").Value = "N"
                    ElseIf rec.Fields("Bezeichnung").Value.ToString().Contains("K2O") Then
                        rec3.Fields("kontrollelement").Value = "K2O"
                    ElseIf rec.Fields("Bezeichnung").Value.ToString().Contains("P2O5") Then
                        rec3.Fields("kontrollelement").Value = "P2O5"
                    End If
                End If

                rec.Close()
                ' The new row is saved after the lookup recordset has been closed, and it is
                ' written even when the lookup found no nutrient.
                rec3.Update()
                rec3.Close()

            End If

        Next

    End Sub

End Module
