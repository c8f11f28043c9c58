' Manages the product (Mittel) side of the crop-protection form: it reads product,
' active-substance group and application-reason data from the database connection conn with ADODB
' recordsets, fills C1FlexGrid search grids and a detail panel, and writes the panel back.
' FindMittel drives the main path: it fills grdSpritzmittelSuche, colours rows by approval status
' and missing type or unit, and loads the first hit through LoadSpritzmittel,
' LoadMittelEinsatzgruende and LoadMittelwirkstoffe in that order. LoadSpritzmittel stores each
' combo's loaded code in an sTag field. Isedited compares the controls against that state and
' offers SaveSpritzmittel, which refreshes the state and clears bEdit.
Imports C1.Win.C1FlexGrid.Util
Imports C1.Win.C1Schedule
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility
Imports C1.C1Zip
Imports System.Runtime.InteropServices.Marshal
Imports ADODB
Imports System.Data.OleDb
Imports System.IO.Ports
Imports System.Net.Mail
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.TabPanel
Imports System.Drawing.Printing
Imports Dalnerio.clcProduktEinsatzgrund
Imports Dalnerio.clsDataGridViewComboboxColumn


Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills grdWirkstoffgruppeSuche with every active-substance group, or only with the group
    ''' whose code equals sFilter. Row 0 stays the header, and z starts at 1 so that it matches the
    ''' row each AddItem appends.
    ''' </summary>
    Public Sub FindWirkstoffgruppen(ByVal sFilter As String)
        Dim z As Integer
        Dim rs As New Recordset
        Dim sSql As String = ""

        '----------------------------------------------------
        ' Datensatz suchen
        '----------------------------------------------------
        z = 1
        sSql = ""

        ' An empty filter lists all groups sorted by name; any other filter is an exact match on
        ' code, not a LIKE search.
        If sFilter = "" Then
            sSql = "SELECT wirkstoffgruppe.code, wirkstoffgruppe.bezeichnung, wirkstoffgruppe.anmerkung," & _
                    " wirkstoffgruppe.BisBluehbeginn, wirkstoffgruppe.BisBluehende," & _
                    " wirkstoffgruppe.AbBluehbeginn, wirkstoffgruppe.AbBluehende, wirkstoffgruppe.einsatzbeschr" & _
                    " from wirkstoffgruppe" & _
                    " order by wirkstoffgruppe.bezeichnung"
        Else
            ' Single quotes in the filter are doubled before being spliced in, so a code such as
            ' O'R becomes 'O''R' inside the SQL literal.
            sSql = "SELECT wirkstoffgruppe.code, wirkstoffgruppe.bezeichnung, wirkstoffgruppe.anmerkung," & _
                    " wirkstoffgruppe.BisBluehbeginn, wirkstoffgruppe.BisBluehende," & _
                    " wirkstoffgruppe.AbBluehbeginn, wirkstoffgruppe.AbBluehende, wirkstoffgruppe.einsatzbeschr" & _
                    " from wirkstoffgruppe" & _
                    " where code ='" & Replace(sFilter, "'", "''") & "'" & _
                    " order by wirkstoffgruppe.bezeichnung"
        End If

        ' Cutting the grid back to the header row drops the previous result, so the first AddItem
        ' creates row 1, the row z points at.
        grdWirkstoffgruppeSuche.Rows.Count = 1
        rs.Open(sSql, conn)

        ' Do ... Loop While tests EOF only after the first pass, so this check keeps an empty
        ' result from reading Fields on a recordset with no current record.
        If Not rs.EOF And Not rs.BOF Then
            Do
                grdWirkstoffgruppeSuche.AddItem("")

                ' The grid order differs from the SELECT: Einsatzbeschr goes to column 2, the four
                ' bloom-period flags to columns 3 to 6, and Anmerkung to column 7.
                grdWirkstoffgruppeSuche.Item(z, 0) = IstNull(rs.Fields("Code").Value)
                grdWirkstoffgruppeSuche.Item(z, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdWirkstoffgruppeSuche.Item(z, 2) = IstNull(rs.Fields("Einsatzbeschr").Value)

                grdWirkstoffgruppeSuche.Item(z, 3) = IstNullB(rs.Fields("BisBluehbeginn").Value)
                grdWirkstoffgruppeSuche.Item(z, 4) = IstNullB(rs.Fields("BisBluehende").Value)
                grdWirkstoffgruppeSuche.Item(z, 5) = IstNullB(rs.Fields("AbBluehbeginn").Value)
                grdWirkstoffgruppeSuche.Item(z, 6) = IstNullB(rs.Fields("AbBluehende").Value)
                grdWirkstoffgruppeSuche.Item(z, 7) = IstNull(rs.Fields("Anmerkung").Value)

                ' Column 8 holds the delete icon, so every data row carries one.
                grdWirkstoffgruppeSuche.SetCellImage(z, 8, picDelete.Image)

                rs.MoveNext()
                z = z + 1
            Loop While Not rs.EOF

            ' Focus moves to the grid only when at least one group was found.
            grdWirkstoffgruppeSuche.Focus()

        End If
        rs.Close()

        ' The header row is not counted: three groups give Rows.Count 4 and the text "3
        ' Wirkstoffgruppen vorhanden".
        lblWirkstoffgruppeCount.Text = (grdWirkstoffgruppeSuche.Rows.Count - 1) & " Wirkstoffgruppen vorhanden"

    End Sub

    ''' <summary>
    ''' Lists only active application reasons in grdEinsatzgrundSuche, sorted by name, with the
    ''' delete icon in column 4.
    ''' </summary>
    Private Sub FindEinsatzgruende()
        Dim z, iAktiv As Integer
        Dim rs As New Recordset
        Dim sSql As String = ""

        '----------------------------------------------------
        ' Datensatz suchen
        '----------------------------------------------------
        z = 1
        sSql = ""
        iAktiv = 1
        ' When sAccess is 1, True is assigned to an Integer, which VB turns into -1, so the filter
        ' becomes "aktiv = -1". Otherwise it is "aktiv = 1".
        If sAccess = 1 Then
            iAktiv = True
        Else
            iAktiv = 1
        End If


        sSql = "SELECT einsatzgrund.code, einsatzgrund.aktiv, einsatzgrund.einsatzgrund, einsatzgrund.verbandcode" & _
                " from einsatzgrund"

        ' iAktiv is an Integer concatenated straight into the SQL, so it appears without quotes.
        sSql = sSql & " where einsatzgrund.aktiv = " & iAktiv & _
                " order by einsatzgrund.Einsatzgrund"


        ' Cutting the grid back to the header row keeps the row index z aligned with the rows
        ' AddItem appends, as in FindWirkstoffgruppen.
        grdEinsatzgrundSuche.Rows.Count = 1

        rs.Open(sSql, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do
                grdEinsatzgrundSuche.AddItem("")
                grdEinsatzgrundSuche.Item(z, 0) = IstNull(rs.Fields("Code").Value)
                grdEinsatzgrundSuche.Item(z, 1) = IstNull(rs.Fields("Einsatzgrund").Value)
                ' Column 2 shows the stored aktiv value as text; with the filter above, every row
                ' carries the same value.
                grdEinsatzgrundSuche.Item(z, 2) = IstNull(rs.Fields("aktiv").Value)
                grdEinsatzgrundSuche.Item(z, 3) = IstNull(rs.Fields("Verbandcode").Value)
                grdEinsatzgrundSuche.SetCellImage(z, 4, picDelete.Image)
                rs.MoveNext()
                z = z + 1
            Loop While Not rs.EOF

            grdEinsatzgrundSuche.Focus()
        End If
        rs.Close()

        ' The count excludes the header row, the same way as in FindWirkstoffgruppen.
        lblEinsatzgrundanzahl.Text = (grdEinsatzgrundSuche.Rows.Count - 1) & " Einsatzgründe vorhanden"


    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' An empty code makes FindMittel run its name search, which uses txtSucheMittel as a substring
    ''' filter.
    ''' </summary>
    Private Sub cmdSucheMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSucheMittel.Click
        '----------------------------------------------------
        ' * suche
        '----------------------------------------------------
        FindMittel("")
    End Sub


    ''' <summary>
    ''' Searches products by name and fills grdSpritzmittelSuche, then shows the first hit in the
    ''' detail panel, or clears and disables the panel when nothing matches. The SQL is built only
    ''' in the sCode = "" branch. Counters for rows missing a type or unit are reported in
    ''' rchAnzeige at the end.
    ''' </summary>
    Public Sub FindMittel(ByVal sCode As String)
        Dim z, iCountMittelart, iCountEinheit As Integer
        Dim rs As New Recordset
        Dim sSql As String = ""
        Dim sAktiv As String = "-1"
        iCountMittelart = 0
        iCountEinheit = 0
        '----------------------------------------------------
        ' Datensatz suchen
        '----------------------------------------------------
        z = 1
        sSql = ""

        'Produkte Aktiv?
        If chkAktivAnzeigen.Checked = False Then
            sAktiv = "0"
        Else
            If chkAktivAnzeigen.Checked = True Then
                If sAccess = 1 Then
                    sAktiv = "-1"
                Else
                    sAktiv = "1"
                End If
            End If
        End If

        If sCode = "" Then

            ' LEFT OUTER JOINs keep products that have no unit or no type; their Einheit or
            ' Mittelart then come back as null, and the loop flags them.
            sSql = "SELECT Mittel.Code, Mittel.Bezeichnung, Mittel.Zulassungsstatus, MittelArt.Mittelart, Mittel.Aktiv, Mittel.maxdosisproanw, Mittel.maxdosis, Einheiten.Bezeichnung AS Einheit"
            sSql = sSql & " FROM ((Mittel LEFT OUTER JOIN Einheiten ON Mittel.Einheitnr = Einheiten.Code) LEFT OUTER JOIN"
            sSql = sSql & " MittelArt ON Mittel.Mittelart = MittelArt.Code)"

            ' The search text is matched anywhere in the name, so "ol" finds every Bezeichnung
            ' containing "ol". Quotes are doubled as in FindWirkstoffgruppen.
            sSql = String.Concat({sSql, " WHERE (Mittel.aktiv = ", sAktiv, ") AND (Mittel.Bezeichnung LIKE '%", Replace(txtSucheMittel.Text, "'", "''"), "%') AND "})
            ' Only the listed type codes pass, plus an empty or null type. The null case matters
            ' because the outer join yields a null MittelArt.Code for products without a type, and
            ' these must still be listed so they can be flagged yellow.
            sSql = sSql & " (Mittelart.Code = '1' OR Mittelart.Code = '2' OR Mittelart.Code = '5' OR Mittelart.Code = '8' OR Mittelart.Code = '9' OR Mittelart.Code = '10' OR Mittelart.Code = '11' OR Mittelart.Code = '12' OR Mittelart.Code = ''OR Mittelart.Code is null)"
            sSql = sSql & " ORDER BY Mittel.Bezeichnung"
        End If

        grdSpritzmittelSuche.Rows.Count = 1
        ' Repainting is suspended while rows are added; both branches below turn it back on.
        grdSpritzmittelSuche.Redraw = False
        rs.Open(sSql, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do
                grdSpritzmittelSuche.AddItem("")
                grdSpritzmittelSuche.Item(z, 0) = IstNull(rs.Fields("Code").Value)
                grdSpritzmittelSuche.Item(z, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdSpritzmittelSuche.Item(z, 2) = IstNull(rs.Fields("Mittelart").Value)

                ' The colours form a priority chain: status 10 is red, then a missing type or unit
                ' is yellow, then status 9 or 8 is orange. A product with status 10 and no unit is
                ' therefore red and is not added to iCountEinheit, because counting happens only
                ' in the yellow branch.
                If IstNull(rs.Fields("Zulassungsstatus").Value) = "10" Then
                    'Negativzulassung
                    SetCellColor(grdSpritzmittelSuche, z, 1, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, z, 2, Color.Red, "Negativ")
                    SetCellColor(grdSpritzmittelSuche, z, 3, Color.Red, "Negativ")

                ElseIf IstNull(rs.Fields("Mittelart").Value) = "" Or IstNull(rs.Fields("Einheit").Value) = "" Then

                    'fehlende Mittelart/Einheit--------------------
                    If IstNull(rs.Fields("Mittelart").Value) = "" Then
                        iCountMittelart = iCountMittelart + 1
                    End If


                    If IstNull(rs.Fields("Einheit").Value) = "" Then
                        iCountEinheit = iCountEinheit + 1
                    End If
                    SetCellColor(grdSpritzmittelSuche, z, 1, Color.Yellow, "MittelartEinheit")
                    SetCellColor(grdSpritzmittelSuche, z, 2, Color.Yellow, "MittelartEinheit")
                    SetCellColor(grdSpritzmittelSuche, z, 3, Color.Yellow, "MittelartEinheit")


                ElseIf IstNull(rs.Fields("Zulassungsstatus").Value) = "9" Then
                    'Testzulassung
                    SetCellColor(grdSpritzmittelSuche, z, 1, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, z, 2, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, z, 3, Color.Orange, "Test")


                ElseIf IstNull(rs.Fields("Zulassungsstatus").Value) = "8" Then
                    'Diskriminierung
                    SetCellColor(grdSpritzmittelSuche, z, 1, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, z, 2, Color.Orange, "Test")
                    SetCellColor(grdSpritzmittelSuche, z, 3, Color.Orange, "Test")

                End If

                ' The comparison uses the type's display name from MittelArt, not its code.
                ' Herbizide show the total maximum dose in column 3; all other types show the
                ' maximum dose per application.
                If IstNull(rs.Fields("mittelart").Value) = "Herbizid" Then
                    grdSpritzmittelSuche.Item(z, 3) = IstNull(rs.Fields("maxdosis").Value)
                Else
                    grdSpritzmittelSuche.Item(z, 3) = IstNull(rs.Fields("maxdosisproanw").Value)
                End If
                rs.MoveNext()
                z = z + 1

            Loop While Not rs.EOF
            grdSpritzmittelSuche.Redraw = True

            If grdSpritzmittelSuche.Rows.Count - 1 = 0 Then Exit Sub

            ' The detail loads read the first data row: column 0 holds the code, and column 2
            ' holds the type name that decides between substances and nutrients. LoadSpritzmittel
            ' runs first because its clearfields empties both detail grids; loading a grid before
            ' it would wipe that grid again.
            panmain.Enabled = True
            LoadSpritzmittel(grdSpritzmittelSuche(1, 0))
            LoadMittelEinsatzgruende(grdSpritzmittelSuche(1, 0))
            LoadMittelwirkstoffe(grdSpritzmittelSuche(1, 0), grdSpritzmittelSuche(1, 2))
        Else
            ' With no match, repainting resumes and the detail panel is emptied and locked, so
            ' nothing stale can be edited.
            grdSpritzmittelSuche.Redraw = True
            clearfields()
            panmain.Enabled = False
        End If
        rs.Close()
        grdSpritzmittelSuche.Focus()

        lblMittelCount.Text = (grdSpritzmittelSuche.Rows.Count - 1) & " Mittel/Blattdünger vorhanden"

        ' The counts cover only the listed rows. With 2 products missing a type and none missing a
        ' unit, both lines are written, including "0 Produkte mit fehlender Einheit !". DoEvents
        ' lets pending paints finish before rchAnzeige is shown.
        If iCountEinheit > 0 Or iCountMittelart > 0 Then
            System.Windows.Forms.Application.DoEvents()
            rchAnzeige.Visible = True
            rchAnzeige.Text = ""
            rchAnzeige_Daten(iCountMittelart & " Produkte mit fehlender Mittelart !")
            rchAnzeige_Daten(iCountEinheit & " Produkte mit fehlender Einheit !")
        Else
            System.Windows.Forms.Application.DoEvents()
            rchAnzeige.Visible = True
            rchAnzeige.Text = ""
            rchAnzeige_Daten("Alle Produkte haben eine Mittelart/Einheit zugewiesen !")
        End If

    End Sub

    ''' <summary>
    ''' Fills grdMittelWirkstoffe for product sCode. sMittelart is the type's display name;
    ''' "Blattduenger" switches to nutrients. The column header, the tab caption and the DataMap of
    ''' column 1 change with the mode, and the DataMap is set before the rows so that the codes in
    ''' column 1 show as names.
    ''' </summary>
    Private Sub LoadMittelwirkstoffe(ByVal sCode As String, ByVal sMittelart As String)
        Dim z As Integer
        Dim rs As New Recordset
        Dim sSql As String = ""

        'Wirkstoffe
        z = 1

        If sMittelart <> "Blattduenger" Then


            grdMittelWirkstoffe(0, 1) = "Wirkstoff"
            docMittelExtras.TabPages(1).Text = "Wirkstoffe"
            ' Units are joined from sd_einheiten so that column 3 can show name_de instead of a
            ' unit id.
            sSql = "SELECT Mittelwirkstoffe.Code, Mittelwirkstoffe.Bezeichnung, Mittelwirkstoffe.Menge_Einheit, Mittelwirkstoffe.Mittelnr, Mittelwirkstoffe.Wirkstoffnr, sd_einheiten.name_de"
            sSql = sSql & " FROM (MittelWirkstoffe LEFT OUTER JOIN"
            sSql = sSql & " sd_einheiten ON MittelWirkstoffe.Einheit = sd_einheiten.uid)"
            sSql = sSql & " Where Mittelwirkstoffe.Mittelnr = '" & Replace(sCode, "'", "''") & "'"
            sSql = sSql & " ORDER BY Mittelwirkstoffe.Bezeichnung"

            LoadWirkstoffeinWirkstoffegrid()

        Else


            grdMittelWirkstoffe(0, 1) = "Nährstoff"
            docMittelExtras.TabPages(1).Text = "Nährstoffe"
            sSql = "SELECT mittelnaehrstoffe.Code, mittelnaehrstoffe.Bezeichnung, mittelnaehrstoffe.Menge_Einheit,"
            ' naehrstoffnr is aliased to wirkstoffnr so that the shared loop below can read
            ' Fields("Wirkstoffnr") from either query.
            sSql = sSql & " mittelnaehrstoffe.mittelnr, mittelnaehrstoffe.naehrstoffnr as wirkstoffnr from mittelnaehrstoffe"
            sSql = sSql & " where mittelnaehrstoffe.mittelnr = '" & Replace(sCode, "'", "''") & "'"
            sSql = sSql & " order by mittelnaehrstoffe.bezeichnung"

            LoadNaehrstoffeinWirkstoffegrid()

        End If

        ' The grid is emptied after the DataMap is replaced and before the new rows arrive,
        ' leaving only the header.
        grdMittelWirkstoffe.Rows.Count = 1
        rs.Open(sSql, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do


                If sMittelart <> "Blattduenger" Then
                    grdMittelWirkstoffe.AddItem("")
                    grdMittelWirkstoffe.Item(z, 0) = IstNull(rs.Fields("Code").Value)
                    grdMittelWirkstoffe.Item(z, 1) = IstNull(rs.Fields("Wirkstoffnr").Value)
                    grdMittelWirkstoffe.Item(z, 2) = IstNull(rs.Fields("Menge_Einheit").Value)
                    grdMittelWirkstoffe.Item(z, 3) = IstNull(rs.Fields("name_de").Value)
                    grdMittelWirkstoffe.SetCellImage(z, 4, picDelete.Image)
                Else
                    grdMittelWirkstoffe.AddItem("")
                    grdMittelWirkstoffe.Item(z, 0) = IstNull(rs.Fields("Code").Value)
                    grdMittelWirkstoffe.Item(z, 1) = IstNull(rs.Fields("Wirkstoffnr").Value)
                    grdMittelWirkstoffe.Item(z, 2) = IstNull(rs.Fields("Menge_Einheit").Value)
                    ' The nutrient query has no unit, so column 3 always shows "%" in that mode.
                    grdMittelWirkstoffe.Item(z, 3) = "%"
                    grdMittelWirkstoffe.SetCellImage(z, 4, picDelete.Image)

                End If

                rs.MoveNext()
                z = z + 1
            Loop While Not rs.EOF

        End If
        rs.Close()

    End Sub
    ''' <summary>
    ''' Builds a code-to-name map of all nutrients, with names trimmed, and sets it as column 1's
    ''' DataMap so that stored nutrient codes show as names. ListDictionary.Add throws on a
    ''' duplicate or null key, and nothing here catches that exception.
    ''' </summary>
    Public Sub LoadNaehrstoffeinWirkstoffegrid()
        Dim rs As New Recordset
        Dim d As New System.Collections.Specialized.ListDictionary

        rs.Open("SELECT Code, Bezeichnung FROM Naehrstoffe ORDER BY Bezeichnung", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do
                d.Add(rs.Fields("Code").Value, Trim(rs.Fields("Bezeichnung").Value))
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()

        ' A fresh dictionary replaces the previous map, so switching between substances and
        ' nutrients never mixes the two lists.
        grdMittelWirkstoffe.Cols(1).DataMap = d

    End Sub

    Public Sub LoadWirkstoffeinWirkstoffegrid()
        Dim rs As New Recordset
        Dim d As New System.Collections.Specialized.ListDictionary
        Dim key As String = ""
        Dim value As String = ""

        On Error GoTo Fehler
        d.Clear()

        rs.Open("SELECT Code, Bezeichnung FROM wirkstoffe ORDER BY bezeichnung", conn)
        If Not rs.EOF And Not rs.BOF Then

            Do

                ' key and value live outside the loop so that the error message can name the row
                ' that was being read when the failure occurred.
                key = rs.Fields("Code").Value
                value = Trim(rs.Fields("bezeichnung").Value)
                d.Add(key, value)
                rs.MoveNext()

            Loop While Not rs.EOF

        End If
        rs.Close()

        grdMittelWirkstoffe.Cols(1).DataMap = d

        Exit Sub
Fehler:
        MsgBox("Fehler beim Laden der Wirkstoffe in der Mittelwirkstofftabelle (" & key & " - " & value & ")", MsgBoxStyle.Critical, "Fehler")

    End Sub

    ''' <summary>
    ''' Code behind the selected combo entry; "" when nothing is selected.
    ''' </summary>
    Private Function ComboCode(ByVal cbo As ComboBox) As String
        ' The cast assumes that every combo item is a mytxtItem; an item of another class would
        ' throw InvalidCastException.
        If cbo.SelectedIndex > -1 Then Return CType(cbo.SelectedItem, mytxtItem).mysData
        Return ""
    End Function

    ''' <summary>
    ''' Empties the detail panel and its grids. The tags are set to the empty values, so Isedited
    ''' sees no change afterwards. lblmittelcode keeps its code.
    ''' </summary>
    Private Sub clearfields()
        cbomittelart.SelectedIndex = -1
        cboZuordnung.SelectedIndex = -1
        cboEinheit.SelectedIndex = -1
        cboGiftklasse.SelectedIndex = -1
        cbohersteller.SelectedIndex = -1
        cboZulassungsStatus.SelectedIndex = -1
        cboPflArt.SelectedIndex = -1
        cboVerwendung.SelectedIndex = -1
        ' The tags are cleared after the combos, so ComboCode and tag both read "", and Isedited
        ' sees no difference for the combos.
        sTagMittelart = ""
        sTagZuordnung = ""
        sTagEinheit = ""
        sTagGiftklasse = ""
        sTagHersteller = ""
        sTagZulassungsStatus = ""
        sTagPflart = ""
        sTagVerwendung = ""
        SetText(txtMittel, "")
        SetText(txtZulassungsnr, "")
        SetText(txtDosierung, "")
        SetText(txtDosisHa, "")
        SetText(txtKarenzAgrios, "")
        SetText(txtKarenzzusatz, "")
        SetText(txtWiedereintritt, "")
        SetText(txtBisTag, "")
        SetText(txtBisMonat, "")
        SetText(txtMaxBehandlung, "")
        SetText(txtMaxDosis, "")
        SetText(txtMaxDosisProAnw, "")
        SetText(txtMaxDosisProAnwhl, "")
        SetText(txtzugelassenbis, "")
        SetText(txtAnmerkEinschraenkung, "")
        SetTextRch(rchNotiz, "")
        SetTextBoolean(chkaktiv, False)
        SetTextBoolean(chkBienengefahr, False)
        lblMittelKodex.Text = "Verbandcode: "
        lblDosisVb.Text = "0,00"
        grdMittelEinsatzgrund.Rows.Count = 1
        grdMittelWirkstoffe.Rows.Count = 1
        ' Clearing bEdit means a later Isedited reacts only to changes made after this reset.
        bEdit = False
    End Sub

    ''' <summary>
    ''' Shows the product sCode in the detail panel. Blattdünger (Mittelart 5) keep their fertiliser
    ''' category in wirkungsweise, all other products their protection type in Pflart; cboPflArt
    ''' holds the matching list once cbomittelart is set.
    ''' </summary>
    Private Sub LoadSpritzmittel(ByVal sCode As String)
        Dim rsData As New ADODB.Recordset
        Dim cmd As New ADODB.Command

        ' The panel is emptied first, so a code that is not found leaves blank fields.
        ' lblmittelcode is updated only when the row exists.
        clearfields()
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT * FROM Mittel WHERE Code = ?"
        ' The parameter length is at least 1, and a Nothing code is passed as "". Len(Nothing) is
        ' 0 in VB, so a missing code still gets length 1.
        cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sCode)), If(sCode, "")))
        ' The row is only read here, so a forward-only, read-only cursor is enough;
        ' SaveSpritzmittel opens its own updatable one.
        rsData.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rsData.EOF And Not rsData.BOF Then
            lblmittelcode.Text = sCode
            ' The type is set first: its SelectedIndexChanged refills cboPflArt and cboZuordnung.
            ' cboZuordnung in turn writes the register name into txtMittel, so the texts follow.
            FindInCombo(cbomittelart, IstNull(rsData.Fields("Mittelart").Value))
            sTagMittelart = ComboCode(cbomittelart)
            FindInCombo(cboZuordnung, IstNull(rsData.Fields("mittelcodevb").Value))
            sTagZuordnung = ComboCode(cboZuordnung)
            If sTagMittelart = "5" Then
                FindInCombo(cboPflArt, IstNull(rsData.Fields("wirkungsweise").Value))
            Else
                FindInCombo(cboPflArt, IstNull(rsData.Fields("Pflart").Value))
            End If
            sTagPflart = ComboCode(cboPflArt)
            ' Each tag is read back through ComboCode after FindInCombo, so a value that
            ' FindInCombo could not select is stored as the combo's actual state, not as the
            ' database value.
            FindInCombo(cboEinheit, IstNull(rsData.Fields("Einheitnr").Value))
            sTagEinheit = ComboCode(cboEinheit)
            FindInCombo(cboGiftklasse, IstNull(rsData.Fields("Giftklasse").Value))
            sTagGiftklasse = ComboCode(cboGiftklasse)
            FindInCombo(cbohersteller, IstNull(rsData.Fields("Hersteller").Value))
            sTagHersteller = ComboCode(cbohersteller)
            FindInCombo(cboZulassungsStatus, IstNull(rsData.Fields("Zulassungsstatus").Value))
            sTagZulassungsStatus = ComboCode(cboZulassungsStatus)
            FindInCombo(cboVerwendung, IstNull(rsData.Fields("Verwendungszweck").Value))
            sTagVerwendung = ComboCode(cboVerwendung)

            SetText(txtMittel, IstNull(rsData.Fields("Bezeichnung").Value))
            SetText(txtZulassungsnr, IstNull(rsData.Fields("Handelsregisternr").Value))
            SetText(txtDosierung, IstNull(rsData.Fields("Einsatzmenge_hl").Value))
            SetText(txtDosisHa, IstNull(rsData.Fields("Einsatzmenge_ha").Value))
            SetText(txtKarenzAgrios, IstNull(rsData.Fields("Karenzzeit").Value))
            SetText(txtKarenzzusatz, IstNull(rsData.Fields("KarenzBesch").Value))
            SetText(txtWiedereintritt, IstNull(rsData.Fields("Wiedereintritt").Value))
            SetText(txtBisTag, IstNull(rsData.Fields("Tag").Value))
            SetText(txtBisMonat, IstNull(rsData.Fields("Monat").Value))
            SetText(txtMaxBehandlung, IstNull(rsData.Fields("maxbehandlung").Value))
            SetText(txtMaxDosis, IstNull(rsData.Fields("maxdosis").Value))
            SetText(txtMaxDosisProAnw, IstNull(rsData.Fields("maxdosisproanw").Value))
            SetText(txtMaxDosisProAnwhl, IstNull(rsData.Fields("MaxDosisProAnwBruehe").Value))
            SetText(txtzugelassenbis, IstNull(rsData.Fields("zugelassenbis").Value))
            SetText(txtAnmerkEinschraenkung, IstNull(rsData.Fields("AnmerkungEinschraenkung").Value))
            SetTextRch(rchNotiz, IstNull(rsData.Fields("Hinweise").Value))
            SetTextBoolean(chkaktiv, IstNullB(rsData.Fields("aktiv").Value))
            SetTextBoolean(chkBienengefahr, IstNullB(rsData.Fields("bienengefahr").Value))
            lblMittelKodex.Text = "Verbandcode: " & IstNull(rsData.Fields("mittelcodevb").Value)
            ' The association's suggestion is the minimum dose per hl of the register.
            lblDosisVb.Text = Format(CDbl(IstNullN(rsData.Fields("MinDosis").Value)), "0.00")
        End If
        rsData.Close()
        ' bEdit is cleared last, after every control has been filled, so that the loading itself
        ' does not count as an edit.
        bEdit = False
    End Sub

    ''' <summary>
    ''' Lists the legal uses of product sCode (guideline, crop, reason, period) in
    ''' grdMittelEinsatzgrund; the columns show their names through the DataMaps of LoadCombos.
    ''' </summary>
    Private Sub LoadMittelEinsatzgruende(ByVal sCode As String)
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim z As Integer = 1

        ' Only the header row stays; rows from the previously shown product are discarded.
        grdMittelEinsatzgrund.Rows.Count = 1
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Code, Richtlinie, Kultur, Einsatzgrundnr, Zeitspanne FROM MittelEinsatzgrund WHERE Mittelnr = ? ORDER BY Bezeichnung"
        cmd.Parameters.Append(cmd.CreateParameter("Mittelnr", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sCode)), If(sCode, "")))
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ' Do Until tests EOF before the first pass, so an empty result needs no extra EOF/BOF
        ' guard here, unlike the Do ... Loop While loops above.
        Do Until rs.EOF
            grdMittelEinsatzgrund.AddItem("")
            grdMittelEinsatzgrund.Item(z, 0) = IstNull(rs.Fields("Code").Value)
            grdMittelEinsatzgrund.Item(z, 1) = IstNull(rs.Fields("Richtlinie").Value)
            grdMittelEinsatzgrund.Item(z, 2) = IstNull(rs.Fields("Kultur").Value)
            grdMittelEinsatzgrund.Item(z, 3) = IstNull(rs.Fields("Einsatzgrundnr").Value)
            grdMittelEinsatzgrund.Item(z, 4) = IstNull(rs.Fields("Zeitspanne").Value)
            grdMittelEinsatzgrund.SetCellImage(z, 5, picDelete.Image)
            rs.MoveNext()
            z = z + 1
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Writes the detail panel to the product in lblmittelcode, inserting it when the code is not
    ''' stored yet. Without a code nothing is written.
    ''' </summary>
    Private Sub SaveSpritzmittel()
        Dim rsData As New ADODB.Recordset
        Dim cmd As New ADODB.Command

        If lblmittelcode.Text = "" Then Exit Sub
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT * FROM Mittel WHERE Code = ?"
        ' lblmittelcode.Text cannot be empty at this point, so its length is used directly and
        ' needs no Math.Max as in LoadSpritzmittel.
        cmd.Parameters.Append(cmd.CreateParameter("Code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(lblmittelcode.Text), lblmittelcode.Text))
        ' Pessimistic locking gives an updatable recordset, so the Fields assignments below can be
        ' written back by Update.
        rsData.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' When no row exists, AddNew starts one with the code. The same assignments then fill
        ' either the new or the existing row, and a single Update stores both cases.
        If rsData.EOF And rsData.BOF Then
            rsData.AddNew()
            rsData.Fields("Code").Value = lblmittelcode.Text
        End If
        ' The tags are refreshed from the combos before writing, so each stored value and its tag
        ' are identical after the save.
        sTagMittelart = ComboCode(cbomittelart)
        sTagZuordnung = ComboCode(cboZuordnung)
        sTagPflart = ComboCode(cboPflArt)
        sTagEinheit = ComboCode(cboEinheit)
        sTagGiftklasse = ComboCode(cboGiftklasse)
        sTagHersteller = ComboCode(cbohersteller)
        sTagZulassungsStatus = ComboCode(cboZulassungsStatus)
        sTagVerwendung = ComboCode(cboVerwendung)
        rsData.Fields("Mittelart").Value = sTagMittelart
        rsData.Fields("mittelcodevb").Value = sTagZuordnung
        ' Only one of the two columns is written. A product switched from type 5 to another type
        ' keeps its old wirkungsweise value, and the reverse switch keeps Pflart.
        If sTagMittelart = "5" Then
            rsData.Fields("wirkungsweise").Value = sTagPflart
        Else
            rsData.Fields("Pflart").Value = sTagPflart
        End If
        rsData.Fields("Einheitnr").Value = sTagEinheit
        rsData.Fields("Giftklasse").Value = sTagGiftklasse
        rsData.Fields("Hersteller").Value = sTagHersteller
        rsData.Fields("Zulassungsstatus").Value = sTagZulassungsStatus
        rsData.Fields("Verwendungszweck").Value = sTagVerwendung
        rsData.Fields("Bezeichnung").Value = txtMittel.Text
        rsData.Fields("Handelsregisternr").Value = txtZulassungsnr.Text
        ' The numeric columns pass through IstNullN; the text columns take the box text unchanged.
        rsData.Fields("Einsatzmenge_hl").Value = IstNullN(txtDosierung.Text)
        rsData.Fields("Einsatzmenge_ha").Value = IstNullN(txtDosisHa.Text)
        rsData.Fields("Karenzzeit").Value = IstNullN(txtKarenzAgrios.Text)
        rsData.Fields("KarenzBesch").Value = txtKarenzzusatz.Text
        rsData.Fields("Wiedereintritt").Value = txtWiedereintritt.Text
        rsData.Fields("Tag").Value = txtBisTag.Text
        rsData.Fields("Monat").Value = txtBisMonat.Text
        rsData.Fields("maxbehandlung").Value = IstNullN(txtMaxBehandlung.Text)
        rsData.Fields("maxdosis").Value = IstNullN(txtMaxDosis.Text)
        rsData.Fields("maxdosisproanw").Value = IstNullN(txtMaxDosisProAnw.Text)
        rsData.Fields("MaxDosisProAnwBruehe").Value = IstNullN(txtMaxDosisProAnwhl.Text)
        ' An empty date box clears the approval end date.
        rsData.Fields("zugelassenbis").Value = If(txtzugelassenbis.Text = "", CObj(DBNull.Value), CObj(CDate(txtzugelassenbis.Text)))
        rsData.Fields("AnmerkungEinschraenkung").Value = txtAnmerkEinschraenkung.Text
        rsData.Fields("Hinweise").Value = rchNotiz.Text
        ' The checkboxes store their Checked state directly as Boolean values.
        rsData.Fields("aktiv").Value = chkaktiv.Checked
        rsData.Fields("bienengefahr").Value = chkBienengefahr.Checked
        rsData.Update()
        rsData.Close()
        ' The tags take the saved values, so the next Isedited compares against them.
        SetText(txtMittel, txtMittel.Text)
        SetText(txtZulassungsnr, txtZulassungsnr.Text)
        SetText(txtDosierung, txtDosierung.Text)
        SetText(txtDosisHa, txtDosisHa.Text)
        SetText(txtKarenzAgrios, txtKarenzAgrios.Text)
        SetText(txtKarenzzusatz, txtKarenzzusatz.Text)
        SetText(txtWiedereintritt, txtWiedereintritt.Text)
        SetText(txtBisTag, txtBisTag.Text)
        SetText(txtBisMonat, txtBisMonat.Text)
        SetText(txtMaxBehandlung, txtMaxBehandlung.Text)
        SetText(txtMaxDosis, txtMaxDosis.Text)
        SetText(txtMaxDosisProAnw, txtMaxDosisProAnw.Text)
        SetText(txtMaxDosisProAnwhl, txtMaxDosisProAnwhl.Text)
        SetText(txtzugelassenbis, txtzugelassenbis.Text)
        SetText(txtAnmerkEinschraenkung, txtAnmerkEinschraenkung.Text)
        SetTextRch(rchNotiz, rchNotiz.Text)
        SetTextBoolean(chkaktiv, chkaktiv.Checked)
        SetTextBoolean(chkBienengefahr, chkBienengefahr.Checked)
        ' The title bar carries the success message; nothing here resets it afterwards.
        Me.Text = "Spritzmittel / Wirkstoffe / Wirkstoffgruppen / Einsatzgründe - Speichern erfolgreich"
        bEdit = False
    End Sub

    ''' <summary>
    ''' True when the caller may go on: nothing changed, the user answered No, or the changes were
    ''' saved. Cancel gives False.
    ''' </summary>
    Private Function Isedited() As Boolean
        ' VB's Or is not short-circuiting, so every check in these lines is evaluated. Any single
        ' difference sets bEdit, and nothing in this function sets it back to False.
        If TextChange(txtMittel) Or TextChange(txtZulassungsnr) Or TextChange(txtDosierung) Or TextChange(txtDosisHa) Then bEdit = True
        If TextChange(txtKarenzAgrios) Or TextChange(txtKarenzzusatz) Or TextChange(txtWiedereintritt) Or TextChange(txtBisTag) Then bEdit = True
        If TextChange(txtBisMonat) Or TextChange(txtMaxBehandlung) Or TextChange(txtMaxDosis) Or TextChange(txtMaxDosisProAnw) Then bEdit = True
        If TextChange(txtMaxDosisProAnwhl) Or TextChange(txtzugelassenbis) Or TextChange(txtAnmerkEinschraenkung) Or TextChangeRch(rchNotiz) Then bEdit = True
        If TextBooleanChange(chkaktiv) Or TextBooleanChange(chkBienengefahr) Then bEdit = True
        ' The combos are compared by code against the tags. If a product loaded with unit code "3"
        ' now shows "4", then "3" <> "4" and bEdit becomes True.
        If sTagMittelart <> ComboCode(cbomittelart) Or sTagZuordnung <> ComboCode(cboZuordnung) Or sTagPflart <> ComboCode(cboPflArt) Then bEdit = True
        If sTagEinheit <> ComboCode(cboEinheit) Or sTagGiftklasse <> ComboCode(cboGiftklasse) Or sTagHersteller <> ComboCode(cbohersteller) Then bEdit = True
        If sTagZulassungsStatus <> ComboCode(cboZulassungsStatus) Or sTagVerwendung <> ComboCode(cboVerwendung) Then bEdit = True
        If bEdit = False Then Return True
        ' Yes saves and lets the caller go on. No also lets the caller go on without saving and
        ' leaves bEdit True until the next load, clear or save. Cancel, or closing the box, falls
        ' through to False.
        Select Case MsgBox("Wollen Sie die Änderungen speichern?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Speichern....")
            Case MsgBoxResult.Yes
                SaveSpritzmittel()
                Return True
            Case MsgBoxResult.No
                Return True
        End Select
        Return False
    End Function

End Class
