' Fills the cost grids of the form from the database and saves edits made in the person-cost grid.
' Each Find method opens a forward-only, read-only ADODB recordset on the shared connection conn,
' resets its grid to the header row and appends one row per record, with the record key in column
' 0 and a delete image in the last column. LoadGridCombos builds code-to-label ListDictionary maps
' and attaches them as DataMap to lookup columns, so cells store codes but display names. The
' year-bound queries and the save path read nWirtschaftsJahr, and DataDisplay of a lookup column
' shows a name only after LoadGridCombos has attached the maps.
Imports ADODB
Partial Public Class frmKosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the meadow costs of the current business year into grdWiesenkosten. Column 1 receives
    ''' the meadow code, which the WiesenListe map turns into the meadow name; wiesenname is
    ''' selected only so the rows can be sorted by it.
    ''' </summary>
    Private Sub FindWiesen()
        Dim RecSetWiesen As Recordset
        Dim lngRow As Integer
        Dim sSQL As String

        RecSetWiesen = New Recordset
        ' Row 0 is the header. Setting Rows.Count to 1 below removes all data rows, so each
        ' AddItem appends at index lngRow: three records fill rows 1, 2 and 3 and leave Rows.Count
        ' at 4.
        lngRow = 1
        sSQL = ""
        sSQL = "SELECT jahrwiesenkosten.Code, jahrwiesenkosten.Wirtschaftsjahr, jahrwiesenkosten.wiesencode, jahrwiesenkosten.Kategoriecode, jahrwiesenkosten.kosten,"
        sSQL = sSQL + " jahrwiesenkosten.Beschreibung, wiesen.wiesenname"
        sSQL = sSQL + " FROM (jahrwiesenkosten INNER JOIN wiesen ON jahrwiesenkosten.wiesencode = wiesen.Code)"
        sSQL = sSQL + " WHERE (jahrwiesenkosten.Wirtschaftsjahr = " & nWirtschaftsJahr & ") order by wiesen.wiesenname"

        grdWiesenkosten.Rows.Count = 1
        RecSetWiesen.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)

        ' The Do...Loop While runs its body before testing EOF, so this check is what keeps an
        ' empty result from reading fields. With no records the grid keeps only its header and
        ' does not take focus.
        If Not RecSetWiesen.EOF And Not RecSetWiesen.BOF Then
            Do
                grdWiesenkosten.AddItem("")
                ' Column 0 holds the record key, so the delete and save code in the form can find
                ' the matching database row.
                grdWiesenkosten.Item(lngRow, 0) = IstNull(RecSetWiesen.Fields("Code").Value)
                grdWiesenkosten.Item(lngRow, 1) = IstNull(RecSetWiesen.Fields("wiesencode").Value)
                grdWiesenkosten.Item(lngRow, 2) = IstNull(RecSetWiesen.Fields("Kategoriecode").Value)
                grdWiesenkosten.Item(lngRow, 3) = IstNull(RecSetWiesen.Fields("Beschreibung").Value)
                grdWiesenkosten.Item(lngRow, 4) = IstNull(RecSetWiesen.Fields("kosten").Value)
                ' Column 5 gets no value, only the delete image, and every loaded row gets one.
                grdWiesenkosten.SetCellImage(lngRow, 5, picDelete.Image)
                RecSetWiesen.MoveNext()
                lngRow = lngRow + 1
            Loop While RecSetWiesen.EOF = False
            grdWiesenkosten.Focus()
        End If
        RecSetWiesen.Close()
    End Sub
    ''' <summary>
    ''' Loads the meadow-section costs of the current business year into grdWiesenabkosten,
    ''' following the same row layout as FindWiesen.
    ''' </summary>
    Private Sub FindWiesenab()
        Dim RecSetWiesenAb As Recordset
        Dim lngRow As Integer
        Dim sSQL As String

        RecSetWiesenAb = New Recordset
        lngRow = 1
        sSQL = ""
        sSQL = "SELECT jahrwiesenabkosten.Code, jahrwiesenabkosten.Wirtschaftsjahr, jahrwiesenabkosten.wiesenabcode, jahrwiesenabkosten.Kategoriecode, jahrwiesenabkosten.kosten,"
        ' The join condition makes wiesenabschnitte.code equal to jahrwiesenabkosten.wiesenabcode,
        ' so the alias gives the same section code that the cost table holds.
        sSQL = sSQL + " jahrwiesenabkosten.Beschreibung, wiesenabschnitte.code as wiesenabcode"
        sSQL = sSQL + " FROM (jahrwiesenabkosten INNER JOIN wiesenabschnitte ON jahrwiesenabkosten.wiesenabcode = wiesenabschnitte.Code)"
        ' Rows are ordered by the meadow code of the section, not by the label that the grid
        ' shows, so the visible order follows the meadow code.
        sSQL = sSQL + " WHERE (jahrwiesenabkosten.Wirtschaftsjahr = " & nWirtschaftsJahr & ") order by wiesenabschnitte.wiesencode"

        grdWiesenabkosten.Rows.Count = 1
        RecSetWiesenAb.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)

        If Not RecSetWiesenAb.EOF And Not RecSetWiesenAb.BOF Then
            Do
                grdWiesenabkosten.AddItem("")
                grdWiesenabkosten.Item(lngRow, 0) = IstNull(RecSetWiesenAb.Fields("Code").Value)
                ' Column 1 displays through WiesenabschnitteListe, whose labels LoadGridCombos
                ' builds as meadow/variety/planting date with a running number.
                grdWiesenabkosten.Item(lngRow, 1) = IstNull(RecSetWiesenAb.Fields("wiesenabcode").Value)
                grdWiesenabkosten.Item(lngRow, 2) = IstNull(RecSetWiesenAb.Fields("Kategoriecode").Value)
                grdWiesenabkosten.Item(lngRow, 3) = IstNull(RecSetWiesenAb.Fields("Beschreibung").Value)
                grdWiesenabkosten.Item(lngRow, 4) = IstNull(RecSetWiesenAb.Fields("kosten").Value)
                grdWiesenabkosten.SetCellImage(lngRow, 5, picDelete.Image)
                RecSetWiesenAb.MoveNext()
                lngRow = lngRow + 1
            Loop While RecSetWiesenAb.EOF = False
            grdWiesenabkosten.Focus()
        End If
        RecSetWiesenAb.Close()
    End Sub
    ''' <summary>
    ''' Lists every meadow cost category, with no year filter, in grdKategorie: code in column 0,
    ''' name in column 1 and the delete image in column 2.
    ''' </summary>
    Private Sub FindKategorie()
        Dim RecSetKategorie As Recordset
        Dim lngRow As Integer
        Dim sSQL As String

        RecSetKategorie = New Recordset
        lngRow = 1
        sSQL = ""
        sSQL = "SELECT kostenkategorie.Code, kostenkategorie.Kategorie FROM kostenkategorie order by kategorie"

        grdKategorie.Rows.Count = 1
        RecSetKategorie.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)

        If Not RecSetKategorie.EOF And Not RecSetKategorie.BOF Then
            Do
                grdKategorie.AddItem("")
                grdKategorie.Item(lngRow, 0) = IstNull(RecSetKategorie.Fields("Code").Value)
                grdKategorie.Item(lngRow, 1) = IstNull(RecSetKategorie.Fields("Kategorie").Value)
                grdKategorie.SetCellImage(lngRow, 2, picDelete.Image)
                RecSetKategorie.MoveNext()
                lngRow = lngRow + 1
            Loop While RecSetKategorie.EOF = False
            grdKategorie.Focus()
        End If
        RecSetKategorie.Close()
    End Sub
    ''' <summary>
    ''' Works like FindKategorie, but for the auction cost categories in grdKategorieVersteigerung.
    ''' </summary>
    Private Sub FindKategorieVersteigerung()
        Dim RecSetVKategorie As Recordset
        Dim lngRow As Integer
        Dim sSQL As String

        RecSetVKategorie = New Recordset
        lngRow = 1
        sSQL = ""
        sSQL = "SELECT kostenversteigerungskategorie.Code, kostenversteigerungskategorie.Kategorie FROM kostenversteigerungskategorie order by kategorie"

        grdKategorieVersteigerung.Rows.Count = 1
        RecSetVKategorie.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)

        If Not RecSetVKategorie.EOF And Not RecSetVKategorie.BOF Then
            Do
                grdKategorieVersteigerung.AddItem("")
                grdKategorieVersteigerung.Item(lngRow, 0) = IstNull(RecSetVKategorie.Fields("Code").Value)
                grdKategorieVersteigerung.Item(lngRow, 1) = IstNull(RecSetVKategorie.Fields("Kategorie").Value)
                grdKategorieVersteigerung.SetCellImage(lngRow, 2, picDelete.Image)
                RecSetVKategorie.MoveNext()
                lngRow = lngRow + 1
            Loop While RecSetVKategorie.EOF = False
            grdKategorieVersteigerung.Focus()
        End If
        RecSetVKategorie.Close()
    End Sub
    ''' <summary>
    ''' Builds one lookup map per reference table and attaches it to grid columns. A single
    ''' recordset object is reused, so each Open must be followed by Close before the next query,
    ''' because an ADODB Recordset cannot be opened again while it is open.
    ''' </summary>
    Private Sub LoadGridCombos()
        Dim RecSLoad As ADODB.Recordset
        Dim PersonenListe As System.Collections.Specialized.ListDictionary
        Dim MaschinenListe As System.Collections.Specialized.ListDictionary
        Dim MittelListe As System.Collections.Specialized.ListDictionary
        Dim MaterialListe As System.Collections.Specialized.ListDictionary
        Dim BetriebeListe As System.Collections.Specialized.ListDictionary
        Dim WiesenListe As System.Collections.Specialized.ListDictionary
        Dim WiesenKatListe As System.Collections.Specialized.ListDictionary
        Dim WiesenabschnitteListe As System.Collections.Specialized.ListDictionary
        Dim VersteigerungsKatListe As System.Collections.Specialized.ListDictionary

        Dim sSQL As String
        Dim strAnzeige As String

        Dim nAbschnittNr As Integer
        RecSLoad = New ADODB.Recordset
        PersonenListe = New System.Collections.Specialized.ListDictionary
        MaschinenListe = New System.Collections.Specialized.ListDictionary
        MittelListe = New System.Collections.Specialized.ListDictionary
        MaterialListe = New System.Collections.Specialized.ListDictionary
        BetriebeListe = New System.Collections.Specialized.ListDictionary
        WiesenListe = New System.Collections.Specialized.ListDictionary
        WiesenKatListe = New System.Collections.Specialized.ListDictionary
        WiesenabschnitteListe = New System.Collections.Specialized.ListDictionary
        VersteigerungsKatListe = New System.Collections.Specialized.ListDictionary
        sSQL = ""
        strAnzeige = ""
        nAbschnittNr = 1
        'Personen
        RecSLoad.Open("Select * from Personen where aktiv = " & IstTrue(-1) & " order by Nachname + ' ' + Vorname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)
        If Not RecSLoad.EOF And Not RecSLoad.BOF Then
            Do
                strAnzeige = IstNull(RecSLoad.Fields("Nachname").Value) & " " & IstNull(RecSLoad.Fields("Vorname").Value)
                ' The raw Code value is the key. ListDictionary.Add throws on a key that is
                ' already present or on a null key, so the codes must be unique and non-null.
                PersonenListe.Add(RecSLoad.Fields("Code").Value, strAnzeige)
                RecSLoad.MoveNext()
            Loop While RecSLoad.EOF = False
        End If
        RecSLoad.Close()
        ' Column 1 of grdPersonenkosten stores the person code and shows this label. The duplicate
        ' check in the AfterEdit handler compares these displayed labels.
        grdPersonenkosten.Cols(1).DataMap = PersonenListe

        'Maschinen
        RecSLoad.Open("Select * from maschinen where aktiv = " & IstTrue(-1) & " order by bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)
        If Not RecSLoad.EOF And Not RecSLoad.BOF Then
            Do
                ' The machine label is the name followed by the purchase year, passed through
                ' IstNullN. For example, Bezeichnung "Mulcher" with Kaufjahr 2015 gives "Mulcher
                ' 2015".
                strAnzeige = IstNull(RecSLoad.Fields("Bezeichnung").Value) & " " & IstNullN(RecSLoad.Fields("Kaufjahr").Value)
                MaschinenListe.Add(RecSLoad.Fields("Code").Value, strAnzeige)
                RecSLoad.MoveNext()
            Loop While RecSLoad.EOF = False
        End If
        RecSLoad.Close()
        grdMaschinenkosten.Cols(1).DataMap = MaschinenListe

        'Mittel
        RecSLoad.Open("Select * from mittel where aktiv = " & IstTrue(-1) & " order by bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)
        If Not RecSLoad.EOF And Not RecSLoad.BOF Then
            Do
                strAnzeige = IstNull(RecSLoad.Fields("Bezeichnung").Value)
                MittelListe.Add(RecSLoad.Fields("Code").Value, strAnzeige)
                RecSLoad.MoveNext()
            Loop While RecSLoad.EOF = False
        End If
        RecSLoad.Close()
        grdMittelkosten.Cols(1).DataMap = MittelListe

        'Material
        RecSLoad.Open("Select * from material where aktiv = " & IstTrue(-1) & " order by bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)
        If Not RecSLoad.EOF And Not RecSLoad.BOF Then
            Do
                strAnzeige = IstNull(RecSLoad.Fields("Bezeichnung").Value)
                MaterialListe.Add(RecSLoad.Fields("Code").Value, strAnzeige)
                RecSLoad.MoveNext()
            Loop While RecSLoad.EOF = False
        End If
        RecSLoad.Close()
        grdMaterialkosten.Cols(1).DataMap = MaterialListe

        'Betriebe
        RecSLoad.Open("Select * from betriebe where aktiv = " & IstTrue(-1) & " order by Firma", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)
        If Not RecSLoad.EOF And Not RecSLoad.BOF Then
            Do
                strAnzeige = IstNull(RecSLoad.Fields("Firma").Value)
                BetriebeListe.Add(RecSLoad.Fields("Code").Value, strAnzeige)
                RecSLoad.MoveNext()
            Loop While RecSLoad.EOF = False
        End If
        RecSLoad.Close()
        grdBetriebskosten.Cols(1).DataMap = BetriebeListe
        ' The same BetriebeListe instance serves column 1 of both the business-cost grid and the
        ' auction grid.
        grdVersteigerung.Cols(1).DataMap = BetriebeListe

        'Wiesen
        RecSLoad.Open("Select * from wiesen where aktiv = " & IstTrue(-1) & " order by wiesenname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)
        If Not RecSLoad.EOF And Not RecSLoad.BOF Then
            Do
                strAnzeige = IstNull(RecSLoad.Fields("wiesenname").Value)
                WiesenListe.Add(RecSLoad.Fields("Code").Value, strAnzeige)
                RecSLoad.MoveNext()
            Loop While RecSLoad.EOF = False
        End If
        RecSLoad.Close()
        grdWiesenkosten.Cols(1).DataMap = WiesenListe
        'Wiesenabschnitte 
        sSQL = "SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Wiesen.Aktiv, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum AS Pflanzjahr"
        sSQL = sSQL & " FROM Wiesen, Wiesenabschnitte, Sorten"
        ' The filter tests the active flag of the section, not Wiesen.Aktiv, so an active section
        ' of an inactive meadow is still listed.
        sSQL = sSQL & " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode And Wiesenabschnitte.SortenCode = Sorten.Code And (Wiesenabschnitte.Aktiv = " & IstTrue(-1) & ")"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, sorten.sortenname, wiesenabschnitte.Pflanzdatum"

        ' Sections are read in the same order as their labels, so the running number grows along
        ' meadow name, then variety, then planting date.
        RecSLoad.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)
        If Not RecSLoad.EOF And Not RecSLoad.BOF Then
            Do
                ' nAbschnittNr is never reset, so the suffix numbers the whole list in read
                ' order, not per meadow. The third section read gets "-3" even if it is the first
                ' of its meadow. This keeps labels distinct when meadow, variety and planting date
                ' coincide.
                strAnzeige = RecSLoad.Fields("Wiesenname").Value & "/" & RecSLoad.Fields("sortenname").Value & "/" & RecSLoad.Fields("Pflanzjahr").Value & "-" & nAbschnittNr
                WiesenabschnitteListe.Add(RecSLoad.Fields("Code").Value, strAnzeige)
                nAbschnittNr = nAbschnittNr + 1
                RecSLoad.MoveNext()
            Loop While RecSLoad.EOF = False
        End If
        RecSLoad.Close()
        grdWiesenabkosten.Cols(1).DataMap = WiesenabschnitteListe

        'Wiesenkostenkategorien
        sSQL = "SELECT kostenkategorie.code, kostenkategorie.kategorie from kostenkategorie order by kategorie"
        RecSLoad.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)
        If Not RecSLoad.EOF And Not RecSLoad.BOF Then
            Do
                strAnzeige = RecSLoad.Fields("kategorie").Value
                WiesenKatListe.Add(RecSLoad.Fields("Code").Value, strAnzeige)
                RecSLoad.MoveNext()
            Loop While RecSLoad.EOF = False
        End If
        RecSLoad.Close()
        ' One category map serves column 2 of three grids: meadow costs, section costs and
        ' business costs.
        grdWiesenkosten.Cols(2).DataMap = WiesenKatListe
        grdWiesenabkosten.Cols(2).DataMap = WiesenKatListe
        grdBetriebskosten.Cols(2).DataMap = WiesenKatListe
        'Versteigerungskostenkategorien
        sSQL = "SELECT kostenversteigerungskategorie.code, kostenversteigerungskategorie.kategorie from kostenversteigerungskategorie order by kategorie"
        RecSLoad.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdUnspecified)
        If Not RecSLoad.EOF And Not RecSLoad.BOF Then
            Do
                strAnzeige = RecSLoad.Fields("kategorie").Value
                VersteigerungsKatListe.Add(RecSLoad.Fields("Code").Value, strAnzeige)
                RecSLoad.MoveNext()
            Loop While RecSLoad.EOF = False
        End If
        RecSLoad.Close()
        ' Auction grid column 2 uses the separate auction category table, not WiesenKatListe.
        grdVersteigerung.Cols(2).DataMap = VersteigerungsKatListe
    End Sub
    ''' <summary>
    ''' Saves the edited row of grdPersonenkosten to jahrpersonenkosten after a cell edit. The
    ''' person chosen in column 1 is first checked against the other rows. A non-duplicate row with
    ''' a person is inserted or updated under its key. A duplicate clears the person cell and shows
    ''' a message.
    ''' </summary>
    Private Sub grdPersonenkosten_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPersonenkosten.AfterEdit
        Dim RecS As Recordset

        If grdPersonenkosten.Row > 0 Then
            Dim myCell As C1.Win.C1FlexGrid.CellRange
            e.Cancel = True
            RecS = New Recordset
            Dim lngRow As Integer
            Dim str As String
            lngRow = 0
            str = ""


            'Test auf Dublett
            myCell = grdPersonenkosten.GetCellRange(e.Row, 1)
            ' DataDisplay gives the label from the DataMap, so the duplicate test compares names
            ' as shown, not codes.
            str = myCell.DataDisplay

            ' When checkdblEntry returns True, the row goes to the duplicate branch; otherwise the
            ' row is saved.
            If Not checkdblEntry(grdPersonenkosten, 1, str) Then

                lngRow = Me.grdPersonenkosten.FindRow(Me.grdPersonenkosten.GetCellRange(Me.grdPersonenkosten.Row, 1).DataDisplay, 0, 1, True, True, False)

                ' A row with no person is left unsaved and gets no key, so a half-filled row is
                ' written only once a person is chosen.
                If grdPersonenkosten.Item(grdPersonenkosten.Row, 1) = "" Then
                    Exit Sub
                End If

                If grdPersonenkosten.Item(grdPersonenkosten.Row, 0) = "" Then
                    ' The key is written into the grid before the query, so it serves both as the
                    ' lookup value and as the Code of a new record. For example, the first save of
                    ' a new row creates a GUID, finds nothing and inserts; the next edit in that
                    ' row reuses the GUID and updates the same record.
                    grdPersonenkosten.Item(grdPersonenkosten.Row, 0) = CreateGUID()
                End If
                ' Doubling single quotes keeps the key inside the SQL string literal. The
                ' pessimistic lock and cursor are needed because this recordset is written to.
                RecS.Open("SELECT * FROM jahrpersonenkosten WHERE Code = '" & Replace(grdPersonenkosten.Item(grdPersonenkosten.Row, 0), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, CommandTypeEnum.adCmdUnspecified)
                ' EOF and BOF are both true only when no record has this key, so AddNew runs only
                ' then. Otherwise the found record is overwritten field by field.
                If RecS.EOF And RecS.BOF Then
                    RecS.AddNew()
                End If
                RecS.Fields("Code").Value = grdPersonenkosten.Item(grdPersonenkosten.Row, 0)
                ' The record is stamped with the business year now set on the form, so saving a
                ' row attaches it to that year.
                RecS.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                RecS.Fields("Personencode").Value = grdPersonenkosten.Item(grdPersonenkosten.Row, 1)
                ' Both wage cells pass through IstNullN before being stored, including when they
                ' are empty.
                RecS.Fields("normallohn").Value = IstNullN(grdPersonenkosten.Item(grdPersonenkosten.Row, 2))
                RecS.Fields("alternativlohn").Value = IstNullN(grdPersonenkosten.Item(grdPersonenkosten.Row, 3))
                ' Update writes either the new record or the changed fields of the found one.
                ' Close then releases the lock before the next edit.
                RecS.Update()
                RecS.Close()
            Else
                ' The search runs over column 1 from row 0 for the label just entered. It happens
                ' before the cell is cleared below, so it can still match that label.
                lngRow = Me.grdPersonenkosten.FindRow(Me.grdPersonenkosten.GetCellRange(Me.grdPersonenkosten.Row, 1).DataDisplay, 0, 1, True, True, False)
                MsgBox("Person  " & grdPersonenkosten.GetCellRange(Me.grdPersonenkosten.Row, 1).DataDisplay & " schon vorhanden !", MsgBoxStyle.Information, "Person")
                ' Only the person is cleared. A saved row keeps its key, so a later valid choice
                ' updates its record instead of adding a second one.
                grdPersonenkosten.Item(grdPersonenkosten.Row, 1) = Nothing
                ' Selection moves to the row found by the search, at the person column, so the
                ' user sees the cell in question.
                grdPersonenkosten.Select(lngRow, 1)
                e.Cancel = True
            End If
        End If
    End Sub
End Class
