' Lists, edits, copies, deletes and prints entries stored as one massnahmen row plus child rows in
' massnahmenwiesenabschnitte (sections) and massnahmenpunkte (measure types), all keyed by the
' pair code and Wirtschaftsjahr. Load fills the lookup combos and the grid data maps, selects the
' default year and calls FindResults, which fills grdResults and passes its first row to
' LoadBuchung; choosing another row loads that entry the same way. The entry in the editor is
' identified by lblCode.Text together with wnr, and saving, single delete, copying and the
' report's page variables all read that pair. Saving writes the master row first and then replaces
' all child rows. Printing builds a DataSet in getdaten and hands it to the report engine, which
' also gets page variables from LL_AutoDefineNewPage.
Imports System.Collections.Specialized
Imports ADODB
Imports evrilix.ListLabel13

Public Class frmOekologischeMassnahmen

    Private WithEvents sGARVIVOSoapDaten As New Dalnerio.garvivo.betriebsheft.XWSNutriExchangeService

    Private sXmlErgebnis As String = ""
    ''' <summary>
    ''' Zero until the year combo is first set during Load.
    ''' </summary>
    Private wnr As Integer

    ''' <summary>
    ''' Stores the window position, which LoadFormPos restores in Load.
    ''' </summary>
    Private Sub frmOekologischeMassnahmen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    Private Sub frmOekologischeMassnahmen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim nStartJahr As Integer = 1900
        Dim nEndJahr As Integer = 2100
        ' The year list runs from 1997 to 2100, so the loop below adds 104 items.
        nStartJahr = 1997
        ' The editing panel stays disabled until LoadBuchung or cmdNeueMassnahme_Click enables it,
        ' so nothing can be edited before an entry is loaded or started.
        panMain.Enabled = False

        ' Set here so it is in place before any print, preview or design call of LL on this form.
        LL.LicensingInfo = "YOUR_LICENSING_INFO"
        LoadFormPos(Me)

        ' LoadCombos must run before the grids are filled, because it sets the data maps that turn
        ' stored codes in column 1 of grdWiesen and grdMassnahme into display text.
        LoadCombos()

        cboAnwender.DisplayMember = "Text"
        cboAnwenderAuto.DisplayMember = "Text"
        cboFilterWiesenabschnitt.DisplayMember = "Text"

        ' A count of one leaves only the header row; data rows start at index 1 throughout this
        ' form.
        grdWiesen.Rows.Count = 1
        grdMassnahme.Rows.Count = 1

        Do While nStartJahr <= nEndJahr

            cboWirtschaftsjahr.Items.Add(nStartJahr)
            nStartJahr = nStartJahr + 1
        Loop

        ' Setting the year here, before FindResults, lets the year combo's handler fill wnr, which
        ' the unfiltered query needs.
        cboWirtschaftsjahr.Text = nWirtschaftsJahr

        FindResults()

    End Sub
    ''' <summary>
    ''' Fills grdResults with entries. With a section chosen in the filter combo, it lists every
    ''' entry of any year that contains that section, grouped so each entry appears once. Otherwise
    ''' it lists all entries of the year wnr, ordered by creation date. Column 0 holds the code and
    ''' column 1 the year, the pair that LoadBuchung and the copy handlers read back. When at least
    ''' one row is found, the first one is loaded into the editor; with no rows the editor keeps its
    ''' previous content.
    ''' </summary>
    Private Sub FindResults()
        Dim myRec As New Recordset
        Dim mySuchText As myTxtItem
        Dim sSQL As String = ""
        Dim nRow As Integer = 1
        Dim sSuchcode As String = ""

        ' Index 0 is the "all sections" placeholder with an empty code, so both it and no
        ' selection at all lead to the unfiltered query.
        If cboFilterWiesenabschnitt.SelectedIndex > 0 Then
            mySuchText = CType(cboFilterWiesenabschnitt.SelectedItem, myTxtItem)
            sSuchcode = mySuchText.mysData
        Else
            sSuchcode = ""
        End If

        If sSuchcode <> "" Then
            sSQL = "SELECT Massnahmen.Code, Massnahmen.Wirtschaftsjahr, Massnahmen.Erstellungsdatum, massnahmen.gesendet"
            sSQL = sSQL & " FROM (Massnahmen INNER JOIN"
            sSQL = sSQL & " MassnahmenWiesenabschnitte ON Massnahmen.Code = MassnahmenWiesenabschnitte.Code AND"
            sSQL = sSQL & " Massnahmen.Wirtschaftsjahr = MassnahmenWiesenabschnitte.Wirtschaftsjahr)"
            sSQL = sSQL & " WHERE (MassnahmenWiesenabschnitte.WiesenabschnittCode = '" & SqlText(sSuchcode) & "')"
            sSQL = sSQL & " GROUP BY Massnahmen.Code, Massnahmen.Wirtschaftsjahr, Massnahmen.Erstellungsdatum, massnahmen.gesendet"
        Else
            sSQL = "SELECT massnahmen.Code, massnahmen.Wirtschaftsjahr, massnahmen.Erstellungsdatum, massnahmen.gesendet"
            sSQL = sSQL & " FROM massnahmen"
            sSQL = sSQL & " WHERE wirtschaftsjahr = " & wnr & " order by erstellungsdatum"
        End If

        ' Reset to the header row first, so repeated searches do not append to the old list.
        grdResults.Rows.Count = 1
        myRec.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' An empty recordset has both EOF and BOF true; without this check the Do...Loop Until
        ' form would read a row that is not there. The same guard is used before every loop of
        ' this kind on the form.
        If Not myRec.EOF And Not myRec.BOF Then
            Do
                grdResults.AddItem("")
                grdResults.Item(nRow, 0) = IstNull(myRec.Fields("Code").Value)
                grdResults.Item(nRow, 1) = IstNull(myRec.Fields("Wirtschaftsjahr").Value)
                grdResults.Item(nRow, 2) = IstNull(myRec.Fields("Erstellungsdatum").Value)
                myRec.MoveNext()
                nRow = nRow + 1
            Loop Until myRec.EOF

            grdResults.Focus()
            ' Loads the first listed entry, and through LoadBuchung also selects that entry's year
            ' as wnr.
            LoadBuchung(grdResults.Item(1, 0), grdResults.Item(1, 1))
        End If
        myRec.Close()
    End Sub

    ''' <summary>
    ''' Fills the section filter combo and both person combos with myTxtItem objects holding display
    ''' text and code. It also builds the code-to-text maps used as DataMap for column 1 of
    ''' grdWiesen and grdMassnahme. Active rows are filtered with nAktiv, which holds -1 for an
    ''' Access database and 1 otherwise, since True converts to -1 in Visual Basic.
    ''' </summary>
    Private Sub LoadCombos()

        Dim myRec As New Recordset
        Dim myListWiesenabschnitte As ListDictionary = New ListDictionary
        Dim myListMethode As ListDictionary = New ListDictionary
        Dim sSQL As String = ""
        Dim nAktiv As Integer = 0

        If sAccess = 1 Then
            nAktiv = True
        Else
            nAktiv = 1
        End If

        cboFilterWiesenabschnitt.Items.Clear()
        ' The placeholder at index 0 carries an empty code, and FindResults treats index 0 as "no
        ' filter".
        cboFilterWiesenabschnitt.Items.Add(New myTxtItem("<<< Alle Wiesenabschnitte >>>", ""))
        cboFilterWiesenabschnitt.SelectedIndex = 0


        sSQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, wiesenabschnitte.pflanzdatum, Wiesenabschnitte.aktiv"
        sSQL = sSQL & " FROM ((Wiesen INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSQL = sSQL & " where (Wiesenabschnitte.aktiv = " & nAktiv & ")"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"

        myRec.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not myRec.EOF And Not myRec.BOF Then
            Do
                ' ListDictionary.Add throws on a duplicate key, so each section code may appear
                ' only once in this query's result. The text joins meadow name, variety name and
                ' planting date with spaces and is trimmed.
                myListWiesenabschnitte.Add(myRec.Fields("code").Value, Trim(myRec.Fields("wiesenname").Value & " " & myRec.Fields("sortenname").Value & " " & myRec.Fields("pflanzdatum").Value))
                ' Same text as the grid map but untrimmed, with the section code as the item's
                ' data.
                cboFilterWiesenabschnitt.Items.Add(New myTxtItem(myRec.Fields("wiesenname").Value & " " & myRec.Fields("sortenname").Value & " " & myRec.Fields("pflanzdatum").Value, myRec.Fields("Code").Value))
                myRec.MoveNext()
            Loop Until myRec.EOF
        End If
        myRec.Close()

        ' With a DataMap, column 1 keeps the stored section code while the grid shows the mapped
        ' text.
        grdWiesen.Cols(1).DataMap = myListWiesenabschnitte

        ' Lists measure types by name. Their codes are what column 1 of grdMassnahme and the
        ' massnahme field of massnahmenpunkte hold.
        myRec.Open("Select * from massnahmetyp order by bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not myRec.EOF And Not myRec.BOF Then
            Do
                myListMethode.Add(myRec.Fields("code").Value, Trim(myRec.Fields("bezeichnung").Value))
                myRec.MoveNext()
            Loop Until myRec.EOF
        End If
        myRec.Close()

        grdMassnahme.Cols(1).DataMap = myListMethode

        cboAnwender.Items.Clear()
        ' The empty first items allow "no person". The save and auto-fill handlers treat index 0
        ' as no person chosen.
        cboAnwender.Items.Add(New myTxtItem("", ""))
        cboAnwenderAuto.Items.Add(New myTxtItem("", ""))

        myRec.Open("SELECT Code, nachname, vorname FROM personen where aktiv = " & nAktiv & " ORDER BY Nachname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not myRec.EOF And Not myRec.BOF Then
            Do
                ' Shown as surname, then first name; the code is the item's data, and that code is
                ' what gets stored in anwender.
                cboAnwender.Items.Add(New myTxtItem(myRec.Fields("nachname").Value & " " & myRec.Fields("vorname").Value, myRec.Fields("Code").Value))
                cboAnwenderAuto.Items.Add(New myTxtItem(myRec.Fields("nachname").Value & " " & myRec.Fields("vorname").Value, myRec.Fields("Code").Value))
                myRec.MoveNext()
            Loop Until myRec.EOF
        End If
        myRec.Close()

    End Sub

    ''' <summary>
    ''' Shows one entry, given by its code and year, in the editor. Master fields come from
    ''' massnahmen, sections from massnahmenwiesenabschnitte into grdWiesen, and measure types from
    ''' massnahmenpunkte, in line order, into grdMassnahme. Each row gets the delete image in column
    ''' 2, which the grid MouseClick handlers use to remove rows.
    ''' </summary>
    Private Sub LoadBuchung(ByVal sCode As String, ByVal nWnr As Integer)

        Dim myRec As New Recordset
        Dim myRecpos As New Recordset
        Dim nRow As Integer = 1

        ' clearfields leaves grdMassnahme with one blank row. The loop below fills rows from 1
        ' onwards while that blank row moves down, so it ends up as an empty last row. Example:
        ' two stored measures fill rows 1 and 2 and leave row 3 empty for new input.
        clearfields()
        panMain.Enabled = True
        ' The entry's year is selected, so that wnr is the year of the shown entry when it is saved,
        ' deleted, copied or printed, also for an entry of another year listed by the section filter.
        cboWirtschaftsjahr.Text = nWnr

        ' A pessimistic lock is used here even though this recordset is only read.
        myRec.Open("Select * from massnahmen where code ='" & SqlText(sCode) & "' and wirtschaftsjahr = " & nWnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not myRec.EOF And Not myRec.BOF Then
            dtDatum.Value = myRec.Fields("erstellungsdatum").Value
            rchKommentar.Text = IstNull((myRec.Fields("kommentar").Value))
            FindInCombo(cboAnwender, IstNull(myRec.Fields("anwender").Value))
            ' lblCode holds the code used by save, delete, copy and printing; if no master row
            ' matches, it keeps its previous text.
            lblCode.Text = IstNull((myRec.Fields("Code").Value))
        End If
        myRec.Close()

        myRec.Open("SELECT * FROM massnahmenwiesenabschnitte WHERE  code ='" & SqlText(sCode) & "' AND Wirtschaftsjahr = " & nWnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not myRec.EOF And Not myRec.BOF Then
            nRow = 1
            Do
                grdWiesen.AddItem("")
                ' Column 0 gets the entry code; only column 1 is read back when saving.
                grdWiesen.Item(nRow, 0) = IstNull(myRec.Fields("code").Value)
                grdWiesen.Item(nRow, 1) = IstNull(myRec.Fields("wiesenabschnittcode").Value)
                AddDelPic(grdWiesen, nRow, 2)
                nRow = nRow + 1

                myRec.MoveNext()
            Loop Until myRec.EOF
            ' grdWiesen has no extra blank row, so this sets the image on the last filled row
            ' again. New section rows come from cmdAddRow_Click.
            AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 2)
        End If
        myRec.Close()

        myRecpos.Open("SELECT * FROM massnahmenpunkte WHERE  code ='" & SqlText(sCode) & "' AND Wirtschaftsjahr = " & nWnr & " order by zeile", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not myRecpos.EOF And Not myRecpos.BOF Then
            nRow = 1
            Do
                grdMassnahme.AddItem("")

                grdMassnahme.Item(nRow, 0) = myRecpos.Fields("Code").Value
                grdMassnahme.Item(nRow, 1) = myRecpos.Fields("massnahme").Value
                AddDelPic(grdMassnahme, nRow, 2)
                nRow = nRow + 1

                myRecpos.MoveNext()
            Loop Until myRecpos.EOF
            ' Puts the delete image on the trailing blank row that clearfields added.
            AddDelPic(grdMassnahme, grdMassnahme.Rows.Count - 1, 2)
        End If
        myRecpos.Close()

    End Sub
    ''' <summary>
    ''' Empties both grids to the header row and gives grdMassnahme one blank row with its delete
    ''' image, ready for input; grdWiesen gets no blank row.
    ''' </summary>
    Private Sub clearfields()

        grdWiesen.Rows.Count = 1
        grdMassnahme.Rows.Count = 1
        grdMassnahme.AddItem("")
        AddDelPic(grdMassnahme, 1, 2)

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Marks a cell with the picDelete image. A click in column 2 of a data row then offers to
    ''' remove that row.
    ''' </summary>
    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)
    End Sub
    ''' <summary>
    ''' Writes the edited entry under lblCode.Text and the year wnr. The master row is updated or
    ''' inserted, then every section and measure row of that pair is deleted and written again from
    ''' the grids. Rows are read from row 1 down, and reading stops at the first row whose column 1
    ''' is empty, so rows after an empty row are not saved.
    ''' </summary>
    Private Sub cmdSaveMassnahme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveMassnahme.Click
        Dim myRec As New Recordset
        Dim myRecpos As New Recordset
        Dim nRowflex As Integer = 0
        Dim mySText As myTxtItem
        Dim sZeile As String = ""

        ' A blank code gets a new GUID, so an entry edited without pressing New still gets a key.
        If lblCode.Text = "" Then
            lblCode.Text = CreateGUID()
        End If

        ' Stops before anything is written when the section grid has only its header row.
        If grdWiesen.Rows.Count = 1 Then
            MsgBox("Es wurden keine Wiesenabschnitte in die Massnahme eingetragen !", MsgBoxStyle.Critical, "Keine Wiesenabschnitte")
            Exit Sub
        End If


        ' A row is found when the pair already exists; otherwise AddNew creates one. So the same
        ' code saved under another wnr becomes a separate master row.
        myRec.Open("Select * from massnahmen where code = '" & SqlText(lblCode.Text) & "' and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If myRec.EOF And myRec.BOF Then
            myRec.AddNew()
        End If

        myRec.Fields("Code").Value = lblCode.Text
        myRec.Fields("Wirtschaftsjahr").Value = wnr
        myRec.Fields("Erstellungsdatum").Value = dtDatum.Value
        myRec.Fields("kommentar").Value = rchKommentar.Text
        ' Without a person, the master row is still saved with empty anwender and anwendername;
        ' the message only reminds the user.
        If cboAnwender.SelectedIndex > 0 Then
            mySText = CType(cboAnwender.SelectedItem, myTxtItem)
            myRec.Fields("anwender").Value = mySText.mysData
            myRec.Fields("anwendername").Value = mySText.mysShowText
        Else
            myRec.Fields("anwender").Value = ""
            myRec.Fields("anwendername").Value = ""
            MsgBox("Bitte tragen Sie einen Anwender ein !", MsgBoxStyle.Information, "Anwender")
        End If
        myRec.Update()
        myRec.Close()

        ' The master row is already written when this check runs. If the first row has no section,
        ' the master row stays saved and the child rows stay unchanged.
        If grdWiesen.Rows.Count < 2 Or grdWiesen.Item(1, 1) = "" Then
            MsgBox("Bitte wählen Sie mindestens einen Wiesenabschnitt aus !", MsgBoxStyle.Information, "Auswahl Wiesenabschnitt/e")
            grdWiesen.Focus()
            Exit Sub
        Else
            ' Deleting before inserting replaces the whole set, so rows removed in the grid
            ' disappear from the table and a second save creates no duplicates.
            conn.Execute("Delete from massnahmenwiesenabschnitte where code = '" & SqlText(lblCode.Text) & "' and wirtschaftsjahr = " & wnr)
            myRec.Open("Select * from massnahmenwiesenabschnitte where wirtschaftsjahr = " & wnr & " and code ='" & SqlText(lblCode.Text) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

            For nRowflex = 1 To (grdWiesen.Rows.Count - 1)
                If grdWiesen.Item(nRowflex, 1) = "" Then
                    Exit For
                End If
                myRec.AddNew()
                myRec.Fields("Code").Value = lblCode.Text
                myRec.Fields("Wirtschaftsjahr").Value = wnr
                myRec.Fields("wiesenabschnittcode").Value = grdWiesen.Item(nRowflex, 1)
                ' Line numbers are stored padded to two digits: row 7 becomes "07" and row 12
                ' stays "12", so the values keep their order when compared as text.
                sZeile = CStr(nRowflex)
                If sZeile.Length <= 1 Then
                    myRec.Fields("Zeile").Value = "0" & sZeile
                Else
                    myRec.Fields("Zeile").Value = sZeile
                End If
                myRec.Update()
            Next
            myRec.Close()

            conn.Execute("Delete from massnahmenpunkte where code = '" & SqlText(lblCode.Text) & "' and wirtschaftsjahr = " & wnr)
            ' The whole table is opened only to append rows through AddNew; the delete above has
            ' already removed this entry's old rows.
            myRec.Open("Select * from massnahmenpunkte", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

            For nRowflex = 1 To (grdMassnahme.Rows.Count - 1)

                If grdMassnahme.Item(nRowflex, 1) = "" Then
                    Exit For
                End If

                myRec.AddNew()
                myRec.Fields("Code").Value = lblCode.Text
                myRec.Fields("Wirtschaftsjahr").Value = wnr
                ' Column 1 holds the measure type code, which the DataMap from LoadCombos shows as
                ' its name.
                myRec.Fields("Massnahme").Value = IstNull(grdMassnahme.Item(nRowflex, 1))

                sZeile = CStr(nRowflex)
                If sZeile.Length <= 1 Then
                    myRec.Fields("Zeile").Value = "0" & sZeile
                Else
                    myRec.Fields("Zeile").Value = sZeile
                End If
                myRec.Update()
            Next

            myRec.Close()
            ' Success is shown in the title of fOekologischeMassnahmen rather than in a message
            ' box; nothing is shown when the save stops early.
            fOekologischeMassnahmen.Text = "Ökologische Massnahmen - Speichern erfolgreich"
        End If


    End Sub

    ''' <summary>
    ''' Appends a blank measure row with a delete image; its column 1 is chosen through the data
    ''' map.
    ''' </summary>
    Private Sub cmdAddMassnahmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMassnahmen.Click
        grdMassnahme.AddItem("")
        AddDelPic(grdMassnahme, grdMassnahme.Rows.Count - 1, 2)
    End Sub

    ''' <summary>
    ''' Every change of the current row in the list loads that entry, including the changes made by
    ''' the copy-all loop. Row 0 is the header and is skipped.
    ''' </summary>
    Private Sub grdResults_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResults.AfterRowColChange
        If grdResults.Row > 0 Then
            LoadBuchung(grdResults.Item(grdResults.Row, 0), grdResults.Item(grdResults.Row, 1))
        End If

    End Sub

    ''' <summary>
    ''' Removes the loaded entry for the pair lblCode.Text and wnr, child rows first, then refreshes
    ''' the list. lblCode keeps the deleted code until FindResults loads another entry.
    ''' </summary>
    Private Sub cmdDelMassnahme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelMassnahme.Click
        If MsgBox("Wollen Sie die Massnahme wirklich löschen ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Massnahme löschen") = MsgBoxResult.Ok Then
            conn.Execute("Delete from massnahmenwiesenabschnitte where wirtschaftsjahr = " & wnr & " and code = '" & SqlText(lblCode.Text) & "'")
            conn.Execute("Delete from massnahmenpunkte where wirtschaftsjahr = " & wnr & " and code = '" & SqlText(lblCode.Text) & "'")
            conn.Execute("Delete from massnahmen where wirtschaftsjahr = " & wnr & " and code = '" & SqlText(lblCode.Text) & "'")


            clearfields()
            FindResults()
            fOekologischeMassnahmen.Text = "Ökologische Massnahmen"

        End If
    End Sub

    ''' <summary>
    ''' Column 2 is the delete-image column, and the header row is excluded. After confirmation, the
    ''' grid's current row is removed.
    ''' </summary>
    Private Sub grdMassnahme_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdMassnahme.MouseClick
        If grdMassnahme.MouseCol = 2 And grdMassnahme.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                grdMassnahme.RemoveItem(grdMassnahme.Row)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for sections. An emptied section grid makes the next save stop with the "no
    ''' sections" message.
    ''' </summary>
    Private Sub grdWiesen_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdWiesen.MouseClick
        If grdWiesen.MouseCol = 2 And grdWiesen.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                grdWiesen.RemoveItem(grdWiesen.Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a report of the loaded entry on screen. The message first points the user to another
    ''' form for the spray booklet printout. Report errors of type ListLabelException are shown as
    ''' information.
    ''' </summary>
    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click

        MsgBox("Sie können hier lediglich eine Übersicht ausdrucken, wenn Sie den Ausdruck fürs Spritzheft brauchen, dann gehen Sie bitte ins Formular Betriebsmappe -> Globalgap-Spritzheft und wählen die gewünschten Wiesen und rechts den Punkt 'Ökologische Massnahmen' aus !", MsgBoxStyle.Information, "Ausdruck Spritzheft")

        Dim sCode As String = lblCode.Text

        Try

            ' getdaten reads lblCode.Text, so the report covers the entry currently in the editor.
            LL.DataSource = getdaten() ' daten für label
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\OekologischeMassnahmen.lst", _
                 False, LlPrintMode.PrintModeDisplay, CType(6, LlBoxType), Me.Handle, "Ökologische Massnahmen", False, "")
        Catch ex As ListLabelException
            MessageBox.Show("Information: " + ex.Message + vbCrLf, _
               "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report data as tables Haupt, Wiesenabschnitte and Punkte. They hold the master
    ''' row, its sections with meadow, variety, planting date and area, and its measures with the
    ''' type name. All three are filtered by code only, not by year. An OLE DB connection string is
    ''' built here, Jet for the Access file and SQLConn otherwise, since OleDbDataAdapter takes its
    ''' own connection string rather than the ADODB conn.
    ''' </summary>
    Private Function getdaten() As DataSet

        Dim myDS As New DataSet
        Dim myAdpHaupt, myAdpPos, myAdpWiese As System.Data.OleDb.OleDbDataAdapter
        Dim keysHaupt(), keysWiese(), keysPunkte() As DataColumn
        Dim sSql As String = ""
        Dim sSql2 As String = ""
        Dim sConn As String

        Dim myDTHaupt, myDTPunkte, myDTWiesenabschnitte As DataTable
        myDTHaupt = New DataTable("Haupt")
        myDTPunkte = New DataTable("Punkte")
        myDTWiesenabschnitte = New DataTable("Wiesenabschnitte")

        If sAccess = 1 Then
            sConn = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & sAppPath & "\Dalnerio.mdb"
        Else
            sConn = SQLConn
        End If

        ' The inner joins mean a section is listed only while the section, its meadow and its
        ' variety all exist; rows are sorted by Zeile.
        sSql = "SELECT Wiesen.Wiesenname, Sorten.Sortenname, massnahmenwiesenabschnitte.Code, massnahmenwiesenabschnitte.Wirtschaftsjahr,"
        sSql = sSql & " Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.flaeche"
        sSql = sSql & " FROM (((Wiesen INNER JOIN"
        sSql = sSql & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) INNER JOIN"
        sSql = sSql & " massnahmenwiesenabschnitte ON Wiesenabschnitte.Code = massnahmenwiesenabschnitte.WiesenabschnittCode) "
        sSql = sSql & " WHERE (massnahmenwiesenabschnitte.Code = '" & SqlText(lblCode.Text) & "') order by zeile"

        ' The inner join with massnahmetyp drops measure rows whose type code has no row there.
        sSql2 = "SELECT massnahmenpunkte.Code, massnahmenpunkte.Wirtschaftsjahr, massnahmenpunkte.massnahme, massnahmetyp.Bezeichnung AS Massnahme"
        sSql2 = sSql2 & " FROM (massnahmenpunkte INNER JOIN"
        sSql2 = sSql2 & " massnahmetyp ON massnahmenpunkte.massnahme = massnahmetyp.Code) "
        sSql2 = sSql2 & " WHERE (massnahmenpunkte.Code = '" & SqlText(lblCode.Text) & "')"
        sSql2 = sSql2 & " ORDER BY massnahmenpunkte.Zeile"


        myAdpHaupt = New System.Data.OleDb.OleDbDataAdapter("Select * from massnahmen where code = '" & SqlText(lblCode.Text) & "'", sConn)
        myAdpWiese = New System.Data.OleDb.OleDbDataAdapter(sSql, sConn)
        myAdpPos = New System.Data.OleDb.OleDbDataAdapter(sSql2, sConn)

        myAdpHaupt.Fill(myDTHaupt)
        myAdpWiese.Fill(myDTWiesenabschnitte)
        myAdpPos.Fill(myDTPunkte)

        myDS.Tables.Add(myDTHaupt)
        myDS.Tables.Add(myDTWiesenabschnitte)
        myDS.Tables.Add(myDTPunkte)

        With myDS.Tables("Haupt")
            ReDim keysHaupt(1)
            keysHaupt(0) = .Columns("code")
            keysHaupt(1) = .Columns("wirtschaftsjahr")
        End With
        With myDS.Tables("Wiesenabschnitte")
            ReDim keysWiese(1)
            keysWiese(0) = .Columns("code")
            keysWiese(1) = .Columns("wirtschaftsjahr")
        End With
        With myDS.Tables("Punkte")
            ReDim keysPunkte(1)
            keysPunkte(0) = .Columns("code")
            keysPunkte(1) = .Columns("wirtschaftsjahr")
        End With

        ' Each relation links a master row to the child rows with the same code and year, so the
        ' report can nest sections and measures under their master row. Creating the relations
        ' with constraints requires each code and year pair to be unique in Haupt.
        myDS.Relations.Clear()
        myDS.Relations.Add(New DataRelation("Haupt2Wiese", keysHaupt, keysWiese))
        myDS.Relations.Add(New DataRelation("Haupt2Punkte", keysHaupt, keysPunkte))

        Return myDS

    End Function

    ''' <summary>
    ''' Same data and project file as the preview, but the report is sent straight to the printer.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        MsgBox("Sie können hier lediglich eine Übersicht ausdrucken, wenn Sie den Ausdruck fürs Spritzheft brauchen, dann gehen Sie bitte ins Formular Betriebsmappe -> Globalgap-Spritzheft und wählen die gewünschten Wiesen und rechts den Punkt 'Ökologische Massnahmen' aus !", MsgBoxStyle.Information, "Ausdruck Spritzheft")
        Dim sCode As String = lblCode.Text

        Try

            LL.DataSource = getdaten() ' daten für label
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\OekologischeMassnahmen.lst", _
                 False, LlPrintMode.PrintModePrinter, CType(6, LlBoxType), Me.Handle, "Ökologische Massnahmen", True, "")

        Catch ex As ListLabelException
            MessageBox.Show("Information: " + ex.Message + vbCrLf, _
               "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the report designer on the same project file, with the current entry's data as the
    ''' source, so the fields of the three tables are available while designing.
    ''' </summary>
    Private Sub cmdDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesign.Click
        Dim sCode As String = lblCode.Text

        Try
            LL.DataSource = getdaten() ' daten für label
            LL.Design(0, Me.Handle, "", evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\OekologischeMassnahmen.lst", False)
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the designer button; a double-click on the results label is the only shown way to
    ''' reveal it.
    ''' </summary>
    Private Sub lblResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblResults.DoubleClick
        If cmdDesign.Visible = False Then
            cmdDesign.Visible = True
        ElseIf cmdDesign.Visible = True Then
            cmdDesign.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Starts a new entry with empty grids, no person, today's date and a fresh GUID in lblCode.
    ''' Nothing is written until save, and the entry takes whatever year wnr holds.
    ''' </summary>
    Private Sub cmdNeueMassnahme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeueMassnahme.Click
        panMain.Enabled = True

        clearfields()
        cboAnwender.SelectedIndex = -1
        dtDatum.Value = Now.Date
        rchKommentar.Text = ""
        lblCode.Text = CreateGUID()
        fOekologischeMassnahmen.Text = "Ökologische Massnahmen"

    End Sub

    ''' <summary>
    ''' Reruns the search with the current filter and wnr.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        FindResults()
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Registers the form in the shared fForms collection under its lowercase name.
        fForms.Add("frmoekologischemassnahmen", "frmoekologischemassnahmen")
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu. 


    End Sub
    ''' <summary>
    ''' Appends an empty section row. While it stays empty it stops the save loop, so rows after it
    ''' are not saved.
    ''' </summary>
    Private Sub cmdAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddRow.Click
        grdWiesen.AddItem("")
        AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 2)
    End Sub

    ''' <summary>
    ''' Before each report page, reads the master row of lblCode.Text and wnr and defines anwender,
    ''' Wirtschaftsjahr, Datum and Kommentar as report variables. Unlike getdaten, this query also
    ''' filters by year. With no matching row, no variables are added.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage
        Dim myRec As New Recordset
        Dim sSql As String = ""
        Dim nAnzahl As Integer = 0
        Dim sCode As String = lblCode.Text

        nAnzahl = 0
        sSql = "SELECT massnahmen.Wirtschaftsjahr, massnahmen.Erstellungsdatum,"
        sSql = sSql & " massnahmen.Kommentar, massnahmen.Anwendername, massnahmen.Code"
        sSql = sSql & " FROM massnahmen"
        sSql = sSql & " where massnahmen.code ='" & SqlText(sCode) & "' and massnahmen.wirtschaftsjahr = " & wnr

        myRec.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If Not myRec.EOF And Not myRec.BOF Then
            Do
                LL.Variables.Add("anwender", IstNull(myRec.Fields("anwendername").Value), CType(268435456, LlFieldType))
                LL.Variables.Add("Wirtschaftsjahr", CStr(wnr), CType(268435456, LlFieldType))
                LL.Variables.Add("Datum", CStr(myRec.Fields("erstellungsdatum").Value), CType(268435456, LlFieldType))
                LL.Variables.Add("Kommentar", CStr(myRec.Fields("kommentar").Value), CType(268435456, LlFieldType))
                myRec.MoveNext()
            Loop Until myRec.EOF
        End If
        myRec.Close()

    End Sub

    ''' <summary>
    ''' Sets the shared sDiaWiesen to this form's title before showing frmDiaWiesen modally; this
    ''' handler waits until the dialog closes.
    ''' </summary>
    Private Sub cmdShowDiaWiesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowDiaWiesen.Click
        Dim fDiaWiesen As New Dalnerio.frmDiaWiesen

        sDiaWiesen = "Ökologische Massnahmen"
        fDiaWiesen.ShowDialog()

    End Sub

    ''' <summary>
    ''' Clears the section grid in the editor only; the table changes on the next save.
    ''' </summary>
    Private Sub AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Click
        grdWiesen.Rows.Count = 1
    End Sub

    Private Sub cboWirtschaftsjahr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWirtschaftsjahr.SelectedIndexChanged
        ' wnr is the year used by every query, save, copy and single delete on this form. It changes
        ' only through this handler.
        wnr = cboWirtschaftsjahr.Text
    End Sub

    ''' <summary>
    ''' Copies the entry of the current list row from year wnr into nWirtschaftsJahr under a new
    ''' code. The success message appears whether or not rows were found, and the list is not
    ''' refreshed.
    ''' </summary>
    Private Sub InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Click
        Dim sCode As String = ""


        sCode = grdResults.Item(grdResults.Row, 0)

        CopyDaten(sCode)

        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")

    End Sub
    ''' <summary>
    ''' Copies one entry, found by scode and year wnr, into year nWirtschaftsJahr under a new GUID.
    ''' Section rows and measure rows are copied first with their Zeile values kept, then the master
    ''' row with its creation date moved one year ahead. If wnr equals nWirtschaftsJahr, the copy
    ''' becomes a second entry in the same year.
    ''' </summary>
    Private Sub CopyDaten(ByVal scode As String)
        Dim rec1, rec2 As Recordset
        Dim sNeuCode As String
        rec1 = New Recordset
        rec2 = New Recordset

        sNeuCode = CreateGUID()
        'Wiesenabschnitte kopieren
        rec1.Open("select * from massnahmenwiesenabschnitte where code ='" & SqlText(scode) & "' and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rec1.EOF And Not rec1.BOF Then
            Do


                ' A separate recordset is opened and closed for each copied row, using a dynamic
                ' cursor.
                rec2.Open("Select * from massnahmenwiesenabschnitte", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                rec2.AddNew()
                rec2.Fields("code").Value = sNeuCode
                rec2.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rec2.Fields("wiesenabschnittcode").Value = rec1.Fields("wiesenabschnittcode").Value
                rec2.Fields("zeile").Value = rec1.Fields("zeile").Value
                rec2.Update()
                rec2.Close()
                rec1.MoveNext()
            Loop Until rec1.EOF
        End If
        rec1.Close()

        'Punkte kopieren
        rec1.Open("select * from massnahmenpunkte where code ='" & SqlText(scode) & "' and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rec1.EOF And Not rec1.BOF Then
            Do
                rec2.Open("Select * from massnahmenpunkte", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                rec2.AddNew()
                rec2.Fields("code").Value = sNeuCode
                rec2.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rec2.Fields("massnahme").Value = rec1.Fields("massnahme").Value
                rec2.Fields("zeile").Value = rec1.Fields("zeile").Value
                rec2.Update()
                rec2.Close()
                rec1.MoveNext()
            Loop Until rec1.EOF
        End If
        rec1.Close()

        'Haupt kopieren
        rec1.Open("select * from massnahmen where code ='" & SqlText(scode) & "' and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rec1.EOF And Not rec1.BOF Then
            Do


                rec2.Open("Select * from massnahmen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                rec2.AddNew()
                rec2.Fields("code").Value = sNeuCode
                rec2.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                ' The shift is always one year, whatever the distance between wnr and
                ' nWirtschaftsJahr; a copy across three years still moves the date by only one.
                ' DateAdd turns 29 February into 28 February.
                rec2.Fields("erstellungsdatum").Value = DateAdd(DateInterval.Year, 1, CDate(rec1.Fields("erstellungsdatum").Value))
                rec2.Fields("anwender").Value = rec1.Fields("anwender").Value
                rec2.Fields("anwendername").Value = rec1.Fields("anwendername").Value
                rec2.Fields("kommentar").Value = rec1.Fields("kommentar").Value
                rec2.Fields("gesendet").Value = rec1.Fields("gesendet").Value
                rec2.Update()
                rec2.Close()
                rec1.MoveNext()
            Loop Until rec1.EOF
        End If
        rec1.Close()

    End Sub

    Private Sub AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Click
        Dim nRow As Integer
        Dim sCode As String = ""

        ' Every listed row is selected in turn, which loads it and selects its year as wnr, the
        ' source year of the copy. So with a section filter, rows of other years are copied too.
        For nRow = 1 To grdResults.Rows.Count - 1
            grdResults.Row = nRow
            sCode = grdResults.Item(nRow, 0)
            CopyDaten(sCode)
        Next

        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")


    End Sub

    ''' <summary>
    ''' Fills grdWiesen with the stcode values of the standardbuchung rows that match scode and typ,
    ''' replacing any rows already there. It is Public, so code outside this form can call it.
    ''' </summary>
    Public Sub ladenstandardwiesen(ByVal scode As String, ByVal typ As String, ByVal gruppe As String)


        Dim myRec As New Recordset
        Dim lRow As Integer = 1
        grdWiesen.Rows.Count = 1

        myRec.Open("Select * from standardbuchung where code ='" & SqlText(scode) & "' and typ = '" & SqlText(typ) & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not myRec.EOF And Not myRec.BOF Then
            Do
                grdWiesen.AddItem("")
                grdWiesen.Item(lRow, 0) = lblCode
                grdWiesen.Item(lRow, 1) = myRec.Fields("stcode").Value
                AddDelPic(grdWiesen, lRow, 2)
                lRow = lRow + 1
                myRec.MoveNext()
            Loop Until myRec.EOF

        End If
        myRec.Close()

    End Sub

    ''' <summary>
    ''' Creates a new entry in year wnr without using the editor grids. It writes a master row for
    ''' the person chosen in cboAnwenderAuto, dated 30 days before now, one section row for every
    ''' wiesenabschnitte row passing the aktiv and gap filter, and the two measure types in punkte.
    ''' One counter numbers all child lines, sections first: three sections get Zeile 00, 01 and 02,
    ''' and the measures get 03 and 04. FindResults then refills the list and loads its first row.
    ''' </summary>
    Private Sub cmdAutomatisch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutomatisch.Click
        Dim mySelText As myTxtItem
        Dim sAnwenderCode As String = ""
        Dim sAnwendername As String = ""


        Dim rec1, rec2 As Recordset
        rec1 = New Recordset
        rec2 = New Recordset

        Dim zeile As Integer = 0
        Dim nPunkt As Integer
        Dim sZeile As String = ""
        Dim sSql As String = ""
        Dim dErstellung As Date
        Dim punkte(1) As String


        ' Nothing is written unless a person is chosen; index 0 is the empty placeholder.
        If cboAnwenderAuto.SelectedIndex > 0 Then
            mySelText = CType(cboAnwenderAuto.SelectedItem, myTxtItem)
            sAnwenderCode = mySelText.mysData
            sAnwendername = mySelText.mysShowText
        Else
            sAnwenderCode = ""
            sAnwendername = ""
            MsgBox("Bitte tragen Sie die Person ein, welche die Massnahme vorgenommen hat !", MsgBoxStyle.Information, "Person")
            Exit Sub
        End If

        ' A fresh GUID on each run, so repeated clicks create separate entries and the lookup
        ' below finds no row, which makes AddNew run.
        lblCode.Text = CreateGUID()

        'sqlstatement aufbauen
        sSql = "select * from wiesenabschnitte where aktiv = " & IstTrue(-1) & " and gap = " & IstTrue(-1)

        dErstellung = Date.Now.AddDays(-30)

        rec1.Open("Select * from massnahmen where code = '" & SqlText(lblCode.Text) & "' and wirtschaftsjahr =" & wnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rec1.EOF And rec1.BOF Then
            rec1.AddNew()
        End If

        rec1.Fields("Code").Value = lblCode.Text
        rec1.Fields("Wirtschaftsjahr").Value = wnr
        rec1.Fields("Erstellungsdatum").Value = dErstellung
        ' The comment is taken from whatever the editor's comment box holds at the time.
        rec1.Fields("kommentar").Value = rchKommentar.Text
        If cboAnwenderAuto.SelectedIndex > 0 Then
            mySelText = CType(cboAnwenderAuto.SelectedItem, myTxtItem)
            rec1.Fields("anwender").Value = mySelText.mysData
            rec1.Fields("anwendername").Value = mySelText.mysShowText
        End If
        rec1.Update()
        rec1.Close()

        'wiesen eintragen
        rec1.Open("Select * from massnahmenwiesenabschnitte where wirtschaftsjahr = " & wnr & " and code ='" & SqlText(lblCode.Text) & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        rec2.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not rec2.EOF And Not rec2.BOF Then
            Do
                rec1.AddNew()
                rec1.Fields("Code").Value = lblCode.Text
                rec1.Fields("Wirtschaftsjahr").Value = wnr
                rec1.Fields("wiesenabschnittcode").Value = rec2.Fields("Code").Value
                sZeile = CStr(zeile)
                If sZeile.Length <= 1 Then
                    rec1.Fields("Zeile").Value = "0" & sZeile
                Else
                    rec1.Fields("Zeile").Value = sZeile
                End If
                zeile = zeile + 1
                rec1.Update()
                rec2.MoveNext()
            Loop Until rec2.EOF
        End If
        rec2.Close()
        rec1.Close()


        'Punkte eintragen
        punkte(0) = "40009"
        punkte(1) = "40018"
        rec1.Open("Select * from massnahmenpunkte", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        For nPunkt = 0 To UBound(punkte)

            rec1.AddNew()
            rec1.Fields("Code").Value = lblCode.Text
            rec1.Fields("Wirtschaftsjahr").Value = wnr
            rec1.Fields("Massnahme").Value = punkte(nPunkt)
            sZeile = CStr(zeile)
            If sZeile.Length <= 1 Then
                rec1.Fields("Zeile").Value = "0" & sZeile
            Else
                rec1.Fields("Zeile").Value = sZeile
            End If
            zeile = zeile + 1
            rec1.Update()
        Next
        rec1.Close()


        fOekologischeMassnahmen.Text = "Ökologische Massnahmen - Automatisches Ausfüllen erfolgreich abgeschlossen"
        FindResults()

    End Sub

    Private Sub AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleMassnahmenDesAktullenWirtschatfsjahresLöschenToolStripMenuItem.Click

        ' The current year nWirtschaftsJahr, as the prompt names it, whatever year cboWirtschaftsjahr
        ' shows. Child tables are emptied before the master table, as in cmdDelMassnahme_Click.
        If MsgBox("Sind Sie sicher, dass Sie alle Massnahmen des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen") = MsgBoxResult.Yes Then
            conn.Execute("delete from massnahmenpunkte where Wirtschaftsjahr = " & nWirtschaftsJahr & ";")
            conn.Execute("delete from massnahmenwiesenabschnitte where Wirtschaftsjahr = " & nWirtschaftsJahr & ";")
            conn.Execute("delete from massnahmen where Wirtschaftsjahr = " & nWirtschaftsJahr & ";")

            ' The list is refreshed for wnr, which may be a different year from the one just
            ' emptied.
            MsgBox("Löschung erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Löschung Erfolgreich")
            clearfields()
            FindResults()
        End If

    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example it's
    ''' becomes it''s. Every string put into SQL on this form goes through it, while numbers such as
    ''' wnr are inserted directly.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function
End Class
