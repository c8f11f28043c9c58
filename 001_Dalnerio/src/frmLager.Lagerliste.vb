' Maintains a per-farm stock ledger of plant-protection and fertiliser items on a form. On load it
' reads one setting, makes NULL farm codes empty, fills the code-to-name lookups for the grid, the
' farm picker, the print-farm grid and the business-year list, then calls Lagerberechnung.
' FindLagermittel fills grdLager with one row per item for nJahr and a farm code, with the balance
' in column 6 coloured by sign. Edits to the starting quantity are written back to the Lager table
' row by row, and clicking column 7 deletes a row. The preview button finds the farm's cooperative
' and opens the List & Label template that fits it.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports ADODB
Imports evrilix.ListLabel13

Partial Class frmLager
    Inherits System.Windows.Forms.Form

    Private Sub cmdPreview_Click(sender As System.Object, e As System.EventArgs) Handles cmdPreview.Click
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim sBcode As String = ""
        Dim btx As mytxtItem
        Dim sVerband As String
        Dim sql As String = ""
        sVerband = ""
        Dim iStandard As Integer = 1

        ' Recalculates the stock before the report reads its data.
        Lagerberechnung(True, False)

        ' The standard flag is compared with -1 when sAccess is 1, which is how Access stores a
        ' true Yes/No field; otherwise it is compared with 1.
        If sAccess = 1 Then
            iStandard = -1
        Else : iStandard = 1
        End If

        btx = cboBetrieb.SelectedItem
        sBcode = btx.mysData

        ' An empty code means the "Allgemeines Lager" entry is selected, so the farm marked as
        ' standard is used instead; with no standard farm the preview stops.
        If sBcode = "" Then
            rs.Open("Select Code from betriebe where standard = " & iStandard, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                sBcode = rs.Fields("Code").Value
            Else
                MsgBox("Sie haben keinen Betrieb als Standardbetrieb deklariert und es wurde kein Betrieb ausgewählt", MsgBoxStyle.Critical, "Betrieb auswählen")
                rs.Close()
                Exit Sub
            End If
            rs.Close()
        End If

        'hier werden die für den Druck nötigen Daten ermittelt
        sql = "SELECT Betriebe.Code, dwlVermarktungsbetriebe.Verband, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        ' Betriebe is inner-joined to the marketing-farm table, so a farm with no matching
        ' Vermarktungsbetrieb returns no row and sVerband stays empty.
        sql = sql + " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sql = sql + " WHERE (Betriebe.Code = '" & Replace(sBcode, "'", "''") & "')"

        rs.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            sVerband = IstNull(rs.Fields("Verband").Value)
        End If

        rs.Close()


        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            ' The data reader is bound to the report before a template is chosen; the Finally
            ' block closes it on every path, including the Exit Sub below.
            rdr = InitDataReader()
            LLlager.SetDataBinding(rdr)
            'hier erfolgt die Auswahl des Names der listlabel Vorlage
            '--------------------------------------------------------------------
            'bei Betriebe die nicht zu einer Genossenschaft gehören, konnt der Druck
            'nicht durchgeführt werden. Wir ein solcher Betrieb ausgewählt geben wir
            'eine entsprechene Fehlermeldung
            'folgedessen wurde die Zuweisung der Variable "sVerband" auf ein
            'Existenz oder Nicht-Existenz überprüft und nicht auf ihren Wert "GARVIVO" oder "VOG"
            '________________________________________________________________________

            If sVerband = "" Then
                ' This runs inside the Try, so leaving here still closes the reader.
                MsgBox("Dem ausgewählten Betrieb wurde keine Genossenschaft zugewiesen !", vbInformation, "Betrieb")
                cboBetrieb.Focus()
                Exit Sub
            End If

            ' Report templates exist only for GARVIVO and VOG, so for any other cooperative no report
            ' is opened.
            If radPfl.Checked = True Then
                If sVerband = "GARVIVO" Then
                    LLlager.Print(0, LlProject.List, sAppPath & "\reports\globalgaplager_garvivo_pfl.lst",
                                  False, LlPrintMode.Preview, LlBoxType.StandardWait,
                                  Me.Handle, "Lagerausdruck", False, "")
                ElseIf sVerband = "VOG" Then
                    LLlager.Print(0, LlProject.List, sAppPath & "\reports\globalgaplager_vog_pfl.lst",
                                  False, LlPrintMode.Preview, LlBoxType.StandardWait,
                                  Me.Handle, "Lagerausdruck", False, "")
                End If
            ElseIf radDuenger.Checked = True Then
                If sVerband = "GARVIVO" Then
                    LLlager.Print(0, LlProject.List, sAppPath & "\reports\globalgaplager_garvivo_duenger.lst",
                                  False, LlPrintMode.Preview, LlBoxType.StandardWait,
                                  Me.Handle, "Lagerausdruck", False, "")
                ElseIf sVerband = "VOG" Then
                    LLlager.Print(0, LlProject.List, sAppPath & "\reports\globalgaplager_vog_duenger.lst",
                                  False, LlPrintMode.Preview, LlBoxType.StandardWait,
                                  Me.Handle, "Lagerausdruck", False, "")
                End If
            End If

        Catch ex As evrilix.ListLabel13.ListLabelException
            ' Only List & Label exceptions are caught and shown; any other exception from the
            ' reader or the print call propagates.
            MessageBox.Show("Information: " & ex.Message & vbNewLine, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub


    Private Sub frmLager_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the window position that LoadFormPos restores on the next load.
        SaveFormPos(Me)
    End Sub


    Private Sub frmLager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rsSet As New ADODB.Recordset

        rsSet.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsSet.EOF And Not rsSet.BOF Then
            ' Only the first row of einstellungen is read.
            bLagerstart = IstNullB(rsSet.Fields("LagerStartManuell").Value)
        End If
        rsSet.Close()

        LoadFormPos(Me)

        Dim sql As String = ""
        ' The general store is stored under an empty farm code and filtered with Betriebscode =
        ' '', which a NULL would never match, so NULLs are turned into '' first.
        conn.Execute("UPDATE Lager SET Betriebscode = '' WHERE(Betriebscode Is NULL)")


        ' The day and month are not zero-padded, so the 5th of March gives "5.3." followed by the
        ' year.
        dEnddate = Now.Day & "." & Now.Month & "." & Now.Year
        radHeute.Checked = True
        radPfl.Checked = True

        cboBetrieb.DisplayMember = "Text"
        LLlager.LicensingInfo = "YOUR_LICENSING_INFO"


        LoadGridCombos()
        FindBetriebeDruck()

        ' Adds every year from 1997 to 2100, 104 entries, then selects the current business year
        ' and copies it into nJahr.
        nJahr = 1997
        Do
            cboWirtschaftsjahr.Items.Add(nJahr)
            nJahr = nJahr + 1
        Loop Until nJahr > 2100
        cboWirtschaftsjahr.Text = nWirtschaftsJahr
        nJahr = nWirtschaftsJahr

        ' Lets pending window messages such as painting run before the stock calculation starts.
        Application.DoEvents()

        Lagerberechnung(True, False)
    End Sub
    ''' <summary>
    ''' Loads the lookups that columns 1 and 2 of grdLager use to show names for stored codes, then
    ''' rebuilds the farm combo.
    ''' </summary>
    Private Sub LoadGridCombos()
        Dim oLDitem As System.Collections.Specialized.ListDictionary
        Dim oLDMittel As System.Collections.Specialized.ListDictionary
        Dim iAktiv As Integer = 1

        oLDMittel = New System.Collections.Specialized.ListDictionary
        oLDitem = New System.Collections.Specialized.ListDictionary

        Dim rsData As New ADODB.Recordset
        iAktiv = 1
        ' Same -1/1 choice for the aktiv flag as in the preview.
        If sAccess = 1 Then
            iAktiv = -1
        Else : iAktiv = 1
        End If

        rsData.Open("SELECT Code, Bezeichnung FROM mittel where aktiv = " & iAktiv & " ORDER BY bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rsData.EOF And Not rsData.BOF Then
            Do
                ' ListDictionary.Add throws on a duplicate key, so a Code appearing twice in
                ' mittel would stop loading.
                oLDMittel.Add(rsData.Fields("Code").Value, Trim(rsData.Fields("bezeichnung").Value))
                rsData.MoveNext()
            Loop Until rsData.EOF
        End If
        rsData.Close()

        ' With a DataMap the cells in column 1 hold item codes while the grid shows and offers the
        ' trimmed names.
        grdLager.Cols.Item(1).DataMap = oLDMittel


        rsData.Open("SELECT Code, Bezeichnung FROM einheiten where aktiv = " & iAktiv & " ORDER BY bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rsData.EOF And Not rsData.BOF Then
            Do
                oLDitem.Add(rsData.Fields("Code").Value, Trim(rsData.Fields("bezeichnung").Value))
                rsData.MoveNext()
            Loop Until rsData.EOF
        End If
        rsData.Close()
        grdLager.Cols.Item(2).DataMap = oLDitem


        cboBetrieb.Items.Clear()
        ' Index 0 is the general store with an empty code; grdLager_AfterEdit relies on this by
        ' taking a farm code only when SelectedIndex is above 0.
        cboBetrieb.Items.Add(New mytxtItem("Allgemeines Lager", ""))
        cboBetrieb.SelectedIndex = 0


        rsData.Open("SELECT Code, Firma + ' ' + nachname + ' ' + Vorname AS Name FROM Betriebe WHERE aktiv = " & iAktiv & " ORDER BY (Firma + Nachname + Vorname)  ", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not (rsData.EOF) And Not (rsData.BOF) Then
            Do
                cboBetrieb.Items.Add(New mytxtItem(rsData.Fields("Name").Value, rsData.Fields("Code").Value))
                rsData.MoveNext()
            Loop Until rsData.EOF
        End If
        rsData.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds grdLager for nJahr and the given farm code, using columns 0 record code, 1 item, 2
    ''' unit, 3 start, 4 purchase, 5 consumption, 6 balance, 7 delete icon.
    ''' </summary>
    Private Sub FindLagermittel(ByVal sBcode As String)
        Dim rsWindow As Recordset = New ADODB.Recordset
        Dim i As Integer = 1
        Dim sql As String = ""
        Dim bestand As Single = 0

        ' Keeps only the header row, so the first data row is index 1, where i starts.
        grdLager.Rows.Count = 1

        sql = "SELECT Lager.Code, Lager.Mittelnr, Lager.Wirtschaftsjahr, Lager.Anfangsmenge, Lager.Verbrauchsmenge, Lager.Endmenge, Lager.Zukauf, Mittel.Bezeichnung, Einheiten.Code AS EinheitCode"
        sql = sql & " FROM ((Lager INNER JOIN"
        ' Mittel is inner-joined, so stock rows whose item no longer exists are left out; the unit
        ' is outer-joined, so items without a unit still appear.
        sql = sql & " Mittel ON Lager.Mittelnr = Mittel.Code) LEFT OUTER JOIN"
        sql = sql & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        sql = sql & " WHERE (Lager.Wirtschaftsjahr =" & nJahr & ") AND (Lager.Betriebscode = '" & Replace(sBcode, "'", "''") & "')"
        sql = sql & " ORDER BY Mittel.Bezeichnung"

        rsWindow.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsWindow.EOF And Not rsWindow.BOF Then
            Do
                ' Balance is start minus consumption plus purchase with NULLs as numbers; for
                ' example 100 - 30 + 10 = 80 is green, and 20 - 30 + 0 = -10 is red.
                bestand = IstNullN(rsWindow.Fields("Anfangsmenge").Value) - IstNullN(rsWindow.Fields("verbrauchsmenge").Value) + IstNullN(rsWindow.Fields("Zukauf").Value)
                grdLager.AddItem("")
                grdLager.Item(i, 0) = IstNull(rsWindow.Fields("Code").Value)
                grdLager.Item(i, 1) = IstNull(rsWindow.Fields("Mittelnr").Value)
                grdLager.Item(i, 2) = IstNull(rsWindow.Fields("einheitcode").Value)
                grdLager.Item(i, 3) = IstNullN(rsWindow.Fields("anfangsmenge").Value)
                grdLager.Item(i, 4) = IstNullN(rsWindow.Fields("zukauf").Value)
                grdLager.Item(i, 5) = IstNullN(rsWindow.Fields("verbrauchsmenge").Value)
                grdLager.Item(i, 6) = bestand

                If bestand < 0 Then
                    SetCellColor(grdLager, i, 6, Color.Red, "Negativ")
                Else : SetCellColor(grdLager, i, 6, Color.GreenYellow, "Positiv")
                End If

                grdLager.SetCellImage(i, 7, picDelete.Image)

                rsWindow.MoveNext()
                i = i + 1
            Loop Until rsWindow.EOF
            grdLager.Focus()
        End If
        rsWindow.Close()
        ' The product count excludes the header row.
        Me.Text = "Lager - Berechnung des allgemeinen Mittel/Düngerbestandes zum " & dtFilterBis.Value & " erfolgreich abgeschlossen - Produkte: " & grdLager.Rows.Count - 1
    End Sub
    Private Sub FindBetriebeDruck()
        Dim rsBetrieb As Recordset = New ADODB.Recordset
        Dim i As Integer = 1
        Dim sql As String = ""
        Dim iAktiv As Integer = 1

        If sAccess = 1 Then
            iAktiv = -1
        Else : iAktiv = 1
        End If


        ' Clears the print-selection grid down to its header before adding active farms sorted by
        ' company name, code in column 0 and company in column 1.
        grdBetriebsauswahlDruck.Rows.Count = 1

        sql = "Select * from betriebe where aktiv = " & iAktiv & " order by Firma"

        rsBetrieb.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsBetrieb.EOF And Not rsBetrieb.BOF Then
            Do
                grdBetriebsauswahlDruck.AddItem("")
                grdBetriebsauswahlDruck.Item(i, 0) = IstNull(rsBetrieb.Fields("Code").Value)
                grdBetriebsauswahlDruck.Item(i, 1) = IstNull(rsBetrieb.Fields("Firma").Value)
                rsBetrieb.MoveNext()
                i = i + 1
            Loop Until rsBetrieb.EOF
        End If
        rsBetrieb.Close()
    End Sub
    ''' <summary>
    ''' Saves the edited grid row to Lager, creating the record when it does not yet exist for the
    ''' selected farm.
    ''' </summary>
    Private Sub grdLager_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdLager.AfterEdit
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim sEinheit As String
        Dim iRowsAffected As Integer
        Dim sBCode As String
        Dim bItem As mytxtItem

        If grdLager.Row > 0 Then
            rs = New ADODB.Recordset
            sql = ""
            sEinheit = ""
            iRowsAffected = 1
            sBCode = ""
            If cboBetrieb.SelectedIndex > 0 Then
                bItem = cboBetrieb.SelectedItem
                sBCode = bItem.mysData
            Else : sBCode = ""
            End If

            ' Only a change to the starting quantity recalculates the balance, as start plus
            ' purchase minus consumption; for example 50 + 0 - 20 = 30 turns the cell green.
            If e.Col = 3 Then
                grdLager.Item(e.Row, 6) = grdLager.Item(e.Row, 3) + grdLager.Item(e.Row, 4) - grdLager.Item(e.Row, 5)
                If grdLager.Item(e.Row, 6) < 0 Then
                    SetCellColor(grdLager, e.Row, 6, Color.Red, "Negativ")
                Else : SetCellColor(grdLager, e.Row, 6, Color.GreenYellow, "Positiv")
                End If
            End If


            ' A row without an item is not saved; a new row gets a GUID in column 0 that becomes
            ' its Lager key.
            If grdLager.Item(grdLager.Row, 1) = "" Then
                Exit Sub
            ElseIf grdLager.Item(grdLager.Row, 0) = "" Then
                grdLager.Item(grdLager.Row, 0) = CreateGUID()
            End If


            ' The unit always comes from the item's master record and overwrites column 2.
            rs.Open("select einheitnr from mittel where code = '" & Replace(grdLager.Item(grdLager.Row, 1), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If Not rs.EOF And Not rs.BOF Then
                sEinheit = IstNull(rs.Fields("einheitnr").Value)
                grdLager.Item(grdLager.Row, 2) = sEinheit
            End If
            rs.Close()


            ' Looks the record up by code and farm; when nothing matches, AddNew starts a new
            ' record that Update inserts.
            rs.Open("SELECT * FROM lager WHERE Code = '" & Replace(grdLager.Item(grdLager.Row, 0), "'", "''") & "'and betriebscode = '" & Replace(sBCode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then
                rs.AddNew()
            End If

            rs.Fields("Code").Value = grdLager.Item(grdLager.Row, 0)
            rs.Fields("mittelnr").Value = grdLager.Item(grdLager.Row, 1)
            rs.Fields("einheitcode").Value = sEinheit
            rs.Fields("Betriebscode").Value = sBCode
            ' Only the starting quantity is written here; purchase and consumption in the table
            ' are left as they are.
            rs.Fields("anfangsmenge").Value = grdLager.Item(grdLager.Row, 3)
            rs.Fields("wirtschaftsjahr").Value = nJahr

            rs.Update()
            rs.Close()
        End If
    End Sub
    Private Sub grdLager_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles grdLager.MouseClick


        ' Column 7 holds the delete icon set in FindLagermittel; row 0 is the header and is
        ' ignored.
        If grdLager.MouseCol = 7 And grdLager.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                ' The delete is keyed on the record code alone, not on farm or year, and the grid
                ' row is removed only after the confirmed delete.
                conn.Execute("DELETE FROM lager WHERE Code = '" & Replace(grdLager.Item(grdLager.Row, 0), "'", "''") & "'")
                grdLager.RemoveItem(grdLager.Row)
            End If
        End If
    End Sub


End Class
