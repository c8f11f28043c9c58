' Lets the user look up irrigation records for the fiscal year in wnr, optionally narrowed to one
' meadow section, and show the chosen record with the meadow sections it covers. LoadCombos fills
' the filter, person and irrigation-type combos and gives grdWiesen column 1 a code-to-label map.
' FindResults lists matches in grdResults and opens the first one through LoadBuchung, which the
' row-change handler also calls. LoadBuchung fills the header fields and grdWiesen, and CalcWiesen
' totals the areas; editing a section code refreshes its area through getWiesen. Every query runs
' over the shared conn connection, and each grid keeps row 0 as its header.
Imports ADODB
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports Dalnerio.garvivo.betriebsheft
Imports System.Web.Services.Protocols
Imports evrilix.ListLabel13
Imports evrilix.ListLabel13.DataProviders
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Web

Partial Public Class frmBewaesserungDigital
    Inherits System.Windows.Forms.Form

    Private WithEvents sGARVIVOSoapDaten As New garvivo.betriebsheft.XWSNutriExchangeService
    Dim sXmlErgebnis As String = ""


    ''' <summary>
    ''' Passes the form to SaveFormPos each time it closes.
    ''' </summary>
    Private Sub frmBewaesserungDigital_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveFormPos(Me)
    End Sub

    Private Sub LoadCombos()

        'Ergänzung ab 1.4.16
        Dim lsteinträge As New System.Collections.Specialized.ListDictionary
        ' Holds the value the aktiv column must equal, -1 when sAccess is 1 and 1 otherwise, so
        ' the filter list only offers sections whose flag matches.
        Dim nMyAccess As Integer

        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        nMyAccess = 1
        If sAccess = 1 Then
            nMyAccess = -1
        Else
            nMyAccess = 1
        End If
        'sData aus Liste , Anzeige aus Liste
        Me.cboFilterWiesenabschnitt.Items.Clear()
        ' Entry 0 carries an empty code, and FindResults treats index 0 as "no filter".
        Me.cboFilterWiesenabschnitt.Items.Add(New mytxtItem("<<< Alle Wiesenabschnitte >>>", ""))
        Me.cboFilterWiesenabschnitt.SelectedIndex = 0

        sSQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, wiesenabschnitte.pflanzdatum, Wiesenabschnitte.aktiv"
        sSQL = sSQL & " FROM ((Wiesen INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSQL = sSQL & " where (Wiesenabschnitte.aktiv = " & nMyAccess & ")"
        sSQL = sSQL & " ORDER BY Wiesen.Wiesenname , Sorten.Sortenname"


        rs.Open(sSQL, conn)

        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                ' The same label built from meadow, variety and planting date goes into the
                ' dictionary keyed by section code, which becomes grdWiesen's column 1 map, and
                ' into the filter combo. Add throws if a code comes back twice.
                lsteinträge.Add(rs.Fields("code").Value, Trim(rs.Fields("wiesenname").Value & " / " & rs.Fields("sortenname").Value & " / " & rs.Fields("pflanzdatum").Value))
                Me.cboFilterWiesenabschnitt.Items.Add(New mytxtItem(Trim(rs.Fields("wiesenname").Value & " / " & rs.Fields("sortenname").Value & " / " & rs.Fields("pflanzdatum").Value), rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        Me.grdWiesen.Cols(1).DataMap = lsteinträge


        cboAnwender.Items.Clear()
        ' A blank first entry lets a person or irrigation type stay unset. The lookup and
        ' assistant combos receive identical lists.
        cboAnwender.Items.Add(New mytxtItem("", ""))
        cboAssistentAnwender.Items.Clear()
        cboAssistentAnwender.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT Code, nachname, vorname FROM personen ORDER BY Nachname", conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                cboAnwender.Items.Add(New mytxtItem(rs.Fields("nachname").Value & " " & rs.Fields("vorname").Value, rs.Fields("Code").Value))
                cboAssistentAnwender.Items.Add(New mytxtItem(rs.Fields("nachname").Value & " " & rs.Fields("vorname").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        cboArt.Items.Clear()
        cboArt.Items.Add(New mytxtItem("", ""))
        cboAssistentBewaesserungsart.Items.Clear()
        cboAssistentBewaesserungsart.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT BewaesserungCode, BewaesserungArt FROM dwlbewaesserung ORDER BY BewaesserungCode", conn)
        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                cboArt.Items.Add(New mytxtItem(rs.Fields("BewaesserungArt").Value, rs.Fields("BewaesserungCode").Value))
                cboAssistentBewaesserungsart.Items.Add(New mytxtItem(rs.Fields("BewaesserungArt").Value, rs.Fields("BewaesserungCode").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Registers the form with fForms only after InitializeComponent has built the controls.
        fForms.Add("frmBewaesserungDigital", "frmBewaesserungDigital", Nothing, Nothing)

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub


    Private Sub cmdAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddRow.Click
        Me.grdWiesen.AddItem("")
        ' Puts the delete image in column 3 of the row just appended, which is the same column
        ' LoadBuchung uses.
        AddDelPic(Me.grdWiesen, Me.grdWiesen.Rows.Count - 1, 3)
    End Sub
    Private Sub clearfields()
        ' A count of 1 keeps only the header row, so all meadow-section rows go before a record is
        ' loaded.
        Me.grdWiesen.Rows.Count = 1
        txtDauer.Text = ""
        txtMenge.Text = ""
    End Sub

    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)

        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)

    End Sub

    Private Sub cmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        FindResults()
    End Sub

    Private Sub FindResults()

        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""
        Dim i As Integer
        ' Data rows start at 1 because row 0 of grdResults is the header.
        i = 1
        Dim sWiesenabschnittCode As String = ""
        Dim Entry As mytxtItem

        ' Index 0 is the "all sections" entry, so any choice above it supplies the section code
        ' stored in the item.
        If Me.cboFilterWiesenabschnitt.SelectedIndex > 0 Then
            Entry = Me.cboFilterWiesenabschnitt.SelectedItem
            sWiesenabschnittCode = Entry.mysData
        Else
            sWiesenabschnittCode = ""
        End If


        ' With a section chosen, the query joins to bewaesserungenWiesenabschnitte on code and
        ' fiscal year. GROUP BY makes a record that lists the same section more than once appear a
        ' single time. Without a section, every record of year wnr is listed by creation date.
        If sWiesenabschnittCode <> "" Then
            sSQL = "SELECT bewaesserungen.Code, bewaesserungen.Wirtschaftsjahr, bewaesserungen.Erstellungsdatum, bewaesserungen.menge"
            sSQL = sSQL & " FROM (bewaesserungen INNER JOIN"
            sSQL = sSQL & " bewaesserungenWiesenabschnitte ON bewaesserungen.Code = bewaesserungenWiesenabschnitte.Code AND"
            sSQL = sSQL & " bewaesserungen.Wirtschaftsjahr = bewaesserungenWiesenabschnitte.Wirtschaftsjahr)"
            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal.
            sSQL = sSQL & " WHERE (bewaesserungenWiesenabschnitte.WiesenabschnittCode = '" & Replace(sWiesenabschnittCode, "'", "''") & "') and (bewaesserungen.wirtschaftsjahr = " & wnr & ")"
            sSQL = sSQL & " GROUP BY bewaesserungen.Code, bewaesserungen.Wirtschaftsjahr, bewaesserungen.Erstellungsdatum, bewaesserungen.menge"
        Else
            sSQL = "SELECT bewaesserungen.Code, bewaesserungen.Wirtschaftsjahr, bewaesserungen.Erstellungsdatum, bewaesserungen.menge"
            sSQL = sSQL & " FROM bewaesserungen"
            sSQL = sSQL & " WHERE wirtschaftsjahr = " & wnr & " order by erstellungsdatum"
        End If

        ' Clears earlier results before the new rows are appended.
        Me.grdResults.Rows.Count = 1

        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)

        If rs.EOF = False And rs.BOF = False Then
            Do While rs.EOF = False
                Me.grdResults.AddItem("")
                Me.grdResults(i, 0) = IstNull(rs.Fields("Code").Value)
                Me.grdResults(i, 1) = IstNull(rs.Fields("Wirtschaftsjahr").Value)
                Me.grdResults(i, 2) = IstNull(rs.Fields("Erstellungsdatum").Value)
                Me.grdResults(i, 3) = IstNullN(rs.Fields("menge").Value)
                rs.MoveNext()
                i += 1
            Loop
            '22.04.2020 erste auswählen
            Me.grdResults.Focus()
            ' Opens the first result, taking its code from column 0 and its year from column 1.
            ' This only happens when at least one row came back, so an empty search leaves the
            ' detail panel as it was.
            LoadBuchung(Me.grdResults(1, 0), Me.grdResults(1, 1))

        End If
        rs.Close()
        ' Row 0 is the header, so three data rows give Rows.Count 4 and the label shows 3.
        Me.lblCountBewaesserungen.Text = CStr(Me.grdResults.Rows.Count - 1) & " Bewässerungen vorhanden"
    End Sub

    Private Sub LoadBuchung(ByVal sCode As String, ByVal nWnr As Integer)
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim sSQL As String = ""
        Dim i As Integer = 1
        Dim dMenge As Single = 0

        ' An empty grid cell reaches here as Nothing, and the method then leaves the form
        ' untouched.
        If sCode = Nothing Then Exit Sub

        ' Clears grdWiesen and the duration and amount boxes first, so nothing from the previously
        ' shown record remains.
        Call clearfields()
        Me.panMain.Enabled = True
        ' A record is identified by the pair of code and fiscal year, so both parts are in the
        ' filter.
        rs.Open("Select * from bewaesserungen where code ='" & Replace(sCode, "'", "''") & "' and wirtschaftsjahr = " & nWnr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Me.dtDatum.Value = IstNullD(rs.Fields("erstellungsdatum").Value)
            Me.txtMenge.Text = IstNullN(rs.Fields("menge").Value)
            FindInCombo(Me.cboArt, IstNull(rs.Fields("BewaesserungsArt").Value))
            FindInCombo(Me.cboAnwender, IstNull(rs.Fields("anwender").Value))
            Me.lblCode.Text = IstNull(rs.Fields("Code").Value)
            Me.txtDauer.Text = IstNullN(rs.Fields("dauerstunden").Value)
            Me.chkFrostberegnung.Checked = IstNullB(rs.Fields("Frostberegnung").Value)
        End If
        rs.Close()

        sSQL = "SELECT BewaesserungenWiesenabschnitte.Code, BewaesserungenWiesenabschnitte.Wirtschaftsjahr, BewaesserungenWiesenabschnitte.WiesenabschnittCode,"
        sSQL = sSQL & " BewaesserungenWiesenabschnitte.Zeile, Wiesenabschnitte.Flaeche, Wiesenabschnitte.BruttoFlaeche, wiesenabschnitte.markflaeche"
        sSQL = sSQL & " FROM (BewaesserungenWiesenabschnitte INNER JOIN"
        sSQL = sSQL & " Wiesenabschnitte ON BewaesserungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"
        sSQL = sSQL & " WHERE (BewaesserungenWiesenabschnitte.Code = '" & Replace(sCode, "'", "''") & "') AND (BewaesserungenWiesenabschnitte.Wirtschaftsjahr = " & nWnr & ")"
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If rs.EOF = False And rs.BOF = False Then
            i = 1
            Do While rs.EOF = False
                Me.grdWiesen.AddItem("")
                Me.grdWiesen(i, 0) = IstNull(rs.Fields("code").Value)
                Me.grdWiesen(i, 1) = IstNull(rs.Fields("wiesenabschnittcode").Value)
                ' When markflaeche is set, the gross area bruttoflaeche is shown instead of
                ' flaeche. getWiesen applies the same rule after an edit.
                If rs.Fields("markflaeche").Value = True Then
                    Me.grdWiesen(i, 2) = IstNull(rs.Fields("bruttoflaeche").Value)
                Else
                    Me.grdWiesen(i, 2) = IstNull(rs.Fields("flaeche").Value)
                End If
                ' Row i here matches the row AddItem just appended, because clearfields left only
                ' the header row.
                Call AddDelPic(Me.grdWiesen, i, 3)
                i = i + 1
                rs.MoveNext()
            Loop

            Call AddDelPic(Me.grdWiesen, Me.grdWiesen.Rows.Count - 1, 3)

        End If
        rs.Close()

        ' Recomputes the totals from the rows just loaded.
        CalcWiesen()

    End Sub

    Private Sub grdResults_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdResults.AfterRowColChange
        ' Row 0 is the header, so only a data row loads a record, using its code and year cells.
        If Me.grdResults.Row > 0 Then LoadBuchung(Me.grdResults(Me.grdResults.Row, 0), Me.grdResults(Me.grdResults.Row, 1))
    End Sub

    Private Sub grdWiesen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesen.AfterEdit
        ' Only a change to the section code in column 1 triggers a lookup. The area column is
        ' refilled and the totals are recomputed.
        If e.Col = 1 Then
            getWiesen(Me.grdWiesen(e.Row, 1), e.Row, 0, 0, "")
            CalcWiesen()
        End If
    End Sub

    Private Sub CalcWiesen()

        Dim totalflaeche As Double = 0
        Dim i As Integer = 1

        ' Rows with an empty area cell add nothing to the total but are still counted. When the
        ' loop ends, i equals Rows.Count.
        For i = 1 To Me.grdWiesen.Rows.Count - 1
            If Convert.ToString(Me.grdWiesen(i, 2)) <> "" Then totalflaeche += IstNullN(CDec(Me.grdWiesen(i, 2)))
        Next

        Me.lblGesamtflaeche.Text = "Gesamtfläche " & Format(totalflaeche, "N2") & " m²"
        ' With Rows.Count 4 the loop ends with i = 4, so the label reports 3 sections.
        Me.lblGesamtAnzahl.Text = "Gesamtanzahl " & (i - 1)

    End Sub

    ''' <summary>
    ''' Looks up one meadow section by code and writes its area into column 2 of row nRow. It uses
    ''' gross area when markflaeche is set and otherwise flaeche. If no section matches the code,
    ''' the cell keeps its old value.
    ''' </summary>
    Private Sub getWiesen(ByVal sCode As String, ByVal nRow As Integer, ByVal gesamthl As Decimal, ByVal hlcount As Decimal, ByVal sWiesenabhl As String)
        Dim rs As New ADODB.Recordset
        Dim sSQL As String = ""

        sSQL = "SELECT Kulturen.Kulturname, Wiesenabschnitte.herbizidflaeche, Wiesenabschnitte.flaeche, Wiesenabschnitte.bruttoflaeche, Wiesenabschnitte.markflaeche, Wiesenabschnitte.Wassermenge, wiesenabschnitte.herbizidwassermenge, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Code,Sorten.Sortenname"
        ' The outer joins keep a section in the result even when it has no matching culture or
        ' variety row.
        sSQL = sSQL & " FROM ((Wiesenabschnitte LEFT OUTER JOIN Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) LEFT OUTER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSQL = sSQL & " WHERE  (Wiesenabschnitte.Code = '" & Replace(sCode, "'", "''") & "')"
        rs.Open(sSQL, conn)

        If rs.EOF = False And rs.BOF = False Then
            If rs.Fields("markflaeche").Value = True Then
                Me.grdWiesen(nRow, 2) = IstNullN(rs.Fields("Bruttoflaeche").Value)
            Else
                Me.grdWiesen(nRow, 2) = IstNullN(rs.Fields("Flaeche").Value)
            End If
            rs.MoveNext()
            nRow = nRow + 1
        End If
        rs.Close()

    End Sub


End Class
