' Fills the drug search grid grdSpritzmittelSuche with the plant protection products that belong
' to the current fiscal year nWirtschaftsJahr, taking them from bookings, from stock, or from
' bookings made after the last submission date. Each of the three fill handlers follows the same
' path: build a grouped SQL query, clear the grid down to its header row, copy one recordset row
' into each new grid row, colour rows by approval status, then load the detail panes for the first
' row and update the count label. Two further menu handlers run comparison routines in a fixed
' order. All queries use the shared ADODB connection conn.
Imports ADODB
Imports C1.Win.C1FlexGrid
Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists every product booked in the current fiscal year. The GROUP BY over all selected
    ''' columns makes each product appear once, however many bookings reference it.
    ''' </summary>
    Private Sub AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleMittelDesAktuellenWirtschaftsjahresToolStripMenuItem.Click
        Dim i As Integer
        Dim rsMittel As Recordset = New Recordset
        i = 1
        Dim sSQL As String = ""
        ' Mittel.Mittelart holds a type code, while MittelArt.Mittelart is the joined type name.
        ' The LEFT OUTER JOIN keeps products whose code has no MittelArt row, and their type name
        ' then arrives as NULL.
        sSQL = "SELECT BuchungMittel.Mittelcode as Code, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sSQL = sSQL & " FROM ((BuchungMittel INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        ' Only the listed type codes, plus an empty code, pass the filter; any other Mittelart
        ' value is left out of the grid.
        sSQL = sSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL & " Mittel.Mittelart = '2' OR"
        sSQL = sSQL & " Mittel.Mittelart = '8' OR"
        sSQL = sSQL & " Mittel.Mittelart = '9' OR"
        sSQL = sSQL & " Mittel.Mittelart = '10' OR"
        sSQL = sSQL & " Mittel.Mittelart = '11' OR"
        sSQL = sSQL & " Mittel.Mittelart = '5' OR"
        sSQL = sSQL & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
        sSQL = sSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"
        ' Setting Rows.Count to 1 keeps only header row 0 and drops previous results, so i starts
        ' at 1 to match the first row that AddItem appends.
        grdSpritzmittelSuche.Rows.Count = 1

        rsMittel.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' Checking both EOF and BOF skips the loop on an empty result; the grid then stays empty
        ' and the detail panes are not reloaded.
        If Not rsMittel.EOF And Not rsMittel.BOF Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche(i, 0) = IstNull(rsMittel.Fields("Code").Value)
                grdSpritzmittelSuche(i, 1) = IstNull(rsMittel.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(i, 2) = IstNull(rsMittel.Fields("Mittelart").Value)


                ' Herbicides show the total maximum dose in column 3; all other types show the
                ' maximum dose per application. The comparison uses the type name from MittelArt,
                ' so a product without a MittelArt row falls into the per-application branch.
                If IstNull(rsMittel.Fields("mittelart").Value) = "Herbizid" Then
                    grdSpritzmittelSuche(i, 3) = IstNull(rsMittel.Fields("maxdosis").Value)
                Else
                    grdSpritzmittelSuche(i, 3) = IstNull(rsMittel.Fields("maxdosisproanw").Value)
                End If
                ' Status "10" colours columns 1 to 3 red with style "Negativ"; "8" and "9" both
                ' use orange with style "Test"; any other status leaves the row uncoloured. Column
                ' 0, the code, is never coloured.
                If IstNull(rsMittel.Fields("Zulassungsstatus").Value) = "10" Then
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Red, "Negativ")
                ElseIf IstNull(rsMittel.Fields("Zulassungsstatus").Value) = "9" Then
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Orange, "Test")
                ElseIf IstNull(rsMittel.Fields("Zulassungsstatus").Value) = "8" Then
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Orange, "Test")
                End If

                rsMittel.MoveNext()
                i = i + 1

            Loop Until rsMittel.EOF = True
            ' After the loop, the detail panes are loaded for the first row in the grid, which is
            ' the first product by name because of the ORDER BY. Wirkstoffe also receives that
            ' row's type name from column 2.
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))

            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))

            grdSpritzmittelSuche.Focus()
        End If
        rsMittel.Close()

        ' Rows.Count includes the header, so it is reduced by one; for example, 5 products give 6
        ' rows and the label reads "5 Mittel vorh.".
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub
    ''' <summary>
    ''' Same grid fill as the bookings variant, but the products come from the Lager table for the
    ''' current fiscal year.
    ''' </summary>
    Private Sub AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleMittelDesAktuellenWirtschaftsjahresInklLagerToolStripMenuItem.Click
        Dim i As Integer
        Dim rsMittel As Recordset = New Recordset
        Dim fLagerLocal As frmLager
        i = 1
        Dim sSQL As String = ""
        ' The stock end quantities are recalculated before the query runs. An open frmLager,
        ' reached through fLager, is reused; otherwise a temporary instance does the calculation
        ' and is disposed straight away.
        If FindForms("frmLager") Then
            fLager.ErmittelungLagerEndbestand("")
        Else
            fLagerLocal = New frmLager
            fLagerLocal.ErmittelungLagerEndbestand("")
            fLagerLocal.Dispose()
        End If

        ' This query matches the bookings query except that Lager.Mittelnr supplies the code. It
        ' uses the same type filter and the same grouping, so each stocked product appears once.
        sSQL = "SELECT Lager.Mittelnr AS Code, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sSQL = sSQL & " FROM ((Lager INNER JOIN"
        sSQL = sSQL & " Mittel ON Lager.Mittelnr = Mittel.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSQL = sSQL & " WHERE (Lager.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL & " Mittel.Mittelart = '2' OR"
        sSQL = sSQL & " Mittel.Mittelart = '8' OR"
        sSQL = sSQL & " Mittel.Mittelart = '9' OR"
        sSQL = sSQL & " Mittel.Mittelart = '10' OR"
        sSQL = sSQL & " Mittel.Mittelart = '11' OR"
        sSQL = sSQL & " Mittel.Mittelart = '5' OR"
        sSQL = sSQL & " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"
        sSQL = sSQL & " GROUP BY MittelArt.Mittelart, Lager.Mittelnr, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv, Mittel.maxdosisproanw, Mittel.maxdosis"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"
        grdSpritzmittelSuche.Rows.Count = 1

        rsMittel.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsMittel.EOF And Not rsMittel.BOF Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche(i, 0) = IstNull(rsMittel.Fields("Code").Value)
                grdSpritzmittelSuche(i, 1) = IstNull(rsMittel.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(i, 2) = IstNull(rsMittel.Fields("Mittelart").Value)


                If IstNull(rsMittel.Fields("mittelart").Value) = "Herbizid" Then
                    grdSpritzmittelSuche(i, 3) = IstNull(rsMittel.Fields("maxdosis").Value)
                Else
                    grdSpritzmittelSuche(i, 3) = IstNull(rsMittel.Fields("maxdosisproanw").Value)
                End If
                If IstNull(rsMittel.Fields("Zulassungsstatus").Value) = "10" Then
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Red, "Negativ")
                ElseIf IstNull(rsMittel.Fields("Zulassungsstatus").Value) = "9" Then
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Orange, "Test")
                ElseIf IstNull(rsMittel.Fields("Zulassungsstatus").Value) = "8" Then
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Orange, "Test")
                End If

                rsMittel.MoveNext()
                i = i + 1

            Loop Until rsMittel.EOF = True
            ' As in the bookings variant, the first grid row drives the detail panes.
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))

            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))

            grdSpritzmittelSuche.Focus()
        End If
        rsMittel.Close()

        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub
    Private Sub MittelvergleichenUndAnpassenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MittelvergleichenUndAnpassenToolStripMenuItem.Click
        ' The three steps run in this order, and the final comparison is called with the mode
        ' "rotjahr".
        abgleichnamenpfl()
        AlleMittelAktualisierenJahr()
        mittelvergleich("rotjahr")
    End Sub
    Private Sub DüngerVergleichenUndAnpassenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DüngerVergleichenUndAnpassenToolStripMenuItem.Click
        ' Name alignment for fertilisers runs before the fertiliser comparison, which uses the
        ' same "rotjahr" mode.
        abgleichnamenduenger()
        duengervergleich("rotjahr")
    End Sub

    ''' <summary>
    ''' Lists products booked in the current fiscal year whose booking date is later than
    ''' dVogAbgabedatum. It first reads the digital farm-book credentials of the active standard
    ''' farm, which are needed to fetch that date.
    ''' </summary>
    Private Sub AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleMittelDesAktuellenWirtschaftsjahresSeitAbgabeToolStripMenuItem.Click
        Dim rsMittel As Recordset = New Recordset
        Dim i As Integer
        i = 1
        Dim sSQL As String = ""
        Dim sMandant As String = ""
        Dim sVogName As String = ""
        Dim dwlUsername As String = ""
        Dim dwlid As String = ""
        Dim dwlpw As String = ""
        Dim vogLastaction As String = ""
        Dim verband As String = ""
        Dim acs As Integer = 1

        ' Access stores Yes/No True as -1 and SQL Server stores bit true as 1, so acs makes the
        ' Aktiv and standard filters work on both back ends.
        If sAccess = 1 Then 'access
            acs = -1
        Else 'sql 
            acs = 1
        End If

        sSQL = "SELECT Betriebe.Code, Betriebe.Mitgliednr, Betriebe.Firma, Betriebe.Aktiv, Betriebe.dwlUsername, Betriebe.dwlpassword, dwlVermarktungsbetriebe.Verband, dwlBetriebe.ID"
        sSQL = sSQL & " FROM  ((Betriebe INNER JOIN"
        ' The INNER JOIN requires a matching marketing-farm row. The LEFT OUTER JOIN keeps the
        ' farm even without a dwlBetriebe entry, in which case dwlid comes back from IstNull for a
        ' NULL value.
        sSQL = sSQL & " dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code) LEFT OUTER JOIN"
        sSQL = sSQL & " dwlBetriebe ON Betriebe.MitgliedNr = dwlBetriebe.Code)"
        sSQL = sSQL & " WHERE (Betriebe.Aktiv =" & acs & ") AND (Betriebe.standard =  " & acs & ")"
        rsMittel.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Only the first matching farm row is read. If no farm matches, the credentials stay empty
        ' and the check below ends the handler.
        If Not rsMittel.EOF And Not rsMittel.BOF Then
            dwlUsername = IstNull(rsMittel.Fields("dwlusername").Value)
            dwlpw = IstNull(rsMittel.Fields("dwlpassword").Value)
            verband = IstNull(rsMittel.Fields("verband").Value)
            dwlid = IstNull(rsMittel.Fields("ID").Value)
            sVogName = IstNull(rsMittel.Fields("Firma").Value)
        End If
        rsMittel.Close()
        ' Missing credentials stop the handler before the grid is touched, so the previous list
        ' stays visible.
        If dwlUsername = "" Or dwlpw = "" Then
            MsgBox("Die Benutzerdaten des Digitalen Betriebsheftes sind unvollständig oder nicht vorhanden !", vbExclamation, "Benutzerdaten")
            Exit Sub
        End If
        ' The last submission date is only refreshed from October to December and only for the
        ' "VOG" association. In every other case dVogAbgabedatum keeps whatever value it already
        ' holds.
        If Now.Month > 9 And verband = "VOG" Then
            vogLastaction = lastactionVOG(dwlid, dwlUsername, dwlpw)
            ' lastactionVOG returns a "|"-separated string whose first part is parsed as a date; a
            ' first part that is not a date makes CDate throw.
            dVogAbgabedatum = CDate(vogLastaction.Split("|"c)(0)).ToShortDateString

        End If


        sSQL = "SELECT BuchungMittel.Mittelcode AS Code, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv, Mittel.MaxDosisProAnw, Mittel.MaxDosis"
        sSQL = sSQL & " FROM (((BuchungMittel INNER JOIN"
        sSQL = sSQL & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        ' Buchung is joined on both booking number and fiscal year, so a booking number reused in
        ' another year cannot match.
        sSQL = sSQL & " Buchung ON BuchungMittel.Buchungsnr = Buchung.Buchungsnr AND BuchungMittel.Wirtschaftsjahr = Buchung.Wirtschaftsjahr) LEFT OUTER JOIN"
        sSQL = sSQL & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"
        sSQL = sSQL & " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & ") AND (Mittel.Mittelart = '1' OR"
        sSQL = sSQL & " Mittel.Mittelart = '2' OR"
        sSQL = sSQL & " Mittel.Mittelart = '8' OR"
        sSQL = sSQL & " Mittel.Mittelart = '9' OR"
        sSQL = sSQL & " Mittel.Mittelart = '10' OR"
        sSQL = sSQL & " Mittel.Mittelart = '11' OR"
        sSQL = sSQL & " Mittel.Mittelart = '5' OR"
        sSQL = sSQL & " Mittel.Mittelart = '12' OR"
        sSQL = sSQL & " Mittel.Mittelart = '')"
        ' Access parses the date with datevalue. SQL Server uses CONVERT style 104, which expects
        ' dd.mm.yyyy, so IstFormatDate has to produce that layout.
        If sAccess = 1 Then 'access
            ' The comparison is strictly greater, so bookings dated exactly on the submission date
            ' are left out.
            sSQL = sSQL & " AND (Buchung.Buchungsdatum > datevalue('" & dVogAbgabedatum & "'))"
        Else 'sql 
            sSQL = sSQL & " AND (Buchung.Buchungsdatum > CONVERT(DATETIME,'" & IstFormatDate(dVogAbgabedatum) & "', 104))"

        End If

        sSQL = sSQL & " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv, Mittel.MaxDosisProAnw, Mittel.MaxDosis"
        sSQL = sSQL & " ORDER BY Mittel.Bezeichnung"
        ' The grid is cleared only after the credentials check and the date lookup have passed.
        grdSpritzmittelSuche.Rows.Count = 1

        rsMittel.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsMittel.EOF And Not rsMittel.BOF Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche(i, 0) = IstNull(rsMittel.Fields("Code").Value)
                grdSpritzmittelSuche(i, 1) = IstNull(rsMittel.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche(i, 2) = IstNull(rsMittel.Fields("Mittelart").Value)


                If IstNull(rsMittel.Fields("mittelart").Value) = "Herbizid" Then
                    grdSpritzmittelSuche(i, 3) = IstNull(rsMittel.Fields("maxdosis").Value)
                Else
                    grdSpritzmittelSuche(i, 3) = IstNull(rsMittel.Fields("maxdosisproanw").Value)
                End If
                If IstNull(rsMittel.Fields("Zulassungsstatus").Value) = "10" Then
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Red, "Negativ")
                ElseIf IstNull(rsMittel.Fields("Zulassungsstatus").Value) = "9" Then
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Orange, "Test")
                ElseIf IstNull(rsMittel.Fields("Zulassungsstatus").Value) = "8" Then
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Orange, "Test")
                End If

                rsMittel.MoveNext()
                i = i + 1

            Loop Until rsMittel.EOF = True
            ' The first grid row drives the detail panes, the same as in the other two list
            ' handlers.
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))

            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))

            grdSpritzmittelSuche.Focus()
        End If
        rsMittel.Close()

        ' The count excludes the header row. If no bookings follow the submission date, the label
        ' reads "0 Mittel vorh.".
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub
End Class
