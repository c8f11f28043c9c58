<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmeinstellungen") Then fForms.Remove("frmeinstellungen")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkLLDesigner As System.Windows.Forms.CheckBox
    Friend WithEvents cmdImportBuchungen As System.Windows.Forms.Button
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdEinsatzgrund As System.Windows.Forms.Button
    Friend WithEvents lblBuchungsarteinstellen As System.Windows.Forms.Label
    Friend WithEvents cboBuchungsart As System.Windows.Forms.ComboBox
    Friend WithEvents grpBuchungsart As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSaveBuchungsart As System.Windows.Forms.Button
    Friend WithEvents grpMittelakt As System.Windows.Forms.GroupBox
    Friend WithEvents chkDosierung As System.Windows.Forms.CheckBox
    Friend WithEvents chkEinheit As System.Windows.Forms.CheckBox
    Friend WithEvents lblMittelakt As System.Windows.Forms.Label
    Friend WithEvents cmdSaveMaschinePerson As System.Windows.Forms.Button
    Friend WithEvents cmdSaveVCodeBuchung As System.Windows.Forms.Button
    Friend WithEvents lblAkterklaerung As System.Windows.Forms.Label
    Friend WithEvents cmdSaveGesamtflaeche As System.Windows.Forms.Button
    Friend WithEvents cmdmittelnull As System.Windows.Forms.Button
    Friend WithEvents cmdNormalisieren As System.Windows.Forms.Button
    Friend WithEvents cmdImportErnteBlueh As System.Windows.Forms.Button
    Friend WithEvents cmdSaveGesamthl As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdSpeichernVerbandCodePersonen As System.Windows.Forms.Button
    Friend WithEvents cmdSpeichernVerbandCodeMaschinen As System.Windows.Forms.Button
    Friend WithEvents cmdSpeichernKonzBuchung As System.Windows.Forms.Button
    Friend WithEvents chkErweiterteLageranzeige As System.Windows.Forms.CheckBox
    Friend WithEvents chkDigitalesSpritzheft As System.Windows.Forms.CheckBox
    Friend WithEvents cmdVerbandcodeInsert As System.Windows.Forms.Button
    Friend WithEvents cmdImportLF As System.Windows.Forms.Button
    Friend WithEvents cmdDelStandardBuchungen As System.Windows.Forms.Button
    Friend WithEvents chkMittelDwlKontrolle As System.Windows.Forms.CheckBox
    Friend WithEvents chkMittelServer As System.Windows.Forms.CheckBox
    Friend WithEvents chkHinweis As System.Windows.Forms.CheckBox
    Friend WithEvents chkBezeichnung As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDelNaehrstoffe As System.Windows.Forms.Button
    Friend WithEvents cmdDelWirkstoffe As System.Windows.Forms.Button
    Friend WithEvents docMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabEinstellungen As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabdelete As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabImport As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabGlobalgap As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents chkWiesennrsort As System.Windows.Forms.CheckBox
    Friend WithEvents chkKonzentrationsberechnung As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCopyUmEinsatzgrund As System.Windows.Forms.Button
    Friend WithEvents cmdSaveFlAuszaehlung As System.Windows.Forms.Button
    Friend WithEvents cmdCopyDateZaehlungen As System.Windows.Forms.Button
    Friend WithEvents cmdCopyMitteleinsatzgrund As System.Windows.Forms.Button
    Friend WithEvents chkMittelmengenkontrolle As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSendSql As System.Windows.Forms.Button
    Friend WithEvents txtSql As System.Windows.Forms.TextBox
    Friend WithEvents cmdConnectionClose As System.Windows.Forms.Button
    Friend WithEvents cmdConnectionOpen As System.Windows.Forms.Button
    Friend WithEvents cmdMysql As System.Windows.Forms.Button
    Friend WithEvents lblAusbringungstandard As System.Windows.Forms.Label
    Friend WithEvents cboAusbringung As System.Windows.Forms.ComboBox
    Friend WithEvents chkPreisabweichung As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeineStandardPer_Mas_Buchung As System.Windows.Forms.CheckBox
    Friend WithEvents cmdUpdateFlNull As System.Windows.Forms.Button
    Friend WithEvents chkBuchungvermerkvorlage As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOpenBuchungVermerkvorlage As System.Windows.Forms.Button
    Friend WithEvents lblWirtschaftsjahr As System.Windows.Forms.Label
    Friend WithEvents cboWirtschaftsjahr As System.Windows.Forms.ComboBox
    Friend WithEvents chkEinsatzgrundDuengung As System.Windows.Forms.CheckBox
    Friend WithEvents cmdChangeHlWiesenabBuchung As System.Windows.Forms.Button
    Friend WithEvents cmdGetOS As System.Windows.Forms.Button
    Friend WithEvents cmdChangeHFlWiesenabBuchung As System.Windows.Forms.Button
    Friend WithEvents cmdSaveGesamtflaecheBrutto As System.Windows.Forms.Button
    Friend WithEvents cmdSerialWin8 As System.Windows.Forms.Button
    Friend WithEvents chkMultidb As System.Windows.Forms.CheckBox
    Friend WithEvents chkMittelhinweise As System.Windows.Forms.CheckBox
    Friend WithEvents grdBienenZonen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblBienenzonen As System.Windows.Forms.Label
    Friend WithEvents cmdStandardwerte As System.Windows.Forms.Button
    Friend WithEvents cmdWiesenabHlMittelCalc As System.Windows.Forms.Button
    Friend WithEvents cmdDelDeaktivWAB As System.Windows.Forms.Button
    Friend WithEvents cmdDbupdate As System.Windows.Forms.Button
    Friend WithEvents chkDatumBuchung As System.Windows.Forms.CheckBox
    Friend WithEvents chkBuchungsnrHide As System.Windows.Forms.CheckBox
    Friend WithEvents cmdChangeWirtschaftsjahr As System.Windows.Forms.Button
    Friend WithEvents lblWnrAlt As System.Windows.Forms.Label
    Friend WithEvents cboChangeWnrOld As System.Windows.Forms.ComboBox
    Friend WithEvents lblWnrNeu As System.Windows.Forms.Label
    Friend WithEvents cboChangeWnrNew As System.Windows.Forms.ComboBox
    Friend WithEvents chkLagerStartManuell As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCopyWitterung As System.Windows.Forms.Button
    Friend WithEvents cmdExportBlog As System.Windows.Forms.Button
    Friend WithEvents cmdChangeWNRNeu As System.Windows.Forms.Button
    Friend WithEvents lblWitterung As System.Windows.Forms.Label
    Friend WithEvents cboWitterung As System.Windows.Forms.ComboBox
    Friend WithEvents chkEinsatzgrund As System.Windows.Forms.CheckBox
    Friend WithEvents chkNdf As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDelMittelBuchung As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboWirtschaftsjahrSetting As System.Windows.Forms.ComboBox
End Class
