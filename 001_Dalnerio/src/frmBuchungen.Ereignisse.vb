Option Strict Off
Option Explicit On

Imports ADODB
Imports C1.Win.C1FlexGrid
Imports System.Collections.Specialized

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ' Defaults of a new booking from Einstellungen: booking type, application method, weather.
    Dim sStdBuchungsart, sStdAusbringung, sStdWitterung As String

    ' Registered in fForms while open, as the other windows are, so that FindForms keeps it to one
    ' instance.
    Public Sub New()
        InitializeComponent()
        ' The key "frmBuchungen" is the same one Dispose removes, so the registration lasts
        ' exactly as long as this instance.
        fForms.Add("frmBuchungen", "frmBuchungen", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Releases the designer components, then the base form, and only then drops the fForms entry;
    ''' the Contains check lets a repeated Dispose call pass without a second Remove.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        ' Mono closes an MDI child with a second Dispose.
        If DalnerioMod.fForms.Contains("frmBuchungen") Then DalnerioMod.fForms.Remove("frmBuchungen")
    End Sub

    ''' <summary>
    ''' Reads the booking settings, fills the lists and lists the bookings of the last year up to
    ''' today, as "Filter zurücksetzen" sets the range.
    ''' </summary>
    Private Sub frmBuchungen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As New ADODB.Recordset

        ' The main panel starts disabled while settings, lists and the first listing are loaded.
        panMain.Enabled = False
        LoadFormPos(Me)
        ' Only the first row of Einstellungen is read; with an empty table the flags keep their
        ' earlier values and the three defaults stay Nothing, so cmdNew passes Val(Nothing) = 0 as
        ' the booking type.
        rs.Open("SELECT * FROM Einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' "And" evaluates both sides, and both being False only when the recordset has at least
        ' one row, so the fields are read only then.
        If Not rs.EOF And Not rs.BOF Then
            bMKontrolle = IstNullB(rs.Fields("mittelmengenkontrolle").Value)
            bMittelhinweise = IstNullB(rs.Fields("mittelhinweise").Value)
            bKonzBerech = IstNullB(rs.Fields("konzentrationsberechnung").Value)
            bKeineStandardPer_Mas = IstNullB(rs.Fields("keinestandardper_mas_buchung").Value)
            bBuchungsnrHide = IstNullB(rs.Fields("buchungsnrhide").Value)
            sStdBuchungsart = IstNull(rs.Fields("buchungsartcode").Value)
            sStdAusbringung = IstNull(rs.Fields("ausbringungcode").Value)
            sStdWitterung = IstNull(rs.Fields("witterungscode").Value)
        End If
        rs.Close()
        ' The booking number box is hidden when the setting buchungsnrhide is set.
        txtBuchungsNr.Visible = Not bBuchungsnrHide

        ' The lists must be filled before ClearFields and the first listing, because LoadCombos
        ' also puts every filter list on its entry 0 (all).
        LoadCombos()
        ClearFields()
        ' The filter range runs from the same calendar date one year back to today, both without a
        ' time part.
        dtFilterVon.Value = DateAdd(DateInterval.Year, -1, Now.Date)
        dtFilterBis.Value = Now.Date
        FindBuchungen("", "")
    End Sub

    Private Sub frmBuchungen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When Isedited returns False the close is cancelled, so the window position is stored
        ' only when the form really closes.
        If Not Isedited() Then
            e.Cancel = True
            Exit Sub
        End If
        SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' The lists of the form: booking types (index = code, as the type handlers count them),
    ''' weather, application method, concentration, the search filters (entry 0 = all) and the
    ''' code-to-name maps of the five grids.
    ''' </summary>
    Private Sub LoadCombos()
        ' sAccess = 1 selects Access syntax, which joins strings with "&"; otherwise the SQL
        ' Server "+" is used, and Pflanzdatum is turned into text with CONVERT style 104
        ' (dd.mm.yyyy) before it is joined.
        Dim sName As String = If(sAccess = 1, "Nachname & ' ' & Vorname", "Nachname + ' ' + Vorname")
        Dim sWab As String = "SELECT Wiesenabschnitte.Code, " & If(sAccess = 1, "Wiesen.Wiesenname & ' ' & Sorten.Sortenname & ' ' & Wiesenabschnitte.Pflanzdatum", "Wiesen.Wiesenname + ' ' + Sorten.Sortenname + ' ' + CONVERT(varchar, Wiesenabschnitte.Pflanzdatum, 104)") &
            " FROM ((Wiesenabschnitte INNER JOIN Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)" &
            " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"

        cboBuchungsart.Items.Clear()
        ' The position in this array is the booking type code: "" = 0, Planung = 1 … Düngung = 5 …
        ' Dispenser = 8, the same numbering that the Choose letters in ListeBuchungen and the menu
        ' indices in NurBuchungsart_Click use.
        For Each sArt As String In {"", "Planung", "Behandlung", "Arbeit", "Ernte", "Düngung", "Herbizidbehandlung", "Fertigation", "Dispenser"}
            ' Items.Count is read before Add, so each item's data equals its own index, e.g.
            ' "Ernte" gets "4".
            cboBuchungsart.Items.Add(New mytxtItem(sArt, CStr(cboBuchungsart.Items.Count)))
        Next
        cboKonzentration.Items.Clear()
        ' Concentration entries 1 to 10 carry their own number as both text and data;
        ' cboKonzentration_SelectedIndexChanged copies the data into sKonz.
        For i As Integer = 1 To 10
            cboKonzentration.Items.Add(New mytxtItem(CStr(i), CStr(i)))
        Next
        ' An empty first entry lets these two fields stay unset; the filter lists below get an
        ' "all" entry instead.
        FillCombo(cboWitterung.Items, "", "SELECT Code, Bezeichnung FROM dwlWitterung ORDER BY Bezeichnung")
        FillCombo(cboAusbringung.Items, "", "SELECT Code, Bezeichnung FROM dwlAusbringung ORDER BY Bezeichnung")
        FillCombo(tscboAusbringungsmethode.Items, "-> Alle Ausbringungsmethoden <-", "SELECT Code, Bezeichnung FROM dwlAusbringung ORDER BY Bezeichnung")

        FillCombo(cboFilterBetrieb.Items, "<<< Alle Betriebe >>>", "SELECT Code, Firma FROM Betriebe ORDER BY Firma")
        ' The returned map (code → name) is set as the column's DataMap, so the grid stores codes
        ' but displays names; filter list and grid column come from one query.
        grdPersonen.Cols(1).DataMap = FillCombo(cboFilterPerson.Items, "<<< Alle Personen >>>", "SELECT Code, " & sName & " FROM Personen ORDER BY Nachname, Vorname")
        grdPersonen.Cols(4).DataMap = FillCombo(cboFilterTaetigkeit.Items, "<<< Alle Tätigkeiten >>>", "SELECT Code, Beschreibung FROM Tatigkeiten ORDER BY Beschreibung")
        grdMaschinen.Cols(1).DataMap = FillCombo(cboFilterMaschine.Items, "<<< Alle Maschinen >>>", "SELECT Code, Bezeichnung FROM Maschinen ORDER BY Bezeichnung")
        FillCombo(cboFilterMittel.Items, "<<< Alle Mittel >>>", "SELECT Code, Bezeichnung FROM Mittel ORDER BY Bezeichnung")
        grdWiesen.Cols(1).DataMap = FillCombo(cboFilterWiesenab.Items, "<<< Alle Wiesenabschnitte >>>", sWab)
        FillCombo(tscbowiesen.Items, "-> Alle Wiesen <-", "SELECT Code, Wiesenname FROM Wiesen ORDER BY Wiesenname")
        FillCombo(tscboeinsatzgrund.Items, "-> Alle Einsatzgründe <-", "SELECT Code, Einsatzgrund FROM Einsatzgrund ORDER BY Einsatzgrund")
        FillCombo(tscbowirkstoffgruppen.Items, "-> Alle Wirkstoffgruppen <-", "SELECT Code, Bezeichnung FROM Wirkstoffgruppe ORDER BY Bezeichnung")
        ConLoadWirkstoffe()
        FillCombo(cboVermerk.Items, "", "SELECT Vermerk, Bezeichnung FROM BuchungVermerkVorlage ORDER BY Bezeichnung")
        ' Materials have no filter list, so the two-argument overload fills a new map only for the
        ' grid column.
        grdMaterial.Cols(1).DataMap = FillCombo(New ListDictionary, "SELECT Code, Bezeichnung FROM Material ORDER BY Bezeichnung")
        LoadMittel("", "")

        ' Index 0 is the "all" entry FillCombo puts first, so every search filter starts
        ' unrestricted.
        For Each c As ComboBox In {cboFilterBetrieb, cboFilterPerson, cboFilterTaetigkeit, cboFilterMaschine, cboFilterMittel, cboFilterWiesenab}
            c.SelectedIndex = 0
        Next
        For Each t As ToolStripComboBox In {tscbowiesen, tscboeinsatzgrund, tscbowirkstoffgruppen, tscboAusbringungsmethode}
            t.SelectedIndex = 0
        Next
        ' The template list is loaded last, after all code lists exist.
        ConLoadStandardBuchung()
    End Sub

    ''' <summary>
    ''' Adds the entry sErste (when not Nothing) and one mytxtItem per row of sSql (code, text) to
    ''' the list; returns the rows as a code-to-text map for a grid column.
    ''' </summary>
    Private Function FillCombo(ByVal items As IList, ByVal sErste As String, ByVal sSql As String) As ListDictionary
        ' The map keeps the query's row order (ListDictionary keeps insertion order), so the list
        ' shows entries in the order of the ORDER BY.
        Dim ld As New ListDictionary
        items.Clear()
        ' The first entry is added in every case, with sErste as text and "" as data; an empty
        ' data value is what the filters treat as "all".
        items.Add(New mytxtItem(sErste, ""))
        FillCombo(ld, sSql)
        For Each k As DictionaryEntry In ld
            ' Text first, code second, as mytxtItem is built in LoadCombos; code is what mysData
            ' returns later.
            items.Add(New mytxtItem(k.Value, k.Key))
        Next
        Return ld
    End Function

    ''' <summary>
    ''' Reads column 0 as code and column 1 as text of every row of sSql into ld, which may already
    ''' hold entries.
    ''' </summary>
    Private Function FillCombo(ByVal ld As ListDictionary, ByVal sSql As String) As ListDictionary
        Dim rs As New ADODB.Recordset
        rs.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            ' A code that comes again is skipped, so its first row wins; ListDictionary.Add would
            ' throw on a duplicate key. Texts are trimmed, codes are not.
            If Not ld.Contains(IstNull(rs.Fields(0).Value)) Then ld.Add(IstNull(rs.Fields(0).Value), Trim(IstNull(rs.Fields(1).Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        Return ld
    End Function

    Private Sub cboKonzentration_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKonzentration.SelectedIndexChanged
        ' SelectedIndex is -1 while the list is cleared or nothing is chosen; sKonz then keeps its
        ' value.
        If cboKonzentration.SelectedIndex < 0 Then Exit Sub
        ' Only a change against the current sKonz marks the booking edited, so code that sets
        ' sKonz before selecting the same entry leaves bEdit as it is.
        If sKonz <> CType(cboKonzentration.SelectedItem, mytxtItem).mysData Then bEdit = True
        sKonz = CType(cboKonzentration.SelectedItem, mytxtItem).mysData
    End Sub

    ''' <summary>
    ''' "Neue Buchung": a booking of the default type of the settings, with its default
    ''' application method and weather; standard persons and machines unless the settings say no.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNew.Click, NeuToolStripMenuItem.Click
        ' lblCode is compared after NeueBuchung; if it did not change, no new booking was made and
        ' the defaults are not applied.
        Dim sCode As String = lblCode.Text
        ' Val turns the stored type code into a number, e.g. "2" gives a Behandlung booking.
        NeueBuchung(True, Val(sStdBuchungsart))
        If lblCode.Text = sCode Then Exit Sub
        ' Application method and weather are chosen by code after the booking exists, since
        ' NeueBuchung comes first.
        FindInCombo(cboAusbringung, sStdAusbringung)
        FindInCombo(cboWitterung, sStdWitterung)
    End Sub

    Private Sub DispenserToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DispenserToolStripMenuItem.Click
        ' 8 is the Dispenser position in the booking type list.
        NeueBuchung(True, 8)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click, BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clicks in the five booking grids: the delete picture removes the row, "+" of a product row
    ''' opens its use reasons (frmMitteleinsatzgrund).
    ''' </summary>
    Private Sub grdBuchung_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdWiesen.MouseClick, grdPersonen.MouseClick, grdMaschinen.MouseClick, grdMittel.MouseClick, grdMaterial.MouseClick
        Dim grd As C1FlexGrid = sender
        ' Column of the delete picture per grid: sections 7, persons and material 6, machines 5,
        ' products 12.
        Dim nDel As Integer = If(grd Is grdWiesen, 7, If(grd Is grdPersonen Or grd Is grdMaterial, 6, If(grd Is grdMaschinen, 5, 12)))

        ' Row 0 is the header; a click there or with no current row does nothing.
        If grd.Row < 1 Or grd.MouseRow < 1 Then Exit Sub
        ' Column 11 holds the "+" that getMittel writes; a row without a product code does not
        ' open the dialog.
        If grd Is grdMittel AndAlso grd.MouseCol = 11 AndAlso IstNull(grdMittel(grd.Row, 1)) <> "" Then
            Dim fE As New frmMitteleinsatzgrund
            Dim rs As New ADODB.Recordset
            Dim cmd As New ADODB.Command
            ' The dialog gets the product code in lblmittel and the cell's displayed text in its
            ' title.
            fE.lblmittel.Text = grdMittel(grd.Row, 1)
            fE.Text = fE.Text & " - " & grdMittel.GetCellRange(grd.Row, 1).DataDisplay
            cmd.ActiveConnection = conn
            cmd.CommandText = "SELECT Code, Einsatzgrundcode FROM BuchungMittelEinsatzgrund WHERE (Buchungsnr = ?) AND (Wirtschaftsjahr = ?) AND (Mittelcode = ?)"
            ' The parameters are appended in the order of the ? in the query: booking number,
            ' business year, product code.
            cmd.Parameters.Append(cmd.CreateParameter("nr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(Val(txtBuchungsNr.Text))))
            cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(Val(txtWirtschaftsjahr.Text))))
            cmd.Parameters.Append(cmd.CreateParameter("mittel", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, IstNull(grdMittel(grd.Row, 1))))
            rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            ' Keeps only the header row before the stored reasons are added.
            fE.grdMittelEinsatzgrund.Rows.Count = 1
            Do While Not rs.EOF
                fE.grdMittelEinsatzgrund.AddItem("")
                ' Column 1 takes the reason code, column 3 the row's Code, column 2 the delete
                ' picture.
                fE.grdMittelEinsatzgrund(fE.grdMittelEinsatzgrund.Rows.Count - 1, 1) = IstNull(rs.Fields("Einsatzgrundcode").Value)
                fE.grdMittelEinsatzgrund(fE.grdMittelEinsatzgrund.Rows.Count - 1, 3) = IstNull(rs.Fields("Code").Value)
                fE.grdMittelEinsatzgrund.SetCellImage(fE.grdMittelEinsatzgrund.Rows.Count - 1, 2, fE.picDelete.Image)
                rs.MoveNext()
            Loop
            rs.Close()
            fE.ShowDialog()
            ' The booking counts as edited after the dialog closes, whatever was done in it.
            bEdit = True
        ElseIf grd.MouseCol = nDel Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", vbQuestion + vbYesNo, "Löschen...") <> vbYes Then Exit Sub
            ' For a product row an empty set of reasons is passed to SaveBuchungMittelEinsatzgrund
            ' for its code, which is read before RemoveItem takes the row away.
            If grd Is grdMittel Then SaveBuchungMittelEinsatzgrund(IstNull(grd(grd.Row, 1)), 1, New Dictionary(Of String, String))
            grd.RemoveItem(grd.Row)
            ' All five sums are recomputed, since this handler serves every grid.
            CalcWiesen()
            CalcPersonen()
            CalcMaschinen()
            CalcMittel()
            CalcMaterial()
            bEdit = True
        End If
    End Sub

    Private Sub StundensummeAnzeigenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StundensummeAnzeigenToolStripMenuItem.Click
        Dim dSumme As Double = 0
        For i As Integer = 1 To grdPersonen.Rows.Count - 1
            ' Column 3 holds hours; empty cells are taken through IstNullN, e.g. 1.5 and 2.25 give
            ' "3.75" with the two decimals of N2.
            dSumme += IstNullN(grdPersonen(i, 3))
        Next
        MsgBox("Stundensumme: " & Format(dSumme, "N2"), MsgBoxStyle.Information, "Stundensumme")
    End Sub

    Private Sub StickstoffeinsatzToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StickstoffeinsatzToolStripMenuItem.Click
        datesStickstoff()
    End Sub

#Region "Buchungsvorlagen, Standard Mittel und Material"

    Private Sub BuchungsvorlagenToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuchungsvorlagenToolStripMenuItem.DropDownOpening
        ' The template list is reloaded on each opening so that new and deleted templates show;
        ' entry 0 is selected, which StandardLoeschen treats as nothing chosen.
        ConLoadStandardBuchung()
        tconcbobuchungstandard.ComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' "Vorlage erstellen": the booking's type, sections, persons and machines as one template of
    ''' group B, which "Vorlage laden" (StandardInsert) puts into a booking.
    ''' </summary>
    Private Sub VorlageErstellenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VorlageErstellenToolStripMenuItem.Click
        Dim sBez As String
        ' One GUID serves as Code for all rows of the template, so loading or deleting by that
        ' code handles the whole template.
        Dim sGUID As String = CreateGUID()
        ' Only the sections grid is checked; a template needs at least one data row there.
        If grdWiesen.Rows.Count < 2 Then
            MsgBox("Bevor Sie eine Standardbuchung speichern können, müssen zuerst Wiesenabschnitte eingetragen werden !", vbInformation, "Standard Speichern")
            Exit Sub
        End If
        sBez = InputBox("Bitte geben Sie eine Bezeichnung für die Standardbuchung ein ?", "Bezeichnung für Standardbuchung")
        ' InputBox returns "" on cancel as well as for an empty name, and both end here.
        If sBez = "" Then Exit Sub
        ' The row types W (sections), P (persons) and MA (machines) are all stored under group
        ' "B".
        speichernstandardwiesen(sBez, sGUID, "W", "B")
        speichernstandardpersonen(sBez, sGUID, "P", "B")
        speichernstandardmaschinen(sBez, sGUID, "MA", "B")
    End Sub

    Private Sub VorlageLöschenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VorlageLöschenToolStripMenuItem.Click
        StandardLoeschen(tconcbobuchungstandard)
        ConLoadStandardBuchung()
    End Sub

    ''' <summary>
    ''' Deletes all rows of the template chosen in the list, as the per-grid "Standard löschen" do.
    ''' </summary>
    Private Sub StandardLoeschen(ByVal cbo As ToolStripComboBox)
        Dim myt As mytxtItem
        ' Index 0 is the list's first entry, so a template must be chosen from index 1 on.
        If cbo.ComboBox.SelectedIndex < 1 Then Exit Sub
        myt = CType(cbo.ComboBox.SelectedItem, mytxtItem)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        ' Removes every row with this code, i.e. all rows of the template; the "Delete *" form is
        ' Access syntax.
        cmd.CommandText = "Delete * from standardbuchung where code = ?"
        ' A Nothing data value is passed as "" so the parameter always has a string.
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(myt.mysData, "")))
        cmd.Execute()
        MsgBox("Standardbuchung " & myt.mysShowText & " erfolgreich gelöscht !", MsgBoxStyle.Information, "Standard löschen")
    End Sub

    Private Sub ctxMaterial_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxMaterial.Opening
        ' As with the booking templates, the material list is reloaded on each opening and put on
        ' entry 0.
        ConLoadStandardMaterial()
        conCboMaterialStandard.ComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Product (typ PFL) and material (typ M) templates hold the codes of the grid rows; loading
    ''' one puts them in as the selection windows do (SetMittel, SetMaterial).
    ''' </summary>
    Private Sub SaveStandardMittelMaterial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveStandardMittel.Click, SaveStandardMaterial.Click
        ' The menu item that was clicked picks the grid: products or material.
        Dim grd As C1FlexGrid = If(sender Is SaveStandardMittel, grdMittel, grdMaterial)
        Dim sBez As String
        Dim sGUID As String = CreateGUID()
        Dim rs As New ADODB.Recordset

        ' Only the header row means there is nothing to store.
        If grd.Rows.Count < 2 Then
            MsgBox("Bevor Sie eine Standardbuchung speichern können, müssen zuerst " & If(grd Is grdMittel, "Mittel", "Material") & " eingetragen werden !", MsgBoxStyle.Information, "Standard Speichern")
            Exit Sub
        End If
        sBez = InputBox("Bitte geben Sie eine Bezeichnung für die Standardbuchung ein ?", "Bezeichnung für Standardbuchung")
        If sBez = "" Then Exit Sub
        ' A forward-only recordset with a pessimistic lock serves only to add rows with AddNew.
        rs.Open("Select * from standardbuchung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For i As Integer = 1 To grd.Rows.Count - 1
            ' Storing stops at the first row without a code, so with codes A, "", B only A is
            ' stored.
            If IstNull(grd(i, 1)) = "" Then Exit For
            rs.AddNew()
            ' Each row stores the template's GUID and name, the type PFL or M, an empty group and
            ' the grid row's code in stcode.
            rs.Fields("Code").Value = sGUID
            rs.Fields("Bezeichnung").Value = sBez
            rs.Fields("Typ").Value = If(grd Is grdMittel, "PFL", "M")
            rs.Fields("Gruppe").Value = ""
            rs.Fields("stcode").Value = grd(i, 1)
            rs.Update()
        Next
        rs.Close()
    End Sub

    Private Sub LoadStandardMittelMaterial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadStandardMittel.Click, LoadStandardMaterial.Click
        ' The clicked menu item picks the template list: products or material.
        Dim cbo As ToolStripComboBox = If(sender Is LoadStandardMittel, conCboMittelStandard, conCboMaterialStandard)
        Dim sCodes As String = ""
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command

        If cbo.ComboBox.SelectedIndex < 1 Then
            MsgBox("Es wurde keine Standardbuchung ausgewählt !", MsgBoxStyle.Information, "Auswahl")
            Exit Sub
        End If
        cmd.ActiveConnection = conn
        cmd.CommandText = "Select stcode from standardbuchung where code = ?"
        ' mysData of the chosen entry is the template's Code, the GUID written when it was saved.
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, CType(cbo.ComboBox.SelectedItem, mytxtItem).mysData))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            ' Codes are joined with a line feed after each, e.g. X and Y give "X" vbLf "Y" vbLf,
            ' the list form SetMittel and SetMaterial take.
            sCodes &= IstNull(rs.Fields("stcode").Value) & vbLf
            rs.MoveNext()
        Loop
        rs.Close()
        ' A template without rows leaves the grid as it was.
        If sCodes = "" Then Exit Sub
        If cbo Is conCboMittelStandard Then
            ' The grid is cut back to its header first, so the template replaces the rows instead
            ' of adding to them.
            grdMittel.Rows.Count = 1
            ' Products are set with the current concentration sKonz; material gets 0 as its second
            ' argument.
            SetMittel(sCodes, Val(sKonz), "")
        Else
            grdMaterial.Rows.Count = 1
            SetMaterial(sCodes, 0)
        End If
    End Sub

    Private Sub DelStandardMittel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DelStandardMittel.Click
        StandardLoeschen(conCboMittelStandard)
        ' Only the product template list is reloaded after deleting.
        ConLoadStandardMittel()
    End Sub

#End Region

#Region "Mittel in die Buchung"

    ''' <summary>
    ''' Fills product row nRow for the product sMittelCode: price of the business year, dose per hl
    ''' (the product's dose times the concentration dKonz) and per ha, unit, concentration, the
    ''' quantity from the dose per hl (bHl) or per ha, its cost, and the use reasons of the product
    ''' in this booking, after storing sEinsatzgrundCode as one of them.
    ''' </summary>
    Private Sub getMittel(ByVal sMittelCode As String, ByVal nRow As Integer, ByVal dKonz As Decimal, ByVal sEinsatzgrundCode As String, ByVal bHl As Boolean, ByVal sArt As String)
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command

        ' A concentration of 0 counts as 1, so the dose per hl is not zeroed.
        If dKonz = 0 Then dKonz = 1
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Mittel.Einsatzmenge_hl, Mittel.Einsatzmenge_ha, Einheiten.Bezeichnung AS Einheit FROM (Mittel LEFT OUTER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) WHERE (Mittel.Code = ?)"
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sMittelCode, "")))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' With no product of that code the row is left unchanged.
        If rs.EOF And rs.BOF Then
            rs.Close()
            Exit Sub
        End If
        ' Dose per hl is the product's dose times the concentration, e.g. 0.2 at concentration 3
        ' gives 0.6; the dose per ha is taken as stored.
        grdMittel(nRow, 3) = IstNullN(rs.Fields("Einsatzmenge_hl").Value) * dKonz
        grdMittel(nRow, 4) = IstNullN(rs.Fields("Einsatzmenge_ha").Value)
        grdMittel(nRow, 5) = IstNull(rs.Fields("Einheit").Value)
        rs.Close()

        cmd = New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Preis FROM JahrMittelKosten WHERE (Mittelcode = ?) AND (Wirtschaftsjahr = ?)"
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sMittelCode, "")))
        ' The price is looked up for nWirtschaftsJahr, not the year in txtWirtschaftsjahr.
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' With no price for that year the price is 0.
        grdMittel(nRow, 2) = If(rs.EOF, 0, IstNullN(rs.Fields("Preis").Value))
        rs.Close()

        grdMittel(nRow, 6) = dKonz
        ' Columns 6, 9 and 11 get the concentration, "L." and the "+" that grdBuchung_MouseClick
        ' opens the reasons on.
        grdMittel(nRow, 9) = "L."
        grdMittel(nRow, 11) = "+"
        ' The quantity starts at 0 and stays so when the booking has no total area.
        grdMittel(nRow, 7) = 0
        ' calcmenge gets the dose per hl (column 3) when bHl is set, else the dose per ha (column
        ' 4), together with that column number.
        If IstNullN(lblGesamtFlaeche.Text) > 0 Then calcmenge(grdMittel(nRow, If(bHl, 3, 4)), nRow, If(bHl, 3, 4))
        ' Cost = quantity × price, e.g. 12.5 × 8 = 100; empty cells count through IstNullN.
        grdMittel(nRow, 8) = IstNullN(grdMittel(nRow, 7)) * IstNullN(grdMittel(nRow, 2))

        If IstNull(sEinsatzgrundCode) <> "" Then
            Dim ldd As New Dictionary(Of String, String)
            ' A new reason is stored under key "1" in the dictionary passed to
            ' SaveBuchungMittelEinsatzgrund.
            ldd.Add("1", sEinsatzgrundCode)
            SaveBuchungMittelEinsatzgrund(sMittelCode, 1, ldd)
        End If
        ' Column 10 is read back from the database, so it shows every reason stored for this
        ' product in the booking, not only sEinsatzgrundCode.
        grdMittel(nRow, 10) = Einsatzgruende(sMittelCode)
    End Sub

    ''' <summary>
    ''' The use reasons of product sMittelcode in this booking, joined with "; " as SaveBuchung
    ''' stores them.
    ''' </summary>
    Private Function Einsatzgruende(ByVal sMittelcode As String) As String
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim sErg As String = ""
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Einsatzgrund FROM BuchungMittelEinsatzgrund WHERE (Buchungsnr = ?) AND (Wirtschaftsjahr = ?) AND (Mittelcode = ?)"
        ' Booking number and year come from the text boxes; Val gives 0 for an empty box.
        cmd.Parameters.Append(cmd.CreateParameter("nr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(Val(txtBuchungsNr.Text))))
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(Val(txtWirtschaftsjahr.Text))))
        cmd.Parameters.Append(cmd.CreateParameter("mittel", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sMittelcode, "")))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            ' Each name is prefixed with "; " and Mid drops the first two characters: "A" and "B"
            ' give "; A; B", returned as "A; B"; with no rows the result is "".
            sErg &= "; " & IstNull(rs.Fields("Einsatzgrund").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        Return Mid(sErg, 3)
    End Function

#End Region

#Region "Schnellfilter der Buchungsliste"

    ''' <summary>
    ''' Lists the bookings of nWirtschaftsJahr that meet sBedingung (a condition on Buchung whose ?
    ''' take werte in order) and loads the first, as FilterBuchungsart does.
    ''' </summary>
    Private Sub ListeBuchungen(ByVal sBedingung As String, ByVal ParamArray werte() As Object)
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim i As Integer = 1

        ' When Isedited returns False the current list and booking stay as they are.
        If Not Isedited() Then Exit Sub
        cmd.ActiveConnection = conn
        ' The year parameter comes first, so the ? in sBedingung take the values of werte after
        ' it, in their order.
        cmd.CommandText = "SELECT Code AS BCode, Buchungsnr AS Nr, Buchungsdatum AS Datum, BuchungsartCode, Wirtschaftsjahr AS WJahr, Vermerk FROM Buchung" &
            " WHERE (Wirtschaftsjahr = ?)" & If(sBedingung = "", "", " AND " & sBedingung) & " ORDER BY Buchungsdatum DESC, Buchungsnr DESC"
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        For Each w As Object In werte
            ' Dates go in as adDate; every other value is passed as text through IstNull.
            If TypeOf w Is Date Then
                cmd.Parameters.Append(cmd.CreateParameter("w", DataTypeEnum.adDate, ParameterDirectionEnum.adParamInput, 8, w))
            Else
                cmd.Parameters.Append(cmd.CreateParameter("w", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, IstNull(w)))
            End If
        Next

        ' Keeps only the header row before the found bookings are added.
        grdResults.Rows.Count = 1
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            grdResults.AddItem("")
            grdResults.Item(i, 0) = rs.Fields("BCode").Value
            grdResults.Item(i, 1) = rs.Fields("Nr").Value
            grdResults.Item(i, 2) = rs.Fields("Datum").Value
            ' Choose maps type codes 1 to 8 to P, B, A, E, D, H, F, Di; for 0 or any code outside
            ' 1 to 8 it returns Nothing and the cell stays empty.
            grdResults.Item(i, 3) = Choose(Val(IstNull(rs.Fields("BuchungsartCode").Value)), "P", "B", "A", "E", "D", "H", "F", "Di")
            grdResults.Item(i, 4) = rs.Fields("WJahr").Value
            grdResults.Item(i, 5) = IstNull(rs.Fields("Vermerk").Value)
            i = i + 1
            rs.MoveNext()
        Loop
        rs.Close()
        ' The first booking of the list is loaded by its number (column 1) and year (column 4).
        If grdResults.Rows.Count > 1 Then LoadBuchung(grdResults(1, 1), grdResults(1, 4))
        lblGesamtSuche.Text = grdResults.Rows.Count - 1 & " Buchungen vorhanden"
        ' Both tab controls go back to their first page after a listing.
        docPersonen.SelectedIndex = 0
        docMaterial.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' "EXISTS (SELECT * FROM sFrom WHERE rows of sTabelle belong to the booking AND sWo)".
    ''' </summary>
    Private Function InBuchung(ByVal sTabelle As String, ByVal sFrom As String, ByVal sWo As String) As String
        ' sTabelle names the table whose number and year are matched to the outer Buchung row,
        ' while sFrom may be a join; e.g. InBuchung("BuchungMittel", "BuchungMittel", "") gives
        ' EXISTS (SELECT * FROM BuchungMittel WHERE BuchungMittel.Buchungsnr = Buchung.Buchungsnr
        ' AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr).
        Return "EXISTS (SELECT * FROM " & sFrom & " WHERE " & sTabelle & ".Buchungsnr = Buchung.Buchungsnr AND " & sTabelle & ".Wirtschaftsjahr = Buchung.Wirtschaftsjahr" & If(sWo = "", "", " AND " & sWo) & ")"
    End Function

    Private Sub NurBuchungsart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NurPlanungenAnzeigenToolStripMenuItem.Click, NurBehandlungenAnzeigenToolStripMenuItem.Click, NurArbeitsbuchungenAnzeigenToolStripMenuItem.Click, NurErnteAnzeigenToolStripMenuItem.Click, NurDüngungenAnzeigenToolStripMenuItem.Click, NurHerbizidbehAnzeigenToolStripMenuItem.Click
        ' The position of the clicked item plus 1 is the type code: Planungen 0 + 1 = 1 up to
        ' Herbizidbehandlungen 5 + 1 = 6.
        FilterBuchungsart(CStr(Array.IndexOf({NurPlanungenAnzeigenToolStripMenuItem, NurBehandlungenAnzeigenToolStripMenuItem, NurArbeitsbuchungenAnzeigenToolStripMenuItem, NurErnteAnzeigenToolStripMenuItem, NurDüngungenAnzeigenToolStripMenuItem, NurHerbizidbehAnzeigenToolStripMenuItem}, sender) + 1))
    End Sub

    Private Sub AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem.Click
        ' An empty condition lists every booking of the business year.
        ListeBuchungen("")
    End Sub

    Private Sub KeinEinsatzgrundInBuchungToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeinEinsatzgrundInBuchungToolStripMenuItem.Click
        ' As SaveBuchung asks for it: every product of a booking that is not a fertilising one.
        ListeBuchungen("(BuchungsartCode <> '5') AND " & InBuchung("BuchungMittel", "BuchungMittel", "(BuchungMittel.EinsatzgrundCode IS NULL OR BuchungMittel.EinsatzgrundCode = '')"))
    End Sub

    Private Sub KeineGeräteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeineGeräteToolStripMenuItem.Click
        ' NOT EXISTS keeps the bookings without any machine row.
        ListeBuchungen("NOT " & InBuchung("BuchungMaschinen", "BuchungMaschinen", ""))
    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        ' Bookings with at least one section row whose hl is empty or 0.
        ListeBuchungen(InBuchung("BuchungWiesenabschnitte", "BuchungWiesenabschnitte", "(BuchungWiesenabschnitte.hl IS NULL OR BuchungWiesenabschnitte.hl = 0)"))
    End Sub

    Private Sub KeineFlaecheToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeineFlaecheToolStripMenuItem.Click
        ' Bookings with at least one section row whose area is empty or 0.
        ListeBuchungen(InBuchung("BuchungWiesenabschnitte", "BuchungWiesenabschnitte", "(BuchungWiesenabschnitte.Flaeche IS NULL OR BuchungWiesenabschnitte.Flaeche = 0)"))
    End Sub

    Private Sub inaktiveWAB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles inaktiveWAB.Click
        ' The join reaches the section's Aktiv flag; empty counts as inactive.
        ListeBuchungen(InBuchung("BuchungWiesenabschnitte", "(BuchungWiesenabschnitte INNER JOIN Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)",
                                 "(Wiesenabschnitte.Aktiv = 0 OR Wiesenabschnitte.Aktiv IS NULL)"))
    End Sub

    Private Sub DoppelteWiesenabschnitteInBuchungToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DoppelteWiesenabschnitteInBuchungToolStripMenuItem.Click
        ' Grouping the booking's section rows by section code, HAVING COUNT(*) > 1 finds a section
        ' entered twice in one booking.
        ListeBuchungen("EXISTS (SELECT BuchungWiesenabschnitte.WiesenabschnittCode FROM BuchungWiesenabschnitte WHERE BuchungWiesenabschnitte.Buchungsnr = Buchung.Buchungsnr AND BuchungWiesenabschnitte.Wirtschaftsjahr = Buchung.Wirtschaftsjahr" &
                       " GROUP BY BuchungWiesenabschnitte.WiesenabschnittCode HAVING COUNT(*) > 1)")
    End Sub

    Private Sub BuchungenMitKonzentration1ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuchungenMitKonzentration1ToolStripMenuItem.Click
        ListeBuchungen("(Konzentration > 1)")
    End Sub

    Private Sub BuchungenMitBienengefährlichenMittelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuchungenMitBienengefährlichenMittelToolStripMenuItem.Click
        ' IstTrue(True) supplies the value that Bienengefahr is compared with for a true flag.
        ListeBuchungen(InBuchung("BuchungMittel", "(BuchungMittel INNER JOIN Mittel ON BuchungMittel.Mittelcode = Mittel.Code)", "(Mittel.Bienengefahr = " & IstTrue(True) & ")"))
    End Sub

    Private Sub BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem.Click
        ' The booking takes the gross area of sections with markflaeche, else their area (getWiesen).
        ListeBuchungen(InBuchung("BuchungWiesenabschnitte", "(BuchungWiesenabschnitte INNER JOIN Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)",
                                 "((Wiesenabschnitte.markflaeche = " & IstTrue(True) & " AND BuchungWiesenabschnitte.Flaeche <> Wiesenabschnitte.Bruttoflaeche)" &
                                 " OR ((Wiesenabschnitte.markflaeche = 0 OR Wiesenabschnitte.markflaeche IS NULL) AND BuchungWiesenabschnitte.Flaeche <> Wiesenabschnitte.Flaeche))"))
    End Sub

    Private Sub BuchungnachWiesenfiltern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuchungnachWiesenfiltern.Click
        ' Index 0 is "all sections"; a section must be chosen.
        If tscbowiesen.SelectedIndex < 1 Then Exit Sub
        ' The three ? after the year take the start date, end date and section code in this order;
        ' BETWEEN includes both dates, and .Date drops any time part.
        ListeBuchungen("(Buchungsdatum BETWEEN ? AND ?) AND " & InBuchung("BuchungWiesenabschnitte", "(BuchungWiesenabschnitte INNER JOIN Wiesenabschnitte ON BuchungWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)", "(Wiesenabschnitte.WiesenCode = ?)"),
                       dtFilterVon.Value.Date, dtFilterBis.Value.Date, CType(tscbowiesen.SelectedItem, mytxtItem).mysData)
    End Sub

    Private Sub Buchungenancheinsatzgruendenfiltern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Buchungenancheinsatzgruendenfiltern.Click
        ' Index 0 is "all reasons"; a reason must be chosen.
        If tscboeinsatzgrund.SelectedIndex < 1 Then Exit Sub
        ListeBuchungen("(Buchungsdatum BETWEEN ? AND ?) AND " & InBuchung("BuchungMittelEinsatzgrund", "BuchungMittelEinsatzgrund", "(BuchungMittelEinsatzgrund.Einsatzgrundcode = ?)"),
                       dtFilterVon.Value.Date, dtFilterBis.Value.Date, CType(tscboeinsatzgrund.SelectedItem, mytxtItem).mysData)
    End Sub

#End Region

#Region "Weitere Fenster"

    ' The registers of the menu "Zählung/Blüh-Ernte/Öko. Massnahm." open as the main menu opens them.
    Private Sub tsZaehlung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsZaehlung.Click
        frmMain.AuszählungenDigitalesSpritzheftToolStripMenuItem.PerformClick()
    End Sub

    Private Sub BlühbeginnEndeErntebeginnToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlühbeginnEndeErntebeginnToolStripMenuItem.Click
        frmMain.ErnteBlühbeginnToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ÖkologischeMassnahmenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ÖkologischeMassnahmenToolStripMenuItem.Click
        frmMain.ÖkologischeMassnahmenToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ErntegängeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ErntegängeToolStripMenuItem.Click
        frmMain.ErntegängeToolStripMenuItem.PerformClick()
    End Sub

#End Region

#Region "Drucken"

    ''' <summary>
    ''' "Arbeitsauftrag Drucken": the work order of the saved booking on the full layout, with the
    ''' data of the small one ("Planung Drucken").
    ''' </summary>
    Private Sub DruckenToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DruckenToolStripMenuItem1.Click
        ' The work order is printed only for a booking that exists in Buchung under the year and
        ' number shown.
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Code FROM Buchung WHERE (Wirtschaftsjahr = ?) AND (Buchungsnr = ?)"
        cmd.Parameters.Append(cmd.CreateParameter("jahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(Val(txtWirtschaftsjahr.Text))))
        cmd.Parameters.Append(cmd.CreateParameter("nr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, CInt(Val(txtBuchungsNr.Text))))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF And rs.BOF Then
            rs.Close()
            MsgBox("Bitte speichern Sie zuerst die Buchung", MsgBoxStyle.Information, "Buchung speichern")
            Exit Sub
        End If
        rs.Close()
        Try
            ' getdatenaauftrag supplies the data; a ListLabelException ends printing without a
            ' message.
            LL.DataSource = getdatenaauftrag()
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\Arbeitsauftrag.lst", 0, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, "Arbeitsauftrag", 1)
        Catch ex As evrilix.ListLabel13.ListLabelException
        End Try
    End Sub

    ''' <summary>
    ''' "Auflistung Buchungen ausdrucken": the bookings of the list as it is shown (number, date,
    ''' type, year, note).
    ''' </summary>
    Private Sub AuflistungBuchungenAusdruckenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AuflistungBuchungenAusdruckenToolStripMenuItem.Click
        Dim ds As New DataSet
        ' All five columns are untyped, so the values go in as the grid holds them.
        Dim dt As DataTable = ds.Tables.Add("Buchungen")
        For Each sSpalte As String In {"Buchungsnr", "Buchungsdatum", "Buchungsart", "Wirtschaftsjahr", "Vermerk"}
            dt.Columns.Add(sSpalte)
        Next
        For i As Integer = 1 To grdResults.Rows.Count - 1
            ' The type is the letter code of the list (P, B, …), as ListeBuchungen wrote it.
            dt.Rows.Add(grdResults(i, 1), grdResults(i, 2), grdResults(i, 3), grdResults(i, 4), grdResults(i, 5))
        Next
        Try
            LL.DataSource = ds
            ' Print opens a preview with the window's title as the job name; a ListLabelException
            ' is caught and ignored.
            LL.Print(0, evrilix.ListLabel13.LlProject.List, sAppPath & "\reports\AuflistungBuchungen.lst", 0, evrilix.ListLabel13.LlPrintMode.Preview, evrilix.ListLabel13.LlBoxType.StandardWait, Me.Handle, Me.Text, 1)
        Catch ex As evrilix.ListLabel13.ListLabelException
        End Try
    End Sub

#End Region

End Class
