' Shows the maintenance plan entries of the current business year in four grids: spray equipment
' ('SP'), herbicide equipment ('HE'), fertilizer spreaders ('DU'), and fertigation or irrigation
' ('FE' or 'BE'). On load the form restores its saved position, prepares and fills the combo
' boxes, then runs the four Find…Results methods in turn. Each of these clears its grid to the
' header row and reads matching Wartungsplan rows through DalnerioMod.conn. When at least one row
' came back, it passes the first row's code and year to the matching LoadBuchung method. Each Find
' method also overwrites the caption of DalnerioMod.fWartungsplan, so the one called last decides
' the title shown.
Partial Public Class frmWartungsplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Close raises FormClosing, so leaving through this button also goes through the position save
    ''' below.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Registers the form in DalnerioMod.fForms under the key "frmwartungsplan".
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'add any initialization after the InitializeComponent() call

        DalnerioMod.fForms.Add("frmwartungsplan", "frmwartungsplan", Nothing, Nothing)
    End Sub

    Private Sub frmWartungsplan_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Pairs with LoadFormPos in the Load handler, so the position stored here is the one
        ' restored the next time the form opens.
        Call DalnerioMod.SaveFormPos(Me)
    End Sub

    Private Sub frmWartungsplan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call DalnerioMod.LoadFormPos(Me)


        ' Combo items are displayed by their Text member, and this is set before LoadCombos fills
        ' the lists.
        Me.cboBetrieb.DisplayMember = "Text"
        Me.cboMaschine.DisplayMember = "Text"
        Me.cboBetriebHerbizid.DisplayMember = "Text"
        Me.cboMaschineHerbizid.DisplayMember = "Text"
        Me.cboBetriebDuenger.DisplayMember = "Text"
        Me.cboBetriebFertigBeregnung.DisplayMember = "Text"
        Me.cboMaschineDuenger.DisplayMember = "Text"
        ' The four edit panels start disabled when the form loads.
        Me.Pansprueh.Enabled = False
        Me.panherbizid.Enabled = False
        Me.panduenger.Enabled = False
        Me.panfertigberegnung.Enabled = False
        LoadCombos()
        ' Selects the first entry of docWartungsplan after the combos are loaded.
        Me.docWartungsplan.SelectedIndex = 0

        Me.LL.LicensingInfo = "<LICENSE_KEY>"
        Me.LLHerbizid.LicensingInfo = "<LICENSE_KEY>"
        Me.LLDuenger.LicensingInfo = "<LICENSE_KEY>"
        Me.LLFertig.LicensingInfo = "<LICENSE_KEY>"

        ' Call order matters for the caption: each Find method writes
        ' DalnerioMod.fWartungsplan.Text, so after these calls the title comes from the last one.
        FindSpruehResults()
        FindHerbizidResults()
        FindDuengerResults()
        ' Checked is set before FindFertigBeregnungResults because that method picks its caption
        ' from this radio button, giving "Wartungsplan Beregnung" on first load.
        Me.radBeregnung.Checked = True
        FindFertigBeregnungResults()
    End Sub

    ''' <summary>
    ''' Fills grdResultSpruehgeraet with 'SP' entries of year nWirtschaftsJahr, with columns 0 to 3
    ''' holding code, year, company and the machine name taken from Maschinen. The inner joins drop
    ''' plan rows whose Betrieb or Bezeichnung has no match in Betriebe or Maschinen.
    ''' </summary>
    Private Sub FindSpruehResults()
        Dim rsResults As New ADODB.Recordset
        Dim strSQL As String = ""
        Dim i As Integer

        ' Row 0 is the header, so data rows start at index 1.
        i = 1

        strSQL = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Art, Betriebe.Firma, Maschinen.Bezeichnung"
        strSQL = strSQL & " FROM ((Wartungsplan INNER JOIN Betriebe ON Wartungsplan.Betrieb = Betriebe.Code) INNER JOIN"
        strSQL = strSQL & " Maschinen ON Wartungsplan.Bezeichnung = Maschinen.Code)"
        strSQL = strSQL & " WHERE (Wartungsplan.Art = 'SP') and wirtschaftsjahr = " & nWirtschaftsJahr

        ' Shrinking to one row removes earlier results and keeps only the header; with three
        ' records the loop then grows the grid to four rows, indices 1 to 3.
        Me.grdResultSpruehgeraet.Rows.Count = 1
        rsResults.Open(strSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        ' Both flags false means at least one record; on an empty result the grid keeps only its
        ' header and no booking is loaded.
        If rsResults.EOF = False And rsResults.BOF = False Then
            Do Until rsResults.EOF = True
                Me.grdResultSpruehgeraet.AddItem("")
                Me.grdResultSpruehgeraet.Item(i, 0) = DalnerioMod.IstNull(rsResults.Fields("Code").Value)
                Me.grdResultSpruehgeraet.Item(i, 1) = DalnerioMod.IstNull(rsResults.Fields("Wirtschaftsjahr").Value)
                Me.grdResultSpruehgeraet.Item(i, 2) = DalnerioMod.IstNull(rsResults.Fields("firma").Value)
                Me.grdResultSpruehgeraet.Item(i, 3) = DalnerioMod.IstNull(rsResults.Fields("bezeichnung").Value)
                rsResults.MoveNext()
                i = i + 1
            Loop
            Me.grdResultSpruehgeraet.Focus()
            ' Row 1 holds the first record read, and its code and year (column 1, converted with
            ' CInt) select what LoadBuchung shows.
            LoadBuchung(CStr(Me.grdResultSpruehgeraet.Item(1, 0)), CInt(Me.grdResultSpruehgeraet.Item(1, 1)))
        End If
        rsResults.Close()
        ' The caption is set even when no rows were found.
        DalnerioMod.fWartungsplan.Text = "Wartungsplan Sprühgerät"
    End Sub

    ''' <summary>
    ''' Same steps as FindSpruehResults for 'HE' entries, filling grdResultsHerbizidgeraet and
    ''' handing its first row to LoadBuchungHerbizid.
    ''' </summary>
    Private Sub FindHerbizidResults()
        Dim rsResults As New ADODB.Recordset
        Dim strSQL As String = ""
        Dim i As Integer

        i = 1

        strSQL = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Art, Betriebe.Firma, Maschinen.Bezeichnung"
        strSQL = strSQL & " FROM ((Wartungsplan INNER JOIN Betriebe ON Wartungsplan.Betrieb = Betriebe.Code) INNER JOIN"
        strSQL = strSQL & " Maschinen ON Wartungsplan.Bezeichnung = Maschinen.Code)"
        strSQL = strSQL & " WHERE (Wartungsplan.Art = 'HE') and wirtschaftsjahr = " & nWirtschaftsJahr

        Me.grdResultsHerbizidgeraet.Rows.Count = 1
        rsResults.Open(strSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rsResults.EOF = False And rsResults.BOF = False Then
            Do Until rsResults.EOF = True
                Me.grdResultsHerbizidgeraet.AddItem("")
                Me.grdResultsHerbizidgeraet.Item(i, 0) = DalnerioMod.IstNull(rsResults.Fields("Code").Value)
                Me.grdResultsHerbizidgeraet.Item(i, 1) = DalnerioMod.IstNull(rsResults.Fields("Wirtschaftsjahr").Value)
                Me.grdResultsHerbizidgeraet.Item(i, 2) = DalnerioMod.IstNull(rsResults.Fields("firma").Value)
                Me.grdResultsHerbizidgeraet.Item(i, 3) = DalnerioMod.IstNull(rsResults.Fields("bezeichnung").Value)
                rsResults.MoveNext()
                i = i + 1
            Loop
            Me.grdResultsHerbizidgeraet.Focus()
            LoadBuchungHerbizid(CStr(Me.grdResultsHerbizidgeraet.Item(1, 0)), CInt(Me.grdResultsHerbizidgeraet.Item(1, 1)))
        End If
        rsResults.Close()
        DalnerioMod.fWartungsplan.Text = "Wartungsplan Herbizidgerät"
    End Sub

    ''' <summary>
    ''' Same steps as FindSpruehResults for 'DU' entries, filling grdResultsDuengerstreuer and
    ''' handing its first row to LoadBuchungDuenger.
    ''' </summary>
    Private Sub FindDuengerResults()
        Dim rsResults As New ADODB.Recordset
        Dim strSQL As String = ""
        Dim i As Integer

        i = 1

        strSQL = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Art, Betriebe.Firma, Maschinen.Bezeichnung"
        strSQL = strSQL & " FROM ((Wartungsplan INNER JOIN Betriebe ON Wartungsplan.Betrieb = Betriebe.Code) INNER JOIN"
        strSQL = strSQL & " Maschinen ON Wartungsplan.Bezeichnung = Maschinen.Code)"
        strSQL = strSQL & " WHERE (Wartungsplan.Art = 'DU') and wirtschaftsjahr = " & nWirtschaftsJahr

        Me.grdResultsDuengerstreuer.Rows.Count = 1
        rsResults.Open(strSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rsResults.EOF = False And rsResults.BOF = False Then
            Do Until rsResults.EOF = True
                Me.grdResultsDuengerstreuer.AddItem("")
                Me.grdResultsDuengerstreuer.Item(i, 0) = DalnerioMod.IstNull(rsResults.Fields("Code").Value)
                Me.grdResultsDuengerstreuer.Item(i, 1) = DalnerioMod.IstNull(rsResults.Fields("Wirtschaftsjahr").Value)
                Me.grdResultsDuengerstreuer.Item(i, 2) = DalnerioMod.IstNull(rsResults.Fields("firma").Value)
                Me.grdResultsDuengerstreuer.Item(i, 3) = DalnerioMod.IstNull(rsResults.Fields("bezeichnung").Value)
                rsResults.MoveNext()
                i = i + 1
            Loop
            Me.grdResultsDuengerstreuer.Focus()
            LoadBuchungDuenger(CStr(Me.grdResultsDuengerstreuer.Item(1, 0)), CInt(Me.grdResultsDuengerstreuer.Item(1, 1)))
        End If
        rsResults.Close()
        DalnerioMod.fWartungsplan.Text = "Wartungsplan Düngerstreuer"
    End Sub
    ''' <summary>
    ''' Unlike the other three, this query joins only Betriebe and reads Bezeichnung straight from
    ''' Wartungsplan. Column 3 therefore shows the stored text, and rows are not dropped for lacking
    ''' a Maschinen match. 'FE' and 'BE' entries are listed together in one grid.
    ''' </summary>
    Private Sub FindFertigBeregnungResults()
        Dim rsResults As New ADODB.Recordset
        Dim strSQL As String = ""
        Dim i As Integer

        i = 1

        strSQL = "SELECT Wartungsplan.Code, Wartungsplan.Wirtschaftsjahr, Wartungsplan.Art, Betriebe.Firma, Wartungsplan.Bezeichnung"
        strSQL = strSQL & " FROM (Wartungsplan INNER JOIN Betriebe ON Wartungsplan.Betrieb = Betriebe.Code)"
        strSQL = strSQL & " WHERE (Wartungsplan.Art = 'FE' OR Wartungsplan.Art = 'BE') and wirtschaftsjahr = " & nWirtschaftsJahr

        Me.grdResultsFertigBeregnung.Rows.Count = 1
        rsResults.Open(strSQL, DalnerioMod.conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rsResults.EOF = False And rsResults.BOF = False Then
            Do Until rsResults.EOF = True
                Me.grdResultsFertigBeregnung.AddItem("")
                Me.grdResultsFertigBeregnung.Item(i, 0) = DalnerioMod.IstNull(rsResults.Fields("Code").Value)
                Me.grdResultsFertigBeregnung.Item(i, 1) = DalnerioMod.IstNull(rsResults.Fields("Wirtschaftsjahr").Value)
                Me.grdResultsFertigBeregnung.Item(i, 2) = DalnerioMod.IstNull(rsResults.Fields("firma").Value)
                Me.grdResultsFertigBeregnung.Item(i, 3) = DalnerioMod.IstNull(rsResults.Fields("bezeichnung").Value)
                rsResults.MoveNext()
                i = i + 1
            Loop
            Me.grdResultsFertigBeregnung.Focus()
            ' The first row may be either an 'FE' or a 'BE' entry; only its code and year are
            ' passed on.
            LoadBuchungFertigBeregnung(CStr(Me.grdResultsFertigBeregnung.Item(1, 0)), CInt(Me.grdResultsFertigBeregnung.Item(1, 1)))
        End If
        rsResults.Close()
        ' The caption follows the radio button, not the rows found: with radBeregnung checked it
        ' reads Beregnung even if only 'FE' rows came back.
        If Me.radBeregnung.Checked = True Then
            DalnerioMod.fWartungsplan.Text = "Wartungsplan Beregnung"
        Else
            DalnerioMod.fWartungsplan.Text = "Wartungsplan  Fertigation"
        End If

    End Sub
End Class
