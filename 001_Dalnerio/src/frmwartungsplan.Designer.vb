<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWartungsplan
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If fForms.Contains("frmwartungsplan") Then fForms.Remove("frmwartungsplan")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents docWartungsplan As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabHerbizidgeraet As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabDuengerstreuer As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdPrintHerbizid As System.Windows.Forms.Button
    Friend WithEvents cmdPreviewHerbizid As System.Windows.Forms.Button
    Friend WithEvents grdResultsHerbizidgeraet As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddHerbizidgeraet As System.Windows.Forms.Button
    Friend WithEvents cmdAddHerbizidReparatur As System.Windows.Forms.Button
    Friend WithEvents cboMaschineHerbizid As System.Windows.Forms.ComboBox
    Friend WithEvents lblErgebnisHerbizid As System.Windows.Forms.Label
    Friend WithEvents txtErgebnisHerbizid As System.Windows.Forms.TextBox
    Friend WithEvents cmdDelHerbizidgeraet As System.Windows.Forms.Button
    Friend WithEvents lblKaufjahrHerbizid As System.Windows.Forms.Label
    Friend WithEvents txtKaufjahrHerbizid As System.Windows.Forms.TextBox
    Friend WithEvents lblBaujahrHerbizid As System.Windows.Forms.Label
    Friend WithEvents txtBaujahrHerbizid As System.Windows.Forms.TextBox
    Friend WithEvents lblHerstellerHerbizid As System.Windows.Forms.Label
    Friend WithEvents cboBetriebHerbizid As System.Windows.Forms.ComboBox
    Friend WithEvents lblBetriebHerbizid As System.Windows.Forms.Label
    Friend WithEvents grdSubHerbizid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grdMainHerbizid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdSaveHerbizidgeraet As System.Windows.Forms.Button
    Friend WithEvents cmdDesignHerbizid As System.Windows.Forms.Button
    Friend WithEvents LLHerbizid As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdFindHerbizid As System.Windows.Forms.Button
    Friend WithEvents lblverband As System.Windows.Forms.Label
    Friend WithEvents dtAusfuellenHerbizid As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdAutoinsertHerbizid As System.Windows.Forms.Button
    Friend WithEvents cmdFindDuengerstreuer As System.Windows.Forms.Button
    Friend WithEvents grdResultsDuengerstreuer As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdDesignDuenger As System.Windows.Forms.Button
    Friend WithEvents cboMaschineDuenger As System.Windows.Forms.ComboBox
    Friend WithEvents lblErgebnisDuenger As System.Windows.Forms.Label
    Friend WithEvents txtErgebnisDuenger As System.Windows.Forms.TextBox
    Friend WithEvents lblKaufjahrDuenger As System.Windows.Forms.Label
    Friend WithEvents txtKaufjahrDuenger As System.Windows.Forms.TextBox
    Friend WithEvents lblBaujahrDuenger As System.Windows.Forms.Label
    Friend WithEvents txtBaujahrDuenger As System.Windows.Forms.TextBox
    Friend WithEvents lblMaschineDuenger As System.Windows.Forms.Label
    Friend WithEvents cboBetriebDuenger As System.Windows.Forms.ComboBox
    Friend WithEvents lblBetriebDuenger As System.Windows.Forms.Label
    Friend WithEvents cmdAddDuengerstreuer As System.Windows.Forms.Button
    Friend WithEvents cmdDelDuengerstreuer As System.Windows.Forms.Button
    Friend WithEvents cmdSaveDuengerstreuer As System.Windows.Forms.Button
    Friend WithEvents grdSubDuenger As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents dtAusfuellenDuenger As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdAutoinsertDuenger As System.Windows.Forms.Button
    Friend WithEvents cmdPrintDuenger As System.Windows.Forms.Button
    Friend WithEvents cmdPreviewDuenger As System.Windows.Forms.Button
    Friend WithEvents cmdAddDuengerReparatur As System.Windows.Forms.Button
    Friend WithEvents grdMainDuenger As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TabSpruehgeraet As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents dtAusfuellen As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdAutoInsert As System.Windows.Forms.Button
    Friend WithEvents cmdDesign As System.Windows.Forms.Button
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents lblSpruehCode As System.Windows.Forms.Label
    Friend WithEvents cmdPrintSpruehgeraet As System.Windows.Forms.Button
    Friend WithEvents cmdPreviewSpruehgeraet As System.Windows.Forms.Button
    Friend WithEvents grdResultSpruehgeraet As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddSpruehgeraet As System.Windows.Forms.Button
    Friend WithEvents cmdAddSpruehReparatur As System.Windows.Forms.Button
    Friend WithEvents cboMaschine As System.Windows.Forms.ComboBox
    Friend WithEvents lblErgebnis As System.Windows.Forms.Label
    Friend WithEvents txtErgebnis As System.Windows.Forms.TextBox
    Friend WithEvents cmdDelSpruehgeraet As System.Windows.Forms.Button
    Friend WithEvents lblSpruehertest As System.Windows.Forms.Label
    Friend WithEvents txtSpruehertest As System.Windows.Forms.TextBox
    Friend WithEvents lblKaufjahr As System.Windows.Forms.Label
    Friend WithEvents txtKaufjahr As System.Windows.Forms.TextBox
    Friend WithEvents lblBaujahr As System.Windows.Forms.Label
    Friend WithEvents txtBaujahr As System.Windows.Forms.TextBox
    Friend WithEvents lblHersteller As System.Windows.Forms.Label
    Friend WithEvents cboBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents lblBetrieb As System.Windows.Forms.Label
    Friend WithEvents grdSubSpruehgeraet As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grdMainSpruehgeraet As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdSaveSpruehgeraet As System.Windows.Forms.Button
    Friend WithEvents lblduengercode As System.Windows.Forms.Label
    Friend WithEvents LLDuenger As evrilix.ListLabel13.ListLabel
    Friend WithEvents lblHerbizidCode As System.Windows.Forms.Label
    Friend WithEvents tabFertigationBeregnung As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdAddFertigBeregnung As System.Windows.Forms.Button
    Friend WithEvents cmdDelFertigBeregnung As System.Windows.Forms.Button
    Friend WithEvents cmdSaveFertigBeregnung As System.Windows.Forms.Button
    Friend WithEvents cmdFindFertigBeregnung As System.Windows.Forms.Button
    Friend WithEvents grdResultsFertigBeregnung As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblFertigCode As System.Windows.Forms.Label
    Friend WithEvents grdSubFertigBeregnung As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents dtAusfuellenFertigBeregnung As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdAutoinsertFertigBeregnung As System.Windows.Forms.Button
    Friend WithEvents cmdPrintFertigBeregnung As System.Windows.Forms.Button
    Friend WithEvents cmdPreviewFertigBeregnung As System.Windows.Forms.Button
    Friend WithEvents cmdAddFertigBeregnungReparatur As System.Windows.Forms.Button
    Friend WithEvents grdMainFertigBeregnung As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdDesignFertigBeregnung As System.Windows.Forms.Button
    Friend WithEvents lblBaujahrFertigBeregnung As System.Windows.Forms.Label
    Friend WithEvents txtBaujahrFertigBeregnung As System.Windows.Forms.TextBox
    Friend WithEvents cboBetriebFertigBeregnung As System.Windows.Forms.ComboBox
    Friend WithEvents lblBetriebFertigBeregnung As System.Windows.Forms.Label
    Friend WithEvents grpFertigBeregnung As System.Windows.Forms.GroupBox
    Friend WithEvents radBeregnung As System.Windows.Forms.RadioButton
    Friend WithEvents radFertig As System.Windows.Forms.RadioButton
    Friend WithEvents LLFertig As evrilix.ListLabel13.ListLabel
    Friend WithEvents lblErgebnisFertig As System.Windows.Forms.Label
    Friend WithEvents txtErgebnisFertig As System.Windows.Forms.TextBox
    Friend WithEvents Pansprueh As Panel
    Friend WithEvents panherbizid As Panel
    Friend WithEvents panduenger As Panel
    Friend WithEvents panfertigberegnung As Panel
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
End Class
