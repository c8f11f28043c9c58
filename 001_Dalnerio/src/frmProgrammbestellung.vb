Imports Newtonsoft.Json.JsonConvert

''' <summary>
''' Order form and licence-key dialog in one window: one tab sends an order to a database, the other
''' stores an activation key or starts a demo.
''' </summary>
Public Class frmProgrammbestellung
#Region "Mail"
    ''' <summary>
    ''' The order is keyed by the serial number that GetHDDSerial(0) returns, so each disk can place
    ''' only one order.
    ''' </summary>
    Private Sub cmdBestellungSenden_Click(sender As Object, e As EventArgs) Handles cmdBestellungSenden.Click
        ' Surname, first name and company must be non-empty and the consent box ticked. VB's Or
        ' evaluates every operand, so all four checks run each time.
        If IstNull(txtNachname.Text) = "" Or IstNull(txtVorname.Text) = "" Or IstNull(txtFirma.Text) = "" Or Not CBool(IstNullB(chkBestellung.Checked)) Then
            MsgBox("Bitte kontrollieren Sie die Adressfelder !", MsgBoxStyle.Critical, "Adressfelder")
            Exit Sub
        End If
        Dim rs As ADODB.Recordset
        Reconn.ConnectionString = ""
        SQLConn = "data source =bestellserver.example ; User ID=sa; Password=<password> ;Initial Catalog=ServerDALNERIO;"
        SQLConn = SQLConn & " Provider=SQLOLEDB;Data Source=bestellserver.example; User ID=sa ; Password=<password> ;Initial Catalog=serverDALNERIO;"
        SQLConn = SQLConn & " Connect Timeout=10;Persist Security Info=false"
        ' The connection string is built from three parts and assigned only after ConnectionString
        ' has been cleared.
        Reconn.ConnectionString = SQLConn
        ' A client-side cursor is set before Open so the recordset opened below can be edited and
        ' AddNew can be used.
        Reconn.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        Try
            Reconn.Open()
        Catch
            ' If the connection fails, a message is shown and End terminates the whole
            ' application, not just this form.
            MsgBox("Hauptbenutzer falsch oder Server nicht betriebsbereit oder Internetverbindung nicht OK!", MsgBoxStyle.Information, "Fehler")
            End
        End Try
        '*************************************************************
        rs = New ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Reconn
        cmd.CommandText = "Select * from bestellungen where hdkey = ?"
        ' The disk serial is passed as a parameter instead of being joined into the SQL text.
        cmd.Parameters.Append(cmd.CreateParameter("hdkey", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, GetHDDSerial(0)))
        ' The values 0 and 2 are the ADO forward-only cursor type and pessimistic lock type.
        rs.Open(cmd, , 0, 2)
        ' When both BOF and EOF are true, no row exists for this disk serial yet, so a new order
        ' is inserted. Otherwise the user is told an order already exists.
        If rs.EOF And rs.BOF Then
            rs.AddNew()
            rs.Fields("Hdkey").Value = GetHDDSerial(0)
            rs.Fields("Bestelldatum").Value = Now.Date
            rs.Fields("Anrede").Value = IstNull(txtAnrede.Text)
            rs.Fields("firma").Value = IstNull(txtFirma.Text)
            rs.Fields("nachname").Value = IstNull(txtNachname.Text)
            rs.Fields("vorname").Value = IstNull(txtVorname.Text)
            rs.Fields("strasse").Value = IstNull(txtStrasse.Text)
            rs.Fields("plz").Value = IstNull(txtPlz.Text)
            rs.Fields("ort").Value = IstNull(txtOrt.Text)
            rs.Fields("provinz").Value = IstNull(txtProvinz.Text)
            rs.Fields("staat").Value = IstNull(txtStaat.Text)
            rs.Fields("steuernr").Value = IstNull(txtSteuer.Text)
            rs.Fields("mwstnr").Value = IstNull(txtIva.Text)
            rs.Fields("tel").Value = IstNull(txtTel.Text)
            rs.Fields("email").Value = IstNull(txtMail.Text)
            rs.Fields("einverstaendnis").Value = IstNullB(chkBestellung.Checked)
            rs.Update()
            rs.Close()
            MsgBox("Vielen Dank für Ihre Bestellung, ich werde Sie in den nächsten Tagen kontaktieren !", MsgBoxStyle.Information, "Danke ...")
        Else
            rs.Close()
            MsgBox("Sie haben mit diesem PC bereits eine Bestellung abgegeben !", MsgBoxStyle.Information, "Bestellung Dalnerio")
        End If
        Reconn.Close()

    End Sub

#End Region
#Region "Key"
    ''' <summary>
    ''' Fills the key tab from the Keys section of Daten.ini and shows the current disk serial. It
    ''' always opens on the first tab.
    ''' </summary>
    Private Sub frmProgrammbestellung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        chkBestellung.Checked = True
        Dim myIni As IniFile = New IniFile
        Dim BenutzerName As String = ""
        Dim akeyKey As String = ""

        myIni.FileName = sLocalPath & "Daten.ini"
        BenutzerName = myIni.ReadString("Keys", "Username:")
        akeyKey = myIni.ReadString("Keys", "Activationkey:")
        txtHdSerialnumber.Text = GetHDDSerial(0)
        txtBenutzername.Text = BenutzerName.Trim
        txtKey.Text = akeyKey.Trim
        docMain.SelectedIndex = 0
        txtHdSerialnumber.Focus()
    End Sub
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Registers the form in fForms under the key "frmKeyeingabe".
        fForms.Add("frmKeyeingabe", "frmKeyeingabe")
    End Sub


    ''' <summary>
    ''' Pressing Enter in the key box saves, the same as the save button.
    ''' </summary>
    Private Sub txtKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKey.KeyDown

        If e.KeyCode = Keys.Enter Then
            SaveDaten()
        End If

    End Sub
    Private Sub SaveDaten()
        Dim myIni As IniFile = New IniFile
        Dim dExpiredate As Date
        ' The key "DEMO", in any letter case, starts a trial. Any other text is stored as the
        ' activation key.
        If UCase(txtKey.Text.Trim) = "DEMO" Then
            Dim testIni As New IniFile
            Dim iInstallMonth As Integer = 0
            Dim iInstallyear As Integer = 0
            Dim usp As String = "00"
            dExpiredate = DateAdd(DateInterval.Day, 365, Now.Date)
            iInstallMonth = CDate(dExpiredate).Month * 5
            iInstallyear = CDate(dExpiredate).Year
            usp = usp & CStr(iInstallMonth)
            ' Keeps the last two digits of month*5. For month 1: "00"&"5" = "005", Mid from
            ' position 2 gives "05". For month 12: "0060" gives "60".
            usp = Mid(usp, CStr(usp).Length - 1, 2)
            ' Appends the last two digits of the expiry year times 5. For a year ending in 27,
            ' this appends 135.
            usp = usp & CDbl(Mid(CStr(CDate(dExpiredate).Year), 3, 2)) * 5 ' zur abfrage und validierung
            usp = usp & "xpro878910029"

            testIni.FileName = sLocalPath & "DalnerioSys.dll"
            ' DalnerioSys.dll is read as an INI file. An empty "xpr" value means no trial has been
            ' recorded yet, so a trial can start once.
            If testIni.ReadString("export", "xpr", "") = "" Then
                testIni.WriteString("export", "xpr", usp)
                myIni.FileName = sLocalPath & "daten.ini"
                myIni.WriteString("Keys", "Activationkey:", txtKey.Text.Trim)
                myIni.WriteString("Keys", "Username:", txtBenutzername.Text.Trim)
                ' Dividing by 5 recovers the month. The date string is in day.month.year order and
                ' names the last day of the month 365 days ahead.
                Dim datExpire As Date = CDate((DateTime.DaysInMonth(iInstallyear, (iInstallMonth / 5))) & "." & (iInstallMonth / 5) & "." & iInstallyear)
                MsgBox("Ihre Testphase endet am " & CStr(datExpire.Date) & vbCrLf & "Bitte schliessen Sie das Akivierungsfenster und starten Sie Dalnerio neu !", vbInformation, "Testphase")
                End
            Else
                'Demo abgelaufen
                If MsgBox("Die Demoversion ist bereits abgelaufen oder die Testphase läuft gerade! Wollen Sie den Aktivierungsschlüssel für die Freischaltung bestellen/eingeben ?", vbQuestion + vbYesNo, "Demoversion") = vbNo Then

                    If CDate(dExpiredate).Date > Now.Date Then

                    Else
                        End

                    End If
                Else
                    ' Answering Yes switches to the second tab so a key can be ordered or entered.
                    docMain.SelectedIndex = 1
                End If

            End If

        Else
            'Key eingabe
            myIni.FileName = sLocalPath & "daten.ini"
            ' Writes to daten.ini while Load reads Daten.ini; on Windows both names refer to the
            ' same file.
            myIni.WriteString("Keys", "Activationkey:", txtKey.Text.Trim)
            myIni.WriteString("Keys", "Username:", txtBenutzername.Text.Trim)
            MsgBox("Bitte starten Sie Dalnerio neu, damit die Änderungen übernommen werden !")
            ' The new key takes effect only after a restart, so the form just closes.
            Me.Close()
        End If
    End Sub


#End Region

    Private Sub cmdSaveKey_Click(sender As Object, e As EventArgs) Handles cmdSaveKey.Click
        SaveDaten()
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
