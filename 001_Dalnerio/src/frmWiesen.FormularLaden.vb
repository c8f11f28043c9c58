' Sets up the form when it opens and saves its position when it closes. On load it reads the sort
' choice from the settings table and sets the start date. It gives every section without a gross
' area an area of 0, then fills the combos, lists and grids. It preselects the standard company
' and either removes the online-send tab or loads the online sections. A separate routine fills
' the send grid from dwlvegetationsjahr and shows the row count.
Option Strict Off
Imports Dalnerio.garvivo.betriebsheft
Imports ADODB
Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Pairs with LoadFormPos in the load handler, so the window reopens where it was closed.
    ''' </summary>
    Private Sub frmWiesen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveFormPos(Me)
    End Sub

    Private Sub frmWiesen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sWahr As String
        Dim rs As New ADODB.Recordset
        sWahr = ""
        ' The value that marks the standard company depends on sAccess: -1 when sAccess is 1,
        ' otherwise 1.
        If sAccess = 1 Then
            sWahr = "-1"
        Else
            sWahr = "1"
        End If
        rs.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' EOF and BOF both false means at least one row exists, and only the first row is read.
        ' With no rows, sSort keeps whatever value it already had.
        If rs.EOF = False And rs.BOF = False Then
            Dim bSortierung As Boolean
            bSortierung = IstNullB(rs.Fields("Sortierungwiese").Value)
            If bSortierung = True Then
                sSort = "Nr"
            Else
                sSort = ""
            End If
        End If
        rs.Close()

        dtStartdatum.Value = Ermittelungstartdate()
        ' Replaces NULL gross areas with 0, so every section has a numeric area before the lists
        ' below are loaded.
        conn.Execute("UPDATE Wiesenabschnitte SET Bruttoflaeche = 0 WHERE (Wiesenabschnitte.Bruttoflaeche Is NULL)")

        LL.LicensingInfo = "<LISTLABEL-LICENSE-KEY>"
        LoadFormPos(Me)
        chkAktivAnzeigen.Checked = True
        chkAktivWiesenAnzeigen.Checked = True
        ' Each combo shows the Text property of its items. The properties are set before the
        ' loaders below add any items.
        cboWiese.DisplayMember = "Text"
        cboSorte.DisplayMember = "Text"
        cboSorteKlon.DisplayMember = "Text"
        cboBetrieb.DisplayMember = "Text"
        cboPflanzsystem.DisplayMember = "Text"
        cboBewaesserung.DisplayMember = "Text"
        cboUnterlage.DisplayMember = "Text"
        cboKultur.DisplayMember = "Text"
        cboDwlBetrieb.DisplayMember = "Text"
        cboWiesenzuordnung.DisplayMember = "Text"
        cboWiesenabZuordnung.DisplayMember = "Text"
        cboWiesenabAlt.DisplayMember = "Text"
        cboWiesenabNeu.DisplayMember = "Text"
        cboDruckenKulturfilter.DisplayMember = "Text"
        tcboBetriebsfilter.ComboBox.DisplayMember = "Text"
        tcboWiesen.ComboBox.DisplayMember = "Text"
        tcbokulturen.ComboBox.DisplayMember = "Text"
        tcbosorten.ComboBox.DisplayMember = "Text"
        tscboWiesenvergleich.ComboBox.DisplayMember = "Text"
        Call LoadCombos()
        Call LoadParzellen()
        Call FindWiese()
        Call FindWiesenabschnitt("")
        Me.tabWiesen_parzellen.SelectedIndex = 0
        Me.docMainDigital.SelectedIndex = 0


        ' Reuses the closed recordset. A matching company is selected in cboDwlBetrieb. If none
        ' matches, the selection is left unchanged.
        rs.Open("select code from betriebe where standard = " & sWahr, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If Not (rs.EOF) And Not (rs.BOF) Then
            FindInCombo(Me.cboDwlBetrieb, rs.Fields("code").Value)
        End If
        rs.Close()
        ' Without the digital spray log the send tab is dropped. Otherwise the online sections are
        ' loaded with an empty filter.
        If bDigitalesSpritzheft = False Then

            TabRemove()
        Else
            Call findOnlineWiesenabschnitte("")
        End If
    End Sub

    Private Sub TabRemove()
        ' The Contains check means that a tab which is already gone is not removed again.
        If tabMain.TabPages.Contains(Me.tabOnlineSenden) Then
            tabMain.TabPages.Remove(Me.tabOnlineSenden)
        End If
    End Sub

    Private Sub findOnlineGesendeteWiesenabschnitte()


        Dim i As Integer
        Dim rs As New ADODB.Recordset
        i = 1
        ' Leaves only the header row, so data rows start at index 1, matching i.
        grdWiesenabschnitteSenden.Rows.Count = 1
        rs.Open("SELECT * FROM dwlvegetationsjahr", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            ' The loop is entered only after the EOF/BOF check, so an empty table adds no rows.
            Do
                grdWiesenabschnitteSenden.AddItem("")


                grdWiesenabschnitteSenden.Item(i, 0) = IstNull(rs.Fields("Code").Value)
                grdWiesenabschnitteSenden.Item(i, 1) = IstNull(rs.Fields("bluehtermin").Value)
                grdWiesenabschnitteSenden.Item(i, 2) = IstNull(rs.Fields("bluehende").Value)
                grdWiesenabschnitteSenden.Item(i, 3) = IstNull(rs.Fields("erntetermin").Value)
                grdWiesenabschnitteSenden.Item(i, 4) = IstNull(rs.Fields("baumhoehe").Value)
                grdWiesenabschnitteSenden.Item(i, 5) = IstNull(rs.Fields("bruehmenge").Value)
                grdWiesenabschnitteSenden.Item(i, 6) = IstNull(rs.Fields("ernteschaetzung").Value)
                grdWiesenabschnitteSenden.Item(i, 7) = IstNull(rs.Fields("pilzresistent").Value)
                rs.MoveNext()
                i = i + 1

            Loop Until rs.EOF = True
        End If
        rs.Close()
        ' Row count minus the header row. For example, 3 records give 4 rows, and the label shows
        ' 3.
        lblCountGesendete.Text = "Gesendete Wiesenab.: " & grdWiesenabschnitteSenden.Rows.Count - 1
    End Sub

End Class
