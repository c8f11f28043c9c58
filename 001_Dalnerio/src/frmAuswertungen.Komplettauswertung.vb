' Drives the complete-evaluation tab of the evaluations form, plus a helper that writes a harvest
' weight into cost-accounting rows. On entering the tab, six selection grids are filled with
' active master records and the filter defaults are reset. Each grid keeps the same layout: row 0
' is the header, row 1 is an "all" entry with code 0, and real records start at row 2 with the
' code in column 0 and the display text in column 1. The design button turns the selected rows
' into SQL filter fragments, passes them with the mode flags to getdatendataset, binds the result
' to LL and calls LL.Design with the .lst file for the chosen mode.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic
Imports Newtonsoft.Json.Linq
Imports evrilix.ListLabel13
Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form


        ''' <summary>
        ''' Writes one harvest weight into every kostenrechnung row of year Wnr for meadow code
        ''' wcode whose taetigkeit is not empty, so all activity rows of that meadow carry the same
        ''' erntekg.
        ''' </summary>
        Private Sub ErnteKgNachtragen(ByVal wcode As String, ByVal erntekg As Single)

            Dim rst As New ADODB.Recordset
            ' Single quotes in wcode are doubled so a code containing an apostrophe stays inside
            ' the SQL string literal; rows with an empty taetigkeit are left unchanged.
            rst.Open("Select * from kostenrechnung where jahr =" & Wnr & " and wiesencode ='" & Replace(wcode, "'", "''") & "' and taetigkeit <> ''", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            ' An empty result skips the loop entirely, and the recordset is still closed below.
            If Not rst.EOF And Not rst.BOF Then
                Do
                    rst.Fields("erntekg").Value = erntekg
                    ' Each row is written back on its own before moving on, because a forward-only
                    ' cursor cannot return to earlier rows.
                    rst.Update()
                    rst.MoveNext()

                Loop Until rst.EOF
            End If
            rst.Close()
        End Sub
    ''' <summary>
    ''' Each time the tab is entered, the grids are reloaded from the database and the filter
    ''' controls are reset, so earlier selections do not carry over.
    ''' </summary>
    Private Sub docKomplett_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles docKomplett.Enter
        LoadKomplettCombos()
        Me.radWiesenabKomplett.Checked = True
        ' Meadow-section mode is the default, so the meadow grid starts disabled;
        ' radWiesenKomplett_CheckedChanged enables it when meadow mode is chosen.
        Me.grdKomplettWiesen.Enabled = False
        Me.chkpersonenkomplett.Checked = True
        Me.chkMaschinenkomplett.Checked = True
        Me.chkMittelkomplett.Checked = True
        Me.chkMaterialKomplett.Checked = True
        Me.radKomplettKein.Checked = True

    End Sub
    ''' <summary>
    ''' Rebuilds the six filter grids in the same way: reset to the header row, add the "all" row at
    ''' index 1, then append active records from row 2 on.
    ''' </summary>
    Private Sub LoadKomplettCombos()
        Dim rst As New ADODB.Recordset
        Dim sql As String = ""
        Dim i As Integer = 2
        Dim iakt As Integer = 1

        ' The value that counts as active in the aktiv column depends on sAccess: -1 when it is 1,
        ' otherwise 1. Every query below compares against this value.
        If sAccess = 1 Then
            iakt = -1
        Else
            iakt = 1

        End If

        ' Setting Rows.Count to 1 keeps only the header, so the AddItem that follows always
        ' creates row 1 for the "all" entry.
        Me.grdKomplettMaschinen.Rows.Count = 1
        Me.grdKomplettMaschinen.AddItem("")
        Me.grdKomplettMaschinen(1, 0) = 0
        Me.grdKomplettMaschinen(1, 1) = "-> Alle Maschinen <-"
        Me.grdKomplettWiesenab.Rows.Count = 1
        Me.grdKomplettWiesenab.AddItem("")
        Me.grdKomplettWiesenab(1, 0) = 0
        Me.grdKomplettWiesenab(1, 1) = "-> Alle Wiesenabschnitte <-"
        Me.grdKomplettMittel.Rows.Count = 1
        Me.grdKomplettMittel.AddItem("")
        Me.grdKomplettMittel(1, 0) = 0
        Me.grdKomplettMittel(1, 1) = "-> Alle Mittel <-"
        Me.grdKomplettPersonen.Rows.Count = 1
        Me.grdKomplettPersonen.AddItem("")
        Me.grdKomplettPersonen(1, 0) = 0
        Me.grdKomplettPersonen(1, 1) = "-> Alle Personen <-"
        Me.grdKomplettWiesen.Rows.Count = 1
        Me.grdKomplettWiesen.AddItem("")
        Me.grdKomplettWiesen(1, 0) = 0
        Me.grdKomplettWiesen(1, 1) = "-> Alle Wiesen <-"
        Me.grdKomplettMaterial.Rows.Count = 1
        Me.grdKomplettMaterial.AddItem("")
        Me.grdKomplettMaterial(1, 0) = 0
        Me.grdKomplettMaterial(1, 1) = "-> Alle Materialien <-"
        'Maschinen
        sql = "Select code, Bezeichnung as Name from Maschinen where aktiv = " & iakt & " order by Bezeichnung"
        ' A read-only, forward-only cursor is enough because the rows are only copied into the
        ' grid once.
        rst.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rst.EOF And Not rst.BOF Then
            Do
                Me.grdKomplettMaschinen.AddItem("")
                ' i starts at 2 and rises by one per record, keeping grid rows aligned behind the
                ' "all" row; for example, three machines land in rows 2, 3 and 4.
                Me.grdKomplettMaschinen(i, 0) = rst.Fields("Code").Value
                Me.grdKomplettMaschinen(i, 1) = rst.Fields("name").Value
                i = i + 1
                rst.MoveNext()

            Loop Until rst.EOF
        End If
        rst.Close()
        'Wiesenabschnitte
        i = 2
        ' With sSort empty, meadow sections are ordered by meadow name; any other value orders
        ' them by grundstuecksnr instead. Sort name and planting date break ties in both cases.
        If sSort = "" Then
            ' The inner joins drop any section whose meadow or variety code has no matching row,
            ' so such sections never appear in the grid.
            sql = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            sql = sql & " FROM ((Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            sql = sql & " where (wiesenabschnitte.aktiv = " & iakt & ")"
            sql = sql & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        Else
            sql = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            sql = sql & " FROM ((Wiesenabschnitte INNER JOIN"
            sql = sql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            sql = sql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            sql = sql & " where (wiesenabschnitte.aktiv = " & iakt & ")"
            sql = sql & " ORDER BY Wiesen.grundstuecksnr, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"

        End If

        rst.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rst.EOF And Not rst.BOF Then
            Do
                Me.grdKomplettWiesenab.AddItem("")
                Me.grdKomplettWiesenab(i, 0) = rst.Fields("code").Value
                ' The display text joins meadow name, remark, variety name and planting date with
                ' slashes, for example "Nordhang/Reihe 3/Gala/12.04.2015".
                Me.grdKomplettWiesenab(i, 1) = rst.Fields("Wiesenname").Value & "/" & rst.Fields("Bemerkung").Value & "/" & rst.Fields("sortenname").Value & "/" & rst.Fields("pflanzdatum").Value
                i = i + 1
                rst.MoveNext()

            Loop Until rst.EOF
        End If
        rst.Close()

        'Wiesen
        i = 2
        ' The meadow list follows the same sSort rule as the sections: by name, or by
        ' grundstuecksnr when sSort is set.
        If sSort = "" Then
            sql = "Select code, Wiesenname from wiesen where aktiv = " & iakt & " order by Wiesenname"
        Else
            sql = "Select code, Wiesenname from wiesen where aktiv = " & iakt & " order by grundstuecksnr"

        End If

        rst.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rst.EOF And Not rst.BOF Then
            Do
                Me.grdKomplettWiesen.AddItem("")
                Me.grdKomplettWiesen(i, 0) = rst.Fields("code").Value
                Me.grdKomplettWiesen(i, 1) = rst.Fields("wiesenname").Value

                i = i + 1
                rst.MoveNext()

            Loop Until rst.EOF
        End If
        rst.Close()

        'Personen
        i = 2
        ' The person label is built in SQL as surname, a space, then first name, and the list is
        ' ordered by surname.
        sql = "Select code, nachname + ' ' + vorname as Name from personen where aktiv = " & iakt & " order by Nachname"
        rst.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rst.EOF And Not rst.BOF Then
            Do
                Me.grdKomplettPersonen.AddItem("")
                Me.grdKomplettPersonen(i, 0) = rst.Fields("Code").Value
                Me.grdKomplettPersonen(i, 1) = rst.Fields("name").Value
                i = i + 1
                rst.MoveNext()

            Loop Until rst.EOF
        End If
        rst.Close()
        'Mittel
        i = 2
        sql = "Select code, Bezeichnung as Name from Mittel where aktiv = " & iakt & " order by Bezeichnung"
        rst.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rst.EOF And Not rst.BOF Then
            Do
                Me.grdKomplettMittel.AddItem("")
                Me.grdKomplettMittel(i, 0) = rst.Fields("Code").Value
                Me.grdKomplettMittel(i, 1) = rst.Fields("name").Value
                i = i + 1
                rst.MoveNext()

            Loop Until rst.EOF
        End If
        rst.Close()
        'Material
        i = 2
        sql = "Select code, Bezeichnung as Name from material where aktiv = " & iakt & " order by Bezeichnung"
        rst.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rst.EOF And Not rst.BOF Then
            Do
                Me.grdKomplettMaterial.AddItem("")
                Me.grdKomplettMaterial(i, 0) = rst.Fields("Code").Value
                Me.grdKomplettMaterial(i, 1) = rst.Fields("name").Value
                i = i + 1
                rst.MoveNext()

            Loop Until rst.EOF
        End If
        rst.Close()

    End Sub
    ''' <summary>
    ''' Turns the current grid selections into one WHERE fragment per category and asks
    ''' getdatendataset for the report data before calling LL.Design.
    ''' </summary>
    Private Sub cmdKomplettDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKomplettDesign.Click


        Dim s As String
        ' Each fragment starts as a LIKE '%' clause that matches every code. It stays that way
        ' when no row is selected, and the exact text is compared below to detect whether anything
        ' was appended.
        Dim swiesenab As String = "(Buchungwiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Dim swiesen As String = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Dim spersonen As String = "(BuchungPersonen.PersonenCode LIKE '%')"
        Dim smaschinen As String = "(BuchungMaschinen.MaschinenCode LIKE '%')"
        Dim smittel As String = "(BuchungMittel.MittelCode LIKE '%')"
        Dim smaterial As String = "(BuchungMaterial.MaterialCode LIKE '%')"
        Dim q As String = ""
        Dim i As Integer = 1

        ' The filter dates are copied into the form-level fields dStartdate and dEnddate before
        ' the dataset is requested.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value


        ' The loop starts at row 1, so a selected "all" row also appends a clause for code 0; that
        ' clause is replaced further down.
        For i = 1 To Me.grdKomplettWiesenab.Rows.Count - 1
            If Me.grdKomplettWiesenab.Rows(i).Selected Then
                swiesenab = swiesenab & "Buchungwiesenabschnitte.WiesenabschnittCode LIKE '" & Me.grdKomplettWiesenab(i, 0) & "' OR "
            End If
        Next
        If swiesenab <> "(Buchungwiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            ' The default prefix is 54 characters long and the trailing " OR " is 4, so Mid from
            ' 55 for Len-58 keeps only the appended clauses. For codes 5 and 7 the result is
            ' "...LIKE '5' OR ...LIKE '7'", which is then wrapped in parentheses.
            swiesenab = Mid(swiesenab, 55, Len(swiesenab) - 58)
            swiesenab = "(" & swiesenab & ")"
        End If
        For i = 1 To Me.grdKomplettWiesen.Rows.Count - 1
            If Me.grdKomplettWiesen.Rows(i).Selected Then
                swiesen = swiesen & "Wiesenabschnitte.WiesenCode LIKE '" & Me.grdKomplettWiesen(i, 0) & "' OR "
            End If
        Next
        If swiesen <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            ' Same trimming for meadows: the 38-character default plus the 4-character trailing "
            ' OR " account for the start of 39 and the length Len-42.
            swiesen = Mid(swiesen, 39, Len(swiesen) - 42)
            swiesen = "(" & swiesen & ")"
        End If

        For i = 1 To Me.grdKomplettPersonen.Rows.Count - 1
            If Me.grdKomplettPersonen.Rows(i).Selected Then
                spersonen = spersonen & "BuchungPersonen.Personencode = '" & Me.grdKomplettPersonen(i, 0) & "' OR "
            End If
        Next
        If spersonen <> "(BuchungPersonen.PersonenCode LIKE '%')" Then
            ' The person, machine, agent and material lists compare with = rather than LIKE. The
            ' Mid offsets (40, 42, 36, 40) are one past each default's length, and the length
            ' subtracts that default plus the trailing " OR ".
            spersonen = Mid(spersonen, 40, Len(spersonen) - 43)
            spersonen = "(" & spersonen & ")"
        End If
        For i = 1 To Me.grdKomplettMaschinen.Rows.Count - 1
            If Me.grdKomplettMaschinen.Rows(i).Selected Then
                smaschinen = smaschinen & "BuchungMaschinen.Maschinencode = '" & Me.grdKomplettMaschinen(i, 0) & "' OR "
            End If
        Next
        If smaschinen <> "(BuchungMaschinen.MaschinenCode LIKE '%')" Then
            smaschinen = Mid(smaschinen, 42, Len(smaschinen) - 45)
            smaschinen = "(" & smaschinen & ")"
        End If
        For i = 1 To Me.grdKomplettMittel.Rows.Count - 1
            If Me.grdKomplettMittel.Rows(i).Selected Then
                smittel = smittel & "BuchungMittel.MittelCode = '" & Me.grdKomplettMittel(i, 0) & "' OR "
            End If
        Next
        If smittel <> "(BuchungMittel.MittelCode LIKE '%')" Then
            smittel = Mid(smittel, 36, Len(smittel) - 39)
            smittel = "(" & smittel & ")"
        End If
        For i = 1 To Me.grdKomplettMaterial.Rows.Count - 1
            If Me.grdKomplettMaterial.Rows(i).Selected Then
                smaterial = smaterial & "BuchungMaterial.MaterialCode = '" & Me.grdKomplettMaterial(i, 0) & "' OR "
            End If
        Next
        If smaterial <> "(BuchungMaterial.MaterialCode LIKE '%')" Then
            smaterial = Mid(smaterial, 40, Len(smaterial) - 43)
            smaterial = "(" & smaterial & ")"
        End If
        ' A selected "all" row overrides any other selection in its grid and restores the
        ' match-all clause.
        If grdKomplettWiesen.Rows(1).Selected = True Then
            swiesen = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        End If
        If grdKomplettWiesenab.Rows(1).Selected = True Then
            swiesenab = "(buchungwiesenabschnitte.WiesenabschnittCode LIKE '%')"
        End If
        If grdKomplettMittel.Rows(1).Selected = True Then
            smittel = "(BuchungMittel.MittelCode LIKE '%')"
        End If
        If grdKomplettMaterial.Rows(1).Selected = True Then
            smaterial = "(BuchungMaterial.MaterialCode LIKE '%')"
        End If
        If grdKomplettMaschinen.Rows(1).Selected = True Then
            smaschinen = "(BuchungMaschinen.MaschinenCode LIKE '%')"
        End If
        If Me.grdKomplettPersonen.Rows(1).Selected = True Then
            spersonen = "(BuchungPersonen.PersonenCode LIKE '%')"
        End If

        ' Only the section and meadow conditions are joined into one string; the other categories
        ' are passed to getdatendataset as separate arguments.
        s = swiesenab & " and " & swiesen


        Try
            ' The two mode radios and the state of radKomplettTaetigkeit are passed as flags along
            ' with the filters.
            LL.SetDataBinding(getdatendataset(Me.radWiesenabKomplett.Checked, Me.radWiesenKomplett.Checked, s, smaschinen, spersonen, smittel, smaterial, CBool(IstNullB(radKomplettTaetigkeit.Checked))))

            ' Each mode uses its own .lst project under the reports folder. If neither radio is
            ' checked, the dataset is still bound but LL.Design is not called.
            If Me.radWiesenabKomplett.Checked = True Then
                LL.Design(0, Handle, "Design", LlProject.List, sAppPath & "\reports\AuswertungenKomplett.lst", False)
            ElseIf Me.radWiesenKomplett.Checked = True Then
                LL.Design(0, Handle, "Design", LlProject.List, sAppPath & "\reports\AuswertungenKomplettWiesen.lst", False)
            End If

        Catch ex As ListLabelException
            ' Only ListLabelException is caught and shown as an information box; any other
            ' exception propagates to the caller.
            MessageBox.Show("Information: " & ex.Message & ControlChars.NewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub
    ''' <summary>
    ''' Double-clicking this label toggles the visibility of the design button, which is how
    ''' cmdKomplettDesign is shown or hidden.
    ''' </summary>
    Private Sub lblKomplettMittel_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblKomplettMittel.DoubleClick

        If Not Me.cmdKomplettDesign.Visible Then
            Me.cmdKomplettDesign.Visible = True
        Else
            Me.cmdKomplettDesign.Visible = False
        End If

    End Sub
    Private Sub grdKomplettMaschinen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles grdKomplettMaschinen.Click

        ' Clicks on the header row (Row 0) or with no current row are ignored.
        If Me.grdKomplettMaschinen.Row < 1 Then Exit Sub
        ' Column 2 acts as a marker that flips between -1 and 0 on each click. SelectionSave
        ' receives the grid after every flip, whichever way it went.
        If Me.grdKomplettMaschinen(Me.grdKomplettMaschinen.Row, 2) = -1 Then
            Me.grdKomplettMaschinen(Me.grdKomplettMaschinen.Row, 2) = 0
            Call SelectionSave(grdKomplettMaschinen)
        Else
            Me.grdKomplettMaschinen(Me.grdKomplettMaschinen.Row, 2) = -1
            Call SelectionSave(grdKomplettMaschinen)
        End If


    End Sub
    Private Sub grdKomplettMittel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles grdKomplettMittel.Click

        If Me.grdKomplettMittel.Row < 1 Then Exit Sub
        If Me.grdKomplettMittel(Me.grdKomplettMittel.Row, 2) = -1 Then
            Me.grdKomplettMittel(Me.grdKomplettMittel.Row, 2) = 0
            Call SelectionSave(grdKomplettMittel)
        Else
            Me.grdKomplettMittel(Me.grdKomplettMittel.Row, 2) = -1
            Call SelectionSave(grdKomplettMittel)
        End If

    End Sub
    Private Sub grdKomplettPersonen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles grdKomplettPersonen.Click


        If Me.grdKomplettPersonen.Row < 1 Then Exit Sub
        If Me.grdKomplettPersonen(Me.grdKomplettPersonen.Row, 2) = -1 Then
            Me.grdKomplettPersonen(Me.grdKomplettPersonen.Row, 2) = 0
            Call SelectionSave(grdKomplettPersonen)
        Else
            Me.grdKomplettPersonen(Me.grdKomplettPersonen.Row, 2) = -1
            Call SelectionSave(grdKomplettPersonen)
        End If

    End Sub
    Private Sub grdKomplettWiesen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles grdKomplettWiesen.Click

        If Me.grdKomplettWiesen.Row < 1 Then Exit Sub
        If Me.grdKomplettWiesen(Me.grdKomplettWiesen.Row, 2) = -1 Then
            Me.grdKomplettWiesen(Me.grdKomplettWiesen.Row, 2) = 0
            Call SelectionSave(grdKomplettWiesen)
        Else
            Me.grdKomplettWiesen(Me.grdKomplettWiesen.Row, 2) = -1
            Call SelectionSave(grdKomplettWiesen)
        End If

    End Sub
    Private Sub grdKomplettWiesenab_Click(ByVal sender As Object, ByVal e As EventArgs) Handles grdKomplettWiesenab.Click

        If Me.grdKomplettWiesenab.Row < 1 Then Exit Sub
        If Me.grdKomplettWiesenab(Me.grdKomplettWiesenab.Row, 2) = -1 Then
            Me.grdKomplettWiesenab(Me.grdKomplettWiesenab.Row, 2) = 0
            Call SelectionSave(grdKomplettWiesenab)
        Else
            Me.grdKomplettWiesenab(Me.grdKomplettWiesenab.Row, 2) = -1
            Call SelectionSave(grdKomplettWiesenab)
        End If

    End Sub
    ''' <summary>
    ''' Switching to meadow mode disables the section grid, enables the meadow grid and passes the
    ''' section grid to delmarkwiesenab. This handler makes no change when the radio becomes
    ''' unchecked.
    ''' </summary>
    Private Sub radWiesenKomplett_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radWiesenKomplett.CheckedChanged


        If Me.radWiesenKomplett.Checked Then
            Me.grdKomplettWiesenab.Enabled = False
            Me.grdKomplettWiesen.Enabled = True
            delmarkwiesenab(grdKomplettWiesenab)
        End If

    End Sub


End Class
