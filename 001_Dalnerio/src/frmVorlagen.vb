Option Strict Off
Option Explicit On

''' <summary>
''' Booking templates (Buchungsvorlagen): the templates of group "B" in standardbuchung, which the
''' booking window loads with "Vorlage laden". A template holds a booking type (Arbeit, kept on its
''' section rows), sections (typ W), persons (typ P) and machines (typ MA), one row each, all under
''' one code and name. Grid columns: grdWiesen 1 section, 2 area, 3 herbicide area, 4 crop, 5 hl;
''' grdPersonen 1 person, 2 hours, 3 activity; grdMaschinen 1 machine, 2 hours.
''' </summary>
Public Class frmVorlagen
    ' Code of the template shown on the right; "" for a new one that is not saved yet.
    Private sVorlageCode As String = ""
    ' The detail grid that had the focus last, for "Zeile löschen".
    Private grdAktiv As C1.Win.C1FlexGrid.C1FlexGrid

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmVorlagen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' Combos are filled before the first template is loaded, so the detail grids already have
    ''' their code-to-name maps when LoadVorlage writes codes into them. Row 0 of grdVorlagen is the
    ''' header, so a count above 1 means at least one template exists; the code in row 1, column 0
    ''' is then loaded, otherwise an empty new template is shown.
    ''' </summary>
    Private Sub frmVorlagen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)
        LoadCombos()
        LoadVorlagen()
        If grdVorlagen.Rows.Count > 1 Then
            LoadVorlage(grdVorlagen(1, 0) & "")
        Else
            LeereVorlage()
        End If
    End Sub

    ''' <summary>
    ''' The combo items pair a shown text with a code, and the detail grids get DataMaps so their
    ''' columns store codes while the cells show names.
    ''' </summary>
    Private Sub LoadCombos()
        Dim rs As New ADODB.Recordset
        Dim mWiesen As New System.Collections.Specialized.ListDictionary
        Dim x As Integer = 1

        ' The booking types of the booking window; the code goes to Arbeit.
        cboBuchungsart.Items.Clear()
        ' Index 0 is the "no booking type" entry: LeereVorlage selects it, and cmdSpeichern writes
        ' an empty Arbeit when it is still selected.
        cboBuchungsart.Items.Add(New mytxtItem("", "0"))
        cboBuchungsart.Items.Add(New mytxtItem("Planung", "1"))
        cboBuchungsart.Items.Add(New mytxtItem("Behandlung", "2"))
        cboBuchungsart.Items.Add(New mytxtItem("Arbeit", "3"))
        cboBuchungsart.Items.Add(New mytxtItem("Ernte", "4"))
        cboBuchungsart.Items.Add(New mytxtItem("Düngung", "5"))
        cboBuchungsart.Items.Add(New mytxtItem("Herbizidbehandlung", "6"))
        cboBuchungsart.Items.Add(New mytxtItem("Fertigation", "7"))

        ' Sections show meadow / variety / planting year; the running number keeps equal texts apart.
        mWiesen.Add("", "")
        rs.Open("SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum FROM Wiesen, Wiesenabschnitte, Sorten" &
                " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode AND Wiesenabschnitte.SortenCode = Sorten.Code ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum",
                conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            ' ListDictionary.Add throws on a key it already holds, so a section code that comes
            ' back twice keeps its first text instead of stopping the load.
            If Not mWiesen.Contains(IstNull(rs.Fields("Code").Value) & "") Then
                ' x only counts entries that were added, following the sort order. Two sections of
                ' meadow A with variety B and the same planting date read "A/B/<date>-1" and
                ' "A/B/<date>-2" and can be told apart in the list.
                mWiesen.Add(IstNull(rs.Fields("Code").Value) & "", IstNull(rs.Fields("Wiesenname").Value) & "/" & IstNull(rs.Fields("Sortenname").Value) & "/" & IstNull(rs.Fields("Pflanzdatum").Value) & "-" & x)
                x = x + 1
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        grdWiesen.Cols(1).DataMap = mWiesen

        grdPersonen.Cols(1).DataMap = NamenListe("SELECT Code, Nachname, Vorname FROM Personen ORDER BY Nachname, Vorname", "Nachname", "Vorname")
        grdPersonen.Cols(3).DataMap = NamenListe("SELECT Code, Beschreibung FROM Tatigkeiten ORDER BY Beschreibung", "Beschreibung", "")
        grdMaschinen.Cols(1).DataMap = NamenListe("SELECT Code, Bezeichnung FROM Maschinen ORDER BY Bezeichnung", "Bezeichnung", "")
    End Sub

    ''' <summary>
    ''' Builds a code-to-text map with a leading ""/"" entry so that an empty cell shows blank. With
    ''' sFeld2 given, both fields are joined by a space, e.g. "Nachname Vorname". When a code
    ''' repeats, its first text is kept.
    ''' </summary>
    Private Function NamenListe(ByVal sSql As String, ByVal sFeld1 As String, ByVal sFeld2 As String) As System.Collections.Specialized.ListDictionary
        Dim rs As New ADODB.Recordset
        Dim mColl As New System.Collections.Specialized.ListDictionary
        Dim sName As String
        mColl.Add("", "")
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            sName = IstNull(rs.Fields(sFeld1).Value)
            If sFeld2 <> "" Then sName = sName & " " & IstNull(rs.Fields(sFeld2).Value)
            If Not mColl.Contains(IstNull(rs.Fields("Code").Value) & "") Then
                mColl.Add(IstNull(rs.Fields("Code").Value) & "", sName)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        Return mColl
    End Function

    ''' <summary>
    ''' One line per template: its rows share code and name, so grouping gives one line each.
    ''' </summary>
    Private Sub LoadVorlagen()
        Dim rs As New ADODB.Recordset
        Dim z As Integer = 1
        ' Only the header row is kept, so reloading after a save or delete rebuilds the list from
        ' scratch.
        grdVorlagen.Rows.Count = 1
        rs.Open("SELECT Code, Bezeichnung FROM standardbuchung WHERE (Gruppe = 'B') GROUP BY Bezeichnung, Code ORDER BY Bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            grdVorlagen.AddItem("")
            ' Column 0 holds the code that grdVorlagen_AfterRowColChange compares with
            ' sVorlageCode; column 1 holds the name.
            grdVorlagen(z, 0) = IstNull(rs.Fields("Code").Value)
            grdVorlagen(z, 1) = IstNull(rs.Fields("Bezeichnung").Value)
            z = z + 1
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Setting sVorlageCode to "" marks the template as new: cmdSpeichern then asks for a name and
    ''' cmdLoeschen does nothing. Each grid is left with its header plus one blank entry row.
    ''' </summary>
    Private Sub LeereVorlage()
        sVorlageCode = ""
        lblVorlage.Text = "Neue Vorlage"
        cboBuchungsart.SelectedIndex = 0
        grdWiesen.Rows.Count = 1
        grdWiesen.AddItem("")
        grdPersonen.Rows.Count = 1
        grdPersonen.AddItem("")
        grdMaschinen.Rows.Count = 1
        grdMaschinen.AddItem("")
    End Sub

    Private Sub LoadVorlage(ByVal sCode As String)
        Dim rs As New ADODB.Recordset
        Dim nRow As Integer

        LeereVorlage()
        sVorlageCode = sCode
        ' Removes the blank rows LeereVorlage added, so that loaded rows start at row 1 and the
        ' single blank row is appended only after the last one.
        grdWiesen.Rows.Count = 1
        grdPersonen.Rows.Count = 1
        grdMaschinen.Rows.Count = 1

        rs.Open(ParameterAbfrage("SELECT * FROM standardbuchung WHERE Code = ?", sCode), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            ' All rows of a template share one name, so setting the label on each row leaves it
            ' correct. If no row has the code, the label stays "Neue Vorlage".
            lblVorlage.Text = IstNull(rs.Fields("Bezeichnung").Value)
            ' Rows whose Typ is not W, P or MA are read past without being shown.
            Select Case IstNull(rs.Fields("Typ").Value)
                Case "W"
                    grdWiesen.AddItem("")
                    nRow = grdWiesen.Rows.Count - 1
                    grdWiesen(nRow, 1) = IstNull(rs.Fields("stcode").Value)
                    grdWiesen(nRow, 2) = IstNullN(rs.Fields("flaeche").Value)
                    grdWiesen(nRow, 3) = IstNullN(rs.Fields("herbizidflaeche").Value)
                    grdWiesen(nRow, 4) = IstNull(rs.Fields("Kultur").Value)
                    grdWiesen(nRow, 5) = IstNullN(rs.Fields("anzahl").Value)
                    ' Only section rows carry Arbeit. A template without sections therefore keeps
                    ' the blank booking type that LeereVorlage selected.
                    If IstNull(rs.Fields("Arbeit").Value) <> "" Then FindInCombo(cboBuchungsart, IstNull(rs.Fields("Arbeit").Value))
                Case "P"
                    grdPersonen.AddItem("")
                    nRow = grdPersonen.Rows.Count - 1
                    grdPersonen(nRow, 1) = IstNull(rs.Fields("stcode").Value)
                    grdPersonen(nRow, 2) = IstNullN(rs.Fields("anzahl").Value)
                    grdPersonen(nRow, 3) = IstNull(rs.Fields("einsatzgrund").Value)
                Case "MA"
                    grdMaschinen.AddItem("")
                    nRow = grdMaschinen.Rows.Count - 1
                    grdMaschinen(nRow, 1) = IstNull(rs.Fields("stcode").Value)
                    grdMaschinen(nRow, 2) = IstNullN(rs.Fields("anzahl").Value)
            End Select
            rs.MoveNext()
        Loop
        rs.Close()
        ' Each grid ends with an empty row to enter the next one.
        grdWiesen.AddItem("")
        grdPersonen.AddItem("")
        grdMaschinen.AddItem("")
    End Sub

    ''' <summary>
    ''' The event also fires when only the column changes. Comparing with sVorlageCode stops a
    ''' reload, which would throw away the edits in the grids, while the same template stays
    ''' selected. Row 0 is the header.
    ''' </summary>
    Private Sub grdVorlagen_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdVorlagen.AfterRowColChange
        ' Changing the template discards unsaved edits of the one shown.
        If grdVorlagen.Row > 0 Then
            If grdVorlagen(grdVorlagen.Row, 0) & "" <> sVorlageCode Then LoadVorlage(grdVorlagen(grdVorlagen.Row, 0) & "")
        End If
    End Sub

    ''' <summary>
    ''' A section picked in column 1 brings its area (gross when the area is marked), herbicide
    ''' area, crop and water amount, as in the section groups.
    ''' </summary>
    Private Sub grdWiesen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesen.AfterEdit
        Dim rs As New ADODB.Recordset
        ' The lookup runs only when a section is picked in column 1. Clearing the section leaves
        ' the other columns as they were.
        If e.Col = 1 And grdWiesen(e.Row, 1) & "" <> "" Then
            rs.Open(ParameterAbfrage("SELECT Wiesenabschnitte.flaeche, Wiesenabschnitte.bruttoflaeche, Wiesenabschnitte.markflaeche, Wiesenabschnitte.herbizidflaeche, Wiesenabschnitte.Wassermenge, Kulturen.Kulturname" &
                                " FROM (Wiesenabschnitte LEFT OUTER JOIN Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) WHERE Wiesenabschnitte.Code = ?", grdWiesen(e.Row, 1) & ""), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            ' If the section is not found, the area, crop and hl cells keep their values.
            If Not rs.EOF And Not rs.BOF Then
                ' Example: flaeche 0.8 and bruttoflaeche 1.0 with markflaeche set puts 1.0 into
                ' column 2; with markflaeche unset it puts 0.8.
                If CBool(IstNullB(rs.Fields("markflaeche").Value)) Then
                    grdWiesen(e.Row, 2) = IstNullN(rs.Fields("bruttoflaeche").Value)
                Else
                    grdWiesen(e.Row, 2) = IstNullN(rs.Fields("flaeche").Value)
                End If
                grdWiesen(e.Row, 3) = IstNullN(rs.Fields("herbizidflaeche").Value)
                grdWiesen(e.Row, 4) = IstNull(rs.Fields("Kulturname").Value)
                grdWiesen(e.Row, 5) = IstNullN(rs.Fields("Wassermenge").Value)
            End If
            rs.Close()
        End If
        NeueLeerzeile(grdWiesen, e.Row)
    End Sub

    Private Sub grdPersonen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPersonen.AfterEdit
        NeueLeerzeile(grdPersonen, e.Row)
    End Sub

    Private Sub grdMaschinen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdMaschinen.AfterEdit
        NeueLeerzeile(grdMaschinen, e.Row)
    End Sub

    Private Sub NeueLeerzeile(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer)
        ' A blank row is added only when the last row was edited and its column 1 is filled.
        ' Typing hours into the blank row alone therefore does not add another one. With rows 1–3
        ' and row 3 blank, picking a person in row 3 appends row 4.
        If nRow = grd.Rows.Count - 1 And grd(nRow, 1) & "" <> "" Then grd.AddItem("")
    End Sub

    ''' <summary>
    ''' grdAktiv keeps its value after the focus moves to the delete button, which is why the button
    ''' acts on the grid used last.
    ''' </summary>
    Private Sub grdWiesen_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdWiesen.Enter
        grdAktiv = grdWiesen
    End Sub

    Private Sub grdPersonen_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPersonen.Enter
        grdAktiv = grdPersonen
    End Sub

    Private Sub grdMaschinen_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdMaschinen.Enter
        grdAktiv = grdMaschinen
    End Sub

    ''' <summary>
    ''' Removing a row changes only the grid. The table changes when cmdSpeichern rewrites the
    ''' template.
    ''' </summary>
    Private Sub cmdZeileLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZeileLoeschen.Click
        If grdAktiv Is Nothing Then Exit Sub
        ' Row 0 is the header and -1 means no row is selected; both are skipped.
        If grdAktiv.Row > 0 Then grdAktiv.RemoveItem(grdAktiv.Row)
    End Sub

    Private Sub cmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeu.Click
        ' Discards the unsaved edits of the template shown; the selection in grdVorlagen is left
        ' where it was.
        LeereVorlage()
    End Sub

    ''' <summary>
    ''' Replaces the rows of the template shown with the grids' rows. A new template asks for its
    ''' name first. Rows without a section, person or machine are left out.
    ''' </summary>
    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        Dim rs As New ADODB.Recordset
        Dim sBez As String
        Dim sArbeit As String = ""
        Dim myt As mytxtItem
        Dim i As Integer

        ' InputBox returns "" for both Cancel and an empty entry, so either one ends the save
        ' before anything is written. A new template gets a fresh GUID as its code.
        If sVorlageCode = "" Then
            sBez = InputBox("Bitte geben Sie eine Bezeichnung für die Vorlage ein ?", "Bezeichnung für Vorlage")
            If sBez = "" Then Exit Sub
            sVorlageCode = CreateGUID()
        Else
            ' All existing rows of the template are deleted before the grids are written back, so
            ' rows removed from the grids no longer exist in the table afterwards.
            sBez = lblVorlage.Text
            ParameterAbfrage("DELETE FROM standardbuchung WHERE Code = ?", sVorlageCode).Execute()
        End If
        ' Only a real booking type is taken over; the blank entry at index 0 leaves sArbeit as "".
        If cboBuchungsart.SelectedIndex > 0 Then
            myt = CType(cboBuchungsart.SelectedItem, mytxtItem)
            sArbeit = myt.mysData
        End If

        ' The recordset is opened on the whole table only to append rows with AddNew; the rows
        ' already there are not read.
        rs.Open("SELECT * FROM standardbuchung", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Loops start at row 1 to skip the header. The trailing blank row and any row without a
        ' key are skipped by the column 1 check.
        For i = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen(i, 1) & "" <> "" Then
                ' The same anzahl field holds hl for section rows (column 5) but hours for person
                ' and machine rows (column 2); Typ tells them apart.
                NeueVorlagenzeile(rs, sBez, "W", grdWiesen(i, 1) & "", grdWiesen(i, 5))
                rs.Fields("flaeche").Value = CDbl(IstNullN(grdWiesen(i, 2)))
                rs.Fields("herbizidflaeche").Value = CDbl(IstNullN(grdWiesen(i, 3)))
                rs.Fields("Kultur").Value = grdWiesen(i, 4) & ""
                rs.Fields("Arbeit").Value = sArbeit
                rs.Update()
            End If
        Next
        For i = 1 To grdPersonen.Rows.Count - 1
            If grdPersonen(i, 1) & "" <> "" Then
                NeueVorlagenzeile(rs, sBez, "P", grdPersonen(i, 1) & "", grdPersonen(i, 2))
                rs.Fields("einsatzgrund").Value = grdPersonen(i, 3) & ""
                rs.Update()
            End If
        Next
        For i = 1 To grdMaschinen.Rows.Count - 1
            If grdMaschinen(i, 1) & "" <> "" Then
                NeueVorlagenzeile(rs, sBez, "MA", grdMaschinen(i, 1) & "", grdMaschinen(i, 2))
                rs.Update()
            End If
        Next
        rs.Close()

        ' Reloading the list and then the template from the table makes the grids and the label
        ' show what was actually stored.
        LoadVorlagen()
        LoadVorlage(sVorlageCode)
        MsgBox("Vorlage " & sBez & " gespeichert !", MsgBoxStyle.Information, "Vorlage speichern")
    End Sub

    ''' <summary>
    ''' Adds a row and sets the fields that every type shares; the caller sets the fields of its
    ''' type and then calls Update. The code comes from sVorlageCode, so that field must already be
    ''' set.
    ''' </summary>
    Private Sub NeueVorlagenzeile(ByVal rs As ADODB.Recordset, ByVal sBez As String, ByVal sTyp As String, ByVal sStcode As String, ByVal vAnzahl As Object)
        rs.AddNew()
        rs.Fields("Code").Value = sVorlageCode
        rs.Fields("Bezeichnung").Value = sBez
        rs.Fields("Typ").Value = sTyp
        ' Gruppe "B" is the filter LoadVorlagen uses, so a row written without it would not appear
        ' in the list.
        rs.Fields("Gruppe").Value = "B"
        rs.Fields("stcode").Value = sStcode
        rs.Fields("anzahl").Value = CDbl(IstNullN(vAnzahl))
    End Sub

    Private Sub cmdLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoeschen.Click
        ' A new template that has not been saved has no rows to delete.
        If sVorlageCode = "" Then Exit Sub
        If MsgBox("Wollen Sie die Vorlage " & lblVorlage.Text & " wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Vorlage löschen") = MsgBoxResult.Yes Then
            ' Deletes the rows of every type under the code in one statement, then empties the
            ' form to a new template.
            ParameterAbfrage("DELETE FROM standardbuchung WHERE Code = ?", sVorlageCode).Execute()
            LoadVorlagen()
            LeereVorlage()
        End If
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' frmMain looks the window up under this key; Dispose removes the same one.
        fForms.Add("frmvorlagen", "frmvorlagen")
    End Sub

End Class
