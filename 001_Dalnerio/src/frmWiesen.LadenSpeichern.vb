Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports ADODB

Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    Private Sub LoadWiesenabschnitt(ByVal sCode As String)
        '-----------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Prozedur zur Anzeige der Stammdaten eines Wiesenabschnittes
        '------------------------------------------------------------------------
        Dim rst As New ADODB.Recordset
        Dim sSql As String
        Dim nWassermenge As Single
        Dim nHerbizidstreifen As Single

        nWassermenge = 0.0#
        nHerbizidstreifen = 0.0#
        ' Single quotes in the code are doubled so it can sit inside the SQL string literal. The
        ' cursor is forward-only and read-only because the row is only read once.
        sSql = "SELECT * FROM Wiesenabschnitte WHERE Code = '" & Replace(sCode, "'", "''") & "'"
        rst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' If no row matches, nothing is assigned, so the controls keep whatever the previously
        ' shown section left in them.
        If Not rst.EOF And Not rst.BOF Then
            lblWiesenabschnittCode.Text = IstNull(rst.Fields("Code").Value)
            txtCode.Text = IstNull(rst.Fields("Verbandcode").Value)
            txtnettoflaeche.Text = Format(CDbl(IstNullN(rst.Fields("flaeche").Value)), "N2")
            txtBruttoflaeche.Text = Format(CDbl(IstNullN(rst.Fields("bruttoflaeche").Value)), "N2")
            txtHerbizidflaeche.Text = Format(CDbl(IstNullN(rst.Fields("herbizidflaeche").Value)), "N2")
            ' The planting date is read through IstNullN here and written back through IstNullN in
            ' saveWiesenabschnitt, so both sides handle it the same way.
            txtpflanzdatum.Text = IstNullN(rst.Fields("Pflanzdatum").Value)
            chkMarkflaeche.Checked = IstNullB(rst.Fields("markflaeche").Value)
            nWassermenge = IstNullN(rst.Fields("wassermenge").Value)
            ' The per-hectare value below is computed from the formatted text, not from
            ' nWassermenge. It therefore uses the value rounded to four decimals and the area
            ' rounded to two.
            txtwassermenge.Text = Format(nWassermenge, "N4")
            ' A marked area (Markflaeche) divides by the gross area, otherwise by the net area.
            ' Example: water 150.0000 over net 2,500.00 gives 150 / 2500 * 10000 = 600.000.
            If chkMarkflaeche.Checked = True Then
                txtbrueheHa.Text = Format(CDbl(txtwassermenge.Text) / CDbl(txtBruttoflaeche.Text) * 10000, "N3")
            Else
                txtbrueheHa.Text = Format(CDbl(txtwassermenge.Text) / CDbl(txtnettoflaeche.Text) * 10000, "N3")
            End If
            '---
            nWassermenge = IstNullN(rst.Fields("herbizidwassermenge").Value)
            txtherbizidwassermenge.Text = Format(nWassermenge, "N3")
            If chkMarkflaeche.Checked = True Then
                txtherbizidbrueheHa.Text = Format(CDbl(txtherbizidwassermenge.Text) / CDbl(txtBruttoflaeche.Text) * 10000, "N3")
            Else
                txtherbizidbrueheHa.Text = Format(CDbl(txtherbizidwassermenge.Text) / CDbl(txtnettoflaeche.Text) * 10000, "N3")
            End If
            '---
            chkAktiv.Checked = IstNullB(rst.Fields("aktiv").Value)
            chkGap.Checked = IstNullB(rst.Fields("gap").Value)
            chkPilzresistent.Checked = IstNullB(rst.Fields("pilzresistent").Value)
            '---
            Call FindInCombo(cboWiese, IstNull(rst.Fields("wiesencode").Value))
            Call FindInCombo(cboSorte, IstNull(rst.Fields("sortencode").Value))
            Call FindInCombo(cboKultur, IstNull(rst.Fields("kulturcode").Value))
            Call FindInCombo(cboSorteKlon, IstNull(rst.Fields("klon").Value))
            Call FindInCombo(cboBetrieb, IstNull(rst.Fields("betriebscode").Value))
            Call FindInCombo(cboPflanzsystem, IstNull(rst.Fields("Pflanzsystem").Value))
            Call FindInCombo(cboUnterlage, IstNull(rst.Fields("Unterlage").Value))
            Call FindInCombo(cboBewaesserung, IstNull(rst.Fields("bewaesserungsart").Value))
            '---
            txtPflanzabstand.Text = IstNull(rst.Fields("pflanzabstand").Value)
            txtReihenabstand.Text = IstNull(rst.Fields("reihenabstand").Value)
            txtAnzahlPflanzen.Text = IstNull(rst.Fields("pflanzmenge").Value)
            txtAnzahlReihen.Text = IstNull(rst.Fields("mfr").Value)
            txtAbstand_mfr.Text = IstNull(rst.Fields("abstand_mfr").Value)
            txtgang.Text = IstNull(rst.Fields("gang").Value)
            txtAnzahlDuesen.Text = IstNull(rst.Fields("anzahlduesen").Value)
            txtDruck.Text = IstNull(rst.Fields("druck").Value)
            txtkmh.Text = IstNull(rst.Fields("kmh").Value)
            txtDuesenart.Text = IstNull(rst.Fields("duesenart").Value)
            txtPfad.Text = IstNull(rst.Fields("planpfad").Value)
            txtBaumhoehe.Text = IstNull(rst.Fields("baumhoehe").Value)
            txtmuem.Text = IstNull(rst.Fields("meereshoehe").Value)
            '---
            rchNotizenWiesenAb.Text = IstNull(rst.Fields("bemerkung").Value)
            nHerbizidstreifen = IstNullN(rst.Fields("herbizidstreifen").Value)
            txtHerbizidstreifen.Text = Format(nHerbizidstreifen, "N2")
        End If
        rst.Close()
    End Sub

    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Fügt zu einem Item eines Grids das Bild für zum Löschen ein
        '------------------------------------------------------------------------------------
        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)

    End Sub

    Private Sub SaveWiese()
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Speichert die Eingabedaten einer Wiese in die zugehörige Tabelle Wiese
        '------------------------------------------------------------------------------------
        Dim rst As New ADODB.Recordset
        Dim sSql As String
        ' The lookup finds at most the row with this Code. A pessimistic lock is taken because the
        ' row is changed and updated below.
        sSql = "SELECT * FROM Wiesen WHERE Code = '" & Replace(lblWiesencode.Text, "'", "''") & "'"
        rst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' EOF and BOF together mean no row was found. AddNew starts a new row, and the Code is set
        ' just below. This makes saving an insert for new codes and an update for existing ones.
        If rst.EOF And rst.BOF Then
            rst.AddNew()
        End If
        rst.Fields("Code").Value = lblWiesencode.Text
        rst.Fields("Wiesenname").Value = txtWiesenname.Text
        ' The text box values are handed to the fields as they are. Any conversion to the column
        ' types happens in the provider.
        rst.Fields("Gesamtflaeche").Value = txtFlaechewiesen.Text
        rst.Fields("aktiv").Value = chkAktivwiesen.Checked
        rst.Fields("Parzellen").Value = txtParzellen.Text
        rst.Fields("Grundstuecksnr").Value = txtWiesenCode.Text
        rst.Fields("Meereshoehe").Value = txtmeter_ueber_meer.Text
        rst.Fields("KG").Value = txtKatasterGemeinde.Text
        rst.Update()
        rst.Close()
    End Sub

    Private Sub cmdAddWiesen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddWiesen.Click
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Fügt leere Felder zur Eingabe von Stammdaten der Wiesen ein
        '------------------------------------------------------------------------------------
        Call ClearFieldsWiesen()
        ' After the fields are cleared, a fresh code is assigned. SaveWiese's lookup then finds
        ' nothing and adds a new Wiese row instead of overwriting the one shown before.
        lblWiesencode.Text = CreateGUID()
    End Sub

    Private Sub cmdSaveWiese_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveWiese.Click
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Speichert Stammdaten der Wiesen
        '------------------------------------------------------------------------------------
        Call SaveWiese()
    End Sub

    Private Sub grdWiesenSuche_AfterRowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdWiesenSuche.AfterRowColChange
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Prozedur: Zeigt nach Klick in geladenem Flextgrid die Stammadten der Wiese an
        '------------------------------------------------------------------------------------
        Dim sCode As String
        ' Row 0 is the grid's header row, so only data rows load a record. Column 0 holds the
        ' Wiese code.
        If grdWiesenSuche.Row > 0 Then
            sCode = grdWiesenSuche(grdWiesenSuche.Row, 0)
            Call LoadWiese(sCode)
        End If
        ' The assignment combo is reset on every row or column change, even when no record was
        ' loaded.
        cboWiesenzuordnung.SelectedIndex = 0

    End Sub

    Private Sub cmdSucheWiesenabschnitt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSucheWiesenabschnitt.Click
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Prozedur zur Suche von Wiesenabschnitten
        '------------------------------------------------------------------------------------
        Call FindWiesenabschnitt("")
    End Sub

    Private Sub txtSucheWiesenabschnitt_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSucheWiesenabschnitt.KeyUp
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Prozedur zur Suche eines Wiesenabschnitts
        '------------------------------------------------------------------------------------
        If eventArgs.KeyCode = Keys.Return Or eventArgs.KeyCode = Keys.F3 Then Call FindWiesenabschnitt("")
    End Sub

    Private Sub grdWiesenabschnittSuche_AfterRowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdWiesenabschnittSuche.AfterRowColChange
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Prozedur zum Anzeigen der Stammdaten der Wiesenabschnitte
        '------------------------------------------------------------------------------------
        If grdWiesenabschnittSuche.Row > 0 Then
            ' Column 0 of the section grid holds the section code that LoadWiesenabschnitt queries
            ' by.
            Call LoadWiesenabschnitt(grdWiesenabschnittSuche(grdWiesenabschnittSuche.Row, 0))
        End If
        Me.Text = "Grundparzellen - Wiesen - Wiesenabschnitte/Sortenquartiere"
    End Sub

    Private Sub cmdSaveWiesenabschnitt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveWiesenabschnitt.Click
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Commandbutton zum Anlegen der Wiesenabschnittsstammdaten
        '------------------------------------------------------------------------------------
        Call saveWiesenabschnitt()
    End Sub

    Private Sub saveWiesenabschnitt()
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Name: saveWiesenAbschnitt
        'Prozedur zum Anlegen von Wiesenabschnittsstammdaten
        '------------------------------------------------------------------------------------
        Dim rst As New ADODB.Recordset
        Dim sSql As String
        Dim iTxt As mytxtItem
        ' The required fields are only enforced for active sections. An inactive section can be
        ' saved with no Wiese, Sorte or Betrieb and with an empty planting year.
        If chkAktiv.Checked = True Then
            If cboWiese.SelectedIndex = -1 Or cboSorte.SelectedIndex = -1 Or cboBetrieb.SelectedIndex = -1 Or txtpflanzdatum.Text = "" Then
                MsgBox("Bitte kontrollieren Sie die Eingabe folgender Daten: Wiese, Sorte, Betrieb, Pflanzjahr", vbInformation, "Eingabekontrolle") : Exit Sub
            End If
        End If
        sSql = "SELECT * FROM wiesenabschnitte WHERE Code = '" & Replace(lblWiesenabschnittCode.Text, "'", "''") & "'"
        rst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' This is the same upsert pattern as SaveWiese, keyed on lblWiesenabschnittCode.
        If rst.EOF And rst.BOF Then
            rst.AddNew()
        End If
        rst.Fields("Code").Value = lblWiesenabschnittCode.Text
        rst.Fields("Aktiv").Value = chkAktiv.Checked
        rst.Fields("Markflaeche").Value = chkMarkflaeche.Checked
        rst.Fields("gap").Value = chkGap.Checked
        rst.Fields("pilzresistent").Value = chkPilzresistent.Checked
        ' Each combo stores the mysData of its selected mytxtItem. With no selection an empty
        ' string is written, so the field never stays at its previous value.
        If cboWiese.SelectedIndex > -1 Then
            iTxt = CType(cboWiese.SelectedItem, mytxtItem)
            rst.Fields("wiesencode").Value = iTxt.mysData
        Else
            rst.Fields("wiesencode").Value = ""
        End If
        If cboKultur.SelectedIndex > -1 Then
            iTxt = CType(cboKultur.SelectedItem, mytxtItem)
            rst.Fields("kulturcode").Value = iTxt.mysData
        Else
            rst.Fields("kulturcode").Value = ""
        End If
        If cboSorte.SelectedIndex > -1 Then
            iTxt = CType(cboSorte.SelectedItem, mytxtItem)
            rst.Fields("sortencode").Value = iTxt.mysData
        Else
            rst.Fields("sortencode").Value = ""
        End If
        If cboSorteKlon.SelectedIndex > -1 Then
            iTxt = CType(cboSorteKlon.SelectedItem, mytxtItem)
            rst.Fields("klon").Value = iTxt.mysData
        Else
            rst.Fields("klon").Value = ""
        End If
        ' Areas are stored as Single and the water amounts below as Decimal. Each is converted
        ' from the text box through IstNullN first.
        rst.Fields("flaeche").Value = CSng(IstNullN(txtnettoflaeche.Text))
        rst.Fields("bruttoflaeche").Value = CSng(IstNullN(txtBruttoflaeche.Text))
        rst.Fields("Meereshoehe").Value = IstNullN(txtmuem.Text)
        rst.Fields("herbizidflaeche").Value = CSng(IstNullN(txtHerbizidflaeche.Text))
        rst.Fields("herbizidstreifen").Value = IstNullN(txtHerbizidstreifen.Text)
        rst.Fields("pflanzdatum").Value = IstNullN(txtpflanzdatum.Text)
        If cboBetrieb.SelectedIndex > -1 Then
            iTxt = CType(cboBetrieb.SelectedItem, mytxtItem)
            rst.Fields("Betriebscode").Value = iTxt.mysData
        Else
            rst.Fields("Betriebscode").Value = ""
        End If
        rst.Fields("wassermenge").Value = CDec(IstNullN(txtwassermenge.Text))
        rst.Fields("herbizidwassermenge").Value = CDec(IstNullN(txtherbizidwassermenge.Text))
        If cboPflanzsystem.SelectedIndex > -1 Then
            iTxt = CType(cboPflanzsystem.SelectedItem, mytxtItem)
            rst.Fields("pflanzsystem").Value = iTxt.mysData
        Else
            rst.Fields("pflanzsystem").Value = ""
        End If
        If cboUnterlage.SelectedIndex > -1 Then
            iTxt = CType(cboUnterlage.SelectedItem, mytxtItem)
            rst.Fields("unterlage").Value = iTxt.mysData
        Else
            rst.Fields("unterlage").Value = ""
        End If
        If cboBewaesserung.SelectedIndex > -1 Then
            iTxt = CType(cboBewaesserung.SelectedItem, mytxtItem)
            rst.Fields("bewaesserungsart").Value = iTxt.mysData
        Else
            rst.Fields("bewaesserungsart").Value = ""
        End If
        rst.Fields("pflanzmenge").Value = IstNullN(txtAnzahlPflanzen.Text)
        rst.Fields("pflanzabstand").Value = IstNullN(txtPflanzabstand.Text)
        rst.Fields("reihenabstand").Value = IstNullN(txtReihenabstand.Text)
        ' Height, gear, speed, nozzle type, pressure, path, note and spacing code go through
        ' IstNull rather than IstNullN, so they keep their text form.
        rst.Fields("baumhoehe").Value = IstNull(txtBaumhoehe.Text)
        rst.Fields("mfr").Value = IstNullN(txtAnzahlReihen.Text)
        rst.Fields("abstand_mfr").Value = IstNullN(txtAbstand_mfr.Text)
        rst.Fields("gang").Value = IstNull(txtgang.Text)
        rst.Fields("kmh").Value = IstNull(txtkmh.Text)
        rst.Fields("duesenart").Value = IstNull(txtDuesenart.Text)
        rst.Fields("anzahlduesen").Value = IstNullN(txtAnzahlDuesen.Text)
        rst.Fields("druck").Value = IstNull(txtDruck.Text)
        rst.Fields("planpfad").Value = IstNull(txtPfad.Text)
        rst.Fields("bemerkung").Value = IstNull(rchNotizenWiesenAb.Text)
        rst.Fields("verbandcode").Value = IstNull(txtCode.Text)
        ' The section row is written before the two evaluation tables are rebuilt. Both rebuilds
        ' query Wiesenabschnitte, so they must see the saved values.
        rst.Update()
        rst.Close()
        Call UpdateAuswertungLieferscheineGrafik()
        ' The caption change signals a successful save. It is only reached when no step above
        ' raised an error.
        Me.Text = "Grundparzellen - Wiesen - Wiesenabschnitte/Sortenquartiere - Speichern erfolgreich"
        Call SortenWiesenTableLoad()
    End Sub

    ''' <summary>
    ''' One dialog instance lives as long as the form, so it keeps its last FileName between clicks.
    ''' </summary>
    Friend dlgPlan As New OpenFileDialog

    ''' <summary>
    ''' The plan file of the section's plant-protection instruction; saveWiesenabschnitt stores it.
    ''' </summary>
    Private Sub btnPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlan.Click
        ' Cancel leaves the previous path untouched. Only the file name is taken, and the file
        ' itself is not opened here.
        If dlgPlan.ShowDialog(Me) = DialogResult.OK Then txtPfad.Text = dlgPlan.FileName
    End Sub

    Private Sub SortenWiesenTableLoad()
        '-------------------------------------------------------------------------------
        'Formular: Stammdaten - Wiesen
        'Name: SortenWiesenTableLoad
        'Kriterien: löscht die Tabelle AuswertungWiesenSortenFlaeche und fügt dann neu die Werte dafür ein
        '-------------------------------------------------------------------------------
        Dim rst As New ADODB.Recordset
        Dim sSql As String
        sSql = ""
        ' The table is emptied and refilled in two separate statements. Between them it is empty,
        ' and if the insert fails it stays empty.
        conn.Execute("Delete from AuswertungWiesenSortenFlaeche")
        sSql = "INSERT INTO AuswertungWiesenSortenFlaeche"
        sSql = sSql & " (Wiese, Sorte, Sortenflaeche, Pflanzmenge)"
        sSql = sSql & " SELECT Wiesen.Wiesenname, Sorten.Sortenname, SUM(Wiesenabschnitte.Flaeche) AS Sortenflaeche, SUM(Wiesenabschnitte.Pflanzmenge)"
        sSql = sSql & " AS Pflanzmenge"
        ' The inner joins leave out any section whose WiesenCode or SortenCode has no matching
        ' row. That includes sections saved with an empty code, unless a row with an empty Code
        ' exists.
        sSql = sSql & " FROM ((Wiesenabschnitte INNER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' Only sections that are both active and Gap are counted. Their net areas and plant counts
        ' are summed per pair of Wiese name and Sorte name.
        sSql = sSql & " WHERE (Wiesenabschnitte.aktiv = " & IstTrue(True) & ") AND (Wiesenabschnitte.Gap = " & IstTrue(True) & ")"
        sSql = sSql & " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname"
        conn.Execute(sSql)
    End Sub

    Private Sub UpdateAuswertungLieferscheineGrafik()
        '-------------------------------------------------------------------------------
        'Formular: Stammdaten - Wiesen
        'Name: UpdateAuswertungLieferscheineGrafik()
        'Kriterien: löscht die Tabelle AuswertungLieferscheineGrafik und fügt dann neu die Werte dafür ein
        '-------------------------------------------------------------------------------
        Dim rst As New ADODB.Recordset
        Dim rstWiesenabschnitt As New ADODB.Recordset
        Dim sSql As String
        sSql = ""
        sSql = "SELECT Sorten.Sortenname, sorten.Code, SUM(Wiesenabschnitte.Pflanzmenge) AS Gesamtmenge, sum(Wiesenabschnitte.Flaeche) as Gesamtflaeche"
        sSql = sSql & " FROM (Wiesenabschnitte INNER JOIN"
        sSql = sSql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        ' Unlike SortenWiesenTableLoad, this sum counts every active section per Sorte regardless
        ' of Gap, and it does not group by Wiese.
        sSql = sSql & " Where (wiesenabschnitte.aktiv = " & IstTrue(-1) & ")"
        sSql = sSql & " GROUP BY Sorten.Sortenname, Sorten.code ORDER BY Sorten.Sortenname"
        conn.Execute("Delete from auswertunglieferscheinegrafik")
        ' The target table was just emptied, so this recordset starts empty and serves only to
        ' append rows with AddNew.
        rstWiesenabschnitt.Open("select * from auswertunglieferscheinegrafik", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        rst.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rst.EOF And Not rst.BOF Then
            Do Until rst.EOF
                rstWiesenabschnitt.AddNew()
                rstWiesenabschnitt.Fields("Code").Value = rst.Fields("code").Value
                rstWiesenabschnitt.Fields("sorte").Value = rst.Fields("Sortenname").Value
                ' CInt rounds half to even, so a total area of 1234.5 is stored as 1234 and 1235.5
                ' as 1236. Plant counts are rounded the same way.
                rstWiesenabschnitt.Fields("pflanzmenge").Value = CInt(IstNullN(rst.Fields("gesamtmenge").Value))
                rstWiesenabschnitt.Fields("sortenflaeche").Value = CInt(IstNullN(rst.Fields("gesamtflaeche").Value))
                rstWiesenabschnitt.Update()
                rst.MoveNext()
            Loop
        End If
        rst.Close()
        rstWiesenabschnitt.Close()
    End Sub

    Private Sub cmbDelWiesen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDelWiesen.Click
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Command-Button zur Löschung einer bestimmten Wiese 
        '------------------------------------------------------------------------------------
        Dim lx As Integer
        If MsgBox("Wollen Sie die Wiese " & txtWiesenname.Text & " wirklich löschen?", vbQuestion + vbYesNo, "Wiese löschen...") = vbYes Then
            lx = 0
            ' The current grid row is remembered before the grid is refilled, so the row above the
            ' deleted Wiese can be selected afterwards.
            lx = grdWiesenSuche.Row
            conn.Execute("DELETE FROM wiesen WHERE Code = '" & Replace(lblWiesencode.Text, "'", "''") & "'")
            Call clearfieldswiese()
            Call FindWiese()
            ' When the deleted Wiese was in the first data row, lx - 1 is 0. The Row > 0 check
            ' below then avoids loading the header row as a record.
            grdWiesenSuche.Select(lx - 1, 1)
            If grdWiesenSuche.Row > 0 Then
                LoadWiese(grdWiesenSuche(grdWiesenSuche.Row, 0))
            End If
        End If
    End Sub

    Private Sub clearfieldswiese()
        '------------------------------------------------------------------------------------
        'Formular: Stammdaten
        'Löscht die Feldeinträge zu einer Wiese
        '------------------------------------------------------------------------------------
        txtWiesenname.Text = ""
        txtWiesenCode.Text = ""
        lblWiesencode.Text = ""
        txtFlaechewiesen.Text = ""
        txtParzellen.Text = ""
        chkAktivwiesen.Checked = False
    End Sub
End Class
