' Partial form class whose printing region builds a JSON fragment listing the irrigation systems
' of the meadows selected in grdWiesen. For each selected row, the system IDs linked to that
' meadow are queried. Each system's active, linked meadow sections are then queried, and the
' result becomes one JSON object with a Collections list of section UUIDs. The objects are joined
' in the shared field sJsonBewaesserungsanlagen, which is finally wrapped as a
' "Bewaesserungsanlage" member with a trailing comma. The query text depends on the connection
' conn and the setting sAccess.
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

#Region "Ausdruck"

    Private Sub BewaesserungsanlageZusammenstellen(ByVal betriebscode As String)

        Dim sAnlage, sSQL, sBewaesserungColl As String
        Dim nAnzahl As Integer
        Dim nAktiv As Integer
        Dim sBewaesserungstyp As String

        sSQL = ""

        nAktiv = 0

        sBewaesserungColl = ""
        sBewaesserungstyp = ""

        Dim rsBewaesserung As New ADODB.Recordset

        sAnlage = ""

        nAnzahl = 0

        Dim rsBewaesserungsanlagen As New ADODB.Recordset

        Dim i As Integer

        ' When sAccess is 1, active systems are matched with the flag value -1. Otherwise they are
        ' matched with 1, so the same query serves both ways of storing the flag.
        Select Case sAccess
            Case 1
                nAktiv = -1
            Case Else
                nAktiv = 1
        End Select

        sJsonBewaesserungsanlagen = ""

        ' The loop starts at row 1, so row 0 is never read. Only selected rows are processed, and
        ' column 0 must hold the meadow key that AnlageUUID is compared against.
        For i = 1 To grdWiesen.Rows.Count - 1

            If grdWiesen.Rows(i).Selected = True Then

                ' Single quotes in the key are doubled so the value stays inside its SQL string
                ' literal. The same escaping is used in the detail query.
                sSQL = "SELECT Name, BewaesserungsanlageID, AnlageUUID FROM Beregnungsanlagen WHERE (AnlageUUID ='" & Replace(grdWiesen.Item(i, 0) & "", "'", "''") & "')"

                rsBewaesserungsanlagen.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

                If rsBewaesserungsanlagen.EOF = False And rsBewaesserungsanlagen.BOF = False Then
                    Do
                        sSQL = "SELECT Beregnungsanlagen.Name, Beregnungsanlagen.BewaesserungsanlageID, Beregnungsanlagen.AnlageUUID, Beregnungsanlagen.GueltigAbErnte, Beregnungsanlagen.Oberkronenbewaesserung,"
                        sSQL = sSQL & " Beregnungsanlagen.aktiv, Beregnungsanlagen.Tropfbewaesserung, Beregnungsanlagen.TropfAbstandDuese, Beregnungsanlagen.TropfAnzahlDuesen, Beregnungsanlagen.TropfWassermengeProAbgabepunkt,"
                        sSQL = sSQL & " Beregnungsanlagen.OberLeitungsAbstand, Beregnungsanlagen.OberRegnerAbstand,"
                        sSQL = sSQL & " Beregnungsanlagen.OberWassermenge, Beregnungsanlagen.OberWassermengeProDuese, Beregnungsanlagen.OberDruckDuese, Beregnungsanlagen.OberDurchmesserDuese,"
                        sSQL = sSQL & " Beregnungsanlagen.OberAnzahlRegner, Wiesenabschnitte.Code, Wiesenabschnitte.BetriebsCode, Wiesenabschnitte.UUID as WabUUID, dwlWiesen.UUID, Wiesen.Wiesenname"
                        sSQL = sSQL & " FROM ((((Beregnungsanlagen INNER JOIN"
                        sSQL = sSQL & " BeregnungsanlagenWiesenabschnitte ON Beregnungsanlagen.BewaesserungsanlageID = BeregnungsanlagenWiesenabschnitte.Code) INNER JOIN"
                        sSQL = sSQL & " Wiesenabschnitte ON BeregnungsanlagenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code) INNER JOIN"
                        sSQL = sSQL & " Wiesen ON Beregnungsanlagen.AnlageUUID = Wiesen.Code) INNER JOIN"
                        sSQL = sSQL & " dwlWiesen ON Wiesen.Grundstuecksnr = dwlWiesen.Code)"
                        ' Rows are kept only if the system is active, has the current ID, and its
                        ' linked section belongs to the same meadow as the grid row. Each returned
                        ' row is one section, and the system's columns repeat on every row.
                        sSQL = sSQL & " WHERE (Beregnungsanlagen.Aktiv =" & nAktiv & ")  AND (Beregnungsanlagen.BewaesserungsanlageID = '" & Replace(rsBewaesserungsanlagen.Fields("BewaesserungsanlageID").Value & "", "'", "''") & "') AND (Wiesenabschnitte.Wiesencode = '" & Replace(grdWiesen.Item(i, 0) & "", "'", "''") & "') and (Beregnungsanlagen.AnlageUUID ='" & Replace(grdWiesen.Item(i, 0) & "", "'", "''") & "')"
                        sSQL = sSQL & " ORDER BY Beregnungsanlagen.Name"

                        rsBewaesserung.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

                        If rsBewaesserung.EOF = False And rsBewaesserung.BOF = False Then
                            ' The type is read from the Tropfbewaesserung column. Only the exact
                            ' text "Oberkronenbewaesserung" selects overhead irrigation and its
                            ' sprinkler count. Any other value, including null, counts as drip
                            ' irrigation.
                            If rsBewaesserung.Fields("Tropfbewaesserung").Value = "Oberkronenbewaesserung" Then
                                sBewaesserungstyp = "Oberkronenbewaesserung"
                                nAnzahl = IstNullN(rsBewaesserung.Fields("OberAnzahlRegner").Value)
                            Else
                                sBewaesserungstyp = "Tropfbewaesserung"

                                nAnzahl = IstNullN(rsBewaesserung.Fields("TropfanzahlDuesen").Value)
                            End If

                            ' The system's fields come from the first result row only. Backslashes
                            ' are escaped before quotes, because escaping quotes first would have
                            ' their new backslashes doubled. Numbers get a dot as decimal
                            ' separator, so 2,5 becomes 2.5. GueltigAbErnte is written without
                            ' quotes. AnlageUUID is taken from dwlWiesen.UUID. The text ends with
                            ' "}," and leaves the outer object open for the Collections part.
                            sAnlage = "{""Fields"" : {""Name"" : """ & Replace(Replace(rsBewaesserung.Fields("name").Value & "", "\", "\\"), """", "\""") & """," &
                            """GueltigAbErnte"" : " & rsBewaesserung.Fields("GueltigAbErnte").Value & "," &
                            """BewaesserungsanlageID"" : """ & rsBewaesserung.Fields("BewaesserungsanlageID").Value & """," &
                            """AnlageUUID"" : """ & rsBewaesserung.Fields("UUID").Value & """," &
                            """Bewaesserungstyp"" : """ & sBewaesserungstyp & """," &
                            """AbstandDuese"" : " & Replace(IstNullN(rsBewaesserung.Fields("TropfabstandDuese").Value), ",", ".") &
                            "," & """WassermengeProAbgabepunkt"" : " & Replace(IstNullN(rsBewaesserung.Fields("TropfwassermengeProAbgabepunkt").Value), ",", ".") &
                            "," & """Anzahl"" : " & nAnzahl &
                            "," & """DurchmesserDuese"" : " & Replace(IstNullN(rsBewaesserung.Fields("OberDurchmesserDuese").Value), ",", ".") &
                            "," & """DruckDuese"" : " & Replace(IstNullN(rsBewaesserung.Fields("OberDruckDuese").Value), ",", ".") &
                            "," & """Leitungsabstand"" : " & Replace(IstNullN(rsBewaesserung.Fields("OberLeitungsabstand").Value), ",", ".") &
                            "," & """Regnerabstand"" : " & Replace(IstNullN(rsBewaesserung.Fields("OberRegnerabstand").Value), ",", ".") &
                             "," & """Wassermenge"" : " & Replace(IstNullN(rsBewaesserung.Fields("OberWassermenge").Value), ",", ".") &
                            "," & """WassermengeProDuese"" : " & Replace(IstNullN(rsBewaesserung.Fields("OberWassermengeProDuese").Value), ",", ".") & "},"

                            ' Every result row adds one section entry followed by a comma. For
                            ' sections W1 and W2 this gives {"Fields" :
                            ' {"BepflanzungUUID":"W1"}},{...W2}},
                            Do

                                sBewaesserungColl = sBewaesserungColl & "{""Fields"" : {""BepflanzungUUID"":""" & rsBewaesserung.Fields("WabUUID").Value & """}},"


                                rsBewaesserung.MoveNext()

                            Loop Until rsBewaesserung.EOF = True
                        End If
                        ' The recordset object is reused for every system, so it must be closed
                        ' before the next Open.
                        rsBewaesserung.Close()

                        If sAnlage = "" Then
                            MsgBox("Keine Bewässerungsanlage für die ausgewählte/n Wiesen gefunden",
                                   MsgBoxStyle.Critical, "Bewässerungsanlagen")
                            sJsonBewaesserungsanlagen = ""

                            rsBewaesserungsanlagen.Close()
                            Exit Sub
                        End If

                        If sBewaesserungColl = "" Then

                            MsgBox("Für die Wiese " & grdWiesen.Item(i, 1) & " wurden keine Daten gefunden",
                                   MsgBoxStyle.Critical, "Beregnungsanlagen")
                            rsBewaesserungsanlagen.Close()
                            Exit Sub
                        End If

                        ' Removes the trailing comma after the last section entry.
                        sBewaesserungColl = Mid(sBewaesserungColl, 1, sBewaesserungColl.Length - 1)

                        ' The three closing braces end Bepflanzung, Collections and the system
                        ' object opened in sAnlage.
                        sBewaesserungColl = """Collections"": { ""Bepflanzung"": { ""Data"" : [" & sBewaesserungColl & "]}}}"

                        sAnlage = sAnlage & sBewaesserungColl & ","
                        sJsonBewaesserungsanlagen = sJsonBewaesserungsanlagen & sAnlage

                        ' Both buffers are cleared so the next system starts from scratch and does
                        ' not inherit entries from this one.
                        sBewaesserungColl = ""
                        sAnlage = ""

                        rsBewaesserungsanlagen.MoveNext()

                    Loop Until rsBewaesserungsanlagen.EOF = True
                End If

                rsBewaesserungsanlagen.Close()

            End If

        Next

        ' Removes the comma after the last system. If no rows are selected or nothing was found,
        ' there is nothing to strip and the array stays empty.
        If sJsonBewaesserungsanlagen.Length > 0 Then
            sJsonBewaesserungsanlagen = Mid(sJsonBewaesserungsanlagen, 1, sJsonBewaesserungsanlagen.Length - 1)
        End If

        ' The trailing comma lets the caller place this fragment before further members of a
        ' larger JSON object.
        sJsonBewaesserungsanlagen = """Bewaesserungsanlage"" : { ""Data"" : [" & sJsonBewaesserungsanlagen & "]},"
    End Sub

#End Region

End Class
