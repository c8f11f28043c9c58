' Fills the selection lists of this form and its active-ingredient search grid from database
' tables, using the shared connection conn. Each loader opens an ADODB recordset with a fixed
' query and walks it row by row. It either adds mytxtItem entries (display text plus code) to a
' combo box or adds code/text pairs to a ListDictionary, and then closes the recordset. LoadCombos
' is the main entry point: it picks the aktiv filter from sAccess, calls the product, fertilizer
' and unit loaders, fills the remaining combos and attaches the dictionaries as column DataMaps.
' cboZuordnung is filled by two different loaders, so whichever runs last decides what it holds.
Imports C1.Win.C1FlexGrid
Imports adodb
Imports System.Xml.XPath
Imports Dalnerio.JsonFunctions

Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reuses one recordset for every query, so each Open must be matched by a Close before the
    ''' next Open. Each dictionary becomes a DataMap, so grid cells that store a code show its
    ''' trimmed name.
    ''' </summary>
    Private Sub LoadCombos()
        Dim rs As adodb.Recordset = New adodb.Recordset
        Dim spmidic As Collections.Specialized.ListDictionary = New Collections.Specialized.ListDictionary
        Dim richtliniendic As Collections.Specialized.ListDictionary = New Collections.Specialized.ListDictionary
        Dim einsatzgrunddic As Collections.Specialized.ListDictionary = New Collections.Specialized.ListDictionary
        Dim zeitspannendic As Collections.Specialized.ListDictionary = New Collections.Specialized.ListDictionary
        Dim fruchtdic As Collections.Specialized.ListDictionary = New Collections.Specialized.ListDictionary
        Dim einsatzgrundExtdic As Collections.Specialized.ListDictionary = New Collections.Specialized.ListDictionary
        Dim einheitnaktiv As Integer = 1

        ' The aktiv value filters both the units and the Einsatzgrund rows. For example, sAccess =
        ' 1 queries "aktiv = -1", and any other sAccess queries "aktiv = 1", so the two cases see
        ' disjoint sets of rows.
        If sAccess = 1 Then
            einheitnaktiv = -1
        Else
            einheitnaktiv = 1
        End If


        ' LoadDwlMittelCombos also refills cboZuordnung with products, because it ends by calling
        ' LoadMittelZuordnung.
        LoadDwlMittelCombos()
        LoadDwlBlattduengerCombos()
        loadCboEinheiten(einheitnaktiv)

        cboWirkstoffgruppe.Items.Clear()
        ' The first entry has an empty code. FindWirkstoffe treats an empty filter as "no WHERE
        ' clause", so this entry can stand for every group.
        cboWirkstoffgruppe.Items.Add(New mytxtItem("Alles anzeigen", ""))

        rs.Open("SELECT Bezeichnung, Code FROM wirkstoffgruppe ORDER BY Bezeichnung", conn)
        ' On an empty result both EOF and BOF are true, so the loop is skipped and only the
        ' leading entry remains in the combo.
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                cboWirkstoffgruppe.Items.Add(New mytxtItem(CStr(rs.Fields("bezeichnung").Value), CStr(rs.Fields("code").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()


        'Giftklasse
        cboGiftklasse.Items.Clear()
        ' The blank first entry lets the combo show "nothing selected", which maps to an empty
        ' code.
        cboGiftklasse.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT Bezeichnung, Code FROM dwlGiftklasse ORDER BY Bezeichnung", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                cboGiftklasse.Items.Add(New mytxtItem(CStr(rs.Fields("bezeichnung").Value), CStr(rs.Fields("code").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        'Hersteller
        cbohersteller.Items.Clear()

        cbohersteller.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT Hersteller, Code FROM dwlhersteller ORDER BY Hersteller", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                cbohersteller.Items.Add(New mytxtItem(CStr(rs.Fields("hersteller").Value), CStr(rs.Fields("code").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()


        'Pflanzenart Blattdünger
        cboPflArt.Items.Clear()

        cboPflArt.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT bezeichnung, Code FROM dwlpflanzenschutzart ORDER BY bezeichnung", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                cboPflArt.Items.Add(New mytxtItem(CStr(rs.Fields("Bezeichnung").Value), CStr(rs.Fields("code").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        'Zulassungsstatus
        cboZulassungsStatus.Items.Clear()

        cboZulassungsStatus.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT name_de, uid FROM sd_status ORDER BY name_de", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                cboZulassungsStatus.Items.Add(New mytxtItem(CStr(rs.Fields("name_de").Value), CStr(rs.Fields("uid").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()


        cbomittelart.Items.Clear()
        cboVerwendung.Items.Clear()

        cbomittelart.Items.Add(New mytxtItem("", ""))
        ' Only the listed Mittelart codes are loaded. Each row feeds three places at once: the
        ' dictionary for search grid column 2, and both cbomittelart and cboVerwendung. The two
        ' combos therefore always offer the same choices in the same order. ListDictionary.Add
        ' throws on a duplicate key, so each Code must be unique in the result.
        rs.Open("SELECT Code, Mittelart FROM MittelArt WHERE (Code = '1') OR (Code = '2') OR (Code = '5') OR (Code = '6') OR (Code = '8') OR (Code = '9') OR (Code = '10') OR (Code = '11') OR (Code = '12') ORDER BY Mittelart", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                spmidic.Add(rs.Fields("Code").Value, Trim(rs.Fields("Mittelart").Value))
                cbomittelart.Items.Add(New mytxtItem(CStr(rs.Fields("Mittelart").Value), CStr(rs.Fields("code").Value)))
                cboVerwendung.Items.Add(New mytxtItem(CStr(rs.Fields("Mittelart").Value), CStr(rs.Fields("code").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        ' With the DataMap set, column 2 keeps the stored code but displays the matching Mittelart
        ' text. A code that is not in the map is shown as it is.
        grdSpritzmittelSuche.Cols(2).DataMap = spmidic

        rs.Open("SELECT uid, name_de FROM sd_richtlinien ORDER BY name_de", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                richtliniendic.Add(rs.Fields("uid").Value, Trim(rs.Fields("name_de").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        ' Columns 1 to 4 of grdMittelEinsatzgrund each get their own lookup: guidelines, crops,
        ' reasons and time spans.
        grdMittelEinsatzgrund.Cols(1).DataMap = richtliniendic

        rs.Open("SELECT Code, Bezeichnung FROM dwlfrucht ORDER BY Bezeichnung", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                fruchtdic.Add(rs.Fields("Code").Value, Trim(rs.Fields("Bezeichnung").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        grdMittelEinsatzgrund.Cols(2).DataMap = fruchtdic

        ' This query uses the same aktiv value as the units, so the offered reasons follow sAccess
        ' too.
        rs.Open("SELECT Code, Einsatzgrund FROM einsatzgrund WHERE aktiv = " & einheitnaktiv & " ORDER BY einsatzgrund", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                einsatzgrunddic.Add(rs.Fields("Code").Value, Trim(rs.Fields("einsatzgrund").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        grdMittelEinsatzgrund.Cols(3).DataMap = einsatzgrunddic

        rs.Open("SELECT uid, name_de FROM sd_zeitspannen ORDER BY name_de", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                ' Rows whose name is exactly "." are left out of the map. Codes of such rows
                ' therefore appear unmapped in column 4.
                If rs.Fields("name_de").Value <> "." Then
                    zeitspannendic.Add(rs.Fields("uid").Value, Trim(rs.Fields("name_de").Value))
                End If
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        grdMittelEinsatzgrund.Cols(4).DataMap = zeitspannendic

        rs.Open("SELECT Code, Bezeichnung FROM dwleinsatzgrund ORDER BY Bezeichnung", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                einsatzgrundExtdic.Add(rs.Fields("Code").Value, Trim(rs.Fields("Bezeichnung").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        ' This list comes from a different table than the one in column 3 of
        ' grdMittelEinsatzgrund, so the same column index maps different code sets in the two
        ' grids.
        grdEinsatzgrundSuche.Cols(3).DataMap = einsatzgrundExtdic

        ' This runs last, after all the DataMaps are in place.
        LoadWirkstoffeinWirkstoffegrid()

    End Sub

    ''' <summary>
    ''' Rebuilds cboEinheit so it holds only units whose aktiv equals naktiv, with a blank entry
    ''' first. naktiv is joined into the SQL text directly.
    ''' </summary>
    Private Sub loadCboEinheiten(ByVal naktiv As Integer)
        Dim rs As adodb.Recordset = New adodb.Recordset

        cboEinheit.Items.Clear()
        cboEinheit.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT Bezeichnung, Code, aktiv FROM einheiten where aktiv = " & naktiv & " ORDER BY Bezeichnung", conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                cboEinheit.Items.Add(New mytxtItem(CStr(rs.Fields("bezeichnung").Value), CStr(rs.Fields("code").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Order matters for cboZuordnung. LoadMittelZuordnung runs after LoadBlattduengerZuordnung and
    ''' clears the combo first, so the combo ends up holding products, not fertilizers.
    ''' </summary>
    Private Sub loadalldwlcombos()
        LoadDwlMittelCombos()
        LoadDwlBlattduengerCombos()
        LoadBlattduengerZuordnung()
        LoadMittelZuordnung()
    End Sub

    Private Sub LoadDwlMittelCombos()
        Dim rs As adodb.Recordset = New adodb.Recordset

        cboMittelInsert.Items.Clear()
        cboMittelInsert.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT Handelsname, reg_nr, id FROM spritzmittel ORDER BY Handelsname", conn)

        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                ' The item value is the product id passed through IstNull, unlike the other
                ' combos, which use CStr on the code.
                cboMittelInsert.Items.Add(New mytxtItem(CStr(rs.Fields("handelsname").Value), IstNull(rs.Fields("id").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        ' Because of this call, every product reload also resets cboZuordnung to the product list.
        LoadMittelZuordnung()
    End Sub

    Private Sub LoadDwlBlattduengerCombos()

        Dim rs As adodb.Recordset = New adodb.Recordset
        Dim handelsname As String = ""

        cboDuengerInsert.Items.Clear()
        cboDuengerInsert.Items.Add(New mytxtItem("", ""))
        ' Keeps only fertilizers whose group text contains either pattern anywhere. A row that
        ' matches both patterns appears only once.
        rs.Open("SELECT Handelsname, id, Gruppentext FROM duengemittel where (GruppenText LIKE '%Blattdünger%' OR GruppenText LIKE '%Fertiga%') ORDER BY Handelsname", conn)

        If Not rs.EOF And Not rs.BOF Then

            Do Until rs.EOF

                handelsname = rs.Fields("handelsname").Value
                cboDuengerInsert.Items.Add(New mytxtItem(handelsname, CStr(rs.Fields("id").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()


    End Sub

    Private Sub LoadBlattduengerZuordnung()

        Dim rs As adodb.Recordset = New adodb.Recordset
        Dim handelsname As String = ""

        cboZuordnung.Items.Clear()
        cboZuordnung.Items.Add(New mytxtItem("", ""))
        ' Runs the same query as LoadDwlBlattduengerCombos but targets cboZuordnung. Any earlier
        ' content of that combo is replaced.
        rs.Open("SELECT Handelsname, id, Gruppentext FROM duengemittel where (GruppenText LIKE '%Blattdünger%' OR GruppenText LIKE '%Fertiga%') ORDER BY Handelsname", conn)

        If Not rs.EOF And Not rs.BOF Then

            Do Until rs.EOF

                handelsname = rs.Fields("handelsname").Value
                cboZuordnung.Items.Add(New mytxtItem(handelsname, CStr(rs.Fields("id").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()


    End Sub

    Private Sub LoadMittelZuordnung()
        Dim rs As adodb.Recordset = New adodb.Recordset

        ' Clearing here discards whatever LoadBlattduengerZuordnung put into the same combo.
        cboZuordnung.Items.Clear()
        cboZuordnung.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT Handelsname, reg_nr, id FROM spritzmittel ORDER BY Handelsname", conn)

        If Not rs.EOF And Not rs.BOF Then

            Do Until rs.EOF

                cboZuordnung.Items.Add(New mytxtItem(CStr(rs.Fields("handelsname").Value), IstNull(rs.Fields("id").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Refills grdWirkstoffSuche with active ingredients and their group names, optionally limited
    ''' to one group code, and updates the count label.
    ''' </summary>
    Sub FindWirkstoffe(ByVal sFilter As String)
        Dim rs As adodb.Recordset = New adodb.Recordset
        Dim strSQL As String
        Dim lRow As Integer

        lRow = 1
        strSQL = ""
        ' An empty filter selects every ingredient. Otherwise single quotes in the filter are
        ' doubled, so a value such as O'X becomes O''X inside the SQL literal. The LEFT OUTER JOIN
        ' keeps ingredients that have no matching group, which show an empty group name.
        If sFilter = "" Then
            strSQL = "SELECT Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Wirkstoffgruppe.Bezeichnung AS Wirkstoffgruppe, wirkstoffe.maxbehandlung, wirkstoffe.maxdosisproanw,"
            strSQL = strSQL & " wirkstoffe.maxdosis, wirkstoffe.erlaubtbistag, wirkstoffe.erlaubtbismonat, wirkstoffe.anmerkung,"
            strSQL = strSQL & " Wirkstoffe.BisBluehbeginn, Wirkstoffe.BisBluehende, Wirkstoffe.AbBluehbeginn, Wirkstoffe.AbBluehende, Wirkstoffe.ZusaetzlichErlaubteEinsaetze"
            strSQL = strSQL & " FROM (Wirkstoffe LEFT OUTER JOIN"
            strSQL = strSQL & " Wirkstoffgruppe ON Wirkstoffe.WirkstoffgruppeCode = Wirkstoffgruppe.Code)"
            strSQL = strSQL & " ORDER BY Wirkstoffe.Bezeichnung"
        Else
            strSQL = "SELECT Wirkstoffe.Bezeichnung, Wirkstoffe.Code, Wirkstoffgruppe.Bezeichnung AS Wirkstoffgruppe, wirkstoffe.maxbehandlung, wirkstoffe.maxdosisproanw,"
            strSQL = strSQL & " wirkstoffe.maxdosis, wirkstoffe.erlaubtbistag, wirkstoffe.erlaubtbismonat, wirkstoffe.anmerkung,"
            strSQL = strSQL & " Wirkstoffe.BisBluehbeginn, Wirkstoffe.BisBluehende, Wirkstoffe.AbBluehbeginn, Wirkstoffe.AbBluehende, Wirkstoffe.ZusaetzlichErlaubteEinsaetze"
            strSQL = strSQL & " FROM (Wirkstoffe LEFT OUTER JOIN"
            strSQL = strSQL & " Wirkstoffgruppe ON Wirkstoffe.WirkstoffgruppeCode = Wirkstoffgruppe.Code)"
            strSQL = strSQL & " Where (wirkstoffgruppecode ='" & Replace(sFilter, "'", "''") & "')"
            strSQL = strSQL & " ORDER BY Wirkstoffe.Bezeichnung"

        End If

        ' Keeps only the header row 0, which is why lRow starts at 1. Each AddItem then appends
        ' the row that lRow points to.
        grdWirkstoffSuche.Rows.Count = 1
        rs.Open(strSQL, conn)
        If Not rs.EOF And Not rs.BOF Then
            Do Until rs.EOF
                grdWirkstoffSuche.AddItem("")
                ' The column order here does not follow the SELECT order: maxdosis goes to column
                ' 4 and maxdosisproanw to column 5.
                grdWirkstoffSuche.Item(lRow, 0) = IstNull(rs.Fields("Code").Value)

                grdWirkstoffSuche.Item(lRow, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                grdWirkstoffSuche.Item(lRow, 2) = IstNull(rs.Fields("Wirkstoffgruppe").Value)
                grdWirkstoffSuche.Item(lRow, 3) = IstNull(rs.Fields("maxbehandlung").Value)
                grdWirkstoffSuche.Item(lRow, 4) = IstNull(rs.Fields("maxdosis").Value)
                grdWirkstoffSuche.Item(lRow, 5) = IstNull(rs.Fields("maxdosisproanw").Value)
                grdWirkstoffSuche.Item(lRow, 6) = IstNull(rs.Fields("anmerkung").Value)
                grdWirkstoffSuche.Item(lRow, 7) = IstNull(rs.Fields("erlaubtbistag").Value)
                grdWirkstoffSuche.Item(lRow, 8) = IstNull(rs.Fields("erlaubtbismonat").Value)
                grdWirkstoffSuche.Item(lRow, 9) = IstNull(rs.Fields("BisBluehbeginn").Value)
                grdWirkstoffSuche.Item(lRow, 10) = IstNull(rs.Fields("BisBluehende").Value)
                grdWirkstoffSuche.Item(lRow, 11) = IstNull(rs.Fields("AbBluehbeginn").Value)
                grdWirkstoffSuche.Item(lRow, 12) = IstNull(rs.Fields("AbBluehende").Value)
                grdWirkstoffSuche.Item(lRow, 13) = IstNull(rs.Fields("ZusaetzlichErlaubteEinsaetze").Value)
                ' Column 14 holds no data; it only carries the delete icon for each row.
                grdWirkstoffSuche.SetCellImage(lRow, 14, picDelete.Image)
                rs.MoveNext()
                lRow += 1
            Loop
            ' Focus moves to the grid only when at least one row was found.
            grdWirkstoffSuche.Focus()
        End If
        rs.Close()
        ' Subtracts the header row. For example, three records give Rows.Count = 4 and the label
        ' "3 Wirkstoffe vorhanden"; an empty result gives "0 Wirkstoffe vorhanden".
        lblWirkstoffCount.Text = (grdWirkstoffSuche.Rows.Count - 1) & " Wirkstoffe vorhanden"

    End Sub

End Class
