' Converts and checks reasons of use (Einsatzgrund) stored with booked items, saves default
' booking settings, and loads and stores the fiscal year for the settings form. The two lookups,
' ChangeEinsatzgrund and InsertEinsatzgrundCode, translate between the code and text columns of
' the einsatzgrund table. cmdEinsatzgrund_Click and Umkopieren_Mitteleinsatzgrund use them to
' rewrite BuchungMittel and mitteleinsatzgrund rows in place. SqlText escapes every string placed
' inside a quoted SQL literal. All queries share the open connection conn and the current fiscal
' year nWirtschaftsJahr. FormClosing updates nWirtschaftsJahr before passing it to frmMain, so
' later queries use the newly chosen year.
Partial Public Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs three passes over BuchungMittel rows of the current fiscal year. Only the first pass
    ''' has its own confirmation; the second and third passes run together after one more prompt.
    ''' Each pass opens its own recordsets and writes row by row, so cancelling at the second prompt
    ''' leaves the first pass already saved.
    ''' </summary>
    Private Sub cmdEinsatzgrund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEinsatzgrund.Click
        Dim rs As New ADODB.Recordset
        Dim rsb As New ADODB.Recordset
        Dim sCode As String
        Dim sql As String
        Dim bt As Boolean
        Dim sbCode As String
        Dim ausgabe As String
        Dim hinweis As String

        sCode = ""
        ausgabe = ""
        hinweis = ""
        sql = ""
        'mittelcode ist hier die BuchungMittelTabelle, die Datenbankupdate nicht durchgeführt!!
        bt = MsgBox("Wollen Sie die Einsatzgrundkontrolle starten ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Kontrolle starten") = MsgBoxResult.No
        If bt = True Then Exit Sub

        rs.Open("select * from buchungmittel where wirtschaftsjahr = " & nWirtschaftsJahr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' EOF and BOF both False means at least one row; an empty year skips the Do loop, which
        ' would otherwise read fields on an empty set.
        bt = rs.EOF = False And rs.BOF = False
        If bt = True Then
            Do
                ' Looks up the stored Einsatzgrundcode as a code and returns that row's text, or
                ' "" when no code matches.
                sCode = ChangeEinsatzgrund(IstNullN(rs.Fields("Einsatzgrundcode").Value))
                ' An empty lookup result leaves the field as it is, so unknown values survive the
                ' pass unchanged.
                bt = sCode = ""
                If bt = False Then
                    rs.Fields("einsatzgrundcode").Value = sCode
                End If
                ' Looks up the Einsatzgrund column as text and returns its code. Together with the
                ' line above, both columns exchange code and text whenever both lookups hit.
                sCode = InsertEinsatzgrundCode(IstNull(rs.Fields("Einsatzgrund").Value))
                bt = sCode = ""
                If bt = False Then
                    rs.Fields("Einsatzgrund").Value = sCode
                End If
                ' Update is called for every row, even when neither field was assigned.
                rs.Update()
                rs.MoveNext()
                bt = rs.EOF
            Loop Until bt = True
        End If
        rs.Close()
        MsgBox("Umwandlung/Eintragung Buchungmittel erfolgreich abgeschlossen !", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Eintragung")

        bt = MsgBox("Wollen Sie mit dem Kopieren starten ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Kopieren") = MsgBoxResult.No
        If bt = True Then Exit Sub
        sbCode = ""
        ' Selects each distinct BuchungMittel row of the year whose booking, joined on Buchungsnr
        ' and Wirtschaftsjahr, has BuchungsartCode 2, 5 or 6. The HAVING filter on the grouped
        ' year column works like a WHERE filter.
        sql = "SELECT  BuchungMittel.Buchungsnr, BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode, BuchungMittel.Einsatzgrundcode,"
        sql = sql & " BuchungMittel.Einsatzgrund"
        sql = sql & " FROM (BuchungMittel INNER JOIN"
        sql = sql & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr)"
        sql = sql & " WHERE (Buchung.BuchungsartCode = '2' OR"
        sql = sql & " Buchung.BuchungsartCode = '5' OR"
        sql = sql & " Buchung.BuchungsartCode = '6')"
        sql = sql & " GROUP BY BuchungMittel.Buchungsnr, BuchungMittel.Wirtschaftsjahr, BuchungMittel.Mittelcode, BuchungMittel.Einsatzgrundcode,"
        sql = sql & " BuchungMittel.Einsatzgrund"
        sql = sql & " HAVING(BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        bt = rs.EOF = False And rs.BOF = False
        If bt = True Then
            Do
                'einsatzgrund ist hier die Text
                sbCode = ""
                ' Second pass: the einsatzgrund value is looked up as a code, and the matching
                ' text is written into einsatzgrundcode. For example, if einsatzgrund holds code 3
                ' and the row for code 3 has text X, einsatzgrundcode becomes X.
                rsb.Open("Select * from einsatzgrund where code='" & SqlText(rs.Fields("einsatzgrund").Value) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                bt = rsb.EOF = False And rsb.BOF = False
                If bt = True Then
                    sbCode = IstNull(rsb.Fields("einsatzgrund").Value)
                End If
                rsb.Close()
                ' Reopens the live BuchungMittel rows by year, booking number and item code,
                ' because the grouped query cannot be updated. Buchungsnr is concatenated
                ' unquoted, so it must be numeric. Only the first matching row receives the
                ' update.
                rsb.Open("Select * from buchungmittel where wirtschaftsjahr =" & nWirtschaftsJahr & " and buchungsnr =" & rs.Fields("buchungsnr").Value & " and mittelcode ='" & SqlText(rs.Fields("mittelcode").Value) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                bt = rsb.EOF = False And rsb.BOF = False
                If bt = True Then
                    ' An empty lookup result leaves the row untouched.
                    bt = sbCode = ""
                    If bt = False Then
                        rsb.Fields("einsatzgrundcode").Value = sbCode
                        rsb.Update()
                    End If
                End If
                rsb.Close()
                rs.MoveNext()
                bt = rs.EOF
            Loop Until bt = True
        End If
        rs.Close()

        ' Third pass: the same query is opened again, so it reads the einsatzgrundcode values
        ' written by the second pass. That order is required, because this pass looks up those
        ' values as text.
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        bt = rs.EOF = False And rs.BOF = False
        If bt = True Then
            Do
                'einsatzgrund ist hier die Text!!!!!
                sbCode = ""
                ' Here einsatzgrundcode is matched against the text column, and the row's code is
                ' returned.
                rsb.Open("Select * from einsatzgrund where Einsatzgrund='" & SqlText(rs.Fields("einsatzgrundcode").Value) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                bt = rsb.EOF = False And rsb.BOF = False
                If bt = True Then
                    'code ist hier die Code -nr
                    sbCode = IstNull(rsb.Fields("code").Value)
                End If
                rsb.Close()
                ' As in the second pass, only the first matching BuchungMittel row is updated, and
                ' now in the Einsatzgrund column.
                rsb.Open("Select * from buchungmittel where wirtschaftsjahr =" & nWirtschaftsJahr & " and buchungsnr =" & rs.Fields("buchungsnr").Value & " and mittelcode ='" & SqlText(rs.Fields("mittelcode").Value) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                bt = rsb.EOF = False And rsb.BOF = False
                If bt = True Then
                    bt = sbCode = ""
                    If bt = False Then
                        rsb.Fields("einsatzgrund").Value = sbCode
                        rsb.Update()
                    End If
                End If
                rsb.Close()
                rs.MoveNext()
                bt = rs.EOF
            Loop Until bt = True
        End If
        rs.Close()
        ' This message is shown even if neither pass found any rows.
        MsgBox("Kopieren erfolgreich abgeschlossen!", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Kopieren")

    End Sub
    ''' <summary>
    ''' Walks every mitteleinsatzgrund row in all years. It replaces Einsatzgrundnr with the code
    ''' found for its text, then with the code found for Bezeichnung, so a hit on Bezeichnung
    ''' overrides the first result. Items whose Bezeichnung has no matching code are collected into
    ''' a report.
    ''' </summary>
    Private Sub Umkopieren_Mitteleinsatzgrund()
        Dim sCode As String
        Dim rs As New ADODB.Recordset, rsMITTEL As New ADODB.Recordset
        Dim bt As Boolean
        Dim sql As String
        Dim sBuchungsnr As String
        Dim ausgabe As String

        sCode = ""
        sql = ""
        sBuchungsnr = ""
        ausgabe = ""

        rs.Open("select * from mitteleinsatzgrund", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        bt = rs.EOF = False And rs.BOF = False
        If bt = True Then
            Do
                sCode = InsertEinsatzgrundCode(IstNull(rs.Fields("Einsatzgrundnr").Value))
                bt = sCode = ""
                If bt = False Then
                    rs.Fields("Einsatzgrundnr").Value = sCode
                End If

                sCode = InsertEinsatzgrundCode(IstNull(rs.Fields("Bezeichnung").Value))
                bt = sCode = ""
                If bt = False Then
                    rs.Fields("Einsatzgrundnr").Value = sCode
                End If

                ' sCode holds only the Bezeichnung lookup result at this point. When it is empty,
                ' the item is checked for bookings in the current year with item type 1, 2 or 8 to
                ' 12.
                bt = sCode = ""
                If bt = True Then
                    sql = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
                    sql = sql & " FROM ((MittelArt INNER JOIN"
                    sql = sql & " Mittel ON MittelArt.Code = Mittel.Mittelart) INNER JOIN"
                    sql = sql & " BuchungMittel ON Mittel.Code = BuchungMittel.Mittelcode)"
                    sql = sql & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
                    sql = sql & " Mittel.Mittelart = '2' OR"
                    sql = sql & " Mittel.Mittelart = '8' OR"
                    sql = sql & " Mittel.Mittelart = '9' OR"
                    sql = sql & " Mittel.Mittelart = '10' OR"
                    sql = sql & " Mittel.Mittelart = '11' OR"
                    sql = sql & " Mittel.Mittelart = '12')"
                    sql = sql & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
                    ' The HAVING clause limits the grouped rows to this row's Mittelnr, so the
                    ' recordset is empty when the item has no qualifying bookings in the year.
                    sql = sql & " HAVING (BuchungMittel.Mittelcode = '" & SqlText(rs.Fields("Mittelnr").Value) & "')"
                    sql = sql & " ORDER BY Mittel.Bezeichnung"
                    rsMITTEL.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
                    bt = rsMITTEL.EOF = False And rsMITTEL.BOF = False
                    If bt = True Then
                        ' Only items that do have such bookings are reported, each with the list
                        ' returned by BuchungenErmitteln.
                        sBuchungsnr = BuchungenErmitteln(rs.Fields("mittelnr").Value)
                        ausgabe = ausgabe & " - Mittel: " & rsMITTEL.Fields("Bezeichnung").Value & " -  Buchungen: " & sBuchungsnr & vbNewLine
                    End If
                    rsMITTEL.Close()
                End If

                ' Every row is written back, whether or not a lookup changed it.
                rs.Update()
                rs.MoveNext()
                bt = rs.EOF
            Loop Until bt = True
        End If
        rs.Close()
        ' The report is shown only when at least one item was flagged; otherwise a success message
        ' is shown.
        bt = ausgabe <> ""
        If bt = True Then
            MsgBox("Bitte kontrollieren Sie die zugeordneten Einsatzgründe folgender Mittel ! " & vbNewLine & ausgabe, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Einsatzgrundkontrolle")
        Else
            MsgBox("Umwandlung/Eintragung/Kontrolle Mitteleinsatzgrund erfolgreich abgeschlossen !", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Eintragung")

        End If

    End Sub

    ''' <summary>
    ''' Returns the bookings of the current fiscal year that use the given item code, as
    ''' space-separated "number/year" pairs, newest booking date first. For bookings 12 and 7 of
    ''' fiscal year Y the result is " 12/Y 7/Y", with a leading space. It returns "" when there are
    ''' none.
    ''' </summary>
    Private Function BuchungenErmitteln(ByVal mcode As String) As String
        Dim rs As New ADODB.Recordset
        Dim bt As Boolean
        Dim sb As String
        Dim sql As String

        sql = ""
        sb = ""

        sql = "SELECT Buchung.Code AS BCode, Buchung.Buchungsnr AS Nr, Buchung.BuchungsartCode, Buchung.Wirtschaftsjahr AS WJahr, Buchung.Buchungsdatum AS Datum, Buchung.Vermerk AS Vermerk FROM  Buchung LEFT OUTER JOIN"
        sql = sql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr"
        ' The filter on a BuchungMittel column drops bookings without a matching item, so the
        ' outer join behaves like an inner join here. LIKE without % or _ in the code compares for
        ' equality.
        sql = sql & " WHERE BuchungMittel.Mittelcode LIKE '" & SqlText(mcode) & "'"
        sql = sql & " GROUP BY Buchung.Buchungsnr, Buchung.Wirtschaftsjahr, Buchung.Buchungsdatum, Buchung.Vermerk,Buchung.Code, Buchung.BuchungsartCode"
        sql = sql & " HAVING (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ")"
        sql = sql & " order by Buchung.Buchungsdatum DESC, Buchung.Buchungsnr DESC"
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        bt = rs.EOF = False And rs.BOF = False
        If bt = True Then
            ' sql is reused as the accumulator for the result string once the query has been sent.
            sql = ""
            Do
                sql = sql & " " & rs.Fields("nr").Value & "/" & rs.Fields("wjahr").Value
                rs.MoveNext()
                bt = rs.EOF
            Loop Until bt = True
            sb = sql
            rs.Close()
        Else
            rs.Close()
        End If
        BuchungenErmitteln = sb
    End Function


    ''' <summary>
    ''' Maps a reason code to its text through the einsatzgrund table. It returns "" when the code
    ''' is not found; with several matches, the first row read is used.
    ''' </summary>
    Private Function ChangeEinsatzgrund(ByVal sCode As String) As String
        Dim rs As New ADODB.Recordset
        Dim sbCode As String


        sbCode = ""
        rs.Open("Select * from einsatzgrund where code ='" & SqlText(sCode) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            sbCode = rs.Fields("einsatzgrund").Value
        Else
            'einsatzgrund nicht gefunden !
        End If
        rs.Close()
        ChangeEinsatzgrund = sbCode
    End Function
    ''' <summary>
    ''' The reverse of ChangeEinsatzgrund: maps a reason text to its code, returning "" when the
    ''' text is not found.
    ''' </summary>
    Private Function InsertEinsatzgrundCode(ByVal sEinsatzgrund As String) As String
        Dim rs As New ADODB.Recordset

        Dim sbCode As String
        sbCode = ""
        rs.Open("Select * from einsatzgrund where Einsatzgrund ='" & SqlText(sEinsatzgrund) & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            sbCode = rs.Fields("Code").Value
        Else
            'einsatzgrund nicht gefunden !
        End If
        rs.Close()
        InsertEinsatzgrundCode = sbCode
    End Function

    ''' <summary>
    ''' Turns Nothing or DBNull into "" and doubles each single quote, so a'b becomes a''b inside a
    ''' quoted SQL literal. Values concatenated without quotes do not pass through here.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return Replace(CStr(value), "'", "''")
    End Function

    ''' <summary>
    ''' Stores the chosen default booking type, application method and weather in the first row of
    ''' einstellungen. If that table is empty, nothing is saved, but the success message still
    ''' appears.
    ''' </summary>
    Private Sub cmdSaveBuchungsart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveBuchungsart.Click
        Dim rs As New ADODB.Recordset
        Dim bt As Integer

        bt = 0
        Dim selTextbart As mytxtItem
        Dim ausb As String
        Dim witterrung As String

        ausb = ""
        witterrung = ""
        'Buchungsart ersetzen-korrigieren
        If cboBuchungsart.SelectedIndex > 0 Then
            selTextbart = cboBuchungsart.SelectedItem
            ' The item's data string holds the numeric code; for example, Behandlung carries "2",
            ' which becomes 2.
            bt = CInt(selTextbart.mysData)
        End If

        If cboAusbringung.SelectedIndex > 0 Then
            selTextbart = cboAusbringung.SelectedItem
            ausb = selTextbart.mysData
        End If

        If cboWitterung.SelectedIndex > 0 Then
            selTextbart = cboWitterung.SelectedItem
            witterrung = selTextbart.mysData
        End If

        rs.Open("Select * from einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            rs.Fields("Buchungsartcode").Value = bt
            rs.Fields("ausbringungcode").Value = ausb
            rs.Fields("witterungscode").Value = witterrung
            rs.Update()
        End If
        rs.Close()
        MsgBox("Speichern der Buchungsarteinstellung/Ausbringungsmethodeeinstellung/Witterungseinstellung erfolgreich abgeschlossen !")
    End Sub

    ''' <summary>
    ''' Saves the window position and the chosen fiscal year, then passes the new year to frmMain.
    ''' </summary>
    Private Sub frmEinstellungen_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim rs As New ADODB.Recordset

        SaveFormPos(Me)        'Windowposition speichern
        'Wirtschaftsjahr in der Tabelle Einstellung speichern
        rs.Open("SELECT wirtschaftsjahr FROM Einstellungen", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' With an empty settings table, a new row is created so the year can still be stored.
        If rs.EOF And rs.BOF Then
            rs.AddNew()
        End If

        rs.Fields("Wirtschaftsjahr").Value = Me.cboWirtschaftsjahrSetting.Text
        ' The combo text must parse as an integer, or CInt throws. nWirtschaftsJahr is set before
        ' frmMain is notified, so that call sees the new value.
        nWirtschaftsJahr = CInt(Me.cboWirtschaftsjahrSetting.Text)
        rs.Update()

        rs.Close()

        frmMain.ChangewirtschaftsJahr(CStr(nWirtschaftsJahr))

    End Sub

    ''' <summary>
    ''' Fills the year lists, hides restricted controls, builds the code-carrying combo boxes and
    ''' the bee-zone grid, then loads the stored settings.
    ''' </summary>
    Private Sub frmEinstellungen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As New ADODB.Recordset, bt As Integer, nWj As Integer

        Dim i As Integer

        bt = 0
        i = 1

        'Wirtschaftsjahre ermitteln + eintragen in die Liste
        Me.cboWirtschaftsjahr.Items.Add("Alles")
        ' The filter list offers "Alles" first, followed by each fiscal year that occurs in
        ' Buchung.
        rs.Open("SELECT Wirtschaftsjahr FROM Buchung GROUP BY Wirtschaftsjahr", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                Me.cboWirtschaftsjahr.Items.Add(rs.Fields("wirtschaftsjahr").Value)
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        ' With sAccess equal to 0, the multi-database, server, designer, delete, import and
        ' database-update features are hidden.
        If sAccess = 0 Then
            Me.chkMultidb.Visible = False
            Me.chkMittelServer.Visible = False
            Me.chkLLDesigner.Visible = False
            Me.docMain.TabPages.Remove(tabdelete)
            Me.docMain.TabPages.Remove(tabImport)
            Me.cmdDbupdate.Visible = False
        End If

        Me.cboWirtschaftsjahr.Text = "Alles"

        nWj = 1900
        ' All three year lists cover 1997 to 2100; the earlier assignment of 1900 is overwritten
        ' by the loop.
        For nWj = 1997 To 2100
            Me.cboChangeWnrOld.Items.Add(nWj)
            Me.cboChangeWnrNew.Items.Add(nWj)
            Me.cboWirtschaftsjahrSetting.Items.Add(nWj)
        Next

        Me.cboChangeWnrOld.Text = nWirtschaftsJahr
        ' The target year for the change defaults to the year after the current one.
        Me.cboChangeWnrNew.Text = CStr(nWirtschaftsJahr + 1)
        Me.cboWirtschaftsjahrSetting.Text = CStr(nWirtschaftsJahr)
        ' The saved window position is applied only after the lists are filled.
        LoadFormPos(Me)         'Windowposition holen und anzeigen

        'Namen und Sartnr in ein Tag geben

        cboBuchungsart.DisplayMember = "Text"
        cboBuchungsart.Items.Clear()
        ' Items are added in code order 0 to 7, so each SelectedIndex equals its stored code, and
        ' index 0 is the blank choice.
        cboBuchungsart.Items.Add(New mytxtItem("", "0"))
        cboBuchungsart.Items.Add(New mytxtItem("Planung", "1"))
        cboBuchungsart.Items.Add(New mytxtItem("Behandlung", "2"))
        cboBuchungsart.Items.Add(New mytxtItem("Arbeit", "3"))
        cboBuchungsart.Items.Add(New mytxtItem("Ernte", "4"))
        cboBuchungsart.Items.Add(New mytxtItem("Düngung", "5"))
        cboBuchungsart.Items.Add(New mytxtItem("Herbizidbehandlung", "6"))
        cboBuchungsart.Items.Add(New mytxtItem("Fertigation", "7"))

        'Einsatzgrund Witterung List aufbauen
        cboWitterung.DisplayMember = "Text"
        cboWitterung.Items.Clear()
        ' The blank first entry corresponds to the SelectedIndex > 0 check in
        ' cmdSaveBuchungsart_Click.
        cboWitterung.Items.Add(New mytxtItem("", ""))

        rs.Open("SELECT Code, Bezeichnung FROM dwlWitterung ORDER BY Bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboWitterung.Items.Add(New mytxtItem(rs.Fields("Bezeichnung").Value, rs.Fields("Code").Value))
                bt = bt + 1
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        Me.docMain.SelectedIndex = 0

        'Einsatzgrund Ausbringung List aufbauen
        cboAusbringung.DisplayMember = "Text"
        cboAusbringung.Items.Clear()
        cboAusbringung.Items.Add(New mytxtItem("", ""))
        ' bt starts at 1 to count the blank entry. With four rows read, bt is 5 and the drop-down
        ' height becomes 1 + 5 * 16 = 81.
        bt = 1
        rs.Open("SELECT Code, Bezeichnung FROM dwlAusbringung ORDER BY Bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                cboAusbringung.Items.Add(New mytxtItem(rs.Fields("Bezeichnung").Value, rs.Fields("Code").Value))
                bt = bt + 1
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        If bt > 1 Then
            Me.cboAusbringung.DropDownHeight = 1 + bt * 16
        End If

        'Kontaktgrid Bienenzonen befüllen
        Dim sZonenGrid As String = "SELECT * from bienenzonen"
        ' Setting Rows.Count to 1 keeps only the header row, and i starts at 1 so data fills the
        ' rows beneath it.
        Me.grdBienenZonen.Rows.Count = 1
        rs.Open(sZonenGrid, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.EOF = False And rs.BOF = False Then
            Do
                Me.grdBienenZonen.AddItem("")

                Me.grdBienenZonen(i, 0) = IstNull(rs.Fields("Code").Value)
                Me.grdBienenZonen(i, 1) = IstNull(rs.Fields("Zonen").Value)
                Me.grdBienenZonen(i, 2) = IstNull(rs.Fields("datum").Value)
                ' The end date cell is filled only when the stored value is not empty.
                If Not IstNull(rs.Fields("enddatum").Value) = "" Then Me.grdBienenZonen(i, 3) = IstNull(rs.Fields("enddatum").Value)
                i = i + 1
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()

        'Werte aus Einstellung Laden
        LoadDaten()
    End Sub
End Class
