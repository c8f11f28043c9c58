' Helper handlers for the booking form that fill in or recalculate grid values. They spread a
' user-entered hectolitre total across the listed meadow sections by water volume, delete a
' booking with its child rows, and pre-fill default staff and machines for the chosen booking
' type. They also add grid rows, shift the booking date by key, and convert agent amounts between
' per-area, per-hl and total figures. Most of them read and write fixed column indexes of the
' grids and set bEdit afterwards.
Imports System.Data.SqlTypes
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command

Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    Private Sub lblGesamthl_DoubleClick(sender As Object, e As EventArgs) Handles lblGesamthl.DoubleClick

        Dim gesamthl As Single = 0


        Dim sWert As String = ""
        Dim hlhelp As Single = 0

        ' The prompt offers gesamthl, which is 0 here, as its default; IstNull turns a cancelled
        ' or empty reply into a string that the next line rejects.
        sWert = IstNull(InputBox("Bitte geben Sie die gesamten Hl an, welche Sie für diese Planung/Behandlung verwenden möchten !", "Eingabe Gesamt Hl", gesamthl))


        If sWert = "" Or Not IsNumeric(sWert) Then Exit Sub

        If CDbl(sWert) > 0 Then
            Dim rsWe As New Recordset
            Dim i As Integer
            Dim j As Integer

            ' The first pass sums the water volume of every listed section, because each section's
            ' share in the second pass needs that full total.
            For i = 1 To grdWiesen.Rows.Count - 1
                ' Stops at the first row with no section code, so rows below a blank one are
                ' ignored in both passes.
                If IstNull(grdWiesen.Item(i, 1)) = "" Then Exit For
                rsWe.Open("SELECT * FROM wiesenabschnitte WHERE Code = '" & Replace(IstNull(grdWiesen.Item(i, 1)), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                hlhelp += IstNullN(rsWe.Fields("wassermenge").Value)
                rsWe.Close()
            Next i

            For j = 1 To grdWiesen.Rows.Count - 1
                If IstNull(grdWiesen.Item(j, 1)) = "" Then Exit For
                rsWe.Open("SELECT * FROM wiesenabschnitte WHERE Code = '" & Replace(IstNull(grdWiesen.Item(j, 1)), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

                ' The entered total is passed as a string and converted to Single; the section
                ' receives its proportional share of it.
                grdWiesen.Item(j, 5) = hl_aufteilung(sWert, hlhelp, IstNullN(rsWe.Fields("Wassermenge").Value))
                ' Column 6 is column 5 divided by column 2 times 10000, e.g. 125 on 2500 gives
                ' 500; rows with 0 in column 2 keep their old column 6.
                If grdWiesen.Item(j, 2) <> 0 Then grdWiesen.Item(j, 6) = grdWiesen.Item(j, 5) / grdWiesen.Item(j, 2) * 10000
                rsWe.Close()
            Next j

            ' Grid totals are refreshed first, then the agent amounts are recomputed from the new
            ' hectolitre figures.
            CalcWiesen()
            NeuberechnungMittelHl()
        End If
    End Sub

    ''' <summary>
    ''' Returns sNeuhl times the fraction w_hl / sAlthl, taking a detour through a percentage: with
    ''' a new total of 500, an old sum of 200 and a section value of 50, auf = 100 / (200 / 50) = 25
    ''' and the result is 500 / 100 * 25 = 125.
    ''' </summary>
    Public Function hl_aufteilung(sNeuhl As Single, sAlthl As Single, w_hl As Single) As Single

        Dim auf As Single

        auf = 100 / (sAlthl / w_hl)

        Return sNeuhl / 100 * auf
    End Function


    Private Sub cmdDelBuchung_Click(sender As Object, e As EventArgs) Handles cmdDelBuchung.Click, BuchungLöschenToolStripMenuItem.Click

        Dim sBuchungsnr As Integer
        Dim sWirtschaftsjahr As Integer

        ' A row count of 1 means only the header row is present, so there is nothing to delete.
        If grdResults.Rows.Count = 1 Then Exit Sub
        If grdResults.Row <= 0 Then Exit Sub

        sBuchungsnr = grdResults(grdResults.Row, 1)
        sWirtschaftsjahr = grdResults(grdResults.Row, 4)

        If MsgBox("Wollen Sie die Buchung Nr. " & grdResults(grdResults.Row, 1) & "/" & grdResults(grdResults.Row, 4) & " wirklich löschen?", vbQuestion Or vbYesNo, "Löschen...") <> vbYes Then Exit Sub
        ' Child rows are keyed by booking number and business year and are removed before the
        ' booking row itself.
        conn.Execute("DELETE FROM buchungmaschinen WHERE Buchungsnr = " & sBuchungsnr & " and wirtschaftsjahr =" & sWirtschaftsjahr)
        conn.Execute("DELETE FROM buchungmittel WHERE Buchungsnr = " & sBuchungsnr & " and wirtschaftsjahr =" & sWirtschaftsjahr)
        conn.Execute("delete from buchungmitteleinsatzgrund where buchungsnr =" & sBuchungsnr & " and wirtschaftsjahr =" & sWirtschaftsjahr)
        conn.Execute("DELETE FROM buchungmaterial WHERE Buchungsnr = " & sBuchungsnr & " and wirtschaftsjahr =" & sWirtschaftsjahr)
        conn.Execute("DELETE FROM buchungwiesenabschnitte WHERE Buchungsnr = " & sBuchungsnr & " and wirtschaftsjahr =" & sWirtschaftsjahr)
        conn.Execute("DELETE FROM buchungpersonen WHERE Buchungsnr = " & sBuchungsnr & " and wirtschaftsjahr =" & sWirtschaftsjahr)

        ' The main booking row is deleted by its Code from column 0 rather than by number and
        ' year.
        conn.Execute("DELETE FROM buchung WHERE Code = '" & Replace(IstNull(grdResults(grdResults.Row, 0)), "'", "''") & "'")
        grdResults.RemoveItem(grdResults.Row)

        ' With only the header left the fields are cleared; otherwise the booking in the row the
        ' grid now has selected is loaded.
        If grdResults.Rows.Count <= 1 Then
            ClearFields()
        Else
            LoadBuchung(grdResults(grdResults.Row, 1), grdResults(grdResults.Row, 4))
        End If
    End Sub

    Private Sub cmdStandardPEMA_Click(sender As Object, e As EventArgs) Handles cmdStandardPEMA.Click
        standardclick()
    End Sub
    Private Sub standardclick()
        Dim rsStandard As Recordset = New Recordset
        Dim code As mytxtItem
        Dim personencode As String
        Dim maschinencode As String
        Dim sCodesStamm As String = ""
        maschinencode = ""
        Dim icount As Integer = 1
        Dim sTaetigkeit As String = ""
        Dim std As String
        Dim mycode As String = ""
        Dim stdsc As Integer = 1

        ' sAccess = 1 selects persons whose standard flag is -1; any other value selects those
        ' with 1.
        If sAccess = 1 Then
            stdsc = -1
        Else
            stdsc = 1
        End If


        ' Index 0 counts as no booking type, which leaves std empty so no activity or letter is
        ' set below.
        If cboBuchungsart.SelectedIndex > 0 Then

            code = cboBuchungsart.SelectedItem
            std = code.mysData
        Else
            std = ""
        End If
        Dim stdLetter As String = ""


        ' Each known type code maps to a fixed activity description, whose code becomes the
        ' person's activity, and to a letter that picks matching default machines.
        If std = "2" Then 'Mittelausbringung
            'Suche Tätigkeit
            rsStandard.Open("Select * from tatigkeiten where Beschreibung ='Pflanzenschutz'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rsStandard.EOF = False And rsStandard.BOF = False Then sTaetigkeit = rsStandard.Fields("code").Value
            rsStandard.Close()
            stdLetter = "S"

        ElseIf std = "5" Then ' Düngerausbringung
            rsStandard.Open("Select * from tatigkeiten where Beschreibung ='Düngen'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rsStandard.EOF = False And rsStandard.BOF = False Then sTaetigkeit = rsStandard.Fields("code").Value
            rsStandard.Close()
            stdLetter = "D"

        ElseIf std = "6" Then ' Herbizidausbringungen
            rsStandard.Open("Select * from tatigkeiten where Beschreibung ='Herbizidbehandlung'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rsStandard.EOF = False And rsStandard.BOF = False Then sTaetigkeit = rsStandard.Fields("code").Value
            rsStandard.Close()
            stdLetter = "H"
        ElseIf std = "8" Then ' Aufhängen Wespenfallen
            rsStandard.Open("Select * from tatigkeiten where Beschreibung ='Dispenser aufhängen'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            If rsStandard.EOF = False And rsStandard.BOF = False Then sTaetigkeit = rsStandard.Fields("code").Value
            rsStandard.Close()
            stdLetter = "Di"

        End If


        'Standardmitarbeiter eintragen

        rsStandard.Open("Select * from personen where standard = " & stdsc, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If rsStandard.EOF = False And rsStandard.BOF = False Then
            ' Resetting to two rows keeps the header and one data row, so earlier person entries
            ' are discarded and only the first matching person is written.
            grdPersonen.Rows.Count = 2
            personencode = rsStandard.Fields("code").Value
            InsertBuchung(grdPersonen, personencode, icount, sTaetigkeit)

        End If
        rsStandard.Close()
        'Standardmaschinen eintragen  
        icount = 1

        ' Machines flagged 'ST' are always included; when no type letter was set, the first
        ' condition compares against an empty string.
        rsStandard.Open("Select * from maschinen where (standardeinsatz = '" & stdLetter & "') or (standardeinsatz = 'ST')", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If rsStandard.EOF = False And rsStandard.BOF = False Then
            ' The machine grid is cut back to the header plus one row; the first machine goes into
            ' row 1 and each further one gets a newly added row.
            grdMaschinen.Rows.Count = 2


            Do
                maschinencode = rsStandard.Fields("code").Value
                If icount > 1 Then grdMaschinen.AddItem("")
                AddDelPic(grdMaschinen, icount, 5)
                InsertBuchung(grdMaschinen, maschinencode, icount, "")
                icount += 1
                rsStandard.MoveNext()
            Loop While rsStandard.EOF = False

        End If
        rsStandard.Close()

        bEdit = True
    End Sub

    ''' <summary>
    ''' Writes the code to column 1 and 0 to column 3; column 4 is set only when an activity is
    ''' passed, which the person row gets and the machine rows do not.
    ''' </summary>
    Private Sub InsertBuchung(grd As C1FlexGrid, sInsertCode As String, nRow As Integer, statigkeit As String)
        If statigkeit <> "" Then
            grd.Item(nRow, 1) = sInsertCode
            grd.Item(nRow, 3) = 0
            grd.Item(nRow, 4) = statigkeit
        Else
            grd.Item(nRow, 1) = sInsertCode
            grd.Item(nRow, 3) = 0
        End If
    End Sub

    Private Sub cmdAddMittelMaterial_Click(sender As Object, e As EventArgs) Handles cmdAddMittelMaterial.Click
        ' These four tab captions add to the agent grid; any other tab adds to the material grid.
        If docMaterial.SelectedTab.CaptionText = "Mittel/Dünger" Or docMaterial.SelectedTab.CaptionText = "Dünger" Or docMaterial.SelectedTab.CaptionText = "Herbizide" Or docMaterial.SelectedTab.CaptionText = "Dispenser" Then
            grdMittel.AddItem("")
            AddDelPic(grdMittel, grdMittel.Rows.Count - 1, 12)
            ' New agent rows start with "L." in column 9 and "+" in column 11, and the cursor is
            ' placed on column 1 for immediate input.
            grdMittel.Item(grdMittel.Rows.Count - 1, 9) = "L."
            grdMittel.Item(grdMittel.Rows.Count - 1, 11) = "+"
            grdMittel.Select(grdMittel.Rows.Count - 1, 1)
            grdMittel.Focus()
        Else

            grdMaterial.AddItem("")
            AddDelPic(grdMaterial, grdMaterial.Rows.Count - 1, 6)
            grdMaterial.Select(grdMaterial.Rows.Count - 1, 1)
            grdMaterial.Focus()
        End If
    End Sub

    Private Sub AddRowMittel_Click(sender As Object, e As EventArgs) Handles AddRowMittel.Click
        grdMittel.AddItem("")
        AddDelPic(grdMittel, grdMittel.Rows.Count - 1, 12)
        grdMittel.Item(grdMittel.Rows.Count - 1, 9) = "L."

    End Sub

    Private Sub AddRowMaterial_Click(sender As Object, e As EventArgs) Handles AddRowMaterial.Click
        grdMaterial.AddItem("")
        AddDelPic(grdMaterial, grdMaterial.Rows.Count - 1, 6)
    End Sub

    Private Sub AddRowMaschinen_Click(sender As Object, e As EventArgs) Handles AddRowMaschinen.Click
        grdMaschinen.AddItem("")
        AddDelPic(grdMaschinen, grdMaschinen.Rows.Count - 1, 5)
    End Sub

    Private Sub AddrowPersonen_Click(sender As Object, e As EventArgs) Handles AddrowPersonen.Click
        grdPersonen.AddItem("")
        AddDelPic(grdPersonen, grdPersonen.Rows.Count - 1, 6)
    End Sub

    Private Sub AddRowWiesen_Click(sender As Object, e As EventArgs) Handles AddRowWiesen.Click
        grdWiesen.AddItem("")
        AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 7)
    End Sub

    Private Sub cboVermerk_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboVermerk.SelectedIndexChanged
        Dim vm As mytxtItem
        vm = cboVermerk.ComboBox.SelectedItem

        ' The remark text comes from the selected item's data value, not from its display text.
        txtVermerk.Text = IstNull(vm.mysData)
    End Sub

    Private Sub dtBuchungsDatum_KeyDown(sender As Object, e As KeyEventArgs) Handles dtBuchungsDatum.KeyDown


        ' The current text is parsed before the key is checked, so this conversion runs on every
        ' key press.
        Dim dt As Date = CDate(Me.dtBuchungsDatum.Text)

        ' H sets today's date, M moves one day forward and G one day back.
        If e.KeyCode = Keys.H Then
            Me.dtBuchungsDatum.Text = (Now.Date)
        ElseIf e.KeyCode = Keys.M Then
            Me.dtBuchungsDatum.Text = DateAdd(DateInterval.Day, 1, dt)
        ElseIf e.KeyCode = Keys.G Then
            Me.dtBuchungsDatum.Text = DateAdd(DateInterval.Day, -1, dt)
        End If
    End Sub

    Private Sub tsNeuberechnungHl_Click(sender As Object, e As EventArgs) Handles tsNeuberechnungHl.Click, cmdNeuberechnungHl.Click
        NeuberechnungMittelHl()
    End Sub
    Private Sub NeuberechnungMittelHl()
        Dim i As Integer = 1
        ' The concentration is read as an Integer from the combo text.
        Dim konzent As Integer = IstNullN(Me.cboKonzentration.Text)
        For i = 1 To grdMittel.Rows.Count - 1
            If grdMittel(i, 1) = "" Then Exit For


            ' Unchecked: total amount (column 7) = area * per-area amount (column 4) / 10000.
            ' Checked: total = per-hl amount (column 3) * total hl, and column 4 is derived back
            ' from it, e.g. 0.2 * 500 = 100 and 100 / 25000 * 10000 = 40.
            If chkHl.Checked = False Then
                grdMittel(i, 7) = Format((lblGesamtFlaeche.Text * grdMittel.Item(i, 4)) / 10000, "N2")
            Else
                grdMittel(i, 7) = Format(grdMittel.Item(i, 3) * lblGesamthl.Text, "N2")
                ' When bKonzBerech is set, column 13 holds the per-hl amount divided by the
                ' concentration.
                If bKonzBerech Then grdMittel.Item(i, 13) = Format(grdMittel.Item(i, 3) / konzent, "N2")
                grdMittel(i, 4) = Format(grdMittel.Item(i, 7) / lblGesamtFlaeche.Text * 10000, "N2")
            End If


        Next

        bEdit = True
        CalcMittel()
    End Sub
    ''' <summary>
    ''' Reverse of NeuberechnungMittelHl: the per-area or per-hl amount is derived from the total in
    ''' column 7, e.g. 100 / (25000 / 10000) = 40. Unlike the forward calculation, it does not call
    ''' CalcMittel.
    ''' </summary>
    Private Sub NeuberechnungMittelHa()
        Dim i As Integer = 1
        For i = 1 To grdMittel.Rows.Count - 1
            If grdMittel(i, 1) = "" Then Exit For


            If chkHl.Checked = False Then

                grdMittel(i, 4) = Format(grdMittel.Item(i, 7) / (lblGesamtFlaeche.Text / 10000), "N2")
            Else

                grdMittel(i, 3) = Format(grdMittel(i, 7) / lblGesamthl.Text, "N2")
            End If


        Next
        bEdit = True
    End Sub
    Private Sub tsNeuberechnungMenge_Click(sender As Object, e As EventArgs) Handles tsNeuberechnungMenge.Click
        NeuberechnungMittelHa()

    End Sub


    Private Sub SaveStandardWiesen_Click(sender As Object, e As EventArgs) Handles SaveStandardWiesen.Click
        Dim strSpeicher As String = ""
        Dim sGUID As String
        sGUID = CreateGUID()
        ' Fewer than two rows means the meadow grid holds only its header row.
        If grdWiesen.Rows.Count < 2 Then
            MsgBox("Bevor Sie eine Standardbuchung speichern können, müssen zuerst Wiesenabschnitte eingetragen werden !", vbInformation, "Standard Speichern")
            Exit Sub
        End If

        ' An empty name, which is also what a cancelled input box gives, ends the handler without
        ' saving.
        strSpeicher = InputBox("Bitte geben Sie eine Bezeichnung für die Standardbuchung ein ?", "Bezeichnung für Standardbuchung")
        If strSpeicher = "" Then Exit Sub
        speichernstandardwiesen(strSpeicher, sGUID, "W", "")
    End Sub

End Class
