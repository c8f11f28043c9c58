' Compares the products stored in Mittel with the trade names in spritzmittel, and aligns the two.
' mittelvergleich fills grdMittelliste with product rows and resolves each row's mittelcodevb to a
' trade name. It paints rows red where the names disagree and, depending on sStatus, lists either
' every row or only the problem rows. abgleichnamenpfl and abgleichnamenduenger walk the products
' booked in nWirtschaftsJahr and look for a name match that ignores case. On a match they write
' the found id or zulassungsnr and the exact trade name back into Mittel. Because mittelvergleich
' reads those same two columns, running abgleichnamenpfl first lets aligned products drop out of
' its problem list.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient

Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sStatus picks the mode. "alle" lists every Mittel row with an admitted Mittelart code. Any
    ''' other value lists only products booked in nWirtschaftsJahr. Of those, "rotjahr" shows every
    ''' row, while other values show only rows whose name differs from the trade name or whose
    ''' mittelcodevb is XXX.
    ''' </summary>
    Private Sub mittelvergleich(ByVal sStatus As String)
        Dim rs As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rsg As New ADODB.Recordset
        Dim i As Integer
        ' i is the grid row to write next. It starts at 1 because the grid is cut back to its
        ' single header row before filling, so the first added row has index 1.
        i = 1
        Dim sSql As String = ""
        Dim cboDataMap As New System.Collections.Specialized.ListDictionary

        ' The empty key lets blank cells show a blank label. ListDictionary.Add throws
        ' ArgumentException on a repeated key, so two spritzmittel rows sharing an id would stop
        ' the method here.
        cboDataMap.Add("", "")
        rs.Open("SELECT Handelsname, reg_nr, id FROM spritzmittel ORDER BY Handelsname", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If (rs.EOF = False) And (rs.BOF = False) Then


            While rs.EOF = False
                cboDataMap.Add(IstNull(rs.Fields("id").Value), IstNull(rs.Fields("handelsname").Value))
                rs.MoveNext()
            End While

        End If
        rs.Close()


        ' With this map, column 9 shows the trade name for a stored spritzmittel id instead of the
        ' raw id.
        Me.grdMittelliste.Cols(9).DataMap = cboDataMap

        If sStatus = "alle" Then
            ' The RIGHT OUTER JOIN keeps Mittel rows whose Mittelart has no MittelArt entry. The
            ' WHERE list admits codes 1, 2, 8 to 12 and the empty code, so for example a product
            ' of art 5 never appears in this list.
            sSql = "SELECT Mittel.Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
            sSql += " FROM (MittelArt RIGHT OUTER JOIN"
            sSql += " Mittel ON MittelArt.Code = Mittel.Mittelart)"
            sSql += " WHERE (Mittel.Mittelart = '1' OR"
            sSql += " Mittel.Mittelart = '2' OR"
            sSql += " Mittel.Mittelart = '8' OR"
            sSql += " Mittel.Mittelart = '9' OR"
            sSql += " Mittel.Mittelart = '10' OR"
            sSql += " Mittel.Mittelart = '11' OR"
            sSql += " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
            ' Grouping by every selected column collapses identical rows into one.
            sSql += " GROUP BY MittelArt.Mittelart, Mittel.Code, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
            sSql += " ORDER BY Mittel.Bezeichnung"

        Else
            ' Starting from BuchungMittel limits the list to products booked in the current year.
            ' A product booked several times would give one row per booking, and the GROUP BY
            ' below folds those into one row.
            sSql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
            sSql += " FROM ((BuchungMittel INNER JOIN"
            sSql += " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
            sSql += " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            ' nWirtschaftsJahr is concatenated without quotes, so it is compared as a number.
            sSql += " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
            sSql += " Mittel.Mittelart = '2' OR"
            sSql += " Mittel.Mittelart = '8' OR"
            sSql += " Mittel.Mittelart = '9' OR"
            sSql += " Mittel.Mittelart = '10' OR"
            sSql += " Mittel.Mittelart = '11' OR"
            sSql += " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"

            sSql += " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
            sSql += " ORDER BY Mittel.Bezeichnung"

        End If
        Dim sHandelsname As String = ""

        ' Setting the count to one discards the previous results but keeps the header row.
        grdMittelliste.Rows.Count = 1
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If (rs.EOF = False) And (rs.BOF = False) Then

            While rs.EOF = False
                ' Reset for every row, so a trade name found for the previous product is never
                ' carried over.
                sHandelsname = ""
                ' Empty codes and the XXX marker skip the lookup and leave sHandelsname empty, so
                ' such a row fails the name comparison below unless its Bezeichnung is empty too.
                If (IstNull(rs.Fields("mittelcodevb").Value) <> "") And (IstNull(rs.Fields("mittelcodevb").Value) <> "XXX") Then
                    ' The code goes into the SQL without quotes, as a numeric literal compared
                    ' with spritzmittel.id.
                    rs2.Open("select * from spritzmittel where id =" & rs.Fields("mittelcodevb").Value, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                    If (rs2.EOF = False) And (rs2.BOF = False) Then
                        ' Column 8 and the filter compare against the official trade name.
                        sHandelsname = Trim(IstNull(rs2.Fields("handelsname").Value))
                    End If
                    rs2.Close()

                End If


                ' In alle mode every fetched row is added, and only the colouring marks problems.
                If sStatus = "alle" Then
                    grdMittelliste.AddItem("")
                    grdMittelliste.Item(i, 0) = IstNull(rs.Fields("Code").Value)
                    grdMittelliste.Item(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                    grdMittelliste.Item(i, 2) = IstNull(rs.Fields("Mittelart").Value)
                    grdMittelliste.Item(i, 3) = IstNull(rs.Fields("karenzzeit").Value)
                    grdMittelliste.Item(i, 4) = IstNull(rs.Fields("maxdosis").Value)
                    grdMittelliste.Item(i, 5) = IstNull(rs.Fields("maxdosisproanw").Value)
                    grdMittelliste.Item(i, 6) = IstNull(rs.Fields("maxbehandlung").Value)
                    grdMittelliste.Item(i, 7) = IstNull(rs.Fields("mittelcodevb").Value)
                    If sHandelsname <> "" Then
                        grdMittelliste.Item(i, 8) = sHandelsname
                    End If

                    ' Columns 1 to 8 turn red when the trimmed Bezeichnung differs from the
                    ' trimmed column 8, or when the Mittelart is empty. Example: Bezeichnung "Foo
                    ' " against trade name "Foo" is equal after Trim and stays plain. A row
                    ' without a usable mittelcodevb has an empty column 8, so it turns red.
                    If Not (Trim((grdMittelliste.Item(i, 1))) = Trim(grdMittelliste.Item(i, 8))) Or (grdMittelliste.Item(i, 2) = "") Then
                        SetCellColor(grdMittelliste, i, 1, Drawing.Color.Red, "Negativ")
                        SetCellColor(grdMittelliste, i, 2, Drawing.Color.Red, "Negativ")
                        SetCellColor(grdMittelliste, i, 3, Drawing.Color.Red, "Negativ")
                        SetCellColor(grdMittelliste, i, 4, Drawing.Color.Red, "Negativ")
                        SetCellColor(grdMittelliste, i, 5, Drawing.Color.Red, "Negativ")
                        SetCellColor(grdMittelliste, i, 6, Drawing.Color.Red, "Negativ")
                        SetCellColor(grdMittelliste, i, 7, Drawing.Color.Red, "Negativ")
                        SetCellColor(grdMittelliste, i, 8, Drawing.Color.Red, "Negativ")

                    End If
                    i = i + 1

                Else
                    ' Outside alle, a row is added only if its trimmed name differs from the trade
                    ' name, its code is XXX, or the mode is rotjahr. With "rot", a product whose
                    ' name already equals the trade name is skipped, and i advances only for rows
                    ' actually added.
                    If Not (Trim(IstNull(rs.Fields("Bezeichnung").Value)) = sHandelsname) Or IstNull(rs.Fields("mittelcodevb").Value) = "XXX" Or (sStatus = "rotjahr") Then
                        grdMittelliste.AddItem("")
                        grdMittelliste.Item(i, 0) = IstNull(rs.Fields("Code").Value)
                        grdMittelliste.Item(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                        grdMittelliste.Item(i, 2) = IstNull(rs.Fields("Mittelart").Value)
                        grdMittelliste.Item(i, 3) = IstNull(rs.Fields("karenzzeit").Value)
                        grdMittelliste.Item(i, 4) = IstNull(rs.Fields("maxdosis").Value)
                        grdMittelliste.Item(i, 5) = IstNull(rs.Fields("maxdosisproanw").Value)
                        grdMittelliste.Item(i, 6) = IstNull(rs.Fields("maxbehandlung").Value)
                        grdMittelliste.Item(i, 7) = IstNull(rs.Fields("mittelcodevb").Value)
                        If sHandelsname <> "" Then
                            grdMittelliste.Item(i, 8) = sHandelsname
                        End If

                        ' A row reaches this point because its name differs or its code is XXX,
                        ' which leaves column 8 empty. Such a row is therefore normally red, and
                        ' in practice only rotjahr rows with matching names stay plain.
                        If Not (Trim((grdMittelliste.Item(i, 1))) = Trim(grdMittelliste.Item(i, 8))) Or (grdMittelliste.Item(i, 2) = "") Then
                            SetCellColor(grdMittelliste, i, 1, Drawing.Color.Red, "Negativ")
                            SetCellColor(grdMittelliste, i, 2, Drawing.Color.Red, "Negativ")
                            SetCellColor(grdMittelliste, i, 3, Drawing.Color.Red, "Negativ")
                            SetCellColor(grdMittelliste, i, 4, Drawing.Color.Red, "Negativ")
                            SetCellColor(grdMittelliste, i, 5, Drawing.Color.Red, "Negativ")
                            SetCellColor(grdMittelliste, i, 6, Drawing.Color.Red, "Negativ")
                            SetCellColor(grdMittelliste, i, 7, Drawing.Color.Red, "Negativ")
                            SetCellColor(grdMittelliste, i, 8, Drawing.Color.Red, "Negativ")

                        End If
                        i = i + 1

                    End If
                End If
                rs.MoveNext()
            End While
        End If
        rs.Close()
        ' Rows.Count includes the header row, hence the minus one.
        lblmittelcountliste.Text = grdMittelliste.Rows.Count - 1 & " Mittel vorh."


        ' Only rot mode reports an empty result. An empty alle or rotjahr list shows no message.
        If (sStatus = "rot" And (grdMittelliste.Rows.Count - 1) = 0) Then
            MsgBox("Alle verwendeten Mittel wurden aktualisiert und es gab keine fehlenden oder fehlerhaften Kodexe !", MsgBoxStyle.Information, "Kontrolle Mittel")
        End If

    End Sub
    ''' <summary>
    ''' For each product booked in nWirtschaftsJahr with one of the Mittelart codes that
    ''' mittelvergleich admits, scans every spritzmittel row for a handelsname equal to Bezeichnung,
    ''' ignoring case. On a hit, rewrites that Mittel row so mittelcodevb holds the spritzmittel id
    ''' and Bezeichnung holds the trade name as spelled in spritzmittel. Products without a hit are
    ''' left untouched. When several spritzmittel rows share the name, each writes in turn and the
    ''' last one scanned wins.
    ''' </summary>
    Private Sub abgleichnamenpfl()
        Dim rs As New ADODB.Recordset
        Dim rssrc As New ADODB.Recordset
        Dim rsdest As New ADODB.Recordset
        Dim i As Integer
        i = 1
        Dim sSql As String = ""
        sSql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
        sSql += " FROM ((BuchungMittel INNER JOIN"
        sSql += " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSql += " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSql += " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSql += " Mittel.Mittelart = '2' OR"
        sSql += " Mittel.Mittelart = '8' OR"
        sSql += " Mittel.Mittelart = '9' OR"
        sSql += " Mittel.Mittelart = '10' OR"
        sSql += " Mittel.Mittelart = '11' OR"
        sSql += " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"

        sSql += " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
        sSql += " ORDER BY Mittel.Bezeichnung"
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)


        ' Do ... Loop Until runs its body before testing, so it needs at least one row; hence this
        ' EOF/BOF guard. The inner scan has the same guard.
        If (rs.EOF = False) And (rs.BOF = False) Then

            Do
                ' The full list is reopened for each booked product, so every scan starts at its
                ' first row.
                rssrc.Open("Select * from spritzmittel", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If (rssrc.EOF = False) And (rssrc.BOF = False) Then
                    Do
                        ' UCase on both sides makes the match ignore case. For example,
                        ' Bezeichnung "FOO" matches handelsname "Foo", and the write below then
                        ' stores "Foo".
                        If UCase(rssrc.Fields("handelsname").Value) = UCase(rs.Fields("bezeichnung").Value) Then
                            ' Single quotes in the code are doubled so that a code containing an
                            ' apostrophe still forms a valid string literal.
                            rsdest.Open("Select * from mittel where code = '" & Replace(rs.Fields("code").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If (rsdest.EOF = False) And (rsdest.BOF = False) Then
                                rsdest.Fields("mittelcodevb").Value = rssrc.Fields("id").Value
                                rsdest.Fields("bezeichnung").Value = rssrc.Fields("handelsname").Value
                            Else
                                rsdest.Fields("mittelcodevb").Value = "XXX"

                            End If
                            ' Update saves both fields together. Closing right after frees rsdest
                            ' to be reopened for the next match in the same scan.
                            rsdest.Update()
                            rsdest.Close()
                        End If

                        rssrc.MoveNext()
                    Loop Until rssrc.EOF = True
                End If
                rssrc.Close()
                ' rssrc is closed before advancing, so the next product opens it again from its
                ' first row.
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If

        rs.Close()
    End Sub
    ''' <summary>
    ''' Runs the same procedure as abgleichnamenpfl, but only for booked products of Mittelart 5. It
    ''' matches them against dwlpositivlisteduenger and stores that list's zulassungsnr in
    ''' mittelcodevb instead of an id.
    ''' </summary>
    Private Sub abgleichnamenduenger()
        Dim rs As New ADODB.Recordset
        Dim rssrc As New ADODB.Recordset
        Dim rsdest As New ADODB.Recordset
        Dim i As Integer
        i = 1
        Dim sSql As String = ""
        sSql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, mittel.handelsregisternr, mittel.mittelcodevb, mittel.maxdosis, mittel.maxbehandlung, mittel.maxdosisproanw, mittel.karenzzeit, MittelArt.Mittelart, Mittel.aktiv"
        sSql += " FROM ((BuchungMittel INNER JOIN"
        sSql += " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSql += " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSql += " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '5')"

        sSql += " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, mittel.mittelcodevb, Mittel.Bezeichnung, mittel.handelsregisternr, Mittel.aktiv, mittel.maxdosis, mittel.maxdosisproanw, mittel.karenzzeit, mittel.maxbehandlung"
        sSql += " ORDER BY Mittel.Bezeichnung"
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)


        If (rs.EOF = False) And (rs.BOF = False) Then

            Do
                rssrc.Open("Select * from dwlpositivlisteduenger", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If (rssrc.EOF = False) And (rssrc.BOF = False) Then
                    Do
                        If UCase(rssrc.Fields("handelsname").Value) = UCase(rs.Fields("bezeichnung").Value) Then
                            rsdest.Open("Select * from mittel where code = '" & Replace(rs.Fields("code").Value & "", "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If (rsdest.EOF = False) And (rsdest.BOF = False) Then
                                ' mittelvergleich excludes Mittelart 5, so codes written here
                                ' never go through its spritzmittel id lookup.
                                rsdest.Fields("mittelcodevb").Value = rssrc.Fields("zulassungsnr").Value
                                rsdest.Fields("bezeichnung").Value = rssrc.Fields("handelsname").Value
                            Else
                                rsdest.Fields("mittelcodevb").Value = "XXX"

                            End If
                            rsdest.Update()
                            rsdest.Close()
                        End If

                        rssrc.MoveNext()
                    Loop Until rssrc.EOF = True
                End If
                rssrc.Close()
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If

        rs.Close()
    End Sub


    Private Sub cboMittelInsert_KeyDown(sender As Object, e As KeyEventArgs) Handles cboMittelInsert.KeyDown

    End Sub

    ''' <summary>
    ''' Reacting on key release means that holding Enter, which repeats KeyDown, still gives only
    ''' one Mittelinsert call per press.
    ''' </summary>
    Private Sub cboMittelInsert_KeyUp(sender As Object, e As KeyEventArgs) Handles cboMittelInsert.KeyUp
        If e.KeyCode = Keys.Enter Then
            Mittelinsert()
        End If

    End Sub


End Class
