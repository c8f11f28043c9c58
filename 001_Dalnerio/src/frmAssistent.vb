Option Strict Off
Option Explicit On

''' <summary>
''' Start wizard: leads through the first settings in three steps, the business year, the standard
''' farm with its marketing organisation and the login for the association's digital logbook, and
''' a summary. Finishing stores them (Einstellungen, Betriebe, Startassistent) and sets
''' showassistent, so the wizard no longer opens by itself at start.
''' </summary>
Public Class frmAssistent
    Private nSchritt As Integer = 1
    ' Code of the standard farm; "" until one is stored.
    Private sBetriebCode As String = ""

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmAssistent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    Private Sub frmAssistent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As New ADODB.Recordset
        Dim n As Integer
        LoadFormPos(Me)

        For n = 2001 To 2040
            cboWirtschaftsjahr.Items.Add(n)
        Next
        cboWirtschaftsjahr.Text = CStr(nWirtschaftsJahr)

        cboOg.Items.Clear()
        cboOg.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT OG, Code FROM dwlVermarktungsbetriebe ORDER BY OG", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            cboOg.Items.Add(New mytxtItem(IstNull(rs.Fields("OG").Value) & "", IstNull(rs.Fields("Code").Value) & ""))
            rs.MoveNext()
        Loop
        rs.Close()
        cboOg.SelectedIndex = 0

        ' A standard farm that is already there is shown for checking.
        rs.Open("SELECT * FROM Betriebe", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            If CBool(IstNullB(rs.Fields("Standard").Value)) Then
                sBetriebCode = IstNull(rs.Fields("Code").Value)
                txtFirma.Text = IstNull(rs.Fields("Firma").Value)
                txtMitgliedsnr.Text = IstNull(rs.Fields("Mitgliednr").Value)
                txtBenutzer.Text = IstNull(rs.Fields("dwlUsername").Value)
                txtKennwort.Text = IstNull(rs.Fields("dwlpassword").Value)
                FindInCombo(cboOg, IstNull(rs.Fields("Vermarktungsbetrieb").Value) & "")
                If cboOg.SelectedIndex < 0 Then cboOg.SelectedIndex = 0
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()

        ZeigeSchritt()
    End Sub

    Private Sub ZeigeSchritt()
        panJahr.Visible = (nSchritt = 1)
        panBetrieb.Visible = (nSchritt = 2)
        panFertig.Visible = (nSchritt = 3)
        cmdZurueck.Enabled = (nSchritt > 1)
        Select Case nSchritt
            Case 1
                lblSchritt.Text = "Schritt 1 von 3: Wirtschaftsjahr"
                cmdWeiter.Text = "Weiter >"
            Case 2
                lblSchritt.Text = "Schritt 2 von 3: Betrieb"
                cmdWeiter.Text = "Weiter >"
            Case 3
                lblSchritt.Text = "Schritt 3 von 3: Fertigstellen"
                cmdWeiter.Text = "Fertigstellen"
                lblFertig.Text = "Wirtschaftsjahr: " & cboWirtschaftsjahr.Text & vbNewLine &
                                 "Betrieb: " & txtFirma.Text & " " & txtMitgliedsnr.Text & vbNewLine &
                                 "Vermarktungsbetrieb: " & cboOg.Text & vbNewLine &
                                 "Benutzer Digitales Betriebsheft: " & txtBenutzer.Text & vbNewLine & vbNewLine &
                                 "Mit Fertigstellen werden die Einstellungen gespeichert."
        End Select
    End Sub

    Private Sub cmdZurueck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZurueck.Click
        If nSchritt > 1 Then nSchritt = nSchritt - 1
        ZeigeSchritt()
    End Sub

    Private Sub cmdWeiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWeiter.Click
        If nSchritt = 1 And Not IsNumeric(cboWirtschaftsjahr.Text) Then
            MsgBox("Bitte wählen Sie das Wirtschaftsjahr aus !", MsgBoxStyle.Information, "Startassistent")
            Exit Sub
        End If
        If nSchritt < 3 Then
            nSchritt = nSchritt + 1
            ZeigeSchritt()
        Else
            Fertigstellen()
            Me.Close()
        End If
    End Sub

    Private Sub Fertigstellen()
        Dim rs As New ADODB.Recordset
        Dim nJahr As Integer = CInt(cboWirtschaftsjahr.Text)
        Dim myitem As mytxtItem = cboOg.SelectedItem

        rs.Open("SELECT * FROM Einstellungen", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF And rs.BOF Then
            rs.AddNew()
        End If
        rs.Fields("Wirtschaftsjahr").Value = nJahr
        ' True keeps the wizard from opening by itself at the next start (frmMain).
        rs.Fields("showassistent").Value = True
        rs.Update()
        rs.Close()
        nWirtschaftsJahr = nJahr
        ' The year shows in the main window's toolbar.
        frmMain.ChangewirtschaftsJahr(CStr(nJahr))

        ' The farm is stored as the active standard farm, whose login the data exchange uses.
        If txtFirma.Text <> "" Then
            If sBetriebCode = "" Then sBetriebCode = CreateGUID()
            rs.Open(ParameterAbfrage("SELECT * FROM Betriebe WHERE Code = ?", sBetriebCode), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then
                rs.AddNew()
                rs.Fields("Code").Value = sBetriebCode
            End If
            rs.Fields("Firma").Value = txtFirma.Text
            rs.Fields("Mitgliednr").Value = txtMitgliedsnr.Text
            rs.Fields("Vermarktungsbetrieb").Value = myitem.mysData
            rs.Fields("og").Value = myitem.mysShowText
            rs.Fields("dwlUsername").Value = txtBenutzer.Text
            rs.Fields("dwlpassword").Value = txtKennwort.Text
            rs.Fields("aktiv").Value = True
            rs.Fields("Standard").Value = True
            rs.Update()
            rs.Close()
        End If

        ' The login with its marketing organisation, which the downloads look up by user and password.
        If txtBenutzer.Text <> "" Then
            rs.Open(ParameterAbfrage("SELECT * FROM Startassistent WHERE Username = ?", txtBenutzer.Text), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF And rs.BOF Then
                rs.AddNew()
                rs.Fields("Username").Value = txtBenutzer.Text
            End If
            rs.Fields("kennwort").Value = txtKennwort.Text
            rs.Fields("og").Value = myitem.mysData
            rs.Update()
            rs.Close()
        End If
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' frmMain looks the window up under this key; Dispose removes the same one.
        fForms.Add("frmassistent", "frmassistent")
    End Sub

End Class
