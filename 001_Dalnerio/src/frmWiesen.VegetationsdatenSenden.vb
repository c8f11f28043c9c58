' Event handlers for the meadow-section form. One handler lists active sections whose altitude is
' 0 or missing, and two others mark rows in the upload grid by the value in column 13. Two send
' routines count the selected upload rows, read the chosen company's login data and association,
' get one ticket, and pass each qualifying row to a send function. The remaining handlers hand a
' fixed mode, filter name or grid to other routines, or set the GAP flag on every active section.
' The handlers share the connection `conn`, the company combo `cboDwlBetrieb`, whose `mysData`
' holds the company code, the upload grid's column layout and `nWirtschaftsJahr`.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports Dalnerio.DalnerioMod


Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds the search grid from the database, one row per section whose altitude is 0 or NULL.
    ''' It then loads the first listed section and recalculates parcels.
    ''' </summary>
    Private Sub WiesenabschnitteMit0MMeereshöheToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WiesenabschnitteMit0MMeereshöheToolStripMenuItem.Click


        Dim nZeile, nAktiv As Integer
        Dim Rs As New ADODB.Recordset
        Dim Rs1 As New ADODB.Recordset
        ' Data rows start at 1 because row 0 is the grid's header row, so `nZeile` follows the row
        ' that each `AddItem` appends.
        nZeile = 1


        Dim sSql As String = ""

        ' The checkbox is turned into the number stored for true. Assigning the Boolean directly
        ' gives -1 when checked, while `Math.Abs` gives 1. Checked means -1 in the first branch
        ' and 1 in the second; unchecked is 0 in both.
        If sAccess = 1 Then
            nAktiv = chkAktivAnzeigen.Checked
        Else
            nAktiv = 0 + Math.Abs(CInt(chkAktivAnzeigen.Checked))
        End If

        '25.01.2018
        sSql = "SELECT wiesenabschnitte.code, Wiesenabschnitte.bemerkung, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, Wiesenabschnitte.bruttoFlaeche"
        sSql = sSql + " FROM ((Sorten INNER JOIN"
        ' The INNER JOIN drops sections with no matching variety. The LEFT JOIN keeps sections
        ' without a meadow, whose `Wiesenname` then comes back NULL and is passed through
        ' `IstNull`.
        sSql = sSql + " Wiesenabschnitte ON Sorten.Code = Wiesenabschnitte.SortenCode) LEFT OUTER JOIN"
        sSql = sSql + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        ' The same `nAktiv` value filters both `aktiv` and `gap`. With the box unchecked, only
        ' sections where both are 0 are listed. A NULL altitude is treated like 0.
        sSql = sSql + " WHERE wiesenabschnitte.aktiv = " & nAktiv & " and wiesenabschnitte.gap = " & nAktiv & " and (wiesenabschnitte.meereshoehe = 0 OR wiesenabschnitte.meereshoehe IS NULL)"
        sSql = sSql + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"

        ' Shrinking to one row removes earlier results and keeps only the header row before
        ' refilling.
        grdWiesenabschnittSuche.Rows.Count = 1

        Call Rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        '30.9.08 BuG von EOF zu Eof wegen Compilerfehler()
        If Not Rs.EOF And Not Rs.BOF Then
            Do

                grdWiesenabschnittSuche.AddItem("")

                ' Column 0 holds the section code, which `LoadWiesenabschnitt` later uses as the
                ' key.
                grdWiesenabschnittSuche(nZeile, 0) = DalnerioMod.IstNull(Rs.Fields("Code").Value)
                '25.05.2015
                If DalnerioMod.IstNull(Rs.Fields("bemerkung").Value) <> "" Then
                    grdWiesenabschnittSuche(nZeile, 1) = DalnerioMod.IstNull(Rs.Fields("Wiesenname").Value) & "/" & DalnerioMod.IstNull(Rs.Fields("Sortenname").Value) & "/" & DalnerioMod.IstNull(Rs.Fields("Pflanzdatum").Value) & " - " & DalnerioMod.IstNull(Rs.Fields("bemerkung").Value)
                Else
                    grdWiesenabschnittSuche(nZeile, 1) = DalnerioMod.IstNull(Rs.Fields("Wiesenname").Value) & "/" & DalnerioMod.IstNull(Rs.Fields("Sortenname").Value) & "/" & DalnerioMod.IstNull(Rs.Fields("Pflanzdatum").Value)
                End If
                '22.04.2015
                If DalnerioMod.IstNullN(Rs.Fields("bruttoflaeche").Value) = 0 Then
                    grdWiesenabschnittSuche(nZeile, 2) = DalnerioMod.IstNull(Rs.Fields("flaeche").Value)
                Else
                    grdWiesenabschnittSuche(nZeile, 2) = DalnerioMod.IstNull(Rs.Fields("bruttoflaeche").Value)
                End If
                Rs.MoveNext()

                nZeile = nZeile + 1

            Loop Until Rs.EOF = True

            ' `Item(1, 0)` is the code in the first data row. This runs only inside the non-empty
            ' branch, so an empty result never loads a section.
            Call LoadWiesenabschnitt(grdWiesenabschnittSuche.Item(1, 0))

            grdWiesenabschnittSuche.Focus()
        End If
        Call Rs.Close()
        ' The parcel calculation runs even when no rows were found.
        Call RechneParzellen()


    End Sub

    ''' <summary>
    ''' Passes the selected company's code to the online section filter, or only warns when no
    ''' company is chosen.
    ''' </summary>
    Private Sub cmdFilterUploadWABBetrieb_Click(sender As System.Object, e As System.EventArgs) Handles cmdFilterUploadWABBetrieb.Click
        Dim sBetrieb As String = ""
        Dim cbo As mytxtItem

        If cboDwlBetrieb.SelectedIndex = -1 Then

            MsgBox("Kein Betrieb ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")

        Else
            If cboDwlBetrieb.SelectedIndex > -1 Then
                cbo = cboDwlBetrieb.SelectedItem
                sBetrieb = cbo.mysData

            Else
                sBetrieb = ""
            End If
            findOnlineWiesenabschnitte(sBetrieb)
        End If

    End Sub

    Private Sub NurNeuanlagenAnzeigenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NurNeuanlagenAnzeigenToolStripMenuItem.Click
        FindWiesenabschnitt("Neuanlage")
    End Sub

    ''' <summary>
    ''' Two passes over the data rows. The first clears every selection and sets column 12 to 0. The
    ''' second selects rows whose column 13 reads "True" and sets their column 12 to -1. Column 12
    ''' thus mirrors the selection.
    ''' </summary>
    Private Sub WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem.Click
        Dim nRow, i As Integer

        i = 1

        For nRow = i To grdUploadWiesenabschnitte.Rows.Count - 1
            grdUploadWiesenabschnitte.Rows(nRow).Selected = False
            grdUploadWiesenabschnitte(nRow, 12) = 0
        Next nRow

        i = 1

        For nRow = i To grdUploadWiesenabschnitte.Rows.Count - 1
            If IstNullB(grdUploadWiesenabschnitte(nRow, 13)) = "True" Then
                grdUploadWiesenabschnitte.Rows(nRow).Selected = True
                grdUploadWiesenabschnitte(nRow, 12) = -1 'ist True
            Else

            End If
        Next nRow

    End Sub

    ''' <summary>
    ''' Same two passes as the previous marker, except that a row is selected when column 13 reads
    ''' "0".
    ''' </summary>
    Private Sub WiesenabschnitteMitErnteMarkierenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WiesenabschnitteMitErnteMarkierenToolStripMenuItem.Click
        Dim nRow, i As Integer

        i = 1

        For nRow = i To grdUploadWiesenabschnitte.Rows.Count - 1
            grdUploadWiesenabschnitte.Rows(nRow).Selected = False
            grdUploadWiesenabschnitte(nRow, 12) = 0
        Next nRow

        i = 1

        For nRow = i To grdUploadWiesenabschnitte.Rows.Count - 1
            If IstNullB(grdUploadWiesenabschnitte(nRow, 13)) = "0" Then
                grdUploadWiesenabschnitte.Rows(nRow).Selected = True
                grdUploadWiesenabschnitte(nRow, 12) = -1 'ist True
            Else

            End If
        Next nRow
    End Sub

    ''' <summary>
    ''' Sends selected upload rows through `WiesenabschickenKeineErnte`. It stops early with a
    ''' message when no row is selected, no company is chosen, or the company has no username or
    ''' password.
    ''' </summary>
    Private Sub KeineErnteFlagEntfernenUndSchickenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles KeineErnteFlagEntfernenUndSchickenToolStripMenuItem.Click
        Dim nRow, nMarkCnt, i As Integer
        Dim cbo As mytxtItem
        Dim benutzername, passwort, Betrieb As String
        Dim dbStammdater As ADODB.Recordset
        Dim sToken As String
        Dim err, sSql As String
        Dim sTicket, sVerband As String

        nMarkCnt = 0
        nRow = 1

        i = 1
        ' The count only decides whether to continue. The send loop below rechecks each row's
        ' selection itself.
        For nRow = i To grdUploadWiesenabschnitte.Rows.Count - 1
            If grdUploadWiesenabschnitte.Rows(nRow).Selected = True Then nMarkCnt = nMarkCnt + 1

        Next nRow
        If nMarkCnt = 0 Then
            MsgBox("Es sind keine Wiesenabschnitte markiert !", MsgBoxStyle.Critical, "Wiesenabschnitte markieren")
        Else
            sVerband = ""
            sTicket = "" 'eigenes Wiesenticket

            benutzername = ""
            passwort = ""
            dbStammdater = New ADODB.Recordset
            Betrieb = ""
            sSql = ""
            sToken = ""
            err = ""

            If cboDwlBetrieb.SelectedIndex = -1 Then
                MsgBox("Kein Betrieb ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")
            Else
                If cboDwlBetrieb.SelectedIndex > -1 Then
                    cbo = cboDwlBetrieb.SelectedItem
                    Betrieb = cbo.mysData
                Else
                    Betrieb = ""
                End If

                '21.12.2015
                '12.02.2016 IstTrue eingeführt
                sSql = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
                sSql = sSql + " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
                ' Apostrophes in the company code are doubled so the value stays inside the quoted
                ' SQL literal. Only an active company whose marketing company has a matching row
                ' in `dwlVermarktungsbetriebe` is found.
                sSql = sSql + " WHERE (Betriebe.Aktiv = " & IstTrue(True) & ") AND (Betriebe.Code = '" & Replace(Betrieb, "'", "''") & "')"

                Call dbStammdater.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                ' If no company row matches, the username, password and association stay empty and
                ' the next check shows the incomplete-login message.
                If Not dbStammdater.EOF And Not dbStammdater.BOF Then
                    benutzername = IstNull(dbStammdater.Fields("dwlusername").Value)
                    passwort = IstNull(dbStammdater.Fields("dwlpassword").Value)
                    sVerband = IstNull(dbStammdater.Fields("verband").Value)
                End If

                Call dbStammdater.Close()


                If benutzername = "" Or passwort = "" Then
                    MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")

                Else

                    ' One ticket is fetched before the loop and reused for every row sent in this
                    ' run.
                    sTicket = GetTicketid_user_pass(benutzername, passwort, sVerband)
                    i = 1
                    For nRow = i To grdUploadWiesenabschnitte.Rows.Count - 1
                        ' A row is sent only when it is selected, column 13 reads "0" and column 6
                        ' is not empty. Other selected rows are skipped silently.
                        If grdUploadWiesenabschnitte.Rows(nRow).Selected = True And IstNullB(grdUploadWiesenabschnitte(nRow, 13)) = "0" And IstNull(grdUploadWiesenabschnitte(nRow, 6)) <> "" Then
                            ' Grid columns 0–9, 11, 13 and 14 are passed in that order, with the
                            ' financial year inserted after column 3. Columns 10 and 12 are not
                            ' sent. Each result is appended after a space.
                            err = err & " " & WiesenabschickenKeineErnte(grdUploadWiesenabschnitte(nRow, 0), grdUploadWiesenabschnitte(nRow, 1), sVerband, sTicket, grdUploadWiesenabschnitte(nRow, 2), grdUploadWiesenabschnitte(nRow, 3), nWirtschaftsJahr, IstNull(grdUploadWiesenabschnitte(nRow, 4)), IstNull(grdUploadWiesenabschnitte(nRow, 5)), IstNull(grdUploadWiesenabschnitte(nRow, 6)), IstNull(grdUploadWiesenabschnitte(nRow, 7)), grdUploadWiesenabschnitte(nRow, 8), grdUploadWiesenabschnitte(nRow, 9), IstNullN(grdUploadWiesenabschnitte(nRow, 11)), IstNullB(grdUploadWiesenabschnitte(nRow, 13)), IstNull(grdUploadWiesenabschnitte(nRow, 14)))
                        End If

                    Next nRow
                    ' Because every send adds at least a space, the result box appears exactly
                    ' when at least one row passed the filter.
                    If err <> "" Then MsgBox(err, MsgBoxStyle.Information, "Ergebnis Übermittelung Vegetationsdaten")
                End If 'ende benutzerdaten unvollständig oder nicht vorhanden
            End If 'ende kein betrieb ausgewählt
        End If 'ende keine zeile markiert

    End Sub
    ''' <summary>
    ''' The section filter runs first and `conFilterWiesenab` is closed only afterwards. The variety
    ''' handler below uses the same order.
    ''' </summary>
    Private Sub tcbokulturen_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tcbokulturen.SelectedIndexChanged
        FindWiesenabschnitt("Kulturen")
        conFilterWiesenab.Close()
    End Sub

    Private Sub tcbosorten_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tcbosorten.SelectedIndexChanged
        FindWiesenabschnitt("Sorten")
        conFilterWiesenab.Close()
    End Sub

    ''' <summary>
    ''' These buttons only pass a fixed mode string to the download or comparison display routines.
    ''' </summary>
    Private Sub cmdDwnStandohneWiese_Click(sender As System.Object, e As System.EventArgs) Handles cmdDwnStandohneWiese.Click
        ShowDwnWiesenabDaten("keineWiese")

    End Sub

    Private Sub cmdVergleichRevers_Click(sender As System.Object, e As System.EventArgs) Handles cmdVergleichRevers.Click
        ShowRealWiesenabDaten("revers")

    End Sub

    Private Sub cmdRealTabRefreshBetriebsleiter_Click(sender As System.Object, e As System.EventArgs) Handles cmdRealTabRefreshBetriebsleiter.Click
        ShowRealWiesenabDaten("download")
    End Sub

    ''' <summary>
    ''' When the selected company changes, both views refresh: the comparison view for that company
    ''' code and the download view with an empty argument. With no selection `sBetrieb` stays empty
    ''' and nothing is refreshed.
    ''' </summary>
    Private Sub cboDwlBetrieb_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboDwlBetrieb.SelectedIndexChanged
        Dim cbo As mytxtItem
        Dim sBetrieb As String = ""

        If cboDwlBetrieb.SelectedIndex > -1 Then
            cbo = cboDwlBetrieb.SelectedItem
            sBetrieb = cbo.mysData

        End If
        If sBetrieb <> "" Then
            ShowRealWiesenabDaten(sBetrieb)
            '17.05.2018
            ShowDwnWiesenabDaten("")
        End If
    End Sub

    ''' <summary>
    ''' Passes True to the reference-area routine. Its meaning is decided there.
    ''' </summary>
    Private Sub cmdChangeWABReferenz_Click(sender As System.Object, e As System.EventArgs) Handles cmdChangeWABReferenz.Click
        Call ReferenzflaecheWABFestlegen(True)
    End Sub

    ''' <summary>
    ''' Hands the download comparison grid to the delete routine, which acts on that grid.
    ''' </summary>
    Private Sub WiesenabschnittAusListeLöschenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WiesenabschnittAusListeLöschenToolStripMenuItem.Click

        DelDwlWiesenabschnitt(grdVergleichDownload)

    End Sub
    ''' <summary>
    ''' Handles both the menu item and the send button. It follows the same checks as the no-harvest
    ''' sender but passes every selected row to `Wiesenabschicken`, without the column 13 or column
    ''' 6 conditions.
    ''' </summary>
    Private Sub SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem.Click, cmdSendWiesenabschnitt.Click
        Dim nRow, nMarkCnt, i As Integer
        Dim cbo As mytxtItem
        Dim benutzername, passwort, Betrieb As String
        Dim dbStammdater As ADODB.Recordset
        Dim sToken As String
        Dim err, sSql As String
        Dim sTicket, sVerband As String

        nMarkCnt = 0
        nRow = 1

        i = 1
        For nRow = i To grdUploadWiesenabschnitte.Rows.Count - 1
            If grdUploadWiesenabschnitte.Rows(nRow).Selected = True Then nMarkCnt = nMarkCnt + 1

        Next nRow
        If nMarkCnt = 0 Then
            MsgBox("Es sind keine Wiesenabschnitte markiert !", MsgBoxStyle.Critical, "Wiesenabschnitte markieren")
        Else
            sVerband = ""
            sTicket = "" 'eigenes Wiesenticket

            benutzername = ""
            passwort = ""
            dbStammdater = New ADODB.Recordset
            Betrieb = ""
            sSql = ""
            sToken = ""
            err = ""

            If cboDwlBetrieb.SelectedIndex = -1 Then
                MsgBox("Kein Betrieb ausgewählt !", MsgBoxStyle.Exclamation, "Keine Auswahl")
            Else
                If cboDwlBetrieb.SelectedIndex > -1 Then
                    cbo = cboDwlBetrieb.SelectedItem
                    Betrieb = cbo.mysData
                Else
                    Betrieb = ""
                End If

                '21.12.2015
                '12.02.2016 IstTrue eingeführt
                sSql = "SELECT Betriebe.Code, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband"
                sSql = sSql + " FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"
                sSql = sSql + " WHERE (Betriebe.Aktiv = " & DalnerioMod.IstTrue(True) & ") AND (Betriebe.Code = '" & Replace(Betrieb, "'", "''") & "')"

                Call dbStammdater.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)

                If Not dbStammdater.EOF And Not dbStammdater.BOF Then
                    benutzername = IstNull(dbStammdater.Fields("dwlusername").Value)
                    passwort = IstNull(dbStammdater.Fields("dwlpassword").Value)
                    sVerband = IstNull(dbStammdater.Fields("verband").Value)
                End If

                Call dbStammdater.Close()


                If benutzername = "" Or passwort = "" Then
                    MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", MsgBoxStyle.Exclamation, "Benutzerdaten")

                Else

                    sTicket = GetTicketid_user_pass(benutzername, passwort, sVerband)
                    i = 1
                    For nRow = i To grdUploadWiesenabschnitte.Rows.Count - 1
                        ' Any selected row qualifies here. The argument order matches the
                        ' no-harvest sender, so both depend on the same column layout.
                        If grdUploadWiesenabschnitte.Rows(nRow).Selected = True Then
                            err = err & " " & Wiesenabschicken(grdUploadWiesenabschnitte(nRow, 0), grdUploadWiesenabschnitte(nRow, 1), sVerband, sTicket, grdUploadWiesenabschnitte(nRow, 2), grdUploadWiesenabschnitte(nRow, 3), nWirtschaftsJahr, IstNull(grdUploadWiesenabschnitte(nRow, 4)), IstNull(grdUploadWiesenabschnitte(nRow, 5)), IstNull(grdUploadWiesenabschnitte(nRow, 6)), IstNull(grdUploadWiesenabschnitte(nRow, 7)), grdUploadWiesenabschnitte(nRow, 8), grdUploadWiesenabschnitte(nRow, 9), IstNullN(grdUploadWiesenabschnitte(nRow, 11)), IstNullB(grdUploadWiesenabschnitte(nRow, 13)), IstNull(grdUploadWiesenabschnitte(nRow, 14)))
                            nMarkCnt = nMarkCnt + 1 'zur Kontrolle
                        End If

                    Next nRow
                    ' The result box is shown whenever sending started, even if `err` holds only
                    ' separators.
                    MsgBox(err, MsgBoxStyle.Information, "Ergebnis Übermittelung Vegetationsdaten")
                End If 'ende benutzerdaten unvollständig oder nicht vorhanden
            End If 'ende kein betrieb ausgewählt
        End If 'ende keine zeile markiert

    End Sub

    ''' <summary>
    ''' Sets the GAP flag to -1 on every active section, including ones already flagged, and ends
    ''' with a "Fertig" message.
    ''' </summary>
    Private Sub GAPFürAlleAktivierenToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles GAPFürAlleAktivierenToolStripMenuItem1.Click
        Dim WAB As New ADODB.Recordset
        Dim sSql As String = ""

        sSql = "SELECT wiesenabschnitte.code, Wiesenabschnitte.bemerkung, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.markflaeche, wiesenabschnitte.gap, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, Wiesenabschnitte.bruttoFlaeche"
        sSql = sSql + " FROM ((Sorten INNER JOIN"
        sSql = sSql + " Wiesenabschnitte ON Sorten.Code = Wiesenabschnitte.SortenCode) LEFT OUTER JOIN"
        sSql = sSql + " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        '22.08.2016 BuG MarkFlaeche entfernt wegen Fehlermeldung läuft längere Zeit
        sSql = sSql + " WHERE wiesenabschnitte.aktiv = " & IstTrue(True)
        sSql = sSql + " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"

        ' The recordset is opened with a pessimistic lock instead of read-only, so each row can be
        ' written back with `Update`.
        Call WAB.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        If Not WAB.EOF And Not WAB.BOF Then
            Do
                ' Each row is updated before `MoveNext`, one write per section. An empty result
                ' skips the loop but still closes the recordset and shows the message.
                WAB.Fields("Gap").Value = -1
                Call WAB.Update()
                Call WAB.MoveNext()

            Loop Until WAB.EOF = True
        End If

        Call WAB.Close()

        MsgBox("Fertig !")


    End Sub

    ''' <summary>
    ''' Enables editing of the download comparison grid. Nothing in these handlers switches it back
    ''' off.
    ''' </summary>
    Private Sub BearbeitenZulassenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BearbeitenZulassenToolStripMenuItem.Click
        grdVergleichDownload.AllowEditing = True
    End Sub
End Class
