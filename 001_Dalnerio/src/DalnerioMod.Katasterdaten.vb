Partial Module DalnerioMod

    Public sLiveZENDARA As String
    Public sTicketId As String

    Public Sub Katasterdaten_abholen(ByVal sSessionid As String, ByVal verband As String, ByVal sStatus As String)
        Dim xml, xmlnode_child_child, xmlnode_child_child_child As Xml.XmlNode
        Dim sKey As String = ""
        ' One recordset object serves every table write in this routine, so each Open must be
        ' followed by Close before the next Open, because ADODB refuses to open a recordset that
        ' is already open.
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        xml = sGARVIVOSoapDaten.getStammdaten(sSessionid)
        ' The lookup tables for fruit, variety, clone and irrigation method are filled from the
        ' same master-data document before any farm or meadow rows are written; only the variety
        ' helper also receives the verband value.
        Call get_dwlFrucht(xml)
        Call get_dwlSorte(xml, verband)
        Call get_dwlKlone(xml)
        Call get_dwlbewaesserungsmethode(xml)
        Dim sBetriebscode As String = ""
        Dim sBetriebsname As String = ""
        Dim sBetriebsleiterName As String = ""
        Dim lBetriebsleiter As Long = 0
        Dim sBetriebsadresse As String = ""
        Dim sBetriebsleiteradresse As String = ""
        Dim sBetriebsleitercode As String = ""
        Dim sQulaitaetsprogramm As String = ""
        Dim sHausname As String = ""
        ' The loops below use xml itself as the For Each variable, so after a loop it holds the
        ' last child node visited; this saved reference is how the code gets back to the document
        ' root at 59 and 93.
        Dim xmlStammdaten As Xml.XmlNode = xml
        ' The ChildNodes collection is taken once when the loop starts, so reassigning xml inside
        ' the loop does not change which nodes are visited.
        For Each xml In xml.ChildNodes
            Select Case xml.Name
                Case "Betrieb"
                    ' The Betrieb fields are not reset per node, so with several Betrieb elements
                    ' a field missing from a later one keeps the value of an earlier one.
                    For Each xmlnode_child_child In xml.ChildNodes
                        Select Case xmlnode_child_child.Name
                            Case "Name"
                                sBetriebsname = xmlnode_child_child.InnerText
                            Case "Code"
                                sBetriebscode = xmlnode_child_child.InnerText
                            Case "Hausname"
                                sHausname = xmlnode_child_child.InnerText
                            Case "Adresse"
                                sBetriebsadresse = xmlnode_child_child.InnerText
                            Case "BetriebsleiterCode"
                                sBetriebsleitercode = xmlnode_child_child.InnerText
                            Case "Qualitaetsprogramm"
                                ' Only the text of the first child of Qualitaetsprogramm is kept;
                                ' when the element has no children the previous value, initially
                                ' an empty string, stays.
                                If xmlnode_child_child.FirstChild IsNot Nothing Then sQulaitaetsprogramm = xmlnode_child_child.ChildNodes.Item(0).InnerText
                        End Select
                    Next
                    ' Single quotes in the code are doubled to keep the SQL string literal intact,
                    ' for example O'Brien becomes O''Brien; the query finds the farm row to update
                    ' in place.
                    rs.Open("SELECT * FROM dwlBetriebe WHERE Code ='" & Replace(sBetriebscode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    ' EOF and BOF are both true only on an empty result, so a new row is appended
                    ' only when no farm with this code exists; otherwise the first matching row is
                    ' overwritten.
                    If rs.EOF And rs.BOF Then rs.AddNew()
                    rs.Fields("Code").Value = sBetriebscode
                    rs.Fields("Hausname").Value = sHausname
                    rs.Fields("name").Value = sBetriebsname
                    rs.Fields("adresse").Value = sBetriebsadresse
                    rs.Fields("qualitaetsprogramm").Value = sQulaitaetsprogramm
                    ' The farm manager name and address are still the values from the declarations
                    ' here, because they are only read in the Betriebsleiter pass further down.
                    rs.Fields("Betriebsleitername").Value = sBetriebsleiterName
                    rs.Fields("Betriebsleiteradresse").Value = sBetriebsleiteradresse
                    rs.Fields("Betriebsleitercode").Value = sBetriebsleitercode
                    rs.Update()
                    rs.Close()
            End Select
        Next
        ' The root is restored because the previous loop left xml on its last child; for the
        ' GARVIVO verband a fresh master-data document is requested from the service instead.
        xml = xmlStammdaten
        If verband = "GARVIVO" Then
            xml = sGARVIVOSoapDaten.getStammdaten(sSessionid)
        End If

        For Each xml In xml.ChildNodes
            Select Case xml.Name
                Case "Betriebsleiter"
                    For Each xmlnode_child_child In xml.ChildNodes
                        Select Case xmlnode_child_child.Name
                            Case "Code"
                                sBetriebsleitercode = xmlnode_child_child.InnerText
                            Case "Name"
                                sBetriebsleiterName = xmlnode_child_child.InnerText
                            Case "Adresse"
                                sBetriebsleiteradresse = xmlnode_child_child.InnerText
                        End Select
                    Next

                    ' Every farm row that carries this manager code is updated with the manager's
                    ' name and address, so a manager listed once updates all of their farms.
                    rs.Open("SELECT * FROM dwlBetriebe WHERE Betriebsleitercode ='" & Replace(sBetriebsleitercode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    Do
                        ' Only an empty result makes this true, on the first pass; the appended
                        ' row then receives just the manager name and address, and after Update
                        ' and MoveNext the loop ends.
                        If rs.EOF And rs.BOF Then rs.AddNew()
                        rs.Fields("Betriebsleitername").Value = sBetriebsleiterName
                        rs.Fields("Betriebsleiteradresse").Value = sBetriebsleiteradresse
                        rs.Update()
                        rs.MoveNext()
                    Loop While Not rs.EOF
                    rs.Close()
            End Select
        Next

        '--------------------------------------------------------------------------------------------
        ' Katasterdaten
        '-------------------------------------------------------------------------------------------
        xml = xmlStammdaten
        ' For the GARVIVO verband the meadow data comes from a separate cadastre request; for any
        ' other verband the Wiese elements are read from the master-data document.
        If verband = "GARVIVO" Then
            xml = sGARVIVOSoapDaten.getKatasterdaten(sSessionid)
        End If
        Dim str1 = xml.InnerXml
        Dim sWiesenId As String = ""
        Dim sWiesenname As String = ""
        Dim sGesamtflaeche As String = ""
        Dim sparzellennr As String = ""
        Dim sWiesenCode As String = ""
        Dim sWiesenStatusCode As String = ""
        Dim skgnr As String = ""
        Dim skgbez As String = ""
        Dim sParzellenflaeche As String = ""
        Dim sBezeichnung As String = ""
        Dim sCode As String = ""
        Dim sGcode As String = ""
        Dim sPflanzdatum As String = ""
        Dim sFruchtCode As String = ""
        Dim sSorteCode As String = ""
        Dim sKlonCode As String = ""
        Dim sUnterlageCode As String = ""
        Dim sAnzbaeume As String = ""
        Dim sReihenabstand As String = ""
        Dim sAbstandinReihe As String = ""
        Dim sAnzMehrfachreihen As String = ""
        Dim sAbstandMFR As String = ""
        Dim sNettoflaeche As String = ""
        Dim sWAGesamtflaeche As String = ""
        Dim sLWNutzflaeche As String = ""
        Dim sBaumformcode As String = ""
        Dim sBewaesserungcode As String = ""
        Dim sEUPflanzpass As String = ""
        Dim sWiesenabschnittstatuscode As String = ""
        Dim sAnmerkung As String = ""
        Dim lMeereshoehe As String = ""

        ' Each Wiese element yields one dwlwiesen row, plus one dwlGrundparzellen row per Parzelle
        ' child and one dwlwiesenabschnitte row per WA child; all three tables are appended to
        ' without checking for existing rows.
        For Each xml In xml.ChildNodes
            Select Case xml.Name
                Case "Wiese"
                    For Each xmlnode_child_child In xml.ChildNodes
                        Select Case xmlnode_child_child.Name
                            Case "WieseID"
                                sWiesenId = xmlnode_child_child.InnerText
                                ' When IstNull yields an empty string for the id, a new id from
                                ' CreateGUID is stored instead; if a Wiese has no WieseID element
                                ' at all, the id of the previous Wiese is kept.
                                If IstNull(sWiesenId) = "" Then sWiesenId = CreateGUID()
                            Case "Code"
                                ' The meadow code is kept in the same variable as the farm code.
                                ' Parcel and section rows are written as soon as they are met, so
                                ' a Code element that appears after them leaves them with the
                                ' previous meadow's code, or the farm code from the first pass.
                                sBetriebscode = xmlnode_child_child.InnerText
                            Case "Wiesenname"
                                sWiesenname = xmlnode_child_child.InnerText
                            Case "Gesamtflaeche"
                                sGesamtflaeche = xmlnode_child_child.InnerText
                            Case "WiesenStatusCode"
                                sWiesenStatusCode = xmlnode_child_child.InnerText
                            Case "Parzelle"
                                ' The parcel children are read by position. With three children,
                                ' item 0 is the parcel number and item 1 the area, and the
                                ' cadastral fields are blanked. Any other count is read as the
                                ' four-child layout (number, cadastral number, cadastral name,
                                ' area), so at least four children are expected there.
                                If xmlnode_child_child.ChildNodes.Count = 3 Then
                                    skgnr = ""
                                    skgbez = ""
                                    sparzellennr = xmlnode_child_child.ChildNodes.Item(0).InnerText
                                    sParzellenflaeche = xmlnode_child_child.ChildNodes.Item(1).InnerText
                                Else
                                    sparzellennr = xmlnode_child_child.ChildNodes.Item(0).InnerText
                                    skgnr = xmlnode_child_child.ChildNodes.Item(1).InnerText
                                    skgbez = xmlnode_child_child.ChildNodes.Item(2).InnerText
                                    sParzellenflaeche = xmlnode_child_child.ChildNodes.Item(3).InnerText
                                End If
                                ' The whole table is opened only to append one row.
                                rs.Open("select * from dwlGrundparzellen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                                rs.AddNew()
                                rs.Fields("parzellennr").Value = sparzellennr
                                rs.Fields("kgnr").Value = skgnr
                                rs.Fields("kgbez").Value = skgbez
                                rs.Fields("Parzellenflaeche").Value = sParzellenflaeche
                                rs.Fields("wiesencode").Value = sBetriebscode
                                rs.Update()
                                rs.Close()

                            Case "WA"
                                ' Every section field is cleared before its children are read, so
                                ' an element missing from this WA is stored as an empty string
                                ' rather than the value from the previous section.
                                sWiesenabschnittstatuscode = ""
                                lMeereshoehe = ""
                                sEUPflanzpass = ""
                                sBaumformcode = ""
                                sBewaesserungcode = ""
                                sAbstandinReihe = ""
                                sFruchtCode = ""
                                sSorteCode = ""
                                sKlonCode = ""
                                sUnterlageCode = ""
                                sAnzbaeume = ""
                                sReihenabstand = ""
                                sAnzMehrfachreihen = ""
                                sBezeichnung = ""
                                sCode = ""
                                sGcode = ""
                                sPflanzdatum = ""
                                sAbstandMFR = ""
                                sNettoflaeche = ""
                                sWAGesamtflaeche = ""
                                sLWNutzflaeche = ""
                                sAnmerkung = ""
                                ' Unknown child names fall through the Select Case and are
                                ' ignored; when a name repeats, the last occurrence wins.
                                For Each xmlnode_child_child_child In xmlnode_child_child.ChildNodes
                                    Select Case xmlnode_child_child_child.Name
                                        Case "Bezeichnung"
                                            sBezeichnung = xmlnode_child_child_child.InnerText
                                        Case "Code"
                                            sCode = xmlnode_child_child_child.InnerText
                                        Case "GCode"
                                            sGcode = xmlnode_child_child_child.InnerText
                                        Case "Pflanzjahr"
                                            sPflanzdatum = xmlnode_child_child_child.InnerText
                                        Case "FruchtCode"
                                            sFruchtCode = xmlnode_child_child_child.InnerText
                                        Case "SorteCode"
                                            sSorteCode = xmlnode_child_child_child.InnerText
                                        Case "KlonCode"
                                            sKlonCode = xmlnode_child_child_child.InnerText
                                        Case "UnterlageCode"
                                            sUnterlageCode = xmlnode_child_child_child.InnerText
                                        Case "AnzBaeume"
                                            sAnzbaeume = xmlnode_child_child_child.InnerText
                                        Case "ReihenAbstand"
                                            sReihenabstand = xmlnode_child_child_child.InnerText
                                        Case "AbstandInReihe"
                                            sAbstandinReihe = xmlnode_child_child_child.InnerText
                                        Case "AnzMehrfachreihen"
                                            sAnzMehrfachreihen = xmlnode_child_child_child.InnerText
                                        Case "AbstandMFR"
                                            sAbstandMFR = xmlnode_child_child_child.InnerText
                                        Case "Meereshoehe"
                                            lMeereshoehe = xmlnode_child_child_child.InnerText
                                        Case "Nettoflaeche"
                                            sNettoflaeche = xmlnode_child_child_child.InnerText
                                        Case "Gesamtflaeche"
                                            ' When sAccess is 1, the area is parsed with the
                                            ' invariant culture, so a dot is the decimal separator
                                            ' and an exponent or leading sign is accepted. CStr
                                            ' then formats it in the current culture, so 12.5
                                            ' becomes 12,5 under a German culture. Empty or
                                            ' non-numeric text throws a FormatException here.
                                            If sAccess = 1 Then
                                                sWAGesamtflaeche = CStr(Single.Parse(xmlnode_child_child_child.InnerText, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture))
                                            Else
                                                sWAGesamtflaeche = xmlnode_child_child_child.InnerText
                                            End If
                                        Case "LWNutzflaeche"
                                            ' The same invariant-culture parse and current-culture
                                            ' formatting as for Gesamtflaeche; any other sAccess
                                            ' value passes the text through unchanged.
                                            If sAccess = 1 Then
                                                sLWNutzflaeche = CStr(Single.Parse(xmlnode_child_child_child.InnerText, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture))
                                            Else
                                                sLWNutzflaeche = xmlnode_child_child_child.InnerText
                                            End If
                                        Case "BaumformCode"
                                            sBaumformcode = xmlnode_child_child_child.InnerText
                                        Case "BewaesserungCode"
                                            sBewaesserungcode = xmlnode_child_child_child.InnerText
                                        Case "EUPflanzpass"
                                            sEUPflanzpass = xmlnode_child_child_child.InnerText
                                        Case "WiesenabschnittStatusCode"
                                            sWiesenabschnittstatuscode = xmlnode_child_child_child.InnerText
                                        Case "Anmerkung"
                                            sAnmerkung = xmlnode_child_child_child.InnerText
                                    End Select
                                Next
                                ' One section row is appended per WA element and tagged with the
                                ' verband, so sections from different associations can be told
                                ' apart in the same table.
                                rs.Open("SELECT * FROM dwlwiesenabschnitte", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                                rs.AddNew()
                                rs.Fields("Wiesencode").Value = sBetriebscode
                                rs.Fields("Bezeichnung").Value = sBezeichnung
                                rs.Fields("Code").Value = sCode
                                rs.Fields("AbstandInReihe").Value = sAbstandinReihe
                                rs.Fields("Gcode").Value = sGcode
                                rs.Fields("Pflanzdatum").Value = sPflanzdatum
                                rs.Fields("Fruchtcode").Value = sFruchtCode
                                rs.Fields("Sortecode").Value = sSorteCode
                                rs.Fields("Kloncode").Value = sKlonCode
                                rs.Fields("Unterlagecode").Value = sUnterlageCode
                                rs.Fields("Anzbaeume").Value = sAnzbaeume
                                rs.Fields("Reihenabstand").Value = sReihenabstand
                                rs.Fields("Mfr").Value = sAnzMehrfachreihen
                                rs.Fields("Abstandmfr").Value = sAbstandMFR
                                rs.Fields("Nettoflaeche").Value = sNettoflaeche
                                rs.Fields("Gesamtflaeche").Value = sWAGesamtflaeche
                                rs.Fields("Lwnutzflaeche").Value = sLWNutzflaeche
                                rs.Fields("Baumformcode").Value = sBaumformcode
                                rs.Fields("Bewaesserungcode").Value = sBewaesserungcode
                                rs.Fields("Eupflanzpass").Value = sEUPflanzpass
                                rs.Fields("wiesenabschnittstatuscode").Value = sWiesenabschnittstatuscode
                                rs.Fields("anmerkung").Value = sAnmerkung
                                rs.Fields("Verband").Value = verband
                                rs.Fields("Meereshoehe").Value = lMeereshoehe
                                rs.Update()
                                rs.Close()
                        End Select
                    Next
                    ' The meadow row is written only after all its children have been processed,
                    ' so it appears after its parcels and sections. The meadow name, area and
                    ' status are not reset between Wiese elements, so missing ones repeat the
                    ' previous meadow's values.
                    rs.Open("SELECT * FROM dwlwiesen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    rs.AddNew()
                    rs.Fields("Code").Value = sBetriebscode
                    rs.Fields("wieseid").Value = sWiesenId
                    rs.Fields("Wiesenname").Value = sWiesenname
                    rs.Fields("gesamtflaeche").Value = sGesamtflaeche
                    rs.Fields("Wiesenstatuscode").Value = sWiesenStatusCode
                    rs.Update()
                    rs.Close()
            End Select
        Next
        If verband = "GARVIVO" Then
            ' Logout uses the module-level ticket id, not the session id passed in, so sTicketId
            ' has to hold the current ticket when this line runs.
            sGARVIVOSoapDaten.logOut(sTicketId)
        End If
        ' An empty status shows the success message; any other value, for example from a batch
        ' run, finishes silently.
        If sStatus = "" Then MsgBox("Herunterladen der Katasterdaten erfolgreich abgeschlossen", MsgBoxStyle.Information, "Katasterdaten herunterladen")
    End Sub

    ''' <summary>
    ''' Appends one dwlfrucht row per Frucht child of the given node and then adds a catch-all row
    ''' with uid 0.
    ''' </summary>
    Private Sub get_dwlFrucht(ByVal node As Xml.XmlNode)
        Dim sCode As String = ""
        Dim sBezeichnung As String = ""
        Dim sKurzbezeichnung As String = ""
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        For Each node In node.ChildNodes
            Select Case node.Name
                Case "Frucht"
                    ' The fields are reset per Frucht so that a missing element does not inherit
                    ' the previous fruit's value.
                    sCode = ""
                    sBezeichnung = ""
                    sKurzbezeichnung = ""
                    For Each xmlnode As Xml.XmlNode In node.ChildNodes
                        Select Case xmlnode.Name
                            Case "Code"
                                sCode = xmlnode.InnerText
                            Case "Bezeichnung"
                                sBezeichnung = xmlnode.InnerText
                            Case "Kurzbezeichnung"
                                sKurzbezeichnung = xmlnode.InnerText
                        End Select
                    Next
                    rs.Open("SELECT * FROM dwlfrucht", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    rs.AddNew()
                    rs.Fields("Code").Value = sCode
                    ' The numeric uid is derived from the code text, for example "12" gives 12; an
                    ' empty or non-numeric code makes CInt throw an InvalidCastException and stops
                    ' the import.
                    rs.Fields("uid").Value = CInt(sCode)
                    rs.Fields("Bezeichnung").Value = sBezeichnung
                    rs.Fields("Kurzbezeichnung").Value = sKurzbezeichnung
                    rs.Update()
                    rs.Close()
            End Select
        Next
        ' The "Alle" row with uid 0 is inserted after the loop even when the node holds no Frucht
        ' elements.
        conn.Execute("INSERT INTO dwlfrucht (uid, code, Bezeichnung, Kurzbezeichnung) VALUES (0, '0', 'Alle', 'Alle')")
    End Sub

    ''' <summary>
    ''' Looks up the user's og value, picks the server port from it and the live flag, then
    ''' downloads the lookup tables one after another, ending with the farm data.
    ''' </summary>
    Public Sub Stammdaten_abholen_zendara(ByVal username As String, ByVal password As String, ByVal sStatus As String, ByVal verband As String, ByVal oidc As Boolean)
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim site, port, og, DB As String
        site = ""
        port = ""
        DB = ""
        og = ""
        ' Username and password are matched against Startassistent with single quotes doubled; og
        ' stays empty when no row matches, which leads to the non-cloud live settings below.
        rs.Open("Select * from Startassistent where Username = '" & Replace(username, "'", "''") & "' and kennwort ='" & Replace(password, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly)
        If Not rs.EOF And Not rs.BOF Then
            og = rs.Fields("og").Value
        End If
        rs.Close()
        ' Only the exact string "1" selects the live servers; og 100 or 101 then gives port 4471
        ' and any other og gives 4371, while every other value of the live flag selects the test
        ' database on port 8091.
        If sLiveZENDARA = "1" Then
            If og = "100" Or og = "101" Then
                site = "https://qdb-cloud.example"
                port = "4471"
                DB = "vogqdb"
            Else
                site = "https://qdb.example"
                port = "4371"
                DB = "vogqdb"
            End If
        Else
            site = "http://qdb.example"
            port = "8091"
            DB = "vogqdbtest"
        End If
        '*****************Falls getstammdaten der Reihe nach aufgerufen werden mus
        getStammdatenWitterung(username, password, "method=qswitterung", oidc)
        ' Like the weather data before it, the application method data is fetched with the raw
        ' credentials and a method query string, not with the port chosen above.
        getStammdatenAusbringungsmethode(username, password, "method=qsausbringungsmethode", oidc)
        ' The subset download on the main form runs between the two method-based calls and the
        ' table downloads; keep this order as the earlier comment requires.
        Call frmMain.DownloadStammdatenSubSetGARVIVO()
        ' Each download receives the entity name and the port chosen above; the entities run in
        ' sequence, with farms last after municipalities.
        get_dwlFrucht_vog(username, password, "Kultur", port, oidc)
        get_dwlUnterlage_vog(username, password, "Unterlage", port, oidc)
        get_dwlAnbauart_vog(username, password, "Anbauart", port, oidc)
        get_dwlBaumform_vog(username, password, "Baumform", port, oidc)
        get_dwlBewaesserung_vog(username, password, "Bewaesserung", port, oidc)
        get_dwlSorte_vog(username, password, "Sorte", port, oidc)
        get_dwlKlone_vog(username, password, "Klon", port, oidc)
        get_dwlKatastergemeinden_vog(username, password, "Gemeinden", port, oidc)
        get_dwlBetrieb_vog(username, password, "Betrieb", port, oidc)
        ' As at 291, the success message appears only when the status is empty.
        If sStatus = "" Then MsgBox("Herunterladen der Stammdaten erfolgreich abgeschlossen", MsgBoxStyle.Information, "Stammdaten herunterladen")

    End Sub

End Module
