' Menu handlers on frmSpritzmittel that review and prune the Mittel table, all working through the
' form's shared conn, nWirtschaftsJahr and grdSpritzmittelSuche. The listing handler fills the
' grid with every Mittel booked in the current or previous Wirtschaftsjahr, looks up a trade name
' in a positive-list table and colours each row. The two deletion handlers first collect the
' booked codes into a dictionary, then walk all Mittel of the listed kinds. They pass a code to
' DeleteMittel only when it is neither booked nor found in Lager for the same year range, and then
' refresh the list through FindMittel. The remaining handlers only delegate.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports ADODB

Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one grouped query for booked Mittel and, per row, a second query on rs2 for the trade
    ''' name. It writes code, Bezeichnung, Mittelart and maxdosisproanw into grid columns 0 to 3 and
    ''' picks a colour from the name comparison and Zulassungsstatus.
    ''' </summary>
    Private Sub AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlleMittelDesAktuellenUndVorherigenJahresAnzeigenToolStripMenuItem.Click
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim rs2 As ADODB.Recordset = New ADODB.Recordset

        Dim sql As String
        Dim nFNR As Integer
        Dim sMarkenname As String = ""

        ' Row 0 is the grid header, so data starts at row 1; after Rows.Count is reset to 1, each
        ' AddItem appends exactly the row nFNR points at, e.g. the third record lands in row 3.
        nFNR = 1

        sql = ""
        sql = "SELECT BuchungMittel.Mittelcode as Code, mittel.mittelcodevb, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.maxdosisproanw"
        sql = sql & " FROM ((BuchungMittel INNER JOIN"
        sql = sql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sql = sql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' Both the given Wirtschaftsjahr and the one before it match, e.g. nWirtschaftsJahr = 5
        ' selects bookings of 5 and 4. Unlike the deletion queries below, Mittelart code '6' is
        ' not in this list; a blank Mittelart is included.
        sql = sql & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & " OR BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr - 1 & ") AND (Mittel.Mittelart = '1' OR"
        sql = sql & " Mittel.Mittelart = '2' OR"
        sql = sql & " Mittel.Mittelart = '7' OR"
        sql = sql & " Mittel.Mittelart = '8' OR"
        sql = sql & " Mittel.Mittelart = '9' OR"
        sql = sql & " Mittel.Mittelart = '10' OR"
        sql = sql & " Mittel.Mittelart = '11' OR"
        sql = sql & " Mittel.Mittelart = '5' OR"
        sql = sql & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
        ' Grouping collapses the many bookings of one Mittel into a single row, so each Mittel
        ' appears once in the grid.
        sql = sql & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.mittelcodevb, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv, Mittel.maxdosisproanw"
        sql = sql & " ORDER BY Mittel.Bezeichnung"
        grdSpritzmittelSuche.Rows.Count = 1
        rs.Open(sql, conn)
        ' On an empty result the grid keeps only its header, the detail loaders are not called and
        ' the label reports 0.
        If rs.EOF = False And rs.BOF = False Then
            Do
                sMarkenname = ""
                ' The Mittelart compared here is the joined MittelArt text, not the code. Rows of
                ' kind Blattduenger are looked up by zulassungsnr in dwlpositivlisteduenger, all
                ' others by mittelcode in dwlpositivliste. Both lookups use mittelcodevb with
                ' quotes doubled, and only the first matching row's handelsname is used.
                If IstNull(rs.Fields("Mittelart").Value) <> "Blattduenger" Then
                    rs2.Open("select * from dwlpositivliste where mittelcode ='" & Replace("" & rs.Fields("mittelcodevb").Value, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                    If rs2.EOF = False And rs2.BOF = False Then
                        sMarkenname = IstNull(rs2.Fields("handelsname").Value)
                    End If
                    ' rs2 is reused for every record, so it has to be closed here before the next
                    ' iteration reopens it.
                    rs2.Close()
                Else
                    rs2.Open("select * from dwlpositivlisteduenger where zulassungsnr ='" & Replace("" & rs.Fields("mittelcodevb").Value, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                    If rs2.EOF = False And rs2.BOF = False Then
                        sMarkenname = IstNull(rs2.Fields("handelsname").Value)
                    End If
                    rs2.Close()
                End If
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(nFNR, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche.Item(nFNR, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche.Item(nFNR, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche.Item(nFNR, 3) = IstNull(rs.Fields("maxdosisproanw").Value)
                ' Order of checks decides the colour. A trimmed Bezeichnung that differs from the
                ' trade name gives orange "Negativ" and overrides everything else. If no
                ' positive-list row was found, sMarkenname stays empty, so the row is marked
                ' unless Bezeichnung is blank as well.
                If Trim(grdSpritzmittelSuche.Item(nFNR, 1)) <> Trim(sMarkenname) Then
                    SetCellColor(grdSpritzmittelSuche, nFNR, 1, Color.Orange, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, nFNR, 2, Color.Orange, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, nFNR, 3, Color.Orange, "Negativ")
                Else
                    ' When names match, a blank Mittelart gives yellow "Test". Otherwise
                    ' Zulassungsstatus "10" gives red "Negativ", "9" or "8" gives orange "Test",
                    ' and any other status leaves the row uncoloured.
                    If IstNull(rs.Fields("Mittelart").Value) = "" Then
                        SetCellColor(grdSpritzmittelSuche, nFNR, 1, Color.Yellow, "Test")
                        SetCellColor(grdSpritzmittelSuche, nFNR, 2, Color.Yellow, "Test")
                        SetCellColor(grdSpritzmittelSuche, nFNR, 3, Color.Yellow, "Test")

                    Else
                        If IstNull(rs.Fields("Zulassungsstatus").Value) = "10" Then
                            SetCellColor(grdSpritzmittelSuche, nFNR, 1, Color.Red, "Negativ")
                            SetCellColor(grdSpritzmittelSuche, nFNR, 2, Color.Red, "Negativ")
                            SetCellColor(grdSpritzmittelSuche, nFNR, 3, Color.Red, "Negativ")
                        Else
                            If IstNull(rs.Fields("Zulassungsstatus").Value) = "9" Then
                                SetCellColor(grdSpritzmittelSuche, nFNR, 1, Color.Orange, "Test")
                                SetCellColor(grdSpritzmittelSuche, nFNR, 2, Color.Orange, "Test")
                                SetCellColor(grdSpritzmittelSuche, nFNR, 3, Color.Orange, "Test")

                            Else
                                If IstNull(rs.Fields("Zulassungsstatus").Value) = "8" Then
                                    SetCellColor(grdSpritzmittelSuche, nFNR, 1, Color.Orange, "Test")
                                    SetCellColor(grdSpritzmittelSuche, nFNR, 2, Color.Orange, "Test")
                                    SetCellColor(grdSpritzmittelSuche, nFNR, 3, Color.Orange, "Test")
                                End If
                            End If
                        End If
                    End If
                End If
                rs.MoveNext()
                ' Advances in step with AddItem so the next record writes into the row just
                ' appended.
                nFNR = nFNR + 1
            Loop While rs.EOF = False
            ' After filling, the detail panes load for the first data row, passing its code
            ' (column 0) and, for the Wirkstoffe, its Mittelart (column 2).
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))
            grdSpritzmittelSuche.Focus()
        End If
        rs.Close()
        ' Subtracts the header row so only data rows are counted.
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."

    End Sub

    Private Sub AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlleMittelMitKodexfehlerAnzeigenFehlendeSBRProduktzuordnungToolStripMenuItem.Click
        showallmittelkodexerrors()
    End Sub

    ''' <summary>
    ''' Deletes Mittel of the listed kinds that were neither booked nor held in Lager in the current
    ''' or previous Wirtschaftsjahr. Pass one collects booked codes; pass two checks every Mittel
    ''' against them.
    ''' </summary>
    Private Sub AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlleMittelLöschenWelcheSeitZweiJahrenNichtMehrVerwendetWurdenToolStripMenuItem.Click
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim rs2 As ADODB.Recordset = New ADODB.Recordset
        Dim mydict As New Dictionary(Of String, String)

        Dim sql As String = ""
        Dim sStatus As String = "-1"

        If sAccess = 1 Then
            sStatus = "-1"
        Else
            sStatus = "1"
        End If

        ' Same booked-Mittel query as the listing, but including Mittelart '6', so both passes
        ' cover the same kinds.
        sql = "SELECT BuchungMittel.Mittelcode as Code, mittel.mittelcodevb, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.maxdosisproanw"
        sql = sql & " FROM ((BuchungMittel INNER JOIN"
        sql = sql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sql = sql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sql = sql & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & " OR BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr - 1 & ") AND"
        sql = sql & " (Mittel.Mittelart = '1' OR"
        sql = sql & " Mittel.Mittelart = '2' OR"
        sql = sql & " Mittel.Mittelart = '5' OR"
        sql = sql & " Mittel.Mittelart = '6' OR"
        sql = sql & " Mittel.Mittelart = '7' OR"
        sql = sql & " Mittel.Mittelart = '8' OR"
        sql = sql & " Mittel.Mittelart = '9' OR"
        sql = sql & " Mittel.Mittelart = '10' OR"
        sql = sql & " Mittel.Mittelart = '11' OR"
        sql = sql & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
        sql = sql & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.mittelcodevb, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv, Mittel.maxdosisproanw"
        sql = sql & " ORDER BY Mittel.Bezeichnung"

        rs.Open(sql, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' Dictionary.Add throws if a code arrives twice. This relies on the GROUP BY
                ' producing one row per Mittelcode, which holds as long as the grouped Mittel
                ' columns agree for all bookings of that code.
                mydict.Add(rs.Fields("code").Value, rs.Fields("Bezeichnung").Value)
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        ' Pass two reads all Mittel of the same kinds regardless of bookings; the dictionary
        ' filter decides which are candidates.
        sql = "SELECT Mittel.Code, Mittel.Bezeichnung, Mittel.Zulassungsstatus, MittelArt.Mittelart, Mittel.Aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sql = sql & " FROM (Mittel LEFT OUTER JOIN MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sql = sql & " WHERE (Mittel.Mittelart = '1' OR"
        sql = sql & " Mittel.Mittelart = '2' OR"
        sql = sql & " Mittel.Mittelart = '5' OR"
        sql = sql & " Mittel.Mittelart = '6' OR"
        sql = sql & " Mittel.Mittelart = '7' OR"
        sql = sql & " Mittel.Mittelart = '8' OR"
        sql = sql & " Mittel.Mittelart = '9' OR"
        sql = sql & " Mittel.Mittelart = '10' OR"
        sql = sql & " Mittel.Mittelart = '11' OR"
        sql = sql & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
        sql = sql & " ORDER BY Mittel.Bezeichnung"
        rs.Open(sql, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do
                If Not mydict.ContainsKey(rs.Fields("code").Value) Then 'code does not exists = not used this year or previous year
                    sql = " SELECT Wirtschaftsjahr, Mittelnr"
                    sql = sql & " FROM Lager"
                    ' A candidate survives if any Lager row with empty Betriebscode exists for it
                    ' in either year. DeleteMittel runs only when this query returns nothing at
                    ' all.
                    sql = sql & " WHERE (Betriebscode = '') AND"
                    sql = sql & " (Wirtschaftsjahr = " & nWirtschaftsJahr & " OR Wirtschaftsjahr = " & nWirtschaftsJahr - 1 & ")"
                    sql = sql & " AND (Mittelnr = '" & Replace("" & rs.Fields("code").Value, "'", "''") & "')"
                    ' rs2 is opened and closed once per unbooked candidate, so it is free again
                    ' for the next one.
                    rs2.Open(sql, conn)
                    If rs2.EOF = True And rs2.BOF = True Then
                        DeleteMittel(rs.Fields("code").Value)
                    End If
                    rs2.Close()
                End If
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        ' Clearing the search box and calling FindMittel with an empty term reloads the list
        ' without the deleted rows.
        txtSucheMittel.Text = ""
        FindMittel("")
    End Sub


    Private Sub AlleMittelOhneEinheitToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlleMittelOhneEinheitToolStripMenuItem1.Click
        ' Delegates with argument 0; the listing itself happens in showmittelohneEinheit.
        showmittelohneEinheit(0)
    End Sub

    ''' <summary>
    ''' Same two-pass deletion as the handler above, narrowed to the current Wirtschaftsjahr only.
    ''' With nWirtschaftsJahr = 5, a Mittel booked only in year 4 is now a candidate and is deleted
    ''' unless Lager holds it for year 5.
    ''' </summary>
    Private Sub AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlleMittelLöschenWelcheDiesesJahrNichtVerwendetWurdenToolStripMenuItem.Click
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim rs2 As ADODB.Recordset = New ADODB.Recordset
        Dim mydict As New Dictionary(Of String, String)

        Dim sql As String = ""
        Dim sStatus As String = "-1"

        If sAccess = 1 Then
            sStatus = "-1"
        Else
            sStatus = "1"
        End If

        sql = "SELECT BuchungMittel.Mittelcode as Code, mittel.mittelcodevb, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.maxdosisproanw"
        sql = sql & " FROM ((BuchungMittel INNER JOIN"
        sql = sql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sql = sql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' Only the current year counts as use here, unlike the two-year condition in the previous
        ' handler.
        sql = sql & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND"
        sql = sql & " (Mittel.Mittelart = '1' OR"
        sql = sql & " Mittel.Mittelart = '2' OR"
        sql = sql & " Mittel.Mittelart = '5' OR"
        sql = sql & " Mittel.Mittelart = '6' OR"
        sql = sql & " Mittel.Mittelart = '7' OR"
        sql = sql & " Mittel.Mittelart = '8' OR"
        sql = sql & " Mittel.Mittelart = '9' OR"
        sql = sql & " Mittel.Mittelart = '10' OR"
        sql = sql & " Mittel.Mittelart = '11' OR"
        sql = sql & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
        sql = sql & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.mittelcodevb, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv, Mittel.maxdosisproanw"
        sql = sql & " ORDER BY Mittel.Bezeichnung"

        rs.Open(sql, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do
                mydict.Add(rs.Fields("code").Value, rs.Fields("Bezeichnung").Value)
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        sql = "SELECT Mittel.Code, Mittel.Bezeichnung, Mittel.Zulassungsstatus, MittelArt.Mittelart, Mittel.Aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sql = sql & " FROM (Mittel LEFT OUTER JOIN MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sql = sql & " WHERE (Mittel.Mittelart = '1' OR"
        sql = sql & " Mittel.Mittelart = '2' OR"
        sql = sql & " Mittel.Mittelart = '5' OR"
        sql = sql & " Mittel.Mittelart = '6' OR"
        sql = sql & " Mittel.Mittelart = '7' OR"
        sql = sql & " Mittel.Mittelart = '8' OR"
        sql = sql & " Mittel.Mittelart = '9' OR"
        sql = sql & " Mittel.Mittelart = '10' OR"
        sql = sql & " Mittel.Mittelart = '11' OR"
        sql = sql & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
        sql = sql & " ORDER BY Mittel.Bezeichnung"
        rs.Open(sql, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do
                If Not mydict.ContainsKey(rs.Fields("code").Value) Then 'code does not exists = not used this year
                    sql = " SELECT Wirtschaftsjahr, Mittelnr"
                    sql = sql & " FROM Lager"
                    sql = sql & " WHERE (Betriebscode = '') AND"
                    ' The stock check is narrowed to the current year as well, matching the
                    ' booking query above.
                    sql = sql & " (Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
                    sql = sql & " AND (Mittelnr = '" & Replace("" & rs.Fields("code").Value, "'", "''") & "')"
                    rs2.Open(sql, conn)
                    If rs2.EOF = True And rs2.BOF = True Then
                        DeleteMittel(rs.Fields("code").Value)
                    End If
                    rs2.Close()
                End If
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        txtSucheMittel.Text = ""
        FindMittel("")
    End Sub


End Class
