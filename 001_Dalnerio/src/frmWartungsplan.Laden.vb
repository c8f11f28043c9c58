' Loads one maintenance plan, selected by code and Wirtschaftsjahr, into one of four panels of the
' form: sprayer, herbicide, fertiliser, or finished/irrigation. Each loader clears its panel and
' enables it. It then reads the header row from wartungsplan, and only when that row exists does
' it also read wartungsplanpunkte and wartungsplanreparaturen. Check dates go into column 3 of the
' panel's main grid, and repairs rebuild the panel's sub-grid with a delete image in each row. All
' loaders query through DalnerioMod.conn and write the shared lblverband label, and AddDelPic
' places the image for them.
Imports C1.Win.C1FlexGrid
Partial Public Class frmWartungsplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the sprayer plan into the Sprueh panel, its main checklist grid and its repair grid.
    ''' The panel is cleared and enabled before querying, so when no wartungsplan row matches, the
    ''' panel stays enabled but empty and neither child table is read.
    ''' </summary>
    Private Sub LoadBuchung(ByVal sCode As String, ByVal nWirtschaftsjahr As Integer)

        Dim rsset3 As New ADODB.Recordset, rsset4 As New ADODB.Recordset
        Dim nRows As Integer
        ' Single quotes in the code are doubled so the value can sit inside the quoted SQL
        ' literal, while the Integer year is appended unquoted. Example: A'1 becomes A''1.
        Dim sCodeSql As String = Replace(sCode, "'", "''")

        nRows = 1
        clearfields()
        Me.Pansprueh.Enabled = True
        Dim sSQL As String = "SELECT * FROM wartungsplan WHERE  code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr

        ' Forward-only, read-only cursors are enough here because each recordset is read once,
        ' from start to end, and never written.
        rsset3.Open(sSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' Both EOF and BOF being False means the query returned at least one row; only the first
        ' matching header row is read.
        If rsset3.EOF = False And rsset3.BOF = False Then

            lblSpruehCode.Text = IstNull(rsset3.Fields("Code").Value)

            txtBaujahr.Text = IstNull(rsset3.Fields("baujahr").Value)
            txtKaufjahr.Text = IstNull(rsset3.Fields("kaufjahr").Value)
            ' ergebnis and spruehertest go through IstNullD instead of IstNull, unlike the other
            ' header fields.
            txtErgebnis.Text = IstNullD(rsset3.Fields("ergebnis").Value)
            txtSpruehertest.Text = IstNullD(rsset3.Fields("spruehertest").Value)
            ' lblverband is shared by the four loaders; the last plan loaded decides the layout.
            lblverband.Text = IstNull(rsset3.Fields("Verband").Value)

            ' The stored betrieb and bezeichnung values are passed to FindInCombo together with
            ' the matching combo box.
            FindInCombo(Me.cboBetrieb, IstNull(rsset3.Fields("betrieb").Value))
            FindInCombo(Me.cboMaschine, IstNull(rsset3.Fields("bezeichnung").Value))

            rsset4.Open("SELECT * FROM wartungsplanpunkte WHERE  code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If rsset4.EOF = False And rsset4.BOF = False Then
                Do Until rsset4.EOF = True
                    ' Zeile gives the target row in grdMainSpruehgeraet, so records may arrive in
                    ' any order. Only column 3 is written, and this loop adds no rows, so the row
                    ' must already exist in the grid. Example: a record with Zeile 4 puts its
                    ' kontrollDatum into row 4, column 3.
                    nRows = rsset4.Fields("Zeile").Value
                    Me.grdMainSpruehgeraet.Item(nRows, 3) = IstNull(rsset4.Fields("kontrollDatum").Value)

                    nRows = nRows + 1
                    rsset4.MoveNext()
                Loop
            End If
            ' An ADODB recordset must be closed before it can be opened again, so rsset4 is closed
            ' here before it is reused for the repairs query.
            rsset4.Close()

            rsset4.Open("SELECT * FROM wartungsplanreparaturen WHERE code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

            If rsset4.EOF = False And rsset4.BOF = False Then
                nRows = 1
                ' Only when repairs exist is the grid cut back to row 0. Old repair rows are
                ' dropped, and each AddItem appends at index nRows. Example: two repair records
                ' fill rows 1 and 2 and leave Rows.Count at 3.
                Me.grdSubSpruehgeraet.Rows.Count = 1
                Do Until rsset4.EOF = True
                    grdSubSpruehgeraet.AddItem("")
                    grdSubSpruehgeraet.Item(nRows, 0) = IstNull(rsset4.Fields("Code").Value)


                    ' The stored text Kein Eintrag is shown as an empty cell; any other repair
                    ' text is shown as stored.
                    If IstNull(rsset4.Fields("reparatur").Value) = "Kein Eintrag" Then
                        grdSubSpruehgeraet.Item(nRows, 1) = ""
                    Else
                        grdSubSpruehgeraet.Item(nRows, 1) = IstNull(rsset4.Fields("reparatur").Value)
                    End If

                    grdSubSpruehgeraet.Item(nRows, 2) = IstNull(rsset4.Fields("werkstatt").Value)

                    ' Column 3 of each repair row carries the delete image.
                    AddDelPic(Me.grdSubSpruehgeraet, nRows, 3)

                    nRows = nRows + 1
                    rsset4.MoveNext()
                Loop
                ' Rows.Count - 1 is the index of the last row appended in the loop.
                AddDelPic(Me.grdSubSpruehgeraet, grdSubSpruehgeraet.Rows.Count - 1, 3)
            End If

            rsset4.Close()
        End If
        rsset3.Close()

    End Sub


    ''' <summary>
    ''' Herbicide version of LoadBuchung. It has no sprayer test field.
    ''' </summary>
    Private Sub LoadBuchungHerbizid(ByVal sCode As String, ByVal nWirtschaftsjahr As Integer)

        Dim rsset3 As New ADODB.Recordset, rsset4 As New ADODB.Recordset
        Dim nRows As Integer
        Dim sCodeSql As String = Replace(sCode, "'", "''")

        nRows = 1
        ' Same tables, filters and order of steps as LoadBuchung, but the results go into
        ' panherbizid, grdMainHerbizid and grdSubHerbizid.
        clearfieldsHerbizid()
        Me.panherbizid.Enabled = True
        rsset3.Open("SELECT * FROM wartungsplan WHERE  code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If rsset3.EOF = False And rsset3.BOF = False Then

            Me.lblHerbizidCode.Text = IstNull(rsset3.Fields("Code").Value)

            Me.txtBaujahrHerbizid.Text = IstNull(rsset3.Fields("baujahr").Value)
            Me.txtKaufjahrHerbizid.Text = IstNull(rsset3.Fields("kaufjahr").Value)
            Me.txtErgebnisHerbizid.Text = IstNullD(rsset3.Fields("ergebnis").Value)
            lblverband.Text = IstNull(rsset3.Fields("Verband").Value)

            FindInCombo(Me.cboBetriebHerbizid, IstNull(rsset3.Fields("betrieb").Value))
            FindInCombo(Me.cboMaschineHerbizid, IstNull(rsset3.Fields("bezeichnung").Value))

            ' The check dates are placed by Zeile into existing rows of grdMainHerbizid, as in
            ' LoadBuchung.
            rsset4.Open("SELECT * FROM wartungsplanpunkte WHERE  code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If rsset4.EOF = False And rsset4.BOF = False Then
                Do Until rsset4.EOF = True
                    nRows = rsset4.Fields("Zeile").Value
                    Me.grdMainHerbizid.Item(nRows, 3) = IstNull(rsset4.Fields("kontrollDatum").Value)

                    nRows = nRows + 1
                    rsset4.MoveNext()
                Loop
            End If
            rsset4.Close()

            rsset4.Open("SELECT * FROM wartungsplanreparaturen WHERE code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

            If rsset4.EOF = False And rsset4.BOF = False Then
                nRows = 1
                ' Row 0 is kept and the repair rows are rebuilt from index 1, as in LoadBuchung.
                Me.grdSubHerbizid.Rows.Count = 1
                Do Until rsset4.EOF = True
                    grdSubHerbizid.AddItem("")
                    grdSubHerbizid.Item(nRows, 0) = IstNull(rsset4.Fields("Code").Value)


                    If IstNull(rsset4.Fields("reparatur").Value) = "Kein Eintrag" Then
                        grdSubHerbizid.Item(nRows, 1) = ""
                    Else
                        grdSubHerbizid.Item(nRows, 1) = IstNull(rsset4.Fields("reparatur").Value)
                    End If

                    grdSubHerbizid.Item(nRows, 2) = IstNull(rsset4.Fields("werkstatt").Value)

                    AddDelPic(Me.grdSubHerbizid, nRows, 3)

                    nRows = nRows + 1
                    rsset4.MoveNext()
                Loop
                AddDelPic(Me.grdSubHerbizid, grdSubHerbizid.Rows.Count - 1, 3)
            End If

            rsset4.Close()
        End If
        rsset3.Close()

    End Sub
    ''' <summary>
    ''' Fertiliser counterpart of LoadBuchung. It uses the same tables, filters and order of steps,
    ''' loads kaufjahr and ergebnis, and writes into panduenger, grdMainDuenger and grdSubDuenger.
    ''' </summary>
    Private Sub LoadBuchungDuenger(ByVal sCode As String, ByVal nWirtschaftsjahr As Integer)

        Dim rsset3 As New ADODB.Recordset, rsset4 As New ADODB.Recordset
        Dim nRows As Integer
        Dim sCodeSql As String = Replace(sCode, "'", "''")

        nRows = 1
        clearfieldsDuenger()
        Me.panduenger.Enabled = True

        rsset3.Open("SELECT * FROM wartungsplan WHERE  code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If rsset3.EOF = False And rsset3.BOF = False Then

            Me.lblduengercode.Text = IstNull(rsset3.Fields("Code").Value)

            Me.txtBaujahrDuenger.Text = IstNull(rsset3.Fields("baujahr").Value)
            Me.txtKaufjahrDuenger.Text = IstNull(rsset3.Fields("kaufjahr").Value)
            Me.txtErgebnisDuenger.Text = IstNullD(rsset3.Fields("ergebnis").Value)
            lblverband.Text = IstNull(rsset3.Fields("Verband").Value)

            FindInCombo(Me.cboBetriebDuenger, IstNull(rsset3.Fields("betrieb").Value))
            FindInCombo(Me.cboMaschineDuenger, IstNull(rsset3.Fields("bezeichnung").Value))

            rsset4.Open("SELECT * FROM wartungsplanpunkte WHERE  code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If rsset4.EOF = False And rsset4.BOF = False Then
                Do Until rsset4.EOF = True
                    ' Zeile addresses an existing row of grdMainDuenger, and only its column 3 is
                    ' written.
                    nRows = rsset4.Fields("Zeile").Value
                    Me.grdMainDuenger.Item(nRows, 3) = IstNull(rsset4.Fields("kontrollDatum").Value)

                    nRows = nRows + 1
                    rsset4.MoveNext()
                Loop
            End If
            rsset4.Close()

            rsset4.Open("SELECT * FROM wartungsplanreparaturen WHERE code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

            If rsset4.EOF = False And rsset4.BOF = False Then
                nRows = 1
                Me.grdSubDuenger.Rows.Count = 1
                Do Until rsset4.EOF = True
                    grdSubDuenger.AddItem("")
                    grdSubDuenger.Item(nRows, 0) = IstNull(rsset4.Fields("Code").Value)


                    If IstNull(rsset4.Fields("reparatur").Value) = "Kein Eintrag" Then
                        grdSubDuenger.Item(nRows, 1) = ""
                    Else
                        grdSubDuenger.Item(nRows, 1) = IstNull(rsset4.Fields("reparatur").Value)
                    End If

                    grdSubDuenger.Item(nRows, 2) = IstNull(rsset4.Fields("werkstatt").Value)

                    AddDelPic(Me.grdSubDuenger, nRows, 3)

                    nRows = nRows + 1
                    rsset4.MoveNext()
                Loop
                AddDelPic(Me.grdSubDuenger, grdSubDuenger.Rows.Count - 1, 3)
            End If

            rsset4.Close()
        End If
        rsset3.Close()

    End Sub
    ''' <summary>
    ''' Loads a finished or irrigation plan. Unlike the other loaders, it reads no kaufjahr, fills
    ''' no machine combo and reads Ergebnis with IstNull. It also chooses the radio button and the
    ''' checklist from the header row before the dates are filled in.
    ''' </summary>
    Private Sub LoadBuchungFertigBeregnung(ByVal sCode As String, ByVal nWirtschaftsjahr As Integer)

        Dim rsset3 As New ADODB.Recordset, rsset4 As New ADODB.Recordset
        Dim nRows As Integer
        Dim sCodeSql As String = Replace(sCode, "'", "''")

        nRows = 1

        clearfieldsFertigBeregnung()
        Me.panfertigberegnung.Enabled = True

        rsset3.Open("SELECT * FROM wartungsplan WHERE  code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If rsset3.EOF = False And rsset3.BOF = False Then

            Me.lblFertigCode.Text = IstNull(rsset3.Fields("Code").Value)

            Me.txtBaujahrFertigBeregnung.Text = IstNull(rsset3.Fields("baujahr").Value)
            Me.txtErgebnisFertig.Text = IstNull(rsset3.Fields("Ergebnis").Value)
            Me.lblverband.Text = IstNull(rsset3.Fields("Verband").Value)

            FindInCombo(Me.cboBetriebFertigBeregnung, IstNull(rsset3.Fields("betrieb").Value))

            ' Only an exact bezeichnung of Beregnung checks radBeregnung; any other value,
            ' including an empty one, checks radFertig.
            If IstNull(rsset3.Fields("bezeichnung").Value) = "Beregnung" Then
                radBeregnung.Checked = True
            Else
                radFertig.Checked = True
            End If

            ' Art decides which checklist key, BE or FE, is passed to LoadPunkteGrid. Any other
            ' Art leaves LoadPunkteGrid uncalled. The call comes before the date loop below, so
            ' the dates are written only after it has run.
            If IstNull(rsset3.Fields("Art").Value) = "BE" Then
                Me.LoadPunkteGrid("BE")
            ElseIf IstNull(rsset3.Fields("Art").Value) = "FE" Then
                Me.LoadPunkteGrid("FE")
            End If

            rsset4.Open("SELECT * FROM wartungsplanpunkte WHERE  code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If rsset4.EOF = False And rsset4.BOF = False Then
                Do Until rsset4.EOF = True
                    ' As in the other loaders, Zeile addresses an existing row of
                    ' grdMainFertigBeregnung.
                    nRows = rsset4.Fields("Zeile").Value
                    Me.grdMainFertigBeregnung.Item(nRows, 3) = IstNull(rsset4.Fields("kontrollDatum").Value)

                    nRows = nRows + 1
                    rsset4.MoveNext()
                Loop
            End If
            rsset4.Close()

            rsset4.Open("SELECT * FROM wartungsplanreparaturen WHERE code ='" & sCodeSql & "' AND Wirtschaftsjahr = " & nWirtschaftsjahr, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

            If rsset4.EOF = False And rsset4.BOF = False Then
                nRows = 1
                ' The repair grid is rebuilt from row 1 only when repair records exist; otherwise
                ' it is left as clearfieldsFertigBeregnung left it.
                Me.grdSubFertigBeregnung.Rows.Count = 1
                Do Until rsset4.EOF = True
                    grdSubFertigBeregnung.AddItem("")
                    grdSubFertigBeregnung.Item(nRows, 0) = IstNull(rsset4.Fields("Code").Value)


                    If IstNull(rsset4.Fields("reparatur").Value) = "Kein Eintrag" Then
                        grdSubFertigBeregnung.Item(nRows, 1) = ""
                    Else
                        grdSubFertigBeregnung.Item(nRows, 1) = IstNull(rsset4.Fields("reparatur").Value)
                    End If

                    grdSubFertigBeregnung.Item(nRows, 2) = IstNull(rsset4.Fields("werkstatt").Value)

                    AddDelPic(Me.grdSubFertigBeregnung, nRows, 3)

                    nRows = nRows + 1
                    rsset4.MoveNext()
                Loop
                AddDelPic(Me.grdSubFertigBeregnung, grdSubFertigBeregnung.Rows.Count - 1, 3)
            End If

            rsset4.Close()
        End If
        rsset3.Close()

    End Sub

    ''' <summary>
    ''' Puts picDelete's image into a single cell of the given grid. The loaders use column 3 of
    ''' each repair grid for it, and the row must already exist in grdFlex.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        grdFlex.SetCellImage(nRow, nCol, Me.picDelete.Image)
    End Sub
End Class
