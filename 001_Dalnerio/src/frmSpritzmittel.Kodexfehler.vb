' Fills and maintains the search grid grdSpritzmittelSuche from the Mittel table over the shared
' ADODB connection conn, and offers bulk actions on Mittel, Wirkstoffe, Wirkstoffgruppen and
' Einsatzgründe. Each list routine resets the grid to its header row, appends one row per record
' with a counter starting at 1, then loads the details of grid row 1 through LoadSpritzmittel,
' LoadMittelEinsatzgruende and LoadMittelwirkstoffe. Bulk updates and imports end by calling
' FindMittel("") or the matching Find routine, so the grid is rebuilt from the database. The
' form-level values sAccess and nWirtschaftsJahr decide the literal used for a true aktiv flag and
' the booking years searched.
Imports C1.Win.C1FlexGrid
Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists booked Mittel whose Bezeichnung differs from the handelsname in the positive list.
    ''' Bookings from nWirtschaftsJahr and the year before are both included, so with
    ''' nWirtschaftsJahr = N the filter is Wirtschaftsjahr = N OR N-1.
    ''' </summary>
    Private Sub showallmittelkodexerrors()

        Dim rs5 As New ADODB.Recordset
        Dim rs6 As New ADODB.Recordset
        Dim i As Integer = 1
        Dim strsql As String
        Dim bzStr As String = ""
        strsql = ""

        strsql = "SELECT BuchungMittel.Mittelcode as Code, mittel.mittelcodevb, Mittel.Zulassungsstatus, Mittel.Bezeichnung, MittelArt.Mittelart, Mittel.aktiv" &
               " FROM ((BuchungMittel INNER JOIN" &
               " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) LEFT OUTER JOIN" &
               " MittelArt ON Mittel.Mittelart = MittelArt.Code)" &
               " WHERE (BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr & " OR BuchungMittel.Wirtschaftsjahr = " & nWirtschaftsJahr - 1 & ") AND (Mittel.Mittelart = '1' OR" &
               " Mittel.Mittelart = '2' OR" &
               " Mittel.Mittelart = '8' OR" &
               " Mittel.Mittelart = '9' OR" &
               " Mittel.Mittelart = '10' OR" &
               " Mittel.Mittelart = '11' OR" &
               " Mittel.Mittelart = '5' OR" &
               " Mittel.Mittelart = '12' OR Mittel.Mittelart ='')"

        ' Grouping on all selected columns collapses several bookings of the same Mittel into one
        ' row, so each code is checked and shown once.
        strsql += " GROUP BY MittelArt.Mittelart, BuchungMittel.Mittelcode, Mittel.mittelcodevb, Mittel.Zulassungsstatus, Mittel.Bezeichnung, Mittel.aktiv"
        strsql += " ORDER BY Mittel.Bezeichnung"
        ' Keeps only the header row; i starts at 1 so the first appended row is grid row 1.
        grdSpritzmittelSuche.Rows.Count = 1
        rs5.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs5.EOF = False And rs5.BOF = False Then
            Do

                ' Reset per record so a match from the previous Mittel cannot carry over; if no
                ' list row is found, bzStr stays empty and any non-blank Bezeichnung is reported.
                bzStr = ""
                ' Mittelart here is the joined MittelArt description, not the code. The text
                ' "Blattduenger" switches the lookup to the fertilizer list keyed by zulassungsnr,
                ' and everything else uses the positive list keyed by mittelcode. Both lookups use
                ' mittelcodevb, with quotes doubled.
                If IstNull(rs5.Fields("Mittelart").Value) <> "Blattduenger" Then
                    rs6.Open("select * from dwlpositivliste where mittelcode ='" & Replace(IstNull(rs5.Fields("mittelcodevb").Value), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs6.EOF = False And rs6.BOF = False Then
                        bzStr = IstNull(rs6.Fields("handelsname").Value)
                    End If
                    rs6.Close()
                Else
                    rs6.Open("select * from dwlpositivlisteduenger where zulassungsnr ='" & Replace(IstNull(rs5.Fields("mittelcodevb").Value), "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs6.EOF = False And rs6.BOF = False Then
                        bzStr = IstNull(rs6.Fields("handelsname").Value)
                    End If
                    rs6.Close()
                End If

                ' Both sides are trimmed, so "Name " and "Name" count as equal and are not listed.
                If Trim(IstNull(rs5.Fields("Bezeichnung").Value)) <> Trim(bzStr) Then

                    grdSpritzmittelSuche.AddItem("")
                    grdSpritzmittelSuche.Item(i, 0) = IstNull(rs5.Fields("Code").Value)
                    grdSpritzmittelSuche.Item(i, 1) = IstNull(rs5.Fields("Bezeichnung").Value)
                    grdSpritzmittelSuche.Item(i, 2) = IstNull(rs5.Fields("Mittelart").Value)
                    ' Column 3 is set to True for every reported row, whereas showallmittel puts
                    ' the aktiv value there.
                    grdSpritzmittelSuche.Item(i, 3) = True

                    ' Columns 1 to 3 are marked red with the "Negativ" style. Column 0 keeps its
                    ' normal look.
                    SetCellColor(grdSpritzmittelSuche, i, 1, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, i, 2, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, i, 3, Color.Red, "Negativ")
                    ' i advances only when a row was added, so it always points at the next free
                    ' grid row.
                    i = i + 1

                End If

                rs5.MoveNext()
            Loop Until rs5.EOF
            rs5.Close()
            ' No mismatches: the label shows 0 and the method returns before the detail loaders
            ' read a row 1 that does not exist.
            If grdSpritzmittelSuche.Rows.Count = 1 Then
                lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
                Exit Sub
            End If

            ' Details of the first reported Mittel are shown. Column 2 holds the Mittelart
            ' description passed to LoadMittelwirkstoffe.
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))
            grdSpritzmittelSuche.Focus()
        Else
            rs5.Close()
        End If

        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."

    End Sub
    ''' <summary>
    ''' Lists Mittel whose name contains the search text, whose aktiv flag matches the checkbox and
    ''' whose Mittelart is empty, null or '3'. It then shows the first row's details, or clears and
    ''' disables the panel when nothing matches.
    ''' </summary>
    Private Sub showallmittel()
        Dim strsql As String
        Dim rs As New ADODB.Recordset
        Dim i As Integer = 1
        Dim sWhereAktiv As String
        sWhereAktiv = "-1"


        ' The panel is re-enabled on every call because an empty result below disables it.
        panmain.Enabled = True
        ' Unchecked gives aktiv = 0. Checked gives -1 when sAccess is 1 and 1 otherwise, and that
        ' literal is written straight into the WHERE clause.
        If chkAktivAnzeigen.Checked = False Then
            sWhereAktiv = "0"
        ElseIf chkAktivAnzeigen.Checked = True Then
            If sAccess = 1 Then
                sWhereAktiv = "-1"
            Else
                sWhereAktiv = "1"
            End If
        End If

        strsql = "SELECT Mittel.Code, Mittel.Bezeichnung, Mittel.Mittelart, Mittel.Aktiv" &
                 " FROM Mittel" &
                 " WHERE (Mittel.aktiv = " & sWhereAktiv & ") AND (Mittel.Bezeichnung LIKE '%" & Replace(txtSucheMittel.Text, "'", "''") & "%') and (mittelart ='' or mittelart is null or Mittelart='3')"
        strsql += " ORDER BY Mittel.Bezeichnung"

        grdSpritzmittelSuche.Rows.Count = 1
        rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(i, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche.Item(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche.Item(i, 2) = IstNull(rs.Fields("Mittelart").Value)
                ' Column 3 here carries the stored aktiv value.
                grdSpritzmittelSuche.Item(i, 3) = IstNull(rs.Fields("aktiv").Value)
                rs.MoveNext()
                i = i + 1
            Loop Until rs.EOF
            LoadSpritzmittel(grdSpritzmittelSuche.Item(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(1, 0))

            LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(1, 0), grdSpritzmittelSuche.Item(1, 2))

        Else
            ' With no hit, the detail fields are cleared and the panel is locked until the next
            ' search finds something.
            clearfields()
            panmain.Enabled = False
        End If
        rs.Close()
        grdSpritzmittelSuche.Focus()
        ' Count excludes the header row, so an empty result shows 0.
        lblMittelCount.Text = grdSpritzmittelSuche.Rows.Count - 1 & " Mittel vorh."
    End Sub


    Private Sub AlleMittelDeaktivierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleMittelDeaktivierenToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset

        ' Only the listed Mittelart codes are switched. Rows with '3', '5' or an empty Mittelart
        ' keep their flag. The pessimistic lock allows the row-by-row Update.
        rs.Open("Select * from mittel where mittelart = '1' OR Mittelart = '2' OR Mittelart = '8' OR Mittelart = '9' OR Mittelart = '10' OR Mittelart = '11' OR Mittelart = '12'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' Each record is written with its own Update, so records already passed stay
                ' changed if a later Update fails.
                rs.Fields("aktiv").Value = False
                rs.Update()
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        ' Rebuilds the list so the grid reflects the changed flags.
        FindMittel("")
    End Sub

    Private Sub AlleMittelAktivierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleMittelAktivierenToolStripMenuItem.Click
        Dim rs As New ADODB.Recordset

        ' Same Mittelart codes as the deactivation handler, so activating and deactivating affect
        ' exactly the same records.
        rs.Open("Select * from mittel where mittelart = '1' OR Mittelart = '2' OR Mittelart = '8' OR Mittelart = '9' OR Mittelart = '10' OR Mittelart = '11' OR Mittelart = '12'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                rs.Fields("aktiv").Value = True
                rs.Update()
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
        ' Rebuilds the list after the change.
        FindMittel("")
    End Sub

    ''' <summary>
    ''' Switches the detail area between fertilizer mode (code "5") and Wirkstoff mode (any other
    ''' code, including no selection, where sCode stays empty).
    ''' </summary>
    Private Sub cbomittelart_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbomittelart.SelectedIndexChanged

        Dim story As mytxtItem
        Dim sCode As String = ""
        If cbomittelart.SelectedIndex > -1 Then
            story = cbomittelart.SelectedItem
            sCode = story.mysData
        End If

        If sCode = "5" Then

            LoadNaehrstoffeinWirkstoffegrid()
            LoadBlattduengerZuordnung()
            Call ChangeExtrasBlatt("Blattduenger")
        Else
            LoadWirkstoffeinWirkstoffegrid()
            LoadMittelZuordnung()
            Call ChangeExtrasBlatt("Mittel")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds cboPflArt from dwlduengerkategorie or dwlpflanzenschutzart and relabels it. In
    ''' fertilizer mode, the approval status controls are hidden. Any other sCode leaves every
    ''' control unchanged.
    ''' </summary>
    Private Sub ChangeExtrasBlatt(ByVal sCode As String)
        Dim rs As New ADODB.Recordset

        If sCode = "Blattduenger" Then
            cboZulassungsStatus.Visible = False
            lblZulassungsstatus.Visible = False
            lblPflart.Text = "Düngerkategorie"
            cboPflArt.Items.Clear()
            ' A blank first entry lets the user leave the category unset.
            cboPflArt.Items.Add(New mytxtItem("", ""))
            rs.Open("SELECT bezeichnung, Code FROM dwlduengerkategorie ORDER BY bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.EOF = False And rs.BOF = False Then
                Do
                    cboPflArt.Items.Add(New mytxtItem(rs.Fields("Bezeichnung").Value, rs.Fields("code").Value))
                    rs.MoveNext()
                Loop Until rs.EOF
            End If
            rs.Close()
        ElseIf sCode = "Mittel" Then
            cboZulassungsStatus.Visible = True
            lblZulassungsstatus.Visible = True
            lblPflart.Text = "Pflanzenschutzart"
            cboPflArt.Items.Clear()
            cboPflArt.Items.Add(New mytxtItem("", ""))
            rs.Open("SELECT bezeichnung, Code FROM dwlpflanzenschutzart ORDER BY bezeichnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If rs.EOF = False And rs.BOF = False Then
                Do
                    cboPflArt.Items.Add(New mytxtItem(rs.Fields("Bezeichnung").Value, rs.Fields("code").Value))
                    rs.MoveNext()
                Loop Until rs.EOF
            End If
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Imports the fertilizer chosen in cboDuengerInsert as a new Mittel unless a Mittel with the
    ''' same name and handelsregisternr already exists. It then reloads the list and selects the new
    ''' row.
    ''' </summary>
    Private Sub cmdDuengerInsert_Click(sender As Object, e As EventArgs) Handles cmdDuengerInsert.Click
        Dim rs As New ADODB.Recordset

        Dim story As mytxtItem
        Dim sZulassung As String = ""
        Dim sDuengername As String = ""
        Dim sAktiv As String
        Dim nRowIndex As Integer = 1
        sAktiv = ""

        ' The literal for "active" matches the one showallmittel filters on, so the imported
        ' fertilizer shows up when active Mittel are listed.
        If sAccess = 1 Then
            sAktiv = "-1"
        Else
            sAktiv = "1"
        End If

        ' Index 0 is treated like no selection, as is -1.
        If cboDuengerInsert.SelectedIndex > 0 Then
            story = cboDuengerInsert.SelectedItem
            sZulassung = story.mysData
            sDuengername = story.mysShowText
        Else
            MsgBox("Bitte wählen Sie zuerst einen Dünger aus der untenstehenden Liste aus !", MsgBoxStyle.Critical, "Blattdünger auswählen")
            Exit Sub
        End If

        ' The duplicate check needs both name and handelsregisternr to match; the same name with
        ' another number is imported.
        rs.Open("Select * from mittel where bezeichnung ='" & Replace(sDuengername, "'", "''") & "' and handelsregisternr ='" & Replace(sZulassung, "'", "''") & "'", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            MsgBox("Der Dünger " & sDuengername & " mit der Zulassungsnr. " & sZulassung & " ist bereits vorhanden !", MsgBoxStyle.Critical, "Bereits vorhanden")
            rs.Close()
        Else
            rs.Close()
            DuengerImport(sZulassung, sAktiv)
            FindMittel("")
            ' The new row is found by name in column 1. If no row matches, nRowIndex is not above
            ' 0 and nothing is selected.
            nRowIndex = checkgrdrowlocation(sDuengername, 1, grdSpritzmittelSuche)
            If nRowIndex > 0 Then
                grdSpritzmittelSuche.Select(nRowIndex, 2)
                LoadSpritzmittel(grdSpritzmittelSuche.Item(nRowIndex, 0))
                LoadMittelEinsatzgruende(grdSpritzmittelSuche.Item(nRowIndex, 0))
                LoadMittelwirkstoffe(grdSpritzmittelSuche.Item(nRowIndex, 0), grdSpritzmittelSuche.Item(nRowIndex, 2))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Passes every dwlpositivlisteduenger row with the given zulassungsnr to SendDuenger, together
    ''' with the aktiv literal and a fixed date. If no row matches, nothing is sent, and several
    ''' matching rows give one call each.
    ''' </summary>
    Private Sub DuengerImport(ByVal sZulassung As String, ByVal bAktiv As String)
        Dim rs As New ADODB.Recordset
        Dim sSQlr As String = ""

        ' The same date is handed to every SendDuenger call.
        Dim sDate As Date = "01.01.2050"

        sSQlr = "Select * from dwlpositivlisteduenger where zulassungsnr = '" & Replace(sZulassung, "'", "''") & "'"
        rs.Open(sSQlr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                SendDuenger(IstNull(rs.Fields("Code").Value), IstNull(rs.Fields("handelsname").Value), _
                            IstNull(rs.Fields("Zulassungsnr").Value), IstNull(rs.Fields("Duengerartcode").Value), IstNull(rs.Fields("duengerkategoriecode").Value), _
                            IstNull(rs.Fields("herstellercode").Value), IstNull(rs.Fields("ausbringmethodecode").Value), _
                            IstNull(rs.Fields("Anmerkung").Value), bAktiv, _
                            IstNull(rs.Fields("mengeneh").Value), IstNull(rs.Fields("zulassungstatuscode").Value), sDate)
                rs.MoveNext()
            Loop Until rs.EOF
        End If
        rs.Close()
    End Sub

    Private Sub AlleWirkstoffeLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleWirkstoffeLöschenToolStripMenuItem.Click
        ' Only Cancel stops the deletion; OK goes on.
        If MsgBox("Wollen Sie alle Wirkstoffe löschen ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "löschen ...") = vbCancel Then
            Exit Sub
        End If
        ' Removes every row of wirkstoffe without a filter, then the list is rebuilt empty.
        conn.Execute("delete from wirkstoffe")
        MsgBox("Alle Wirkstoffe gelöscht !")

        FindWirkstoffe("")
    End Sub

    Private Sub AlleWirkstoffgruppenLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleWirkstoffgruppenLöschenToolStripMenuItem.Click
        If MsgBox("Wollen Sie alle Wirkstoffgruppen löschen ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "löschen ...") = vbCancel Then
            Exit Sub
        End If
        ' Removes every row of wirkstoffgruppe without a filter.
        conn.Execute("delete from wirkstoffgruppe")
        MsgBox("Alle Wirkstoffgruppen gelöscht !")

        FindWirkstoffgruppen("")
    End Sub

    ''' <summary>
    ''' Fills grdEinsatzgrundSuche with the inactive Einsatzgründe (aktiv = 0) sorted by name, with
    ''' the delete image in column 4. Unlike the Mittel lists, no count label is set, and an empty
    ''' result leaves only the header row.
    ''' </summary>
    Private Sub cmdEinsatzgrundNichtAktiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEinsatzgrundNichtAktiv.Click

        Dim rs As New ADODB.Recordset

        Dim i As Integer = 1
        Dim strsql As String
        strsql = ""

        strsql = "SELECT einsatzgrund.code, einsatzgrund.aktiv, einsatzgrund.einsatzgrund, einsatzgrund.verbandcode from einsatzgrund"
        strsql += " where einsatzgrund.aktiv = 0 order by einsatzgrund.Einsatzgrund"
        grdEinsatzgrundSuche.Rows.Count = 1
        rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdEinsatzgrundSuche.AddItem("")
                grdEinsatzgrundSuche.Item(i, 0) = IstNull(rs.Fields("Code").Value)
                grdEinsatzgrundSuche.Item(i, 1) = IstNull(rs.Fields("Einsatzgrund").Value)
                grdEinsatzgrundSuche.Item(i, 2) = IstNull(rs.Fields("aktiv").Value)
                grdEinsatzgrundSuche.Item(i, 3) = IstNull(rs.Fields("Verbandcode").Value)
                grdEinsatzgrundSuche.SetCellImage(i, 4, Me.picDelete.Image)
                rs.MoveNext()
                i = i + 1
            Loop Until rs.EOF
            grdEinsatzgrundSuche.Focus()

        End If
        rs.Close()
    End Sub

    Private Sub cboWirkstoffgruppe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWirkstoffgruppe.SelectedIndexChanged
        Dim sCode As String = ""
        ' Index 0 counts as no group, so FindWirkstoffe gets an empty code.
        If cboWirkstoffgruppe.SelectedIndex > 0 Then
            Dim story As mytxtItem = cboWirkstoffgruppe.SelectedItem
            sCode = story.mysData
        Else
            sCode = ""
        End If
        FindWirkstoffe(sCode)
    End Sub
    Private Sub AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleImAkutellenWirtschaftsjahrVerwendetenEinsatzgründeAnzeigenToolStripMenuItem.Click

        ' Hands the listing of Einsatzgründe used in the current Wirtschaftsjahr to
        ' FindAktEinsatzgruende.
        FindAktEinsatzgruende()

    End Sub

    Private Sub cmdShowEinsatzgrund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowEinsatzgrund.Click
        ' Hands the normal Einsatzgrund listing to FindEinsatzgruende.
        FindEinsatzgruende()
    End Sub

End Class
