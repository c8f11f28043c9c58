' Loads the GlobalGAP printing form: it restores the saved window position, reads flags from the
' first einstellungen row, and then either shows the digital spray-book grid and disables the
' printing, preview and online-delete controls, or hides the grid and clicks cmdAllesAktivieren.
' It then sets default date filters and option boxes and fills the combos through LoadCombos.
' Finally it preselects the betrieb flagged as standard. LoadCombos has to run before that
' preselection, because FindInCombo can only match items already added. Closing the form stores
' its position through SaveFormPos.
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    Private Sub frmGlobalGapDrucken_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SaveFormPos(Me)

    End Sub

    Private Sub frmGlobalGapDrucken_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim rs As New ADODB.Recordset
        Dim bDigitalesSpritzheft As Boolean = False
        Dim sAktiv As String = ""
        ' The literal for a true flag in the betriebe queries: -1 when DalnerioMod.sAccess is 1,
        ' otherwise 1. CDbl throws if DalnerioMod.sAccess is not numeric.
        If CDbl(DalnerioMod.sAccess) = 1 Then
            sAktiv = "-1"
        Else
            sAktiv = "1"
        End If
        chkSendAlles.Checked = True
        LLSpritz.LicensingInfo = "<LISTLABEL_LICENSING_INFO>"

        chkGap.Checked = True
        chkKontrollGap.Checked = True

        LoadFormPos(Me)

        rs.Open("Select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Only the first row is read. With an empty table bDigitalesSpritzheft stays False, and
        ' the global flags and sSort keep their earlier values.
        If Not rs.EOF And Not rs.BOF Then
            bDigitalesSpritzheft = CType(IstNullB(rs.Fields("digitalesspritzheft").Value), Boolean)
            bDesigner = CType(IstNullB(rs.Fields("designer").Value), Boolean)

            beinsatzgrundduengung = CType(IstNullB(rs.Fields("einsatzgrundduengung").Value), Boolean)
            bEinstellungenNDF = CType(IstNullB(rs.Fields("ndf").Value), Boolean)

            ' sSort is only ever set here, never cleared, so a false setting leaves any previous
            ' sort value in place.
            If CType(IstNullB(rs.Fields("Sortierungwiese").Value), Boolean) Then
                sSort = "Nr"
            End If
        End If
        rs.Close()

        If bDigitalesSpritzheft = False Then
            Me.grdDigitalesSpritzheft.Visible = False
            ' PerformClick raises the button's Click handler as if the user had clicked it.
            cmdAllesAktivieren.PerformClick()
        Else
            If bDigitalesSpritzheft Then
                Me.grdDigitalesSpritzheft.Visible = True
                Me.cmdPreviewBetrieb.Enabled = False
                Me.grpSpritzheft.Enabled = False
                Me.chkErntebeginn.Enabled = False
                Me.chkAusdruckSortierung.Enabled = False
                Me.cmdPreview.Enabled = False
                Me.cmdPreviewZusatz.Enabled = False
                Me.cmdPreviewDetail.Enabled = False
                Me.cmdEmEt.Enabled = False
                Me.cmdOnlineDelete.Enabled = False
                Me.dtLoeschdatum.Enabled = False
                Me.lblLoeschdatum.Enabled = False

            End If
        End If

        ' A day.month.year string such as "5.3.2024" is converted to a Date using the current
        ' culture when it is assigned to Value.
        Me.dtFilterBis.Value = DateAndTime.Day(Now) & "." & Month(Now) & "." & Year(Now)
        ' Together with the line above, this gives a default filter window of one year ending
        ' today.
        Me.dtFilterVon.Value = Today.AddYears(-1)

        radPfl.Checked = True
        FindWiesen("")
        FindSorten("")

        Me.cboBetrieb.DisplayMember = "Text"


        Me.cboMittelWirkstoffAnzeige.DisplayMember = "Text"

        Me.cboAbgabetyp.DisplayMember = "text"
        cboAbgabetyp.Items.Clear()
        ' Each type carries a numeric code "0" to "3" as its value, and index 0 makes Abgabe the
        ' default.
        Me.cboAbgabetyp.Items.Add(New mytxtItem("Abgabe", "0"))
        Me.cboAbgabetyp.Items.Add(New mytxtItem("Nachreichung", "1"))
        Me.cboAbgabetyp.Items.Add(New mytxtItem("Betriebskontrolle ", "2"))
        Me.cboAbgabetyp.Items.Add(New mytxtItem("Bewaesserungsanlage", "3"))
        Me.cboAbgabetyp.SelectedIndex = 0

        LoadCombos()

        ' The first betrieb with the standard flag is preselected. If none exists, value 0 selects
        ' the "<--Alle Betriebe-->" entry that LoadCombos puts first.
        rs.Open("select code from betriebe where standard = " & sAktiv, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            FindInCombo(Me.cboBetrieb, rs.Fields("code").Value)
        Else
            FindInCombo(Me.cboBetrieb, 0)
        End If
        rs.Close()

        Me.cmdPreview.Focus()

        dtLoeschdatum.Text = Ermittelungstartdate()

        ' The three extra checkboxes are only made visible in multi-database mode. Otherwise they
        ' keep their designer visibility.
        If bMultidb Then
            chkNichtLoeschen.Visible = True
            chkoekonicht.Visible = True
            chkauszaehlungnicht.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the betrieb and Mittel combos from scratch, each starting with an "all" entry whose
    ''' value is "0". Calling it again therefore does not duplicate entries.
    ''' </summary>
    Private Sub LoadCombos()
        Dim rs As New ADODB.Recordset
        Dim sAktiv As String = ""
        Dim sSQL As String = ""
        If CDbl(DalnerioMod.sAccess) = 1 Then
            sAktiv = "-1"
        Else
            sAktiv = "1"
        End If

        Me.cboBetrieb.Items.Clear()
        Me.cboBetrieb.Items.Add(New mytxtItem("<--Alle Betriebe-->", "0"))

        ' Only betriebe whose aktiv column equals the database's true literal are listed, sorted
        ' by Firma.
        rs.Open("SELECT Firma, Code, aktiv FROM betriebe where aktiv = " & sAktiv & " ORDER BY firma", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                cboBetrieb.Items.Add(New mytxtItem(rs.Fields("Firma").Value, rs.Fields("code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        Me.cboMittelWirkstoffAnzeige.Items.Clear()
        Me.cboMittelWirkstoffAnzeige.Items.Add(New mytxtItem("<--Alle Mittel-->", "0"))
        Me.cboMittelWirkstoffAnzeige.SelectedIndex = 0
        ' Lists each Mittel booked in the current Wirtschaftsjahr once. GROUP BY collapses
        ' repeated bookings of the same code, and the LEFT OUTER JOIN keeps Mittel that have no
        ' MittelArt.
        sSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSQL = sSQL & " FROM ((BuchungMittel INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSQL = sSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sSQL = sSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"


        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF

                ' Both name and code pass through IstNull before they are stored in the item.
                cboMittelWirkstoffAnzeige.Items.Add(New mytxtItem(IstNull(rs.Fields("Bezeichnung").Value), IstNull(rs.Fields("Code").Value)))
                rs.MoveNext()
            Loop
        End If

        rs.Close()

    End Sub

End Class
