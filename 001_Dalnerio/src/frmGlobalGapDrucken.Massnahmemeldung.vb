' Builds one treatment record for a single booking as a text fragment. The fragment is JSON when
' the association is "VOG" and XML otherwise, except harvest rounds, which are always XML. The
' function massnahmeschicken branches on sCode into plant protection and dispensers, herbicide,
' fertiliser, further measures ("Oeko") and harvest rounds, and reads each one's data through the
' form's shared ADODB connection conn. In the booking branches it first reads the GAP-flagged
' sections and turns each one's share of the total into a split factor held in Dict. The product
' loop that follows reuses those factors to spread each product quantity over the sections. In the
' plant-protection and herbicide branches it also adds per-section quantities to the form-level
' dictionaryCheck; the Oeko branch marks measures as sent in the database, and on bad data the
' function shows a message box and returns an empty string.
#Region "Imports"

Imports Newtonsoft.Json
Imports System.Text.RegularExpressions

#End Region

Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

#Region "Functions"

    ''' <summary>
    ''' Returns one record as text, or an empty string when a data check fails, when no section
    ''' matched outside VOG, or when sCode matches no branch. wnr and buchnr select the booking in
    ''' every booking query. swiesen is pasted verbatim as an extra SQL condition, so it must be a
    ''' complete boolean expression. In the Oeko and Erntegang branches geCode is the code of the
    ''' measure or harvest round rather than the value written as GeraetCode.
    ''' </summary>
    Private Function massnahmeschicken(ByVal wnr As Integer, ByVal buchnr As Integer, ByVal verband As String, ByVal sessionid As String, ByVal Datum As Date, ByVal beginnzeit As Date, ByVal ausbringung As String, ByVal witterung As String, ByVal Konzentration As Long, ByVal Anmerkung As String, ByVal gesamthl As Single, ByVal anCode As String, ByVal geCode As String, ByVal sCode As String, ByVal Gesamtflaeche As Single, ByVal swiesen As String, ByVal bcode As String) As String
        Dim table As String = ""
        Dim Erg As String = ""
        Dim rs As New ADODB.Recordset
        Dim rsMitt As New ADODB.Recordset
        Dim msg As String = ""
        ' Whole-booking quantity of the current product, rounded to three decimals before it is
        ' checked and written out.
        Dim dosierung As Single
        ' Split factor of the current section: a percentage for VOG and a fraction of one for
        ' every other association.
        Dim kodiert As Double

        Dim MEinheit As String
        ' Scratch buffer for one product's per-section JSON list; it is emptied after each product
        ' so lists never run into each other.
        Dim JsonArray As String = ""
        Dim flaech As Double
        ' The VOG entry of the current product, built up in parts and then moved into mArr or
        ' mArrB.
        Dim mEintrag As String = ""
        ' Foliar-fertiliser list for Mittelart 5 to 7: BD elements for XML, Blattduenger entries
        ' for VOG.
        Dim mArr As String = ""
        ' VOG list of all other products, written under the Mittel collection.
        Dim mArrB As String = ""
        ' XML list of all other products, written as Mittel or Duenger elements.
        Dim mittA As String = ""
        Dim EinsGr As String = ""
        ' Section part of the record: WA elements for XML, or for VOG the Bepflanzung and
        ' Witterung collections. Whether it is empty decides the early empty return at the end of
        ' each booking branch.
        Dim WGU_Wirkung As String = ""
        ' For VOG, the WirkungCode pair of the current product. Each reason row overwrites it, so
        ' only the last reason row of a product is kept.
        Dim WGU_Wirkungnichts As String = ""
        Dim EinheitKod As String = ""
        Dim Witterungsstring As String = ""
        Dim datumstring As String = ""
        Dim lastchange As Date
        Dim rannum As New Random
        Dim randomwert As Integer = 0
        ' Value of the Position field. It starts at 10 and grows by 10 per product written, shared
        ' by both product lists, so positions in one record run 10, 20, 30 and do not repeat.
        Dim daysOffset As Integer = 10

        ' Split factor per section, keyed by UUID for VOG and by VerbandCode otherwise. The
        ' section loop fills it before the product loop reads it, and Dictionary.Add throws on a
        ' second row with the same key.
        Dim Dict As New Dictionary(Of String, Single)



        ' Rounded once so that the equality test against each section's hl, the quotient and the
        ' written Bruehmenge all use the same value.
        gesamthl = Math.Round(gesamthl, 6)

        ' The function name acts as the return variable; every Exit Function below returns this
        ' empty string.
        massnahmeschicken = ""
        Dict.Clear()
        '-----------------------------------------------------------

        If sCode = "Pfl" Or sCode = "Dispenser" Then

            ' Reads the booking's sections flagged for GAP, with hl as each section's share of the
            ' spray liquid and flaeche as its treated area.
            table = "SELECT Wiesenabschnitte.VerbandCode, Wiesenabschnitte.UUID, wiesenabschnitte.gap, BuchungWiesenabschnitte.hl, BuchungWiesenabschnitte.Buchungsnr, BuchungWiesenabschnitte.flaeche, "
            table = table & " BuchungWiesenabschnitte.Wirtschaftsjahr"
            table = table & " FROM (BuchungWiesenabschnitte INNER JOIN"
            table = table & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            table = table & " WHERE (BuchungWiesenabschnitte.Buchungsnr = " & buchnr & ") AND (BuchungWiesenabschnitte.Wirtschaftsjahr = " & wnr & ") and " & swiesen & " AND (Wiesenabschnitte.Gap = " & IstTrue(True) & ")"
            ' The forward-only cursor is read once from start to end and closed before the
            ' recordset is reused for the product query.
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            ' Both flags false means at least one row exists; an empty result skips the loop and
            ' leaves WGU_Wirkung empty.
            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True
                    If verband = "VOG" Then
                        ' A section that received the whole spray volume gets exactly 100, with no
                        ' rounding error from the division.
                        If gesamthl = rs.Fields("hl").Value Then
                            kodiert = 100

                        Else
                            ' Equivalent to hl / gesamthl * 100. With 12 hl in total and 3 hl on
                            ' this section, 100 / (12 / 3) gives 25.
                            kodiert = 100 / (gesamthl / rs.Fields("hl").Value)
                        End If
                        ' Three decimals here, against two in the herbicide, fertiliser and Oeko
                        ' branches.
                        kodiert = Math.Round(kodiert, 3)
                        ' Each entry ends with a comma that is cut after the loop. Replace turns
                        ' the culture's decimal comma into the dot the JSON needs.
                        WGU_Wirkung = WGU_Wirkung & "{""Fields"" : {" & """Aufteilungsschluessel"":" & Replace(kodiert, ",", ".") & "," & """BepflanzungUUID"":""" & rs.Fields("UUID").Value & """," & """Bruehmenge"":""" & Replace(rs.Fields("hl").Value, ",", ".") & """}},"
                        Dict.Add(rs.Fields("UUID").Value, kodiert)

                    Else

                        ' The same share as a fraction: 3 hl out of 12 gives 1 / 4 = 0.25, kept to
                        ' eight decimals.
                        kodiert = 1 / (gesamthl / rs.Fields("hl").Value)
                        kodiert = Math.Round(kodiert, 8)
                        Dict.Add(rs.Fields("VerbandCode").Value, kodiert)
                        ' One WA element per section, carrying the fraction as Faktor and the
                        ' section's own area.
                        WGU_Wirkung = WGU_Wirkung & "<WA><Code>" & rs.Fields("Verbandcode").Value & "</Code><Faktor>" & Replace(kodiert, ",", ".") & "</Faktor><BehandelteFlaeche>" & Replace(rs.Fields("flaeche").Value, ",", ".") & "</BehandelteFlaeche></WA>"
                    End If
                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            If verband = "VOG" Then
                ' Cuts the trailing comma of the last entry. This relies on at least one section
                ' row having been appended.
                WGU_Wirkung = Mid(WGU_Wirkung, 1, WGU_Wirkung.Length - 1)
                ' Wraps the entries in the Bepflanzung collection. After this step WGU_Wirkung is
                ' never empty for VOG, so the empty-record return only applies to other
                ' associations.
                WGU_Wirkung = """Collections"": { ""Bepflanzung"": { ""Data"" : [" & WGU_Wirkung & "]},"
                ' VOG always gets WitterungCode 5, and the witterung argument is not used. The
                ' trailing comma is cut again before the product lists are joined.
                WGU_Wirkung = WGU_Wirkung & """Witterung"": { ""Data"" : [ { ""Fields"" : {""WitterungCode"": ""5"" }}]},"
            End If

            '-------------------------
            'Teil1
            table = "SELECT BuchungMittel.Menge_hl AS Dosierung, Mittel.mittelcodevb AS Zulassungsnr, Mittel.lastchange, mittel.handelsregisternr, Einheiten.Bezeichnung as Einheitbez, Einheiten.VerbandCode AS DosierungsEinheitCode,"
            table = table & " BuchungMittel.Konzentration, BuchungMittel.Menge, Mittel.Mittelart, Buchung.BuchungsartCode,"
            table = table & " BuchungMittel.Wirtschaftsjahr, buchungmittel.mittelcode, BuchungMittel.Buchungsnr, Mittel.Bezeichnung"
            table = table & " FROM (((BuchungMittel INNER JOIN"
            table = table & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            table = table & " Einheiten ON Mittel.Einheitnr = Einheiten.Code) INNER JOIN"
            table = table & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
            ' Only booking types 2, 7 and 8 count here; herbicide (6) and fertiliser (5) bookings
            ' have their own branches.
            table = table & " WHERE (BuchungMittel.Buchungsnr = " & buchnr & ") AND (BuchungMittel.Wirtschaftsjahr = " & wnr & ") AND (Buchung.BuchungsartCode = '2' or Buchung.BuchungsartCode = '7' or Buchung.BuchungsartCode = '8')"
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True

                    ' A product with no Mittelart stops the whole record. The recordset is closed
                    ' first, so a later call can open it again.
                    If IstNull((rs.Fields("Mittelart").Value)) = "" Then
                        MsgBox("Das Mittel '" & rs.Fields("Bezeichnung").Value & " hat keine zugeordnete Mittelart !", vbCritical, "Kontrolle Mittelart")
                        rs.Close()
                        Return ""
                    End If

                    ' Mittelart 5, 6 and 7 go to the foliar-fertiliser list; every other value
                    ' goes to the product list below.
                    If rs.Fields("Mittelart").Value = 5 Or rs.Fields("Mittelart").Value = 6 Or rs.Fields("Mittelart").Value = 7 Then
                        ' Foliar products need a unit VerbandCode; the other product branch does
                        ' not check for one.
                        MEinheit = IstNull((rs.Fields("dosierungseinheitcode").Value))
                        If MEinheit = "" Then
                            MsgBox("Bitte kontrollieren Sie die Einheit beim Mittel/Blattdünger " & rs.Fields("bezeichnung").Value & " !", vbCritical, "Einheitkontrolle")
                            Return ""
                        End If
                        EinheitKod = IstNull(rs.Fields("Einheitbez").Value)

                        If verband = "GARVIVO" Then
                            ' The unit code comes from the first letter of Einheiten.Bezeichnung.
                            ' GARVIVO gets numeric codes and all other associations get letter codes.
                            ' A first letter that matches none of these cases leaves the full
                            ' Bezeichnung text in place.
                            If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                                EinheitKod = "7"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                                EinheitKod = "9"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                                EinheitKod = "6"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                                EinheitKod = "10"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                                EinheitKod = "13"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                                EinheitKod = "17"
                            End If
                        Else

                            ' For the other associations "S", "T" and "D" all map to "ST", and "G"
                            ' and "L" stay as single letters.
                            If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                                EinheitKod = "ML"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                                EinheitKod = "KG"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                                EinheitKod = "G"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                                EinheitKod = "L"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                                EinheitKod = "ST"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "T" Then
                                EinheitKod = "ST"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                                EinheitKod = "ST"
                            End If
                        End If


                        '---------------------
                        dosierung = IstNullN(rs.Fields("Dosierung").Value) * gesamthl

                        ' Per-hl amount times total spray volume: 0.5 per hl × 12 hl gives 6, then
                        ' rounded to three decimals.
                        dosierung = Math.Round(dosierung, 3)


                        ' Anything up to 0.0001 counts as no quantity. Leaving here returns the
                        ' empty string, so nothing built so far for the record is kept.
                        If dosierung <= 0.0001 Then
                            MsgBox("Kontrollieren Sie bitte die Buchung Nr.: " & rs.Fields("Buchungsnr").Value & "/" & rs.Fields("Wirtschaftsjahr").Value & " auf die eingesetzte Mittelmenge !", vbCritical, "Buchungen kontrollieren!")
                            Exit Function
                        End If
                        If verband = "VOG" Then

                            ' The product's last-change stamp is required here and written in
                            ' sortable form ("s", yyyy-MM-ddTHH:mm:ss).
                            lastchange = rs.Fields("lastchange").Value
                            msg = lastchange.ToString("s")

                            'Mittelliste
                            mEintrag = "{ ""Fields"" : {""MittelCode"":""" & rs.Fields("Zulassungsnr").Value & """," & """Menge"":" & Replace(dosierung, ",", ".") & "," & """EinheitCode"":""" & EinheitKod & """," & """Position"":" & daysOffset & "," & """MittelLetzteAenderungSBR"": """ & msg & """," 'Mittel, Dosierung, Einheit, Postion, timestamp

                        Else
                            ' The BD element is left open so that the reason codes from the query
                            ' below can go inside it before it is closed.
                            mArr = mArr & "<BD><Code>" & rs.Fields("handelsregisternr").Value & "</Code>" & "<Menge>" & Replace(dosierung, ",", ".") & "</Menge><MengeEinheitCode>" & EinheitKod & "</MengeEinheitCode>"

                        End If

                        ' Counted for every foliar product in both formats, so the later product
                        ' list continues the numbering.
                        daysOffset = daysOffset + 10

                        '-----------------TEIL 3
                        'Teil 3
                        table = "SELECT BuchungMittelEinsatzgrund.Buchungsnr, BuchungMittelEinsatzgrund.Wirtschaftsjahr, BuchungMittelEinsatzgrund.Mittelcode,"
                        ' Reads the reasons for using this product in this booking, joined to
                        ' Einsatzgrund for the association code.
                        table = table & " Einsatzgrund.VerbandCode, BuchungMittelEinsatzgrund.Einsatzgrund"
                        table = table & " FROM (BuchungMittelEinsatzgrund INNER JOIN"
                        table = table & " Einsatzgrund ON BuchungMittelEinsatzgrund.Einsatzgrundcode = Einsatzgrund.Code)"
                        table = table & " WHERE (BuchungMittelEinsatzgrund.Buchungsnr = " & buchnr & ") AND (BuchungMittelEinsatzgrund.Wirtschaftsjahr = " & wnr & ") AND"
                        ' Single quotes in the product code are doubled so the code stays one SQL
                        ' string literal.
                        table = table & " (BuchungMittelEinsatzgrund.Mittelcode = '" & Replace(rs.Fields("mittelcode").Value & "", "'", "''") & "')"
                        ' Reset per product so reasons do not carry over to the next product.
                        EinsGr = ""
                        rsMitt.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                        If rsMitt.EOF = False And rsMitt.BOF = False Then
                            Do Until rsMitt.EOF = True
                                If verband = "VOG" Then
                                    ' Only one WirkungCode fits a VOG entry, so a later reason row
                                    ' replaces an earlier one.
                                    WGU_Wirkungnichts = """WirkungCode"":""" & rsMitt.Fields("VerbandCode").Value & """"

                                Else
                                    ' XML lists every reason as its own Grund element.
                                    EinsGr = EinsGr & "<Grund><Code>" & rsMitt.Fields("VerbandCode").Value & "</Code></Grund>"

                                End If
                                rsMitt.MoveNext()
                            Loop
                        End If
                        rsMitt.Close()

                        If verband = "VOG" Then
                            ' Closes the entry's Fields object before the per-section quantities
                            ' are added.
                            mEintrag = mEintrag & WGU_Wirkungnichts & "},"



                            ' Splits the product over the sections with the percentage factor: 6 /
                            ' 100 × 25 gives 1.5 for a section holding a quarter of the spray
                            ' volume.
                            For Each key As String In Dict.Keys
                                JsonArray = JsonArray & "{ ""Fields"" : {""BepflanzungUUID"":""" & key & """," & """Menge"":""" & Replace((dosierung / 100) * Dict(key), ",", ".") & """}},"
                            Next
                            ' Cuts the last comma, then wraps the list. "]}}}," closes Data,
                            ' Bepflanzung, Collections and the product entry itself.
                            JsonArray = Mid(JsonArray, 1, JsonArray.Length - 1)
                            JsonArray = """Collections"": { ""Bepflanzung"": { ""Data"" : [ " & JsonArray
                            JsonArray = JsonArray & "]}}},"
                            mEintrag = mEintrag & JsonArray

                            ' Foliar entries are collected in mArr, which becomes the Blattduenger
                            ' collection.
                            mArr = mArr & mEintrag
                            ' Clears the per-product buffers so the next product starts with an
                            ' empty entry and no inherited WirkungCode.
                            JsonArray = ""
                            mEintrag = ""
                            WGU_Wirkungnichts = ""


                        Else
                            ' Closes the BD element opened above, after its reason codes.
                            mArr = mArr & EinsGr & "</BD>"
                        End If
                    Else

                        ' The same letter-to-code mapping as for foliar products, repeated for the
                        ' other products.
                        MEinheit = IstNull((rs.Fields("dosierungseinheitcode").Value))
                        EinheitKod = IstNull(rs.Fields("Einheitbez").Value)
                        If verband = "GARVIVO" Then
                            If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                                EinheitKod = "7"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                                EinheitKod = "9"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                                EinheitKod = "6"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                                EinheitKod = "10"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                                EinheitKod = "13"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                                EinheitKod = "17"
                            End If
                        Else
                            If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                                EinheitKod = "ML"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                                EinheitKod = "KG"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                                EinheitKod = "G"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                                EinheitKod = "L"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                                EinheitKod = "ST"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "T" Then
                                EinheitKod = "ST"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                                EinheitKod = "ST"
                            End If
                        End If
                        ' A dispenser keeps its booked Menge as the quantity, while a
                        ' plant-protection booking scales the per-hl amount by the total volume.
                        If sCode = "Dispenser" Then
                            dosierung = rs.Fields("menge").Value
                        ElseIf sCode = "Pfl" Then
                            dosierung = IstNullN(rs.Fields("Dosierung").Value) * gesamthl
                        End If

                        dosierung = Math.Round(dosierung, 3)
                        If Not IsNumeric(dosierung) Then
                            MsgBox("Kontrollieren Sie die Mengen der Mittel/Dispenser bei folgender Buchung: " & rs.Fields("Buchungsnr").Value & "/" & rs.Fields("wirtschaftsjahr").Value, vbCritical, "Mengen kontrollieren")
                            Exit Function
                        End If
                        ' Same quantity floor as above; leaving here returns the empty string.
                        If dosierung <= 0.0001 Then
                            MsgBox("Kontrollieren Sie bitte Buchung Nr.: " & rs.Fields("Buchungsnr").Value & "/" & rs.Fields("Wirtschaftsjahr").Value & " auf die eingesetzte Mittelmenge !", vbCritical, "Buchungen kontrollieren!")
                            Exit Function
                        End If
                        ' A missing approval number only shows a message. The product is skipped,
                        ' the loop goes on, and daysOffset does not grow for it.
                        If IstNull(rs.Fields("zulassungsnr").Value) = "" Then
                            MsgBox(rs.Fields("Buchungsnr").Value & "/" & rs.Fields("Wirtschaftsjahr").Value & " - Mittelcode: " & rs.Fields("mittelcode").Value, vbCritical, "Kontrolle Mittel bei Buchung-Fehlende Zulassungsnr.")
                        Else
                            If verband = "VOG" Then
                                ' VOG needs the product's last-change stamp; without it the record
                                ' is dropped and the user is asked to update the product list.
                                If IstNull(rs.Fields("lastchange").Value) = "" Then
                                    MsgBox("Bitte aktualisieren Sie Mittel/Düngerliste !", vbInformation, "Mittel/Dünger aktualisieren")
                                    Return ""
                                End If


                                lastchange = rs.Fields("lastchange").Value
                                msg = lastchange.ToString("s")

                                'Mittelliste
                                mEintrag = "{ ""Fields"" : {""MittelCode"":""" & rs.Fields("Zulassungsnr").Value & """," & """Menge"":" & Replace(dosierung, ",", ".") & "," & """EinheitCode"":""" & EinheitKod & """," & """Position"":" & daysOffset & "," & """MittelLetzteAenderungSBR"": """ & msg & ""","

                            Else
                                ' XML product elements use Zulassungsnr (the mittelcodevb column),
                                ' while BD elements use handelsregisternr.
                                mittA = mittA & "<Mittel><Code>" & rs.Fields("Zulassungsnr").Value & "</Code>" & "<Menge>" & Replace(dosierung, ",", ".") & "</Menge><MengeEinheitCode>" & EinheitKod & "</MengeEinheitCode>"
                            End If
                            ' Counted only for products with an approval number, so skipped
                            ' products leave no gap in Position.
                            daysOffset = daysOffset + 10

                            'Teil 3
                            table = "SELECT BuchungMittelEinsatzgrund.Buchungsnr, BuchungMittelEinsatzgrund.Wirtschaftsjahr, BuchungMittelEinsatzgrund.Mittelcode,"
                            table = table & " Einsatzgrund.VerbandCode, BuchungMittelEinsatzgrund.Einsatzgrund"
                            table = table & " FROM (BuchungMittelEinsatzgrund INNER JOIN"
                            table = table & " Einsatzgrund ON BuchungMittelEinsatzgrund.Einsatzgrundcode = Einsatzgrund.Code)"
                            ' Same reason query as for foliar products, limited to this booking
                            ' and this product.
                            table = table & " WHERE (BuchungMittelEinsatzgrund.Buchungsnr = " & buchnr & ") AND (BuchungMittelEinsatzgrund.Wirtschaftsjahr = " & wnr & ") AND"
                            table = table & " (BuchungMittelEinsatzgrund.Mittelcode = '" & Replace(rs.Fields("mittelcode").Value & "", "'", "''") & "')"
                            EinsGr = ""
                            rsMitt.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                            If rsMitt.EOF = False And rsMitt.BOF = False Then
                                Do Until rsMitt.EOF = True
                                    If verband = "VOG" Then
                                        WGU_Wirkungnichts = """WirkungCode"":""" & rsMitt.Fields("VerbandCode").Value & """"
                                    Else
                                        EinsGr = EinsGr & "<Grund><Code>" & rsMitt.Fields("VerbandCode").Value & "</Code></Grund>"

                                    End If
                                    rsMitt.MoveNext()
                                Loop
                            End If
                            rsMitt.Close()

                            If verband = "VOG" Then

                                ' Closes the entry's Fields object; the Bepflanzung list below
                                ' follows inside the same entry.
                                mEintrag = mEintrag & WGU_Wirkungnichts & "},"
                                For Each key As String In Dict.Keys

                                    ' Same percentage split as for foliar products: dosierung /
                                    ' 100 × factor per section.
                                    JsonArray = JsonArray & "{ ""Fields"" : {""BepflanzungUUID"":""" & key & """," & """Menge"":""" & Replace((dosierung / 100) * Dict(key), ",", ".") & """}},"

                                    ' Adds one row per section to dictionaryCheck. Its key joins
                                    ' year, booking, approval number, section key, the dicMittel
                                    ' and dicWab lookups, the section quantity divided by
                                    ' dicWab(key) and multiplied by 10000, and Datum. Its value is
                                    ' the section quantity. Both lookups are indexed by the
                                    ' approval number and the section key.
                                    dictionaryCheck.Add(wnr.ToString & "_" & buchnr & "_" & rs.Fields("Zulassungsnr").Value & "_" & key & "_" & dicMittel(rs.Fields("Zulassungsnr").Value) & "_" & dicWab(key) & "_" & dosierung / 100 * Dict(key) / dicWab(key) * 10000 & "_" & Datum, dosierung / 100 * Dict(key))
                                Next
                                JsonArray = Mid(JsonArray, 1, JsonArray.Length - 1)
                                JsonArray = """Collections"": { ""Bepflanzung"": { ""Data"" : [ " & JsonArray
                                JsonArray = JsonArray & "]}}},"
                                mEintrag = mEintrag & JsonArray
                                ' Products other than foliar ones go to mArrB, which becomes the
                                ' Mittel collection.
                                mArrB = mArrB & mEintrag
                                JsonArray = ""
                                mEintrag = ""
                                WGU_Wirkungnichts = ""

                            Else
                                For Each key As String In Dict.Keys
                                    ' For other associations Dict holds fractions, so the section
                                    ' quantity is dosierung × factor: 6 × 0.25 gives 1.5, the same
                                    ' result as the VOG path.
                                    dictionaryCheck.Add(wnr.ToString & "_" & buchnr & "_" & rs.Fields("Zulassungsnr").Value & "_" & key & "_" & dicMittel(rs.Fields("Zulassungsnr").Value) & "_" & dicWab(key) & "_" & dosierung / 1 * Dict(key) / dicWab(key) * 10000 & "_" & Datum, dosierung / 1 * Dict(key))

                                Next
                                ' Closes the Mittel element after its reason codes.
                                mittA = mittA & EinsGr & "</Mittel>"
                            End If


                        End If
                    End If

                    rs.MoveNext()
                Loop
            End If
            ' All products are read; the VOG lists are now wrapped and joined.
            rs.Close()
            '-----------------------------------------------------------------
            If verband = "VOG" Then

                ' Cuts the last comma of the Mittel entries and wraps them as the Mittel
                ' collection.
                If mArrB <> "" Then
                    mArrB = Mid(mArrB, 1, mArrB.Length - 1)
                    mArrB = """Mittel"": { ""Data"" : [" & mArrB & "]}"

                End If
                ' The Blattduenger collection gets a leading comma only when a Mittel collection
                ' stands before it. When both lists are empty, the record ends with the comma
                ' after the section part.
                If mArr <> "" Then
                    mArr = Mid(mArr, 1, mArr.Length - 1)
                    If mArrB <> "" Then
                        mArr = ",""Blattduenger"": { ""Data"" : [" & mArr & "]}"
                    Else
                        mArr = """Blattduenger"": { ""Data"" : [" & mArr & "]}"
                    End If


                End If


            End If

            ' Only the XML path can reach here with an empty section part, meaning no GAP section
            ' matched.
            If WGU_Wirkung = "" Then
                Return ""
            Else
                ' Rebuilt from year, month and day so that CDate yields the date without its time
                ' of day.
                datumstring = Datum.Year & "-" & Datum.Month & "-" & Datum.Day
                ' When the checkbox is ticked, the concentration is forced to 1 for GARVIVO and VOG.
                ' Other associations keep the value passed in.
                If IstNullB(chk1Konz.Checked) = True And verband = "GARVIVO" Then
                    Konzentration = 1
                ElseIf IstNullB(chk1Konz.Checked) = True And verband = "VOG" Then
                    Konzentration = 1
                End If
                ' VOG gets a JSON record and every other association an XML element.
                If verband = "VOG" Then

                    ' Cuts the comma after the Witterung block; the comma added just after it then
                    ' separates the sections from the product lists.
                    WGU_Wirkung = Mid(WGU_Wirkung, 1, WGU_Wirkung.Length - 1)

                    ' AnwendungID is buchnr, an underscore and bcode. Bruehmenge is written as a
                    ' number with a dot, while Konzentration is written as a quoted string.
                    Erg = "{""Fields"" : {""AnwendungID"" : """ & buchnr & "_" & bcode & """,""Datum"" : """ & CDate(datumstring).ToString("yyyy-MM-dd") & """,""KeineBehandlungDurchgefuehrt"" : false,""AnwenderCode"" : """ & anCode & """,""GeraetCode"" : """ & geCode & """,""AusbringungsmethodeCode"" : """ & ausbringung & """,""Bruehmenge"" : " & Replace(gesamthl, ",", ".") & ",""Konzentration"" : """ & Konzentration & """},"
                    Erg = Erg & WGU_Wirkung & "," & mArrB & mArr
                    ' Closes the Collections object and the record, ending with a comma like the
                    ' inner entries.
                    Erg = Erg & "}},"

                Else

                    ' A given weather code is used as it is; otherwise one is picked at random.
                    If Not (IstNull(witterung) = "") Then
                        Witterungsstring = "<WitterungCode>" & witterung & "</WitterungCode>"
                    Else
                        ' Random.Next(1, 4) returns 1, 2 or 3, so one of the three codes is always
                        ' assigned.
                        randomwert = rannum.Next(1, 4)
                        If randomwert = 1 Then
                            witterung = "101"
                        ElseIf randomwert = 2 Then
                            witterung = "102"
                        ElseIf randomwert = 3 Then
                            witterung = "104"
                        End If


                        Witterungsstring = "<WitterungCode>" & witterung & "</WitterungCode>"
                    End If
                    ' ID is buchnr followed directly by wnr, with no separator (booking 42 in year
                    ' 7 gives 427). "&" in Anmerkung is replaced by "+" here. Sections come before
                    ' Mittel and then BD elements.
                    Erg = Erg & "<Pflanzenschutz><ID>" & buchnr & wnr & "</ID>" & "<Datum>" & CDate(datumstring).ToString("s") & "</Datum>" & "<DatumBis>" & CDate(datumstring).ToString("s") & "</DatumBis>" & "<AusbringungsmethodeCode>" & ausbringung & "</AusbringungsmethodeCode>" & "<GeraetCode>" & geCode & "</GeraetCode>" & Witterungsstring & "<AnwenderCode>" & anCode & "</AnwenderCode>" & "<Bruehmenge>" & Replace(gesamthl, ",", ".") & "</Bruehmenge>" & "<Konzentration>" & Konzentration & "</Konzentration>" & "<Anmerkung>" & Replace(Anmerkung, "&", "+") & "</Anmerkung>" & WGU_Wirkung & "" & mittA & "" & mArr & "</Pflanzenschutz>"
                End If
                massnahmeschicken = Erg
            End If



        ElseIf sCode = "Herbizid" Then
            ' Collects the herbicide area of the non-VOG sections.
            flaech = 0
            ' Like the plant-protection section query, but also reads the herbicide area and strip
            ' of each section.
            table = "SELECT Wiesenabschnitte.VerbandCode, wiesenabschnitte.herbizidflaeche, Wiesenabschnitte.UUID, wiesenabschnitte.gap, BuchungWiesenabschnitte.hl, wiesenabschnitte.herbizidstreifen, BuchungWiesenabschnitte.Buchungsnr,"
            table = table & " BuchungWiesenabschnitte.Wirtschaftsjahr,  BuchungWiesenabschnitte.flaeche"
            table = table & " FROM (BuchungWiesenabschnitte INNER JOIN"
            table = table & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            table = table & " WHERE (BuchungWiesenabschnitte.Buchungsnr = " & buchnr & ") AND (BuchungWiesenabschnitte.Wirtschaftsjahr = " & wnr & ") and " & swiesen & " AND (Wiesenabschnitte.Gap = " & IstTrue(True) & ")"
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True
                    If verband = "VOG" Then
                        If gesamthl = rs.Fields("hl").Value Then
                            kodiert = 100

                        Else
                            kodiert = 100 / (gesamthl / rs.Fields("hl").Value)
                        End If
                        ' Two decimals here: with 12 hl in total and 5 hl on a section, 100 / 2.4
                        ' gives 41.67.
                        kodiert = Math.Round(kodiert, 2)

                        WGU_Wirkung = WGU_Wirkung & "{""Fields"" : {" & """Aufteilungsschluessel"":" & Replace(kodiert, ",", ".") & "," & """BepflanzungUUID"":""" & rs.Fields("UUID").Value & """," & """Bruehmenge"":""" & Replace(rs.Fields("hl").Value, ",", ".") & """}},"
                        Dict.Add(rs.Fields("UUID").Value, kodiert)

                    Else


                        kodiert = 1 / (gesamthl / rs.Fields("hl").Value)
                        kodiert = Math.Round(kodiert, 8)
                        Dict.Add(rs.Fields("VerbandCode").Value, kodiert)

                        ' Both areas pass through IstNullN before being written, so a missing
                        ' field is not inserted as a null value.
                        WGU_Wirkung = WGU_Wirkung & "<WA><Code>" & rs.Fields("Verbandcode").Value & "</Code><Faktor>" & Replace(kodiert, ",", ".") & "</Faktor><BehandelteFlaeche>" & Replace(IstNullN(rs.Fields("flaeche").Value), ",", ".") & "</BehandelteFlaeche><HerbizidFlaeche>" & Replace(IstNullN(rs.Fields("herbizidflaeche").Value), ",", ".") & "</HerbizidFlaeche></WA>"

                        flaech = flaech + IstNullN(rs.Fields("herbizidflaeche").Value)
                    End If

                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            ' The same Bepflanzung and fixed Witterung wrapping as in the plant-protection branch.
            If verband = "VOG" Then
                WGU_Wirkung = Mid(WGU_Wirkung, 1, WGU_Wirkung.Length - 1)
                WGU_Wirkung = """Collections"": { ""Bepflanzung"": { ""Data"" : [" & WGU_Wirkung & "]},"
                WGU_Wirkung = WGU_Wirkung & """Witterung"": { ""Data"" : [ { ""Fields"" : {""WitterungCode"": ""5"" }}]},"
            End If


            '------------------------------------------------------------------------ TEIL 1 und TEIL 2
            table = "SELECT BuchungMittel.Menge_hl AS Dosierung, Mittel.mittelcodevb AS Zulassungsnr, Mittel.lastchange, mittel.handelsregisternr, Einheiten.Bezeichnung as Einheitbez, Einheiten.VerbandCode AS DosierungsEinheitCode,"
            table = table & " BuchungMittel.Konzentration, BuchungMittel.Menge, Mittel.Mittelart, Buchung.BuchungsartCode,"
            table = table & " BuchungMittel.Wirtschaftsjahr, buchungmittel.mittelcode, BuchungMittel.Buchungsnr, Mittel.Bezeichnung"
            table = table & " FROM (((BuchungMittel INNER JOIN"
            table = table & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            table = table & " Einheiten ON Mittel.Einheitnr = Einheiten.Code) INNER JOIN"
            table = table & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
            ' Only herbicide bookings (type 6) are read.
            table = table & " WHERE (BuchungMittel.Buchungsnr = " & buchnr & ") AND (BuchungMittel.Wirtschaftsjahr = " & wnr & ") AND (Buchung.BuchungsartCode = '6')"
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True

                    If IstNull((rs.Fields("Mittelart").Value)) = "" Then
                        MsgBox("Das Mittel '" & rs.Fields("Bezeichnung").Value & " hat keine zugeordnete Mittelart !", vbCritical, "Kontrolle Mittelart")
                        rs.Close()
                        Return ""
                    End If
                    ' Foliar products here are written only as XML BD elements into mArr; the VOG
                    ' record of this branch writes only mArrB, so they do not appear in it.
                    If rs.Fields("Mittelart").Value = 5 Or rs.Fields("Mittelart").Value = 6 Or rs.Fields("Mittelart").Value = 7 Then
                        MEinheit = rs.Fields("dosierungseinheitcode").Value
                        dosierung = IstNullN(rs.Fields("Dosierung").Value) * gesamthl
                        ' For unit codes 1 to 5 and 11 the quantity is divided by 1000: 0.5 per hl
                        ' × 12 hl = 6 becomes 0.006.
                        If MEinheit = "1" Or MEinheit = "2" Or MEinheit = "3" Or MEinheit = "4" Or MEinheit = "5" Or MEinheit = "11" Then
                            dosierung = dosierung / 1000
                        End If

                        EinheitKod = IstNull(rs.Fields("Einheitbez").Value)

                        If verband = "GARVIVO" Then
                            If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                                EinheitKod = "7"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                                EinheitKod = "9"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                                EinheitKod = "6"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                                EinheitKod = "10"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                                EinheitKod = "13"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                                EinheitKod = "17"
                            End If
                        Else
                            If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                                EinheitKod = "ML"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                                EinheitKod = "KG"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                                EinheitKod = "G"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                                EinheitKod = "L"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                                EinheitKod = "ST"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "T" Then
                                EinheitKod = "ST"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                                EinheitKod = "ST"
                            End If
                        End If


                        '---------------------


                        dosierung = Math.Round(dosierung, 3)

                        ' Quantity floor as in the other branches; leaving here returns the empty
                        ' string.
                        If dosierung <= 0.0001 Then
                            MsgBox("Kontrollieren Sie bitte Buchung Nr.: " & rs.Fields("Buchungsnr").Value & "/" & rs.Fields("Wirtschaftsjahr").Value & " auf die eingesetzte Mittelmenge !", vbCritical, "Buchungen kontrollieren!")
                            Exit Function
                        End If

                        ' Unlike the plant-protection branch, herbicide BD elements carry no
                        ' MengeEinheitCode.
                        mArr = mArr & "<BD><Code>" & rs.Fields("handelsregisternr").Value & "</Code>" & "<Menge>" & Replace(dosierung, ",", ".") & "</Menge>"

                        'Teil 3
                        table = "SELECT BuchungMittelEinsatzgrund.Buchungsnr, BuchungMittelEinsatzgrund.Wirtschaftsjahr, BuchungMittelEinsatzgrund.Mittelcode,"
                        table = table & " Einsatzgrund.VerbandCode, BuchungMittelEinsatzgrund.Einsatzgrund"
                        table = table & " FROM (BuchungMittelEinsatzgrund INNER JOIN"
                        table = table & " Einsatzgrund ON BuchungMittelEinsatzgrund.Einsatzgrundcode = Einsatzgrund.Code)"
                        table = table & " WHERE (BuchungMittelEinsatzgrund.Buchungsnr = " & buchnr & ") AND (BuchungMittelEinsatzgrund.Wirtschaftsjahr = " & wnr & ") AND"
                        table = table & " (BuchungMittelEinsatzgrund.Mittelcode = '" & Replace(rs.Fields("mittelcode").Value & "", "'", "''") & "')"
                        EinsGr = ""
                        rsMitt.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                        If rsMitt.EOF = False And rsMitt.BOF = False Then
                            Do Until rsMitt.EOF = True
                                EinsGr = EinsGr & "<Grund><Code>" & rsMitt.Fields("VerbandCode").Value & "</Code></Grund>"
                                rsMitt.MoveNext()
                            Loop
                        End If
                        rsMitt.Close()
                        ' Closes the BD element after its reason codes.
                        mArr = mArr & EinsGr & "</BD>"

                    Else

                        MEinheit = rs.Fields("dosierungseinheitcode").Value
                        ' Other products are scaled by the total volume with no unit division.
                        dosierung = IstNullN(rs.Fields("Dosierung").Value) * gesamthl
                        EinheitKod = IstNull(rs.Fields("Einheitbez").Value)
                        If verband = "GARVIVO" Then
                            If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                                EinheitKod = "7"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                                EinheitKod = "9"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                                EinheitKod = "6"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                                EinheitKod = "10"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                                EinheitKod = "13"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                                EinheitKod = "17"
                            End If
                        Else

                            If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                                EinheitKod = "ML"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                                EinheitKod = "KG"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                                EinheitKod = "G"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                                EinheitKod = "L"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                                EinheitKod = "ST"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "T" Then
                                EinheitKod = "ST"
                            ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                                EinheitKod = "ST"
                            End If
                        End If

                        dosierung = Math.Round(dosierung, 3)

                        If dosierung <= 0.0001 Then
                            MsgBox("Kontrollieren Sie bitte Buchung Nr.: " & rs.Fields("Buchungsnr").Value & "/" & rs.Fields("Wirtschaftsjahr").Value & " auf die eingesetzte Mittelmenge !", vbCritical, "Buchungen kontrollieren!")
                            Exit Function
                        End If

                        ' The VOG entry needs the product's last-change stamp in sortable form.
                        If verband = "VOG" Then

                            lastchange = rs.Fields("lastchange").Value
                            msg = lastchange.ToString("s")

                            'Mittelliste
                            mEintrag = "{ ""Fields"" : {""MittelCode"":""" & rs.Fields("Zulassungsnr").Value & """," & """Menge"":" & Replace(dosierung, ",", ".") & "," & """EinheitCode"":""" & EinheitKod & """," & """Position"":" & daysOffset & "," & """MittelLetzteAenderungSBR"": """ & msg & ""","

                        Else
                            ' XML Mittel element, left open for the reason codes.
                            mittA = mittA & "<Mittel><Code>" & rs.Fields("Zulassungsnr").Value & "</Code>" & "<Menge>" & Replace(dosierung, ",", ".") & "</Menge><MengeEinheitCode>" & EinheitKod & "</MengeEinheitCode>"

                        End If

                        ' Position grows only for products outside the foliar group in this
                        ' branch.
                        daysOffset = daysOffset + 10


                        'Teil 3
                        table = "SELECT BuchungMittelEinsatzgrund.Buchungsnr, BuchungMittelEinsatzgrund.Wirtschaftsjahr, BuchungMittelEinsatzgrund.Mittelcode,"
                        table = table & " Einsatzgrund.VerbandCode, BuchungMittelEinsatzgrund.Einsatzgrund"
                        table = table & " FROM (BuchungMittelEinsatzgrund INNER JOIN"
                        table = table & " Einsatzgrund ON BuchungMittelEinsatzgrund.Einsatzgrundcode = Einsatzgrund.Code)"
                        table = table & " WHERE (BuchungMittelEinsatzgrund.Buchungsnr = " & buchnr & ") AND (BuchungMittelEinsatzgrund.Wirtschaftsjahr = " & wnr & ") AND"
                        table = table & " (BuchungMittelEinsatzgrund.Mittelcode = '" & Replace(rs.Fields("mittelcode").Value & "", "'", "''") & "')"
                        EinsGr = ""
                        rsMitt.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                        If rsMitt.EOF = False And rsMitt.BOF = False Then
                            Do Until rsMitt.EOF = True
                                If verband = "VOG" Then

                                    WGU_Wirkungnichts = """WirkungCode"":""" & rsMitt.Fields("VerbandCode").Value & """"
                                Else
                                    EinsGr = EinsGr & "<Grund><Code>" & rsMitt.Fields("VerbandCode").Value & "</Code></Grund>"
                                End If
                                rsMitt.MoveNext()
                            Loop
                        End If
                        rsMitt.Close()

                        ' The same entry closing and percentage split per section as in the
                        ' plant-protection branch.
                        If verband = "VOG" Then

                            mEintrag = mEintrag & WGU_Wirkungnichts & "},"

                            For Each key As String In Dict.Keys

                                JsonArray = JsonArray & "{ ""Fields"" : {""BepflanzungUUID"":""" & key & """," & """Menge"":""" & Replace((dosierung / 100) * Dict(key), ",", ".") & """}},"

                                ' Adds the same kind of per-section row to dictionaryCheck as in
                                ' the plant-protection branch.
                                dictionaryCheck.Add(wnr.ToString & "_" & buchnr & "_" & rs.Fields("Zulassungsnr").Value & "_" & key & "_" & dicMittel(rs.Fields("Zulassungsnr").Value) & "_" & dicWab(key) & "_" & dosierung / 100 * Dict(key) / dicWab(key) * 10000 & "_" & Datum, dosierung / 100 * Dict(key))
                            Next
                            JsonArray = Mid(JsonArray, 1, JsonArray.Length - 1)
                            JsonArray = """Collections"": { ""Bepflanzung"": { ""Data"" : [ " & JsonArray
                            JsonArray = JsonArray & "]}}},"
                            mEintrag = mEintrag & JsonArray
                            mArrB = mArrB & mEintrag
                            JsonArray = ""
                            mEintrag = ""
                            WGU_Wirkungnichts = ""

                        Else

                            For Each key As String In Dict.Keys
                                dictionaryCheck.Add(wnr.ToString & "_" & buchnr & "_" & rs.Fields("Zulassungsnr").Value & "_" & key & "_" & dicMittel(rs.Fields("Zulassungsnr").Value) & "_" & dicWab(key) & "_" & dosierung / 1 * Dict(key) / dicWab(key) * 10000 & "_" & Datum, dosierung / 100 * Dict(key))
                            Next

                            ' Closes the Mittel element after its reason codes.
                            mittA = mittA & EinsGr & "</Mittel>"
                        End If
                    End If
                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            If verband = "VOG" Then

                ' Runs whether or not products were found. Only a filled list has a trailing comma
                ' to cut, so a record whose products all went to mArr (foliar fertiliser, Mittelart
                ' 5 to 7) gets an empty Mittel list.
                If mArrB <> "" Then mArrB = Mid(mArrB, 1, mArrB.Length - 1)
                mArrB = """Mittel"": { ""Data"" : [" & mArrB & "]}"

            End If


            '---------------------------------------------------------------------------------------------------------------------------------------------
            If WGU_Wirkung = "" Then
                ' Reached only for other associations with no matching section.
                Return ""
            Else


                ' Drops the time of day before the date is formatted.
                datumstring = Datum.Year & "-" & Datum.Month & "-" & Datum.Day

                If IstNullB(chk1Konz.Checked) = True And verband = "GARVIVO" Then
                    Konzentration = 1
                ElseIf IstNullB(chk1Konz.Checked) = True And verband = "VOG" Then
                    Konzentration = 1
                End If

                If verband = "VOG" Then

                    ' Cuts the comma after the Witterung block before the product list is joined.
                    WGU_Wirkung = Mid(WGU_Wirkung, 1, WGU_Wirkung.Length - 1)

                    ' Same header as the plant-protection record, including Bruehmenge and
                    ' Konzentration.
                    Erg = "{""Fields"" : {""AnwendungID"" : """ & buchnr & "_" & bcode & """,""Datum"" : """ & CDate(datumstring).ToString("yyyy-MM-dd") & """,""KeineBehandlungDurchgefuehrt"" : false,""AnwenderCode"" : """ & anCode & """,""GeraetCode"" : """ & geCode & """,""AusbringungsmethodeCode"" : """ & ausbringung & """,""Bruehmenge"" : " & Replace(gesamthl, ",", ".") & ",""Konzentration"" : """ & Konzentration & """},"
                    ' Only the Mittel collection is joined; there is no Blattduenger collection in
                    ' herbicide records.
                    Erg = Erg & WGU_Wirkung & "," & mArrB
                    Erg = Erg & "}},"

                Else

                    If Not (IstNull(witterung) = "") Then
                        Witterungsstring = "<WitterungCode>" & witterung & "</WitterungCode>"
                    Else
                        ' One of three weather codes is chosen when none was given.
                        randomwert = rannum.Next(1, 4)
                        If randomwert = 1 Then
                            witterung = "101"
                        ElseIf randomwert = 2 Then
                            witterung = "102"
                        ElseIf randomwert = 3 Then
                            witterung = "104"
                        End If


                        Witterungsstring = "<WitterungCode>" & witterung & "</WitterungCode>"

                    End If
                    ' The Herbizideinsatz element has no Konzentration, and Anmerkung is inserted
                    ' without replacing "&".
                    Erg = Erg & "<Herbizideinsatz><ID>" & buchnr & wnr & "</ID>" & "<Datum>" & CDate(datumstring).ToString("s") & "</Datum>" & "<DatumBis>" & CDate(datumstring).ToString("s") & "</DatumBis>" & "<AusbringungsmethodeCode>" & ausbringung & "</AusbringungsmethodeCode>" & "<GeraetCode>" & geCode & "</GeraetCode>" & Witterungsstring & "<AnwenderCode>" & anCode & "</AnwenderCode>" & "<Bruehmenge>" & Replace(gesamthl, ",", ".") & "</Bruehmenge>" & "<Anmerkung>" & Anmerkung & "</Anmerkung>" & WGU_Wirkung & "" & mittA & "" & mArr & "</Herbizideinsatz>"
                End If

                massnahmeschicken = Erg
            End If

        ElseIf sCode = "Duenger" Then


            ' Fertiliser sections are read with their treated area; the split below uses area
            ' instead of hl.
            table = "SELECT Wiesenabschnitte.VerbandCode, wiesenabschnitte.gap, wiesenabschnitte.UUID, BuchungWiesenabschnitte.Flaeche, BuchungWiesenabschnitte.hl, wiesenabschnitte.herbizidstreifen, BuchungWiesenabschnitte.Buchungsnr,"
            table = table & " BuchungWiesenabschnitte.Wirtschaftsjahr"
            table = table & " FROM (BuchungWiesenabschnitte INNER JOIN"
            table = table & " Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            table = table & " WHERE (BuchungWiesenabschnitte.Buchungsnr = " & buchnr & ") AND (BuchungWiesenabschnitte.Wirtschaftsjahr = " & wnr & ") and " & swiesen & " AND (Wiesenabschnitte.Gap = " & IstTrue(True) & ")"
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            ' Debug.Print only writes the query to the debug output in debug builds.
            Debug.Print(table)
            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True
                    If verband = "VOG" Then
                        ' Split by area: a section of 0.5 out of a total of 2 gives 100 / 4 = 25.
                        If Gesamtflaeche = rs.Fields("flaeche").Value Then
                            kodiert = 100

                        Else
                            kodiert = 100 / (Gesamtflaeche / rs.Fields("flaeche").Value)
                        End If
                        kodiert = Math.Round(kodiert, 2)
                        ' Fertiliser entries carry no Bruehmenge, unlike the spray branches.
                        WGU_Wirkung = WGU_Wirkung & "{""Fields"" : {" & """Aufteilungsschluessel"":" & Replace(kodiert, ",", ".") & "," & """BepflanzungUUID"":""" & rs.Fields("UUID").Value & """}},"
                        Dict.Add(rs.Fields("UUID").Value, kodiert)
                    Else
                        ' Fraction for other associations: 0.5 out of 2 gives 0.25.
                        kodiert = 1 / (Gesamtflaeche / rs.Fields("flaeche").Value)
                        kodiert = Math.Round(kodiert, 8)
                        Dict.Add(rs.Fields("VerbandCode").Value, kodiert)
                        WGU_Wirkung = WGU_Wirkung & "<WA><Code>" & rs.Fields("Verbandcode").Value & "</Code><Faktor>" & Replace(kodiert, ",", ".") & "</Faktor><BehandelteFlaeche>" & Replace(rs.Fields("flaeche").Value, ",", ".") & "</BehandelteFlaeche></WA>"
                    End If
                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            ' The same Bepflanzung and fixed Witterung wrapping as the other VOG branches.
            If verband = "VOG" Then
                WGU_Wirkung = Mid(WGU_Wirkung, 1, WGU_Wirkung.Length - 1)
                WGU_Wirkung = """Collections"": { ""Bepflanzung"": { ""Data"" : [" & WGU_Wirkung & "]},"
                WGU_Wirkung = WGU_Wirkung & """Witterung"": { ""Data"" : [ { ""Fields"" : {""WitterungCode"": ""5"" }}]},"
            End If


            ' Total area stored on the fertiliser booking; it stays 0 if the booking row is not
            ' found.
            Dim gDung As Single = 0.0

            rs.Open("Select gesamtflaeche from buchung WHERE (buchung.Buchungsnr = " & buchnr & ") AND (buchung.Wirtschaftsjahr = " & wnr & ") AND (Buchung.BuchungsartCode = '5')", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False And rs.BOF = False Then gDung = rs.Fields("gesamtflaeche").Value
            rs.Close()

            ' In this branch the Zulassungsnr alias is the handelsregisternr column.
            table = "SELECT BuchungMittel.Menge_hl AS Dosierung, Mittel.handelsregisternr AS Zulassungsnr, Mittel.lastchange, Einheiten.Bezeichnung as Einheitbez, Einheiten.VerbandCode AS DosierungsEinheitCode,"
            table = table & " BuchungMittel.Konzentration, BuchungMittel.Menge, Mittel.Mittelart, Buchung.BuchungsartCode,"
            table = table & " BuchungMittel.Wirtschaftsjahr, buchungmittel.mittelcode, BuchungMittel.Buchungsnr, Mittel.Bezeichnung"
            table = table & " FROM (((BuchungMittel INNER JOIN"
            table = table & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
            table = table & " Einheiten ON Mittel.Einheitnr = Einheiten.Code) INNER JOIN"
            table = table & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
            table = table & " WHERE (BuchungMittel.Buchungsnr = " & buchnr & ") AND (BuchungMittel.Wirtschaftsjahr = " & wnr & ") AND (Buchung.BuchungsartCode = '5')"
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True

                    ' A fertiliser with no type stops the record after closing the recordset.
                    If IstNull((rs.Fields("Mittelart").Value)) = "" Then
                        MsgBox("Der Dünger '" & rs.Fields("Bezeichnung").Value & " hat keine zugeordnete Düngerart !", vbCritical, "Kontrolle Düngerart")
                        rs.Close()
                        Return ""
                    End If
                    MEinheit = rs.Fields("dosierungseinheitcode").Value
                    ' Rescales the booked amount from the booking's stored area to the area passed
                    ' in: 200 / 4 × 2 gives 100.
                    dosierung = rs.Fields("Menge").Value / gDung * Gesamtflaeche
                    dosierung = Math.Round(dosierung, 3)
                    EinheitKod = IstNull(rs.Fields("Einheitbez").Value)

                    If verband = "GARVIVO" Then
                        If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                            EinheitKod = "7"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                            EinheitKod = "9"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                            EinheitKod = "6"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                            EinheitKod = "10"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                            EinheitKod = "13"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                            EinheitKod = "17"
                        End If
                    Else
                        If UCase(Mid(EinheitKod, 1, 1)) = "M" Then
                            EinheitKod = "ML"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "K" Then
                            EinheitKod = "KG"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "G" Then
                            EinheitKod = "G"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "L" Then
                            EinheitKod = "L"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "S" Then
                            EinheitKod = "ST"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "T" Then
                            EinheitKod = "ST"
                        ElseIf UCase(Mid(EinheitKod, 1, 1)) = "D" Then
                            EinheitKod = "ST"
                        End If

                    End If
                    ' The fertiliser entry closes its Fields object right away, since no reason
                    ' code is added.
                    If verband = "VOG" Then
                        lastchange = rs.Fields("lastchange").Value
                        msg = lastchange.ToString("s")


                        mEintrag = "{ ""Fields"" : {""MittelCode"":""" & rs.Fields("Zulassungsnr").Value & """," & """Menge"":" & Replace(dosierung, ",", ".") & "," & """EinheitCode"":""" & EinheitKod & """," & """Position"":" & daysOffset & "," & """MittelLetzteAenderungSBR"": """ & msg & """},"

                    Else
                        ' The Duenger element stays open until after the sections are handled
                        ' below.
                        mittA = mittA & "<Duenger><Code>" & rs.Fields("Zulassungsnr").Value & "</Code>" & "<Menge>" & Replace(dosierung, ",", ".") & "</Menge><MengeEinheitCode>" & EinheitKod & "</MengeEinheitCode>"

                    End If

                    ' Every fertiliser advances Position by 10.
                    daysOffset = daysOffset + 10

                    If verband = "VOG" Then

                        ' Per-section amount by percentage: 100 / 100 × 25 gives 25.
                        For Each key As String In Dict.Keys
                            JsonArray = JsonArray & "{ ""Fields"" : {""BepflanzungUUID"":""" & key & """," & """Menge"":""" & Replace((dosierung / 100) * Dict(key), ",", ".") & """}},"
                        Next
                        JsonArray = Mid(JsonArray, 1, JsonArray.Length - 1)
                        JsonArray = """Collections"": { ""Bepflanzung"": { ""Data"" : [ " & JsonArray
                        JsonArray = JsonArray & "]}}},"
                        mEintrag = mEintrag & JsonArray
                        ' All fertilisers go to the Mittel collection; there is no foliar split
                        ' here.
                        mArrB = mArrB & mEintrag
                        JsonArray = ""
                        mEintrag = ""
                        WGU_Wirkungnichts = ""

                    Else
                        ' Closes the Duenger element; XML fertilisers carry no reason codes.
                        mittA = mittA & "</Duenger>"
                    End If

                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            ' Cuts the last comma if any entry exists, then wraps the list. An empty list still
            ' gives an empty Mittel collection.
            If verband = "VOG" Then

                If mArrB <> "" Then mArrB = Mid(mArrB, 1, mArrB.Length - 1)
                mArrB = """Mittel"": { ""Data"" : [" & mArrB & "]}"
            End If

            '---------------------------------------------------------------------------------------------------------------------------------------------
            If WGU_Wirkung = "" Then
                ' Reached only for other associations with no matching section.
                Return ""
            Else


                datumstring = Datum.Year & "-" & Datum.Month & "-" & Datum.Day
                If verband = "VOG" Then

                    WGU_Wirkung = Mid(WGU_Wirkung, 1, WGU_Wirkung.Length - 1)

                    ' The fertiliser header has no Bruehmenge or Konzentration.
                    Erg = "{""Fields"" : {""AnwendungID"" : """ & buchnr & "_" & bcode & """,""Datum"" : """ & CDate(datumstring).ToString("yyyy-MM-dd") & """,""KeineBehandlungDurchgefuehrt"" : false,""AnwenderCode"" : """ & anCode & """,""GeraetCode"" : """ & geCode & """,""AusbringungsmethodeCode"" : """ & ausbringung & """},"
                    ' The section part, with the comma after Witterung cut above, is joined to the
                    ' Mittel collection by a comma.
                    Erg = Erg & WGU_Wirkung & "," & mArrB
                    Erg = Erg & "}},"

                Else

                    If Not (IstNull(witterung) = "") Then
                        Witterungsstring = "<WitterungCode>" & witterung & "</WitterungCode>"
                    Else
                        ' Random weather code as in the other XML branches.
                        randomwert = rannum.Next(1, 4)
                        If randomwert = 1 Then
                            witterung = "101"
                        ElseIf randomwert = 2 Then
                            witterung = "102"
                        ElseIf randomwert = 3 Then
                            witterung = "104"
                        End If


                        Witterungsstring = "<WitterungCode>" & witterung & "</WitterungCode>"
                    End If
                    ' Duengung holds only the sections and the Duenger elements.
                    Erg = Erg & "<Duengung><ID>" & buchnr & wnr & "</ID>" & "<Datum>" & CDate(datumstring).ToString("s") & "</Datum>" & "<DatumBis>" & CDate(datumstring).ToString("s") & "</DatumBis>" & "<AusbringungsmethodeCode>" & ausbringung & "</AusbringungsmethodeCode>" & "<GeraetCode>" & geCode & "</GeraetCode>" & Witterungsstring & "<AnwenderCode>" & anCode & "</AnwenderCode>" & "<Anmerkung>" & Anmerkung & "</Anmerkung>" & WGU_Wirkung & "" & mittA & "</Duengung>"

                End If

                massnahmeschicken = Erg
            End If

        ElseIf sCode = "Oeko" Then
            ' The first pass over the measure's GAP sections only adds up their area.
            table = "SELECT MassnahmenWiesenabschnitte.Code, MassnahmenWiesenabschnitte.Wirtschaftsjahr, Wiesenabschnitte.VerbandCode, Wiesenabschnitte.flaeche"
            table = table & " FROM (MassnahmenWiesenabschnitte INNER JOIN"
            table = table & " Wiesenabschnitte ON MassnahmenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            table = table & " WHERE (MassnahmenWiesenabschnitte.Code = '" & Replace(geCode, "'", "''") & "') AND (MassnahmenWiesenabschnitte.Wirtschaftsjahr = " & wnr & ") and " & swiesen & " AND (Wiesenabschnitte.Gap = " & IstTrue(True) & ")"
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True
                    ' The sum is added to the Gesamtflaeche passed in, so the caller's value is
                    ' part of the total used for the split.
                    Gesamtflaeche = Gesamtflaeche + rs.Fields("flaeche").Value

                    rs.MoveNext()
                Loop
            End If
            rs.Close()
            ' The second pass reads the same sections again, now also with UUID, to build the
            ' split.
            table = "SELECT MassnahmenWiesenabschnitte.Code, MassnahmenWiesenabschnitte.Wirtschaftsjahr, Wiesenabschnitte.VerbandCode, Wiesenabschnitte.flaeche, Wiesenabschnitte.UUID"
            table = table & " FROM (MassnahmenWiesenabschnitte INNER JOIN"
            table = table & " Wiesenabschnitte ON MassnahmenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            table = table & " WHERE (MassnahmenWiesenabschnitte.Code = '" & Replace(geCode, "'", "''") & "') AND (MassnahmenWiesenabschnitte.Wirtschaftsjahr = " & wnr & ") and " & swiesen & " AND (Wiesenabschnitte.Gap = " & IstTrue(True) & ")"
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True
                    If verband = "VOG" Then
                        If Gesamtflaeche = rs.Fields("flaeche").Value Then
                            kodiert = 100

                        Else
                            ' Share of the summed area: 0.5 out of 2 gives 25.
                            kodiert = 100 / (Gesamtflaeche / rs.Fields("flaeche").Value)
                        End If
                        kodiert = Math.Round(kodiert, 2)
                        WGU_Wirkung = WGU_Wirkung & "{""Fields"" : {" & """Aufteilungsschluessel"":" & Replace(kodiert, ",", ".") & "," & """BepflanzungUUID"":""" & rs.Fields("UUID").Value & """}},"
                        Dict.Add(rs.Fields("UUID").Value, kodiert)

                    Else
                        ' For other associations every section gets Faktor 1 and its own area;
                        ' Dict is not filled here.
                        WGU_Wirkung = WGU_Wirkung & "<WA><Code>" & rs.Fields("Verbandcode").Value & "</Code><Faktor>1</Faktor><BehandelteFlaeche>" & Replace(rs.Fields("flaeche").Value, ",", ".") & "</BehandelteFlaeche></WA>"
                    End If
                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            ' Wraps the Bepflanzung list and adds the fixed Witterung block, as in the other VOG
            ' branches.
            If verband = "VOG" Then
                WGU_Wirkung = Mid(WGU_Wirkung, 1, WGU_Wirkung.Length - 1)
                WGU_Wirkung = """Collections"": { ""Bepflanzung"": { ""Data"" : [" & WGU_Wirkung & "]},"
                WGU_Wirkung = WGU_Wirkung & """Witterung"": { ""Data"" : [ { ""Fields"" : {""WitterungCode"": ""5"" }}]},"
            End If

            ' Date without its time of day, used for every record built below.
            datumstring = Datum.Year & "-" & Datum.Month & "-" & Datum.Day
            '-------------------------------------------------------------------


            If verband = "VOG" Then
                ' Cuts the comma after the Witterung block so that the "}}," below closes the
                ' record directly.
                WGU_Wirkung = Mid(WGU_Wirkung, 1, WGU_Wirkung.Length - 1)
                ' Reads the measure items of geCode for the year; each row becomes its own record.
                table = "SELECT Massnahmenpunkte.code, Massnahmenpunkte.Wirtschaftsjahr, Massnahmenpunkte.massnahme"
                table = table & " FROM Massnahmenpunkte"
                table = table & " WHERE (Massnahmenpunkte.Code = '" & Replace(geCode, "'", "''") & "') AND (Massnahmenpunkte.Wirtschaftsjahr = " & wnr & ")"
                rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs.EOF = False And rs.BOF = False Then
                    Do Until rs.EOF = True
                        ' Needs geCode to be at least 15 characters long, or Mid gets a negative
                        ' length and throws. It drops the first character and the last 14, then
                        ' appends "_", bcode, "-" and the measure. A 20-character code keeps
                        ' characters 2 to 6.
                        Erg = Erg & "{""Fields"" : {" & """AnwendungID"" : """ & Mid(geCode, 2, geCode.Length - 15) & "_" & bcode & "-" & rs.Fields("massnahme").Value & """," & """Datum"" : """ & CDate(datumstring).ToString("yyyy-MM-dd") & """," & """AnwenderCode"" : """ & anCode & """," & """ArtCode"" : """ & rs.Fields("massnahme").Value & """},"
                        ' Every item record repeats the same section collections.
                        Erg = Erg & WGU_Wirkung & "}},"
                        rs.MoveNext()
                    Loop
                End If
                rs.Close()
            Else
                ' The XML path reads the same measure items.
                table = "SELECT Massnahmenpunkte.code, Massnahmenpunkte.Wirtschaftsjahr, Massnahmenpunkte.massnahme"
                table = table & " FROM Massnahmenpunkte"
                table = table & " WHERE (Massnahmenpunkte.Code = '" & Replace(geCode, "'", "''") & "') AND (Massnahmenpunkte.Wirtschaftsjahr = " & wnr & ")"
                rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs.EOF = False And rs.BOF = False Then
                    Do Until rs.EOF = True
                        ' One WeitereMassnahme per item, with the item's code as ID and its
                        ' massnahme as WeitereMassnahmeCode, followed by the WA elements.
                        Erg = Erg & "<WeitereMassnahme>" & "<ID>" & rs.Fields("code").Value & "</ID>" & "<Datum>" & CDate(datumstring).ToString("s") & "</Datum>" & "<DatumBis>" & CDate(datumstring).ToString("s") & "</DatumBis>" & "<WeitereMassnahmeCode>" & rs.Fields("massnahme").Value & "</WeitereMassnahmeCode>" & "<AnwenderCode>" & anCode & "</AnwenderCode>" & "<Anmerkung>" & Anmerkung & "</Anmerkung>" & WGU_Wirkung & "</WeitereMassnahme>"
                        rs.MoveNext()
                    Loop
                End If
                rs.Close()
            End If

            ' Finds every measure of year nWirtschaftsJahr that has a section matching swiesen,
            ' not only geCode. GROUP BY makes each measure appear once despite the join, and ORDER
            ' BY sorts by creation date.
            table = "SELECT Massnahmen.Code, Massnahmen.Wirtschaftsjahr, Massnahmen.Erstellungsdatum, massnahmen.gesendet"
            table = table & " FROM ((Massnahmen INNER JOIN"
            table = table & " MassnahmenWiesenabschnitte ON Massnahmen.Code = MassnahmenWiesenabschnitte.Code AND"
            table = table & " Massnahmen.Wirtschaftsjahr = MassnahmenWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            table = table & " Wiesenabschnitte ON MassnahmenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            table = table & " where " & swiesen & " and (MassnahmenWiesenabschnitte.wirtschaftsjahr =" & nWirtschaftsJahr & ")"
            table = table & " GROUP BY Massnahmen.Code, Massnahmen.Wirtschaftsjahr, Massnahmen.Erstellungsdatum, Gesendet"
            table = table & " ORDER BY Massnahmen.Erstellungsdatum"
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True
                    ' Reopens each measure row by year and code and sets gesendet to -1, the value
                    ' VB uses for True, then writes it back with Update.
                    rsMitt.Open("Select * from massnahmen where wirtschaftsjahr =" & rs.Fields("Wirtschaftsjahr").Value & " and code ='" & Replace(rs.Fields("Code").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    If rsMitt.EOF = False And rsMitt.BOF = False Then
                        rsMitt.Fields("gesendet").Value = -1
                        rsMitt.Update()
                    End If
                    rsMitt.Close()
                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            ' Returns the records even when none were built; this branch has no empty-section
            ' check.
            Return Erg

        ElseIf sCode = "Erntegang" Then
            Dim sDate As String = ""
            Dim eDate As String = ""

            ' Harvest rounds are always XML: one WA element per GAP section, carrying only the
            ' section code.
            table = "SELECT ErntegangWiesenabschnitte.Code, ErntegangWiesenabschnitte.Wirtschaftsjahr, Wiesenabschnitte.VerbandCode"
            table = table & " FROM (ErntegangWiesenabschnitte INNER JOIN"
            table = table & " Wiesenabschnitte ON ErntegangWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
            table = table & " WHERE (ErntegangWiesenabschnitte.Code = '" & Replace(geCode, "'", "''") & "') AND (ErntegangWiesenabschnitte.Wirtschaftsjahr = " & wnr & ") and " & swiesen & " AND (Wiesenabschnitte.Gap = " & IstTrue(True) & ")"
            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True
                    WGU_Wirkung = WGU_Wirkung & "<WA><Code>" & rs.Fields("Verbandcode").Value & "</Code></WA>"
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
            ' Reads the harvest round's start and end dates.
            table = "SELECT erntegang.code, erntegang.Wirtschaftsjahr, erntegang.erstellungsdatum, erntegang.enddatum"
            table = table & " FROM erntegang"
            table = table & " WHERE (erntegang.Code = '" & Replace(geCode, "'", "''") & "') AND (erntegang.Wirtschaftsjahr = " & wnr & ")"

            rs.Open(table, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do Until rs.EOF = True
                    ' Both dates pass through IstNullD before the time of day is dropped.
                    Dim starttDate As Date = IstNullD(rs.Fields("erstellungsdatum").Value)
                    Dim eeDate As Date = IstNullD(rs.Fields("enddatum").Value)
                    sDate = starttDate.Year & "-" & starttDate.Month & "-" & starttDate.Day
                    eDate = eeDate.Year & "-" & eeDate.Month & "-" & eeDate.Day

                    ' One Erntegang element per row, with DatumVon and DatumBis in sortable form,
                    ' followed by the section elements.
                    Erg = Erg & "<Erntegang><ID>" & rs.Fields("code").Value.ToString & "</ID>" & "<DatumVon>" & CDate(sDate).ToString("s") & "</DatumVon>" & "<DatumBis>" & CDate(eDate).ToString("s") & "</DatumBis>" & "<Anmerkung>" & Anmerkung & "</Anmerkung>" & WGU_Wirkung & "</Erntegang>"
                    rs.MoveNext()
                Loop
            End If
            rs.Close()


            Return Erg
        End If
        ' Reached only when sCode matches no branch; Erg is still the empty string then.
        Return Erg
    End Function

#End Region

End Class
