' Keeps the material store of the current Wirtschaftsjahr: a grid lists each material's opening
' stock, purchases, consumption and end stock, either for the general store or for one Betrieb,
' and the figures can be recomputed from bookings and deliveries. Lagerberechnung drives the
' recalculation. It fixes the date range, runs the consumption, purchase and opening-stock
' queries, writes the results into MaterialLager and into the print table Lagerdruck, and then
' reloads the grid through FindLagermaterial. When Betriebe are selected in
' grdBetriebsauswahlDruck, only Lagerdruck is filled, with totals over those Betriebe. The combo
' selection and the two date fields are shared state read by these methods, and reports read
' Lagerdruck through a separate OleDb reader.
Imports System.Collections.Specialized
Imports System.Data.OleDb

Public Class frmMateriallager
    ''' <summary>
    ''' Bounds of the booking and delivery range used by every consumption and purchase query. They
    ''' must be set before an SQL builder is called, because the builders read them. dEnddate is
    ''' also stamped into the datum column of each new Lagerdruck row.
    ''' </summary>
    Private dEnddate, dStartdate As Date

    Private Sub frmMateriallager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' The order of these calls matters. LoadGridCombos fills cboBetrieb and selects entry 0 before
    ''' Lagerberechnung reads SelectedItem; with no selected item, that read would fail on a Nothing
    ''' reference.
    ''' </summary>
    Private Sub frmMateriallager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)

        Dim sCode As String = ""
        ' The store filters compare with betriebscode = '', and an SQL equality test never matches
        ' NULL. Turning NULL codes into '' keeps those rows visible as part of the general store.
        conn.Execute("UPDATE MaterialLager SET Betriebscode = '' WHERE(Betriebscode Is NULL)")
        ' Built from today's day, month and year, so the time of day is dropped. Lagerberechnung
        ' later replaces this value with the dtFilterBis date.
        dEnddate = Now.Day & "." & Now.Month & "." & Now.Year
        cboBetrieb.DisplayMember = "Text"
        LLlager.LicensingInfo = "YOUR_LICENSING_INFO"
        LoadGridCombos()
        FindBetriebeDruck()
        ' Lets the form paint before the possibly long recalculation runs.
        Application.DoEvents()

        ' True marks a start-up run. It only changes the caption and suppresses the completion
        ' message box.
        Lagerberechnung(True)
    End Sub

    Public Sub New()
        mybase.New()
        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Adds an entry keyed by the form name to the fForms collection as soon as the form is
        ' constructed.
        fForms.Add("frmMaterialLager", "frmMaterialLager")
        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    ''' <summary>
    ''' Prepares a value for embedding inside a quoted SQL literal. Nothing and DBNull become "",
    ''' and each apostrophe is doubled, so Hof's becomes Hof''s.
    ''' </summary>
    Private Function SqlStr(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return Replace(CStr(value), "'", "''")
    End Function

    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds an empty grid row with the delete icon in column 7. Nothing reaches the database until
    ''' grdLager_AfterEdit sees a material in column 1.
    ''' </summary>
    Private Sub cmdAddMaterial_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddMaterial.Click
        grdLager.AddItem("")
        grdLager.SetCellImage(grdLager.Rows.Count - 1, 7, picDelete.Image)
        grdLager.Focus()
        grdLager.Select(grdLager.Rows.Count - 1, 1)
    End Sub

    ''' <summary>
    ''' Reloads only the lookup lists and the Betrieb combo, not the grid rows. The combo drops back
    ''' to the general store entry.
    ''' </summary>
    Private Sub cmdRefresh_Click(sender As System.Object, e As System.EventArgs) Handles cmdRefresh.Click
        LoadGridCombos()
    End Sub

    ''' <summary>
    ''' Column 1 shows material names and column 2 shows unit names, while the cells themselves hold
    ''' codes. The combo lists the general store followed by the Betriebe.
    ''' </summary>
    Private Sub LoadGridCombos()
        Dim ldMaterial As New ListDictionary
        Dim ldEinheiten As New ListDictionary

        Dim rs As New ADODB.Recordset


        ' The Access branch compares aktiv with -1, because a true Yes/No value is stored as -1
        ' there; the other branch compares with 1.
        Dim iAktiv As Integer = 1

        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If
        rs.Open("SELECT Code, Bezeichnung FROM material where aktiv = " & iAktiv & " ORDER BY bezeichnung", conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                ' ListDictionary.Add throws ArgumentException on a duplicate key, so a code that
                ' appears twice in the result would stop the load.
                ldMaterial.Add(rs.Fields("Code").Value, Trim(rs.Fields("bezeichnung").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        ' With the DataMap set, the grid shows the mapped name for each stored code and offers the
        ' names when the cell is edited.
        grdLager.Cols(1).DataMap = ldMaterial
        rs.Open("SELECT Code, Bezeichnung FROM einheiten where aktiv = " & iAktiv & " ORDER BY bezeichnung", conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                ldEinheiten.Add(rs.Fields("Code").Value, Trim(rs.Fields("bezeichnung").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        grdLager.Cols(2).DataMap = ldEinheiten
        cboBetrieb.Items.Clear()
        ' The general store is represented by an empty Betrieb code. Index 0 is therefore the
        ' default scope for recalculation and display.
        cboBetrieb.Items.Add(New mytxtItem("Allgemeines Lager", ""))
        cboBetrieb.SelectedIndex = 0
        ' The visible name joins Firma, Nachname and Vorname with spaces, and the same
        ' concatenation sets the order. The Betrieb code is kept as the item's data.
        rs.Open("SELECT Code, Firma + ' ' + nachname + ' ' + Vorname AS Name FROM Betriebe WHERE aktiv = " & iAktiv & " ORDER BY (Firma + Nachname + Vorname)  ", conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                cboBetrieb.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Fills grdLager with the MaterialLager rows of the current year for one Betrieb code ("" for
    ''' the general store). The columns are: 0 row code, 1 material, 2 unit, 3 opening, 4 purchase,
    ''' 5 consumption, 6 end stock, 7 delete icon.
    ''' </summary>
    Private Sub FindLagermaterial(ByVal sBcode As String)
        Dim rs As New ADODB.Recordset
        Dim zeile As Integer = 1
        Dim sql As String = ""
        Dim endmenge As Single = 0

        ' Keeps only the header row, so each call rebuilds the list from scratch, and row index
        ' zeile starts at 1.
        grdLager.Rows.Count = 1
        sql = "SELECT MaterialLager.Code, MaterialLager.Materialnr, MaterialLager.Wirtschaftsjahr, MaterialLager.EinheitCode, MaterialLager.Anfangsmenge, MaterialLager.Verbrauchsmenge, "
        sql = sql & " MaterialLager.Endmenge, MaterialLager.Zukauf, Material.Bezeichnung "
        sql = sql & " FROM MaterialLager, Material"
        sql = sql & " WHERE MaterialLager.Materialnr = Material.Code And (MaterialLager.Wirtschaftsjahr = " & CStr(nWirtschaftsJahr) & ") and betriebscode = '" & SqlStr(sBcode) & "' order by Material.bezeichnung"
        rs.Open(sql, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                ' End stock is derived here from the three stored amounts, not read from the
                ' Endmenge column. For example, 100 opening − 30 consumed + 20 bought gives 90.
                endmenge = IstNullN(rs.Fields("Anfangsmenge").Value) - IstNullN(rs.Fields("verbrauchsmenge").Value) + IstNullN(rs.Fields("Zukauf").Value)
                grdLager.AddItem("")
                grdLager(zeile, 0) = IstNull(rs.Fields("Code").Value)
                grdLager(zeile, 1) = IstNull(rs.Fields("Materialnr").Value)
                grdLager(zeile, 2) = IstNull(rs.Fields("einheitcode").Value)
                grdLager(zeile, 3) = IstNullN(rs.Fields("anfangsmenge").Value)
                grdLager(zeile, 4) = IstNullN(rs.Fields("zukauf").Value)
                grdLager(zeile, 5) = IstNullN(rs.Fields("verbrauchsmenge").Value)
                grdLager(zeile, 6) = endmenge
                ' Only a strictly negative stock turns red; zero counts as positive. For example,
                ' 10 − 30 + 5 = −15 is shown red.
                If endmenge < 0 Then
                    SetCellColor(grdLager, zeile, 6, Color.Red, "Negativ")
                Else
                    SetCellColor(grdLager, zeile, 6, Color.GreenYellow, "Positiv")
                End If
                grdLager.SetCellImage(zeile, 7, picDelete.Image)
                rs.MoveNext()
                zeile = zeile + 1
            Loop
            grdLager.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Saves the edited row into MaterialLager under the Betrieb chosen in the combo. Of the
    ''' quantities, only the opening amount is written; purchases and consumption come from the
    ''' recalculation.
    ''' </summary>
    Private Sub grdLager_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdLager.AfterEdit
        If grdLager.Row > 0 Then
            Dim rs As New ADODB.Recordset
            Dim sEinheitCode As String = ""
            Dim zeile As Integer = 1
            Dim sBcode As String = ""
            Dim item As mytxtItem

            ' Index 0 is the general store, so its empty code is used directly instead of reading
            ' the item.
            If cboBetrieb.SelectedIndex > 0 Then
                item = cboBetrieb.SelectedItem
                sBcode = item.mysData
            Else
                sBcode = ""
            End If
            ' The end stock is refreshed only when the opening amount (column 3) changes; it is
            ' computed as column 3 + column 4 − column 5.
            If e.Col = 3 Then
                grdLager(e.Row, 6) = grdLager(e.Row, 3) + grdLager(e.Row, 4) - grdLager(e.Row, 5)
                If grdLager(e.Row, 6) < 0 Then
                    SetCellColor(grdLager, e.Row, 6, Color.Red, "Negativ")
                Else
                    SetCellColor(grdLager, e.Row, 6, Color.GreenYellow, "Positiv")
                End If
            End If
            ' A row stays unsaved until a material is chosen, so editing quantities on a blank row
            ' writes nothing.
            If grdLager(grdLager.Row, 1) = "" Then Exit Sub
            ' A new row receives its key here and keeps it. Later edits then find the same
            ' MaterialLager record by this code.
            If grdLager(grdLager.Row, 0) = "" Then grdLager(grdLager.Row, 0) = CreateGUID()
            ' The unit always follows the material's own unit, which overwrites any unit picked in
            ' column 2. If the material is not found, sEinheitCode stays "".
            rs.Open("select einheitcode from material where code = '" & SqlStr(grdLager(grdLager.Row, 1)) & "'", conn, , ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                sEinheitCode = IstNull(rs.Fields("einheitcode").Value)
                grdLager(grdLager.Row, 2) = sEinheitCode
            End If
            rs.Close()
            ' This is an upsert on row code plus Betrieb: an existing record is updated, otherwise
            ' a new one is added with the same field values.
            rs.Open("SELECT * FROM Materiallager WHERE Code = '" & SqlStr(grdLager(grdLager.Row, 0)) & "'" & "and betriebscode = '" & SqlStr(sBcode) & "'", conn, , ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = True And rs.BOF = True Then
                rs.AddNew()
            End If
            rs.Fields("Code").Value = grdLager(grdLager.Row, 0)
            rs.Fields("materialnr").Value = grdLager(grdLager.Row, 1)
            rs.Fields("einheitcode").Value = sEinheitCode
            rs.Fields("Betriebscode").Value = sBcode
            ' Any zukauf and verbrauchsmenge already stored on an existing record are left
            ' untouched.
            rs.Fields("anfangsmenge").Value = grdLager(grdLager.Row, 3)
            rs.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
            rs.Update()
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' A click on the icon column of a data row asks for confirmation. It then deletes the database
    ''' record by row code and removes the grid row.
    ''' </summary>
    Private Sub grdLager_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdLager.MouseClick
        If grdLager.MouseCol = 7 And grdLager.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = vbYes Then
                ' The record is removed by its code alone, without the Betrieb or year conditions.
                conn.Execute("DELETE FROM Materiallager WHERE Code = '" & SqlStr(grdLager(grdLager.Row, 0)) & "'")
                grdLager.RemoveItem(grdLager.Row)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The report component needs a data reader, so a separate OleDb connection is opened to the
    ''' same database that conn uses. In the Access branch, that database is the .mdb file under
    ''' sAppPath.
    ''' </summary>
    Private Function InitDataReader() As OleDbDataReader
        Dim sCon As String
        Dim cmd As OleDbCommand
        Dim cn As OleDbConnection
        Dim SQL As String = ""
        Dim rs As New ADODB.Recordset

        SQL = " SELECT Lagerdruck.Code, Lagerdruck.Bezeichnung, lagerdruck.endmenge, Lagerdruck.Wirtschaftsjahr, Lagerdruck.Einheit, Lagerdruck.Anfangsmenge, Lagerdruck.Verbrauchsmenge,"
        SQL = SQL & " Lagerdruck.Zukauf, Lagerdruck.Datum"
        SQL = SQL & " FROM Lagerdruck"
        SQL = SQL & " ORDER BY Lagerdruck.Bezeichnung"

        sCon = ""
        If sAccess = 1 Then
            sCon = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb"
        Else
            sCon = SQLConn
        End If
        cn = New OleDbConnection(sCon)
        cn.Open()
        cmd = New OleDbCommand(SQL, cn)
        ' CloseConnection makes closing the reader also close cn. Each caller closes the reader in
        ' its Finally block, so no connection is left open.
        Return cmd.ExecuteReader(CommandBehavior.CloseConnection)

    End Function

    ''' <summary>
    ''' Shows a preview of the report file Materiallager.lst from the current Lagerdruck contents.
    ''' These contents are whatever the last Lagerberechnung left there.
    ''' </summary>
    Private Sub cmdPreview_Click(sender As System.Object, e As System.EventArgs) Handles cmdPreview.Click

        Dim rdr As OleDbDataReader = Nothing
        Try
            ' Set the data source 
            rdr = InitDataReader()
            ' Report errors are shown as an information box instead of propagating. Other
            ' exception types are not caught.
            LLlager.SetDataBinding(rdr)

            ' Start List & Label preview 
            LLlager.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\Materiallager.lst", False, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Materiallagerausdruck", False, "")
        Catch Ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & Ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same data binding as the preview, but the report is sent to the printer in normal print
    ''' mode.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrint.Click
        Dim rdr As OleDbDataReader = Nothing
        Try
            ' Set the data source 
            rdr = InitDataReader()
            LLlager.SetDataBinding(rdr)

            'Start List & Label printing 
            LLlager.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\materiallager.lst", False, evrilix.ListLabel13.LlPrintMode.Normal, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Materiallagerausdruck", True, "")
        Catch Ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & Ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A manual run that shows a completion message and updates the caption of fMlager.
    ''' </summary>
    Private Sub cmdBerechnen_Click(sender As System.Object, e As System.EventArgs) Handles cmdBerechnen.Click
        Lagerberechnung(False)
    End Sub

    ''' <summary>
    ''' Recalculates the store for the combo's Betrieb, or, when Betriebe are selected in
    ''' grdBetriebsauswahlDruck, only builds a combined print table for them. It runs three phases
    ''' in a fixed order: consumption, purchases, opening stock. Lagerdruck is emptied first and
    ''' gets one row per material.
    ''' </summary>
    Private Sub Lagerberechnung(ByVal bstart As Boolean)

        Dim rs As New ADODB.Recordset
        Dim sSQl As String = ""
        Dim sBcode As String = ""
        Dim item As mytxtItem
        Dim sBetriebsFilter As String = ""
        Dim ifor, iend As Integer
        Dim bMarked As Boolean = False
        ' The combo must already hold a selected item; LoadGridCombos guarantees this by selecting
        ' index 0.
        item = cboBetrieb.SelectedItem
        sBcode = item.mysData
        sBetriebsFilter = ""
        ifor = 1
        ' Any selected row in the Betrieb selection grid switches the whole run into combined mode
        ' (bMarked). In that mode MaterialLager itself is not written.
        For ifor = 1 To grdBetriebsauswahlDruck.Rows.Count - 1
            If (grdBetriebsauswahlDruck.Rows(ifor).Selected = True) Then
                bMarked = True
            End If
        Next
        ' Lagerdruck is rebuilt on every run, so a report always reflects only the last
        ' calculation.
        conn.Execute("Delete from Lagerdruck")
        dEnddate = dtFilterBis.Value
        ' Must follow the dEnddate assignment and precede every SQL builder, because the queries
        ' embed both range bounds.
        Ermittelungstartdate()
        ' Both branches pass the same value as sBcode. In this mode the builder also resets
        ' verbrauchsmenge to 0 for the year before returning the SQL.
        If (bMarked = False) Then
            'Anfangsmenge, zukauf und verbrauchsmenge nach dem Wirtschaftsjahr und  die sBcode ermitteln   
            If sBcode = "" Then
                sSQl = ErmittelungLagerVerbrauchSQL("")
            Else
                sSQl = ErmittelungLagerVerbrauchSQL(sBcode)
            End If
        Else

            ' Builds a disjunction of the selected Betrieb codes. For codes A and B this gives
            ' "(Wiesenabschnitte.BetriebsCode = 'A' OR Wiesenabschnitte.BetriebsCode = 'B')".
            sBetriebsFilter = "("
            For ifor = 1 To grdBetriebsauswahlDruck.Rows.Count - 1
                If (grdBetriebsauswahlDruck.Rows(ifor).Selected = True) Then
                    sBetriebsFilter &= "Wiesenabschnitte.BetriebsCode = '" & SqlStr(grdBetriebsauswahlDruck(ifor, 0)) & "' OR "
                End If
            Next
            ' Removes the trailing " OR " (four characters) left by the loop. At least one row is
            ' selected here, so the string is long enough.
            sBetriebsFilter = Mid(sBetriebsFilter, 1, sBetriebsFilter.Length - 4)
            sBetriebsFilter = sBetriebsFilter & ")"
            'Verbrauch (nach Abschnitten) 
            sSQl = "SELECT Buchungmaterial.Wirtschaftsjahr, Buchungmaterial.Materialcode, SUM(BuchungMaterial.Menge * (BuchungWiesenabschnitte.Flaeche / Buchung.GesamtFlaeche)) AS Gesamtmenge"
            sSQl = sSQl & " FROM ((Wiesenabschnitte INNER JOIN"
            sSQl = sSQl & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
            sSQl = sSQl & " (Buchungmaterial INNER JOIN"
            sSQl = sSQl & " Buchung ON Buchungmaterial.Buchungsnr = Buchung.Buchungsnr AND Buchungmaterial.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) ON"
            sSQl = sSQl & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
            If sAccess = 1 Then
                ' Bookings with Buchungsartcode '1' are excluded. In the Access branch the Date is
                ' turned into text in the current culture and parsed back by DATEVALUE.
                sSQl = sSQl & " WHERE (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and Buchungsartcode <> " & "'" & "1" & "'" & " and " & sBetriebsFilter
            Else
                ' Style 104 parses dd.mm.yyyy, so dStartdate and dEnddate are written in that form,
                ' whatever the current culture.
                sSQl = sSQl & " WHERE (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and Buchungsartcode <> " & "'" & "1" & "'" & " and " & sBetriebsFilter
            End If
            ' The year restriction sits in HAVING on a grouped column, so rows are grouped first
            ' and only the current year's groups are kept.
            sSQl = sSQl & " GROUP BY Buchungmaterial.Wirtschaftsjahr, Buchungmaterial.Materialcode"
            sSQl = sSQl & " HAVING (Buchungmaterial.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        End If
        ' In combined mode, each material's consumption goes only to Lagerdruck. In single mode it
        ' also overwrites MaterialLager.Verbrauchsmenge, which the builder had just reset to 0.
        rs.Open(sSQl, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                ' The value is an overwrite, not an addition. Running the calculation twice
                ' therefore gives the same stored amounts.
                If bMarked = False Then InsertMaterialverbrauch(IstNullN(rs.Fields("wirtschaftsjahr").Value), IstNull(rs.Fields("Materialcode").Value), IstNullN(rs.Fields("Gesamtmenge").Value), sBcode)
                InsertVerbrauchDruck(IstNullN(rs.Fields("wirtschaftsjahr").Value), IstNull(rs.Fields("Materialcode").Value), IstNullN(rs.Fields("Gesamtmenge").Value), sBcode)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        'Zukauf 
        If bMarked = False Then
            ' The purchase builder likewise resets zukauf to 0 before returning its query, so
            ' materials without deliveries in the range end at 0.
            If sBcode = "" Then
                sSQl = ErmittelungLagerZukaufSQL("")
            Else
                sSQl = ErmittelungLagerZukaufSQL(sBcode)
            End If
        Else
            ' Same filter construction as in the consumption phase, here on
            ' WareneinkaufMaterial.BetriebsCode. Purchases carry their own Betrieb code, so no
            ' area weighting is needed.
            sBetriebsFilter = "("
            For ifor = 1 To grdBetriebsauswahlDruck.Rows.Count - 1
                If (grdBetriebsauswahlDruck.Rows(ifor).Selected = True) Then
                    sBetriebsFilter = sBetriebsFilter & "WareneinkaufMaterial.BetriebsCode = '" & SqlStr(grdBetriebsauswahlDruck(ifor, 0)) & "' OR "
                End If
            Next
            sBetriebsFilter = Mid(sBetriebsFilter, 1, sBetriebsFilter.Length - 4)
            sBetriebsFilter = sBetriebsFilter & ")"
            sSQl = "SELECT WareneinkaufMaterial.Materialnr, WareneinkaufMaterial.Wirtschaftsjahr, sum(WareneinkaufMaterial.Menge) AS Gesamtmenge, "
            sSQl &= " Material.Bezeichnung AS Material"
            sSQl &= " FROM (WareneinkaufMaterial INNER JOIN"
            sSQl &= " Material ON WareneinkaufMaterial.Materialnr = Material.Code)"
            If sAccess = 1 Then
                sSQl = sSQl & " WHERE (WareneinkaufMaterial.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and " & sBetriebsFilter
            Else
                sSQl = sSQl & " WHERE (WareneinkaufMaterial.Lieferscheindatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and " & sBetriebsFilter
            End If
            sSQl = sSQl & " GROUP BY WareneinkaufMaterial.Materialnr, WareneinkaufMaterial.Wirtschaftsjahr, Material.Bezeichnung"
            sSQl = sSQl & " HAVING (WareneinkaufMaterial.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"

        End If
        rs.Open(sSQl, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                ' InsertZukaufDruck finds the Lagerdruck row that the consumption phase created
                ' for the same material and sets its Zukauf, or adds a row if none exists.
                If bMarked = False Then InsertMaterialzukauf(IstNullN(rs.Fields("wirtschaftsjahr").Value), IstNull(rs.Fields("Materialnr").Value), IstNullN(rs.Fields("Gesamtmenge").Value), sBcode)
                InsertZukaufDruck(IstNullN(rs.Fields("wirtschaftsjahr").Value), IstNull(rs.Fields("Materialnr").Value), IstNullN(rs.Fields("Gesamtmenge").Value), IstNull(rs.Fields("Material").Value), sBcode)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        ' Opening stock is read as stored and is never recomputed here. In single mode it comes
        ' from the Betrieb's own rows; in combined mode it is summed across the selected Betriebe.
        If bMarked = False Then
            sSQl = ErmittelungLagerAnfangsmengeSQL(sBcode)
        Else
            sBetriebsFilter = "("
            For ifor = 1 To grdBetriebsauswahlDruck.Rows.Count - 1
                If (grdBetriebsauswahlDruck.Rows(ifor).Selected = True) Then
                    sBetriebsFilter = sBetriebsFilter & "MaterialLager.BetriebsCode = '" & SqlStr(grdBetriebsauswahlDruck(ifor, 0)) & "' OR "
                End If
            Next
            sBetriebsFilter = Mid(sBetriebsFilter, 1, sBetriebsFilter.Length - 4)
            sBetriebsFilter = sBetriebsFilter & ")"
            ' The inner join with Einheiten drops materials whose unit code has no Einheiten row,
            ' so such materials get no opening amount in the print.
            sSQl = "SELECT MaterialLager.Wirtschaftsjahr, sum(MaterialLager.Anfangsmenge) as Anfangsmenge, Material.Bezeichnung, Einheiten.Bezeichnung AS Einheit, MaterialLager.Materialnr"
            sSQl = sSQl & " FROM ((MaterialLager INNER JOIN Material ON MaterialLager.Materialnr = Material.Code) INNER JOIN Einheiten ON Material.Einheitcode = Einheiten.Code)"
            sSQl = sSQl & " where " & sBetriebsFilter
            sSQl = sSQl & " GROUP BY MaterialLager.Wirtschaftsjahr, Material.Bezeichnung, Einheiten.Bezeichnung, MaterialLager.Materialnr"
            sSQl = sSQl & " HAVING (MaterialLager.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        End If

        rs.Open(sSQl, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                ' Sets Anfangsmenge on the material's existing Lagerdruck row or adds one. If two
                ' rows carry the same material, the later one overwrites the earlier.
                InsertAnfangsmengeDruck(IstNullN(rs.Fields("wirtschaftsjahr").Value), IstNull(rs.Fields("Materialnr").Value), IstNullN(rs.Fields("Anfangsmenge").Value), IstNull(rs.Fields("Einheit").Value), IstNull(rs.Fields("Bezeichnung").Value), sBcode)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        ' In the start-up call the combo is always on the general store, so the caption text names
        ' the general store.
        If bstart = False Then
            If bMarked = False Then
                MsgBox("Materiallagerberechnung zum " & dtFilterBis.Value & " erfolgreich abgeschlossen" & " - Materiallager: " & item.mysShowText, MsgBoxStyle.Information, "Berechnung")
            Else
                MsgBox("Materiallagerberechnung zum " & dtFilterBis.Value & " erfolgreich abgeschlossen" & " - Materiallager: " & "Zusammenfassung für mehrere Betriebe", MsgBoxStyle.Information, "Berechnung")
            End If
            fMlager.Text = "Materiallager" & " - " & item.mysShowText
        Else
            Me.Text = "Materiallager - " & "Berechnung des allgemeinen Materiallagers zum " & dtFilterBis.Value & " erfolgreich abgeschlossen "
        End If
        ' Removes MaterialLager rows of every year and Betrieb whose three amounts are all 0. A
        ' row holding NULL in any of them does not match.
        conn.Execute("delete from Materiallager where anfangsmenge = 0 and zukauf = 0 and verbrauchsmenge = 0")
        ' Materials with an end stock below 0.01 are dropped from the print, including negative
        ' stocks. For example, 0.005 is removed and 0.01 is kept.
        conn.Execute("delete from lagerdruck where anfangsmenge+zukauf-verbrauchsmenge < 0.01")
        ' The print table's end stock is computed only after all three phases have filled their
        ' columns.
        conn.Execute("UPDATE Lagerdruck SET Endmenge = Lagerdruck.Anfangsmenge - Lagerdruck.Verbrauchsmenge + Lagerdruck.Zukauf")
        ' Reloads the grid for the combo's Betrieb even after a combined run, which changed only
        ' Lagerdruck.
        FindLagermaterial(sBcode)
    End Sub

    ''' <summary>
    ''' Sets dStartdate to the earliest booking date of the year, or to the earliest delivery date
    ''' if that is earlier.
    ''' </summary>
    Private Sub Ermittelungstartdate()
        Dim rs As New ADODB.Recordset
        rs.Open("Select buchungsdatum, wirtschaftsjahr from buchung where wirtschaftsjahr = " & nWirtschaftsJahr & " order by buchungsdatum", conn)
        If rs.EOF = False And rs.BOF = False Then
            ' If the year has no bookings, dStartdate keeps its previous value. On a first run
            ' that is the Date default, which no delivery date precedes, so it also stays
            ' unchanged below.
            dStartdate = rs.Fields("Buchungsdatum").Value
        End If
        rs.Close()
        rs.Open("Select lieferscheindatum, wirtschaftsjahr from wareneinkaufmaterial where wirtschaftsjahr = " & nWirtschaftsJahr & " order by lieferscheindatum", conn)
        If rs.EOF = False And rs.BOF = False Then
            ' Both recordsets are sorted ascending, so their first rows are the earliest dates
            ' that get compared here.
            If dStartdate > rs.Fields("lieferscheindatum").Value Then
                dStartdate = rs.Fields("Lieferscheindatum").Value
            End If
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Returns the consumption query, but first resets verbrauchsmenge to 0 in MaterialLager for
    ''' the current year: for all rows when scode is "", otherwise only for that Betrieb. Calling it
    ''' has this side effect even if the query is never run.
    ''' </summary>
    Private Function ErmittelungLagerVerbrauchSQL(ByVal scode As String) As String
        Dim sSQl As String = ""

        If scode = "" Then
            'Verbrauch 
            conn.Execute("Update MaterialLager set verbrauchsmenge = 0 where wirtschaftsjahr =" & nWirtschaftsJahr)
            ' The general store sums every booking's full amount, with no Betrieb or area
            ' restriction.
            sSQl = "SELECT BuchungMaterial.Wirtschaftsjahr, BuchungMaterial.Materialcode, SUM(BuchungMaterial.Menge) AS Gesamtmenge"
            sSQl = sSQl & " FROM (BuchungMaterial INNER JOIN Buchung ON BuchungMaterial.Buchungsnr = Buchung.Buchungsnr AND BuchungMaterial.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
            If sAccess = 1 Then
                sSQl = sSQl & " WHERE (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and Buchungsartcode <> " & "'" & "1" & "'"
            Else
                sSQl = sSQl & " WHERE (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and Buchungsartcode <> " & "'" & "1" & "'"
            End If
            sSQl = sSQl & " GROUP BY BuchungMaterial.Wirtschaftsjahr, BuchungMaterial.Materialcode"
            sSQl = sSQl & " HAVING (BuchungMaterial.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        Else
            'Verbrauch 
            conn.Execute("Update MaterialLager set verbrauchsmenge = 0 WHERE betriebscode ='" & SqlStr(scode) & "' and wirtschaftsjahr =" & nWirtschaftsJahr)
            ' For one Betrieb, the area-weighted share of each booking is summed over that
            ' Betrieb's meadow sections, grouped by BetriebsCode, and filtered to scode in HAVING.
            sSQl = "SELECT BuchungMaterial.Wirtschaftsjahr, BuchungMaterial.Materialcode,"
            sSQl = sSQl & "   SUM(BuchungMaterial.Menge * (BuchungWiesenabschnitte.Flaeche / Buchung.GesamtFlaeche)) AS Gesamtmenge,"
            sSQl = sSQl & " Wiesenabschnitte.BetriebsCode"
            sSQl = sSQl & " FROM ((Wiesenabschnitte INNER JOIN"
            sSQl = sSQl & " BuchungWiesenabschnitte ON Wiesenabschnitte.Code = BuchungWiesenabschnitte.WiesenabschnittCode) INNER JOIN"
            sSQl = sSQl & " (BuchungMaterial INNER JOIN"
            sSQl = sSQl & " Buchung ON BuchungMaterial.Buchungsnr = Buchung.Buchungsnr AND BuchungMaterial.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) ON"
            sSQl = sSQl & " BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr AND BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr)"
            If sAccess = 1 Then
                sSQl = sSQl & " WHERE (Buchung.Buchungsdatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "')) and Buchungsartcode <> " & "'" & "1" & "'"
            Else
                sSQl = sSQl & " WHERE (Buchung.Buchungsdatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104)) and Buchungsartcode <> " & "'" & "1" & "'"
            End If
            sSQl = sSQl & " GROUP BY BuchungMaterial.Wirtschaftsjahr, BuchungMaterial.Materialcode, Wiesenabschnitte.BetriebsCode"
            sSQl = sSQl & " HAVING (BuchungMaterial.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Wiesenabschnitte.BetriebsCode = '" & SqlStr(scode) & "')"
        End If
        Return sSQl
    End Function

    ''' <summary>
    ''' Mirrors the consumption builder: it resets zukauf before returning a query that sums
    ''' delivered quantities per material within dStartdate to dEnddate.
    ''' </summary>
    Private Function ErmittelungLagerZukaufSQL(ByVal scode As String) As String
        'Zukauf 
        Dim sSQl As String = ""
        If scode = "" Then
            ' This resets purchases on every MaterialLager row of the year, for the same reason as
            ' the consumption reset: materials with no delivery in the range end at 0.
            conn.Execute("UPDATE Materiallager SET zukauf = 0 where wirtschaftsjahr =" & nWirtschaftsJahr)
            ' The general store counts deliveries of every Betrieb, because this branch has no
            ' BetriebsCode condition.
            sSQl = "SELECT WareneinkaufMaterial.Materialnr, WareneinkaufMaterial.Wirtschaftsjahr, SUM(WareneinkaufMaterial.Menge) AS Gesamtmenge, Material.Bezeichnung AS Material"
            sSQl = sSQl & " FROM (WareneinkaufMaterial INNER JOIN"
            sSQl = sSQl & " Material ON WareneinkaufMaterial.Materialnr = Material.Code)"
            If sAccess = 1 Then
                sSQl = sSQl & " WHERE (WareneinkaufMaterial.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
            Else
                sSQl = sSQl & " WHERE (WareneinkaufMaterial.Lieferscheindatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104))"
            End If

            sSQl = sSQl & " GROUP BY WareneinkaufMaterial.Materialnr, WareneinkaufMaterial.Wirtschaftsjahr, Material.Bezeichnung"
            sSQl = sSQl & " HAVING (WareneinkaufMaterial.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        Else
            ' The reset and the HAVING clause both limit the query to one Betrieb code, so other
            ' Betriebe keep their purchase figures.
            conn.Execute("UPDATE Materiallager SET zukauf = 0 where betriebscode ='" & SqlStr(scode) & "' and wirtschaftsjahr =" & nWirtschaftsJahr)
            sSQl = "SELECT WareneinkaufMaterial.Materialnr, WareneinkaufMaterial.Wirtschaftsjahr, sum(WareneinkaufMaterial.Menge) AS Gesamtmenge, "
            sSQl = sSQl & " Material.Bezeichnung AS Material, WareneinkaufMaterial.BetriebsCode"
            sSQl = sSQl & " FROM (WareneinkaufMaterial INNER JOIN"
            sSQl = sSQl & " Material ON WareneinkaufMaterial.Materialnr = Material.Code)"
            If sAccess = 1 Then
                sSQl = sSQl & " WHERE (WareneinkaufMaterial.Lieferscheindatum BETWEEN datevalue('" & dStartdate & "') AND datevalue('" & dEnddate & "'))"
            Else
                sSQl = sSQl & " WHERE (WareneinkaufMaterial.Lieferscheindatum BETWEEN CONVERT(DATETIME,'" & IstFormatDate(dStartdate) & "', 104) AND CONVERT(DATETIME,'" & IstFormatDate(dEnddate) & "', 104))"
            End If
            sSQl = sSQl & " GROUP BY WareneinkaufMaterial.Materialnr, WareneinkaufMaterial.Wirtschaftsjahr, Material.Bezeichnung, WareneinkaufMaterial.BetriebsCode"
            sSQl = sSQl & " HAVING (WareneinkaufMaterial.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (WareneinkaufMaterial.BetriebsCode = '" & SqlStr(scode) & "')"
        End If
        Return sSQl
    End Function

    ''' <summary>
    ''' Lists the stored MaterialLager rows of the current year for one Betrieb code. Grouping by
    ''' every selected column leaves the rows as they are, and HAVING acts as the filter.
    ''' </summary>
    Private Function ErmittelungLagerAnfangsmengeSQL(ByVal sCode As String) As String
        Dim sSQl As String = ""
        sSQl = "SELECT MaterialLager.Code, MaterialLager.Wirtschaftsjahr, MaterialLager.Anfangsmenge, Material.Bezeichnung, Einheiten.Bezeichnung AS Einheit, MaterialLager.Materialnr, MaterialLager.Betriebscode"
        sSQl = sSQl & " FROM ((MaterialLager INNER JOIN Material ON MaterialLager.Materialnr = Material.Code) INNER JOIN Einheiten ON Material.Einheitcode = Einheiten.Code)"
        sSQl = sSQl & " GROUP BY MaterialLager.Code, MaterialLager.Wirtschaftsjahr, MaterialLager.Anfangsmenge, Material.Bezeichnung, Einheiten.Bezeichnung, MaterialLager.Materialnr, MaterialLager.Betriebscode"
        sSQl = sSQl & " HAVING (MaterialLager.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (MaterialLager.Betriebscode = '" & SqlStr(sCode) & "')"
        Return sSQl
    End Function
    ''' <summary>
    ''' Tidies the whole MaterialLager table, for every year and Betrieb, and recomputes Endmenge
    ''' from the stored amounts.
    ''' </summary>
    Private Sub ErmittelungLagerAnfangsmenge()
        ' The delete runs before NULLs are turned into 0, so rows that are NULL in any amount
        ' survive this pass.
        conn.Execute("delete from MaterialLager where anfangsmenge = 0 and zukauf = 0 and verbrauchsmenge = 0")
        conn.Execute("UPDATE MaterialLager SET Anfangsmenge =0 where Anfangsmenge is null")
        conn.Execute("UPDATE MaterialLager SET verbrauchsmenge =0 where verbrauchsmenge is null")
        conn.Execute("UPDATE MaterialLager SET zukauf =0 where zukauf is null")
        ' This runs after the NULL fixes, so the sum never becomes NULL. For example, 50 − 20 + 0
        ' gives 50.
        conn.Execute("UPDATE MaterialLager SET Endmenge = MaterialLager.Anfangsmenge - MaterialLager.Verbrauchsmenge + MaterialLager.Zukauf")
    End Sub

    ''' <summary>
    ''' Writes the purchase totals of the date range into MaterialLager for one Betrieb code, or for
    ''' the general store when scode is "". The zukauf reset happens inside the builder.
    ''' </summary>
    Private Sub ErmittelungLagerZukauf(ByVal scode As String)
        'Zukauf 
        Dim sSQl As String = ""
        Dim rs As New ADODB.Recordset
        sSQl = ErmittelungLagerZukaufSQL(scode)
        rs.Open(sSQl, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                InsertMaterialzukauf(IstNullN(rs.Fields("wirtschaftsjahr").Value), IstNull(rs.Fields("Materialnr").Value), IstNullN(rs.Fields("Gesamtmenge").Value), scode)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Recalculates MaterialLager up to today, without touching Lagerdruck. "" covers the general
    ''' store, "Betriebe" covers each row of the Betriebe table regardless of aktiv, and any other
    ''' value only sets the dates.
    ''' </summary>
    Public Sub ErmittelungLagerEndbestand(ByVal sCode As String)
        ' Unlike Lagerberechnung, the end of the range is always today, not dtFilterBis.
        dEnddate = Now.Day & "." & Now.Month & "." & Now.Year
        Ermittelungstartdate()
        If sCode = "" Then
            ErmittelungLagerVerbrauch("")
            ErmittelungLagerZukauf("")
            ErmittelungLagerAnfangsmenge()
        ElseIf sCode = "Betriebe" Then
            Dim rs As New ADODB.Recordset
            Dim sbcode As String = ""

            ' The tidy-up step acts on the whole table, so inside this loop it runs once per
            ' Betrieb over all rows.
            rs.Open("Select * from betriebe ", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False And rs.BOF = False Then
                Do While rs.EOF = False
                    sbcode = IstNull(rs.Fields("code").Value)
                    ErmittelungLagerVerbrauch(sbcode)
                    ErmittelungLagerZukauf(sbcode)
                    ErmittelungLagerAnfangsmenge()
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
        End If
    End Sub


    ''' <summary>
    ''' Consumption counterpart of ErmittelungLagerZukauf: it resets verbrauchsmenge through the
    ''' builder, then overwrites it per material.
    ''' </summary>
    Private Sub ErmittelungLagerVerbrauch(ByVal scode As String)
        Dim sSQl As String = ""
        Dim rs As New ADODB.Recordset
        'Verbrauch 
        sSQl = ErmittelungLagerVerbrauchSQL(scode)
        rs.Open(sSQl, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                InsertMaterialverbrauch(IstNullN(rs.Fields("wirtschaftsjahr").Value), IstNull(rs.Fields("Materialcode").Value), IstNullN(rs.Fields("Gesamtmenge").Value), scode)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Sets a material's opening amount in Lagerdruck, where the row is keyed by material code. A
    ''' new row starts with zero consumption and zero purchase. An existing row keeps its other
    ''' amounts and gets the name from sMaterial.
    ''' </summary>
    Private Sub InsertAnfangsmengeDruck(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal seinheit As String, ByVal sMaterial As String, ByVal sBcode As String)
        Dim rs As New ADODB.Recordset

        rs.Open("Select * from lagerdruck where code = '" & SqlStr(mcode) & "'", conn, , ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = True And rs.BOF = True Then
            rs.AddNew()
            rs.Fields("Code").Value = mcode
            rs.Fields("Bezeichnung").Value = sMaterial
            rs.Fields("Einheit").Value = seinheit
            rs.Fields("Verbrauchsmenge").Value = 0
            rs.Fields("Anfangsmenge").Value = menge
            rs.Fields("Zukauf").Value = 0
            rs.Fields("Wirtschaftsjahr").Value = wnr
            rs.Fields("datum").Value = dEnddate
            rs.Update()
        Else
            rs.Fields("Bezeichnung").Value = sMaterial
            rs.Fields("Anfangsmenge").Value = menge
            rs.Update()
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Sets a material's purchase amount in Lagerdruck, adding a row if the material has none. The
    ''' unit name comes from Material joined with Einheiten; it stays "" if the material or its unit
    ''' is not found.
    ''' </summary>
    Private Sub InsertZukaufDruck(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal sMaterial As String, ByVal sBcde As String)
        Dim rs1 As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim sSQL1 As String = ""
        Dim sbez As String = ""
        sSQL1 = "SELECT Material.Code, Einheiten.Bezeichnung FROM (Material INNER JOIN Einheiten ON Material.Einheitcode = Einheiten.Code)"
        sSQL1 = sSQL1 & " WHERE (Material.Code = '" & SqlStr(mcode) & "')"
        rs1.Open(sSQL1, conn, , ADODB.LockTypeEnum.adLockPessimistic)
        If rs1.EOF = False And rs1.BOF = False Then
            sbez = rs1.Fields("Bezeichnung").Value
        End If
        rs1.Close()

        ' Lagerdruck rows are identified by material code. An existing row therefore keeps its
        ' consumption and opening values and only gets the name and Zukauf.
        rs.Open("Select * from lagerdruck where code = '" & SqlStr(mcode) & "'", conn, , ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = True And rs.BOF = True Then
            rs.AddNew()
            rs.Fields("Code").Value = mcode
            rs.Fields("Bezeichnung").Value = sMaterial
            rs.Fields("Einheit").Value = sbez
            rs.Fields("Verbrauchsmenge").Value = 0
            rs.Fields("Anfangsmenge").Value = 0
            rs.Fields("Zukauf").Value = menge
            rs.Fields("Wirtschaftsjahr").Value = wnr
            rs.Fields("datum").Value = dEnddate
            rs.Update()
        Else
            rs.Fields("Bezeichnung").Value = sMaterial
            rs.Fields("zukauf").Value = menge
            rs.Update()
        End If
        rs.Close()
    End Sub
    ''' <summary>
    ''' Always appends a new Lagerdruck row with the consumption amount and zero for the other
    ''' amounts. This relies on Lagerdruck having been emptied and on the query returning one row
    ''' per material.
    ''' </summary>
    Private Sub InsertVerbrauchDruck(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal sBcode As String)
        Dim rs1 As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim sSQL1 As String = ""
        Dim sbez As String = ""
        sSQL1 = "SELECT Material.Code, Einheiten.Bezeichnung FROM (Material INNER JOIN Einheiten ON Material.Einheitcode = Einheiten.Code)"
        sSQL1 = sSQL1 & " WHERE (Material.Code = '" & SqlStr(mcode) & "')"
        rs1.Open(sSQL1, conn, , ADODB.LockTypeEnum.adLockPessimistic)
        If rs1.EOF = False And rs1.BOF = False Then
            sbez = rs1.Fields("Bezeichnung").Value
        End If
        rs1.Close()
        ' The whole table is opened only to append a row. Bezeichnung is not set here and is
        ' filled later if the purchase or opening phase finds the row.
        rs.Open("Select * from lagerdruck", conn, , ADODB.LockTypeEnum.adLockPessimistic)
        rs.AddNew()
        rs.Fields("Code").Value = mcode
        rs.Fields("Einheit").Value = sbez
        rs.Fields("Verbrauchsmenge").Value = menge
        rs.Fields("Anfangsmenge").Value = 0
        rs.Fields("Zukauf").Value = 0
        rs.Fields("Wirtschaftsjahr").Value = wnr
        rs.Fields("datum").Value = dEnddate
        rs.Update()
        rs.Close()
    End Sub

    ''' <summary>
    ''' Upserts the purchase total on the MaterialLager row for year, material and Betrieb code. A
    ''' new row gets a fresh GUID and the material's unit code.
    ''' </summary>
    Private Sub InsertMaterialzukauf(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal sBcode As String)
        Dim rs As New ADODB.Recordset
        Dim rsa As New ADODB.Recordset
        Dim sEinheit As String = ""

        rsa.Open("Select einheitcode from material where code ='" & SqlStr(mcode) & "'", conn, , ADODB.LockTypeEnum.adLockReadOnly)
        If rsa.EOF = False And rsa.BOF = False Then
            sEinheit = IstNull(rsa.Fields("Einheitcode").Value)
        End If
        rsa.Close()
        rs.Open("select * from materiallager where wirtschaftsjahr = " & wnr & " and materialnr = '" & SqlStr(mcode) & "' and Betriebscode ='" & SqlStr(sBcode) & "'", conn, , ADODB.LockTypeEnum.adLockPessimistic)
        ' An existing value is replaced, not increased, so repeated runs over the same range do
        ' not add purchases twice.
        If rs.EOF = False And rs.BOF = False Then
            rs.Fields("Zukauf").Value = menge
            rs.Update()
        Else
            ' Only Zukauf is set among the amounts. Opening and consumption stay unset until
            ' ErmittelungLagerAnfangsmenge turns NULLs into 0.
            rs.AddNew()
            rs.Fields("Code").Value = CreateGUID()
            rs.Fields("Materialnr").Value = mcode
            rs.Fields("Wirtschaftsjahr").Value = wnr
            rs.Fields("einheitcode").Value = sEinheit
            rs.Fields("Zukauf").Value = menge
            rs.Fields("Betriebscode").Value = sBcode
            rs.Update()
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Consumption counterpart of InsertMaterialzukauf: it matches year, material and Betrieb code,
    ''' overwrites Verbrauchsmenge, or adds a row with a new GUID and the material's unit code.
    ''' </summary>
    Private Sub InsertMaterialverbrauch(ByVal wnr As Integer, ByVal mcode As String, ByVal menge As Single, ByVal sBcode As String)
        Dim rs As New ADODB.Recordset
        Dim rsa As New ADODB.Recordset
        Dim sEinheit As String = ""

        rsa.Open("Select einheitcode from material where code ='" & SqlStr(mcode) & "'", conn, , ADODB.LockTypeEnum.adLockReadOnly)
        If rsa.EOF = False And rsa.BOF = False Then
            sEinheit = IstNull(rsa.Fields("Einheitcode").Value)
        End If
        rsa.Close()
        rs.Open("select * from materiallager where wirtschaftsjahr = " & wnr & " and materialnr = '" & SqlStr(mcode) & "' and betriebscode = '" & SqlStr(sBcode) & "'", conn, , ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            rs.Fields("Verbrauchsmenge").Value = menge
            rs.Update()
        Else
            rs.AddNew()
            rs.Fields("Code").Value = CreateGUID()
            rs.Fields("Materialnr").Value = mcode
            rs.Fields("Wirtschaftsjahr").Value = wnr
            rs.Fields("einheitcode").Value = sEinheit
            rs.Fields("Verbrauchsmenge").Value = menge
            rs.Fields("Betriebscode").Value = sBcode
            rs.Update()
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Shows the stored figures of the chosen Betrieb without recalculating anything.
    ''' </summary>
    Private Sub cmdLoadBetrieb_Click(sender As System.Object, e As System.EventArgs) Handles cmdLoadBetrieb.Click
        Dim rs As New ADODB.Recordset
        Dim sBcode As String = ""
        Dim item As mytxtItem

        item = cboBetrieb.SelectedItem
        sBcode = item.mysData
        FindLagermaterial(sBcode)
        fMlager.Text = "Materiallager" & " - " & item.mysShowText
    End Sub

    ''' <summary>
    ''' Runs whenever the report defines a page. It passes the combo's current text as the variable
    ''' Betrieb, even when Lagerdruck holds a combined total over several Betriebe.
    ''' </summary>
    Private Sub LLlager_AutoDefineNewPage(ByVal sender As System.Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LLlager.AutoDefineNewPage
        Dim stext As String = ""
        Dim item As mytxtItem
        item = cboBetrieb.SelectedItem
        stext = item.mysShowText
        LLlager.Variables.Add("Betrieb", stext, evrilix.ListLabel13.LlFieldType.Text)
    End Sub

    ''' <summary>
    ''' Opens the report designer on materiallager.lst, using the current Lagerdruck data so that
    ''' the field list is available.
    ''' </summary>
    Private Sub DesignToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles DesignToolStripMenuItem.Click
        Dim rdr As OleDbDataReader = Nothing
        Try
            ' Set the data source 
            rdr = InitDataReader()
            LLlager.SetDataBinding(rdr)

            LLlager.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\materiallager.lst", False)
        Catch Ex As evrilix.ListLabel13.ListLabelException
            MessageBox.Show("Information: " & Ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilding the selection grid removes every selection, which returns Lagerberechnung to
    ''' single-Betrieb mode.
    ''' </summary>
    Private Sub MarkierungenEntfernenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MarkierungenEntfernenToolStripMenuItem.Click
        FindBetriebeDruck()
    End Sub
    Private Sub cmdResetLagerdruck_Click(sender As System.Object, e As System.EventArgs) Handles cmdResetLagerdruck.Click
        FindBetriebeDruck()
    End Sub

    ''' <summary>
    ''' Fills grdBetriebsauswahlDruck with the active Betriebe, with code in column 0 and Firma in
    ''' column 1. Column 0 is what Lagerberechnung puts into its Betrieb filters.
    ''' </summary>
    Private Sub FindBetriebeDruck()
        Dim rs As New ADODB.Recordset
        Dim zeile As Integer = 1
        Dim sSql As String = ""
        Dim iAktiv As Integer = 1

        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If
        ' Dropping back to the header row discards all earlier rows together with their selection
        ' state.
        grdBetriebsauswahlDruck.Rows.Count = 1
        sSql = "Select * from betriebe where aktiv = " & iAktiv & " order by Firma"
        rs.Open(sSql, conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                grdBetriebsauswahlDruck.AddItem("")
                grdBetriebsauswahlDruck(zeile, 0) = IstNull(rs.Fields("Code").Value)
                grdBetriebsauswahlDruck(zeile, 1) = IstNull(rs.Fields("Firma").Value)
                rs.MoveNext()
                zeile = zeile + 1
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Carries last year's end stock of the chosen store into the current year as opening stock.
    ''' For example, 100 − 30 + 20 = 90 in the previous year becomes Anfangsmenge 90 now.
    ''' </summary>
    Private Sub cmdLagerUebernahme_Click(sender As System.Object, e As System.EventArgs) Handles cmdLagerUebernahme.Click
        Dim rs As New ADODB.Recordset
        Dim wjneu As Integer = 0
        Dim wjAlt As Integer = 0
        Dim endmenge As Single = 0
        Dim bcode As String = ""
        Dim item As mytxtItem
        Dim sBetriebMateriallager As String = ""

        ' The source year is always nWirtschaftsJahr − 1; no other year can be chosen here.
        wjAlt = nWirtschaftsJahr - 1
        item = cboBetrieb.SelectedItem
        bcode = item.mysData
        sBetriebMateriallager = item.mysShowText

        If MsgBox("Sind Sie sicher, dass Sie die Endbestände aller Materialien (Materiallager: " & sBetriebMateriallager & ") des Wirtschaftsjahres " & wjAlt & " auf das Wirtschaftsjahr " & nWirtschaftsJahr & " übernehmen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Übernahme Endbestände") = vbNo Then
            Exit Sub
        End If

        rs.Open("Select * from Materiallager where betriebscode = '" & SqlStr(bcode) & "' and wirtschaftsjahr =" & wjAlt, conn, , ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                ' End stock is recomputed from the three amounts instead of read from Endmenge, so
                ' it does not depend on a previous recalculation.
                endmenge = IstNullN(rs.Fields("Anfangsmenge").Value) - IstNullN(rs.Fields("Verbrauchsmenge").Value) + IstNullN(rs.Fields("Zukauf").Value)
                CopyLagerUebernahme(rs.Fields("materialnr").Value, nWirtschaftsJahr, IstNull(rs.Fields("Betriebscode").Value), IstNull(rs.Fields("Einheitcode").Value), endmenge)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        MsgBox("Übernahme der Endbestände erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Übernahme Endbestände")
        FindLagermaterial(bcode)
    End Sub

    ''' <summary>
    ''' Writes one material's carried-over stock into the target year for one Betrieb code. It
    ''' updates the matching row or adds a new one.
    ''' </summary>
    Private Sub CopyLagerUebernahme(ByVal mnr As String, ByVal wnr As Integer, ByVal bnrcode As String, ByVal einheit As String, ByVal endmenge As Single)
        Dim rs As New ADODB.Recordset
        ' The query text and the Betrieb code go to ParameterAbfrage, which fills the ?
        ' placeholder. The recordset opens on whatever source it returns.
        rs.Open(ParameterAbfrage("Select * from Materiallager where wirtschaftsjahr =" & wnr & " and materialnr ='" & SqlStr(mnr) & "' and betriebscode = ?", bnrcode), , , ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = True Then
            rs.AddNew()
        End If
        ' An existing row also receives a new Code and keeps its Zukauf and Verbrauchsmenge; only
        ' the fields listed here change.
        rs.Fields("Code").Value = CreateGUID()
        rs.Fields("betriebscode").Value = bnrcode
        rs.Fields("materialnr").Value = mnr
        rs.Fields("einheitcode").Value = einheit
        rs.Fields("Wirtschaftsjahr").Value = wnr
        rs.Fields("anfangsmenge").Value = endmenge
        rs.Update()
        rs.Close()
    End Sub

    ''' <summary>
    ''' Deletes every MaterialLager row of the chosen store in the current year after confirmation.
    ''' The grid is not reloaded here.
    ''' </summary>
    Private Sub LagerLöschenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LagerLöschenToolStripMenuItem.Click
        Dim sBcode As String = ""
        Dim item As mytxtItem

        item = cboBetrieb.SelectedItem
        sBcode = item.mysData

        If MsgBox("Sind Sie sicher, dass Sie alle Materialien aus dem aktuellen Materiallager , Wirtschaftsjahr " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Materiallager löschen") = vbNo Then
            Exit Sub
        End If
        ' Only the chosen Betrieb code and the current year are matched. Other stores and other
        ' years are not affected.
        conn.Execute("delete * from Materiallager where betriebscode ='" & SqlStr(sBcode) & "' and wirtschaftsjahr =" & nWirtschaftsJahr)
        MsgBox("Alle Daten aus dem Materiallager, Wirtschaftsjahr " & nWirtschaftsJahr & " gelöscht !", MsgBoxStyle.Information, "Materiallagerlöschung")


    End Sub

End Class
