' Rebuilds local master-data tables from the downloaded "dwl" tables over the shared connection
' conn. wirkstoffstammdatenimport adds three fixed restriction rows, merges active substances with
' their restrictions into wirkstoffe, then applies fixed corrections. EinsatzgrundStammdatenImport
' copies dwleinsatzgrund into einsatzgrund under fresh GUID keys. getStammdatenWirkstoffgruppen
' fetches XML through getDataAwsStammdaten, refills dwlwirkstoffgruppe and
' dwlEinschzuWirkstoffgruppe, then calls WirkstoffgruppeStammdatenImport and
' fMittel.FindWirkstoffgruppen. Each procedure empties its target table before writing, so running
' it again rebuilds the table rather than adding to it.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Win32
Imports System.Text
Imports Newtonsoft.Json
Imports System.Xml
Partial Module DalnerioMod
    Public Sub wirkstoffstammdatenimport()
        ' Each variable gets its own new Recordset, and each is reused through repeated Open and
        ' Close calls.
        Dim rs1, rs2, recEinschraenkungWirkstoffe As New ADODB.Recordset
        Dim strSQL As String = ""

        ' wirkstoffe is emptied first, so every row written below comes from this run's join.
        conn.Execute("Delete from wirkstoffe")
        ' Appends a fixed restriction row before the join reads the table. Its fruit code 1,
        ' cultivation code 3 and missing variety code match the filter in the loop, so its
        ' BisBluehbeginn flag reaches wirkstoffe. The recordset is closed after each Update and
        ' reopened for the next row.
        recEinschraenkungWirkstoffe.Open("Select * from dwleinschraenkungwirkstoffe", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        recEinschraenkungWirkstoffe.AddNew()
        recEinschraenkungWirkstoffe.Fields("code").Value = "2427"
        recEinschraenkungWirkstoffe.Fields("anbauartcode").Value = 3
        recEinschraenkungWirkstoffe.Fields("fruchtcode").Value = 1
        recEinschraenkungWirkstoffe.Fields("bisbluehbeginn").Value = True
        recEinschraenkungWirkstoffe.Update()
        recEinschraenkungWirkstoffe.Close()
        recEinschraenkungWirkstoffe.Open("Select * from dwleinschraenkungwirkstoffe", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        recEinschraenkungWirkstoffe.AddNew()
        recEinschraenkungWirkstoffe.Fields("code").Value = "2428"
        recEinschraenkungWirkstoffe.Fields("anbauartcode").Value = 3
        recEinschraenkungWirkstoffe.Fields("fruchtcode").Value = 1
        recEinschraenkungWirkstoffe.Fields("bisbluehbeginn").Value = True
        recEinschraenkungWirkstoffe.Update()
        recEinschraenkungWirkstoffe.Close()
        recEinschraenkungWirkstoffe.Open("Select * from dwleinschraenkungwirkstoffe", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        recEinschraenkungWirkstoffe.AddNew()
        recEinschraenkungWirkstoffe.Fields("code").Value = "2692"
        recEinschraenkungWirkstoffe.Fields("anbauartcode").Value = 3
        recEinschraenkungWirkstoffe.Fields("fruchtcode").Value = 1
        recEinschraenkungWirkstoffe.Fields("bisbluehbeginn").Value = True
        recEinschraenkungWirkstoffe.Update()
        recEinschraenkungWirkstoffe.Close()
        ' The LEFT OUTER JOIN keeps every substance even without a restriction, in which case the
        ' restriction columns are Null. Sorting by name and code keeps all rows of one substance
        ' together.
        strSQL = "SELECT dwlWirkstoffe.Code, dwlWirkstoffe.Bezeichnung, dwlWirkstoffe.KurzBez, dwlWirkstoffe.WirkstoffgruppeCode, "
        strSQL += " dwlEinschraenkungWirkstoffe.AnbauartCode, dwlEinschraenkungWirkstoffe.FruchtCode, dwlEinschraenkungWirkstoffe.MaxbehandlungproJahr, dwlEinschraenkungWirkstoffe.Sortecode,"
        strSQL += " dwlEinschraenkungWirkstoffe.Anmerkung, dwlEinschraenkungWirkstoffe.erlaubtbistag, dwlEinschraenkungWirkstoffe.erlaubtbismonat, dwlEinschraenkungWirkstoffe.erlaubtabtag, dwlEinschraenkungWirkstoffe.erlaubtabmonat, " &
                    " dwlEinschraenkungWirkstoffe.MaxProJahrBruehe, dwlEinschraenkungWirkstoffe.MaxProAnWBruehe, dwlEinschraenkungWirkstoffe.MaxProJahr, dwlEinschraenkungWirkstoffe.MaxProAnW,"
        strSQL += " dwlEinschraenkungWirkstoffe.BisBluehbeginn, dwlEinschraenkungWirkstoffe.BisBluehende, dwlEinschraenkungWirkstoffe.AbBluehbeginn, dwlEinschraenkungWirkstoffe.AbBluehende, dwlEinschraenkungWirkstoffe.ZusaetzlichErlaubteEinsaetze"
        strSQL += " FROM (dwlWirkstoffe LEFT OUTER JOIN"
        strSQL += " dwlEinschraenkungWirkstoffe ON dwlWirkstoffe.Code = dwlEinschraenkungWirkstoffe.Code)"
        strSQL += " ORDER BY dwlWirkstoffe.Bezeichnung, dwlWirkstoffe.Code, dwlEinschraenkungWirkstoffe.FruchtCode, dwlEinschraenkungWirkstoffe.SorteCode"

        ' Forward-only is enough because the result is read once, top to bottom.
        rs1.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' Do...Loop While runs its body at least once, so this guard is what keeps an empty result
        ' from reading a missing record.
        If Not rs1.EOF And Not rs1.BOF Then
            Do
                ' Looks up the wirkstoffe row by name and code. Doubling single quotes keeps names
                ' such as O'Brien valid inside the SQL literal, and appending "" turns a Null
                ' field into a string first.
                rs2.Open("select * from wirkstoffe where Bezeichnung ='" & Replace(rs1.Fields("Bezeichnung").Value & "", "'", "''") & "' and code = '" & Replace(rs1.Fields("Code").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                ' An empty result means this substance has not been written yet, so a new row is
                ' started. A substance with several restriction rows finds its row from an earlier
                ' iteration and updates it instead.
                If rs2.EOF And rs2.BOF Then
                    rs2.AddNew()
                End If

                ' Base fields are overwritten for every joined row, whether or not its restriction
                ' passes the filter below.
                rs2.Fields("code").Value = rs1.Fields("code").Value
                rs2.Fields("Bezeichnung").Value = rs1.Fields("bezeichnung").Value
                rs2.Fields("KurzBez").Value = rs1.Fields("kurzbez").Value
                rs2.Fields("wirkstoffgruppecode").Value = rs1.Fields("wirkstoffgruppecode").Value
                ' Only the restriction for fruit code "1", cultivation code "3" and no variety
                ' code is copied. For example, a substance whose only restriction has fruit code 2
                ' gets code, name, short name and group, but no limits or flags.
                If IstNull(rs1.Fields("fruchtcode").Value) = "1" And IstNull(rs1.Fields("anbauartcode").Value) = "3" And IstNull(rs1.Fields("sortecode").Value) = "" Then

                    ' A limit is written only when it is positive, so a zero or Null value leaves
                    ' what an earlier row for the same substance set, or the column default.
                    If IstNullN(rs1.Fields("maxbehandlungprojahr").Value) > 0 Then
                        rs2.Fields("maxbehandlung").Value = IstNullN(rs1.Fields("maxbehandlungprojahr").Value)
                    End If
                    If IstNullN(rs1.Fields("maxproanw").Value) > 0 Then
                        rs2.Fields("maxdosisproanw").Value = IstNullN(rs1.Fields("maxproanw").Value)
                    End If
                    If IstNullN(rs1.Fields("maxprojahr").Value) > 0 Then
                        rs2.Fields("maxdosis").Value = IstNullN(rs1.Fields("maxprojahr").Value)
                    End If
                    If IstNullN(rs1.Fields("maxproanwbruehe").Value) > 0 Then
                        rs2.Fields("maxdosisbruehe").Value = IstNullN(rs1.Fields("maxproanwbruehe").Value)
                    End If
                    If IstNullN(rs1.Fields("maxprojahrbruehe").Value) > 0 Then
                        rs2.Fields("maxdosisbruehejahr").Value = IstNullN(rs1.Fields("maxprojahrbruehe").Value)
                    End If
                    ' Unlike the limits, these text, flag and code columns are always overwritten
                    ' when the filter matches.
                    rs2.Fields("anmerkung").Value = IstNull(rs1.Fields("anmerkung").Value)
                    rs2.Fields("erlaubtbistag").Value = IstNull(rs1.Fields("erlaubtbistag").Value)
                    rs2.Fields("erlaubtbismonat").Value = IstNull(rs1.Fields("erlaubtbismonat").Value)
                    rs2.Fields("erlaubtabtag").Value = IstNull(rs1.Fields("erlaubtabtag").Value)
                    rs2.Fields("erlaubtabmonat").Value = IstNull(rs1.Fields("erlaubtabmonat").Value)

                    rs2.Fields("BisBluehbeginn").Value = IstNullB(rs1.Fields("BisBluehbeginn").Value)
                    rs2.Fields("BisBluehende").Value = IstNullB(rs1.Fields("BisBluehende").Value)
                    rs2.Fields("AbBluehbeginn").Value = IstNullB(rs1.Fields("AbBluehbeginn").Value)
                    rs2.Fields("AbBluehende").Value = IstNullB(rs1.Fields("AbBluehende").Value)
                    rs2.Fields("ZusaetzlichErlaubteEinsaetze").Value = IstNull(rs1.Fields("ZusaetzlichErlaubteEinsaetze").Value)
                    rs2.Fields("Sortecode").Value = IstNull(rs1.Fields("sortecode").Value)
                    rs2.Fields("Fruchtcode").Value = IstNull(rs1.Fields("fruchtcode").Value)
                    rs2.Fields("Anbauartcode").Value = IstNull(rs1.Fields("anbauartcode").Value)

                End If
                ' Update saves either the new row or the changes to the found one. Closing is
                ' needed because rs2 is reopened with a different filter on the next pass.
                rs2.Update()
                rs2.Close()
                rs1.MoveNext()

            Loop While Not rs1.EOF
        End If
        rs1.Close()
        ' These fixed corrections run after the import so they override imported values. -1 is the
        ' VB value of True for the flag column.
        conn.Execute("UPDATE wirkstoffe SET BisBluehbeginn = -1 WHERE (Code = '2421')")
        conn.Execute("UPDATE wirkstoffe SET BisBluehbeginn = -1 WHERE (Code = '2634')")
        conn.Execute("UPDATE wirkstoffe SET BisBluehbeginn = -1 WHERE (Code = '2677')")
        conn.Execute("UPDATE wirkstoffe SET BisBluehbeginn = -1 WHERE (Code = '2647')")
        conn.Execute("UPDATE wirkstoffe SET maxdosis = 9 WHERE (Code = '2425')")
        conn.Execute("UPDATE wirkstoffe SET maxdosis = 1.5 WHERE (Code = '2667')")
    End Sub

    ''' <summary>
    ''' Copies every usage reason from dwleinsatzgrund into the emptied einsatzgrund table.
    ''' </summary>
    Public Sub EinsatzgrundStammdatenImport()
        Dim recEinsatzgrundSt, recEinsatzgrundBez As New ADODB.Recordset
        Dim iAktiv As Integer = 1

        ' CDbl fails on a non-numeric sAccess. When sAccess is 1, True is stored in the Integer as
        ' -1; otherwise iAktiv stays 1.
        If CDbl(sAccess) = 1 Then iAktiv = True Else iAktiv = 1

        conn.Execute("delete from einsatzgrund")
        recEinsatzgrundSt.Open("select * from dwleinsatzgrund", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not recEinsatzgrundSt.EOF And Not recEinsatzgrundSt.BOF Then
            Do
                ' The table is reopened for each source row only to append one record.
                recEinsatzgrundBez.Open("Select * from einsatzgrund", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                recEinsatzgrundBez.AddNew()
                ' The key is a new GUID on each import, while the source code is kept in
                ' Verbandcode. Code values therefore change from run to run, and the source code
                ' is the stable link.
                recEinsatzgrundBez.Fields("code").Value = CreateGUID()
                recEinsatzgrundBez.Fields("aktiv").Value = iAktiv
                recEinsatzgrundBez.Fields("Verbandcode").Value = recEinsatzgrundSt.Fields("code").Value
                recEinsatzgrundBez.Fields("Einsatzgrund").Value = recEinsatzgrundSt.Fields("Bezeichnung").Value
                recEinsatzgrundBez.Update()
                recEinsatzgrundBez.Close()
                recEinsatzgrundSt.MoveNext()

            Loop While Not recEinsatzgrundSt.EOF
        End If
        recEinsatzgrundSt.Close()
    End Sub

    ''' <summary>
    ''' Fetches substance groups and their restrictions as XML and stores them in the two dwl
    ''' tables, then hands over to WirkstoffgruppeStammdatenImport.
    ''' </summary>
    Private Sub getStammdatenWirkstoffgruppen(ByVal username As String, ByVal pw As String, ByVal method As String, ByVal oidc As Boolean)
        Dim stextEncode() As Byte
        Dim columnnode As XmlNode
        Dim suboject As XmlNode
        Dim key As String = ""
        Dim text As String = ""
        Dim dn As String = ""
        Dim ni As String = ""
        Dim xmlD As New XmlDocument
        Dim record As New ADODB.Recordset
        Dim record2 As New ADODB.Recordset
        Dim nStop As String = ""
        Dim indexKultur As String = ""
        Dim indexAR As String = ""
        Dim indexSorte As String = ""
        Dim indexWirkung As String = ""
        Dim indexEE As String = ""
        Dim indexxERSEtzeninfolge As String = ""
        Dim indexMEJB As String = ""
        Dim indexMEJE As String = ""
        Dim indexMEPM1 As String = ""
        Dim indexMEPM2 As String = ""
        Dim indexMEAJ As String = ""

        ' The query string asks for key-field addressing, full fields, the einschraenkung
        ' collection with full fields, and XML output.
        text = getDataAwsStammdaten(username, pw, method, "?addressing=keyfields&urioff&fields=fat&colls=einschraenkung(fields=fat)&xml", oidc)

        ' Both tables are emptied before the response is parsed. If LoadXml throws on a malformed
        ' response, both tables stay empty.
        conn.Execute("Delete from dwlwirkstoffgruppe")
        conn.Execute("Delete from dwlEinschzuWirkstoffgruppe")
        xmlD.LoadXml(text)
        ' Each Object is one substance group. Its Fields child gives the group row, and its
        ' Collections child gives the restriction rows.
        For Each Listnode As XmlNode In xmlD.SelectNodes("List/Data/Object")
            ' Reset per object so values from the previous group do not carry over. The collection
            ' values are reset for each restriction entry below, so a field missing from one
            ' restriction stays empty.
            key = ""
            dn = ""
            ni = ""
            nStop = ""
            For Each Objnode As XmlNode In Listnode.ChildNodes
                Select Case Objnode.Name
                    Case "Fields"
                        For Each columnnode In Objnode.ChildNodes
                            ' Every field node must carry a Name attribute, because its value is
                            ' read here without a check.
                            Select Case columnnode.Attributes("Name").Value
                                Case "Code"
                                    key = columnnode.InnerText
                                Case "DisplayName"
                                    dn = columnnode.InnerText
                                    ' Re-encodes the text with the system default code page and
                                    ' decodes the bytes as UTF-8, which reinterprets text that was
                                    ' decoded with the wrong encoding.
                                    stextEncode = Encoding.Default.GetBytes(dn)
                                    dn = Encoding.UTF8.GetString(stextEncode)
                                Case "Name_it"
                                    ni = columnnode.InnerText
                                    stextEncode = Encoding.Default.GetBytes(ni)
                                    ni = Encoding.UTF8.GetString(stextEncode)
                            End Select
                        Next
                        ' One group row is written per Fields node, keyed by the Code just read.
                        record.Open("select * from dwlwirkstoffgruppe", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                        record.AddNew()
                        record.Fields("code").Value = key
                        record.Fields("bezeichnung").Value = IstNull(dn)
                        record.Update()
                        record.Close()
                    Case "Collections"
                        ' Each restriction entry becomes one row in dwlEinschzuWirkstoffgruppe.
                        For Each Collection As XmlNode In Objnode.SelectNodes("Collection/Data/Object/Fields")
                            ' Reset per restriction so one entry's values never leak into the
                            ' next. key is not reset here, so an entry without a Wirkstoffgruppe
                            ' field keeps the previous key.
                            indexKultur = ""
                            indexAR = ""
                            indexSorte = ""
                            indexWirkung = ""
                            indexEE = ""
                            indexxERSEtzeninfolge = ""
                            indexMEJB = ""
                            indexMEJE = ""
                            indexMEPM1 = ""
                            indexMEPM2 = ""
                            indexMEAJ = ""
                            For Each suboject In Collection.ChildNodes
                                Select Case suboject.Attributes("Name").Value
                                    ' Link values arrive with a "~" separator, and only the part
                                    ' after it is kept.
                                    Case "Wirkstoffgruppe"
                                        key = suboject.InnerText
                                        ' IndexOf is zero-based and Mid is one-based, hence +2.
                                        ' For example, "5~Obst" gives IndexOf 1 and Mid from
                                        ' position 3, which is "Obst". With no "~", IndexOf is -1
                                        ' and Mid from 1 keeps the whole string. nStop is a
                                        ' String, and the addition works only because Option
                                        ' Strict is Off.
                                        nStop = key.IndexOf("~")
                                        key = Mid(key, (nStop) + 2)
                                    Case "Kultur"
                                        indexKultur = suboject.InnerText
                                        nStop = indexKultur.IndexOf("~")
                                        indexKultur = Mid(indexKultur, (nStop) + 2)
                                    Case "Anbaurichtlinie"
                                        indexAR = suboject.InnerText
                                        nStop = indexAR.IndexOf("~")
                                        indexAR = Mid(indexAR, (nStop) + 2)
                                    Case "Sorte"
                                        indexSorte = suboject.InnerText
                                        nStop = indexSorte.IndexOf("~")
                                        indexSorte = Mid(indexSorte, (nStop) + 2)
                                    Case "Wirkung"
                                        indexWirkung = suboject.InnerText
                                        nStop = indexWirkung.IndexOf("~")
                                        indexWirkung = Mid(indexWirkung, (nStop) + 2)
                                    Case "MaximaleEinsaetzeProJahr"
                                        ' Count, amount and interval fields are plain values and
                                        ' are stored without splitting.
                                        indexEE = suboject.InnerText
                                    Case "MaximaleEinsaetzeInFolge"
                                        indexxERSEtzeninfolge = suboject.InnerText
                                    Case "MaximaleMengeProJahr"
                                        indexMEJB = suboject.InnerText
                                    Case "MaximaleMengeProJahrEinheit"
                                        indexMEJE = suboject.InnerText
                                        nStop = indexMEJE.IndexOf("~")
                                        indexMEJE = Mid(indexMEJE, (nStop) + 2)
                                    Case "MinimalerAbstandZumNaechstenEinsatz"
                                        indexMEPM1 = suboject.InnerText
                                    Case "MaximalerAbstandZumNaechstenEinsatz"
                                        indexMEPM2 = suboject.InnerText
                                    Case "MaximaleEinsaetzeAlleJahre"
                                        indexMEAJ = suboject.InnerText
                                End Select
                            Next
                            record.Open("select * from dwlEinschzuwirkstoffgruppe", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            record.AddNew()
                            record.Fields("code").Value = key
                            record.Fields("anbauartcode").Value = IstNull(indexAR)
                            ' The fruit code is the only column converted to Integer. The other
                            ' columns are passed through IstNull.
                            record.Fields("fruchtcode").Value = CInt(IstNullN(indexKultur))
                            record.Fields("sortecode").Value = IstNull(indexSorte) '' Sortecode
                            record.Fields("maxbehandlungprojahr").Value = IstNull(indexEE)
                            record.Fields("maxprojahr").Value = IstNull(indexMEJB)
                            record.Fields("MaximaleEinsaetzeInFolge").Value = IstNull(indexxERSEtzeninfolge)
                            record.Fields("MaximaleMengeProJahrEinheit").Value = IstNull(indexMEJE)
                            record.Fields("MinimalerAbstandZumNaechstenEinsatz").Value = IstNull(indexMEPM1)
                            record.Fields("MaximalerAbstandZumNaechstenEinsatz").Value = IstNull(indexMEPM2)
                            record.Fields("MaximaleEinsaetzeAlleJahre").Value = IstNull(indexMEAJ)
                            record.Update()
                            record.Close()
                        Next
                End Select
            Next
        Next

        ' Runs only after both dwl tables are refilled from this response.
        Call WirkstoffgruppeStammdatenImport()

        fMittel.FindWirkstoffgruppen("")
    End Sub

End Module
