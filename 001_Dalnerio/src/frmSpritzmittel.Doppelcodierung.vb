' Fills the form's search grids with particular selections of Mittel and Einsatzgründe read over
' the connection conn, and adds multi-select deletion and a comparison run. Each query handler
' first cuts its grid back to the header row, reads an ADO recordset in one forward pass, writes
' one grid row per record through IstNull, and then shows the number of data rows in a label. The
' two Mittel queries also open their first hit in the detail view through LoadSpritzmittel,
' LoadMittelEinsatzgruende and LoadMittelwirkstoffe. conn and nWirtschaftsJahr must be set before
' any of these handlers run.
Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    'determines the amount of aktive Einsatzgründe
    Private Sub FindAktEinsatzgruende()

        Dim rs As New ADODB.Recordset
        Dim count As Integer = 1
        Dim sSQL As String = ""

        ' Joins bookings to their Mittel and Einsatzgrund for the current Wirtschaftsjahr, keeping
        ' only reasons whose VerbandCode is empty or NULL; grouping by every selected column turns
        ' many bookings of the same reason into one row.
        sSQL = "SELECT Einsatzgrund.Code, Einsatzgrund.VerbandCode, Einsatzgrund.Einsatzgrund, Einsatzgrund.Aktiv"
        sSQL = sSQL & " FROM (((BuchungMittelEinsatzgrund INNER JOIN"
        sSQL = sSQL & " Buchung ON BuchungMittelEinsatzgrund.Buchungsnr = Buchung.Buchungsnr AND "
        sSQL = sSQL & " BuchungMittelEinsatzgrund.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittelEinsatzgrund.Mittelcode = Mittel.Code) INNER JOIN"
        sSQL = sSQL & " Einsatzgrund ON BuchungMittelEinsatzgrund.Einsatzgrundcode = Einsatzgrund.Code)"
        ' nWirtschaftsJahr is concatenated without quotes, so it has to be numeric for the SQL to
        ' parse.
        sSQL = sSQL & " WHERE (BuchungMittelEinsatzgrund.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Einsatzgrund.VerbandCode = '' OR"
        sSQL = sSQL & " Einsatzgrund.VerbandCode IS NULL) "
        sSQL = sSQL & " GROUP BY Einsatzgrund.Code, Einsatzgrund.VerbandCode, Einsatzgrund.Einsatzgrund, Einsatzgrund.Aktiv"

        ' Keeping only the header row means data starts at row 1, which is why count starts at 1.
        grdEinsatzgrundSuche.Rows.Count = 1

        ' A forward-only, read-only cursor is enough for a single pass that only reads.
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' With no hits the grid keeps only its header, focus is not moved and the label reports 0.
        If (Not rs.EOF) And (Not rs.BOF) Then
            Do Until rs.EOF
                grdEinsatzgrundSuche.AddItem("")
                grdEinsatzgrundSuche(count, 0) = IstNull(rs.Fields("Code").Value)
                grdEinsatzgrundSuche(count, 1) = IstNull(rs.Fields("Einsatzgrund").Value)
                grdEinsatzgrundSuche(count, 2) = IstNull(rs.Fields("aktiv").Value)
                grdEinsatzgrundSuche(count, 3) = IstNull(rs.Fields("verbandcode").Value)
                ' Every listed reason gets the picDelete image in column 4.
                grdEinsatzgrundSuche.SetCellImage(count, 4, Me.picDelete.Image)
                rs.MoveNext()
                count = count + 1
            Loop
            Me.grdEinsatzgrundSuche.Focus()
        End If

        rs.Close()

        ' The header row is subtracted, so 5 reasons give 6 rows and the text "5 Einsatzgründe
        ' vorhanden".
        Me.lblEinsatzgrundanzahl.Text = CStr(grdEinsatzgrundSuche.Rows.Count - 1) & " Einsatzgründe vorhanden"

    End Sub


    Private Sub cmdShowAktWnr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowAktWnr.Click
        FindAktEinsatzgruende()
    End Sub

    Private Sub MittelMitDoppelterCodierungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MittelMitDoppelterCodierungToolStripMenuItem.Click

        Dim rs As New ADODB.Recordset
        Dim count As Integer = 1
        Dim sSql As String = ""
        Dim Code As String = ""
        Dim akt As String

        akt = "-1"

        ' panmain is switched on first and switched off again only when the second query finds
        ' nothing.
        panmain.Enabled = True

        If chkAktivAnzeigen.Checked = False Then
            akt = "0"
        ElseIf chkAktivAnzeigen.Checked = True Then
            If sAccess = 1 Then
                akt = "-1"
            Else
                akt = "1"
            End If
        End If

        ' Finds codes that occur exactly twice with the same aktiv value; only the first returned
        ' code is kept, so at most one duplicated code is listed per click, and with none Code
        ' stays "" and the next query looks for Mittel with an empty code.
        sSql = "SELECT COUNT(Code) AS CodeCount, aktiv, Code FROM Mittel GROUP BY aktiv, Code HAVING(COUNT(Code) = 2) ORDER BY COUNT(Code) DESC"

        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF And Not rs.BOF Then
            Code = IstNull(rs.Fields("code").Value)
        End If

        rs.Close()

        sSql = "SELECT Mittel.Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.Aktiv"
        sSql = sSql & " FROM Mittel"
        ' Doubling single quotes keeps a code that contains an apostrophe from ending the SQL
        ' literal early.
        sSql = sSql & " WHERE (Mittel.code ='" & Replace(Code, "'", "''") & "')"
        sSql = sSql & " ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1

        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                grdSpritzmittelSuche.AddItem("")

                grdSpritzmittelSuche(count, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche(count, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(count, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche(count, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                count = count + 1
            Loop

            ' The detail views load the first row after sorting by Bezeichnung, with column 0 as
            ' the code and column 2 as the Mittelart.
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))

            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))

            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))
        Else
            ' Without hits the detail fields are cleared and panmain is disabled, so no earlier
            ' Mittel stays open for editing.
            clearfields()
            panmain.Enabled = False

        End If

        rs.Close()
        Me.grdSpritzmittelSuche.Focus()

        lblMittelCount.Text = CStr(grdSpritzmittelSuche.Rows.Count - 1) & " Mittel vorh."

    End Sub

    ''' <summary>
    ''' Column 4 holds the selection flags that the delete handler reads; this toggles whether they
    ''' can be edited and keeps the menu text in step with the state.
    ''' </summary>
    Private Sub MehrfachauswahlAktivierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MehrfachauswahlAktivierenToolStripMenuItem.Click

        If Me.grdSpritzmittelSuche.Cols(4).AllowEditing = False Then
            Me.grdSpritzmittelSuche.Cols(4).AllowEditing = True
            Me.MehrfachauswahlAktivierenToolStripMenuItem.Text = "Mehrfachauswahl deaktivieren"
        Else
            Me.grdSpritzmittelSuche.Cols(4).AllowEditing = False
            Me.MehrfachauswahlAktivierenToolStripMenuItem.Text = "Mehrfachauswahl aktivieren"
        End If

    End Sub

    Private Sub AlleAusgewähltenMittelLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleAusgewähltenMittelLöschenToolStripMenuItem.Click
        ' Only Cancel (or Esc) stops the deletion.
        If MsgBox("Wollen Sie die ausgewählten Mittel wirklich löschen ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Mittel löschen") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        Dim count As Integer
        ' Walks the data rows from 1, past the header, and deletes each row whose column 4 flag is
        ' True by the code in column 0.
        For count = 1 To grdSpritzmittelSuche.Rows.Count - 1
            If grdSpritzmittelSuche(count, 4) = True Then
                Call DeleteMittel(grdSpritzmittelSuche(count, 0))
            End If
        Next

        txtSucheMittel.Text = ""

        ' Clearing the search text and calling FindMittel with "" reloads the grid, so deleted
        ' Mittel drop out of the list.
        Call FindMittel("")
    End Sub

    Private Sub AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleMittelMitMaxDosisAnwendungHaUndMaxDosisHaAnzeigenToolStripMenuItem.Click

        Dim rs As New ADODB.Recordset
        Dim count As Integer = 1
        Dim sSQL As String = ""

        ' Lists Mittel booked in the current year whose Mittelart is one of the listed codes or
        ' empty and which have a nonzero Maxdosis or Maxdosisproanw.
        sSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv"
        sSQL = sSQL & " FROM ((BuchungMittel INNER JOIN"
        ' The LEFT OUTER JOIN keeps Mittel that have no matching MittelArt row; their Mittelart
        ' column comes back NULL and goes through IstNull.
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSQL = sSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL & " Mittel.Mittelart = '2' OR"
        sSQL = sSQL & " Mittel.Mittelart = '8' OR"
        sSQL = sSQL & " Mittel.Mittelart = '9' OR"
        sSQL = sSQL & " Mittel.Mittelart = '10' OR"
        sSQL = sSQL & " Mittel.Mittelart = '11' OR"
        ' AND binds tighter than OR, so the year and Mittelart conditions are repeated on each
        ' side of the OR that separates the two dose columns.
        sSQL = sSQL & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') AND (Mittel.Maxdosis <> 0) OR"
        sSQL = sSQL & " (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL & " Mittel.Mittelart = '2' OR"
        sSQL = sSQL & " Mittel.Mittelart = '8' OR"
        sSQL = sSQL & " Mittel.Mittelart = '9' OR"
        sSQL = sSQL & " Mittel.Mittelart = '10' OR"
        sSQL = sSQL & " Mittel.Mittelart = '11' OR"
        sSQL = sSQL & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='') AND (Mittel.Maxdosisproanw <> 0) "
        ' Grouping leaves one row per booked Mittel however many bookings it has in the year.
        sSQL = sSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Bezeichnung, Mittel.aktiv"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1

        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If (Not rs.EOF) And (Not rs.BOF) Then
            Do Until rs.EOF
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche(count, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche(count, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(count, 2) = IstNull(rs.Fields("Mittelart").Value)
                grdSpritzmittelSuche(count, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                count = count + 1
            Loop

            ' As with the duplicate search, the detail views load the first row of the sorted
            ' list.
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))

            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))

            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))

            Me.grdSpritzmittelSuche.Focus()

        End If

        rs.Close()

        ' Unlike the duplicate search, an empty result leaves panmain and the detail fields as
        ' they were.
        lblMittelCount.Text = CStr(grdSpritzmittelSuche.Rows.Count - 1) & " Mittel vorh."
    End Sub

    Private Sub cmdLoadListe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadListe.Click
        ' The message is shown before the run starts, and the three steps after it run one after
        ' the other in this order.
        MsgBox("Es wird ein Vergleich der Mittelnamen in Dalnerio mit jenen des SBR durchgeführt und etwaige fehlende Kodexe werden ausgebessert !", MsgBoxStyle.Information, "Vergleich")
        abgleichnamenpfl()
        AlleMittelAktualisierenTotal()
        MsgBox("Jetzt werden alle Mittel dargestellt, welche keinen oder einen fehlerhaften Kodex haben. Bitte diese Mittel kontrollieren !", MsgBoxStyle.Exclamation, "Kodexfehler")
        ' Ends by listing the Mittel the second message asks the user to check.
        mittelvergleich("rot")
    End Sub
End Class
