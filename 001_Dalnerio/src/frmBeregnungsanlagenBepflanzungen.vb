' Lets the user choose which Wiesenabschnitte belong to the Beregnungsanlage held in
' sBeregungsanlageCode, and stores that choice in beregnungsanlagenwiesenabschnitte. On load,
' LoadCombos fills four filter combos. Every filter change rebuilds grdWiesen through
' LoadWiesenAbschnitt, which ends by calling loadWabBeregnungsanlage to mark the rows already
' stored for the system. Column 0 of the grid carries the section code used for all matching, and
' column 5 holds the mark (-1 marked, 0 not). SelectionInsert and SelectionSave copy between that
' mark and the grid's row selection in opposite directions, and WiesenabschnitteSenden writes the
' selected rows back and closes the form.
Imports C1.Win.C1FlexGrid
Imports ADODB
Public Class frmBeregnungsanlagenBepflanzungen
    ''' <summary>
    ''' Passed to LoadWiesenAbschnitt as sStat, where the value "6" switches column 4 from
    ''' wassermenge to herbizidwassermenge.
    ''' </summary>
    Dim sstatus As String = ""
    ''' <summary>
    ''' An empty value orders the grid by Kulturname first. Any other value, such as the "Nr" set in
    ''' Load, orders by Wiesen.grundstuecksnr first.
    ''' </summary>
    Dim sSort As String = ""

    Private Sub frmBeregnungsanlagenBepflanzungen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rsSort As Recordset = New Recordset
        rsSort.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Only the first row of einstellungen is inspected.
        If rsSort.EOF = False And rsSort.BOF = False Then
            ' When IstNullB reports true for Sortierungwiese, the grid is sorted by plot number.
            If IstNullB(rsSort.Fields("Sortierungwiese").Value) Then
                sSort = "Nr"
            End If
        End If
        rsSort.Close()

        'Kurz mit dem ersten Start dieses Bepflanzungsscreen 
        sstatus = ""

        cboWiesen.DisplayMember = "Text"
        cboSorten.DisplayMember = "Text"
        cboKulturen.DisplayMember = "Text"
        cboBetriebe.DisplayMember = "Text"
        'Fülle Combos
        Call LoadCombos()

        ' LoadWiesenAbschnitt already calls this at its end, so this call marks the final grid
        ' once more.
        loadWabBeregnungsanlage(sBeregungsanlageCode)
    End Sub

    ''' <summary>
    ''' For each stored assignment of scode, scans every grid row and, where column 0 equals
    ''' wiesenabschnittcode, selects the row and sets its mark to -1. Rows are never unmarked here.
    ''' An assignment whose section is filtered out of the grid finds no row and is skipped.
    ''' </summary>
    Private Sub loadWabBeregnungsanlage(scode As String)
        Dim rs As Recordset = New Recordset
        Dim icount As Integer = 1

        ' Single quotes in the code are doubled so the value stays inside the SQL string literal.
        rs.Open("Select * from beregnungsanlagenwiesenabschnitte where code ='" & Replace(scode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do While Not rs.EOF
                For icount = 1 To grdWiesen.Rows.Count - 1
                    If grdWiesen.Item(icount, 0) = rs.Fields("wiesenabschnittcode").Value Then
                        grdWiesen.Rows(icount).Selected() = True
                        grdWiesen.Item(icount, 5) = -1
                    End If
                Next
                rs.MoveNext()
            Loop
        End If

        rs.Close()
    End Sub
    '----------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub cmdShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowAll.Click
        ' Each assignment may raise a reload through the combo handlers, and the explicit call
        ' afterwards ensures a reload even when every combo was already at index 0.
        cboBetriebe.SelectedIndex = 0
        cboKulturen.SelectedIndex = 0
        cboSorten.SelectedIndex = 0
        cboWiesen.SelectedIndex = 0
        Call LoadWiesenAbschnitt(sstatus)
    End Sub
    ''' <summary>
    ''' Fills the Sorten, Wiesen, Betriebe and Kulturen combos. Each list starts with an "Alle ..."
    ''' item with empty data, and LoadWiesenAbschnitt only filters when an index above 0 is chosen.
    ''' </summary>
    Private Sub LoadCombos()
        Dim rs As Recordset = New Recordset
        Dim ssql As String
        Dim srel As String = ""
        Dim iaktiv As Integer = 1

        ssql = ""
        Dim bIstverband As Boolean = False
        ' A true Boolean is stored as -1 in Access and as 1 in a SQL Server bit column. iaktiv
        ' holds that value here.
        If sAccess = 1 Then
            iaktiv = -1
        Else
            iaktiv = 1
        End If

        ' bIstverband becomes true when at least one Sortenname occurs exactly twice in Sorten. In
        ' that case every sort entry gets its Verband appended to tell the names apart.
        ssql = "SELECT Sortenname, COUNT(Code) AS AnzahlSorte"
        ssql = ssql & " FROM Sorten"
        ssql = ssql & " GROUP BY Sortenname"
        ssql = ssql & " HAVING(COUNT(Code) = 2)"
        ssql = ssql & " ORDER BY Sortenname"

        rs.Open(ssql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            bIstverband = True
        End If
        rs.Close()
        ' Lists only sorts used by at least one Wiesenabschnitt, with one entry per code because
        ' of the GROUP BY.
        ssql = "SELECT Sorten.Code, Sorten.Sortenname AS Name, Sorten.Verband FROM (Sorten INNER JOIN "
        ssql = ssql & " Wiesenabschnitte ON Sorten.Code = Wiesenabschnitte.SortenCode) GROUP BY Sorten.Code, Sorten.Sortenname, Sorten.Verband "
        ssql = ssql & " ORDER BY Sorten.Sortenname"

        cboSorten.Items.Clear()
        cboSorten.Items.Add(New mytxtItem("Alle Sorten", ""))
        cboSorten.SelectedIndex = 0

        rs.Open(ssql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do While Not rs.EOF
                If bIstverband = True Then
                    srel = IstNull(rs.Fields("verband").Value)
                    If srel = "" Then
                        ' Example: "Gala" with Verband "A" and with an empty Verband shows as
                        ' "Gala - A" and "Gala - GARVIVO".
                        srel = "GARVIVO"
                    End If
                    cboSorten.Items.Add(New mytxtItem(rs.Fields("Name").Value & " - " & srel, rs.Fields("Code").Value))
                Else
                    cboSorten.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                End If
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        cboWiesen.Items.Clear()
        cboWiesen.Items.Add(New mytxtItem("Alle Wiesen", ""))
        cboWiesen.SelectedIndex = 0
        ' Only active Wiesen are listed, using the database-specific true value in iaktiv.
        rs.Open("SELECT code, Wiesenname AS Name FROM Wiesen WHERE aktiv = " & iaktiv & " ORDER BY Wiesenname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do While Not rs.EOF
                cboWiesen.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        cboBetriebe.Items.Clear()
        cboBetriebe.Items.Add(New mytxtItem("Alle Betriebe", ""))
        cboBetriebe.SelectedIndex = 0
        rs.Open("SELECT code, Firma AS Name FROM Betriebe WHERE aktiv = " & iaktiv & " ORDER BY Firma", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do While Not rs.EOF
                cboBetriebe.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        cboKulturen.Items.Clear()
        cboKulturen.Items.Add(New mytxtItem("Alle Kulturen", ""))
        cboKulturen.SelectedIndex = 0
        ' Lists only Kulturen used by sections. There is no ORDER BY, so the database decides
        ' their order.
        ssql = "SELECT Kulturen.Code, Kulturen.Kulturname"
        ssql = ssql & " FROM (Wiesenabschnitte INNER JOIN"
        ssql = ssql & " Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code)"
        ssql = ssql & " GROUP BY Kulturen.Code, Kulturen.Kulturname"

        rs.Open(ssql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do While Not rs.EOF
                cboKulturen.Items.Add(New mytxtItem(rs.Fields("Kulturname").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

    End Sub
    ''' <summary>
    ''' Rebuilds the grid from active sections that match the chosen filters. It fills columns 0 to
    ''' 4 and 7, shows the count and the total water amount, and then reapplies the stored marks.
    ''' </summary>
    Private Sub LoadWiesenAbschnitt(ByVal sStat As String)
        Dim rs As Recordset = New Recordset
        Dim icount As Integer = 1
        Dim i As mytxtItem
        Dim fsumme As Single = 0
        Dim ssql As String = ""

        Dim iaktiv As Integer = 1
        If sAccess = 1 Then
            iaktiv = -1
        Else
            iaktiv = 1
        End If

        lblParzellenCount.Text = "Anzahl Wiesenabschnitte/Sortenquartiere:"

        grdWiesen.Item(0, 1) = "Wiesenabschnitt"
        grdWiesen.Item(0, 2) = "Kultur - Sorte - Klon"
        grdWiesen.Item(0, 3) = "Pfl.Jahr"

        ssql = "SELECT Wiesen.Wiesenname, wiesenabschnitte.wassermenge, wiesenabschnitte.bemerkung, wiesenabschnitte.markflaeche, wiesenabschnitte.flaeche, wiesenabschnitte.bruttoflaeche, wiesenabschnitte.herbizidwassermenge, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.aktiv, Wiesenabschnitte.Code, Kulturen.Kulturname, Klone.Klon"
        ' The Klone RIGHT JOIN and the later LEFT JOINs keep each section row even when it has no
        ' clone, Kultur, Sorte or Wiese. Missing names come out empty through IstNull.
        ssql = ssql & " FROM ((((Klone RIGHT OUTER JOIN Wiesenabschnitte ON Klone.Code = Wiesenabschnitte.Klon) LEFT OUTER JOIN"
        ssql = ssql & " Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) LEFT OUTER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
        ssql = ssql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"

        ' Each combo adds its condition only for an index above 0, and the conditions are combined
        ' with AND.
        ssql = ssql & " WHERE (Wiesenabschnitte.aktiv = " & iaktiv & ") "
        If cboSorten.SelectedIndex > 0 Then
            i = cboSorten.SelectedItem
            ssql = ssql & " AND (Wiesenabschnitte.SortenCode = '" & Replace(i.mysData, "'", "''") & "') "
        End If
        If cboWiesen.SelectedIndex > 0 Then
            i = cboWiesen.SelectedItem
            ssql = ssql & " AND (Wiesenabschnitte.WiesenCode = '" & Replace(i.mysData, "'", "''") & "') "
        End If
        If cboBetriebe.SelectedIndex > 0 Then
            i = cboBetriebe.SelectedItem
            ssql = ssql & " AND (Wiesenabschnitte.Betriebscode = '" & Replace(i.mysData, "'", "''") & "') "
        End If
        If cboKulturen.SelectedIndex > 0 Then
            i = cboKulturen.SelectedItem
            ssql = ssql & " AND (Wiesenabschnitte.KulturCode = '" & Replace(i.mysData, "'", "''") & "') "
        End If
        If sSort = "" Then
            ssql = ssql & " ORDER BY Kulturen.Kulturname, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"

        Else
            ssql = ssql & " ORDER BY Wiesen.grundstuecksnr, Kulturen.Kulturname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        End If

        ' Keeps only the header row. Because icount starts at 1, the row added by each AddItem has
        ' the index icount.
        grdWiesen.Rows.Count = 1

        rs.Open(ssql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do While Not rs.EOF
                grdWiesen.AddItem("")
                grdWiesen.Item(icount, 0) = IstNull(rs.Fields("Code").Value)

                If IstNull(rs.Fields("bemerkung").Value) <> "" Then
                    grdWiesen.Item(icount, 1) = IstNull(rs.Fields("Wiesenname").Value) & " - " & IstNull(rs.Fields("bemerkung").Value)
                Else
                    grdWiesen.Item(icount, 1) = IstNull(rs.Fields("Wiesenname").Value)
                End If


                ' A section without a clone shows, for example, "Apfel / Gala / ", because the
                ' separators are always written.
                grdWiesen.Item(icount, 2) = IstNull(rs.Fields("Kulturname").Value) & " / " & IstNull(rs.Fields("Sortenname").Value) & " / " & IstNull(rs.Fields("Klon").Value)
                grdWiesen.Item(icount, 3) = IstNullN(rs.Fields("Pflanzdatum").Value)


                ' With sStat "6", column 4 shows herbizidwassermenge, and that amount is not added
                ' to the total.
                If sStat = "6" Then
                    grdWiesen.Item(icount, 4) = IstNullN(rs.Fields("herbizidwassermenge").Value)
                Else
                    grdWiesen.Item(icount, 4) = IstNullN(rs.Fields("wassermenge").Value)
                    fsumme = fsumme + IstNullN(rs.Fields("wassermenge").Value)
                End If

                ' When markflaeche is true, the gross area goes to column 7; otherwise the net
                ' flaeche does.
                If rs.Fields("markflaeche").Value = True Then
                    grdWiesen.Item(icount, 7) = IstNullN(rs.Fields("bruttoflaeche").Value)
                Else
                    grdWiesen.Item(icount, 7) = IstNullN(rs.Fields("flaeche").Value)
                End If


                icount = icount + 1
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        ' Marks come only from the stored assignments. Grid clicks not yet written by
        ' WiesenabschnitteSenden are lost whenever a filter change rebuilds the grid.
        loadWabBeregnungsanlage(sBeregungsanlageCode)
        ' The count excludes the header row.
        lblParzellenCount.Text = "Anzahl Wiesenabschnitte/Sortenquartiere: " & grdWiesen.Rows.Count - 1
        lblParzellenCountNr.Text = "Gesamte hl: " & Format(fsumme, "N2")
    End Sub
    Private Sub cboSorten_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSorten.SelectedIndexChanged
        LoadWiesenAbschnitt(sstatus)
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        If grdWiesen.Rows.Count > 1 Then
            ' Acts as a toggle. If every data row is already selected, only the header cell is
            ' selected; otherwise all data rows are selected and marked.
            If AlleZeilenAusgewaehlt(grdWiesen) Then
                grdWiesen.Select(0, 0, 0, 0, True)
            Else
                ' Selects the rectangle from row 1, column 0 to the last cell, then
                ' SelectionInsert copies that selection into the marks.
                grdWiesen.Select(1, 0, grdWiesen.Rows.Count - 1, grdWiesen.Cols.Count - 1, True)
                Call SelectionInsert()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the selection into the marks, then copies the marks back into whole-row selection,
    ''' and then saves the rows selected at that point and closes.
    ''' </summary>
    Private Sub cmdGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGet.Click
        Call SelectionInsert()
        Call SelectionSave("Konz")
        Call WiesenabschnitteSenden()
    End Sub
    ''' <summary>
    ''' Sets column 5 to -1 for every selected data row and to 0 for all others, so the marks follow
    ''' the grid selection exactly.
    ''' </summary>
    Private Sub SelectionInsert()
        Dim icount As Integer = 1
        Dim fsumme As Single = 0
        For icount = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Rows(icount).Selected Then
                grdWiesen.Item(icount, 5) = -1
                fsumme = fsumme + grdWiesen.Item(icount, 4)
            Else
                grdWiesen.Item(icount, 5) = 0
            End If
        Next
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub grdWiesen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesen.AfterEdit
        ' After a cell edit, reapplies the marks to the row selection.
        Call SelectionSave("")
    End Sub
    Private Sub grdWiesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdWiesen.Click
        ' A Row below 1 means the header or no row, which has no mark to toggle.
        If grdWiesen.Row < 1 Then Exit Sub
        ' Toggles the mark of the clicked row, then SelectionSave rebuilds the whole selection
        ' from the marks.
        If grdWiesen.Item(grdWiesen.Row, 5) = -1 Then
            grdWiesen.Item(grdWiesen.Row, 5) = 0
            Call SelectionSave("")
        Else
            grdWiesen.Item(grdWiesen.Row, 5) = -1
            Call SelectionSave("")
        End If
    End Sub

    ''' <summary>
    ''' Saves the rows selected at that moment and closes the form.
    ''' </summary>
    Private Sub grdWiesen_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdWiesen.DoubleClick
        Call WiesenabschnitteSenden()
    End Sub

    Private Sub grdWiesen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdWiesen.KeyDown
        ' Space only sets the mark; unlike a click, it never clears it.
        If e.KeyCode = Keys.Space Then
            grdWiesen.Item(grdWiesen.Row, 5) = -1
            Call SelectionSave("")
        End If
    End Sub

    ''' <summary>
    ''' Selects each data row whose mark is -1 and deselects all others, so the selection follows
    ''' the marks.
    ''' </summary>
    Private Sub SelectionSave(ByVal sSender As String)
        Dim icount As Integer = 1
        Dim fsumme As Single = 0
        For icount = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Item(icount, 5) = -1 Then
                fsumme = fsumme + grdWiesen.Item(icount, 4)
                grdWiesen.Rows(icount).Selected = True

            Else
                grdWiesen.Rows(icount).Selected = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Replaces the assignments of sBeregungsanlageCode for the listed rows with the selected ones, then closes.
    ''' Sections hidden by a filter keep their assignment.
    ''' </summary>
    Sub WiesenabschnitteSenden()


        Dim icount As Integer = 1
        Dim rs As Recordset = New Recordset
        Dim ssql As String = ""

        For icount = 1 To grdWiesen.Rows.Count - 1
            ' Every listed row is deleted first and re-added only if selected, so each listed
            ' section ends with at most one row for this system from this loop.
            conn.Execute("Delete from beregnungsanlagenWiesenabschnitte where code = '" & Replace(sBeregungsanlageCode, "'", "''") & "' and wiesenabschnittcode = '" & Replace(CStr(grdWiesen.Item(icount, 0)), "'", "''") & "'")
            If grdWiesen.Rows(icount).Selected Then

                ' The whole table is opened only to append a new row through AddNew and Update.
                rs.Open("Select * from beregnungsanlagenWiesenabschnitte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                rs.AddNew()
                rs.Fields("Code").Value = sBeregungsanlageCode
                rs.Fields("wiesenabschnittcode").Value = grdWiesen.Item(icount, 0)
                rs.Update()
                rs.Close()
            End If
        Next

        ' Closing happens after all rows are written, so a failing statement stops before the form
        ' closes.
        Close()
    End Sub
    '----------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form scales with the screen DPI and grows to fit its controls.
    ''' </summary>
    Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True


    End Sub

    ''' <summary>
    ''' Each filter combo reloads the grid with all current filters.
    ''' </summary>
    Private Sub cboBetriebe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBetriebe.SelectedIndexChanged
        Call LoadWiesenAbschnitt(sstatus)
    End Sub

    Private Sub cboWiesen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWiesen.SelectedIndexChanged
        Call LoadWiesenAbschnitt(sstatus)
    End Sub

    Private Sub cboKulturen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKulturen.SelectedIndexChanged
        Call LoadWiesenAbschnitt(sstatus)
    End Sub
End Class
