' Imports downloaded Wiesenabschnitt records into the local tables and compares downloaded
' sections with the existing ones on a comparison tab. NeuerWiesenabschnittInsert turns a
' section's farm, meadow, culture and variety into local codes. It calls wiesenhinzufuegen,
' Kulturenhinzufuegen and Sortenhinzufuegen to create missing meadow, culture and variety rows,
' reads those rows again, and only then inserts the wiesenabschnitte row. Kulturenhinzufuegen and
' Sortenhinzufuegen copy entries from the dwlfrucht and dwlsorte download tables, and a variety is
' only added once its culture exists locally. The tab handlers fill the real grid before the
' download grid, because ShowDwnWiesenabDaten marks download rows red when grdVergleichReal holds
' no matching row. All database access goes through the shared ADODB connection conn.
Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when a new wiesenabschnitte row was written. It returns False when the
    ''' farm, meadow, variety or culture code cannot be resolved, or when the Verbandcode already
    ''' exists. The farm member number is cut out of Code, which must contain two dashes for the cut
    ''' to give the text before the second dash.
    ''' </summary>
    Private Function NeuerWiesenabschnittInsert(Code As String, pfljahr As String, kcode As String, SortCode As String, Flaeche As Single,
                                              wcode As String, unterlage As String, anzbaum As String, rabstand As Single, mfr As Single,
                                              abstandmfr As Single, bruttoflaeche As Single,
                                              spflSystem As String, sBewaesserung As String, reihenabstand As String, abstandinreihe As String,
                                                herkunft As String, muem As String, uuid As String) As Boolean
        Dim tmpRec As New ADODB.Recordset
        Dim tmpRec2 As New ADODB.Recordset
        Dim bString As String = ""
        Dim sCode As String = ""
        Dim kString As String = ""
        Dim fehlercodes As String = ""
        Dim wiCode As String = ""
        Dim istCode As String = ""
        Dim rString As String = ""
        Dim bcode As String = ""
        istCode = ""
        sCode = ""
        bString = ""
        kString = ""
        fehlercodes = ""
        rString = ""
        ' istCode and bString are strings at this point and hold the dash positions as text; CInt
        ' turns them back into numbers for Mid.
        istCode = Code.IndexOf("-")
        rString = Mid(Code, CInt(istCode) + 2)
        bString = rString.IndexOf("-")
        ' Example: Code "AB-123-7" has its first dash at index 2, so rString is "123-7" with a
        ' dash at index 3, and bcode takes the first 2+3+1 = 6 characters, giving "AB-123".
        bcode = Mid(Code, 1, CInt(istCode) + CInt(bString) + 1)

        'Betriebscode raussuchen
        'betriebscode testen
        tmpRec.Open("Select * from betriebe where mitgliednr = '" + Replace(bcode, "'", "''") + "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' The prefix is matched against betriebe.mitgliednr, and from here on bString holds the
        ' farm's local code. A missing farm is the only failure reported to the user; the meadow,
        ' culture and variety lookups fail silently.
        If Not tmpRec.EOF And Not tmpRec.BOF Then
            bString = CStr(tmpRec.Fields("code").Value)
        Else
            bString = ""
            fehlercodes = "Betrieb mit Mitgliedsnr: " + bcode + " nicht gefunden !" + vbNewLine
        End If
        tmpRec.Close()

        'wiesencode raussuchen
        'wiesencode testen
        tmpRec.Open("Select * from wiesen where grundstuecksnr ='" & Replace(wcode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not tmpRec.EOF And Not tmpRec.BOF Then
            wiCode = CStr(tmpRec.Fields("code").Value)
        Else
            ' An unknown plot number is created through wiesenhinzufuegen, and the table is read
            ' again through tmpRec2 because tmpRec is still open. If the plot is still not found,
            ' wiCode stays empty and the insert is refused further down.
            wiesenhinzufuegen(wcode)
            tmpRec2.Open("Select * from wiesen where grundstuecksnr ='" & Replace(wcode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not tmpRec2.EOF And Not tmpRec2.BOF Then
                wiCode = CStr(tmpRec2.Fields("code").Value)
            End If
            tmpRec2.Close()
        End If
        tmpRec.Close()

        'kulturcode raussuchen
        'kulturcode testen

        'Kulturcode  testen
        tmpRec.Open("Select * from kulturen where verbandcode ='" + Replace(kcode, "'", "''") + "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not tmpRec.EOF And Not tmpRec.BOF Then
            kString = CStr(tmpRec.Fields("code").Value)
        Else
            ' Same pattern for the culture: Kulturenhinzufuegen copies it from dwlfrucht when it
            ' exists there, and then kulturen is queried again to get the new local code.
            Kulturenhinzufuegen(kcode)
            tmpRec2.Open("Select * from kulturen where verbandcode ='" + Replace(kcode, "'", "''") + "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not tmpRec2.EOF And Not tmpRec2.BOF Then
                kString = CStr(tmpRec2.Fields("code").Value)
            End If
            tmpRec2.Close()
        End If
        tmpRec.Close()

        'Sortencode testen
        tmpRec.Open("Select * from sorten where verbandcode ='" + Replace(SortCode, "'", "''") + "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not tmpRec.EOF And Not tmpRec.BOF Then
            sCode = CStr(tmpRec.Fields("code").Value)
        Else
            ' Sortenhinzufuegen only succeeds when the variety's culture already exists locally.
            ' The culture step above has already run, so a culture added for kcode can be found
            ' there.
            Sortenhinzufuegen(SortCode)
            tmpRec2.Open("Select * from sorten where verbandcode ='" + Replace(SortCode, "'", "''") + "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not tmpRec2.EOF And Not tmpRec2.BOF Then
                sCode = CStr(tmpRec2.Fields("code").Value)
            End If
            tmpRec2.Close()
        End If
        tmpRec.Close()
        ' Fallback: if neither the lookup nor the add attempt produced a variety by verbandcode,
        ' the same code is searched in the vogcode column.
        If sCode = "" Then
            tmpRec.Open("Select * from sorten where vogcode ='" + Replace(SortCode, "'", "''") + "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not tmpRec.EOF And Not tmpRec.BOF Then
                sCode = CStr(tmpRec.Fields("code").Value)
            End If
            tmpRec.Close()
        End If

        ' The message appears before the empty-code check, so a missing farm is shown to the user
        ' even though the function then returns False.
        If Not fehlercodes = "" Then
            MsgBox(fehlercodes, vbCritical, "Fehlende Codes")

        End If
        ' Any empty code aborts without writing the section. Meadows, cultures or varieties
        ' created by the helper calls above stay in their tables.
        If wiCode = "" Or sCode = "" Or kString = "" Or bString = "" Then
            Return False
        End If
        'Code testen ob er bereits vorhanden ist
        tmpRec.Open("select * from wiesenabschnitte where verbandcode ='" + Replace(Code, "'", "''") + "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Duplicate check on verbandcode. For herkunft "sync" the duplicate is skipped without a
        ' message; in every case the result is False.
        If Not tmpRec.EOF And Not tmpRec.BOF Then
            tmpRec.Close()
            If Not herkunft = "sync" Then
                MsgBox("Es ist bereits ein Wiesenabschnitt mit diesem Verbandscode vorhanden !", vbCritical, "Wiesenabschnitt bereits vorhanden")
            End If
            Return False
        End If

        ' The duplicate-check recordset is empty at this point and is reused for the insert, so
        ' AddNew adds the row to wiesenabschnitte. A fresh GUID becomes the local key, while the
        ' passed uuid is stored in its own column.
        tmpRec.AddNew()
        tmpRec.Fields("code").Value = CreateGUID()
        tmpRec.Fields("UUID").Value = uuid
        tmpRec.Fields("verbandcode").Value = Code
        tmpRec.Fields("betriebscode").Value = bString
        tmpRec.Fields("wiesencode").Value = wiCode
        tmpRec.Fields("sortencode").Value = sCode
        tmpRec.Fields("kulturcode").Value = kString

        ' markflaeche is 0 when the net area exceeds the gross area and True otherwise. For
        ' example, Flaeche 5200 with bruttoflaeche 5000 stores 0, while Flaeche 4800 stores True.
        If Flaeche > IstNullN(bruttoflaeche) Then
            tmpRec.Fields("markflaeche").Value = 0
        Else
            tmpRec.Fields("markflaeche").Value = True
        End If
        tmpRec.Fields("flaeche").Value = Flaeche
        tmpRec.Fields("bruttoflaeche").Value = IstNullN(bruttoflaeche)
        ' Derived defaults: the herbicide area is 20 % of Flaeche, so 5000 gives 1000, and the
        ' herbicide strip is fixed at 0.8.
        tmpRec.Fields("herbizidflaeche").Value = Flaeche * 0.2
        tmpRec.Fields("herbizidstreifen").Value = 0.8
        tmpRec.Fields("aktiv").Value = True
        tmpRec.Fields("gap").Value = True
        ' pfljahr must be numeric text. CInt throws otherwise, which happens before Update, so no
        ' section row is written.
        tmpRec.Fields("pflanzdatum").Value = CInt(pfljahr)
        tmpRec.Fields("pflanzmenge").Value = anzbaum
        tmpRec.Fields("unterlage").Value = unterlage

        ' The water amounts scale with area: Flaeche 5000 gives 7.5, and the herbicide water is a
        ' tenth of that, 0.75.
        tmpRec.Fields("wassermenge").Value = 0.0015 * Flaeche
        tmpRec.Fields("herbizidwassermenge").Value = 0.0015 * Flaeche * 0.1
        tmpRec.Fields("pflanzsystem").Value = spflSystem
        tmpRec.Fields("bewaesserungsart").Value = sBewaesserung
        tmpRec.Fields("meereshoehe").Value = muem

        ' When sAccess is 1, decimal points in the two spacing strings are replaced by commas, so
        ' "3.5" is stored as "3,5"; otherwise the strings are stored unchanged.
        If sAccess = 1 Then
            tmpRec.Fields("reihenabstand").Value = Replace(reihenabstand, ".", ",")
            tmpRec.Fields("pflanzabstand").Value = Replace(abstandinreihe, ".", ",")
        Else
            tmpRec.Fields("reihenabstand").Value = reihenabstand
            tmpRec.Fields("pflanzabstand").Value = abstandinreihe

        End If

        tmpRec.Update()
        tmpRec.Close()
        Return True


    End Function

    ''' <summary>
    ''' Copies one culture from dwlfrucht into kulturen when no kulturen row has that Verbandcode
    ''' yet. It does nothing when the culture already exists or when dwlfrucht lacks the code. The
    ''' new row gets a fresh GUID as code and the dwlfrucht code as Verbandcode, so callers must
    ''' query kulturen again to learn the local code.
    ''' </summary>
    Private Sub Kulturenhinzufuegen(kcode As String)
        Dim kulturenRec As New ADODB.Recordset
        Dim kString As String = ""
        Dim kName As String = ""
        kString = ""
        kName = ""
        kulturenRec.Open("Select * from kulturen where Verbandcode = '" & Replace(kcode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not kulturenRec.EOF And Not kulturenRec.BOF Then
            kulturenRec.Close()
        Else
            kulturenRec.Close()
            kulturenRec.Open("select * from dwlfrucht where code ='" & Replace(kcode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not kulturenRec.EOF And Not kulturenRec.BOF Then
                kString = CStr(kulturenRec.Fields("Code").Value)
                kName = CStr(kulturenRec.Fields("bezeichnung").Value)
            Else
                kulturenRec.Close()
                Exit Sub
            End If
            kulturenRec.Close()
            ' The table is opened without a filter and serves only as the target for AddNew.
            kulturenRec.Open("Select * from kulturen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            kulturenRec.AddNew()
            kulturenRec.Fields("code").Value = CreateGUID()
            kulturenRec.Fields("Verbandcode").Value = kString
            kulturenRec.Fields("Kulturname").Value = kName
            kulturenRec.Fields("aktiv").Value = True
            kulturenRec.Update()
            kulturenRec.Close()
        End If
    End Sub
    ''' <summary>
    ''' Copies one variety from dwlsorte into sorten, following the same rules as
    ''' Kulturenhinzufuegen. In addition, the variety's fruchtcode must already exist as a kulturen
    ''' Verbandcode; otherwise no row is added.
    ''' </summary>
    Private Sub Sortenhinzufuegen(scode As String)
        Dim sortenRec As New ADODB.Recordset
        Dim sString As String = ""
        Dim sName As String = ""
        Dim kulString As String = ""
        sString = ""
        sName = ""
        kulString = ""
        sortenRec.Open("Select * from sorten where Verbandcode = '" & Replace(scode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not sortenRec.EOF And Not sortenRec.BOF Then
            sortenRec.Close()
        Else
            sortenRec.Close()
            sortenRec.Open("select * from dwlsorte where code ='" & Replace(scode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not sortenRec.EOF And Not sortenRec.BOF Then
                sString = CStr(sortenRec.Fields("Code").Value)
                sName = CStr(sortenRec.Fields("bezeichnung").Value)
                kulString = CStr(sortenRec.Fields("fruchtcode").Value)
            Else
                sortenRec.Close()
                Exit Sub
            End If
            sortenRec.Close()
            ' kulString changes here from the download fruit code to the local kulturen code, and
            ' that local code is what the new variety stores as Kulturcode.
            sortenRec.Open("Select * from kulturen where verbandcode='" & Replace(kulString, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not sortenRec.EOF And Not sortenRec.BOF Then
                kulString = CStr(sortenRec.Fields("code").Value)
            Else
                sortenRec.Close()
                Exit Sub
            End If
            sortenRec.Close()
            sortenRec.Open("Select * from sorten", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            sortenRec.AddNew()
            sortenRec.Fields("code").Value = CreateGUID()
            sortenRec.Fields("Verbandcode").Value = sString
            sortenRec.Fields("Sortenname").Value = sName
            sortenRec.Fields("Kulturcode").Value = kulString
            sortenRec.Fields("aktiv").Value = True
            sortenRec.Update()
            sortenRec.Close()

        End If
    End Sub

    ''' <summary>
    ''' The real grid is loaded first so that the red marking in the download grid is compared
    ''' against freshly loaded real data.
    ''' </summary>
    Private Sub tabVergleich_Enter(sender As Object, e As System.EventArgs) Handles tabVergleich.Enter
        ShowRealWiesenabDaten("")
        ShowDwnWiesenabDaten("")
    End Sub

    ''' <summary>
    ''' Reloads only the real grid. The colours in the download grid keep their last computed state
    ''' until that grid is refreshed as well.
    ''' </summary>
    Private Sub cmdRealTabRefresh_Click(sender As Object, e As System.EventArgs) Handles cmdRealTabRefresh.Click
        ShowRealWiesenabDaten("")
    End Sub

    ''' <summary>
    ''' Re-marks the download rows against whatever the real grid currently holds.
    ''' </summary>
    Private Sub cmdDwnStandRefresh_Click(sender As Object, e As System.EventArgs) Handles cmdDwnStandRefresh.Click
        ShowDwnWiesenabDaten("")
    End Sub

    ''' <summary>
    ''' Fills grdVergleichDownload with downloaded sections joined to their meadow and variety
    ''' names, and shows the area totals and the row count. Depending on str, it then colours rows
    ''' red that have no identical row in grdVergleichReal. With str "" all six columns are
    ''' compared; "keineWiese" leaves out the meadow name; any other value skips the marking.
    ''' </summary>
    Private Sub ShowDwnWiesenabDaten(str As String)
        Dim dwlrec As New ADODB.Recordset
        Dim betriebsnr As String = ""
        Dim sql As String = ""
        Dim lngZ As Integer = 1
        Dim dFl As Double = 0
        Dim dLwFl As Double = 0
        Dim dRealFl As Double = 0
        Dim dRealLwnFl As Double = 0
        Dim bcode As String = ""

        ' Without a selected farm, bcode stays empty and the unfiltered query lists every
        ' downloaded section.
        If cboDwlBetrieb.SelectedIndex > -1 Then
            Dim cbobcode As mytxtItem = CType(cboDwlBetrieb.SelectedItem, mytxtItem)
            bcode = cbobcode.mysData
        Else
            bcode = ""
        End If
        If Not bcode = "" Then

            ' The farm's local code is mapped to its mitgliednr, and the filter below is a
            ' substring LIKE, so every section whose Code contains the member number is listed. If
            ' the farm is not found, betriebsnr stays empty and '%%' matches every non-null code.
            dwlrec.Open("Select * from betriebe where code ='" & Replace(bcode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not dwlrec.EOF And Not dwlrec.BOF Then
                betriebsnr = IstNull(dwlrec.Fields("mitgliednr").Value)
            End If
            dwlrec.Close()

            sql = "SELECT dwlWiesenabschnitte.Code, dwlWiesen.Wiesenname, dwlSorte.Bezeichnung as sortenname, dwlWiesenabschnitte.Pflanzdatum,"
            sql &= " dwlWiesenabschnitte.nettoflaeche, dwlWiesenabschnitte.Lwnutzflaeche, dwlWiesenabschnitte.Verband"
            sql &= " FROM ((dwlSorte INNER JOIN"
            sql &= " dwlWiesenabschnitte ON dwlSorte.Code = dwlWiesenabschnitte.Sortecode) INNER JOIN"
            sql &= " dwlWiesen ON dwlWiesenabschnitte.Wiesencode = dwlWiesen.Code)"
            sql &= " WHERE (dwlWiesenabschnitte.Code LIKE '%" & Replace(betriebsnr, "'", "''") & "%')"
            sql &= " ORDER BY dwlWiesen.Wiesenname, dwlSorte.Bezeichnung"
        Else
            sql = "SELECT dwlWiesenabschnitte.Code, dwlWiesen.Wiesenname, dwlSorte.Bezeichnung as sortenname, dwlWiesenabschnitte.Pflanzdatum,"
            sql &= " dwlWiesenabschnitte.nettoflaeche, dwlWiesenabschnitte.Lwnutzflaeche, dwlWiesenabschnitte.Verband"
            sql &= " FROM ((dwlSorte INNER JOIN"
            sql &= " dwlWiesenabschnitte ON dwlSorte.Code = dwlWiesenabschnitte.Sortecode) INNER JOIN"
            sql &= " dwlWiesen ON dwlWiesenabschnitte.Wiesencode = dwlWiesen.Code)"
            sql &= " ORDER BY dwlWiesen.Wiesenname, dwlSorte.Bezeichnung"
        End If
        lngZ = 1
        dFl = 0
        dLwFl = 0
        ' Keeps only the header row; data rows start at index 1, matching lngZ.
        grdVergleichDownload.Rows.Count = 1

        dwlrec.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not dwlrec.EOF And Not dwlrec.BOF Then
            ' A Do...Loop While is used because the first record was already confirmed by the
            ' EOF/BOF check.
            Do
                grdVergleichDownload.AddItem("")

                grdVergleichDownload.Item(lngZ, 0) = IstNull(dwlrec.Fields("Code").Value)
                grdVergleichDownload.Item(lngZ, 1) = IstNull(dwlrec.Fields("Wiesenname").Value)
                grdVergleichDownload.Item(lngZ, 2) = IstNull(dwlrec.Fields("sortenname").Value)
                grdVergleichDownload.Item(lngZ, 3) = IstNullN(dwlrec.Fields("pflanzdatum").Value)
                grdVergleichDownload.Item(lngZ, 4) = IstNull(dwlrec.Fields("nettoflaeche").Value)
                grdVergleichDownload.Item(lngZ, 5) = IstNull(dwlrec.Fields("Lwnutzflaeche").Value)
                ' The totals add IstNullN values, while the cells show the IstNull text of the
                ' same fields.
                dFl += IstNullN(dwlrec.Fields("nettoflaeche").Value)
                dLwFl += IstNullN(dwlrec.Fields("Lwnutzflaeche").Value)
                lngZ += 1
                dwlrec.MoveNext()
            Loop While Not dwlrec.EOF
        End If
        dwlrec.Close()
        lblVergleichDownloadFl.Text = Format(dFl, "N2") + " m² / " + Format(dLwFl, "N2") + " m²"
        ' The header row is excluded from the count.
        lblDwnWiesenabAnzahl.Text = "Anzahl Wiesenabschitte: " & CStr(grdVergleichDownload.Rows.Count - 1)
        Dim dzi As Integer = 0
        Dim r1i As Integer = 0
        Dim dwlbez As String = ""
        Dim realbez As String = ""
        Dim gefunden As Boolean = False
        ' Rows are compared by concatenating their cell text without separators. Download columns
        ' 0–5 line up with real columns 1–6, because the real grid is shifted by one column. A
        ' match needs identical text, including number formatting.
        If str = "" Then
            For dzi = 1 To grdVergleichDownload.Rows.Count - 1
                dwlbez = grdVergleichDownload.Item(dzi, 0) & grdVergleichDownload.Item(dzi, 1) & grdVergleichDownload.Item(dzi, 2) & grdVergleichDownload.Item(dzi, 3) & grdVergleichDownload.Item(dzi, 4) & grdVergleichDownload.Item(dzi, 5)
                For r1i = 1 To grdVergleichReal.Rows.Count - 1
                    realbez = grdVergleichReal.Item(r1i, 1) & grdVergleichReal.Item(r1i, 2) & grdVergleichReal.Item(r1i, 3) & grdVergleichReal.Item(r1i, 4) & grdVergleichReal.Item(r1i, 5) & grdVergleichReal.Item(r1i, 6)
                    If realbez = dwlbez Then gefunden = True
                Next
                r1i = 0
                ' A row with no match in the real grid gets all six cells coloured red.
                If Not gefunden = True Then
                    SetCellColor(grdVergleichDownload, dzi, 0, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 1, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 2, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 3, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 4, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 5, Color.Red, "Negativ")
                End If
                ' Reset so that the next download row starts unmatched.
                gefunden = False
            Next
        ElseIf str = "keineWiese" Then
            ' "keineWiese" key: download columns 0, 2, 3, 4 against real columns 1, 3, 4, 5. The
            ' meadow name and the Lwnutzflaeche column are not compared, but all six cells are
            ' still coloured on a mismatch.
            For dzi = 1 To grdVergleichDownload.Rows.Count - 1
                dwlbez = grdVergleichDownload.Item(dzi, 0) & grdVergleichDownload.Item(dzi, 2) & grdVergleichDownload.Item(dzi, 3) & grdVergleichDownload.Item(dzi, 4)
                For r1i = 1 To grdVergleichReal.Rows.Count - 1
                    realbez = grdVergleichReal.Item(r1i, 1) & grdVergleichReal.Item(r1i, 3) & grdVergleichReal.Item(r1i, 4) & grdVergleichReal.Item(r1i, 5)
                    If realbez = dwlbez Then gefunden = True
                Next
                r1i = 0
                If Not gefunden = True Then
                    SetCellColor(grdVergleichDownload, dzi, 0, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 1, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 2, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 3, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 4, Color.Red, "Negativ")
                    SetCellColor(grdVergleichDownload, dzi, 5, Color.Red, "Negativ")
                End If
                gefunden = False
            Next

        End If

    End Sub

End Class
