<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVersteigerung
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)

        If DalnerioMod.fForms.Contains("frmVersteigerung") Then DalnerioMod.fForms.Remove("frmVersteigerung")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dtFilterVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdSucheLf As System.Windows.Forms.Button
    Friend WithEvents txtSucheLf As System.Windows.Forms.TextBox
    Friend WithEvents lblSucheLf As System.Windows.Forms.Label
    Friend WithEvents lblbindestrich As System.Windows.Forms.Label
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents dtFilterBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdDelLieferschein As System.Windows.Forms.Button
    Friend WithEvents grdResults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents panmain As System.Windows.Forms.Panel
    Friend WithEvents lbllieferscheincode As System.Windows.Forms.Label
    Friend WithEvents cmdDelTable As System.Windows.Forms.Button
    Friend WithEvents txtEingang As System.Windows.Forms.TextBox
    Friend WithEvents txtSvGewicht As System.Windows.Forms.TextBox
    Friend WithEvents txtFahrzeug As System.Windows.Forms.TextBox
    Friend WithEvents txtBrutto As System.Windows.Forms.TextBox
    Friend WithEvents lblGewicht As System.Windows.Forms.Label
    Friend WithEvents cmdAuswahl As System.Windows.Forms.Button
    Friend WithEvents lblVermerk As System.Windows.Forms.Label
    Friend WithEvents txtVermerk As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddLieferscheinPosition As System.Windows.Forms.Button
    Friend WithEvents lblLieferscheindatum As System.Windows.Forms.Label
    Friend WithEvents cboQualitaet As System.Windows.Forms.ComboBox
    Friend WithEvents dtLieferscheindatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtLieferscheinnr As System.Windows.Forms.TextBox
    Friend WithEvents cboBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents lblLieferscheinnr As System.Windows.Forms.Label
    Friend WithEvents lblQualitaet As System.Windows.Forms.Label
    Friend WithEvents lblBetrieb As System.Windows.Forms.Label
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdAddLieferschein As System.Windows.Forms.Button
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents txtPartienr As System.Windows.Forms.TextBox
    Friend WithEvents lblPartienr As System.Windows.Forms.Label
    Friend WithEvents txtSorte As System.Windows.Forms.TextBox
    Friend WithEvents lblSorte As System.Windows.Forms.Label
    Friend WithEvents txtMinPr As System.Windows.Forms.TextBox
    Friend WithEvents lblMinPr As System.Windows.Forms.Label
    Friend WithEvents txtkarton As System.Windows.Forms.TextBox
    Friend WithEvents lblKarton As System.Windows.Forms.Label
    Friend WithEvents txtFaller As System.Windows.Forms.TextBox
    Friend WithEvents lblFalleBins As System.Windows.Forms.Label
    Friend WithEvents txtPal As System.Windows.Forms.TextBox
    Friend WithEvents lblPal As System.Windows.Forms.Label
    Friend WithEvents txtstg As System.Windows.Forms.TextBox
    Friend WithEvents lblstg As System.Windows.Forms.Label
    Friend WithEvents txtBins As System.Windows.Forms.TextBox
    Friend WithEvents lblBins As System.Windows.Forms.Label
    Friend WithEvents txtgroesse As System.Windows.Forms.TextBox
    Friend WithEvents lblGroesse As System.Windows.Forms.Label
    Friend WithEvents txtAusgang As System.Windows.Forms.TextBox
    Friend WithEvents lblsv As System.Windows.Forms.Label
    Friend WithEvents txtNettogewicht As System.Windows.Forms.TextBox
    Friend WithEvents dtSv As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSaldo As System.Windows.Forms.Label
    Friend WithEvents lblAusgang As System.Windows.Forms.Label
    Friend WithEvents lblEingang As System.Windows.Forms.Label
    Friend WithEvents dtSaldo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtAusgang As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtEingang As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtSaldoKarton As System.Windows.Forms.TextBox
    Friend WithEvents txtSaldoFaller As System.Windows.Forms.TextBox
    Friend WithEvents txtSaldoPal As System.Windows.Forms.TextBox
    Friend WithEvents txtSaldoStg As System.Windows.Forms.TextBox
    Friend WithEvents txtSaldoBins As System.Windows.Forms.TextBox
    Friend WithEvents txtAusgangKarton As System.Windows.Forms.TextBox
    Friend WithEvents txtAusgangFaller As System.Windows.Forms.TextBox
    Friend WithEvents txtAusgangPal As System.Windows.Forms.TextBox
    Friend WithEvents txtAusgangStg As System.Windows.Forms.TextBox
    Friend WithEvents txtAusgangBins As System.Windows.Forms.TextBox
    Friend WithEvents txtEingangKarton As System.Windows.Forms.TextBox
    Friend WithEvents txtEingangFaller As System.Windows.Forms.TextBox
    Friend WithEvents txtEingangPal As System.Windows.Forms.TextBox
    Friend WithEvents txtEingangStg As System.Windows.Forms.TextBox
    Friend WithEvents txtEingangBins As System.Windows.Forms.TextBox
    Friend WithEvents txtSvKarton As System.Windows.Forms.TextBox
    Friend WithEvents txtSvFaller As System.Windows.Forms.TextBox
    Friend WithEvents txtSvPal As System.Windows.Forms.TextBox
    Friend WithEvents txtsvStg As System.Windows.Forms.TextBox
    Friend WithEvents txtsvBins As System.Windows.Forms.TextBox
    Friend WithEvents lblErloese As System.Windows.Forms.Label
    Friend WithEvents grdErloese As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtSaldoBinsP As Windows.Forms.TextBox
    Friend WithEvents txtAusgangBinsP As Windows.Forms.TextBox
    Friend WithEvents txtEingangBinsP As Windows.Forms.TextBox
    Friend WithEvents txtSvBinsP As Windows.Forms.TextBox
    Friend WithEvents txtBinsP As Windows.Forms.TextBox
    Friend WithEvents lblBinsP As Windows.Forms.Label
    Friend WithEvents txtKaeufer As Windows.Forms.TextBox
    Friend WithEvents lblKaeufer As Windows.Forms.Label
    Friend WithEvents txtPreis As Windows.Forms.TextBox
    Friend WithEvents lblPreis As Windows.Forms.Label
End Class
