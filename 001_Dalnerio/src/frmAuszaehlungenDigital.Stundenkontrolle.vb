' Checks and fills the yearly count records for meadow sections behind the form's buttons. The two
' hour checks first pass each count code of the current Wirtschaftsjahr to flaechezaehlungen. They
' then sum counted hours per farm, weighted by each section's share of its count's total area, and
' divide by the area of the farm's active, gap-flagged sections to get hours per hectare. The
' automatic fill buttons loop over active, gap-flagged sections of one farm, or of all farms when
' the farm code is "0", and hand each to einsatzgrundfilter with a submission date. Afterwards
' they raise counted hours below 0.1 to 0.1 and refresh through FindResults. All queries run on
' the shared connection conn, and the year filters use nWirtschaftsJahr.
Imports ADODB
Imports C1.Win.C1FlexGrid

Partial Public Class frmAuszaehlungenDigital
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports every farm whose counted hours fall below 8 per hectare, then runs
    ''' stundenchecknuetzlinge.
    ''' </summary>
    Private Sub cmdStundenzaehlung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStundenzaehlung.Click
        Dim nGesamtflaeche As Single
        Dim strmeldung As String
        Dim nStundenProHa As Single = 0
        Dim rsgesamt As New ADODB.Recordset
        Dim rsbetrieb As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim strsqlstunden As String
        Dim strsql As String
        Dim nGapval As Integer
        strmeldung = ""
        nGesamtflaeche = 0
        strsqlstunden = ""
        nGapval = 1
        ' The flag literal for aktiv and gap depends on the database flavour: -1 when sAccess is
        ' 1, otherwise 1.
        If sAccess = 1 Then
            nGapval = -1
        Else
            nGapval = 1
        End If
        ' One row per count code of the year, so flaechezaehlungen runs exactly once per count
        ' before the hours are summed from the stored Gesamtflaeche.
        strsql = "SELECT  Wirtschaftsjahr, Code FROM Zaehlungen"
        strsql = strsql & " GROUP BY Wirtschaftsjahr, Code"
        strsql = strsql & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        rsgesamt.Open(strsql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rsgesamt.EOF = True And Not rsgesamt.BOF = True Then
            Do
                flaechezaehlungen(rsgesamt.Fields("code").Value)
                rsgesamt.Update()
                rsgesamt.MoveNext()
            Loop Until rsgesamt.EOF = True
        End If
        rsgesamt.Close()
        strsqlstunden = "SELECT Zaehlungen.Wirtschaftsjahr, "
        ' Each point's hours are scaled by the section's share of its count's area: 100 / (G / F)
        ' / 100 * S equals F / G * S. For example, G = 2000, F = 500 and S = 4 gives 100 / 4 / 100
        ' * 4 = 1 hour for that section.
        strsqlstunden = strsqlstunden & " SUM(100 / (Zaehlungen.Gesamtflaeche / ZaehlungenWiesenabschnitte.Flaeche) / 100 * ZaehlungenPunkte.Stunden) AS Gesamtstunden, Wiesenabschnitte.BetriebsCode"
        strsqlstunden = strsqlstunden & " FROM (((Zaehlungen INNER JOIN"
        strsqlstunden = strsqlstunden & " ZaehlungenWiesenabschnitte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenWiesenabschnitte.Wirtschaftsjahr AND "
        strsqlstunden = strsqlstunden & " Zaehlungen.Code = ZaehlungenWiesenabschnitte.Code) INNER JOIN"
        strsqlstunden = strsqlstunden & " ZaehlungenPunkte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenPunkte.Wirtschaftsjahr AND Zaehlungen.Code = ZaehlungenPunkte.Code) INNER JOIN"
        strsqlstunden = strsqlstunden & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        ' Grouping by BetriebsCode gives one hour total per farm for the year.
        strsqlstunden = strsqlstunden & " GROUP BY Zaehlungen.Wirtschaftsjahr, Wiesenabschnitte.BetriebsCode"
        strsqlstunden = strsqlstunden & " HAVING(Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

        rsgesamt.Open(strsqlstunden, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsgesamt.EOF = True And Not rsgesamt.BOF = True Then
            Do
                strsql = "SELECT * FROM Wiesenabschnitte"
                strsql = strsql & " where aktiv = " & nGapval & " and gap = " & nGapval
                strsql = strsql & " and (BetriebsCode = '" & Replace(rsgesamt.Fields("BetriebsCode").Value & "", "'", "''") & "')"
                ' The area is reset for each farm so that totals do not carry over between farms.
                nGesamtflaeche = 0
                rsbetrieb.Open(strsql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If Not rsbetrieb.EOF = True And Not rsbetrieb.BOF = True Then
                    Do
                        ' Sections with markflaeche set count with their gross area, and all
                        ' others count with flaeche. IstNullN is applied to the area value before
                        ' it is added.
                        If rsbetrieb.Fields("markflaeche").Value = True Then
                            nGesamtflaeche = nGesamtflaeche + IstNullN(rsbetrieb.Fields("bruttoflaeche").Value)
                        Else
                            nGesamtflaeche = nGesamtflaeche + IstNullN(rsbetrieb.Fields("flaeche").Value)
                        End If
                        rsbetrieb.MoveNext()
                    Loop Until rsbetrieb.EOF = True

                    ' The hours per square metre are multiplied by 10000 to give hours per
                    ' hectare. For example, 3 hours over 5000 m² gives 3 / 5000 * 10000 = 6, which
                    ' is below 8 and is reported.
                    nStundenProHa = rsgesamt.Fields("Gesamtstunden").Value / nGesamtflaeche
                    nStundenProHa = nStundenProHa * 10000

                    If nStundenProHa < 8 Then
                        ' The company name comes from betriebe. A farm without a matching betriebe
                        ' row is not mentioned in the message even when it is short of hours.
                        rs.Open("Select * from betriebe where code ='" & Replace(rsgesamt.Fields("BetriebsCode").Value & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                        If Not rs.EOF = True And Not rs.BOF = True Then
                            strmeldung = strmeldung & " " & "Zu wenige Stunden ausgezählt bei Betrieb " & rs.Fields("firma").Value & " - Stunden gezählt: " & Format(rsgesamt.Fields("gesamtstunden").Value, "N2") & " bei einer Gesamtfläche von: " & Format(nGesamtflaeche, "N2") & " m²" & vbCrLf
                        End If
                        rs.Close()
                    End If
                End If

                ' rsbetrieb is closed for every farm, including one with no sections, so it can be
                ' reopened on the next iteration.
                rsbetrieb.Close()
                rsgesamt.MoveNext()
            Loop Until rsgesamt.EOF = True
        Else
            ' This text only appears when the year has no summed counts at all, and it is shown in
            ' the critical box.
            strmeldung = "Es wurden keine Auszählungen gefunden !"
        End If
        rsgesamt.Close()

        If Not Trim(strmeldung) = "" Then
            MsgBox(strmeldung, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Auszählungen mind. 8 h / Ha")
        Else
            MsgBox("Keine fehlenden Stunden bei den Auszählungen !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Auszählungen mind. 8 h / Ha")
        End If
        ' The second check runs after the message box, whatever the result of the first.
        stundenchecknuetzlinge()
    End Sub

    ''' <summary>
    ''' Creates counts for the selected farm's active, gap-flagged sections with a 1 March date, and
    ''' adds a 6 June pass from June onward.
    ''' </summary>
    Private Sub cmdAutomatisch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutomatisch.Click
        Dim strpersonid As String
        Dim strpersontext As String
        Dim strbetrieb As String
        Dim strsql As String
        Dim dtAbgabedatum As DateTime
        Dim rsautomatisch As New ADODB.Recordset
        strpersonid = ""
        strpersontext = ""
        strsql = ""
        strbetrieb = ""

        ' Index 0 is rejected, so the first list entry is not accepted as a person.
        If cboAnwenderAuto.SelectedIndex > 0 Then
            Dim objadd As mytxtItem
            objadd = CType(Me.cboAnwenderAuto.SelectedItem, mytxtItem)
            strpersonid = objadd.mysData
            strpersontext = objadd.mysShowText
        Else
            strpersonid = ""
            strpersontext = ""
            MsgBox("Bitte tragen Sie die Person ein, welche die Auszählung vorgenommen hat !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Person")
            Exit Sub
        End If

        If cbobetrieb.SelectedIndex > -1 Then
            Dim objadd As mytxtItem
            objadd = CType(Me.cbobetrieb.SelectedItem, mytxtItem)
            strbetrieb = objadd.mysData
        Else
            strbetrieb = ""
        End If

        If strbetrieb = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Betriebsauswahl")
            Exit Sub
        End If

        ' The farm code "0" selects sections of every farm.
        If strbetrieb = "0" Then
            strsql = "select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1)
        Else
            strsql = "select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1) & " and betriebscode ='" & Replace(strbetrieb, "'", "''") & "'"
        End If

        ' The text is converted with the current culture; under a day-first culture this is 1
        ' March of the current year.
        dtAbgabedatum = CType("01.03." & Now.Year, Date)
        rsautomatisch.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rsautomatisch.EOF = True And Not rsautomatisch.BOF = True Then
            Do
                einsatzgrundfilter(rsautomatisch.Fields("code").Value, strpersonid, strpersontext, dtAbgabedatum, False)
                rsautomatisch.MoveNext()
            Loop Until rsautomatisch.EOF = True
        End If
        rsautomatisch.Close()

        ' From June onward, a second pass creates counts dated 6 June for the same sections.
        If Now.Month >= 6 Then

            dtAbgabedatum = CType("06.06." & Now.Year, Date)
            rsautomatisch.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsautomatisch.EOF = True And Not rsautomatisch.BOF = True Then
                Do
                    einsatzgrundfilter(rsautomatisch.Fields("code").Value, strpersonid, strpersontext, dtAbgabedatum, False)
                    rsautomatisch.MoveNext()
                Loop Until rsautomatisch.EOF = True
            End If
            rsautomatisch.Close()

        End If

        MsgBox("Automatisches Eintragen der Auszählungen erfolgreich abgeschlossen !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Eintragen Auszählungen")
        ' Runs after the success message and clamps any point with fewer than 0.1 hours, including
        ' newly created ones, to 0.1 before the grid is refreshed.
        conn.Execute("UPDATE ZaehlungenPunkte set Stunden = 0.1 WHERE (Stunden < 0.1)")
        FindResults()
    End Sub

    Private Sub AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleAuszählungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Auszählungen des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen") = MsgBoxResult.Yes Then
            ' Points and section links are deleted before the counts they belong to, and all three
            ' tables are limited to the current year.
            conn.Execute("delete from zaehlungenpunkte where Wirtschaftsjahr = " & nWirtschaftsJahr & ";")
            conn.Execute("delete from zaehlungenwiesenabschnitte where Wirtschaftsjahr = " & nWirtschaftsJahr & ";")
            conn.Execute("delete from zaehlungen where Wirtschaftsjahr = " & nWirtschaftsJahr & ";")
            MsgBox("Löschung erfolgreich abgeschlossen !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Löschung Erfolgreich")
            Call clearfields()
            FindResults()
        End If
    End Sub

    ''' <summary>
    ''' Lists the counted hours and area for every farm without applying a threshold, using the same
    ''' per-farm calculation as the 8 h check.
    ''' </summary>
    Private Sub cmdUebersicht_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUebersicht.Click
        Dim nGesamtflaeche As Single
        Dim strmeldung As String
        Dim nStundenProHa As Single = 0
        Dim rsgesamt As New ADODB.Recordset
        Dim rsbetrieb As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim strsql As String

        strmeldung = ""
        nGesamtflaeche = 0

        strsql = "SELECT  Wirtschaftsjahr, Code FROM Zaehlungen"
        strsql = strsql & " GROUP BY Wirtschaftsjahr, Code"
        strsql = strsql & " HAVING (Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        rsgesamt.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rsgesamt.EOF = True And Not rsgesamt.BOF = True Then
            Do
                flaechezaehlungen(rsgesamt.Fields("code").Value)
                rsgesamt.Update()
                rsgesamt.MoveNext()
            Loop Until rsgesamt.EOF = True
        End If
        rsgesamt.Close()

        strsql = "SELECT Zaehlungen.Wirtschaftsjahr, "
        strsql = strsql & " SUM(100 / (Zaehlungen.Gesamtflaeche / ZaehlungenWiesenabschnitte.Flaeche) / 100 * ZaehlungenPunkte.Stunden) AS Gesamtstunden, Wiesenabschnitte.BetriebsCode"
        strsql = strsql & " FROM (((Zaehlungen INNER JOIN"
        strsql = strsql & " ZaehlungenWiesenabschnitte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenWiesenabschnitte.Wirtschaftsjahr AND "
        strsql = strsql & " Zaehlungen.Code = ZaehlungenWiesenabschnitte.Code) INNER JOIN"
        strsql = strsql & " ZaehlungenPunkte ON Zaehlungen.Wirtschaftsjahr = ZaehlungenPunkte.Wirtschaftsjahr AND Zaehlungen.Code = ZaehlungenPunkte.Code) INNER JOIN"
        strsql = strsql & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        strsql = strsql & " GROUP BY Zaehlungen.Wirtschaftsjahr, Wiesenabschnitte.BetriebsCode"
        strsql = strsql & " HAVING(Zaehlungen.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

        rsgesamt.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rsgesamt.EOF = True And Not rsgesamt.BOF = True Then
            Do
                strsql = "SELECT * FROM Wiesenabschnitte"
                strsql = strsql & " where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1)
                strsql = strsql & " and (BetriebsCode = '" & Replace(rsgesamt.Fields("BetriebsCode").Value & "", "'", "''") & "')"
                nGesamtflaeche = 0
                rsbetrieb.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rsbetrieb.EOF = True And Not rsbetrieb.BOF = True Then
                    Do
                        If rsbetrieb.Fields("markflaeche").Value = True Then
                            nGesamtflaeche = nGesamtflaeche + IstNullN(rsbetrieb.Fields("bruttoflaeche").Value)
                        Else
                            nGesamtflaeche = nGesamtflaeche + IstNullN(rsbetrieb.Fields("flaeche").Value)
                        End If
                        rsbetrieb.MoveNext()
                    Loop Until rsbetrieb.EOF = True

                    nStundenProHa = rsgesamt.Fields("Gesamtstunden").Value / nGesamtflaeche
                    nStundenProHa = nStundenProHa * 10000

                    ' Unlike the 8 h check, every farm with sections is added to the message.
                    rs.Open("Select * from betriebe where code ='" & Replace(rsgesamt.Fields("BetriebsCode").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not rs.EOF = True And Not rs.BOF = True Then
                        strmeldung = strmeldung & " " & "Ausgezählte Stunden bei Betrieb " & rs.Fields("firma").Value & " - Stunden gezählt: " & Format(rsgesamt.Fields("gesamtstunden").Value, "N2") & " bei einer Gesamtfläche von: " & Format(nGesamtflaeche, "N2") & " m²" & vbCrLf
                    End If
                    rs.Close()
                End If
                rsbetrieb.Close()
                rsgesamt.MoveNext()
            Loop Until rsgesamt.EOF = True

        Else
            strmeldung = "Es wurden keine Auszählungen gefunden !"
        End If
        rsgesamt.Close()

        If Not Trim(strmeldung) = "" Then
            MsgBox(strmeldung, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Auszählungen mind. 12 h / Ha")
        Else
            MsgBox("Keine fehlenden Stunden bei den Auszählungen !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Auszählungen mind. 12 h / Ha")
        End If
    End Sub

    ''' <summary>
    ''' Fills grdWiesen with the standard bookings for a code and type, then shows their gross area
    ''' and a time suggestion.
    ''' </summary>
    Sub ladenstandardwiesen(ByVal scode As String, ByVal typ As String, ByVal gruppe As String)
        Dim rs As New Recordset
        Dim i As Integer
        Dim strbetrieb As String
        i = 1
        strbetrieb = ""
        ' Only the header row is kept, so grid row i matches i starting at 1 below.
        grdWiesen.Rows.Count = 1
        rs.Open("Select * from standardbuchung where code ='" & Replace(scode, "'", "''") & "' and typ = '" & Replace(typ, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF = True And Not rs.BOF = True Then
            Do
                grdWiesen.AddItem("")
                grdWiesen.Item(i, 0) = lblCode.Text
                grdWiesen.Item(i, 1) = rs.Fields("stcode").Value
                grdWiesen.Item(i, 2) = rs.Fields("flaeche").Value
                ' Column 3 receives a delete picture for each row.
                Call AddDelPic(grdWiesen, i, 3)

                i = i + 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        For i = 1 To grdWiesen.Rows.Count - 1
            ' Each grid section code becomes one LIKE term, and the terms are joined with OR.
            strbetrieb = strbetrieb + "(Wiesenabschnitte.Code LIKE '" & Replace(grdWiesen.Item(i, 1) & "", "'", "''") & "') OR "
        Next

        ' Without rows there is no filter to build, so the labels keep their previous text.
        If strbetrieb = "" Then
            Exit Sub
        End If

        ' Mid drops the last three characters, "OR ", of the trailing " OR ". For codes A and B
        ' this leaves "(... LIKE 'A') OR (... LIKE 'B') ".
        rs.Open("SELECT SUM(Bruttoflaeche) AS Gesamtflaeche FROM Wiesenabschnitte WHERE " & Mid(strbetrieb, 1, strbetrieb.Length - 3), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        ' A SUM over no matching sections returns NULL, and that case leaves the labels unchanged.
        If Not rs.EOF = True And Not rs.BOF = True AndAlso Not IsDBNull(rs.Fields("gesamtflaeche").Value) Then
            lblGesamtflaeche.Text = "Gesamtfläche " & Format(rs.Fields("gesamtflaeche").Value, "N2") & " m²"
            ' The suggestion is 12 hours per hectare: 25000 m² / 10000 * 12 = 30.0 hours.
            lblZeitaufwand.Text = "Vorgeschlagener Zeitaufwand:" & Format(rs.Fields("gesamtflaeche").Value / 10000 * 12, "N1") & " Stunden"
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Creates counts for a further submission dated from dtDatum, for one farm or, after
    ''' confirmation, for all farms.
    ''' </summary>
    Private Sub cmdAutomatischAusfuellenLetzteAbgabe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutomatischAusfuellenLetzteAbgabe.Click
        Dim strpersonid As String
        Dim strpersontext As String
        Dim strbetrieb As String
        Dim strsql As String
        Dim dtAbgabedatum As Date
        Dim rsautomatisch As New ADODB.Recordset

        strpersonid = ""
        strpersontext = ""
        strsql = ""
        strbetrieb = ""
        ' dVogAbgabedatum is set from dtWeitereAbgabe before any check, so it changes even when
        ' the click is aborted.
        dVogAbgabedatum = dtWeitereAbgabe.Value


        If cbobetrieb.SelectedIndex > -1 Then
            Dim objadd As mytxtItem
            objadd = CType(Me.cbobetrieb.SelectedItem, mytxtItem)
            strbetrieb = objadd.mysData
        Else
            strbetrieb = ""
        End If

        If strbetrieb = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Betrieb aus !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Betriebsauswahl")
            Exit Sub
        End If

        ' Choosing all farms ("0") requires an extra confirmation before the person is checked.
        If strbetrieb = "0" Then
            If MsgBox("Sind Sie sicher, dass Sie für alle Betriebe die Auszählungen für die weitere Abgabe erstellen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Auszählung erstellen") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        If cboAnwenderAuto.SelectedIndex > 0 Then
            Dim objadd As mytxtItem
            objadd = CType(Me.cboAnwenderAuto.SelectedItem, mytxtItem)
            strpersonid = objadd.mysData
            strpersontext = objadd.mysShowText
        Else
            strpersonid = ""
            strpersontext = ""
            MsgBox("Bitte tragen Sie die Person, welche die Auszählung vorgenommen hat ein !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Person")
            Exit Sub
        End If

        If strbetrieb = "0" Then
            strsql = "select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1)
        Else
            strsql = "select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1) & " and betriebscode ='" & Replace(strbetrieb, "'", "''") & "'"
        End If

        ' The round trip through the short date text drops the time part of the picker value.
        dtAbgabedatum = CType(dtDatum.Value.ToShortDateString, Date)

        rsautomatisch.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rsautomatisch.EOF = True And Not rsautomatisch.BOF = True Then
            Do
                ' This call passes True as the last argument, where the 1 March and 6 June fill
                ' passes False.
                einsatzgrundfilter(rsautomatisch.Fields("code").Value, strpersonid, strpersontext, dtAbgabedatum, True)
                rsautomatisch.MoveNext()
            Loop Until rsautomatisch.EOF = True
        End If
        rsautomatisch.Close()
        ' Here the clamp to at least 0.1 hours runs before the success message, and FindResults
        ' then shows the clamped values.
        conn.Execute("UPDATE ZaehlungenPunkte set Stunden = 0.1 WHERE (Stunden < 0.1)")

        MsgBox("Automatisches Eintragen der Auszählungen erfolgreich abgeschlossen !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Eintragen Auszählungen")
        FindResults()
    End Sub
End Class
