' Fills the product search grid of the spray-product form from database queries, and carries two
' product values over into the booking data. Each filter handler builds an SQL string from the
' current Wirtschaftsjahr and a toolbar selection. It then clears the grid down to its header row,
' copies code, name, type and a dose or flag into columns 0 to 3, loads the detail views for the
' first row and updates the count label. The grid, the connection conn and nWirtschaftsJahr are
' shared by these handlers, and the detail loaders run only once the grid holds at least one data
' row. Two buttons take the product code from lblmittelcode and rewrite either the booked use
' reasons or the booked dose and unit for that product.
Imports ADODB
Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

#Region "Methoden"
    ''' <summary>
    ''' Lists products booked in the current Wirtschaftsjahr whose active substances belong to the
    ''' Wirkstoffgruppe chosen in tsCboWirkstoffgruppen. The inner joins from BuchungMittel through
    ''' MittelWirkstoffe and Wirkstoffe to Wirkstoffgruppe drop any product without a linked
    ''' substance. MittelArt is left-joined, so a product with an unmatched type still appears, with
    ''' an empty type.
    ''' </summary>
    Private Sub WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WirkstoffgruppenfilterAktWirtschaftsjahrToolStripMenuItem.Click
        Dim nErfassungsAnzahl As Integer
        Dim rsBuchungsMittel As New ADODB.Recordset
        Dim cCode As String = ""
        Dim xx As mytxtItem
        Dim iAktiv As Integer
        Dim sSQL As String = ""
        ' Row 0 is the grid header, so data rows are written from index 1 upward.
        nErfassungsAnzahl = 1
        iAktiv = 1
        ' Assigning True to an Integer stores -1, which is the aktiv value compared when sAccess
        ' is 1.
        If sAccess = 1 Then
            iAktiv = True
        Else
            iAktiv = 1
        End If
        ' Index 0 counts as no selection and leaves cCode empty; otherwise the selected item's
        ' mysData supplies the group code.
        If tsCboWirkstoffgruppen.ComboBox.SelectedIndex > 0 Then
            xx = tsCboWirkstoffgruppen.ComboBox.SelectedItem
            cCode = xx.mysData
        Else
            cCode = ""
        End If

        sSQL = "SELECT BuchungMittel.Mittelcode AS Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis, Wirkstoffgruppe.Bezeichnung AS wirkstoffgruppe, "
        sSQL = sSQL + " Wirkstoffgruppe.Code AS wirkstoffgruppecode"
        sSQL = sSQL + " FROM (((((BuchungMittel INNER JOIN"
        sSQL = sSQL + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL = sSQL + " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL = sSQL + " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL = sSQL + " Wirkstoffgruppe ON Wirkstoffe.WirkstoffgruppeCode = Wirkstoffgruppe.Code) LEFT OUTER JOIN"
        sSQL = sSQL + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' Only the listed Mittelart codes and an empty Mittelart pass; nWirtschaftsJahr is
        ' concatenated as an unquoted number.
        sSQL = sSQL + " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR Mittel.Mittelart = '2' OR"
        sSQL = sSQL + " Mittel.Mittelart = '8' OR Mittel.Mittelart = '9' OR Mittel.Mittelart = '10' OR Mittel.Mittelart = '11' OR"
        sSQL = sSQL + " Mittel.Mittelart = '12' OR Mittel.Mittelart = '') and (Mittel.Aktiv = " & iAktiv & ")"
        ' GROUP BY folds the rows produced per booking and per substance into one row per product
        ' and group, so a product booked many times shows once. A product whose substances fall
        ' into two groups would give two grouped rows, but the HAVING clause keeps only the
        ' selected group.
        sSQL = sSQL + " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis, Wirkstoffgruppe.Bezeichnung, Wirkstoffgruppe.Code"
        ' The group filter sits in HAVING on a grouped column; single quotes in the code are
        ' doubled so the value stays inside the SQL literal.
        sSQL = sSQL + " HAVING (Wirkstoffgruppe.Code = '" & Replace(cCode, "'", "''") & "') ORDER BY Mittel.Bezeichnung"

        ' Setting the row count to 1 removes all data rows and keeps only the header before
        ' refilling.
        grdSpritzmittelSuche.Rows.Count = 1
        rsBuchungsMittel.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' Testing both EOF and BOF detects an empty result; then the grid stays empty, no detail
        ' view is reloaded and the label reads "0 Mittel vorh.".
        If Not rsBuchungsMittel.EOF And Not rsBuchungsMittel.BOF Then
            Do
                ' AddItem appends a row whose index equals nErfassungsAnzahl, so the indexed
                ' assignments below fill the row just added.
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche(nErfassungsAnzahl, 0) = IstNull(rsBuchungsMittel.Fields.Item("Code").Value)
                grdSpritzmittelSuche(nErfassungsAnzahl, 1) = IstNull(rsBuchungsMittel.Fields.Item("Bezeichnung").Value)
                grdSpritzmittelSuche(nErfassungsAnzahl, 2) = IstNull(rsBuchungsMittel.Fields.Item("Mittelart").Value)
                ' Herbicides show the overall maximum dose in column 3, every other type the
                ' maximum dose per application; the test compares the type name text, not its
                ' code.
                If IstNull(rsBuchungsMittel.Fields.Item("mittelart").Value) = "Herbizid" Then
                    grdSpritzmittelSuche(nErfassungsAnzahl, 3) = IstNull(rsBuchungsMittel.Fields.Item("maxdosis").Value)
                Else
                    grdSpritzmittelSuche(nErfassungsAnzahl, 3) = IstNull(rsBuchungsMittel.Fields.Item("maxdosisproanw").Value)
                End If
                rsBuchungsMittel.MoveNext()
                nErfassungsAnzahl = nErfassungsAnzahl + 1
            Loop Until rsBuchungsMittel.EOF
            ' The detail panes are loaded for the first listed product in row 1, using its code
            ' and, for the substances, also its type text from column 2.
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))
            grdSpritzmittelSuche.Focus()
        End If
        rsBuchungsMittel.Close()
        ' Rows.Count includes the header row, so subtracting 1 gives the number of listed
        ' products; with three result rows Count is 4 and the label shows "3 Mittel vorh.".
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub
    ''' <summary>
    ''' Pressing Enter in cboDuengerInsert runs the Click handler of cmdDuengerInsert through
    ''' PerformClick.
    ''' </summary>
    Private Sub cboDuengerInsert_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboDuengerInsert.KeyUp
        If e.KeyCode = Keys.Enter Then cmdDuengerInsert.PerformClick()
    End Sub
    ''' <summary>
    ''' Lists products of the chosen types that have no Lager entry in the current Wirtschaftsjahr.
    ''' It first recalculates the stock end figures, then collects the codes present in Lager for
    ''' that year, and finally queries all products of these types except those codes.
    ''' </summary>
    Private Sub AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleMittelWelcheImAktuellenWirtschaftsjahrNichtVerwendetWurdenToolStripMenuItem.Click
        Dim rsbuchungsMittel As New ADODB.Recordset
        Dim xs As Integer = 1
        Dim sql As String = ""
        Dim sqlbuchung As String = ""
        '------------------------------------
        ' Lagerdaten aktualisieren
        '------------------------------------
        If FindForms("frmLager") = True Then
            ' When the stock form is already open, its instance fLager does the recalculation.
            fLager.ErmittelungLagerEndbestand("")
        Else
            ' Otherwise a temporary frmLager is created only to run ErmittelungLagerEndbestand
            ' with an empty argument, and it is disposed right after.
            Dim myfLager As New frmLager
            myfLager.ErmittelungLagerEndbestand("")
            myfLager.Dispose()
        End If
        ' This query only gathers the product codes stored in Lager for the year; grouping makes
        ' each code appear once even with several Lager rows.
        sql = "SELECT Lager.Mittelnr AS Code, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sql = sql + " FROM ((Lager INNER JOIN"
        sql = sql + " Mittel ON Lager.Mittelnr = Mittel.Code) LEFT OUTER JOIN"
        sql = sql + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sql = sql + " WHERE (Lager.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sql = sql + " Mittel.Mittelart = '2' OR"
        sql = sql + " Mittel.Mittelart = '8' OR"
        sql = sql + " Mittel.Mittelart = '9' OR"
        sql = sql + " Mittel.Mittelart = '10' OR"
        sql = sql + " Mittel.Mittelart = '11' OR"
        sql = sql + " Mittel.Mittelart = '5' OR"
        sql = sql + " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
        sql = sql + " GROUP BY MittelArt.Mittelart, Lager.Mittelnr, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv"
        sql = sql + " ORDER BY Mittel.Bezeichnung"
        rsbuchungsMittel.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rsbuchungsMittel.EOF And Not rsbuchungsMittel.BOF Then
            Do
                ' Each code becomes one equality term followed by " OR ", building a disjunction
                ' of all stocked codes.
                sqlbuchung = sqlbuchung & "Mittel.Code = '" & rsbuchungsMittel.Fields.Item("code").Value & "' OR "
                rsbuchungsMittel.MoveNext()
            Loop Until rsbuchungsMittel.EOF
        End If
        rsbuchungsMittel.Close()
        ' With no Lager rows no product is excluded, so every product of these types is
        ' listed.
        If sqlbuchung.Length <= 0 Then
        Else
            ' Cutting the last four characters removes the trailing " OR ". With codes A and B,
            ' "Mittel.Code = 'A' OR Mittel.Code = 'B' OR " becomes "AND (NOT (Mittel.Code = 'A' OR
            ' Mittel.Code = 'B'))".
            sqlbuchung = Mid(sqlbuchung, 1, sqlbuchung.Length - 4)
            sqlbuchung = "AND (NOT (" & sqlbuchung & "))"
        End If
            ' This query reads Mittel directly, with no Wirtschaftsjahr or aktiv condition, and
            ' appends the exclusion clause after the type list, so the year enters only through
            ' the Lager codes.
            sql = "SELECT Mittel.Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
            sql = sql + " FROM (Mittel LEFT OUTER JOIN"
            sql = sql + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
            sql = sql + " WHERE (Mittel.Mittelart = '1' OR"
            sql = sql + " Mittel.Mittelart = '2' OR"
            sql = sql + " Mittel.Mittelart = '8' OR"
            sql = sql + " Mittel.Mittelart = '9' OR"
            sql = sql + " Mittel.Mittelart = '10' OR"
            sql = sql + " Mittel.Mittelart = '11' OR"
            sql = sql + " Mittel.Mittelart = '5' OR"
            sql = sql + " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') " & sqlbuchung
            sql = sql + " GROUP BY MittelArt.Mittelart, Mittel.Code, Mittel.Bezeichnung, Mittel.aktiv"
            sql = sql + " ORDER BY Mittel.Bezeichnung"

            grdSpritzmittelSuche.Rows.Count = 1
            rsbuchungsMittel.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not rsbuchungsMittel.EOF And Not rsbuchungsMittel.BOF Then
                Do
                    grdSpritzmittelSuche.AddItem("")
                    grdSpritzmittelSuche(xs, 0) = IstNull(rsbuchungsMittel.Fields.Item("Code").Value)
                    grdSpritzmittelSuche(xs, 1) = IstNull(rsbuchungsMittel.Fields.Item("Bezeichnung").Value)
                    grdSpritzmittelSuche(xs, 2) = IstNull(rsbuchungsMittel.Fields.Item("Mittelart").Value)
                    ' Column 3 holds True for every row here instead of a dose value.
                    grdSpritzmittelSuche(xs, 3) = True
                    rsbuchungsMittel.MoveNext()
                    xs += 1
                Loop Until rsbuchungsMittel.EOF
                LoadSpritzmittel(grdSpritzmittelSuche(1, 0))
                LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
                LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))
                grdSpritzmittelSuche.Focus()
            End If
            rsbuchungsMittel.Close()
            lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub

    ''' <summary>
    ''' Hands filtering by active substance to ConFilterWirkstoffe, passing the selected substance
    ''' code, or an empty string when index 0 or nothing is selected.
    ''' </summary>
    Private Sub tsfilternwirkstoffe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsfilternwirkstoffe.Click
        Dim xs As Integer
        Dim rsBuchungsMittel As New ADODB.Recordset
        Dim cCode As String = ""
        xs = 1
        If tscbowirkstoffe.ComboBox.SelectedIndex > 0 Then
            Dim xx As mytxtItem
            xx = tscbowirkstoffe.ComboBox.SelectedItem
            cCode = xx.mysData
        Else
            cCode = ""
        End If

        Call ConFilterWirkstoffe(cCode)
    End Sub

    ''' <summary>
    ''' Follows the same flow as the group filter, but filters on a single active substance from
    ''' tscbowirkstoffe, so the joins stop at Wirkstoffe and HAVING compares Wirkstoffe.Code.
    ''' </summary>
    Private Sub tsfilternwirkstoffejahr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsfilternwirkstoffejahr.Click
        Dim nErfassungsAnzahl As Integer
        Dim rsBuchungsMittel As New ADODB.Recordset
        Dim cCode As String = ""
        Dim xx As mytxtItem
        Dim iAktiv As Integer
        Dim sSQL As String = ""
        nErfassungsAnzahl = 1
        iAktiv = 1
        If sAccess = 1 Then
            iAktiv = True
        Else
            iAktiv = 1
        End If
        If tscbowirkstoffe.ComboBox.SelectedIndex > 0 Then
            xx = tscbowirkstoffe.ComboBox.SelectedItem
            cCode = xx.mysData
        Else
            cCode = ""
        End If

        ' Grouping over the substance columns gives one row per product and substance; HAVING then
        ' keeps only the row for the chosen substance, so each product appears once.
        sSQL = "SELECT BuchungMittel.Mittelcode AS Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis, Wirkstoffe.Bezeichnung AS wirkstoff,"
        sSQL = sSQL + " Wirkstoffe.Code AS wirkstoffcode"
        sSQL = sSQL + " FROM ((((BuchungMittel INNER JOIN"
        sSQL = sSQL + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL = sSQL + " MittelWirkstoffe ON Mittel.Code = MittelWirkstoffe.MittelNr) INNER JOIN"
        sSQL = sSQL + " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) LEFT OUTER JOIN"
        sSQL = sSQL + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' The aktiv flag uses iAktiv, giving -1 on Access and 1 elsewhere.
        sSQL = sSQL + " WHERE (Mittel.aktiv = " & iAktiv & ") AND (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL + " Mittel.Mittelart = '2' OR Mittel.Mittelart = '8' OR Mittel.Mittelart = '9' OR Mittel.Mittelart = '10' OR"
        sSQL = sSQL + " Mittel.Mittelart = '11' OR Mittel.Mittelart = '12' OR Mittel.Mittelart = '')"
        sSQL = sSQL + " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis, Wirkstoffe.Bezeichnung, Wirkstoffe.Code"
        sSQL = sSQL + " HAVING (Wirkstoffe.Code = '" & Replace(cCode, "'", "''") & "') ORDER BY Mittel.Bezeichnung"
        grdSpritzmittelSuche.Rows.Count = 1
        rsBuchungsMittel.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsBuchungsMittel.EOF And Not rsBuchungsMittel.BOF Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche(nErfassungsAnzahl, 0) = IstNull(rsBuchungsMittel.Fields.Item("Code").Value)
                grdSpritzmittelSuche(nErfassungsAnzahl, 1) = IstNull(rsBuchungsMittel.Fields.Item("Bezeichnung").Value)
                grdSpritzmittelSuche(nErfassungsAnzahl, 2) = IstNull(rsBuchungsMittel.Fields.Item("Mittelart").Value)
                If IstNull(rsBuchungsMittel.Fields.Item("mittelart").Value) = "Herbizid" Then
                    grdSpritzmittelSuche(nErfassungsAnzahl, 3) = IstNull(rsBuchungsMittel.Fields.Item("maxdosis").Value)
                Else
                    grdSpritzmittelSuche(nErfassungsAnzahl, 3) = IstNull(rsBuchungsMittel.Fields.Item("maxdosisproanw").Value)
                End If
                rsBuchungsMittel.MoveNext()
                nErfassungsAnzahl = nErfassungsAnzahl + 1
            Loop Until rsBuchungsMittel.EOF
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))
            grdSpritzmittelSuche.Focus()
        End If
        rsBuchungsMittel.Close()
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub
    ''' <summary>
    ''' Lists products booked in the current Wirtschaftsjahr whose Bienengefahr flag is set. It has
    ''' no substance joins, so products without substance links are listed too, and its type list
    ''' adds '5' to the types used by the substance filters.
    ''' </summary>
    Private Sub BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BienengefährlicheMittelImAktuellenWirtschaftsjahrToolStripMenuItem.Click
        Dim nErfassungsAnzahl As Integer
        Dim rsBuchungsMittel As New ADODB.Recordset
        nErfassungsAnzahl = 1
        Dim sSQL As String = ""
        Dim iBienengefahr As Integer
        iBienengefahr = 1
        ' Bienengefahr is compared with the same database-dependent true value that the other
        ' filters use for aktiv.
        If sAccess = 1 Then
            iBienengefahr = True
        Else
            iBienengefahr = 1
        End If
        sSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sSQL = sSQL + " FROM ((BuchungMittel INNER JOIN"
        sSQL = sSQL + " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSQL = sSQL + " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSQL = sSQL + " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL + " Mittel.Mittelart = '2' OR"
        sSQL = sSQL + " Mittel.Mittelart = '8' OR"
        sSQL = sSQL + " Mittel.Mittelart = '9' OR"
        sSQL = sSQL + " Mittel.Mittelart = '10' OR"
        sSQL = sSQL + " Mittel.Mittelart = '11' OR"
        sSQL = sSQL + " Mittel.Mittelart = '5' OR"
        sSQL = sSQL + " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') and (Mittel.Bienengefahr = " & iBienengefahr & ")"
        ' GROUP BY turns several bookings of the same product in the year into one grid row.
        sSQL = sSQL + " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sSQL = sSQL + " ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1
        rsBuchungsMittel.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsBuchungsMittel.EOF And Not rsBuchungsMittel.BOF Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche(nErfassungsAnzahl, 0) = IstNull(rsBuchungsMittel.Fields.Item("Code").Value)
                grdSpritzmittelSuche(nErfassungsAnzahl, 1) = IstNull(rsBuchungsMittel.Fields.Item("Bezeichnung").Value)
                grdSpritzmittelSuche(nErfassungsAnzahl, 2) = IstNull(rsBuchungsMittel.Fields.Item("Mittelart").Value)
                If IstNull(rsBuchungsMittel.Fields.Item("mittelart").Value) = "Herbizid" Then
                    grdSpritzmittelSuche(nErfassungsAnzahl, 3) = IstNull(rsBuchungsMittel.Fields.Item("maxdosis").Value)
                Else
                    grdSpritzmittelSuche(nErfassungsAnzahl, 3) = IstNull(rsBuchungsMittel.Fields.Item("maxdosisproanw").Value)
                End If
                rsBuchungsMittel.MoveNext()
                nErfassungsAnzahl = nErfassungsAnzahl + 1
            Loop Until rsBuchungsMittel.EOF
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))
            grdSpritzmittelSuche.Focus()
        End If
        rsBuchungsMittel.Close()
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub

    ''' <summary>
    ''' Replaces the booked use reasons of the current Wirtschaftsjahr for the product in
    ''' lblmittelcode with its master use reasons whose Wirkung is 'H' and whose Verbandcode is not
    ''' '0'.
    ''' </summary>
    Private Sub cmdEinsatzgrundNachtragen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEinsatzgrundNachtragen.Click
        Dim cEinsatzgrund As String
        Dim cBezeichnung As String
        Dim cMittelnr As String
        Dim cVerbandscode As String = ""

        Dim rsEinsatzgrunde As New ADODB.Recordset

        cEinsatzgrund = ""
        cBezeichnung = ""
        cMittelnr = ""

        rsEinsatzgrunde.Open("SELECT * FROM Mitteleinsatzgrund where mittelnr ='" & Replace(lblmittelcode.Text, "'", "''") & "' AND (Wirkung = 'H') AND (Verbandcode <> '0')", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' The delete runs only when at least one matching master row exists; without one the
        ' booked reasons stay untouched, yet the success message below still appears.
        If Not rsEinsatzgrunde.EOF And Not rsEinsatzgrunde.BOF Then
            ' The product code comes from the first row, which equals the label value through the
            ' WHERE filter; removing the year's booked reasons first means the loop starts with
            ' none booked for this product.
            conn.Execute("delete from buchungmitteleinsatzgrund where wirtschaftsjahr =" & nWirtschaftsJahr & " and mittelcode ='" & rsEinsatzgrunde.Fields.Item("mittelnr").Value & "'")
            Do
                cEinsatzgrund = rsEinsatzgrunde.Fields.Item("einsatzgrundnr").Value
                cBezeichnung = rsEinsatzgrunde.Fields.Item("bezeichnung").Value
                cMittelnr = rsEinsatzgrunde.Fields.Item("mittelnr").Value
                cVerbandscode = IstNull(rsEinsatzgrunde.Fields.Item("verbandcode").Value)
                ' Each master row is handed on with the argument "Add" and 0, in the order the
                ' recordset returns them.
                ausbessernbuchungeinsatzgrund(cEinsatzgrund, cBezeichnung, cMittelnr, cVerbandscode, "Add", 0)
                rsEinsatzgrunde.MoveNext()
            Loop Until rsEinsatzgrunde.EOF
        End If
        rsEinsatzgrunde.Close()
        MsgBox("Austauschen Einsatzgrunde bzw. Einsatzgründe erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Austausch Einsatzgrund")
    End Sub

    ''' <summary>
    ''' Checks that a unit and a numeric dose are given, then passes the product code, unit text and
    ''' dose to AustauschDosis_Einheit_Buchung.
    ''' </summary>
    Private Sub cmdDosisNachBuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDosisNachBuchen.Click
        '---------------------------------------------------------------------------
        'Die angegebene Standarddosis im Lager soll im Buchungssystem
        'nachgestellt werden. Da ab v2.1.8.9 die Dosis eine Fixe Einheit enthält
        '---------------------------------------------------------------------------
        Dim objRecordSet As New Recordset

        Dim einheit As String = ""
        Dim stMittelnr As String = ""
        Dim myItem As mytxtItem

        Dim dosis As Single = 0.0

        ' SelectedIndex -1 means no unit is chosen, and the handler stops before touching the
        ' bookings; the unit passed on is the item's display text mysShowText.
        If cboEinheit.SelectedIndex > -1 Then
            myItem = cboEinheit.SelectedItem
            einheit = myItem.mysShowText
        Else
            MsgBox("Für das Produkt wurde keine Einheit festgelegt", MsgBoxStyle.Critical, "Einheit fehlt")
            Exit Sub
        End If

        ' The product code is taken from the label exactly as shown.
        stMittelnr = lblmittelcode.Text
        ' The text is converted to Single under the current culture, for example "1,5" on a German
        ' system. Empty or non-numeric text is rejected before the conversion.
        If Not IsNumeric(txtDosierung.Text) Then
            MsgBox("Für das Produkt wurde keine gültige Dosierung angegeben", MsgBoxStyle.Critical, "Dosierung fehlt")
            Exit Sub
        End If
        ' A Single keeps about seven significant digits, so a longer dose text is rounded when
        ' stored.
        dosis = txtDosierung.Text

        ' Runs only after both checks pass; the success message follows without any result being
        ' checked.
        AustauschDosis_Einheit_Buchung(stMittelnr, einheit, dosis)
        MsgBox("Austauschen Standarddosis und Einheit erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Austausch Dosis und Einheit")
    End Sub

#End Region
End Class
