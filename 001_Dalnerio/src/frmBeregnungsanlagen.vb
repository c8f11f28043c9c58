Option Strict Off
Option Explicit On

''' <summary>
''' Irrigation systems (Beregnungsanlagen), edited in the grid and saved at once. Grid columns: 0
''' system ID, 1 name, 2 meadow (AnlageUUID), 3 valid from harvest year, 4 irrigation type, 5 to 7
''' the drip values, 8 to 14 the overhead values, 15 active. The sections a system waters are
''' assigned in frmBeregnungsanlagenBepflanzungen.
''' </summary>
Public Class frmBeregnungsanlagen
    ' Field names in grid column order, from column 0 up to the column before the active flag.
    Private ReadOnly sFelder() As String = {"BewaesserungsanlageID", "Name", "AnlageUUID", "GueltigAbErnte", "Tropfbewaesserung",
        "TropfAbstandDuese", "TropfAnzahlDuesen", "TropfWassermengeProAbgabepunkt",
        "OberLeitungsAbstand", "OberRegnerAbstand", "OberWassermenge", "OberWassermengeProDuese", "OberDruckDuese", "OberDurchmesserDuese", "OberAnzahlRegner"}

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmBeregnungsanlagen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPos(Me)
    End Sub

    Private Sub frmBeregnungsanlagen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)
        LoadCombos()
        LoadAnlagen()
    End Sub

    Private Sub LoadCombos()
        Dim rs As New ADODB.Recordset
        Dim mWiesen As New System.Collections.Specialized.ListDictionary
        Dim mTyp As New System.Collections.Specialized.ListDictionary

        ' Column 2 stores the meadow's code and shows its name.
        mWiesen.Add("", "")
        rs.Open("SELECT Code, Wiesenname FROM Wiesen ORDER BY Wiesenname", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            If Not mWiesen.Contains(IstNull(rs.Fields("Code").Value) & "") Then
                mWiesen.Add(IstNull(rs.Fields("Code").Value) & "", IstNull(rs.Fields("Wiesenname").Value))
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        grdAnlagen.Cols(2).DataMap = mWiesen

        ' The type is stored as the word that the GlobalGap export (frmGlobalGapDrucken) sends.
        mTyp.Add("Tropfbewaesserung", "Tropfbewässerung")
        mTyp.Add("Oberkronenbewaesserung", "Oberkronenbewässerung")
        grdAnlagen.Cols(4).DataMap = mTyp
    End Sub

    Private Sub LoadAnlagen()
        Dim rs As New ADODB.Recordset
        Dim nRow As Integer = 1
        Dim i As Integer

        grdAnlagen.Rows.Count = 1
        rs.Open("SELECT * FROM Beregnungsanlagen ORDER BY Name", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            grdAnlagen.AddItem("")
            For i = 0 To UBound(sFelder)
                grdAnlagen(nRow, i) = IstNull(rs.Fields(sFelder(i)).Value)
            Next
            grdAnlagen(nRow, i) = CBool(IstNullB(rs.Fields("aktiv").Value))
            nRow = nRow + 1
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub cmdAddAnlage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddAnlage.Click
        Dim nRow As Integer
        grdAnlagen.AddItem("")
        nRow = grdAnlagen.Rows.Count - 1
        ' A new system is active, drip irrigation, valid from this year's harvest.
        grdAnlagen(nRow, 3) = nWirtschaftsJahr
        grdAnlagen(nRow, 4) = "Tropfbewaesserung"
        grdAnlagen(nRow, grdAnlagen.Cols.Count - 1) = True
        grdAnlagen.Select(nRow, 1)
        grdAnlagen.Focus()
    End Sub

    ''' <summary>
    ''' Writes the edited row, keyed on the system ID in column 0. A row without a name is not
    ''' written; a row without an ID gets a new one.
    ''' </summary>
    Private Sub grdAnlagen_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdAnlagen.AfterEdit
        Dim rs As New ADODB.Recordset
        Dim i As Integer

        If grdAnlagen(e.Row, 1) & "" = "" Then Exit Sub
        If grdAnlagen(e.Row, 0) & "" = "" Then grdAnlagen(e.Row, 0) = CreateGUID()

        rs.Open(ParameterAbfrage("SELECT * FROM Beregnungsanlagen WHERE BewaesserungsanlageID = ?", grdAnlagen(e.Row, 0) & ""), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        If rs.EOF And rs.BOF Then
            rs.AddNew()
        End If
        For i = 0 To UBound(sFelder)
            ' Columns 0, 1, 2 and 4 are texts, the others numbers.
            If i <= 2 Or i = 4 Then
                rs.Fields(sFelder(i)).Value = grdAnlagen(e.Row, i) & ""
            Else
                rs.Fields(sFelder(i)).Value = CDbl(IstNullN(grdAnlagen(e.Row, i)))
            End If
        Next
        rs.Fields("aktiv").Value = CBool(grdAnlagen(e.Row, i))
        rs.Update()
        rs.Close()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If grdAnlagen.Row < 1 Then Exit Sub
        If MsgBox("Wollen Sie die Beregnungsanlage " & grdAnlagen(grdAnlagen.Row, 1) & " wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
            If grdAnlagen(grdAnlagen.Row, 0) & "" <> "" Then
                ' Its section assignments go with it.
                ParameterAbfrage("DELETE FROM BeregnungsanlagenWiesenabschnitte WHERE Code = ?", grdAnlagen(grdAnlagen.Row, 0) & "").Execute()
                ParameterAbfrage("DELETE FROM Beregnungsanlagen WHERE BewaesserungsanlageID = ?", grdAnlagen(grdAnlagen.Row, 0) & "").Execute()
            End If
            grdAnlagen.RemoveItem(grdAnlagen.Row)
        End If
    End Sub

    Private Sub cmdBepflanzungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBepflanzungen.Click
        ' Only a saved system has an ID that the assignment can be stored under.
        If grdAnlagen.Row < 1 OrElse grdAnlagen(grdAnlagen.Row, 0) & "" = "" Then
            MsgBox("Bitte wählen Sie zuerst eine gespeicherte Beregnungsanlage aus !", MsgBoxStyle.Information, "Bepflanzungen")
            Exit Sub
        End If
        sBeregungsanlageCode = grdAnlagen(grdAnlagen.Row, 0) & ""
        Dim frmDialog As New frmBeregnungsanlagenBepflanzungen
        frmDialog.ShowDialog()
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' frmMain looks the window up under this key; Dispose removes the same one.
        fForms.Add("frmBeregnungsanlagen", "frmBeregnungsanlagen")
    End Sub

End Class
