' Handles the irrigation form's grid edits and the copying and deleting of irrigation records,
' using the ADODB connection conn. Each irrigation is a header row in bewaesserungen plus
' meadow-section rows in bewaesserungenwiesenabschnitte, and both share one code. Copying and
' deleting always act on both tables by that code and a year. The year chosen in
' cboWirtschaftsjahr is kept in wnr and decides which records are read or deleted. Copies and
' whole-year deletion use nWirtschaftsJahr, and most changes end by calling FindResults to reload
' the results grid.
Imports ADODB
Imports C1.Win.C1FlexGrid

Partial Public Class frmBewaesserungDigital
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for confirmation before removing a grid row, then works out the total area again from
    ''' the rows that are left.
    ''' </summary>
    Private Sub grdWiesen_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles grdWiesen.MouseClick
        ' Column 3 acts as the delete column; MouseRow > 0 keeps the header row from being removed.
        If grdWiesen.MouseCol = 3 And grdWiesen.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...") = MsgBoxResult.Yes Then
                grdWiesen.RemoveItem(grdWiesen.Row)
                Dim nAnzahl As Integer = 0
                Dim fWerte As Single = 0
                ' The total counts rows from 1 up to the first row with an empty column 1 and adds
                ' their column-2 areas. For example, areas 12.5 and 30 give "Gesamtfläche 42.50
                ' m²" (the N2 format follows the current culture).
                For nAnzahl = 1 To grdWiesen.Rows.Count - 1
                    If grdWiesen(nAnzahl, 1) = "" Then Exit For
                    fWerte += grdWiesen(nAnzahl, 2)
                Next
                lblGesamtflaeche.Text = "Gesamtfläche " & Format(fWerte, "N2") & " m²"

            End If
        End If
    End Sub

    Private Sub cmdShowDiaWiesen_Click(sender As Object, e As EventArgs) Handles cmdShowDiaWiesen.Click
        Dim fDia As New frmDiaWiesen
        ' sDiaWiesen is shared state, and it is set before the modal dialog opens.
        sDiaWiesen = "Bewaesserungen"
        fDia.ShowDialog()
    End Sub

    Private Sub AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleWiesenabschnitteAusDerTabelleLöschenToolStripMenuItem.Click
        ' Setting the row count to 1 keeps only the header row, which empties the meadow-section
        ' list.
        grdWiesen.Rows.Count = 1
    End Sub

    Private Sub InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsAktuelleWirtschaftsjahrKopierenToolStripMenuItem.Click
        Dim scode = ""
        ' Column 0 of the selected results row holds the irrigation code that CopyDaten looks up.
        scode = grdResults(grdResults.Row, 0)
        CopyDaten(scode)
        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")

    End Sub

    Private Sub AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleEinträgeInsAktuelleWirtschaftsjahrKobierenToolStripMenuItem.Click
        Dim scode = ""
        ' Starts at 1 to skip the header row; each data row is copied as its own new irrigation.
        For i = 1 To grdResults.Rows.Count - 1
            scode = grdResults(i, 0)
            CopyDaten(scode)
        Next
        MsgBox("Kopiervorgang erfolgreich angeschlossen !", MsgBoxStyle.Information, "Kopiervorgang")
    End Sub

    ''' <summary>
    ''' Copies one irrigation from year wnr into year nWirtschaftsJahr under a single new GUID code,
    ''' so the copied header and sections stay linked to each other and separate from the source.
    ''' </summary>
    Private Sub CopyDaten(scode As String)
        Dim rs As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim gcode As String
        Dim ErstellDatum As Date
        gcode = CreateGUID()
        ' Doubling single quotes keeps the code a valid SQL string literal; wnr goes in unquoted,
        ' as a number.
        rs.Open("select * from bewaesserungenwiesenabschnitte where code ='" & Replace(scode, "'", "''") & "' and wirtschaftsjahr =" & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Do...Loop Until runs its body before testing EOF, so this check stops it from reading a
        ' record when the result set is empty.
        If Not rs.EOF And Not rs.BOF Then
            Do
                ' rs2 is opened and closed again for every copied row; only the code and year
                ' change, while section and row number are taken over.
                rs2.Open("Select * from bewaesserungenwiesenabschnitte", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                rs2.AddNew()
                rs2.Fields("code").Value = gcode
                rs2.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rs2.Fields("wiesenabschnittcode").Value = rs.Fields("wiesenabschnittcode").Value
                rs2.Fields("zeile").Value = rs.Fields("zeile").Value
                rs2.Update()
                rs2.Close()
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        '----ggf. Daten kopieren
        rs.Open("select * from bewaesserungen where code ='" & Replace(scode, "'", "''") & "' and wirtschaftsjahr =" & wnr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do
                rs2.Open("Select * from bewaesserungen", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                rs2.AddNew()
                rs2.Fields("code").Value = gcode
                rs2.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                ' IstNullD turns a possibly null creation date into a Date before it is stored.
                ErstellDatum = IstNullD(rs.Fields("erstellungsdatum").Value)
                rs2.Fields("erstellungsdatum").Value = ErstellDatum
                rs2.Fields("BewaesserungsArt").Value = rs.Fields("BewaesserungsArt").Value
                rs2.Fields("Dauerstunden").Value = rs.Fields("Dauerstunden").Value
                rs2.Fields("Menge").Value = rs.Fields("Menge").Value
                rs2.Fields("Frostberegnung").Value = rs.Fields("Frostberegnung").Value
                rs2.Fields("anwender").Value = rs.Fields("anwender").Value
                rs2.Fields("anwendername").Value = rs.Fields("anwendername").Value
                rs2.Fields("kommentar").Value = rs.Fields("kommentar").Value
                rs2.Fields("gesamtflaeche").Value = rs.Fields("gesamtflaeche").Value
                rs2.Update()
                rs2.Close()
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        ' Reloads the results after each copy, which also happens once per row when all entries
        ' are copied.
        FindResults()
    End Sub

    ''' <summary>
    ''' Saves the grid's meadow sections and one irrigation header under a new code in year wnr.
    ''' </summary>
    Private Sub CopyDatenAssistent(erstelldate As Date, sArt As String, sAnwender As String, sAnwenderCode As String, sDauer As String, bFrost As Boolean, sMenge As String)
        Dim rs2 As New ADODB.Recordset
        Dim gcode As String
        Dim nZ As Integer
        gcode = CreateGUID()
        nZ = 0
        Dim wz = ""
        rs2.Open("select * from bewaesserungenwiesenabschnitte", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        For nZ = 1 To grdWiesen.Rows.Count - 1
            ' As in the area total, the first row with an empty section code ends the list.
            If grdWiesen(nZ, 1) = "" Then Exit For
            rs2.AddNew()
            rs2.Fields("Code").Value = gcode
            rs2.Fields("Wirtschaftsjahr").Value = wnr
            rs2.Fields("wiesenabschnittcode").Value = grdWiesen(nZ, 1)
            ' wz takes the row number as text; numbers with one digit get a leading zero, so row 3
            ' is stored as "03" and row 12 as "12".
            wz = nZ
            If wz.Length <= 1 Then
                rs2.Fields("Zeile").Value = "0" & wz
            Else
                rs2.Fields("Zeile").Value = wz
            End If
            rs2.Update()
        Next
        rs2.Close()
        rs2.Open("Select * from bewaesserungen", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        rs2.AddNew()

        rs2.Fields("code").Value = gcode
        rs2.Fields("wirtschaftsjahr").Value = wnr
        rs2.Fields("erstellungsdatum").Value = erstelldate
        rs2.Fields("BewaesserungsArt").Value = sArt
        ' CSng needs numeric text in sDauer and sMenge, or the conversion throws before the header
        ' is saved, while the section rows are already written.
        rs2.Fields("Dauerstunden").Value = CSng(sDauer)
        rs2.Fields("Menge").Value = CSng(sMenge)
        rs2.Fields("Frostberegnung").Value = bFrost
        rs2.Fields("anwender").Value = IstNull(sAnwender)
        rs2.Fields("anwendername").Value = IstNull(sAnwenderCode)
        rs2.Fields("kommentar").Value = ""
        rs2.Update()
        rs2.Close()
    End Sub

    Private Sub cboWirtschaftsjahr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboWirtschaftsjahr.SelectedIndexChanged
        ' wnr is the year that CopyDaten reads from, that the assistant writes to and that single
        ' deletion uses.
        wnr = cboWirtschaftsjahr.Text
    End Sub

    Private Sub cmdDelBewaesserung_Click(sender As Object, e As EventArgs) Handles cmdDelBewaesserung.Click
        If MsgBox("Wollen Sie die Bewässerung wirklich löschen ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Bewässerung löschen") = MsgBoxResult.Ok Then
            ' The section rows are deleted before the header, and both deletes match the code
            ' shown in lblCode within year wnr.
            conn.Execute("Delete from Bewaesserungenwiesenabschnitte where wirtschaftsjahr = " & wnr & " and code = '" & Replace(lblCode.Text, "'", "''") & "'")
            conn.Execute("Delete from Bewaesserungen where wirtschaftsjahr = " & wnr & " and code = '" & Replace(lblCode.Text, "'", "''") & "'")
            clearfields()
            FindResults()
            fBewaesserungsDigital.Text = "Bewässerung - Digitales Spritzheft"
        End If
    End Sub


    Private Sub frmBewaesserungDigital_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim rs As New ADODB.Recordset
        rs.Open("Select * from dwlbewaesserung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        ' EOF and BOF both true means the irrigation-type master table is empty, so it is loaded
        ' before the combos are filled.
        If rs.EOF And rs.BOF Then
            MsgBox("Es wurden keine Bewässerungsarten in den Stammdaten gefunden, deshalb werde diese jetzt heruntergeladen !", MsgBoxStyle.Information, "Bewässerungsarten herunterladen")
            LoadStammdatenBewaesserung()
        End If
        rs.Close()

        ' panMain starts disabled; nothing in this file enables it again.
        panMain.Enabled = False
        LoadFormPos(Me)
        LoadCombos()

        cboArt.DisplayMember = "Text"
        cboAssistentBewaesserungsart.DisplayMember = "Text"
        cboAssistentAnwender.DisplayMember = "Text"

        cboAnwender.DisplayMember = "Text"
        cboFilterWiesenabschnitt.DisplayMember = "Text"

        ' Starts with an empty meadow-section list, keeping only the header row.
        grdWiesen.Rows.Count = 1

        ' Fills the year combo with 1997 through 2100, and the current year is then shown.
        For i = 1997 To 2100
            cboWirtschaftsjahr.Items.Add(i)
        Next

        cboWirtschaftsjahr.Text = nWirtschaftsJahr
        FindResults()
    End Sub

    Private Sub AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleBewaesserungenDesAktuellenWirtschaftsjahresLöschenToolStripMenuItem.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Bewässerungen des Wirtschaftsjahres " & nWirtschaftsJahr & " löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen") = MsgBoxResult.Yes Then
            ' Deletes the whole year given by nWirtschaftsJahr, not by the combo's wnr, in both
            ' tables, with the section rows first.
            conn.Execute("delete from Bewaesserungenwiesenabschnitte where wirtschaftsjahr = " & nWirtschaftsJahr & ";")
            conn.Execute("delete from Bewaesserungen where wirtschaftsjahr = " & nWirtschaftsJahr & ";")
            MsgBox("Löschung erfolgreich abgeschlossen !", MsgBoxStyle.Information, "Löschung Erfolgreich")
            FindResults()
        End If

    End Sub
End Class
