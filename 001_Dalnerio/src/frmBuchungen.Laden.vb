' Loads one stored booking, chosen by booking number and fiscal year, into the form: header
' fields, combo selections and five detail grids (Wiesen, Personen, Maschinen, Mittel, Material).
' Each detail table is read through a forward-only, read-only recordset ordered by Zeile, with one
' grid row per record starting at row 1 and a delete picture in the last column. After loading,
' the Calc routine for each grid runs and the edit flag is cleared. If no booking matches, only
' the main panel is disabled, but the Calc routines still run.
Imports ADODB
Imports C1.Win.C1FlexGrid

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

#Region " Eigene Variablen "

#End Region

#Region "Methoden"

#Region "Laden und Löschen von Buchungen"

    ''' <summary>
    ''' Despite its prefix, sBuchungsnr is an Integer; both keys are joined as numbers directly into
    ''' every query text below, so all six queries select the same booking.
    ''' </summary>
    Public Sub LoadBuchung(ByVal sBuchungsnr As Integer, ByVal nWirtschaftsjahr As Integer)
        Dim recBuchung As Recordset = New ADODB.Recordset
        Dim recChild As Recordset = New ADODB.Recordset
        Dim recParent As Recordset = New ADODB.Recordset
        Dim nCount As Integer = 1
        Dim nFläche, nMenge_ha, nMenge_hl, nKonz_hl, nMenge_gesamt_l As Single

        ' The fields are cleared and the panel enabled first, so a missing booking ends with a
        ' disabled panel over cleared fields.
        ClearFields()
        panMain.Enabled = True

        'Buchung laden
        recBuchung.Open("SELECT * FROM Buchung WHERE  Buchungsnr =" & sBuchungsnr & " AND Wirtschaftsjahr = " &
                        nWirtschaftsjahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' Both EOF and BOF being false means at least one record matched; only the first record is
        ' read.
        If Not recBuchung.EOF And Not recBuchung.BOF Then
            lblCode.Text = IstNull(recBuchung.Fields("Code").Value)
            txtBuchungsNr.Text = IstNull(recBuchung.Fields("Buchungsnr").Value)
            txtWirtschaftsjahr.Text = IstNull(recBuchung.Fields("Wirtschaftsjahr").Value)
            dtBuchungsDatum.Value = IstNullD(recBuchung.Fields("Buchungsdatum").Value)
            dtBuchungsUhrzeit.Value = IstNullD(recBuchung.Fields("Buchungsuhrzeit").Value)
            chkGap.Checked = IstNullB(recBuchung.Fields("gap").Value)
            ' sKonz is kept at form level because the Mittel loop below divides by it when
            ' bKonzBerech is set.
            sKonz = IstNullN(recBuchung.Fields("konzentration").Value)
            FindInCombo(cboKonzentration, sKonz)

            sTagDate = IstNullD(recBuchung.Fields("Buchungsdatum").Value)
            ' sTagUhrzeit is read back from the picker after assignment, not from the recordset
            ' field.
            sTagUhrzeit = IstNullD(dtBuchungsUhrzeit.Value)

            SetText(txtSpritzVermerk, IstNull(recBuchung.Fields("Spritzvermerk").Value))
            SetText(txtVermerk, IstNull(recBuchung.Fields("Vermerk").Value))
            SetTextBoolean(chkGap, IstNullB(recBuchung.Fields("gap").Value))

            sTagWitterung = IstNull(recBuchung.Fields("Witterungcode").Value)
            sTagAusbringung = IstNull(recBuchung.Fields("ausbringungcode").Value)
            sTagVegetation = IstNull(recBuchung.Fields("vegetation").Value)
            sTagBuchungsart = IstNull(recBuchung.Fields("buchungsartcode").Value)

            ' sStatus takes the booking type code just loaded.
            sStatus = sTagBuchungsart

            FindInCombo(cboWitterung, IstNull(recBuchung.Fields("Witterungcode").Value))
            FindInCombo(cboAusbringung, IstNull(recBuchung.Fields("Ausbringungcode").Value))
            ' A stored booking keeps its own persons and machines: no standard entries here.
            Dim bKeineStandard As Boolean = bKeineStandardPer_Mas
            bKeineStandardPer_Mas = True
            FindInCombo(cboBuchungsart, IstNull(recBuchung.Fields("buchungsartcode").Value))
            bKeineStandardPer_Mas = bKeineStandard
            FindInCombo(cboVegetation, IstNull(recBuchung.Fields("vegetation").Value))

            ' Grid mit Infos füllen
            nMenge_gesamt_l = 0
            nFläche = 0
            nMenge_ha = 0

            'Wiesen laden
            recParent.Open("SELECT * FROM BuchungWiesenabschnitte WHERE  Buchungsnr =" & sBuchungsnr &
                           " AND Wirtschaftsjahr = " & nWirtschaftsjahr & " ORDER BY Zeile", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            ' Every grid loop writes row nCount while AddItem appends a row, so data lands in rows
            ' 1 to n. The final AddDelPic after the loop covers the grid's last row, Rows.Count -
            ' 1.
            If Not recParent.EOF And Not recParent.BOF Then
                nCount = 1
                Do
                    grdWiesen.AddItem("")
                    grdWiesen(nCount, 0) = IstNull(recParent.Fields("Code").Value)
                    grdWiesen(nCount, 1) = IstNull(recParent.Fields("WiesenabschnittCode").Value)
                    nFläche = IstNullN(recParent.Fields("Flaeche").Value)
                    grdWiesen(nCount, 2) = nFläche
                    nMenge_ha = IstNullN(recParent.Fields("Herbizidflaeche").Value)
                    grdWiesen(nCount, 3) = nMenge_ha
                    grdWiesen(nCount, 4) = IstNull(recParent.Fields("KulturSorte").Value)
                    ' Menge in hl eingegeben?
                    nMenge_hl = IstNullN(recParent.Fields("hl").Value)
                    grdWiesen(nCount, 5) = nMenge_hl
                    If nFläche <> 0 Then
                        ' Column 6 is hl per area scaled by 10000, e.g. 7 hl on 3000 gives 23.33,
                        ' which is marked red. 5 hl on 2500 gives exactly 20 and stays unmarked. A
                        ' zero area skips the calculation and leaves the cell empty.
                        grdWiesen(nCount, 6) = nMenge_hl / nFläche * 10000
                        If grdWiesen(nCount, 6) > 20 Then
                            SetCellColor(grdWiesen, nCount, 6, Color.Red, "Negativ")
                        End If
                    End If

                    AddDelPic(grdWiesen, nCount, 7)
                    nCount = nCount + 1
                    recParent.MoveNext()
                Loop Until recParent.EOF
                AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 7)
            End If
            recParent.Close()

            'Personen laden
            recParent.Open("SELECT * FROM BuchungPersonen WHERE  Buchungsnr =" & sBuchungsnr & " AND Wirtschaftsjahr = " &
                           nWirtschaftsjahr & " ORDER BY Zeile", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not recParent.EOF And Not recParent.BOF Then
                nCount = 1
                Do
                    grdPersonen.AddItem("")
                    grdPersonen(nCount, 0) = IstNull(recParent.Fields("Code").Value)
                    grdPersonen(nCount, 1) = IstNull(recParent.Fields("Personencode").Value)
                    grdPersonen(nCount, 2) = IstNullN(recParent.Fields("EinzelPreis").Value)
                    grdPersonen(nCount, 3) = IstNullN(recParent.Fields("Stunden").Value)
                    grdPersonen(nCount, 4) = IstNull(recParent.Fields("Taetigkeitscode").Value)
                    grdPersonen(nCount, 5) = IstNullN(recParent.Fields("Lohnkosten").Value)
                    AddDelPic(grdPersonen, nCount, 6)
                    nCount = nCount + 1
                    recParent.MoveNext()
                Loop Until recParent.EOF
                AddDelPic(grdPersonen, grdPersonen.Rows.Count - 1, 6)
            End If
            recParent.Close()

            'Maschinen laden
            recParent.Open("SELECT * FROM BuchungMaschinen WHERE  Buchungsnr =" & sBuchungsnr & " AND Wirtschaftsjahr = " &
                           nWirtschaftsjahr & " ORDER BY Zeile", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not recParent.EOF And Not recParent.BOF Then
                nCount = 1
                ' Only this grid is cut back to its header row before filling. Its rows 1 to n are
                ' then exactly the appended rows, and the AddDelPic after the loop falls on the
                ' last loaded row again.
                grdMaschinen.Rows.Count = 1
                Do
                    grdMaschinen.AddItem("")
                    grdMaschinen(nCount, 0) = IstNull(recParent.Fields("Code").Value)
                    grdMaschinen(nCount, 1) = IstNull(recParent.Fields("Maschinencode").Value)
                    grdMaschinen(nCount, 2) = IstNullN(recParent.Fields("EinzelPreis").Value)
                    grdMaschinen(nCount, 3) = IstNullN(recParent.Fields("Stunden").Value)
                    grdMaschinen(nCount, 4) = IstNullN(recParent.Fields("Kosten").Value)
                    AddDelPic(grdMaschinen, nCount, 5)
                    nCount = nCount + 1
                    recParent.MoveNext()
                Loop Until recParent.EOF
                AddDelPic(grdMaschinen, grdMaschinen.Rows.Count - 1, 5)
            End If
            recParent.Close()

            'Mittel laden
            nMenge_gesamt_l = 0
            nMenge_hl = 0
            nMenge_ha = 0

            recParent.Open("SELECT * FROM BuchungMittel WHERE  Buchungsnr =" & sBuchungsnr & " AND Wirtschaftsjahr = " &
                           nWirtschaftsjahr & " ORDER BY Zeile", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not recParent.EOF And Not recParent.BOF Then
                nCount = 1
                Do
                    grdMittel.AddItem("")
                    grdMittel(nCount, 0) = IstNull(recParent.Fields("Code").Value)
                    grdMittel(nCount, 1) = IstNull(recParent.Fields("Mittelcode").Value)
                    grdMittel(nCount, 2) = IstNullN(recParent.Fields("Einzelpreis").Value)
                    nMenge_hl = IstNullN(recParent.Fields("Menge_hl").Value)
                    grdMittel(nCount, 3) = nMenge_hl
                    nMenge_ha = IstNullN(recParent.Fields("Menge_ha").Value)
                    grdMittel(nCount, 4) = nMenge_ha
                    grdMittel(nCount, 5) = IstNull(recParent.Fields("Einheit").Value)
                    grdMittel(nCount, 6) = IstNull(recParent.Fields("Konzentration").Value)
                    nMenge_gesamt_l = IstNullN(recParent.Fields("Menge").Value)
                    grdMittel(nCount, 7) = nMenge_gesamt_l
                    grdMittel(nCount, 8) = IstNullN(recParent.Fields("Kosten").Value)
                    ' Columns 9 and 11 get the fixed markers "L." and "+" on every loaded row.
                    grdMittel(nCount, 9) = "L."
                    grdMittel(nCount, 10) = IstNull(recParent.Fields("Einsatzgrundcode").Value)
                    grdMittel(nCount, 11) = "+"
                    If bKonzBerech = True Then
                        ' Column 13 is the hl amount divided by the booking's concentration, e.g.
                        ' 2 / 0.5 gives 4. It is filled only when bKonzBerech is True; otherwise
                        ' it stays empty.
                        grdMittel(nCount, 13) = nMenge_hl / sKonz
                    End If
                    AddDelPic(grdMittel, nCount, 12)
                    nCount = nCount + 1
                    recParent.MoveNext()
                Loop Until recParent.EOF
                ' After the loop, nCount points one past the last loaded row, so the markers are
                ' also written to that row. The grid must already hold a row at that index.
                grdMittel(nCount, 9) = "L."
                grdMittel(nCount, 11) = "+"
                AddDelPic(grdMittel, grdMittel.Rows.Count - 1, 12)
            End If
            recParent.Close()

            'Material laden
            recParent.Open("SELECT * FROM BuchungMaterial WHERE  Buchungsnr =" & sBuchungsnr & " AND Wirtschaftsjahr = " &
                           nWirtschaftsjahr & " ORDER BY Zeile", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not recParent.EOF And Not recParent.BOF Then
                nCount = 1
                Do
                    grdMaterial.AddItem("")
                    grdMaterial(nCount, 0) = IstNull(recParent.Fields("Code").Value)
                    grdMaterial(nCount, 1) = IstNull(recParent.Fields("Materialcode").Value)
                    grdMaterial(nCount, 2) = IstNull(recParent.Fields("Einheit").Value)
                    grdMaterial(nCount, 3) = IstNullN(recParent.Fields("Menge").Value)
                    grdMaterial(nCount, 4) = IstNullN(recParent.Fields("EinzelPreis").Value)
                    grdMaterial(nCount, 5) = IstNullN(recParent.Fields("Kosten").Value)
                    AddDelPic(grdMaterial, nCount, 6)
                    nCount = nCount + 1
                    recParent.MoveNext()
                Loop Until recParent.EOF
                AddDelPic(grdMaterial, grdMaterial.Rows.Count - 1, 6)
            End If
            recParent.Close()
        Else
            ' No booking matched: the grids keep whatever ClearFields left, and the panel is
            ' locked against input.
            panMain.Enabled = False
        End If

        ' Closing and the Calc routines run in both branches, so the computed grid values always
        ' match the rows present after this call.
        recBuchung.Close()
        CalcWiesen()
        CalcPersonen()
        CalcMaschinen()
        CalcMittel()
        CalcMaterial()

        ' bEdit is reset only after all filling and calculating, so any setting of it during those
        ' steps is discarded.
        bEdit = False
    End Sub

#End Region

#End Region

End Class
