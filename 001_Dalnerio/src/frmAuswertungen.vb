' Declares part of a Windows Forms form: a few private state fields and the controls it uses,
' namely buttons, radio buttons in group boxes, labels, a combo box, a docking tab page and
' several C1FlexGrid grids. None of the fields has an initializer, so each holds its type's
' default value until other members of the class assign it.
Imports Dalnerio.modGlobalFunctions
Imports C1.Win.C1FlexGrid
Imports ADODB
Imports C1.C1Excel
Imports evrilix

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

#Region "Membervariablen"

    ''' <summary>
    ''' Fields declared with Dim at class level are private to the form. Both dates hold Date's
    ''' default value until something assigns them.
    ''' </summary>
    Dim dStartdate As Date
    Dim dEnddate As Date
    ''' <summary>
    ''' Both integers start at zero until they are assigned.
    ''' </summary>
    Dim Wnr As Integer
    Dim Wnr2 As Integer

#End Region

#Region "Designer"

    ''' <summary>
    ''' The container follows the designer pattern. Nothing here assigns it, so it stays Nothing
    ''' until initialization code creates it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses. Assigning a
    ''' different control to one of these fields moves those bindings to the new instance.
    ''' </summary>
    Friend WithEvents cmdDelMarkSorten As System.Windows.Forms.Button
    Friend WithEvents grpFilterLieferschein As System.Windows.Forms.GroupBox
    Friend WithEvents radLFSorten As System.Windows.Forms.RadioButton
    Friend WithEvents radLFWiesen As System.Windows.Forms.RadioButton
    Friend WithEvents radLFKeine As System.Windows.Forms.RadioButton
    Friend WithEvents cboWirtschaftsjahr2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblTrennWirtschaftsjahr As System.Windows.Forms.Label
    Friend WithEvents grpUnterKostenrechnung As System.Windows.Forms.GroupBox
    Friend WithEvents radKostenWiesenWiesenSorten As System.Windows.Forms.RadioButton
    Friend WithEvents radKostenWiesenWiesen As System.Windows.Forms.RadioButton
    Friend WithEvents radKostenWiesenKeine As System.Windows.Forms.RadioButton
    Friend WithEvents GrpKomplettDetail As System.Windows.Forms.GroupBox
    Friend WithEvents radKomplettTaetigkeit As System.Windows.Forms.RadioButton
    Friend WithEvents radKomplettKein As System.Windows.Forms.RadioButton
    Friend WithEvents docErnte As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents lblErntePersonen As System.Windows.Forms.Label
    Friend WithEvents grdErntePersonen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdErnteMarkAll As System.Windows.Forms.Button
    Friend WithEvents cmdErnteMarkdelete As System.Windows.Forms.Button
    Friend WithEvents lblErnteSorten As System.Windows.Forms.Label
    Friend WithEvents grdErnteSorten As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblErnteWiesen As System.Windows.Forms.Label
    Friend WithEvents grdErnteWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblErnteWiesenab As System.Windows.Forms.Label
    Friend WithEvents grdErnteWiesenab As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdErnteDesign As System.Windows.Forms.Button
    Friend WithEvents cmdErntePrintPreview As System.Windows.Forms.Button
    Friend WithEvents chkPersonenErnte As System.Windows.Forms.CheckBox
    Friend WithEvents lblVersteigerungGroesse As System.Windows.Forms.Label
    Friend WithEvents grdVersteigerungGroessen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblVersteigerungVerpackung As System.Windows.Forms.Label
    Friend WithEvents grdVersteigerungVerpackung As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdKostenPrint As System.Windows.Forms.Button
    Friend WithEvents lblVersteigerungVermerk As System.Windows.Forms.Label
    Friend WithEvents grdVersteigerungVermerk As C1.Win.C1FlexGrid.C1FlexGrid
#End Region

End Class
