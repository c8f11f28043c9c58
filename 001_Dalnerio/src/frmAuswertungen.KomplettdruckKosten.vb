' Handles three report tabs of the evaluation form: the complete evaluation, the cost accounting
' and the entry into final accounting. The print handlers first copy the date range into
' dStartdate and dEnddate. They then turn the selected rows of each picker grid into a bracketed
' SQL OR-filter and pass those filters to a data-loading helper. The result is bound to LL for
' print, preview or design. Each filter starts as a seed that matches every code. Selecting row 1
' of a grid puts the seed back. LoadKostenCombos fills the cost grids with a header at row 0, an
' "all" entry at row 1 and data from row 2, which is the layout the cost handler relies on.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports evrilix.ListLabel13

Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' cmdKomplettPrint_Click reads the selection of both grids whether or not they are enabled.
    ''' Clearing the disabled meadow grid therefore keeps an earlier meadow selection out of the
    ''' filter.
    ''' </summary>
    Private Sub radWiesenabKomplett_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radWiesenabKomplett.CheckedChanged
        If radWiesenabKomplett.Checked = True Then
            grdKomplettWiesen.Enabled = False
            grdKomplettWiesenab.Enabled = True
            delmarkwiesen(grdKomplettWiesen)
        End If
    End Sub

    '# grid rows / selection aufheben
    Private Sub delmarkwiesenab(ByVal grd As C1FlexGrid)
        Dim i As Integer
        With grd
            ' The loop starts at row 1, so header row 0 keeps its content. Each data row is
            ' deselected and column 2 is reset to 0.
            For i = 1 To .Rows.Count - 1
                .Rows(i).Selected = False
                grd.Item(i, 2) = 0
            Next
        End With
    End Sub
    ''' <summary>
    ''' Does the same as delmarkwiesenab: it deselects every data row of the given grid and zeroes
    ''' column 2.
    ''' </summary>
    Private Sub delmarkwiesen(ByVal grd As C1FlexGrid)
        Dim i As Integer
        With grd
            For i = 1 To .Rows.Count - 1
                .Rows(i).Selected = False
                grd.Item(i, 2) = 0
            Next
        End With
    End Sub
    ''' <summary>
    ''' Serves both the print and the preview button. The sender decides only the print mode, and
    ''' the checked radio button decides which report file is used.
    ''' </summary>
    Private Sub cmdKomplettPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKomplettPrint.Click, cmdKomplettPreview.Click
        Dim x As Integer
        ' Each seed matches every code. It stays unchanged when nothing is selected, and the "Not
        ' seed =" test below uses that to tell the two cases apart.
        Dim sabquery As String = "(Buchungwiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Dim swiesenquery As String = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Dim sPersonenquery As String = "(BuchungPersonen.PersonenCode LIKE '%')"
        Dim smaschinquery As String = "(BuchungMaschinen.MaschinenCode LIKE '%')"
        Dim smittelquery As String = "(BuchungMittel.MittelCode LIKE '%')"
        Dim smaterialquery As String = "(BuchungMaterial.MaterialCode LIKE '%')"

        Dim sQuerry As String = ""

        x = 1

        ' The date range is stored before any data is fetched.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value

        With grdKomplettWiesenab
            For x = 1 To .Rows.Count - 1
                If .Rows(x).Selected = True Then
                    ' Single quotes in a code are doubled so that the value stays one SQL string
                    ' literal. Row codes are read from column 0.
                    sabquery = sabquery & "Buchungwiesenabschnitte.WiesenabschnittCode LIKE '" & Replace(Convert.ToString(.Item(x, 0)), "'", "''") & "' OR "
                End If
            Next
            If Not sabquery = "(Buchungwiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
                ' The seed here is 54 characters long. Mid starts at position 55 and keeps Length
                ' minus 58 characters, which drops the seed and the trailing " OR ". Two codes A
                ' and B give "(Buchungwiesenabschnitte.WiesenabschnittCode LIKE 'A' OR
                ' Buchungwiesenabschnitte.WiesenabschnittCode LIKE 'B')".
                sabquery = Mid(sabquery, 55, sabquery.Length() - 58)
                sabquery = "(" & sabquery & ")"
            End If
        End With

        With grdKomplettWiesen
            For x = 1 To .Rows.Count - 1
                If .Rows(x).Selected = True Then
                    swiesenquery = swiesenquery & "Wiesenabschnitte.WiesenCode LIKE '" & Replace(Convert.ToString(.Item(x, 0)), "'", "''") & "' OR "
                End If
            Next
            If Not swiesenquery = "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
                ' The seed is 38 characters, so the cut starts at 39 and keeps Length minus 42
                ' characters.
                swiesenquery = Mid(swiesenquery, 39, swiesenquery.Length() - 42)
                swiesenquery = "(" & swiesenquery & ")"
            End If
        End With
        '# personen
        With grdKomplettPersonen
            For x = 1 To .Rows.Count - 1
                If .Rows(x).Selected = True Then
                    ' People, machines, means and material match codes with "=" rather than LIKE,
                    ' so each selected code must match exactly.
                    sPersonenquery = sPersonenquery & "BuchungPersonen.Personencode = '" & Replace(Convert.ToString(.Item(x, 0)), "'", "''") & "' OR "
                End If
            Next
            If Not sPersonenquery = "(BuchungPersonen.PersonenCode LIKE '%')" Then
                ' With a 39-character seed and codes 5 and 7 selected, the string is the seed plus
                ' two terms each ending in " OR ". Mid from 40 with Length minus 43 leaves
                ' "BuchungPersonen.Personencode = '5' OR BuchungPersonen.Personencode = '7'",
                ' which then gets wrapped in brackets.
                sPersonenquery = Mid(sPersonenquery, 40, sPersonenquery.Length() - 43)
                sPersonenquery = "(" & sPersonenquery & ")"
            End If
        End With
        '# maschinen
        With grdKomplettMaschinen
            For x = 1 To .Rows.Count - 1
                If .Rows(x).Selected = True Then
                    smaschinquery = smaschinquery & "BuchungMaschinen.Maschinencode = '" & Replace(Convert.ToString(.Item(x, 0)), "'", "''") & "' OR "
                End If
            Next
            If Not smaschinquery = "(BuchungMaschinen.MaschinenCode LIKE '%')" Then
                ' The seed is 41 characters, hence start 42 and Length minus 45.
                smaschinquery = Mid(smaschinquery, 42, smaschinquery.Length() - 45)
                smaschinquery = "(" & smaschinquery & ")"
            End If
        End With
        '# mittel
        With grdKomplettMittel
            For x = 1 To .Rows.Count - 1
                If .Rows(x).Selected = True Then
                    smittelquery = smittelquery & "BuchungMittel.MittelCode = '" & Replace(Convert.ToString(.Item(x, 0)), "'", "''") & "' OR "
                End If
            Next
            If Not smittelquery = "(BuchungMittel.MittelCode LIKE '%')" Then
                ' The seed is 35 characters, hence start 36 and Length minus 39.
                smittelquery = Mid(smittelquery, 36, smittelquery.Length() - 39)
                smittelquery = "(" & smittelquery & ")"
            End If
        End With
        '# Material
        With grdKomplettMaterial
            For x = 1 To .Rows.Count - 1
                If .Rows(x).Selected = True Then
                    smaterialquery = smaterialquery & "BuchungMaterial.MaterialCode = '" & Replace(Convert.ToString(.Item(x, 0)), "'", "''") & "' OR "
                End If
            Next
            If Not smaterialquery = "(BuchungMaterial.MaterialCode LIKE '%')" Then
                ' The seed is 39 characters, hence start 40 and Length minus 43.
                smaterialquery = Mid(smaterialquery, 40, smaterialquery.Length() - 43)
                smaterialquery = "(" & smaterialquery & ")"
            End If
        End With

        ' A selected row 1 overrides every other selection in its grid and puts the match-all seed
        ' back. These checks must run after the loops, or the loops would replace the seed again.
        If grdKomplettWiesen.Rows(1).Selected = True Then swiesenquery = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        If grdKomplettWiesenab.Rows(1).Selected = True Then sabquery = "(buchungwiesenabschnitte.WiesenabschnittCode LIKE '%')"
        If grdKomplettMittel.Rows(1).Selected = True Then smittelquery = "(BuchungMittel.MittelCode LIKE '%')"
        If grdKomplettMaterial.Rows(1).Selected = True Then smaterialquery = "(BuchungMaterial.MaterialCode LIKE '%')"
        If grdKomplettMaschinen.Rows(1).Selected = True Then smaschinquery = "(BuchungMaschinen.MaschinenCode LIKE '%')"
        If grdKomplettPersonen.Rows(1).Selected = True Then sPersonenquery = "(BuchungPersonen.PersonenCode LIKE '%')"

        ' Section and meadow filters go to the helper as one condition joined with "and". The
        ' other four filters are passed separately.
        sQuerry = sabquery & " and " & swiesenquery
        Try
            ' The radio states pick the grouping, and IstNullB wraps the activity option before it
            ' is passed on.
            LL.SetDataBinding(getdatendataset(radWiesenabKomplett.Checked, radWiesenKomplett.Checked, sQuerry, smaschinquery, sPersonenquery, smittelquery, smaterialquery, IstNullB(radKomplettTaetigkeit.Checked)))
            If radWiesenabKomplett.Checked = True Then
                ' The preview button gives Preview mode and any other sender gives Normal. If
                ' neither radio button is checked, data is bound but nothing is printed.
                LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenKomplett.lst", False, If(sender Is cmdKomplettPreview, LlPrintMode.Preview, LlPrintMode.Normal), LlBoxType.StandardWait, Me.Handle, "Komplettauswertungen", True, "")
            ElseIf radWiesenKomplett.Checked Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenKomplettWiesen.lst", False, If(sender Is cmdKomplettPreview, LlPrintMode.Preview, LlPrintMode.Normal), LlBoxType.StandardWait, Me.Handle, "Komplettauswertungen Wiesen", True, "")
            End If
        Catch ex As ListLabelException
            ' Only report engine exceptions are caught here, and they are shown as information.
            ' Any other exception leaves the handler.
            MessageBox.Show("Information: " & ex.Message & ControlChars.CrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' The cost grids are rebuilt on each entry to the tab, and the section grouping is
    ''' preselected.
    ''' </summary>
    Private Sub docKostenrechnung_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles docKostenrechnung.Enter
        LoadKostenCombos()
        radKostenWiesenab.Checked = True
    End Sub
    ''' <summary>
    ''' Rebuilds the three cost grids from active rows. Each grid ends up with row 0 as header, row
    ''' 1 as the "all" entry with code 0, and database rows from row 2 on.
    ''' </summary>
    Private Sub LoadKostenCombos()

        Dim rs As New ADODB.Recordset
        Dim SQLQuerry As String = ""
        Dim i As Integer = 2
        Dim iaktiv As Integer = 1

        ' iaktiv is an Integer. When sAccess is 1, True converts to -1 under Option Strict Off, so
        ' the queries filter on aktiv = -1; otherwise they filter on aktiv = 1.
        If sAccess = 1 Then
            iaktiv = True
        Else
            iaktiv = 1
        End If

        '# kosten
        With grdKostenWiesenab
            ' Setting Rows.Count to 1 removes everything but the header, so AddItem always creates
            ' row 1 for the "all" entry.
            .Rows.Count = 1
            .AddItem("")
            .Item(1, 0) = 0
            .Item(1, 1) = "-> Alle Wiesenabschnitte <-"
        End With
        With grdKostenWiesen
            .Rows.Count = 1
            .AddItem("")
            .Item(1, 0) = 0
            .Item(1, 1) = "-> Alle Wiesen <-"
        End With
        With grdKostenBetriebe
            .Rows.Count = 1
            .AddItem("")
            .Item(1, 0) = 0
            .Item(1, 1) = "-> Alle Betriebe <-"
        End With

        SQLQuerry = "Select code, Firma as Name from betriebe where aktiv = " & iaktiv & " order by Firma"
        ' A forward-only cursor and a read-only lock are enough for a single pass.
        rs.Open(SQLQuerry, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' Do…Loop Until runs its body at least once, so this EOF/BOF test keeps an empty result
        ' from reading a field.
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdKostenBetriebe.AddItem("")
                grdKostenBetriebe.Item(i, 0) = rs.Fields("Code").Value
                grdKostenBetriebe.Item(i, 1) = rs.Fields("name").Value
                i += 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
        ' The counter goes back to 2 so that the next grid also starts filling below its "all"
        ' row. The recordset is closed first because it is reopened with a new query.
        i = 2
        ' An empty sSort sorts by meadow name. Any other value sorts by grundstuecksnr, and the
        ' variety and planting date order stays the same.
        If sSort = "" Then
            SQLQuerry = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            SQLQuerry = SQLQuerry & " FROM ((Wiesenabschnitte INNER JOIN"
            SQLQuerry = SQLQuerry & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQLQuerry = SQLQuerry & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            SQLQuerry = SQLQuerry & " where (wiesenabschnitte.aktiv = " & iaktiv & ")"
            SQLQuerry = SQLQuerry & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        Else
            SQLQuerry = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            SQLQuerry = SQLQuerry & " FROM ((Wiesenabschnitte INNER JOIN"
            SQLQuerry = SQLQuerry & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            SQLQuerry = SQLQuerry & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            SQLQuerry = SQLQuerry & " where (wiesenabschnitte.aktiv = " & iaktiv & ")"
            SQLQuerry = SQLQuerry & " ORDER BY Wiesen.grundstuecksnr, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        End If
        rs.Open(SQLQuerry, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdKostenWiesenab.AddItem("")
                grdKostenWiesenab.Item(i, 0) = rs.Fields("code").Value
                ' A section is shown as meadow/remark/variety/planting date, while its code stays
                ' hidden in column 0 for the filters.
                grdKostenWiesenab.Item(i, 1) = rs.Fields("Wiesenname").Value & "/" & rs.Fields("Bemerkung").Value & "/" & rs.Fields("sortenname").Value & "/" & rs.Fields("pflanzdatum").Value
                i += 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()

        i = 2
        If sSort = "" Then
            SQLQuerry = "Select code, Wiesenname from wiesen where aktiv = " & iaktiv & " order by Wiesenname"
        Else
            SQLQuerry = "Select code, Wiesenname from wiesen where aktiv = " & iaktiv & " order by grundstuecksnr"
        End If
        rs.Open(SQLQuerry, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdKostenWiesen.AddItem("")
                grdKostenWiesen.Item(i, 0) = rs.Fields("code").Value
                grdKostenWiesen.Item(i, 1) = rs.Fields("wiesenname").Value
                i += 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If

        rs.Close()
        i = 2

    End Sub

    ''' <summary>
    ''' Serves both the preview and the design button. Either way the same filters, checks and data
    ''' source are used.
    ''' </summary>
    Private Sub cmdKostenPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKostenPreview.Click, cmdKostenDesign.Click
        Dim x As Integer
        Dim sSql As String
        Dim sabquery As String = "(Wiesenabschnitte.Code LIKE '%')"
        Dim swiesenquery As String = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Dim sBquery As String = "(Wiesenabschnitte.Betriebscode LIKE '%')"

        x = 1
        sSql = ""

        ' As in the complete report, the date range is stored before the checks and the data load.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value

        With grdKostenWiesenab
            For x = 1 To .Rows.Count - 1
                If .Rows(x).Selected = True Then
                    sabquery = sabquery & "(Wiesenabschnitte.Code LIKE '" & Replace(Convert.ToString(.Item(x, 0)), "'", "''") & "') OR "
                End If
            Next
            If Not sabquery = "(Wiesenabschnitte.Code LIKE '%')" Then
                ' Each term here is already wrapped in parentheses; after trimming the 32-character
                ' seed and " OR " the list gets an outer pair, like the farm list. Two codes give
                ' "((Wiesenabschnitte.Code LIKE 'A') OR (Wiesenabschnitte.Code LIKE 'B'))".
                sabquery = Mid(sabquery, 33, sabquery.Length() - 36)
                sabquery = "(" & sabquery & ")"
            End If
        End With

        With grdKostenWiesen
            For x = 1 To .Rows.Count - 1
                If .Rows(x).Selected = True Then
                    swiesenquery = swiesenquery & "(Wiesenabschnitte.WiesenCode LIKE '" & Replace(Convert.ToString(.Item(x, 0)), "'", "''") & "') OR "
                End If
            Next
            If Not swiesenquery = "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
                ' Same trimming with a 38-character seed, then the same outer pair.
                swiesenquery = Mid(swiesenquery, 39, swiesenquery.Length() - 42)
                swiesenquery = "(" & swiesenquery & ")"
            End If
        End With
        With grdKostenBetriebe
            For x = 1 To .Rows.Count - 1
                If .Rows(x).Selected = True Then
                    ' Farms are matched with "=", and these terms are not bracketed one by one.
                    ' The 40-character seed is cut with start 41 and Length minus 44.
                    sBquery = sBquery & "Wiesenabschnitte.Betriebscode = '" & Replace(Convert.ToString(.Item(x, 0)), "'", "''") & "' OR "
                End If
            Next
            If Not sBquery = "(Wiesenabschnitte.Betriebscode LIKE '%')" Then
                sBquery = Mid(sBquery, 41, sBquery.Length() - 44)
                sBquery = "(" & sBquery & ")"
            End If
        End With

        ' Row 1 is the "all" entry that LoadKostenCombos writes with code 0. Selecting it resets
        ' that grid's filter even if other rows are also selected.
        If grdKostenWiesen.Rows(1).Selected = True Then swiesenquery = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        If grdKostenWiesenab.Rows(1).Selected = True Then sabquery = "(Wiesenabschnitte.Code LIKE '%')"
        If grdKostenBetriebe.Rows(1).Selected = True Then sBquery = "(wiesenabschnitte.Betriebscode LIKE '%')"

        ' If either check returns False, the handler stops before any data is prepared.
        If WiesenabFlCheck() = False Then Exit Sub
        If KostenRechCheck(Wnr) = False Then Exit Sub
        '# Daten für Listlabel einlesen
        If radKostenWiesenab.Checked = True Then
            ' Only the filter for the chosen grouping is passed on. The other two grids'
            ' selections have no effect on this run.
            getdatendatasetkosten(radKostenWiesenab.Checked, radKostenWiesen.Checked, radKostenBetriebe.Checked, sabquery)
        ElseIf radKostenWiesen.Checked = True Then
            getdatendatasetkosten(radKostenWiesenab.Checked, radKostenWiesen.Checked, radKostenBetriebe.Checked, swiesenquery)
        Else
            getdatendatasetkosten(radKostenWiesenab.Checked, radKostenWiesen.Checked, radKostenBetriebe.Checked, sBquery)
        End If

        ' The report reads Kostenrechnung joined to Betriebe, ordered by meadow, activity and
        ' variety. It has no filter of its own.
        sSql = "SELECT Kostenrechnung.*, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sSql = sSql & " FROM (Kostenrechnung INNER JOIN"
        sSql = sSql & " Betriebe ON Kostenrechnung.betriebscode = Betriebe.Code)"
        sSql = sSql & " order by kostenrechnung.wiese, kostenrechnung.taetigkeit, kostenrechnung.sorte"

        ' If SqlCheck fails, the handler ends before the wait dialog is shown.
        If SqlCheck(sSql) = False Then Exit Sub

        sBitteWarten = "Bitte haben Sie einen Moment Geduld ! " & vbCrLf & "Die Daten für Ihre Auswertung werden gerade bereitgestellt !"
        ' The wait text is set before ShowDialog, which is modal and returns only when that form
        ' closes.
        frmBitteWarten.ShowDialog()
        ' The reader is declared outside Try so that Finally can close it on every path, including
        ' the Exit Try after design.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(sSql)
            LL.SetDataBinding(rdr)
            ' The design button opens the same report in the designer.
            If sender Is cmdKostenDesign Then LL.Design(0, Me.Handle, "Kostenrechnung Wiesenabschnitte", LlProject.List, sAppPath & "\reports\AuswertungenKostenWiesenab.lst", False) : Exit Try
            LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenKostenWiesenab.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Kostenrechnung Wiesenabschnitte", False, "")
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & ControlChars.CrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The reader is closed after print or design returns, since the engine reads from it
            ' while the report runs.
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' The final accounting tab opens on the section grouping, with the meadow grid disabled.
    ''' </summary>
    Private Sub docEndabrechnung_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles docEndabrechnung.Enter
        LoadEndAbCombos()
        radEndAbWiesenab.Checked = True
        grdEndAbWiesen.Enabled = False
    End Sub


End Class
