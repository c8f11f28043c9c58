' Fills the product search grid grdSpritzmittelSuche with products that fail a unit check, and
' writes a code edited in grdMittelliste back to the Mittel table. Three unit checks exist:
' products with no unit, products whose unit code differs from the dosage unit in dwlPositivliste,
' and products whose booked unit name differs from the master unit name. Each check follows the
' same steps. It clears the grid down to its header row, then reads a forward-only, read-only
' recordset over the shared conn. It copies code, name, product type and aktiv into columns 0 to
' 3, then loads the details of the first row through LoadSpritzmittel, LoadMittelEinsatzgruende
' and LoadMittelwirkstoffe. When the query returns nothing, it clears the fields and disables
' panmain.
Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists products whose Einheitnr is empty or NULL. With wjahr &gt; 0 it only considers
    ''' products booked in that year under booking type 1, 2 or 6 with the gap flag set to the value
    ''' IstTrue(True) yields; with wjahr 0 or less it scans the whole Mittel table. Example: wjahr =
    ''' 2023 puts "Buchung.Wirtschaftsjahr = 2023" into the WHERE clause.
    ''' </summary>
    Private Sub showmittelohneEinheit(wjahr As Integer)
        Dim rsmittelohneeinheit As New ADODB.Recordset
        Dim z As Integer = 1
        Dim sortstr As String = ""
        Dim aktiv As String = "-1"
        ' The panel is enabled again first, so a panel that an earlier empty result disabled does
        ' not stay locked when this search finds rows.
        panmain.Enabled = True
        If chkAktivAnzeigen.Checked = False Then
            aktiv = "0"
        Else
            If chkAktivAnzeigen.Checked = True Then
                If DalnerioMod.sAccess = 1 Then
                    aktiv = "-1"
                Else
                    aktiv = "1"
                End If
            End If
        End If

        ' Einheiten is LEFT OUTER joined because the filter asks for a missing unit, and an inner
        ' join on Einheitnr would drop every such row. In this branch MittelArt is INNER joined,
        ' so products with no matching type are left out; the other branch keeps them through a
        ' LEFT join.
        If wjahr > 0 Then
            sortstr = "SELECT Einheiten.Bezeichnung, Mittel.Bezeichnung AS Produkt, Mittel.Code, MittelArt.Mittelart, Mittel.aktiv"
            sortstr = sortstr + " FROM ((((Buchung INNER JOIN"
            sortstr = sortstr + " BuchungMittel ON Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungMittel.Buchungsnr) INNER JOIN"
            sortstr = sortstr + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
            sortstr = sortstr + " Einheiten ON Mittel.Einheitnr = Einheiten.Code) INNER JOIN"
            sortstr = sortstr + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sortstr = sortstr + " WHERE (Buchung.Wirtschaftsjahr = " & wjahr & ") AND "
            sortstr = sortstr + " (Buchung.BuchungsartCode = '1' OR"
            sortstr = sortstr + " Buchung.BuchungsartCode = '2' OR"
            sortstr = sortstr + " Buchung.BuchungsartCode = '6') AND (Buchung.gap = " & DalnerioMod.IstTrue(True) & ") AND (Mittel.Einheitnr = '' OR"
            sortstr = sortstr + " Mittel.Einheitnr IS NULL)"
            ' Grouping collapses the many booking lines of one product into a single grid row.
            sortstr = sortstr + " GROUP BY Einheiten.Bezeichnung, Mittel.Bezeichnung, Mittel.Code, MittelArt.Mittelart, Mittel.aktiv"
        Else
            sortstr = "SELECT Einheiten.Bezeichnung, Mittel.Bezeichnung AS Produkt, Mittel.Code, MittelArt.Mittelart, Mittel.aktiv"
            sortstr = sortstr + " FROM ((Mittel LEFT OUTER JOIN"
            sortstr = sortstr + " Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sortstr = sortstr + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sortstr = sortstr + " WHERE (Mittel.Einheitnr = '' OR"
            sortstr = sortstr + " Mittel.Einheitnr IS NULL)"
            sortstr = sortstr + " GROUP BY Einheiten.Bezeichnung, Mittel.Bezeichnung, Mittel.Code, MittelArt.Mittelart, Mittel.aktiv"
        End If

        ' Keeping only the header row makes z = 1 line up with the first row that AddItem appends.
        grdSpritzmittelSuche.Rows.Count = 1

        rsmittelohneeinheit.Open(sortstr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' The check ensures at least one record exists, because the Do ... Loop While body reads
        ' fields before it tests EOF.
        If (rsmittelohneeinheit.EOF = False) And (rsmittelohneeinheit.BOF = False) Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(z, 0) = DalnerioMod.IstNull(rsmittelohneeinheit.Fields("Code").Value)
                grdSpritzmittelSuche.Item(z, 1) = DalnerioMod.IstNull(rsmittelohneeinheit.Fields("Produkt").Value)
                grdSpritzmittelSuche.Item(z, 2) = DalnerioMod.IstNull(rsmittelohneeinheit.Fields("Mittelart").Value)
                grdSpritzmittelSuche.Item(z, 3) = DalnerioMod.IstNull(rsmittelohneeinheit.Fields("aktiv").Value)
                rsmittelohneeinheit.MoveNext()
                z = z + 1
            Loop While rsmittelohneeinheit.EOF = False
            ' The detail panes follow the first data row, passing its code in column 0 and, for
            ' the active ingredients, its product type in column 2.
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))
        Else
            clearfields()
            panmain.Enabled = False
        End If
        rsmittelohneeinheit.Close()

        grdSpritzmittelSuche.Focus()
        ' The header row is not counted. For example, three products give Rows.Count 4 and the
        ' label "3 Mittel vorh.".
        lblMittelCount.Text = (grdSpritzmittelSuche.Rows.Count - 1) & " Mittel vorh."
    End Sub
    ''' <summary>
    ''' Uses the form's nWirtschaftsJahr, not a parameter. Each product is matched to
    ''' dwlPositivliste through Mittel.MittelcodeVB, and the unit's VerbandCode is compared with the
    ''' list's DosierungEinheitCode. Because every join is INNER, products lacking a unit, a list
    ''' entry, a list unit or a booking in that year never appear.
    ''' </summary>
    Private Sub showmittelabweichungEinheitVB()
        Dim rsmittelabweichung As New ADODB.Recordset
        Dim z As Integer = 1
        Dim sortstr As String = ""
        Dim aktiv As String = "-1"
        panmain.Enabled = True
        If chkAktivAnzeigen.Checked = False Then
            aktiv = "0"
        Else
            If chkAktivAnzeigen.Checked = True Then
                If DalnerioMod.sAccess = 1 Then
                    aktiv = "-1"
                Else
                    aktiv = "1"
                End If
            End If
        End If

        sortstr = "SELECT Mittel.Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.aktiv, Einheiten.VerbandCode, dwlPositivliste.DosierungEinheitCode, "
        sortstr = sortstr + " Einheiten.Bezeichnung AS EinheitStammdaten, dwlEinheit.Bezeichnung AS EinheitVerband"
        sortstr = sortstr + " FROM ((((Mittel INNER JOIN"
        sortstr = sortstr + " Einheiten ON Mittel.Einheitnr = Einheiten.Code) INNER JOIN"
        sortstr = sortstr + " dwlPositivliste ON Mittel.MittelcodeVB = dwlPositivliste.MittelCode) INNER JOIN"
        sortstr = sortstr + " BuchungMittel ON Mittel.Code = BuchungMittel.Mittelcode) INNER JOIN"
        sortstr = sortstr + " dwlEinheit ON dwlPositivliste.DosierungEinheitCode = dwlEinheit.Code)"
        sortstr = sortstr + " WHERE(BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sortstr = sortstr + " GROUP BY Mittel.Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.aktiv, Einheiten.VerbandCode, dwlPositivliste.DosierungEinheitCode, Einheiten.Bezeichnung, "
        sortstr = sortstr + " dwlEinheit.Bezeichnung"
        ' HAVING filters after grouping: it keeps only products whose aktiv equals IstTrue(True)
        ' and whose two unit codes differ, sorted by name.
        sortstr = sortstr + " HAVING (Mittel.aktiv = " & DalnerioMod.IstTrue(True) & ") AND (dwlPositivliste.DosierungEinheitCode <> Einheiten.VerbandCode) ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1

        rsmittelabweichung.Open(sortstr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rsmittelabweichung.EOF = False) And (rsmittelabweichung.BOF = False) Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(z, 0) = DalnerioMod.IstNull(rsmittelabweichung.Fields("Code").Value)
                ' Column 1 shows the product name followed by the list's unit name, so the
                ' deviating unit is visible in the grid itself.
                grdSpritzmittelSuche.Item(z, 1) = DalnerioMod.IstNull(rsmittelabweichung.Fields("Bezeichnung").Value) & " - " & rsmittelabweichung.Fields("einheitverband").Value
                grdSpritzmittelSuche.Item(z, 2) = DalnerioMod.IstNull(rsmittelabweichung.Fields("Mittelart").Value)
                grdSpritzmittelSuche.Item(z, 3) = DalnerioMod.IstNull(rsmittelabweichung.Fields("aktiv").Value)
                rsmittelabweichung.MoveNext()
                z = z + 1
            Loop While rsmittelabweichung.EOF = False
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))
        Else
            clearfields()
            panmain.Enabled = False
        End If
        rsmittelabweichung.Close()

        grdSpritzmittelSuche.Focus()
        lblMittelCount.Text = (grdSpritzmittelSuche.Rows.Count - 1) & " Mittel vorh."
    End Sub
    ''' <summary>
    ''' Delegates to showmittelabweichungEinheitVB, which reads the year from nWirtschaftsJahr.
    ''' </summary>
    Private Sub AlleMittelMitEinheitsabweichungVerbandToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleMittelMitEinheitsabweichungVerbandToolStripMenuItem.Click
        showmittelabweichungEinheitVB()
    End Sub

    ''' <summary>
    ''' Compares unit text, not codes: the ON clause keeps only booking lines whose
    ''' BuchungMittel.Einheit differs from the master unit's Bezeichnung. It uses the same year,
    ''' booking type 1/2/6 and gap filters as the year branch of showmittelohneEinheit. Products
    ''' without a unit drop out through the INNER join.
    ''' </summary>
    Private Sub AlleMittelMitEinheitsabweichungStammdatenBuchungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleMittelMitEinheitsabweichungStammdatenBuchungenToolStripMenuItem.Click
        Dim rsmittelabweichung As New ADODB.Recordset
        Dim z As Integer = 1
        Dim sortstr As String = ""
        Dim aktiv As String = "-1"
        panmain.Enabled = True
        If chkAktivAnzeigen.Checked = False Then
            aktiv = "0"
        Else
            If chkAktivAnzeigen.Checked = True Then
                If DalnerioMod.sAccess = 1 Then
                    aktiv = "-1"
                Else
                    aktiv = "1"
                End If
            End If
        End If

        sortstr = "SELECT Einheiten.Bezeichnung, Mittel.Bezeichnung AS Produkt, Mittel.Code, MittelArt.Mittelart, Mittel.aktiv"
        sortstr = sortstr + " FROM ((((Buchung INNER JOIN"
        sortstr = sortstr + " BuchungMittel ON Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr AND Buchung.Buchungsnr = BuchungMittel.Buchungsnr) INNER JOIN"
        sortstr = sortstr + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sortstr = sortstr + " Einheiten ON Mittel.Einheitnr = Einheiten.Code AND BuchungMittel.Einheit <> Einheiten.Bezeichnung) INNER JOIN"
        sortstr = sortstr + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sortstr = sortstr + " WHERE (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Buchung.BuchungsartCode = '1' OR"
        sortstr = sortstr + " Buchung.BuchungsartCode = '2' OR"
        sortstr = sortstr + " Buchung.BuchungsartCode = '6') AND (Buchung.gap = " & DalnerioMod.IstTrue(True) & ")"
        sortstr = sortstr + " GROUP BY Einheiten.Bezeichnung, Mittel.Bezeichnung, Mittel.Code, MittelArt.Mittelart, Mittel.aktiv"

        grdSpritzmittelSuche.Rows.Count = 1

        rsmittelabweichung.Open(sortstr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If (rsmittelabweichung.EOF = False) And (rsmittelabweichung.BOF = False) Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(z, 0) = DalnerioMod.IstNull(rsmittelabweichung.Fields("Code").Value)
                grdSpritzmittelSuche.Item(z, 1) = DalnerioMod.IstNull(rsmittelabweichung.Fields("Produkt").Value)
                grdSpritzmittelSuche.Item(z, 2) = DalnerioMod.IstNull(rsmittelabweichung.Fields("Mittelart").Value)
                grdSpritzmittelSuche.Item(z, 3) = DalnerioMod.IstNull(rsmittelabweichung.Fields("aktiv").Value)
                rsmittelabweichung.MoveNext()
                z = z + 1
            Loop While rsmittelabweichung.EOF = False
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))
        Else
            clearfields()
            panmain.Enabled = False
        End If
        rsmittelabweichung.Close()

        grdSpritzmittelSuche.Focus()
        lblMittelCount.Text = (grdSpritzmittelSuche.Rows.Count - 1) & " Mittel vorh."
    End Sub
    ''' <summary>
    ''' Reacts only to edits in column 9. The new value is copied to column 7. For rows whose column
    ''' 2 is Blattduenger or Bodenduenger, the entered value also serves as the register number;
    ''' otherwise zulassungsnr is looked up in dwlpositivliste under that code. The Mittel row keyed
    ''' by column 0 then receives handelsregisternr and mittelcodevb.
    ''' </summary>
    Private Sub grdMittelliste_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMittelliste.AfterEdit
        Dim rs As New ADODB.Recordset
        Dim sortstr As String = ""
        If e.Col = 9 Then
            grdMittelliste.Item(grdMittelliste.Row, 7) = grdMittelliste.Item(grdMittelliste.Row, 9)
            If grdMittelliste.Item(grdMittelliste.Row, 2) = "Blattduenger" Or grdMittelliste.Item(grdMittelliste.Row, 2) = "Bodenduenger" Then
                sortstr = grdMittelliste.Item(grdMittelliste.Row, 9)
            Else
                ' Apostrophes are doubled so that the entered code stays inside the quoted SQL
                ' literal.
                rs.Open("Select * from dwlpositivliste where mittelcode='" & Replace(CStr(grdMittelliste.Item(grdMittelliste.Row, 9)), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                If rs.EOF = False And rs.BOF = False Then
                    sortstr = DalnerioMod.IstNull(rs.Fields("zulassungsnr").Value)
                End If
                rs.Close()
            End If

            ' The recordset is opened with a pessimistic lock because the row is updated in place.
            ' When no Mittel row matches column 0, nothing is written.
            rs.Open("Select * from mittel where (code ='" & Replace(CStr(grdMittelliste.Item(grdMittelliste.Row, 0)), "'", "''") & "')", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                ' This is a fallback when the list has no entry or an empty zulassungsnr. Example:
                ' an entered code "X1" with no list row makes both handelsregisternr and
                ' mittelcodevb "X1".
                If DalnerioMod.IstNull(sortstr) = "" Then
                    sortstr = grdMittelliste.Item(grdMittelliste.Row, 9)
                End If
                rs.Fields("handelsregisternr").Value = sortstr
                rs.Fields("mittelcodevb").Value = grdMittelliste.Item(grdMittelliste.Row, 9)
                rs.Update()
            End If
            rs.Close()
        End If
    End Sub
    ''' <summary>
    ''' Each click first runs abgleichnamenduenger, then duengervergleich with the argument "rot",
    ''' in that order.
    ''' </summary>
    Private Sub cmdLoadListeDuenger_Click(sender As Object, e As EventArgs) Handles cmdLoadListeDuenger.Click
        abgleichnamenduenger()
        duengervergleich("rot")
    End Sub
End Class
