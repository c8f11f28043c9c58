' Keeps the Wirkstoff and Wirkstoffgruppe grids and the Mittel search list of frmSpritzmittel in
' step with the database, writing every change straight through the shared ADODB connection conn.
' A click on a grid's delete column removes the row from the table and then from the grid, and
' editing a Wirkstoff row inserts or updates it by the Code in column 0. The year listing and the
' filter handlers rebuild grdSpritzmittelSuche into four columns (code, name, Mittelart, aktiv).
' They then pass the first row to LoadSpritzmittel, LoadMittelEinsatzgruende and
' LoadMittelwirkstoffe and set lblMittelCount. The filter context menu refills its two combo boxes
' each time it opens, with a blank first entry meaning no selection.
Option Strict Off
Option Explicit On

Imports ADODB
Imports C1.Win.C1FlexGrid

Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only when the click lands in column 8 of a data row, since row 0 is the header. The hit
    ''' test uses MouseCol and MouseRow, while the row deleted is the grid's current Row, matched in
    ''' the table by the Code in column 0.
    ''' </summary>
    Private Sub grdWirkstoffgruppeSuche_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdWirkstoffgruppeSuche.MouseClick


        If grdWirkstoffgruppeSuche.MouseCol = 8 And grdWirkstoffgruppeSuche.MouseRow > 0 Then

            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                ' Single quotes in the code are doubled so the value stays inside the SQL literal,
                ' e.g. A'B becomes 'A''B'. The table row is deleted first, so the grid row is
                ' removed only if the DELETE runs without raising.
                conn.Execute("DELETE FROM wirkstoffgruppe WHERE Code = '" & Replace(CStr(grdWirkstoffgruppeSuche(grdWirkstoffgruppeSuche.Row, 0)), "'", "''") & "'")
                grdWirkstoffgruppeSuche.RemoveItem(grdWirkstoffgruppeSuche.Row)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Saves the edited Wirkstoff row by Code, writing columns 1, 3 and 9 to 12 into their fields
    ''' every time any cell of the row is edited.
    ''' </summary>
    Private Sub grdWirkstoffSuche_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWirkstoffSuche.AfterEdit

        If grdWirkstoffSuche.Row > 0 Then

            Dim rs As New ADODB.Recordset
            ' A row without a Bezeichnung in column 1 is not saved at all, so a blank new row
            ' never reaches the table.
            If grdWirkstoffSuche(grdWirkstoffSuche.Row, 1) = "" Then
                Exit Sub
            End If
            ' A new row gets its Code here, and writing it back into the grid lets the next edit
            ' of that row find and update the record rather than add another. Example: typing a
            ' name into an empty row gives column 0 a GUID, the SELECT below finds nothing, and
            ' AddNew creates the record.
            If grdWirkstoffSuche(grdWirkstoffSuche.Row, 0) = "" Then
                grdWirkstoffSuche(grdWirkstoffSuche.Row, 0) = CreateGUID()
            End If
            rs.Open("SELECT * FROM wirkstoffe WHERE Code = '" & Replace(CStr(grdWirkstoffSuche(grdWirkstoffSuche.Row, 0)), "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

            ' EOF and BOF both true means no record has this Code, so one is added; otherwise the
            ' found record's fields are overwritten.
            If rs.EOF And rs.BOF Then
                rs.AddNew()
            End If

            rs("Code").Value = grdWirkstoffSuche(grdWirkstoffSuche.Row, 0)
            rs("Bezeichnung").Value = grdWirkstoffSuche(grdWirkstoffSuche.Row, 1)
            rs("maxbehandlung").Value = grdWirkstoffSuche(grdWirkstoffSuche.Row, 3)
            rs("Bisbluehbeginn").Value = grdWirkstoffSuche(grdWirkstoffSuche.Row, 9)
            rs("Bisbluehende").Value = grdWirkstoffSuche(grdWirkstoffSuche.Row, 10)
            rs("abbluehbeginn").Value = grdWirkstoffSuche(grdWirkstoffSuche.Row, 11)
            rs("abbluehende").Value = grdWirkstoffSuche(grdWirkstoffSuche.Row, 12)

            ' Update stores either the new or the changed record; the recordset is closed because
            ' a fresh one is opened on every edit.
            rs.Update()
            rs.Close()

        End If

    End Sub

    ''' <summary>
    ''' Same delete pattern as the group grid, with the delete column at 14; the prompt names the
    ''' Wirkstoff from column 1 of the current row.
    ''' </summary>
    Private Sub grdWirkstoffSuche_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdWirkstoffSuche.MouseClick


        If grdWirkstoffSuche.MouseCol = 14 And grdWirkstoffSuche.MouseRow > 0 Then

            If MsgBox("Wollen Sie den Wirkstoff " & grdWirkstoffSuche(grdWirkstoffSuche.Row, 1) & " wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM wirkstoffe WHERE Code = '" & Replace(CStr(grdWirkstoffSuche(grdWirkstoffSuche.Row, 0)), "'", "''") & "'")
                grdWirkstoffSuche.RemoveItem(grdWirkstoffSuche.Row)
            End If

        End If

    End Sub

    Private Sub cmdImportEinsatzgrund_Click(sender As Object, e As EventArgs) Handles cmdImportEinsatzgrund.Click
        EinsatzgrundImport("")
    End Sub

    ''' <summary>
    ''' sCode only decides whether the closing message appears: an empty value, as the button
    ''' passes, shows it, and any other value runs import and refresh silently.
    ''' </summary>
    Public Sub EinsatzgrundImport(Optional ByVal sCode As String = "")

        EinsatzgrundStammdatenImport()

        FindEinsatzgruende()

        If sCode = "" Then
            MsgBox("Import Einsatzgründe fertig")
        End If

    End Sub

    ''' <summary>
    ''' Lists each Mittel booked in the current Wirtschaftsjahr whose maxbehandlung is 1 and whose
    ''' Mittelart is one of the listed codes or empty.
    ''' </summary>
    Private Sub AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleImWirtschaftsjahrVerwendetenMittelAnzeigenToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset
        Dim i As Integer = 1

        Dim sSQL As String = ""


        sSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSQL = sSQL & " FROM ((BuchungMittel INNER JOIN"
        ' The LEFT OUTER JOIN keeps a Mittel whose Mittelart has no MittelArt row; its Mittelart
        ' column then comes back NULL.
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' nWirtschaftsJahr is concatenated without quotes, so the year is compared as a number.
        sSQL = sSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL & " Mittel.Mittelart = '2' OR"
        sSQL = sSQL & " Mittel.Mittelart = '8' OR"
        sSQL = sSQL & " Mittel.Mittelart = '9' OR"
        sSQL = sSQL & " Mittel.Mittelart = '10' OR"
        sSQL = sSQL & " Mittel.Mittelart = '11' OR"
        sSQL = sSQL & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') AND (Mittel.maxbehandlung = 1)"
        ' Grouping on every selected column collapses the many bookings of one Mittel into a
        ' single grid row.
        sSQL = sSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"

        ' Setting Rows.Count to 1 keeps only the header, so i starting at 1 addresses the row each
        ' AddItem appends.
        grdSpritzmittelSuche.Rows.Count = 1

        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then

            Do Until rs.EOF = True

                grdSpritzmittelSuche.AddItem("")

                grdSpritzmittelSuche(i, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(i, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche(i, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                i = i + 1

            Loop

            ' Only the first listed Mittel is loaded into the detail views; with an empty result
            ' this block is skipped and the details keep what they showed before.
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))

            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))

            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))

            grdSpritzmittelSuche.Focus()

        End If
        rs.Close()

        ' Rows.Count minus the header row is the number of listed Mittel, e.g. 0 for an empty
        ' result.
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."

    End Sub

    ''' <summary>
    ''' Checks run in order: user confirmation, a Mittel code in lblmittelcode, then an SBR product
    ''' in cboZuordnung, where index 0 counts as none.
    ''' </summary>
    Private Sub cmdAktMittelAkt_Click(sender As Object, e As EventArgs) Handles cmdAktMittelAkt.Click

        If MsgBox("Wollen Sie das Mittel " & txtMittel.Text & " aktualisieren ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Mittel aktualisieren") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        If IstNull(lblmittelcode.Text) = "" Then
            MsgBox("Es ist kein Mittel zum Aktualisieren ausgewählt !", MsgBoxStyle.Information, "Mittel aktualisieren")
            Exit Sub
        End If

        If cboZuordnung.SelectedIndex = 0 Then
            MsgBox("Das ausgewählte Mittel hat keinen SBR-Produktzuordnung, bitte ordnen Sie das Mittel einem SBR-Produkt zu !", MsgBoxStyle.Critical, "Mittel zuordnen")
            Exit Sub
        End If

        ' MittelAktualisieren receives the query for the selected Mittel with Mittelart 6
        ' excluded; when it returns False no success message is shown.
        If Not MittelAktualisieren("select * from mittel where code ='" & Replace(lblmittelcode.Text, "'", "''") & "' and mittelart <> '6'") Then Exit Sub

        MsgBox("Aktualisierung des Mittels " & txtMittel.Text & " erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Mittelaktualisierung")

    End Sub

    ''' <summary>
    ''' Both combo boxes are rebuilt on every opening and set to index 0, the blank entry, so each
    ''' opening starts with no filter chosen.
    ''' </summary>
    Private Sub conFilter_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles conFilter.Opening
        ConLoadWirkstoffgruppen()

        ConLoadWirkstoffe()

        tsCboWirkstoffgruppen.ComboBox.SelectedIndex = 0
        tscbowirkstoffe.ComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the group combo with a blank entry and then one mytxtItem per Wirkstoffgruppe, ordered
    ''' by name and built from Bezeichnung and Code.
    ''' </summary>
    Private Sub ConLoadWirkstoffgruppen()
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""

        sSQL = "SELECT code, bezeichnung from wirkstoffgruppe order by bezeichnung"

        tsCboWirkstoffgruppen.ComboBox.Items.Clear()
        tsCboWirkstoffgruppen.ComboBox.Items.Add("")
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        '-----------------------------------------------------------------------------------------------------
        'Wirkstoffgruppen laden
        '-----------------------------------------------------------------------------------------------------

        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF = True

                tsCboWirkstoffgruppen.ComboBox.Items.Add(New mytxtItem(rs.Fields("bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()

            Loop
        End If

        rs.Close()

    End Sub

    ''' <summary>
    ''' Works like ConLoadWirkstoffgruppen, but reads the wirkstoffe table into tscbowirkstoffe.
    ''' </summary>
    Private Sub ConLoadWirkstoffe()
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""

        sSQL = "SELECT code, bezeichnung from wirkstoffe order by bezeichnung"


        tscbowirkstoffe.ComboBox.Items.Clear()
        tscbowirkstoffe.ComboBox.Items.Add("")

        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        '-----------------------------------------------------------------------------------------------------
        'Wirkstoffe laden
        '-----------------------------------------------------------------------------------------------------

        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF = True

                tscbowirkstoffe.ComboBox.Items.Add(New mytxtItem(rs.Fields("bezeichnung").Value, rs.Fields("Code").Value))

                rs.MoveNext()

            Loop

        End If

        rs.Close()

    End Sub

    Private Sub FilternToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FilternToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset
        Dim strTxtItem As mytxtItem
        Dim sCode As String = ""
        Dim i As Integer = 1

        ' Index 0 is the blank entry, so only a real group supplies its mysData as code; otherwise
        ' an empty code is passed and the query compares the group code with ''.
        If tsCboWirkstoffgruppen.ComboBox.SelectedIndex > 0 Then
            strTxtItem = tsCboWirkstoffgruppen.ComboBox.SelectedItem
            sCode = strTxtItem.mysData
        Else
            sCode = ""

        End If

        Call ConFilterWirkstoffgruppen(sCode)


    End Sub

    ''' <summary>
    ''' Lists active Mittel holding a Wirkstoff of the given group, going from MittelWirkstoffe to
    ''' Mittel and Wirkstoffe and on to Wirkstoffgruppe; the inner join drops Mittel without a
    ''' matching MittelArt. With no GROUP BY, a Mittel with two Wirkstoffe of the group is listed
    ''' twice.
    ''' </summary>
    Private Sub ConFilterWirkstoffgruppen(ByVal scode As String)
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        Dim i As Integer = 1
        Dim iaktiv As Integer = 1

        ' Mittel.aktiv is compared with -1 when sAccess is 1 and with 1 otherwise; a Mittel whose
        ' flag holds the other value is not listed.
        If sAccess = 1 Then
            iaktiv = -1
        Else
            iaktiv = 1
        End If

        sSQL = "SELECT Mittel.Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSQL = sSQL & " FROM ((Wirkstoffgruppe INNER JOIN"
        sSQL = sSQL & " ((MittelWirkstoffe INNER JOIN"
        sSQL = sSQL & " Mittel ON MittelWirkstoffe.MittelNr = Mittel.Code) INNER JOIN"
        sSQL = sSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) ON Wirkstoffgruppe.Code = Wirkstoffe.WirkstoffgruppeCode) INNER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSQL = sSQL & " WHERE (Wirkstoffgruppe.Code = '" & Replace(scode, "'", "''") & "') AND (Mittel.aktiv = " & iaktiv & ")"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1

        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then

            Do Until rs.EOF = True

                grdSpritzmittelSuche.AddItem("")

                grdSpritzmittelSuche(i, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(i, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche(i, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                i = i + 1

            Loop

            ' As in the year listing, the first row drives the detail loads, and an empty result
            ' skips them.
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))

            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))

            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))

            grdSpritzmittelSuche.Focus()

        End If
        rs.Close()

        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."

    End Sub

    ''' <summary>
    ''' Same listing as ConFilterWirkstoffgruppen, but for a single Wirkstoff code, joining only
    ''' MittelWirkstoffe, Mittel, Wirkstoffe and MittelArt.
    ''' </summary>
    Private Sub ConFilterWirkstoffe(ByVal scode As String)
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        Dim i As Integer = 1
        Dim iaktiv As Integer = 1

        If sAccess = 1 Then
            iaktiv = -1
        Else
            iaktiv = 1
        End If

        sSQL = ""
        sSQL = sSQL & "SELECT Mittel.Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSQL = sSQL & " FROM (((MittelWirkstoffe INNER JOIN"
        sSQL = sSQL & " Mittel ON MittelWirkstoffe.MittelNr = Mittel.Code) INNER JOIN"
        sSQL = sSQL & " Wirkstoffe ON MittelWirkstoffe.WirkstoffNr = Wirkstoffe.Code) INNER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSQL = sSQL & " WHERE (Mittel.aktiv = " & iaktiv & ") AND (Wirkstoffe.Code = '" & Replace(scode, "'", "''") & "')"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1

        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then

            Do Until rs.EOF = True

                grdSpritzmittelSuche.AddItem("")

                grdSpritzmittelSuche(i, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(i, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche(i, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                i = i + 1

            Loop

            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))

            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))

            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))

            grdSpritzmittelSuche.Focus()

        End If
        rs.Close()

        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."

    End Sub

    Private Sub AlleMittelOhneMittelartLöschenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleMittelOhneMittelartLöschenToolStripMenuItem.Click
        If MsgBox("Wollen Sie alle Mittel ohne Mittelart löschen ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Mittel ohne Mittelart löschen") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Empty strings and NULL both count as no Mittelart. The grid is not refreshed here, so
        ' deleted Mittel stay listed until it is reloaded.
        conn.Execute("delete from mittel where Mittelart = '' or mittelart is null")

        MsgBox("Alle Mittel ohne Mittelart gelöscht !")
    End Sub

    Private Sub AlleMittelOhneMittelartAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleMittelOhneMittelartAnzeigenToolStripMenuItem.Click
        showallmittel()
    End Sub

End Class
