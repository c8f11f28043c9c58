<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKosten
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If DalnerioMod.fForms.Contains("frmKosten") Then DalnerioMod.fForms.Remove("frmKosten")
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents docPersonen As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents docMaschinen As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents docMittel As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents cmdAddPersonen As System.Windows.Forms.Button
    Friend WithEvents grdPersonenkosten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddMaschinen As System.Windows.Forms.Button
    Friend WithEvents grdMaschinenkosten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAddMittel As System.Windows.Forms.Button
    Friend WithEvents grdMittelkosten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdAlternativlohn As System.Windows.Forms.Button
    Friend WithEvents txtAlternativlohn As System.Windows.Forms.TextBox
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdStammdatenPersonen As System.Windows.Forms.Button
    Friend WithEvents cmdStammdatenMaschinen As System.Windows.Forms.Button
    Friend WithEvents cmdCopyPersonen As System.Windows.Forms.Button
    Friend WithEvents cmdCopyMaschinen As System.Windows.Forms.Button
    Friend WithEvents cmdDelMaschinen As System.Windows.Forms.Button
    Friend WithEvents cmdDelPersonen As System.Windows.Forms.Button
    Friend WithEvents cmdDelMittel As System.Windows.Forms.Button
    Friend WithEvents cmdCopyMittel As System.Windows.Forms.Button
    Friend WithEvents cmdStammdatenMittel As System.Windows.Forms.Button
    Friend WithEvents docMaterial As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdDelMaterial As System.Windows.Forms.Button
    Friend WithEvents cmdCopyMaterial As System.Windows.Forms.Button
    Friend WithEvents cmdStammdatenMaterial As System.Windows.Forms.Button
    Friend WithEvents cmdAddMaterial As System.Windows.Forms.Button
    Friend WithEvents grdMaterialkosten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents docBetriebskosten As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents docWiesenkosten As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents docWiesenab As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdDelBetrieb As System.Windows.Forms.Button
    Friend WithEvents cmdAddBetrieb As System.Windows.Forms.Button
    Friend WithEvents grdBetriebskosten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdDelWiesen As System.Windows.Forms.Button
    Friend WithEvents cmdAddWiesen As System.Windows.Forms.Button
    Friend WithEvents grdWiesenkosten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdDelWiesenab As System.Windows.Forms.Button
    Friend WithEvents cmdAddWiesenab As System.Windows.Forms.Button
    Friend WithEvents grdWiesenabkosten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents docKategorie As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdAddKategorie As System.Windows.Forms.Button
    Friend WithEvents grdKategorie As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdInsertKosten As System.Windows.Forms.Button
    Friend WithEvents cmdInsertKostenMaterial As System.Windows.Forms.Button
    Friend WithEvents docVersteigerung As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents docKategorienVersteigerung As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdAddKategorieVersteigerung As System.Windows.Forms.Button
    Friend WithEvents grdKategorieVersteigerung As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdDelVersteigerung As System.Windows.Forms.Button
    Friend WithEvents cmdAddVersteigerung As System.Windows.Forms.Button
    Friend WithEvents grdVersteigerung As C1.Win.C1FlexGrid.C1FlexGrid
End Class
