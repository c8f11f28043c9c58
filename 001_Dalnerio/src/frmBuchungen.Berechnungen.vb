' Keeps the booking form's four cost grids (personnel, machines, means and material) and the
' meadow grid in step with their line values and totals. Each AfterEdit handler first fills a
' looked-up rate or derived value on the edited row, then calls its grid's Calc routine. That
' routine rewrites every row's line cost, writes the grid's sum label, and rebuilds the grand
' total from all four sum labels. The Set routines append rows from line-feed-separated code
' lists, usually dropping a blank current row first, and call the matching Calc routine once at
' the end. Edits and Set calls both set bEdit.
Imports C1.Win.C1FlexGrid
Imports ADODB

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An edit to column 3 refetches the row's rate into column 2 from the code in column 1; the
    ''' sums are recomputed after an edit to any column.
    ''' </summary>
    Private Sub grdPersonen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPersonen.AfterEdit

        If e.Col = 3 Then
            grdPersonen.Item(e.Row, 2) = getPersonalKosten(grdPersonen.Item(e.Row, 1))
        End If

        CalcPersonen()

        bEdit = True
        fBuchungen.Text = "Buchungen"

    End Sub

    ''' <summary>
    ''' Writes each row's line cost into column 5 as column 3 times column 2 and sums it. For
    ''' example, rows 2 × 30 and 1.5 × 40 give 60 + 60 = 120 for the personnel label.
    ''' </summary>
    Private Sub CalcPersonen()
        Dim iRowCount As Integer
        Dim i As Integer = 1
        Dim total As Single
        Dim ll As Double = 0
        iRowCount = 0
        total = 0

        For i = 1 To grdPersonen.Rows.Count - 1
            ll = ll + grdPersonen.Item(i, 3) * grdPersonen.Item(i, 2)
            grdPersonen.Item(i, 5) = grdPersonen.Item(i, 3) * grdPersonen.Item(i, 2)
            If Trim(grdPersonen.Item(i, 1)) <> "" Then iRowCount = iRowCount + 1
        Next

        lblSumPersonennr.Text = Format(ll, "N2")
        ' The grand total is rebuilt from the text of the four sum labels, not from the grids, so
        ' each Calc routine only has to refresh its own label before this step.
        total = CSng(IstNullN(lblSumPersonennr.Text)) + CSng(IstNullN(lblsummaschinennr.Text)) + CSng(IstNullN(lblsummittelnr.Text)) + CSng(IstNullN(lblsummaterialnr.Text))
        lblGesamtKostennum.Text = Format(total, "C2")

    End Sub

    Private Sub grdMaschinen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMaschinen.AfterEdit
        Dim bCalc As Boolean

        ' bCalc is reused: first it decides whether to refetch the rate, then whether to
        ' recompute.
        bCalc = e.Col = 3

        If bCalc Then
            grdMaschinen.Item(e.Row, 2) = getMaschinenKosten(grdMaschinen.Item(e.Row, 1))
        End If

        ' Only edits to columns 2 and 3 refresh the machine sum; edits to other columns leave it
        ' unchanged.
        bCalc = e.Col = 2 Or e.Col = 3

        If bCalc Then
            CalcMaschinen()
        End If

        bEdit = True
        fBuchungen.Text = "Buchungen"

    End Sub

    ''' <summary>
    ''' Same scheme as CalcPersonen, but the line cost goes into column 4 as column 2 times column
    ''' 3.
    ''' </summary>
    Private Sub CalcMaschinen()
        Dim iRowCount As Integer
        Dim i As Integer = 1
        Dim total As Single
        Dim ll As Double = 0
        iRowCount = 0
        total = 0
        For i = 1 To grdMaschinen.Rows.Count - 1
            ll = ll + grdMaschinen.Item(i, 3) * grdMaschinen.Item(i, 2)
            grdMaschinen.Item(i, 4) = grdMaschinen.Item(i, 2) * grdMaschinen.Item(i, 3)
            If Trim(grdMaschinen.Item(i, 1)) <> "" Then iRowCount = iRowCount + 1
        Next
        lblsummaschinennr.Text = Format(ll, "N2")
        total = CSng(IstNullN(lblSumPersonennr.Text)) + CSng(IstNullN(lblsummaschinennr.Text)) + CSng(IstNullN(lblsummittelnr.Text)) + CSng(IstNullN(lblsummaterialnr.Text))
        lblGesamtKostennum.Text = Format(total, "C2")

    End Sub

    ''' <summary>
    ''' Each watched column triggers its own recalculation. Column 1 looks the product up with the
    ''' current sKonz, columns 3 and 4 go through calcmenge, and column 7 goes through
    ''' calcDosierungHl. Column 13 is scaled into column 3. CalcMittel then runs after every edit.
    ''' </summary>
    Private Sub grdMittel_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMittel.AfterEdit
        Dim s As String = ""
        Dim myItem As mytxtItem

        If cboBuchungsart.SelectedIndex > 0 Then
            myItem = CType(cboBuchungsart.SelectedItem, mytxtItem)
            s = myItem.mysData

        End If

        If e.Col = 1 Then
            getMittel(grdMittel.Item(e.Row, 1), e.Row, sKonz, "", chkHl.Checked, sStatus)
        End If

        If e.Col = 3 Then
            calcmenge(grdMittel.Item(e.Row, 3), e.Row, 3)
            ' IstNullN keeps a blank quantity in column 2 from breaking the product. CalcMittel
            ' recomputes column 8 for all rows right afterwards anyway.
            grdMittel.Item(e.Row, 8) = grdMittel.Item(e.Row, 7) * IstNullN(grdMittel.Item(e.Row, 2))
        End If

        If e.Col = 4 Then
            calcmenge(grdMittel.Item(e.Row, 4), e.Row, 4)
            NeuberechnungMittelHl()
        End If

        If e.Col = 7 Then
            calcDosierungHl(grdMittel.Item(e.Row, 7), e.Row)
            grdMittel.Item(e.Row, 8) = grdMittel.Item(e.Row, 7) * IstNullN(grdMittel.Item(e.Row, 2))
        End If

        If e.Col = 13 Then
            ' Column 13 times sKonz becomes column 3, and calcmenge then runs as if column 3 had
            ' been edited directly.
            grdMittel.Item(e.Row, 3) = grdMittel.Item(e.Row, 13) * sKonz
            calcmenge(grdMittel.Item(e.Row, 3), e.Row, 3)
        End If

        bEdit = True
        CalcMittel()
        fBuchungen.Text = "Buchungen"

    End Sub

    ''' <summary>
    ''' For each meadow row, hadosis divided by 10000 is scaled by the row's column 2 value, divided
    ''' by hlmenge and reduced to 97% into column 5. For example, 2 / 10000 × 5000 / 1 × 0.97 =
    ''' 0.97. A zero hlmenge gives an infinite or NaN Double rather than an error.
    ''' </summary>
    Private Sub changeWAB(ByVal hadosis As Double, ByVal hldosis As Double, ByVal hlmenge As Double)

        Dim W_l_p_ha As Double
        Dim iCount As Integer = 0
        Dim w As Double = 0

        For iCount = 1 To grdWiesen.Rows.Count - 1
            W_l_p_ha = hadosis / 10000 * grdWiesen.Item(iCount, 2)
            w = W_l_p_ha / hlmenge
            grdWiesen.Item(iCount, 5) = w * 0.97
        Next
        CalcWiesen()
    End Sub
    ''' <summary>
    ''' Uses a fixed 15 in place of the dose parameters. For example, 15 × 10000 / 10000 × 0.97 / 2
    ''' = 7.275. Non-numeric text in cboKonzentration makes CDbl throw.
    ''' </summary>
    Private Sub changeWABNeu(ByVal hadosis As Double, ByVal hldosis As Double, ByVal hlmenge As Double)

        Dim iCount As Integer = 0
        Dim W_l_p_ha As Double = 0

        For iCount = 1 To grdWiesen.Rows.Count - 1
            W_l_p_ha = 15 * (grdWiesen.Item(iCount, 2) / 10000)
            grdWiesen.Item(iCount, 5) = W_l_p_ha * 0.97 / CDbl(cboKonzentration.Text)
        Next
        CalcWiesen()
    End Sub

    Private Sub CalcMittel()
        Dim iRowCount As Integer
        Dim i As Integer = 1
        Dim total As Single
        Dim ll As Double = 0
        iRowCount = 0
        total = 0
        For i = 1 To grdMittel.Rows.Count - 1
            ' The sum uses column 2 times column 7, which is also written into column 8 as the
            ' line cost.
            ll = ll + grdMittel.Item(i, 2) * grdMittel.Item(i, 7)
            grdMittel.Item(i, 8) = grdMittel.Item(i, 2) * grdMittel.Item(i, 7)
            If Trim(grdMittel.Item(i, 1)) <> "" Then iRowCount = iRowCount + 1
        Next
        lblsummittelnr.Text = Format(ll, "N2")
        total = CSng(IstNullN(lblSumPersonennr.Text)) + CSng(IstNullN(lblsummaschinennr.Text)) + CSng(IstNullN(lblsummittelnr.Text)) + CSng(IstNullN(lblsummaterialnr.Text))
        lblGesamtKostennum.Text = Format(total, "C2")
    End Sub

    ''' <summary>
    ''' Sums the sections' hl (column 5), area (column 2) and herbicide area (column 3) into the
    ''' total labels.
    ''' </summary>
    Private Sub CalcWiesen()
        Dim i As Integer = 1, hlsum As Double = 0, flaechesum As Double = 0, flaechesumh As Double = 0

        For i = 1 To grdWiesen.Rows.Count - 1
            ' Only the meadow totals are refreshed here; the cost total is not touched.
            hlsum += IstNullN(grdWiesen(i, 5))
            flaechesum += IstNullN(grdWiesen(i, 2))
            flaechesumh += IstNullN(grdWiesen(i, 3))
        Next

        lblGesamthl.Text = Format(hlsum, "N2")
        lblGesamtFlaeche.Text = Format(flaechesum, "N2")
        lblGesamtherbizidFlaeche.Text = Format(flaechesumh, "N2")
    End Sub

    ''' <summary>
    ''' A column 1 edit looks up the unit name through material.Einheitcode. The lookup reads the
    ''' grid's current row rather than e.Row. If no match is found, column 2 is left as it was.
    ''' </summary>
    Private Sub grdMaterial_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMaterial.AfterEdit

        'Einheit besorgen
        If e.Col = 1 Then
            Dim rst As New Recordset
            Dim sStr As String = ""
            Dim sEinheit As String = ""

            sStr = "SELECT material.Code, Einheiten.Bezeichnung, Einheiten.aktiv"
            sStr = sStr & " FROM (Einheiten INNER JOIN"
            sStr = sStr & " material ON Einheiten.Code = material.Einheitcode)"
            ' Single quotes are doubled so that the code can sit inside the SQL string literal.
            sStr = sStr & " where material.code = '" & Replace(grdMaterial.Item(grdMaterial.Row, 1) & "", "'", "''") & "'"

            rst.Open(sStr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rst.EOF And Not rst.BOF Then
                sEinheit = IstNull(rst.Fields("Bezeichnung").Value)
                grdMaterial.Item(grdMaterial.Row, 2) = sEinheit

            End If
            rst.Close()
        End If


        If e.Col = 3 Then
            ' A quantity edit in column 3 refetches the unit cost for column 4 from the material
            ' code.
            grdMaterial.Item(e.Row, 4) = getMaterialKosten(grdMaterial.Item(e.Row, 1))
        End If
        CalcMaterial()

        bEdit = True
        fBuchungen.Text = "Buchungen"


    End Sub

    ''' <summary>
    ''' The material line cost goes into column 5 as column 4 times column 3.
    ''' </summary>
    Private Sub CalcMaterial()

        Dim iRowCount As Integer
        Dim i As Integer = 1
        Dim total As Single
        Dim ll As Double = 0

        iRowCount = 0
        total = 0
        For i = 1 To grdMaterial.Rows.Count - 1
            ll = ll + grdMaterial.Item(i, 4) * grdMaterial.Item(i, 3)
            grdMaterial.Item(i, 5) = grdMaterial.Item(i, 4) * grdMaterial.Item(i, 3)
            If Trim(grdMaterial.Item(i, 1)) <> "" Then iRowCount = iRowCount + 1
        Next
        lblsummaterialnr.Text = Format(ll, "N2")

        total = CSng(IstNullN(lblSumPersonennr.Text)) + CSng(IstNullN(lblsummaschinennr.Text)) + CSng(IstNullN(lblsummittelnr.Text)) + CSng(IstNullN(lblsummaterialnr.Text))
        lblGesamtKostennum.Text = Format(total, "C2")

    End Sub

    ''' <summary>
    ''' Code i is paired with hl value i by position. A code without a matching hl entry gets an
    ''' empty string.
    ''' </summary>
    Sub SetWiesen(ByVal sWiesenCode As String, ByVal dHl As Decimal, ByVal nhlsum As Decimal, ByVal sWiesenabHl As String)

        Dim i As Integer = 0
        Dim sCodeArr() As String
        Dim sHlArr() As String

        ' leere erste zeile löschen
        If grdWiesen.Rows.Count > 1 Then
            ' If the current row's code is blank, the row count is cut back to the header row,
            ' which removes every data row, not only that blank one.
            If grdWiesen.Item(grdWiesen.Row, 1) = "" Then grdWiesen.Rows.Count = 1
        End If

        sCodeArr = Split(sWiesenCode.Trim(), vbLf)
        sHlArr = Split(sWiesenabHl.Trim(), vbLf)
        ' Split of an empty string returns one empty element, so an empty code list still appends
        ' one blank row; this check is therefore always true.
        i = UBound(sCodeArr)
        If i >= 0 Then
            For i = 0 To UBound(sCodeArr)

                grdWiesen.AddItem("")
                grdWiesen.Item(grdWiesen.Rows.Count - 1, 1) = Replace(sCodeArr(i), vbLf, "")
                getWiesen(Replace(sCodeArr(i), vbLf, ""), grdWiesen.Rows.Count - 1, IstNullN(dHl), IstNull(nhlsum) _
                          , If(i <= UBound(sHlArr), Replace(sHlArr(i), vbLf, ""), ""))

                AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 7)
            Next
            CalcWiesen()
        End If
        bEdit = True

    End Sub

    ''' <summary>
    ''' Every code in the list gets the same duration (column 3) and activity code (column 4), plus
    ''' its own rate in column 2.
    ''' </summary>
    Sub SetPersonal(ByVal sPersonalcode As String, ByVal sTatCode As String, ByVal dDauer As Decimal)

        Dim i As Integer = 0
        Dim sCodeArr() As String

        ' leere erste zeile löschen
        If grdPersonen.Rows.Count > 1 Then
            If grdPersonen.Item(grdPersonen.Row, 1) = "" Then grdPersonen.Rows.Count = 1
        End If

        sCodeArr = Split(sPersonalcode.Trim(), vbLf)
        i = UBound(sCodeArr)
        If i >= 0 Then
            For i = 0 To UBound(sCodeArr)

                grdPersonen.AddItem("")
                grdPersonen.Item(grdPersonen.Rows.Count - 1, 1) = Replace(sCodeArr(i), vbLf, "")
                grdPersonen.Item(grdPersonen.Rows.Count - 1, 3) = dDauer
                grdPersonen.Item(grdPersonen.Rows.Count - 1, 4) = sTatCode

                grdPersonen.Item(grdPersonen.Rows.Count - 1, 2) = getPersonalKosten(Replace(sCodeArr(i), vbLf, ""))
                AddDelPic(grdPersonen, grdPersonen.Rows.Count - 1, 6)
            Next
            CalcPersonen()
        End If
        bEdit = True

    End Sub

    ''' <summary>
    ''' Each code is added with the given concentration and purpose of use, then checked for
    ''' approval status.
    ''' </summary>
    Sub SetMittel(ByVal sMittelCode As String, ByVal dKonzentration As Decimal, ByVal sEinsatzgrundCode As String)

        Dim i As Integer = 0
        Dim h As Integer = 0
        Dim rs As Recordset = New Recordset
        Dim sCodeArr() As String

        If grdMittel.Rows.Count > 1 Then
            If grdMittel.Item(grdMittel.Row, 1) = "" Then grdMittel.Rows.Count = 1
        End If

        ' A zero concentration is stored and passed on as 1.
        If dKonzentration = 0 Then dKonzentration = 1

        sCodeArr = Split(sMittelCode.Trim(), vbLf)
        i = UBound(sCodeArr)
        If i >= 0 Then
            For i = 0 To UBound(sCodeArr)

                grdMittel.AddItem("")
                grdMittel.Item(grdMittel.Rows.Count - 1, 1) = Replace(sCodeArr(i), vbLf, "")
                grdMittel.Item(grdMittel.Rows.Count - 1, 6) = dKonzentration

                getMittel(Replace(sCodeArr(i), vbLf, ""), grdMittel.Rows.Count - 1, dKonzentration, sEinsatzgrundCode, chkHl.Checked, sStatus)

                AddDelPic(grdMittel, grdMittel.Rows.Count - 1, 12)

                ' The row is added before this check, so a withdrawn product (status 8, 9 or 10)
                ' stays in the grid and only triggers a warning.
                rs.Open("Select * from mittel where code ='" & Replace(Replace(sCodeArr(i), vbLf, "") & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not rs.BOF And Not rs.EOF Then
                    If IstNull(rs.Fields("Zulassungsstatus").Value) = "8" Or IstNull(rs.Fields("Zulassungsstatus").Value) = "9" Or IstNull(rs.Fields("Zulassungsstatus").Value) = "10" Then
                        MsgBox("Das Produkt " & rs.Fields("bezeichnung").Value & " ist nicht mehr zugelassen !", MsgBoxStyle.Critical, "Produkt nicht mehr zugelassen")
                    End If
                End If
                ' The single recordset is reused on every pass, so it has to be closed before the
                ' next Open.
                rs.Close()
            Next
            CalcMittel()
        End If
        bEdit = True

    End Sub

    ''' <summary>
    ''' Every machine gets the same hours in column 3. Its rate lookup uses the trimmed code, while
    ''' column 1 stores the code with line feeds removed.
    ''' </summary>
    Sub SetMaschinen(ByVal sMaschinenCode As String, ByVal sStunden As Double)

        Dim i As Integer = 0
        Dim sCodeArr() As String

        ' leere erste zeile löschen
        If grdMaschinen.Rows.Count > 1 Then
            If grdMaschinen.Item(grdMaschinen.Row, 1) = "" Then grdMaschinen.Rows.Count = 1
        End If
        sMaschinenCode = sMaschinenCode.Trim()
        sCodeArr = Split(sMaschinenCode.Trim(), vbLf)
        i = UBound(sCodeArr)
        If i >= 0 Then
            For i = 0 To UBound(sCodeArr)
                grdMaschinen.AddItem("")
                grdMaschinen.Item(grdMaschinen.Rows.Count - 1, 1) = Replace(sCodeArr(i), vbLf, "")
                grdMaschinen.Item(grdMaschinen.Rows.Count - 1, 2) = getMaschinenKosten(Trim(sCodeArr(i)))

                grdMaschinen.Item(grdMaschinen.Rows.Count - 1, 3) = sStunden
                AddDelPic(grdMaschinen, grdMaschinen.Rows.Count - 1, 5)
            Next
            CalcMaschinen()
        End If
        bEdit = True
    End Sub


End Class
