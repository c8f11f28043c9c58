Option Strict Off
Option Explicit On

''' <summary>
''' New planting and grubbing of meadow sections. Grubbing a section stores its grubbing date and
''' makes it inactive. A new planting adds a section on the land of the chosen one (meadow, farm,
''' areas, water amounts) with the new crop, variety, clone and planting year; with the planting
''' year of the current year the other windows list it as a new planting (Neuanlage). Grid
''' columns: 0 section code, 1 meadow, 2 crop / variety / clone, 3 planting year, 4 area,
''' 5 grubbing date.
''' </summary>
Public Class frmNeuanpflanzung
    ' The fields of the land that a new planting takes over from the chosen section.
    Private ReadOnly sFlaechenFelder() As String = {"betriebscode", "wiesencode", "flaeche", "bruttoflaeche", "markflaeche",
        "herbizidflaeche", "herbizidstreifen", "wassermenge", "herbizidwassermenge", "bewaesserungsart", "meereshoehe"}

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmNeuanpflanzung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' Sets the defaults for both actions: the grubbing date picker starts at today and the
    ''' planting year box at the current year. It then fills the crop list and finally the grid.
    ''' </summary>
    Private Sub frmNeuanpflanzung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As New ADODB.Recordset
        LoadFormPos(Me)
        dtRodung.Value = Today
        txtPflanzjahr.Text = CStr(Year(Now))

        cboKultur.Items.Clear()
        ' The empty first entry stands for no crop, so the form opens with no crop chosen.
        cboKultur.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT Code, Kulturname FROM Kulturen ORDER BY Kulturname", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            cboKultur.Items.Add(New mytxtItem(IstNull(rs.Fields("Kulturname").Value), IstNull(rs.Fields("Code").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        ' The list was just cleared, so moving to index 0 raises cboKultur_SelectedIndexChanged.
        ' That reloads cboSorte, and through cboSorte's own event it also reloads cboKlon, so all
        ' three lists start out consistent.
        cboKultur.SelectedIndex = 0

        LoadWiesenabschnitte()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid from the database after each action. The query has no filter on
    ''' aktiv, so grubbed sections stay listed and show their date in column 5. The LEFT OUTER JOINs
    ''' keep sections whose clone, crop, variety or meadow has no matching row.
    ''' </summary>
    Private Sub LoadWiesenabschnitte()
        Dim rs As New ADODB.Recordset
        Dim sSql As String
        Dim nRow As Integer = 1

        sSql = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Kulturen.Kulturname, Sorten.Sortenname, Klone.Klon, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, Wiesenabschnitte.Rodedatum"
        sSql = sSql & " FROM ((((Wiesenabschnitte LEFT OUTER JOIN Klone ON Wiesenabschnitte.Klon = Klone.Code) LEFT OUTER JOIN"
        sSql = sSql & " Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) LEFT OUTER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code) LEFT OUTER JOIN"
        sSql = sSql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
        ' Sorting by meadow and then planting date puts a new planting after the older sections of
        ' the same meadow.
        sSql = sSql & " ORDER BY Wiesen.Wiesenname, Wiesenabschnitte.Pflanzdatum"

        ' Only the header row is kept, so old rows are gone before the refill, and nRow starts at
        ' 1 to match.
        grdWiesenabschnitte.Rows.Count = 1
        rs.Open(sSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            grdWiesenabschnitte.AddItem("")
            grdWiesenabschnitte(nRow, 0) = IstNull(rs.Fields("Code").Value)
            grdWiesenabschnitte(nRow, 1) = IstNull(rs.Fields("Wiesenname").Value)
            ' Crop, variety and clone share one column, joined with " / ".
            grdWiesenabschnitte(nRow, 2) = IstNull(rs.Fields("Kulturname").Value) & " / " & IstNull(rs.Fields("Sortenname").Value) & " / " & IstNull(rs.Fields("Klon").Value)
            grdWiesenabschnitte(nRow, 3) = IstNull(rs.Fields("Pflanzdatum").Value)
            grdWiesenabschnitte(nRow, 4) = IstNullN(rs.Fields("Flaeche").Value)
            grdWiesenabschnitte(nRow, 5) = IstNull(rs.Fields("Rodedatum").Value)
            nRow = nRow + 1
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub cboKultur_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKultur.SelectedIndexChanged
        ' Only the varieties of the chosen crop are offered.
        LoadCombo(cboSorte, "SELECT Code, Sortenname AS Name FROM Sorten WHERE Kulturcode = ? ORDER BY Sortenname", cboKultur)
    End Sub

    Private Sub cboSorte_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSorte.SelectedIndexChanged
        ' Only the clones of the chosen variety are offered.
        LoadCombo(cboKlon, "SELECT Code, Klon AS Name FROM Klone WHERE SorteCode = ? ORDER BY Klon", cboSorte)
    End Sub

    ''' <summary>
    ''' Both cascade handlers use this method. It always clears cbo and adds an empty first entry,
    ''' and it queries only when the parent's code is not empty. Setting SelectedIndex to 0 then
    ''' raises cbo's own change event. That is why a new crop also resets the clone list.
    ''' </summary>
    Private Sub LoadCombo(ByVal cbo As ComboBox, ByVal sSql As String, ByVal cboParent As ComboBox)
        Dim rs As New ADODB.Recordset
        cbo.Items.Clear()
        cbo.Items.Add(New mytxtItem("", ""))
        If ComboCode(cboParent) <> "" Then
            rs.Open(ParameterAbfrage(sSql, ComboCode(cboParent)), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Do While Not rs.EOF
                cbo.Items.Add(New mytxtItem(IstNull(rs.Fields("Name").Value), IstNull(rs.Fields("Code").Value)))
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        cbo.SelectedIndex = 0
    End Sub

    Private Sub cmdRodung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRodung.Click
        Dim rs As New ADODB.Recordset
        ' Row 0 is the header, so anything below 1 means no section is selected.
        If grdWiesenabschnitte.Row < 1 Then
            MsgBox("Bitte wählen Sie zuerst einen Wiesenabschnitt aus !", MsgBoxStyle.Information, "Rodung")
            Exit Sub
        End If
        ' The prompt shows the meadow and crop/variety/clone of the selected row together with the
        ' chosen date. Answering No leaves the database untouched.
        If MsgBox("Wollen Sie den Wiesenabschnitt " & grdWiesenabschnitte(grdWiesenabschnitte.Row, 1) & " (" & grdWiesenabschnitte(grdWiesenabschnitte.Row, 2) & ") mit " & Format(dtRodung.Value, "dd.MM.yyyy") & " als gerodet eintragen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Rodung") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The row is looked up by the section code from column 0 and opened with a pessimistic
        ' lock so it can be edited. If no row matches, nothing is written, but the grid is still
        ' reloaded.
        rs.Open(ParameterAbfrage("SELECT * FROM Wiesenabschnitte WHERE Code = ?", grdWiesenabschnitte(grdWiesenabschnitte.Row, 0) & ""), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            ' Only the date part of the picker value is stored.
            rs.Fields("rodedatum").Value = dtRodung.Value.Date
            rs.Fields("aktiv").Value = False
            rs.Update()
        End If
        rs.Close()
        LoadWiesenabschnitte()
    End Sub

    ''' <summary>
    ''' Adds a new section and leaves the chosen section unchanged. The old section stays active
    ''' until it is grubbed separately with cmdRodung. The checks run in order: selected row, then
    ''' variety, then a numeric planting year. The first one that fails shows its message and stops
    ''' the method.
    ''' </summary>
    Private Sub cmdNeuanpflanzung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeuanpflanzung.Click
        Dim rsAlt As New ADODB.Recordset
        Dim rsNeu As New ADODB.Recordset
        Dim sFeld As String

        If grdWiesenabschnitte.Row < 1 Then
            MsgBox("Bitte wählen Sie zuerst den Wiesenabschnitt aus, auf dem neu gepflanzt wird !", MsgBoxStyle.Information, "Neuanpflanzung")
            Exit Sub
        End If
        ' The other windows list sections through their variety, so a planting needs one.
        If ComboCode(cboSorte) = "" Then
            MsgBox("Bitte wählen Sie Kultur und Sorte der Neuanpflanzung aus !", MsgBoxStyle.Information, "Neuanpflanzung")
            Exit Sub
        End If
        If Not IsNumeric(txtPflanzjahr.Text) Then
            MsgBox("Bitte geben Sie das Pflanzjahr ein !", MsgBoxStyle.Information, "Neuanpflanzung")
            Exit Sub
        End If

        ' The chosen section is only read, to copy its land data. The new row is written through a
        ' second recordset on the whole table.
        rsAlt.Open(ParameterAbfrage("SELECT * FROM Wiesenabschnitte WHERE Code = ?", grdWiesenabschnitte(grdWiesenabschnitte.Row, 0) & ""), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rsAlt.EOF And Not rsAlt.BOF Then
            rsNeu.Open("SELECT * FROM Wiesenabschnitte", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rsNeu.AddNew()
            ' A fresh GUID makes this an insert rather than an overwrite of the chosen section.
            rsNeu.Fields("code").Value = CreateGUID()
            ' Each field named in sFlaechenFelder is copied unchanged from the old row. A field
            ' added to that array must exist under the same name in Wiesenabschnitte.
            For Each sFeld In sFlaechenFelder
                rsNeu.Fields(sFeld).Value = rsAlt.Fields(sFeld).Value
            Next
            rsNeu.Fields("kulturcode").Value = ComboCode(cboKultur)
            rsNeu.Fields("sortencode").Value = ComboCode(cboSorte)
            ' With the empty clone entry selected, the clone takes that entry's code.
            rsNeu.Fields("klon").Value = ComboCode(cboKlon)
            ' Only the planting year is stored, as the cadastral import does.
            rsNeu.Fields("pflanzdatum").Value = CInt(txtPflanzjahr.Text)
            rsNeu.Fields("pflanzmenge").Value = CDbl(IstNullN(txtPflanzmenge.Text))
            rsNeu.Fields("aktiv").Value = True
            rsNeu.Fields("gap").Value = True
            rsNeu.Update()
            rsNeu.Close()
        End If
        rsAlt.Close()
        ' The reload puts the new section into the grid under its meadow, sorted by planting date.
        LoadWiesenabschnitte()
        MsgBox("Neuanpflanzung eingetragen !", MsgBoxStyle.Information, "Neuanpflanzung")
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' frmMain looks the window up under this key; Dispose removes the same one.
        fForms.Add("frmNeuanpflanzung", "frmNeuanpflanzung")
    End Sub

End Class
