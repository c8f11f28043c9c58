' These handlers list the products booked in the current economic year, filtered by type code.
' They can also delete master products that have no booking in that year, and convert booked
' quantities after a product's unit has changed. The four listing handlers share one query shape
' over BuchungMittel, Mittel and MittelArt and differ only in the Mittelart condition. Each
' refills grdSpritzmittelSuche from row 1 and then loads the details of the first listed product
' through LoadSpritzmittel, LoadMittelEinsatzgruende and LoadMittelwirkstoffe. Every query runs on
' the shared DalnerioMod.conn and uses the form-level nWirtschaftsJahr.
Option Strict Off
Option Explicit On

Imports Newtonsoft.Json
Imports ADODB
Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid
Imports System.Management.ManagementObjectSearcher



Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the products with Mittel.Mittelart code '2' that have at least one booking in
    ''' nWirtschaftsJahr. Only the type condition in the WHERE clause separates it from the three
    ''' listing handlers below.
    ''' </summary>
    Private Sub AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleHerbizideDesAktuellenWirtschatfsjahresAnzeigenToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset
        Dim nCount As Integer
        Dim strSQL As String

        nCount = 1
        strSQL = ""

        ' The inner join keeps only products that were booked, and GROUP BY folds several bookings
        ' of one product into a single row. The left join keeps a product whose type code has no
        ' MittelArt row; its Mittelart field is then null and goes through IstNull like the other
        ' fields.
        strSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        strSQL = strSQL & " FROM ((BuchungMittel INNER JOIN"
        strSQL = strSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        strSQL = strSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' The year is concatenated without quotes, so the Wirtschaftsjahr column is compared as a
        ' number, while the type code is compared as text.
        strSQL = strSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '2')"
        strSQL = strSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        strSQL = strSQL & " ORDER BY Mittel.Bezeichnung"

        ' Cutting the grid back to one row clears the previous result and keeps row 0. That is why
        ' nCount starts at 1, so the first record lands in row 1.
        grdSpritzmittelSuche.Rows.Count = 1

        rs.Open(strSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)


        ' An empty recordset has EOF and BOF both true. In that case nothing is added, no details
        ' are loaded, and the label below reports 0.
        If Not rs.EOF And Not rs.BOF Then

            Do While Not rs.EOF
                ' AddItem appends a blank row whose index equals nCount, and the four cells of
                ' that row are then filled from the current record.
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(nCount, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche.Item(nCount, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche.Item(nCount, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche.Item(nCount, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                nCount = nCount + 1
            Loop
            ' The details panels show the first listed product. Column 0 holds the code, and
            ' column 2 holds the type name that LoadMittelwirkstoffe receives as its second
            ' argument.
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))

            grdSpritzmittelSuche.Focus()
        End If
        rs.Close()
        ' One is subtracted for row 0. For example, three products give Rows.Count = 4 and the
        ' text "3 Mittel vorh.".
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub

    ''' <summary>
    ''' Same listing as above, restricted to Mittel.Mittelart code '5'.
    ''' </summary>
    Private Sub AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleBlattdüngerDesAktuellenWirtschaftsjahrsAnzeigenToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset
        Dim nCount As Integer
        Dim strSQL As String

        nCount = 1
        strSQL = ""

        strSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        strSQL = strSQL & " FROM ((BuchungMittel INNER JOIN"
        strSQL = strSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        strSQL = strSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        strSQL = strSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '5')"
        strSQL = strSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        strSQL = strSQL & " ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1

        rs.Open(strSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)


        If Not rs.EOF And Not rs.BOF Then

            Do While Not rs.EOF
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(nCount, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche.Item(nCount, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche.Item(nCount, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche.Item(nCount, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                nCount = nCount + 1
            Loop
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))

            grdSpritzmittelSuche.Focus()
        End If
        rs.Close()
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."

    End Sub

    ''' <summary>
    ''' Same listing as above, restricted to Mittel.Mittelart code '1'.
    ''' </summary>
    Private Sub AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllePflanzenschutzmittelDesAktuellenWirtschaftsjahresAnzeigenToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset
        Dim nCount As Integer
        Dim strSQL As String

        nCount = 1
        strSQL = ""

        strSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        strSQL = strSQL & " FROM ((BuchungMittel INNER JOIN"
        strSQL = strSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        strSQL = strSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        strSQL = strSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1')"
        strSQL = strSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        strSQL = strSQL & " ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1

        rs.Open(strSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)


        If Not rs.EOF And Not rs.BOF Then

            Do While Not rs.EOF
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(nCount, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche.Item(nCount, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche.Item(nCount, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche.Item(nCount, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                nCount = nCount + 1
            Loop
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))

            grdSpritzmittelSuche.Focus()
        End If
        rs.Close()
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."

    End Sub

    ''' <summary>
    ''' Lists every booked product whose type code is not '1', '2' or '5'. Under SQL comparison
    ''' rules, a product with a null Mittelart fails each &lt;&gt; test, so it appears in none of
    ''' the four listings.
    ''' </summary>
    Private Sub RestAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestAnzeigenToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset
        Dim nCount As Integer
        Dim strSQL As String

        nCount = 1
        strSQL = ""

        strSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        strSQL = strSQL & " FROM ((BuchungMittel INNER JOIN"
        strSQL = strSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        strSQL = strSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' The three inequalities are joined with AND inside one parenthesis, so a row must differ
        ' from all three codes to pass.
        strSQL = strSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart <> '1' AND"
        strSQL = strSQL & " Mittel.Mittelart <> '2' AND"
        strSQL = strSQL & " Mittel.Mittelart <> '5')"
        strSQL = strSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        strSQL = strSQL & " ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1

        rs.Open(strSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)


        If Not rs.EOF And Not rs.BOF Then

            Do While Not rs.EOF
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(nCount, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche.Item(nCount, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche.Item(nCount, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche.Item(nCount, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                nCount = nCount + 1
            Loop
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))

            grdSpritzmittelSuche.Focus()
        End If
        rs.Close()
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub

    ''' <summary>
    ''' Deletes master products of the listed type codes that have no booking in the current
    ''' economic year. Answering No to the confirmation leaves the data untouched.
    ''' </summary>
    Private Sub AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleNichtVerwendetenMittelDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Click
        Dim strSQL As String
        Dim nCount As Integer
        Dim rs As New ADODB.Recordset
        Dim rsDel As New ADODB.Recordset

        Dim sSQLBuchung As String
        Dim missing As Object
        If MsgBox("Sind Sie sicher, dass Sie alle nicht verwendeten Mittel aus den Stammdaten löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Mittel löschen") = MsgBoxResult.No Then

            Exit Sub
        End If

        nCount = 1
        sSQLBuchung = ""
        strSQL = ""
        ' Only products with type code 1, 2, 5, 8, 9, 10, 11, 12 or an empty code are candidates.
        ' A product with any other code, or a null code, is never checked and never deleted.
        strSQL = "Select * from mittel where (Mittel.Mittelart = '1' OR"
        strSQL = strSQL & " Mittel.Mittelart = '2' OR"
        strSQL = strSQL & " Mittel.Mittelart = '8' OR"
        strSQL = strSQL & " Mittel.Mittelart = '9' OR"
        strSQL = strSQL & " Mittel.Mittelart = '10' OR"
        strSQL = strSQL & " Mittel.Mittelart = '11' OR"
        strSQL = strSQL & " Mittel.Mittelart = '5' OR"
        strSQL = strSQL & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"

        rsDel.Open(strSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

        If Not rsDel.EOF And Not rsDel.BOF Then
            Do While Not rsDel.EOF
                ' The booking query is rebuilt for each candidate. Its type conditions repeat the
                ' candidate list, so only the code filter in HAVING changes from one pass to the
                ' next.
                sSQLBuchung = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
                sSQLBuchung = sSQLBuchung & " FROM ((BuchungMittel INNER JOIN"
                sSQLBuchung = sSQLBuchung & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
                sSQLBuchung = sSQLBuchung & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
                sSQLBuchung = sSQLBuchung & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
                sSQLBuchung = sSQLBuchung & " Mittel.Mittelart = '2' OR"
                sSQLBuchung = sSQLBuchung & " Mittel.Mittelart = '8' OR"
                sSQLBuchung = sSQLBuchung & " Mittel.Mittelart = '9' OR"
                sSQLBuchung = sSQLBuchung & " Mittel.Mittelart = '10' OR"
                sSQLBuchung = sSQLBuchung & " Mittel.Mittelart = '11' OR"
                sSQLBuchung = sSQLBuchung & " Mittel.Mittelart = '5' OR"
                sSQLBuchung = sSQLBuchung & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
                sSQLBuchung = sSQLBuchung & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
                ' HAVING limits the grouped result to the current candidate's code. Single quotes
                ' in the code are doubled so they stay inside the SQL string literal.
                sSQLBuchung = sSQLBuchung & " HAVING (BuchungMittel.Mittelcode = '" & Replace(rsDel.Fields("code").Value & "", "'", "''") & "')"
                sSQLBuchung = sSQLBuchung & " ORDER BY Mittel.Bezeichnung"

                rs.Open(sSQLBuchung, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)


                ' An empty result means the code has no booking in nWirtschaftsJahr, and only then
                ' is the Mittel row deleted. Bookings from other years do not protect a product.
                If rs.EOF And rs.BOF Then
                    DalnerioMod.conn.Execute("delete * from mittel where code='" & Replace(rsDel.Fields("code").Value & "", "'", "''") & "'", , )
                End If
                ' rs is reused on each pass, so it must be closed before the next Open in the
                ' loop.
                rs.Close()
                rsDel.MoveNext()

            Loop
        End If
        rsDel.Close()
        ' This message appears whether or not any row was deleted, and FindMittel is then called
        ' with an empty string.
        MsgBox("Alle im aktuellen Wirtschaftsjahr nicht verwendeten Mittel wurden aus den Stammdaten gelöscht !", MsgBoxStyle.Information, " Mittel löschen")
        FindMittel("")
    End Sub

   


    ''' <summary>
    ''' Rewrites the current year's BuchungMittel rows for the product in lblmittelcode to the unit
    ''' chosen in cboEinheit, then recalculates each qualifying booking of that year. Without a
    ''' selected unit it shows a message and changes nothing.
    ''' </summary>
    Private Sub cmdEinheitnachbuchen_Click(sender As Object, e As EventArgs) Handles cmdEinheitnachbuchen.Click
        Dim rs As New ADODB.Recordset
        Dim neueEinheit As String
        Dim strMittelEinheit As String
        Dim item As mytxtItem
        Dim m As Single
        Dim alteEinheit As String

        alteEinheit = ""
        Dim ret As Integer
        strMittelEinheit = ""
        neueEinheit = ""


        If cboEinheit.SelectedIndex > -1 Then

            ' The selected combo entry is cast to mytxtItem, and its mysShowText becomes the unit
            ' text written to every booking row.
            item = cboEinheit.SelectedItem
            strMittelEinheit = item.mysShowText

        Else

            MsgBox("Für das Produkt wurde keine Einheit festgelegt", MsgBoxStyle.Critical, "Einheit fehlt")

            Exit Sub

        End If
        ' Units are compared only by their first letter in upper case. For example, "ml" becomes
        ' "M" and "kg" becomes "K".
        neueEinheit = UCase(Mid(strMittelEinheit, 1, 1))
        ' The recordset is opened dynamic with optimistic locking so each row can be changed in
        ' place and written back with Update.
        rs.Open("SELECT einheit, menge_hl FROM buchungmittel where mittelcode ='" & Replace(lblmittelcode.Text, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                alteEinheit = UCase(Mid(rs.Fields("einheit").Value, 1, 1))
                ' Going from M or G to L or K divides by 1000; going from L or K to M or G
                ' multiplies by 1000. For example, 500 under "ml" changed to "l" becomes 0.5. Any
                ' other pair, including the same letter, leaves menge_hl as it is.
                If alteEinheit = "M" And neueEinheit = "L" Then

                    rs.Fields("menge_hl").Value = rs.Fields("menge_hl").Value / 1000

                ElseIf alteEinheit = "G" And neueEinheit = "K" Then
                    rs.Fields("menge_hl").Value = rs.Fields("menge_hl").Value / 1000

                ElseIf alteEinheit = "G" And neueEinheit = "L" Then
                    rs.Fields("menge_hl").Value = rs.Fields("menge_hl").Value / 1000

                ElseIf alteEinheit = "M" And neueEinheit = "K" Then

                    rs.Fields("menge_hl").Value = rs.Fields("menge_hl").Value / 1000

                ElseIf alteEinheit = "L" And neueEinheit = "M" Then

                    rs.Fields("menge_hl").Value = rs.Fields("menge_hl").Value * 1000

                ElseIf alteEinheit = "K" And neueEinheit = "G" Then

                    rs.Fields("menge_hl").Value = rs.Fields("menge_hl").Value * 1000

                ElseIf alteEinheit = "K" And neueEinheit = "M" Then

                    rs.Fields("menge_hl").Value = rs.Fields("menge_hl").Value * 1000

                ElseIf alteEinheit = "L" And neueEinheit = "G" Then

                    rs.Fields("menge_hl").Value = rs.Fields("menge_hl").Value * 1000

                End If
                ' The new unit text is stored on every row, even when no factor was applied.
                rs.Fields("einheit").Value = strMittelEinheit
                rs.Update()
                rs.MoveNext()
            Loop
        End If

        rs.Close()
        ' This second pass starts only after all BuchungMittel rows were updated and the recordset
        ' closed. It covers the current year's bookings with gesamthl above 0 and a
        ' BuchungsartCode other than 8, 3 or 4.
        rs.Open("Select * from Buchung WHERE (gesamthl > 0) and (BuchungsartCode  <> '8' and BuchungsartCode  <> '3' and BuchungsartCode  <> '4') and Wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF

                ' Each booking's total, number and year are handed to CalcMittelmenge in turn.
                ' Bookings excluded by the filter above are not recalculated.
                CalcMittelmenge(rs.Fields("gesamthl").Value, rs.Fields("buchungsnr").Value, rs.Fields("Wirtschaftsjahr").Value)

                rs.Update()
                rs.MoveNext()
            Loop
        End If

        rs.Close()
        MsgBox("Austauschen Einheit erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Austausch Einheit")
    End Sub

    ''' <summary>
    ''' Hands the current economic year to showmittelohneEinheit, which does all the work for this
    ''' menu entry.
    ''' </summary>
    Private Sub AlleMittelOhneEinheitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleMittelOhneEinheitToolStripMenuItem.Click
        showmittelohneEinheit(nWirtschaftsJahr)
    End Sub

End Class
