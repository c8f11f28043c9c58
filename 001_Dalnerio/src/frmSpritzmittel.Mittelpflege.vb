' Maintains the catalogue of plant-protection products and leaf fertilisers behind this form:
' products are imported through MittelImport, inserted one at a time, deleted singly or all at
' once, and active-substance groups are saved straight from their grid. MittelAktualisieren first
' gathers the codes of products booked in the current business year. It then runs the import for
' each row of the supplied query while a wait window shows progress, and writes fixed limit values
' onto the gathered products and fixed periods onto two active substances. The insert and delete
' paths refresh the search grid through FindMittel and reload the detail grids for the chosen
' product code. All database work goes through the shared ADODB connection conn.
Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    Private bEdit As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so methods of this class can handle the service's events through Handles
    ''' clauses; each form instance creates its own service object.
    ''' </summary>
    Private WithEvents sGARVIVOSoapDaten As New garvivo.betriebsheft.XWSNutriExchangeService
    Private sTagEinheit As String = "", sTagGiftklasse As String = "", sTagHersteller As String = "", _
    sTagMittelart As String = "", sTagZulassungsStatus As String = "", sTagZuordnung As String = "", sTagPflart As String = "", sTagVerwendung As String = ""
    Private nCount As Integer = 0


    ''' <summary>
    ''' Refreshes products from the catalogue, then reapplies fixed dose limits and allowed periods.
    ''' sSql must return mittelcodevb, bezeichnung and mittelart for each product to import.
    ''' Afterwards the grids for the product shown in lblmittelcode are reloaded.
    ''' Gives False when the user stops it at a booked product without VB code.
    ''' </summary>
    Private Function MittelAktualisieren(ByVal sSql As String) As Boolean
        ' One Recordset is reused for four queries in sequence, so each Open must follow the Close
        ' of the previous one.
        Dim Rs As New ADODB.Recordset
        Dim i As Integer = 0
        Dim sSql_2 As String = ""
        Dim sAddSql As String = ""

        ' Collects the products booked in nWirtschaftsJahr whose Mittelart is one of the listed
        ' codes or empty; GROUP BY gives one row per booked product, sorted by name for the
        ' prompts below.
        sSql_2 = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Zulassungsstatus, Mittel.mittelcodevb, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sSql_2 &= " FROM ((BuchungMittel INNER JOIN"
        sSql_2 &= " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSql_2 &= " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSql_2 &= " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSql_2 &= " Mittel.Mittelart = '2' OR"
        sSql_2 &= " Mittel.Mittelart = '8' OR"
        sSql_2 &= " Mittel.Mittelart = '9' OR"
        sSql_2 &= " Mittel.Mittelart = '10' OR"
        sSql_2 &= " Mittel.Mittelart = '11' OR"
        sSql_2 &= " Mittel.Mittelart = '5' OR"
        sSql_2 &= " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
        sSql_2 &= " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Zulassungsstatus, Mittel.mittelcodevb, Mittel.Bezeichnung, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sSql_2 &= " ORDER BY Mittel.Bezeichnung"
        Rs.Open(sSql_2, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
            If Not Rs.EOF And Not Rs.BOF Then
                Do Until Rs.EOF
                ' A booked product without VB code asks the user. Yes closes the recordset and
                ' leaves with the default False; No carries on and still adds its code to the
                ' filter.
                If IstNull(Rs.Fields("mittelcodevb").Value) = "" Then
                    If MsgBox("Produkt: " & Rs.Fields("bezeichnung").Value & " hat keinen VB Code, soll abgebrochen werden ?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "VB Code") = MsgBoxResult.Yes Then
                        Rs.Close()
                        Exit Function
                    End If
                End If
                ' Builds an OR chain of quoted codes with apostrophes doubled; codes A and B give
                ' "Code = 'A' OR Code = 'B' OR ".
                sAddSql &= "Code = '" & Replace(IstNull(Rs.Fields("code").Value), "'", "''") & "' OR "
                    Rs.MoveNext()
                Loop
            ' Mid drops the trailing " OR " (four characters), so the example becomes " where
            ' (Code = 'A' OR Code = 'B')". With no booked rows sAddSql stays empty and the fixed
            ' values below apply to every row in mittel.
            sAddSql = " where (" & Mid(sAddSql, 1, sAddSql.Length - 4) & ")"
            End If
            Rs.Close()
        ' An existing wait-window entry is removed from fForms first, so the check below goes on
        ' to show a new wait window when FindForms no longer reports it.
        If FindForms("frmBitteWarten") Then fForms.Remove("frmBitteWarten")
        If Not FindForms("frmBitteWarten") Then
            sBitteWarten = "Bitte haben Sie einen Moment Geduld !" & vbNewLine & "Die Mittel/Blattdünger werden gerade aktualisiert ......"
            fBitteWarten = New frmBitteWarten
            fBitteWarten.Show()
            fBitteWarten.Text = "Dalnerio 2.0 - Daten aktualisieren"
            fBitteWarten.BringToFront()
            fBitteWarten.progBar.Value = 0
        End If
        ' Lets the wait window paint before the blocking import loop starts.
        Application.DoEvents()

        ' A first pass counts the rows so the progress bar's Maximum equals the number of imports;
        ' MoveFirst then rewinds for the real pass.
        Rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF And Not Rs.BOF Then
            Do Until Rs.EOF
                i = i + 1
                Rs.MoveNext()
            Loop
            fBitteWarten.progBar.Maximum = i

            Rs.MoveFirst()
            Do Until Rs.EOF
                fBitteWarten.Text = "Dalnerio 2.0 - Daten aktualisieren  - VBCode: " & IstNull(Rs.Fields("mittelcodevb").Value) & " / " & IstNull(Rs.Fields("bezeichnung").Value)
                ' One import per row, passing the VB code and the row's mittelart; Mittelinsert
                ' passes "-1" as the third argument and an empty mittelart instead.
                MittelImport(IstNull(Rs.Fields("mittelcodevb").Value), "-1", "0", Rs.Fields("mittelart").Value)
                fBitteWarten.progBar.Value = fBitteWarten.progBar.Value + 1
                Rs.MoveNext()
            Loop
        End If
        Rs.Close()

        ' Limited by sAddSql to the booked products, this pass writes fixed values per VB code
        ' after the import has run. Each matching branch updates the current row at once, and
        ' since the codes differ, at most one branch fires per row.
        Rs.Open("Select * from mittel" & sAddSql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF And Not Rs.BOF Then
            Do Until Rs.EOF
                If IstNull(Rs.Fields("mittelcodevb").Value) = "468" Or IstNull(Rs.Fields("mittelcodevb").Value) = "4088" Then
                    Rs.Fields("Maxbehandlung").Value = 6
                    Rs.Update()
                End If
                If IstNull(Rs.Fields("mittelcodevb").Value) = "556" Then
                    Rs.Fields("maxdosisproanw").Value = 4500
                    Rs.Update()
                End If
                If IstNull(Rs.Fields("mittelcodevb").Value) = "4560" Then
                    Rs.Fields("maxdosisproanw").Value = 400
                    Rs.Update()
                End If
                If IstNull(Rs.Fields("mittelcodevb").Value) = "435" Then
                    Rs.Fields("maxdosisproanw").Value = 2000
                    Rs.Update()
                End If
                If IstNull(Rs.Fields("mittelcodevb").Value) = "116" Then
                    Rs.Fields("maxdosisproanw").Value = 600
                    Rs.Fields("MaxDosisProAnwBruehe").Value = 40
                    Rs.Update()
                End If
                If IstNull(Rs.Fields("mittelcodevb").Value) = "48" Then
                    Rs.Fields("maxdosisproanw").Value = 1000
                    Rs.Update()
                End If
                If IstNull(Rs.Fields("mittelcodevb").Value) = "460" Then
                    Rs.Fields("maxdosisproanw").Value = 1000
                    Rs.Update()
                End If
                If IstNull(Rs.Fields("mittelcodevb").Value) = "10" Then
                    ' The F suffix makes these Single literals for the fractional limits.
                    Rs.Fields("maxdosisproanw").Value = 19.2F
                    Rs.Fields("MaxDosisProAnwBruehe").Value = 1.6F
                    Rs.Update()
                End If
                If IstNull(Rs.Fields("mittelcodevb").Value) = "185" Then
                    Rs.Fields("maxdosisproanw").Value = 1300
                    Rs.Fields("MaxDosisProAnwBruehe").Value = 130
                    Rs.Update()
                End If
                Rs.MoveNext()
            Loop
        End If
        Rs.Close()

        ' Scans every active substance and sets two-digit day and month strings for two codes; for
        ' example, code 2459 gets Erlaubtbistag/-monat 10/05 and Erlaubtabtag/-monat 20/09.
        Rs.Open("Select * from wirkstoffe", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF And Not Rs.BOF Then
            Do Until Rs.EOF
                If Rs.Fields("code").Value = "2459" Then
                    Rs.Fields("Erlaubtbistag").Value = "10"
                    Rs.Fields("Erlaubtbismonat").Value = "05"
                    Rs.Fields("Erlaubtabtag").Value = "20"
                    Rs.Fields("Erlaubtabmonat").Value = "09"
                    Rs.Update()
                End If
                If Rs.Fields("code").Value = "2422" Then
                    Rs.Fields("Erlaubtbistag").Value = "15"
                    Rs.Fields("Erlaubtbismonat").Value = "06"
                    Rs.Fields("Erlaubtabtag").Value = "01"
                    Rs.Fields("Erlaubtabmonat").Value = "11"
                    Rs.Update()
                End If
                Rs.MoveNext()
            Loop
        End If
        Rs.Close()

        ' Closes the wait window only if FindForms still reports it.
        If FindForms("frmBitteWarten") Then fBitteWarten.Close()

        ' Reloads the grids for the product currently shown in lblmittelcode, passing an empty
        ' second argument to LoadMittelwirkstoffe, where Mittelinsert passes the grid's name
        ' column.
        LoadSpritzmittel(lblmittelcode.Text)
        LoadMittelEinsatzgruende(lblmittelcode.Text)
        LoadMittelwirkstoffe(lblmittelcode.Text, "")
        ' Any product with a null or zero maxbehandlung gets 99; this runs after the grid reloads
        ' above.
        conn.Execute("Update Mittel set maxbehandlung = 99 WHERE (maxbehandlung IS NULL OR maxbehandlung = 0)")
        ' One is subtracted for the header row at index 0, matching the Row > 0 checks used
        ' elsewhere.
        lblWirkstoffCount.Text = (grdWirkstoffSuche.Rows.Count - 1) & " Wirkstoffe vorhanden"
        lblWirkstoffgruppeCount.Text = (grdWirkstoffgruppeSuche.Rows.Count - 1) & " Wirkstoffgruppen vorhanden"
        ' An explicit True marks a complete run; the early exit above returns False.
        MittelAktualisieren = True
    End Function

    Private Sub cmdMittelInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMittelInsert.Click
        Mittelinsert()
    End Sub

    Private Sub Mittelinsert()
        Dim Rs As New ADODB.Recordset
        Dim obj As mytxtItem
        Dim svbCode As String = "", sMittel As String = ""
        Dim nrow As Integer = 1
        ' Index 0 counts as no selection; the chosen item's mysData holds the VB code and
        ' mysShowText the name.
        If cboMittelInsert.SelectedIndex > 0 Then
            obj = cboMittelInsert.SelectedItem
            svbCode = obj.mysData
            sMittel = obj.mysShowText
        Else
            MsgBox("Bitte wählen Sie zuerst ein Mittel aus der untenstehenden Liste aus !", MsgBoxStyle.Critical, "Mittel auswählen")
            Exit Sub
        End If
        ' The duplicate check needs both name and VB code to match, so the same name with a
        ' different VB code is accepted.
        Rs.Open("Select * from mittel where bezeichnung ='" & Replace(sMittel, "'", "''") & "' and mittelcodevb ='" & Replace(svbCode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF And Not Rs.BOF Then
            MsgBox("Das Mittel " & sMittel & " mit dem Mittelkodex. " & svbCode & " ist bereits vorhanden !", MsgBoxStyle.Critical, "Bereits vorhanden")
            Rs.Close()
            Exit Sub
        Else
            Rs.Close()
        End If

        ' After the import the same 99 default is applied, and FindMittel("") reloads the
        ' unfiltered search grid so the new product can be found by name in column 1.
        MittelImport(svbCode, "-1", "-1", "")
        conn.Execute("Update Mittel set maxbehandlung = 99 WHERE (maxbehandlung IS NULL OR maxbehandlung = 0)")
        FindMittel("")
        nrow = checkgrdrowlocation(sMittel, 1, grdSpritzmittelSuche)

        ' A positive row means the product was found; column 0 holds the product code given to the
        ' loaders, and column 2 also goes to LoadMittelwirkstoffe.
        If nrow > 0 Then
            grdSpritzmittelSuche.Select(nrow, 2)
            LoadSpritzmittel(grdSpritzmittelSuche(nrow, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche(nrow, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(nrow, 0), grdSpritzmittelSuche(nrow, 2))
        End If
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        LoadCombos()
    End Sub

    Private Sub cmdAddEinsatzgrund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddEinsatzgrund.Click
        ' The new empty row gets 1 in column 2 and a delete icon in column 4, then column 1 is
        ' selected so the user can type at once.
        grdEinsatzgrundSuche.AddItem("")
        grdEinsatzgrundSuche(grdEinsatzgrundSuche.Rows.Count - 1, 2) = 1
        grdEinsatzgrundSuche.SetCellImage(grdEinsatzgrundSuche.Rows.Count - 1, 4, picDelete.Image)
        grdEinsatzgrundSuche.Focus()
        grdEinsatzgrundSuche.Select(grdEinsatzgrundSuche.Rows.Count - 1, 1)
    End Sub

    Private Sub AlleMittelLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleMittelLöschenToolStripMenuItem.Click
        ' Cancel aborts; OK empties eight tables covering products, their link tables, active
        ' substances, substance groups, reasons and nutrients.
        If MsgBox("Wollen Sie alle Mittel/Dünger löschen ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Mittel/Dünger löschen") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        conn.Execute("delete from mittel")
        conn.Execute("delete from mittelwirkstoffe")
        conn.Execute("delete from mittelnaehrstoffe")
        conn.Execute("delete from mitteleinsatzgrund")
        conn.Execute("delete from wirkstoffgruppe")
        conn.Execute("delete from wirkstoffe")
        conn.Execute("delete from einsatzgrund")
        conn.Execute("delete from naehrstoffe")

        MsgBox("Alle Mittel/Dünger gelöscht !")
        ' Refreshes the four search lists so the grids show the emptied tables.
        FindWirkstoffe("")
        FindWirkstoffgruppen("")
        FindEinsatzgruende()
        FindMittel("")
    End Sub

    Private Sub cmdDelMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelMittel.Click
        DeleteMittel("")
    End Sub

    ''' <summary>
    ''' With no argument, it asks the user, deletes the product shown in lblmittelcode, then clears
    ''' the search and refreshes the grid. With a code, it deletes silently and leaves the grids as
    ''' they are. In both cases the link rows go before the product row.
    ''' </summary>
    Private Sub DeleteMittel(Optional sMittelcode As String = "")
        ' sMittelcode wird benötigt wenn innerhalb der Witterungsseitenfunktion das Mittel gelöscht wird
        If sMittelcode = "" Then
            If MsgBox("Wollen Sie das Mittel " & txtMittel.Text & " löschen ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Mittel löschen") = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            conn.Execute("delete from mitteleinsatzgrund where mittelnr = '" & Replace(lblmittelcode.Text, "'", "''") & "'")
            conn.Execute("delete from mittelwirkstoffe where mittelnr = '" & Replace(lblmittelcode.Text, "'", "''") & "'")
            conn.Execute("delete from mittel where code = '" & Replace(lblmittelcode.Text, "'", "''") & "'")
            txtSucheMittel.Text = ""
            FindMittel("")
        Else
            conn.Execute("delete from mitteleinsatzgrund where mittelnr = '" & Replace(sMittelcode, "'", "''") & "'")
            conn.Execute("delete from mittelwirkstoffe where mittelnr = '" & Replace(sMittelcode, "'", "''") & "'")
            conn.Execute("delete from mittel where code = '" & Replace(sMittelcode, "'", "''") & "'")
        End If
    End Sub



    ''' <summary>
    ''' Adds the form's name to fForms, the same collection from which the wait window's entry is
    ''' removed in MittelAktualisieren.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        fForms.Add("frmSpritzmittel", "frmSpritzmittel")

    End Sub

    ''' <summary>
    ''' Saves a group row after each cell edit. Rows without a name in column 1 are skipped, and a
    ''' row without a code first gets a new GUID in column 0. The lookup below then finds nothing
    ''' and AddNew creates the record, while later edits of that row update it.
    ''' </summary>
    Private Sub grdWirkstoffgruppeSuche_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWirkstoffgruppeSuche.AfterEdit
        Dim Rs As ADODB.Recordset

        If grdWirkstoffgruppeSuche.Row > 0 Then
            Rs = New ADODB.Recordset

            If grdWirkstoffgruppeSuche(grdWirkstoffgruppeSuche.Row, 1) = "" Then
                Exit Sub
            End If
            If grdWirkstoffgruppeSuche(grdWirkstoffgruppeSuche.Row, 0) = "" Then
                grdWirkstoffgruppeSuche(grdWirkstoffgruppeSuche.Row, 0) = CreateGUID()
            End If

            Rs.Open("SELECT * FROM wirkstoffgruppe WHERE Code = '" & Replace(CStr(grdWirkstoffgruppeSuche(grdWirkstoffgruppeSuche.Row, 0)), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

            If Rs.EOF And Rs.BOF Then
                Rs.AddNew()
            End If

            ' Code, Bezeichnung and Einsatzbeschr are written from columns 0 to 2 on both new and
            ' existing records.
            Rs.Fields("Code").Value = grdWirkstoffgruppeSuche(grdWirkstoffgruppeSuche.Row, 0)
            Rs.Fields("Bezeichnung").Value = grdWirkstoffgruppeSuche(grdWirkstoffgruppeSuche.Row, 1)
            Rs.Fields("Einsatzbeschr").Value = grdWirkstoffgruppeSuche(grdWirkstoffgruppeSuche.Row, 2)

            Rs.Update()
            Rs.Close()
        End If
    End Sub

    Private Sub cmdAddWirkstoffGruppe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddWirkstoffGruppe.Click
        ' The new group row carries a delete icon in column 8 and stays unsaved until a name
        ' entered in column 1 triggers AfterEdit.
        grdWirkstoffgruppeSuche.AddItem("")
        grdWirkstoffgruppeSuche.SetCellImage(grdWirkstoffgruppeSuche.Rows.Count - 1, 8, picDelete.Image)
        grdWirkstoffgruppeSuche.Focus()
        grdWirkstoffgruppeSuche.Select(grdWirkstoffgruppeSuche.Rows.Count - 1, 1)
    End Sub

    Private Sub cmdAddWirkstoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddWirkstoff.Click
        ' Same pattern for active substances, with the delete icon in column 14.
        grdWirkstoffSuche.AddItem("")
        grdWirkstoffSuche.SetCellImage(grdWirkstoffSuche.Rows.Count - 1, 14, picDelete.Image)
        grdWirkstoffSuche.Focus()
        grdWirkstoffSuche.Select(grdWirkstoffSuche.Rows.Count - 1, 1)
    End Sub

End Class
