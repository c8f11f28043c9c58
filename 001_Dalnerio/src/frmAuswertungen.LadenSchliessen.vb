' When the form loads, it reads the settings, restores the saved window position and resets the
' filters. It then seeds four selection grids with an "all" row that carries code 0 and fills the
' year combos. Finally, it loads the combos and rebuilds a summary table of variety area per
' meadow. When the form closes, it saves the position again.
Imports C1.Win.C1FlexGrid
Imports ADODB
Imports System.Resources
Imports evrilix.ListLabel13

Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    Private Sub frmAuswertungen_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer
        Dim pRs As New ADODB.Recordset

        ' Only the first settings row is read, and the forward-only cursor is enough for that.
        pRs.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not pRs.EOF And Not pRs.BOF Then
            ' When this field is null, sorting falls back to "Nr"; otherwise sSort keeps its
            ' current value.
            If IstNullB(pRs.Fields("sortierungwiese").Value) Then
                Me.sSort = "Nr"
            End If
        End If
        pRs.Close()

        Call LoadFormPos(Me)
        Me.tabMain.SelectedIndex = 0

        Me.tabMain.TabPages.Remove(Me.docErnte)

        Me.chknormal.Checked = False
        Me.chkalternativ.Checked = False
        Me.chkDetail.Checked = True
        Me.cboLFFilterKultur.DisplayMember = "Text"
        Me.radJahr.Checked = True

        '_____________________Listlabel Statement_________________________________
        LL.LicensingInfo = "YOUR_LICENSING_INFO"

        ' Setting the count to 1 keeps only the header row, so AddItem creates row 1. Code 0 goes
        ' in column 0 and the "all" label goes in column 1.
        Me.grdPersonen.Rows.Count = 1
        Me.grdPersonen.AddItem("")
        Me.grdPersonen.Item(1, 0) = 0
        Me.grdPersonen.Item(1, 1) = "-> Alle Personen <-"

        Me.grdWiesenabschnitte.Rows.Count = 1
        Me.grdWiesenabschnitte.AddItem("")
        Me.grdWiesenabschnitte.Item(1, 0) = 0
        Me.grdWiesenabschnitte.Item(1, 1) = "-> Alle Wiesenabschnitte <-"

        Me.grdWiesen.Rows.Count = 1
        Me.grdWiesen.AddItem("")
        Me.grdWiesen.Item(1, 0) = 0
        Me.grdWiesen.Item(1, 1) = "-> Alle Wiesen <-"

        Me.grdTaetigkeit.Rows.Count = 1
        Me.grdTaetigkeit.AddItem("")
        Me.grdTaetigkeit.Item(1, 0) = 0
        Me.grdTaetigkeit.Item(1, 1) = "-> Alle Tätigkeiten <-"

        ' This gives 104 selectable years, 1997 through 2100 inclusive.
        For i = 1997 To 2100
            Me.cboWirtschaftsjahr.Items.Add(i)
            Me.cboWirtschaftsjahr2.Items.Add(i)
        Next i

        Me.cboWirtschaftsjahr.Text = nWirtschaftsJahr
        Me.cboWirtschaftsjahr2.Text = nWirtschaftsJahr

        Call LoadCombos()
        Call SortenWiesenTableLoad()
        Me.radWiesenabPersonen.Checked = True

    End Sub

    Private Sub SortenWiesenTableLoad()
        Dim rs As New ADODB.Recordset
        Dim sSQL As String
        Dim iAktiv As Integer
        sSQL = ""

        iAktiv = 1
        ' When sAccess is 1, the active flag is compared against -1, which is how Access stores
        ' True; otherwise it is compared against 1.
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If

        ' The table is emptied first because it is refilled on every load; otherwise the insert
        ' would duplicate earlier rows.
        conn.Execute("Delete from AuswertungWiesenSortenFlaeche")

        sSQL = "INSERT INTO AuswertungWiesenSortenFlaeche"
        sSQL = sSQL & " (Wiese, Sorte, Sortenflaeche, Pflanzmenge)"
        ' For example, two active sections of one meadow with the same variety and areas 0.5 and
        ' 0.3 produce a single row with area 0.8.
        sSQL = sSQL & " SELECT Wiesen.Wiesenname, Sorten.Sortenname, SUM(Wiesenabschnitte.Flaeche) AS Sortenflaeche, SUM(Wiesenabschnitte.Pflanzmenge)"
        sSQL = sSQL & " AS Pflanzmenge"
        sSQL = sSQL & " FROM ((Wiesenabschnitte INNER JOIN"
        sSQL = sSQL & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
        sSQL = sSQL & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSQL = sSQL & " WHERE (Wiesenabschnitte.aktiv = " & iAktiv & ")"
        sSQL = sSQL & " GROUP BY Sorten.Sortenname, Wiesen.Wiesenname"

        conn.Execute(sSQL)

    End Sub


    Private Sub frmAuswertungen_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This stores the position that LoadFormPos restores on the next load.
        Call SaveFormPos(Me)
    End Sub
End Class
