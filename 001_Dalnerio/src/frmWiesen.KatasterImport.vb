' Manages meadow sections on the form and imports cadastral data from the digital register.
' cmdGetKatasterdaten_Click looks up the chosen business's login, empties the dwl staging tables,
' fetches new data, then offers to update, add or deactivate sections. GrundparzellenImport,
' WiesenImport and WiesenabschnitteImport each read one staging table row by row and write each
' row into the working tables through their Send helpers. The shared connection conn and the
' staging tables link these steps, so the imports only find rows after a download has filled the
' staging tables.
Imports C1.Win.C1Command

Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets every input of the section editor, including the label that holds the loaded
    ''' section's code, so a following save or delete does not act on the previous section;
    ''' grdVegetation is cut down to its first row.
    ''' </summary>
    Private Sub clearfieldswiesenabschnitt()
        Me.txtCode.Text = ""
        Me.txtnettoflaeche.Text = ""
        Me.txtBruttoflaeche.Text = ""
        Me.txtmuem.Text = ""
        Me.txtHerbizidflaeche.Text = ""
        Me.txtpflanzdatum.Text = ""
        Me.txtwassermenge.Text = ""
        Me.txtherbizidwassermenge.Text = ""
        Me.lblWiesenabschnittCode.Text = ""

        Me.chkAktiv.Checked = False
        Me.chkMarkflaeche.Checked = False

        Me.cboBetrieb.SelectedIndex = -1
        Me.cboWiese.SelectedIndex = -1
        Me.cboKultur.SelectedIndex = -1
        Me.cboSorte.SelectedIndex = -1
        Me.cboSorteKlon.SelectedIndex = -1
        Me.cboUnterlage.SelectedIndex = -1
        Me.cboPflanzsystem.SelectedIndex = -1
        Me.cboBewaesserung.SelectedIndex = -1
        Me.txtAnzahlPflanzen.Text = ""
        Me.txtPflanzabstand.Text = ""
        Me.txtReihenabstand.Text = ""
        Me.txtBaumhoehe.Text = ""
        Me.txtAnzahlReihen.Text = ""
        Me.txtAbstand_mfr.Text = ""
        Me.txtkmh.Text = ""
        Me.txtgang.Text = ""
        Me.txtDruck.Text = ""
        Me.txtAnzahlDuesen.Text = ""
        Me.txtDuesenart.Text = ""
        Me.txtPfad.Text = ""
        Me.rchNotizenWiesenAb.Text = ""
        Me.txtermittelteflaeche.Text = ""

        Me.grdVegetation.Rows.Count = 1
    End Sub

    Private Sub cmbDelWiesenabschnitt_Click(sender As Object, e As EventArgs) Handles cmbDelWiesenabschnitt.Click
        ' The prompt names column 1 of the current search-grid row, but the DELETE below uses the
        ' code in lblWiesenabschnittCode, which is the section loaded in the editor.
        If MsgBox("Wollen Sie den Wiesenabschnitt " & Me.grdWiesenabschnittSuche(Me.grdWiesenabschnittSuche.Row, 1) & " wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Wiesenabschnitt löschen...") = MsgBoxResult.Yes Then
            Dim curRow As Integer = 0

            ' The row is remembered before FindWiesenabschnitt refills the grid, so the selection
            ' can move to the row above the deleted one; deleting row 5 selects row 4.
            curRow = Me.grdWiesenabschnittSuche.Row

            conn.Execute("DELETE FROM wiesenabschnitte WHERE Code = '" & Replace(Me.lblWiesenabschnittCode.Text, "'", "''") & "'")

            clearfieldswiesenabschnitt()
            FindWiesenabschnitt("")

            Me.grdWiesenabschnittSuche.Select(curRow - 1, 1)
            ' Deleting the section in row 1 selects row 0, so nothing is loaded; otherwise column
            ' 0 of the new row is passed to LoadWiesenabschnitt.
            If Me.grdWiesenabschnittSuche.Row > 0 Then
                LoadWiesenabschnitt(Me.grdWiesenabschnittSuche(Me.grdWiesenabschnittSuche.Row, 0))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a new section: a fresh GUID goes into the code label, the section is active by
    ''' default, the combos are reloaded and the first tab is shown.
    ''' </summary>
    Private Sub cmdAddAbschnitte_Click(sender As Object, e As EventArgs) Handles cmdAddAbschnitte.Click
        clearfieldswiesenabschnitt()
        lblWiesenabschnittCode.Text = CreateGUID()
        chkAktiv.Checked = True
        LoadCombos()
        tabWiesen_parzellen.SelectedIndex = 0
    End Sub

    Private Sub cmdGetKatasterdaten_Click(sender As Object, e As EventArgs) Handles cmdGetKatasterdaten.Click
        Dim dwlUsername = ""
        Dim dwlPassword = ""
        Dim rst As New ADODB.Recordset
        Dim sql As String = ""
        Dim verband = ""
        Dim vermarkungsbetrieb = ""
        Dim sBetrieb = ""
        Dim bIsOIDC = False

        Dim stat = 0

        ' The value that Betriebe.Aktiv must equal depends on sAccess: -1 when sAccess is 1,
        ' otherwise 1.
        If sAccess = 1 Then stat = -1 Else stat = 1
        ' A backup is offered only when sRDP is 0.
        If sRDP = 0 Then
            If MsgBox("Möchten Sie ein Backup der Daten machen, bevor Sie die Katasterdaten aktualisieren ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Katasterdaten aktualisieren") = MsgBoxResult.Yes Then
                Datensicherung("Kataster")
            End If
        End If

        ' The business code comes from mysData of the selected item; with no selection sBetrieb
        ' stays empty and the method stops below.
        If Me.cboDwlBetrieb.SelectedIndex > -1 Then
            Dim strItem As mytxtItem = Me.cboDwlBetrieb.SelectedItem
            sBetrieb = strItem.mysData
        Else
            sBetrieb = ""
        End If

        If sBetrieb = "" Then
            MsgBox("Bitte wählen Sie vorher einen Betrieb aus !", MsgBoxStyle.Critical, "Betriebsauswahl")
            Exit Sub
        End If
        If sBetrieb <> "" Then ShowRealWiesenabDaten(sBetrieb)

        ' The inner join to dwlVermarktungsbetriebe means a business without a matching marketing
        ' entry returns no row, its login stays empty and the check below ends the method.
        sql = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.oidc, Betriebe.Vermarktungsbetrieb, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
        sql = sql + " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
        sql = sql + " WHERE (Betriebe.Aktiv = " & stat & ") AND (Betriebe.Code = '" & Replace(sBetrieb, "'", "''") & "')"

        rst.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rst.EOF And Not rst.BOF Then
            dwlUsername = IstNull(rst("dwlusername").Value)
            dwlPassword = IstNull(rst("dwlpassword").Value)

            verband = IstNull(rst("verband").Value)
            vermarkungsbetrieb = IstNull(rst("Vermarktungsbetrieb").Value)
            bIsOIDC = IstNullB(rst("oidc").Value)
        End If
        rst.Close()

        ' Both user name and password must be non-empty before anything is deleted or downloaded.
        If dwlUsername = "" Or dwlPassword = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")
            Exit Sub
        End If

        ' The staging tables are emptied before the download so they hold only the data of this
        ' run.
        conn.Execute("delete from dwlbetriebe")
        conn.Execute("delete from dwlwiesenabschnitte")
        conn.Execute("delete from dwlwiesen")
        conn.Execute("delete from dwlgrundparzellen")
        conn.Execute("Delete from dwlFrucht")
        conn.Execute("Delete from dwlSorte")
        conn.Execute("Delete from dwlKlone")
        conn.Execute("Delete from dwlunterlage")
        conn.Execute("Delete from dwlanbauart")
        conn.Execute("Delete from dwlPflanzsystem")
        conn.Execute("Delete from dwlbewaesserung")
        conn.Execute("Delete from dwlkatastergemeinden")

        ' For the VOG association the credentials and the OIDC flag go straight to the fetch; any
        ' other association first gets a ticket id from GetTicketid_user_pass.
        If verband = "VOG" Then
            Katasterdaten_abholen_vog(dwlUsername, dwlPassword, "", verband, vermarkungsbetrieb, bIsOIDC)
        Else
            Katasterdaten_abholen(GetTicketid_user_pass(dwlUsername, dwlPassword, verband), verband, "")
        End If

        ' After the download the comparison tab is shown, with the current sections filtered by
        ' "download" and the downloaded ones beside them.
        LoadCombosDwlWiesenab()
        tabMain.SelectedTab = tabOnlineSenden
        docMainDigital.SelectedTab = tabVergleich

        ShowRealWiesenabDaten("download")
        ShowDwnWiesenabDaten("")

        ' The three follow-up steps are asked separately, so the user can update, add or
        ' deactivate in any combination.
        If MsgBox("Möchten Sie jetzt die bestehenden Katasterdaten aktualisieren ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Katasterdaten aktualisieren") = MsgBoxResult.Yes Then
            Wiesenabschnitte_Aktualisieren("Message")
            If sBetrieb <> "" Then ShowRealWiesenabDaten(sBetrieb) Else ShowRealWiesenabDaten("")
        End If

        If MsgBox("Möchten Sie jetzt neue Wiesenabschnitte zu den bestehenden Katasterdaten hinzufügen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Wiesenabschnitte hinzufügen") = MsgBoxResult.Yes Then
            ' markall runs before AddWiesenabschnitt is given grdVergleichDownload and the
            ' business code.
            markall()
            AddWiesenabschnitt(grdVergleichDownload, sBetrieb)
        End If

        If MsgBox("Möchten Sie jetzt alle Wiesenabschnitte deaktivieren, welche nicht mehr in den Katasterdaten sind ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Wiesenabschnitte deaktivieren") = MsgBoxResult.Yes Then
            ' The "revers" view is loaded first because cmdDeactivate acts on what the grid shows
            ' then; afterwards the view returns to the business.
            ShowRealWiesenabDaten("revers")
            cmdDeactivate.PerformClick()
            ShowRealWiesenabDaten(sBetrieb)
        End If
    End Sub

    Private Sub cmdImportGrundparzellen_Click(sender As Object, e As EventArgs) Handles cmdImportGrundparzellen.Click
        GrundparzellenImport("")
    End Sub

    ''' <summary>
    ''' sCode only controls the completion message: an empty code shows it, any other value
    ''' suppresses it; the message for an empty staging table is always shown.
    ''' </summary>
    Public Sub GrundparzellenImport(ByVal sCode As String)
        Dim rst As New ADODB.Recordset
        ' The rows are only read in order here.
        rst.Open("select * from dwlgrundparzellen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        ' A recordset that is at both EOF and BOF has no rows.
        If Not rst.EOF And Not rst.BOF Then
            Do While Not rst.EOF
                ' Each staged parcel is written on its own; LoadParzellen refreshes the parcel
                ' list once after the loop.
                SendGrundparzellen(rst("parzellennr").Value, rst("Kgnr").Value, rst("kgbez").Value, rst("Parzellenflaeche").Value, rst("Wiesencode").Value)
                rst.MoveNext()
            Loop
            LoadParzellen()
            If sCode = "" Then MsgBox("Grundparzellenimport fertig")
        Else
            MsgBox("Es sind keine Grundparzellen zum Importieren vorhanden !", MsgBoxStyle.Information, "Grundparzellen Importieren")
        End If
        rst.Close()
    End Sub

    ''' <summary>
    ''' Upserts one parcel: an existing row with the same parcel number and meadow code is
    ''' overwritten, otherwise a new row gets a fresh GUID as Code, so existing rows keep their
    ''' code.
    ''' </summary>
    Private Sub SendGrundparzellen(ByVal parznr As String, ByVal kgnr As String, ByVal kgbez As String, ByVal parzflaeche As String, ByVal wnrCode As String)
        Dim rst As New ADODB.Recordset

        ' The optimistic lock allows AddNew and Update on this recordset. A parcel is matched
        ' on parcel number plus meadow code.
        rst.Open("Select * from grundparzellen where parzellnr = '" & Replace(parznr, "'", "''") & "' and wiesencode = '" & Replace(wnrCode, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

        If rst.EOF And rst.BOF Then
            rst.AddNew()
            rst.Fields("Code").Value = CreateGUID()
        End If

        rst.Fields("parzellnr").Value = parznr
        rst.Fields("kgnr").Value = IstNullN(kgnr)
        rst.Fields("kgbez").Value = IstNull(kgbez)
        ' Every imported parcel is set active, also one that was inactive before.
        rst.Fields("aktiv").Value = -1
        rst.Fields("parzellflaeche").Value = parzflaeche
        rst.Fields("wiesencode").Value = wnrCode

        rst.Update()
        rst.Close()
    End Sub

    Private Sub cmdWiesenImport_Click(sender As Object, e As EventArgs) Handles cmdWiesenImport.Click
        WiesenImport("")
    End Sub

    ''' <summary>
    ''' For each staged meadow the parcel numbers and cadastral communities are gathered by
    ''' GetParznrWiese and GetKGWiese from its code before the meadow is written.
    ''' </summary>
    Public Sub WiesenImport(ByVal scode As String)
        Dim rst As New ADODB.Recordset
        Dim sparzCodes = ""
        Dim skgCodes = ""

        rst.Open("select * from dwlwiesen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rst.EOF And Not rst.BOF Then
            Do While Not rst.EOF
                sparzCodes = GetParznrWiese(rst("code").Value)
                skgCodes = GetKGWiese(rst("code").Value)
                ' The staging column code goes into wiesen.grundstuecksnr, while wieseid becomes
                ' wiesen.code inside SendWiesen.
                SendWiesen("Import", sparzCodes, skgCodes, IstNull(rst("Code").Value), rst("wiesenname").Value, rst("gesamtflaeche").Value, rst("wieseid").Value)
                rst.MoveNext()
            Loop
            FindWiese()
            If scode = "" Then MsgBox("Wiesenimport fertig")
        Else
            MsgBox("Es sind keine Wiesen zum Importieren vorhanden !", MsgBoxStyle.Information, "Wiesen Importieren")
        End If
        rst.Close()
    End Sub

    ''' <summary>
    ''' With art "Akt" only an existing meadow with that grundstuecksnr is updated and nothing is
    ''' inserted; any other art inserts or overwrites.
    ''' </summary>
    Private Sub SendWiesen(ByVal art As String, ByVal sparz As String, ByVal skg As String, ByVal code As String, ByVal WName As String, ByVal gflaeche As String, ByVal wieseid As String)
        Dim rst As New ADODB.Recordset

        If art = "Akt" Then
            rst.Open("Select * from wiesen where grundstuecksnr = '" & Replace(code, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rst.EOF And Not rst.BOF Then
                rst.Fields("grundstuecksnr").Value = code
                ' In the "Akt" branch the area is written as passed, without IstNullN.
                rst.Fields("Gesamtflaeche").Value = gflaeche
                rst.Fields("wiesenname").Value = WName
                rst.Fields("aktiv").Value = -1
                rst.Fields("Parzellen").Value = sparz
                rst.Fields("KG").Value = skg
                rst.Update()
                rst.Close()
            Else
                rst.Close()
            End If
        Else
            rst.Open("Select * from wiesen where grundstuecksnr ='" & Replace(code, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rst.EOF And rst.BOF Then
                rst.AddNew()
            End If
            ' An empty wieseid gets a new GUID; on an existing row this replaces its code as well.
            If IstNull(wieseid) = "" Then wieseid = CreateGUID()
            rst.Fields("code").Value = wieseid
            rst.Fields("grundstuecksnr").Value = code
            rst.Fields("Gesamtflaeche").Value = IstNullN(gflaeche)
            rst.Fields("wiesenname").Value = WName
            rst.Fields("aktiv").Value = -1
            rst.Fields("Parzellen").Value = sparz
            rst.Fields("KG").Value = skg
            rst.Update()
            rst.Close()
        End If
    End Sub

    Private Sub cmdWiesenabschnitteImport_Click(sender As Object, e As EventArgs) Handles cmdWiesenabschnitteImport.Click
        WiesenabschnitteImport("")
    End Sub

    ''' <summary>
    ''' Walks dwlwiesenabschnitte and hands each row to SendWiesenabschnitte; rowID counts rows from
    ''' 1 in read order.
    ''' </summary>
    Public Sub WiesenabschnitteImport(ByVal scode As String)
        Dim rst As New ADODB.Recordset
        Dim rowID = 0

        Dim aFlaeche As Double = 0.0
        Dim lwFlaeche As Double = 0.0
        Dim strLW = ""
        Dim strA = ""

        rst.Open("select * from dwlwiesenabschnitte", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rst.EOF And Not rst.BOF Then
            Do While Not rst.EOF
                rowID = rowID + 1
                aFlaeche = 0.0
                lwFlaeche = 0.0

                ' Both areas go through IstNullN before they are passed on.
                strLW = IstNullN(rst("Lwnutzflaeche").Value)
                strA = IstNullN(rst("nettoflaeche").Value)

                ' Only bewaesserungcode and UUID go through IstNull; the other columns are passed
                ' as they are read.
                SendWiesenabschnitte("Import", rst("Code").Value, rst("wiesencode").Value, rst("fruchtcode").Value, rst("sortecode").Value, rst("kloncode").Value, rst("Pflanzdatum").Value, rst("unterlagecode").Value, rst("baumformcode").Value, rst("Anzbaeume").Value, rst("Reihenabstand").Value, rst("mfr").Value, rst("Abstandmfr").Value, strA, IstNull(rst("bewaesserungcode").Value), strLW, rst("Abstandinreihe").Value, rst("Verband").Value, rowID, rst("meereshoehe").Value, IstNull(rst("UUID").Value))
                rst.MoveNext()
            Loop
            ' Combos and the search grid are refreshed once after all rows are written.
            LoadCombos()
            FindWiesenabschnitt("")
            If scode = "" Then MsgBox("Wiesenabschnittimport fertig")
        Else
            MsgBox("Es sind keine Wiesenabschnitte zum Importieren vorhanden !", MsgBoxStyle.Information, "Wiesenabschnitte Importieren")
        End If
        rst.Close()
    End Sub
End Class
