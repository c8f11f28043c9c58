Imports ADODB
Imports evrilix
Imports C1.Win.C1FlexGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    'Wird für den Windows Form-Designer benötigt.

    Friend WithEvents cmdFindWiese As System.Windows.Forms.Button
    ''' <summary>
    ''' Each WithEvents field is compiled into a property. Assigning a new control to it detaches
    ''' Handles-clause handlers from the old instance and attaches them to the new one, and
    ''' assigning Nothing detaches them. Friend makes every control here reachable from any code in
    ''' the same assembly, so renaming or retyping one means checking every reference in the
    ''' assembly, not just this form.
    ''' </summary>
    Friend WithEvents txtSucheWiese As System.Windows.Forms.TextBox
    Friend WithEvents lblSucheWiese As System.Windows.Forms.Label
    Friend WithEvents cmdSucheWiesenabschnitt As System.Windows.Forms.Button
    Friend WithEvents txtSucheWiesenabschnitt As System.Windows.Forms.TextBox
    Friend WithEvents lblSucheWiesenabschnitt As System.Windows.Forms.Label
    Friend WithEvents lblWiesencode As System.Windows.Forms.Label
    Friend WithEvents cmdSaveWiese As System.Windows.Forms.Button
    Friend WithEvents lblflaecheWiesenabschnitte As System.Windows.Forms.Label
    Friend WithEvents cmdSaveWiesenabschnitt As System.Windows.Forms.Button
    ''' <summary>
    ''' docNotizen is a C1DockingTabPage, while tabOnlineSenden and tabDrucken are plain
    ''' System.Windows.Forms.TabPage. A C1DockingTabPage is hosted by a C1DockingTab, and a TabPage
    ''' only by a TabControl. Moving a page from one kind of tab container to the other therefore
    ''' means changing its declared type here as well.
    ''' </summary>
    Friend WithEvents docNotizen As C1.Win.C1Command.C1DockingTabPage
    ''' <summary>
    ''' A RichTextBox exposes both Text and Rtf. Reading Text drops all formatting, while Rtf keeps
    ''' it as RTF markup. Code that stores and reloads these notes must use the same property on
    ''' both sides, or formatting is lost or shows up as raw markup.
    ''' </summary>
    Friend WithEvents rchNotizenWiesenAb As System.Windows.Forms.RichTextBox
    Friend WithEvents lblmAbstandmfr As System.Windows.Forms.Label
    Friend WithEvents lblKmh As System.Windows.Forms.Label
    ''' <summary>
    ''' TextBox.Text is always a String. Any arithmetic on this and the neighbouring entry boxes
    ''' (txtDruck, txtAnzahlDuesen, txtgang and the others) has to parse the text first. Parsing
    ''' must cope with blank or non-numeric input and with the decimal separator of the current
    ''' culture.
    ''' </summary>
    Friend WithEvents txtkmh As System.Windows.Forms.TextBox
    Friend WithEvents lblDruck As System.Windows.Forms.Label
    Friend WithEvents txtDruck As System.Windows.Forms.TextBox
    Friend WithEvents lblAnzahlDuesen As System.Windows.Forms.Label
    Friend WithEvents txtAnzahlDuesen As System.Windows.Forms.TextBox
    Friend WithEvents lblDuesenart As System.Windows.Forms.Label
    Friend WithEvents txtDuesenart As System.Windows.Forms.TextBox
    Friend WithEvents lblGang As System.Windows.Forms.Label
    Friend WithEvents txtgang As System.Windows.Forms.TextBox
    Friend WithEvents lblk As System.Windows.Forms.Label
    Friend WithEvents btnPlan As System.Windows.Forms.Button
    Friend WithEvents txtPfad As System.Windows.Forms.TextBox
    ''' <summary>
    ''' cmbDelWiesen and cmbDelWiesenabschnitt are declared as Button despite their prefix. Only
    ''' Button events such as Click can be handled on them, and no ComboBox members exist on them.
    ''' </summary>
    Friend WithEvents cmbDelWiesen As System.Windows.Forms.Button
    Friend WithEvents cmbDelWiesenabschnitt As System.Windows.Forms.Button
    ''' <summary>
    ''' For a ComboBox, SelectedIndex is -1 and SelectedItem is Nothing while nothing is chosen.
    ''' Code reading cboUnterlage, cboKultur, cboDwlBetrieb and the other combo boxes must handle
    ''' that case. If DropDownStyle allows typing, Text can also hold a value that matches no item.
    ''' </summary>
    Friend WithEvents cboUnterlage As System.Windows.Forms.ComboBox
    Friend WithEvents lblmbaumhoehe As System.Windows.Forms.Label
    Friend WithEvents lblBaumhoehe As System.Windows.Forms.Label
    Friend WithEvents txtBaumhoehe As System.Windows.Forms.TextBox
    Friend WithEvents lblWiesenabschnittCode As System.Windows.Forms.Label
    Friend WithEvents cmdGetKatasterdaten As System.Windows.Forms.Button
    Friend WithEvents cboKultur As System.Windows.Forms.ComboBox
    Friend WithEvents lblKultur As System.Windows.Forms.Label
    Friend WithEvents txtHerbizidstreifen As System.Windows.Forms.TextBox
    Friend WithEvents lbl_m_herbizdstreifen As System.Windows.Forms.Label
    Friend WithEvents lblHerbizidstreifen As System.Windows.Forms.Label
    Friend WithEvents cboDwlBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents lblGesflaecheWiesenabschnitt_Num As System.Windows.Forms.Label
    Friend WithEvents lblGap As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckBox.Checked is a Boolean. If ThreeState is enabled, CheckState can also be
    ''' Indeterminate, which Checked reports as True. Code that needs to tell the third state apart
    ''' must read CheckState instead.
    ''' </summary>
    Friend WithEvents chkGap As System.Windows.Forms.CheckBox
    Friend WithEvents cmdImportGrundparzellen As System.Windows.Forms.Button
    Friend WithEvents cmdWiesenImport As System.Windows.Forms.Button
    Friend WithEvents cmdWiesenabschnitteImport As System.Windows.Forms.Button
    Friend WithEvents cmdDelAll As System.Windows.Forms.Button
    Friend WithEvents chkAktivAnzeigen As System.Windows.Forms.CheckBox
    Friend WithEvents chkAktivWiesenAnzeigen As System.Windows.Forms.CheckBox
    Friend WithEvents txtKatasterGemeinde As System.Windows.Forms.TextBox
    Friend WithEvents lblKatasterGemeinde As System.Windows.Forms.Label
    Friend WithEvents lblWiesenflaeche As System.Windows.Forms.Label
    Friend WithEvents lblWiesenGesamt As System.Windows.Forms.Label
    Friend WithEvents cmdWieseAkt As System.Windows.Forms.Button
    Friend WithEvents cboWiesenzuordnung As System.Windows.Forms.ComboBox
    Friend WithEvents lblWiesenzuordnung As System.Windows.Forms.Label
    Friend WithEvents cboWiesenabZuordnung As System.Windows.Forms.ComboBox
    Friend WithEvents lblWiesenabZuordnung As System.Windows.Forms.Label
    Friend WithEvents tabOnlineSenden As System.Windows.Forms.TabPage
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents lblGesendete As System.Windows.Forms.Label
    ''' <summary>
    ''' The grids are declared with the full C1.Win.C1FlexGrid.C1FlexGrid name even though the file
    ''' imports that namespace. Both spellings resolve to the same type, so either form can be used
    ''' without changing behaviour.
    ''' </summary>
    Friend WithEvents grdWiesenabschnitteSenden As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblWiesenabschnittauswahl As System.Windows.Forms.Label
    Friend WithEvents cmdSendWiesenabschnitt As System.Windows.Forms.Button
    Friend WithEvents lblBetriebsauswahl As System.Windows.Forms.Label
    Friend WithEvents grdUploadWiesenabschnitte As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chkPilzresistent As System.Windows.Forms.CheckBox
    Friend WithEvents lblPilzresistent As System.Windows.Forms.Label
    ''' <summary>
    ''' LL is typed to the evrilix.ListLabel13 namespace, so every report call in the form is bound
    ''' to that assembly. Moving to a different List &amp; Label release means changing this
    ''' declaration along with the Imports and references.
    ''' </summary>
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents cmdDruck As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenuStrip is only shown when it is assigned to a control's ContextMenuStrip
    ''' property or opened explicitly with Show. Declaring conDrucken, conFilterWiesenab and the
    ''' other context menus here does not by itself attach them to any control.
    ''' </summary>
    Friend WithEvents conDrucken As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsDesign As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdRefreshWiesenabschnitte As System.Windows.Forms.Button
    Friend WithEvents cmdGetWiesenabschnitte As System.Windows.Forms.Button
    Friend WithEvents lblWiesenanzahlcount As System.Windows.Forms.Label
    Friend WithEvents lblWiesenanzahl As System.Windows.Forms.Label
    Friend WithEvents lblwiesenabanzahlcount As System.Windows.Forms.Label
    Friend WithEvents lblwiesenabanzahl As System.Windows.Forms.Label
    Friend WithEvents lblgrundparzellenanzahlcount As System.Windows.Forms.Label
    Friend WithEvents lblgrundparzellenanzahl As System.Windows.Forms.Label
    Friend WithEvents cmdRefreshWiesenabCbo As System.Windows.Forms.Button
    Friend WithEvents lblBruehe As System.Windows.Forms.Label
    Friend WithEvents txtherbizidwassermenge As System.Windows.Forms.TextBox
    Friend WithEvents lblBrueheherbizid As System.Windows.Forms.Label
    Friend WithEvents cmdCalcHebizidwassermenge As System.Windows.Forms.Button
    Friend WithEvents cmdCalcWassermenge As System.Windows.Forms.Button
    Friend WithEvents cmdCalcHerbizidflaeche As System.Windows.Forms.Button
    Friend WithEvents txtHerbizidProzent As System.Windows.Forms.TextBox
    Friend WithEvents lblHerbizidProzentsatz As System.Windows.Forms.Label
    Friend WithEvents cmdCalcAllWassermenge As System.Windows.Forms.Button
    Friend WithEvents cmdCalcAllHerbizidwassermenge As System.Windows.Forms.Button
    Friend WithEvents lblermittelteflaechem As System.Windows.Forms.Label
    Friend WithEvents lblErmittelteflaeche As System.Windows.Forms.Label
    Friend WithEvents txtermittelteflaeche As System.Windows.Forms.TextBox
    Friend WithEvents cmdErmittelteflaeche As System.Windows.Forms.Button
    ''' <summary>
    ''' grdVegetation, like the other C1FlexGrid fields, has a fixed header row by default. Data row
    ''' indexes start at Rows.Fixed rather than zero, which matters for any loop over rows.
    ''' </summary>
    Friend WithEvents grdVegetation As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdBerechnungBaumhoehe As System.Windows.Forms.Button
    Friend WithEvents lblWiesenabNeu As System.Windows.Forms.Label
    Friend WithEvents lblWiesenabAlt As System.Windows.Forms.Label
    Friend WithEvents cboWiesenabAlt As System.Windows.Forms.ComboBox
    Friend WithEvents cboWiesenabNeu As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCodeWiesenabAltNeu As System.Windows.Forms.Button
    Friend WithEvents lblUploadWab As System.Windows.Forms.Label
    ''' <summary>
    ''' docMainDigital is the C1DockingTab container type. The C1DockingTabPage fields tabSenden,
    ''' tabEmpfangen and tabVergleich are the kind of page it can hold, unlike the plain TabPage
    ''' fields.
    ''' </summary>
    Friend WithEvents docMainDigital As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabSenden As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabEmpfangen As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdMarkierenSenden As System.Windows.Forms.Button
    Friend WithEvents cmdDelMarkierenSenden As System.Windows.Forms.Button
    Friend WithEvents lblCountGesendete As System.Windows.Forms.Label
    Friend WithEvents conFilterWiesenab As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NurGlobalGapWiesenabschnitteAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripComboBox is a ToolStripItem, not a Control. It lives in a ToolStrip or menu, and
    ''' the hosted combo box is reached through its ComboBox property. APIs that take a Control will
    ''' not accept tcboBetriebsfilter, tcboWiesen, tscboWiesenvergleich, tcbokulturen or tcbosorten
    ''' directly.
    ''' </summary>
    Friend WithEvents tcboBetriebsfilter As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents txtBruttoflaeche As System.Windows.Forms.TextBox
    Friend WithEvents cmdWiesenabAdd As System.Windows.Forms.Button
    Friend WithEvents tabVergleich As C1.Win.C1Command.C1DockingTabPage
    ''' <summary>
    ''' grdVergleichReal and grdVergleichDownload are declared together with matching Real and
    ''' Dwn/Download labels and refresh buttons below. Keeping the two sides symmetrical lets the
    ''' same row and column handling apply to both grids.
    ''' </summary>
    Friend WithEvents grdVergleichReal As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grdVergleichDownload As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblVergleichDownloadFl As System.Windows.Forms.Label
    Friend WithEvents lblVergleichRealFl As System.Windows.Forms.Label
    Friend WithEvents lblDwnTab As System.Windows.Forms.Label
    Friend WithEvents lblRealTab As System.Windows.Forms.Label
    Friend WithEvents cmdDwnStandRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdRealTabRefresh As System.Windows.Forms.Button
    Friend WithEvents lblDwnWiesenabAnzahl As System.Windows.Forms.Label
    Friend WithEvents lblRealWiesenabAnzahl As System.Windows.Forms.Label
    Friend WithEvents cmdWiesenAdd As System.Windows.Forms.Button
    Friend WithEvents lblVegSendeErklaerung As System.Windows.Forms.Label
    ''' <summary>
    ''' tabDrucken is a plain TabPage, like tabOnlineSenden. It needs a TabControl parent, not the
    ''' C1DockingTab that holds the C1DockingTabPage fields.
    ''' </summary>
    Friend WithEvents tabDrucken As System.Windows.Forms.TabPage
    Friend WithEvents cboDruckenKulturfilter As System.Windows.Forms.ComboBox
    Friend WithEvents lblGegenuebererklaerung As System.Windows.Forms.Label
    Friend WithEvents cmdAustauschWA As System.Windows.Forms.Button
    Friend WithEvents cmdCalcHfl As System.Windows.Forms.Button
    Friend WithEvents cmdWiesenabschnitteAkt As System.Windows.Forms.Button
    Friend WithEvents conWiesenabvergleich As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuWiesenabAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdVergleichSelectAll As System.Windows.Forms.Button
    Friend WithEvents conVergleichbearbeiten As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menu1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlleWiesenabschnitteAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tcboWiesen As System.Windows.Forms.ToolStripComboBox
    ''' <summary>
    ''' This identifier contains a non-ASCII letter, which Visual Basic allows in names. The source
    ''' file must be saved in an encoding that preserves it, or the name will no longer match the
    ''' references to it.
    ''' </summary>
    Friend WithEvents NurAbschnitteDerAusgewähltenWieseAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lbllwgesamtfl As System.Windows.Forms.Label
    Friend WithEvents lblGesamtlwflaeche As System.Windows.Forms.Label
    Friend WithEvents MehrfachauswahlAktivierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAddWiesenabschnitte As System.Windows.Forms.Button
    Friend WithEvents tscboWiesenvergleich As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents FilterNachBetriebToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike the declarations above, these use short type names. The file's own Imports do not
    ''' include System.Windows.Forms, so TextBox, Label, Button, CheckBox and the other short names
    ''' here must resolve through an import set outside this file. Removing that import breaks only
    ''' these lines, not the fully qualified ones.
    ''' </summary>
    Friend WithEvents txtmuem As TextBox
    Friend WithEvents lblmuem As Label
    Friend WithEvents cmdDeactivate As Button
    Friend WithEvents chkMarkflaeche As CheckBox
    ''' <summary>
    ''' As with the other menu item names containing non-ASCII letters, any reference to this field
    ''' must use the exact same characters. A lookalike ASCII spelling is a different identifier.
    ''' </summary>
    Friend WithEvents FestlegenReferenzflächeWiesenabschnitteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdClacHlnachBaumhoehe As Button
    Friend WithEvents cmdChangeFLBuchung As Button
    Friend WithEvents txtmeter_ueber_meer As TextBox
    Friend WithEvents lblwiesenmuem As Label
    Friend WithEvents WiesenabschnitteMit0MMeereshöheToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdFilterUploadWABBetrieb As Button
    Friend WithEvents NurNeuanlagenAnzeigenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BetriebsfilterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents chkNachreichung As CheckBox
    Friend WithEvents conVegetationSenden As ContextMenuStrip
    Friend WithEvents WiesenabschnitteMitKeineErnteMarkierenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WiesenabschnitteMitErnteMarkierenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KeineErnteFlagEntfernenUndSchickenToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' ToolStripMenuItem1 has a generic name. Any Handles clause or reference must use that exact
    ''' name, so renaming it requires updating every use in the assembly.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents tcbokulturen As ToolStripComboBox
    Friend WithEvents SortenfilterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tcbosorten As ToolStripComboBox
    Friend WithEvents cmdDwnStandohneWiese As Button
    Friend WithEvents cmdVergleichRevers As Button
    Friend WithEvents cmdRealTabRefreshBetriebsleiter As Button
    Friend WithEvents cmdChangeWABReferenz As Button
    Friend WithEvents lblErntemenge As Label
    Friend WithEvents WiesenabschnittAusListeLöschenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SendenVegetationsdatenAbSeptemberkeinErntegangToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' txtbrueheHa and txtherbizidbrueheHa are plain TextBox fields declared through the short type
    ''' name. Their Text is a String like every other entry box, and parsing rules for numeric input
    ''' apply equally to them.
    ''' </summary>
    Friend WithEvents txtbrueheHa As TextBox
    Friend WithEvents GAPFürAlleAktivierenToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents lblverwendeteflaechezahl As Label
    Friend WithEvents lblVerwendeteFlaeche As Label
    Friend WithEvents BearbeitenZulassenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdHlAustauschBuchung As Button
    Friend WithEvents lblHerbizidwassermenge As Label
    Friend WithEvents txtherbizidbrueheHa As TextBox
    Friend WithEvents cmdDruckWassermengen As Button
    Friend WithEvents tsDesignBruehe As ToolStripMenuItem
    Friend WithEvents lblStartdatum As Label
    ''' <summary>
    ''' DateTimePicker.Value always holds a DateTime and cannot be empty. The only way to represent
    ''' "no date" is ShowCheckBox with the Checked property, so code reading dtStartdatum gets a
    ''' date even if the user never touched it.
    ''' </summary>
    Friend WithEvents dtStartdatum As DateTimePicker
    Friend WithEvents lblEnddatum As Label
    ''' <summary>
    ''' dtEnddatum and dtStartdatum are independent controls, each with its own MinDate and MaxDate.
    ''' These declarations do not tie one picker's range to the other's value, so any required order
    ''' between the two dates has to be checked wherever both values are read together.
    ''' </summary>
    Friend WithEvents dtEnddatum As DateTimePicker

End Class
