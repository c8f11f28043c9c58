' Event handlers of frmWiesen for the grid grdUploadWiesenabschnitte. They write cell edits back
' through the shared connection conn and track which rows are marked for sending. Column 0 holds
' the Wiesenabschnitt code that keys every database write. Column 12 holds the send mark (-1
' marked, 0 not), and row selection is always rebuilt from it. Filter menu items and the add
' button hand off to FindWiesenabschnitt to reload the grid. The add button first copies a row
' from dwlwiesenabschnitte through NeuerWiesenabschnittInsert.
Imports ADODB
Imports System.Math
Imports listlabel13VS2005
Imports listlabel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Schedule

Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The edited column decides which table is written. Columns 4, 5, 6, 10, 11, 13 and 14 go to
    ''' blueherntebeginn, and columns 1, 7, 8 and 9 go to wiesenabschnitte. The two sets do not
    ''' overlap, so at most one block runs per edit. Edits in other columns, such as 2, 3 or 12,
    ''' write nothing.
    ''' </summary>
    Private Sub grdUploadWiesenabschnitte_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdUploadWiesenabschnitte.AfterEdit
        Dim rsAdo As New ADODB.Recordset
        'Wenn Row größer als 0 ist nur ausführen, also nicht auf den Header.
        If e.Row < 1 Then Exit Sub
        'Wenn eine der Spalten bearbeitet wird, dann hier die Felder updaten in blueherntebeginn.
        If e.Col = 4 Or e.Col = 5 Or e.Col = 6 Or e.Col = 10 Or e.Col = 11 Or e.Col = 13 Or e.Col = 14 Then
            ' Single quotes in the code are doubled so the SQL literal stays closed. Appending ""
            ' turns an empty cell into an empty string. The year is concatenated unquoted as a
            ' number. The dynamic cursor with optimistic locking lets the fetched row be changed
            ' in place.
            rsAdo.Open("Select * from blueherntebeginn where wirtschaftsjahr =" & nWirtschaftsJahr & " and wiesenabschnittcode ='" & Replace(grdUploadWiesenabschnitte(e.Row, 0) & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' EOF and BOF both true means the query returned no row for this year and code. In
            ' that case a new record is created with a fresh GUID as Code. Otherwise the first
            ' matching record is updated.
            If rsAdo.EOF And rsAdo.BOF Then
                'neuen Datensatz hinzufügen
                rsAdo.AddNew()
                'code erzeugen
                rsAdo.Fields("Code").Value = CreateGUID()
                rsAdo.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rsAdo.Fields("Wiesenabschnittcode").Value = grdUploadWiesenabschnitte(e.Row, 0)
                ' The whole row is written, not just the edited cell, so all seven season fields
                ' always match the grid after any single edit.
                rsAdo.Fields("bluehbeginn").Value = grdUploadWiesenabschnitte(e.Row, 4)
                rsAdo.Fields("bluehende").Value = grdUploadWiesenabschnitte(e.Row, 5)
                rsAdo.Fields("erntebeginn").Value = grdUploadWiesenabschnitte(e.Row, 6)
                rsAdo.Fields("schaetzung").Value = grdUploadWiesenabschnitte(e.Row, 10)
                rsAdo.Fields("schaetzungeff").Value = grdUploadWiesenabschnitte(e.Row, 11)
                rsAdo.Fields("keineernte").Value = grdUploadWiesenabschnitte(e.Row, 13)
                rsAdo.Fields("vermerk").Value = grdUploadWiesenabschnitte(e.Row, 14)
                rsAdo.Update()
                ' These checks only show messages. They run after Update and leave the stored
                ' value unchanged. Empty cells are skipped, and a row can produce up to three
                ' messages in the order Erntebeginn, Blühende, Blühbeginn.
                If grdUploadWiesenabschnitte(e.Row, 6) <> "" And Not IsDate(grdUploadWiesenabschnitte(e.Row, 6)) Then
                    MsgBox("Der Erntebeginn wurde fehlerhaft eingegeben", MsgBoxStyle.Exclamation, "Erntebeginn")
                End If
                If grdUploadWiesenabschnitte(e.Row, 5) <> "" And Not IsDate(grdUploadWiesenabschnitte(e.Row, 5)) Then
                    MsgBox("Das Blühende wurde fehlerhaft eingegeben", MsgBoxStyle.Exclamation, "Blühende")
                End If
                If grdUploadWiesenabschnitte(e.Row, 4) <> "" And Not IsDate(grdUploadWiesenabschnitte(e.Row, 4)) Then
                    MsgBox("Der Blühbeginn wurde fehlerhaft eingegeben", MsgBoxStyle.Exclamation, "Blühbeginn")
                End If
            Else
                'Update des Datensatzes
                rsAdo.Fields("wirtschaftsjahr").Value = nWirtschaftsJahr
                rsAdo.Fields("Wiesenabschnittcode").Value = grdUploadWiesenabschnitte(e.Row, 0)
                rsAdo.Fields("bluehbeginn").Value = grdUploadWiesenabschnitte(e.Row, 4)
                rsAdo.Fields("bluehende").Value = grdUploadWiesenabschnitte(e.Row, 5)
                rsAdo.Fields("erntebeginn").Value = grdUploadWiesenabschnitte(e.Row, 6)
                rsAdo.Fields("schaetzung").Value = grdUploadWiesenabschnitte(e.Row, 10)
                rsAdo.Fields("schaetzungeff").Value = grdUploadWiesenabschnitte(e.Row, 11)
                rsAdo.Fields("keineernte").Value = grdUploadWiesenabschnitte(e.Row, 13)
                rsAdo.Fields("vermerk").Value = grdUploadWiesenabschnitte(e.Row, 14)

                ' Same save and message sequence as the insert branch, except that the existing
                ' Code is kept.
                rsAdo.Update()
                If grdUploadWiesenabschnitte(e.Row, 6) <> "" And Not IsDate(grdUploadWiesenabschnitte(e.Row, 6)) Then
                    MsgBox("Der Erntebeginn wurde fehlerhaft eingegeben", MsgBoxStyle.Exclamation, "Erntebeginn")
                End If
                If grdUploadWiesenabschnitte(e.Row, 5) <> "" And Not IsDate(grdUploadWiesenabschnitte(e.Row, 5)) Then
                    MsgBox("Das Blühende wurde fehlerhaft eingegeben", MsgBoxStyle.Exclamation, "Blühende")
                End If
                If grdUploadWiesenabschnitte(e.Row, 4) <> "" And Not IsDate(grdUploadWiesenabschnitte(e.Row, 4)) Then
                    MsgBox("Der Blühbeginn wurde fehlerhaft eingegeben", MsgBoxStyle.Exclamation, "Blühbeginn")
                End If
            End If
            ' Closing here lets the same Recordset object be opened again for the master-data
            ' block below.
            rsAdo.Close()
        End If
        'Wenn nur die Stammdatenfelder bearbeitet worden sind dann auch diese aktualisieren.
        If e.Col = 1 Or e.Col = 7 Or e.Col = 8 Or e.Col = 9 Then
            ' wiesenabschnitte is keyed by the code alone, without the year. A missing record is
            ' created with the grid code as its Code.
            rsAdo.Open("Select * from wiesenabschnitte where code ='" & Replace(grdUploadWiesenabschnitte(e.Row, 0) & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rsAdo.EOF And rsAdo.BOF Then
                'neuen Datensatz hinzufügen
                rsAdo.AddNew()
                rsAdo.Fields("Code").Value = grdUploadWiesenabschnitte(e.Row, 0)
            End If
            ' These four fields are written whether the record is new or existing.
            rsAdo.Fields("Verbandcode").Value = grdUploadWiesenabschnitte(e.Row, 1)
            rsAdo.Fields("baumhoehe").Value = grdUploadWiesenabschnitte(e.Row, 7)
            rsAdo.Fields("wassermenge").Value = grdUploadWiesenabschnitte(e.Row, 8)
            rsAdo.Fields("pilzresistent").Value = grdUploadWiesenabschnitte(e.Row, 9)
            rsAdo.Update()
            rsAdo.Close()
        End If

    End Sub

    ''' <summary>
    ''' Toggles the mark of the current row: -1 becomes 0, and any other value (0 or empty) becomes
    ''' -1. SelectionSave then resyncs the selection of all rows, not only this one.
    ''' </summary>
    Private Sub grdUploadWiesenabschnitte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdUploadWiesenabschnitte.Click

        If grdUploadWiesenabschnitte(grdUploadWiesenabschnitte.Row, 12) = -1 Then
            grdUploadWiesenabschnitte(grdUploadWiesenabschnitte.Row, 12) = 0
            SelectionSave(grdUploadWiesenabschnitte)
        Else
            grdUploadWiesenabschnitte(grdUploadWiesenabschnitte.Row, 12) = -1
            SelectionSave(grdUploadWiesenabschnitte)
        End If
    End Sub

    ''' <summary>
    ''' Row 0 is the header and is skipped. Every data row is selected exactly when column 12 holds
    ''' -1, so column 12 stays the source of truth and the visible selection only mirrors it.
    ''' </summary>
    Private Sub SelectionSave(ByVal grd As C1FlexGrid)
        Dim i1 As Integer = 1, i2 As Integer = 1

        For i1 = 1 To grd.Rows.Count - 1
            If grd(i1, 12) = -1 Then
                grd.Rows(i1).Selected = True
            Else
                grd.Rows(i1).Selected = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Marks every data row by setting both the selection and column 12. This keeps a later
    ''' SelectionSave from undoing the selection.
    ''' </summary>
    Private Sub cmdMarkierenSenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMarkierenSenden.Click
        Dim i1 As Integer = 1, i2 As Integer = 1

        For i1 = 1 To grdUploadWiesenabschnitte.Rows.Count - 1
            grdUploadWiesenabschnitte.Rows(i1).Selected = True
            grdUploadWiesenabschnitte(i1, 12) = -1
        Next

    End Sub

    ''' <summary>
    ''' Unmarks every data row, clearing selection and column 12 together.
    ''' </summary>
    Private Sub cmdDelMarkierenSenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelMarkierenSenden.Click
        Dim i1 As Integer = 1, i2 As Integer = 1

        For i1 = 1 To grdUploadWiesenabschnitte.Rows.Count - 1
            grdUploadWiesenabschnitte.Rows(i1).Selected = False
            grdUploadWiesenabschnitte(i1, 12) = 0
        Next
    End Sub

    ''' <summary>
    ''' Passes the filter keyword "Gap" to FindWiesenabschnitt.
    ''' </summary>
    Private Sub NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem.Click
        'Für die globalgap Daten, die gefilterten Wiesenabschnitte anzeigen.
        FindWiesenabschnitt("Gap")

        'das context menu strip schließen
        conFilterWiesenab.Close()
    End Sub

    ''' <summary>
    ''' Reloads the grid with the "Betrieb" filter whenever the selected entry of tcboBetriebsfilter
    ''' changes.
    ''' </summary>
    Private Sub tcboBetriebsfilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcboBetriebsfilter.SelectedIndexChanged
        FindWiesenabschnitt("Betrieb")
        'das context menu strip schließen
        conFilterWiesenab.Close()
    End Sub

    ''' <summary>
    ''' Uses the selected combo item: mysData is the code to look up and mysShowText is the name
    ''' shown in messages. The success or failure message depends solely on the Boolean returned by
    ''' NeuerWiesenabschnittInsert.
    ''' </summary>
    Private Sub cmdWiesenabAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWiesenabAdd.Click

        Dim rsAdo As New Recordset
        Dim cboOinhalt As mytxtItem
        Dim ssdata As String = "", sstext As String = ""
        Dim bInsert As Boolean = False

        ' Without a section chosen (the blank entry 0 is none) there is no code to look up, so the
        ' method stops here.
        If cboWiesenabZuordnung.SelectedIndex < 1 Then
            MsgBox("Bitte wählen Sie zuerst einen Wiesenabschnitt aus dem Zuordnungsfeld aus !", MsgBoxStyle.Critical, "Wiesenabschnitt auswählen")
            Exit Sub
        Else
            ' cboWiesenabZuordnung is expected to hold mytxtItem objects, since SelectedItem is
            ' assigned to that type.
            cboOinhalt = cboWiesenabZuordnung.SelectedItem
            ssdata = cboOinhalt.mysData
            sstext = cboOinhalt.mysShowText
        End If
        'Die Werte aus dwlwiesenabschnitte holen
        rsAdo.Open("Select * from dwlwiesenabschnitte where code ='" & Replace(ssdata, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' If no dwlwiesenabschnitte row has this code, the insert is not attempted. bInsert stays
        ' False and the failure message follows.
        If rsAdo.EOF = False And rsAdo.BOF = False Then
            ' Field values are converted with CStr or CSng on the way in. Only UUID goes through
            ' IstNull. reihenabstand is passed twice, once as Single and once as String, and an
            ' empty string fills the seventeenth argument.
            bInsert = NeuerWiesenabschnittInsert(CStr(rsAdo("Code").Value), CStr(rsAdo("pflanzdatum").Value), CStr(rsAdo("fruchtcode").Value),
                                                 CStr(rsAdo("Sortecode").Value), CSng(rsAdo("nettoflaeche").Value), CStr(rsAdo("Wiesencode").Value),
                                                 CStr(rsAdo("unterlagecode").Value), CStr(rsAdo("anzbaeume").Value), CSng(rsAdo("reihenabstand").Value),
                                                 CSng(rsAdo("mfr").Value), CSng(rsAdo("abstandmfr").Value), CSng(rsAdo("lwnutzflaeche").Value), CStr(rsAdo("baumformcode").Value),
                                                  CStr(rsAdo("bewaesserungcode").Value), CStr(rsAdo("reihenabstand").Value), CStr(rsAdo("abstandinreihe").Value), "",
                                                 CStr(rsAdo("meereshoehe").Value), IstNull(rsAdo("UUID").Value))
        End If


        rsAdo.Close()

        ' A failed insert ends here without reloading the grid.
        If Not bInsert Then
            MsgBox("Wiesenabschnitt: " & sstext & " wurde nicht hinzugefügt !", MsgBoxStyle.Critical, "Fehler beim Hinzufügen des Wiesenabschnitts")
            Exit Sub
        Else
            MsgBox("Wiesenabschnitt: " & sstext & " erfolgreich hinzugefügt !", MsgBoxStyle.Information, "Wiesenabschnitt hinzufügen")
            'Die Ansicht der hinzugefügten Wiesenabschnitte anzeigen.
            FindWiesenabschnitt("")

        End If

    End Sub
End Class
