Imports System.Data.SqlClient
Imports evrilix.ListLabel13
Imports Microsoft.Win32
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports System.Web.Services
Imports System.Web
Imports System.Web.Services.Protocols
Imports Newtonsoft.Json
Imports Dalnerio.BuchungsArt

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing until a container is assigned, so any code that reaches it has to allow for that.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because these fields are declared WithEvents, Handles clauses bind to whatever instance the
    ''' field holds at the time. Assigning a new control to one of them detaches the handlers from
    ''' the old instance and attaches them to the new one, so a control replaced at run time keeps
    ''' its event wiring.
    ''' </summary>
    Friend WithEvents lblBuchungsjahr As System.Windows.Forms.Label
    ''' <summary>
    ''' A TextBox holds only text, so a year has to be converted before use.
    ''' Integer.TryParse("20x5", n) returns False and sets n to 0 instead of throwing.
    ''' </summary>
    Friend WithEvents txtWirtschaftsjahr As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Clicking raises Click. If the form's CancelButton refers to this button, pressing Esc raises
    ''' the same Click.
    ''' </summary>
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    ''' <summary>
    ''' CInt on text such as "A12" throws InvalidCastException. Integer.TryParse on the same text
    ''' returns False and leaves its output at 0.
    ''' </summary>
    Friend WithEvents txtBuchungsNr As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A PictureBox cannot take keyboard focus. Its Click is reachable by mouse only, and Enter,
    ''' Space and the Tab order never reach it.
    ''' </summary>
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' When the form's AcceptButton refers to a button, Enter raises its Click. The exception is
    ''' while the focused control uses Enter itself, as a multiline TextBox can.
    ''' </summary>
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    ''' <summary>
    ''' PerformClick raises Click only when the button can be selected, which means visible and
    ''' enabled. Disabling it therefore blocks calls from code as well as from the mouse.
    ''' </summary>
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblCode As System.Windows.Forms.Label
    ''' <summary>
    ''' This menu opens on right-click only for controls whose ContextMenuStrip property refers to
    ''' it, or when Show is called. Setting e.Cancel to True in its Opening event keeps it closed.
    ''' </summary>
    Friend WithEvents ctxWiesen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents StandardLadenWiesen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveStandardWiesen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DelTableWiesen As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Setting Visible False on a Panel hides every child with it. Each child's Visible then reads
    ''' False, although its own setting is kept.
    ''' </summary>
    Friend WithEvents panSearch As System.Windows.Forms.Panel
    ''' <summary>
    ''' Row and column indices include the fixed rows and columns, so the first data row is at
    ''' Rows.Fixed, not 0. With one fixed row and three results, Rows.Count is 4.
    ''' </summary>
    Friend WithEvents grdResults As C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' Value always carries a time of day. If it reads 14:30 and an entry on the same day is
    ''' stamped 16:00, a test of entry &lt;= Value leaves that entry out. Comparing Value.Date
    ''' avoids that.
    ''' </summary>
    Friend WithEvents dtFilterBis As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' Its Value is independent of dtFilterBis. A DateTimePicker limits itself only through its own
    ''' MinDate and MaxDate, so the control does not refuse a start that is later than the end.
    ''' </summary>
    Friend WithEvents dtFilterVon As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' Despite the menu-item name, this is a ToolStripSeparator. It only draws a divider and raises
    ''' no Click.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblMinus As System.Windows.Forms.Label
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    ''' <summary>
    ''' With no entry chosen, SelectedIndex is -1 and SelectedItem is Nothing. Code that reads the
    ''' selection has to allow for both.
    ''' </summary>
    Friend WithEvents cboFilterPerson As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' When DataSource is set, SelectedValue returns the field named by ValueMember, while Text
    ''' shows the DisplayMember. The two can differ for the same selection.
    ''' </summary>
    Friend WithEvents cboFilterMaschine As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' With DropDownStyle set to DropDown, the user may type text that matches no item. Text then
    ''' holds that text while SelectedIndex stays -1.
    ''' </summary>
    Friend WithEvents cboFilterMittel As System.Windows.Forms.ComboBox
    Friend WithEvents cboFilterTaetigkeit As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' SelectedIndexChanged fires when code sets SelectedIndex or rebinds the list, not only when
    ''' the user picks. A handler can therefore run while the list is being filled.
    ''' </summary>
    Friend WithEvents cboFilterBetrieb As System.Windows.Forms.ComboBox
    Friend WithEvents lblFilterWiesenabschnitt As System.Windows.Forms.Label
    Friend WithEvents lblFilterTaetigkeit As System.Windows.Forms.Label
    Friend WithEvents lblFilterMaschine As System.Windows.Forms.Label
    Friend WithEvents lblFilterPerson As System.Windows.Forms.Label
    Friend WithEvents lblfilterMittel As System.Windows.Forms.Label
    Friend WithEvents lblFilterBetrieb As System.Windows.Forms.Label
    Friend WithEvents cboFilterWiesenab As System.Windows.Forms.ComboBox
    Friend WithEvents lblGesamtSuche As System.Windows.Forms.Label
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    ''' <summary>
    ''' A Panel clips its children to its bounds. With AutoScroll True, it adds scroll bars for
    ''' children placed beyond its visible area.
    ''' </summary>
    Friend WithEvents panMain As System.Windows.Forms.Panel
    Friend WithEvents cmdShowDiaWiesen As System.Windows.Forms.Button
    Friend WithEvents cmdShowDiaMittelMaterial As System.Windows.Forms.Button
    Friend WithEvents cmdShowDiapersMasch As System.Windows.Forms.Button
    ''' <summary>
    ''' Label.Text takes a String, so a total has to be formatted first, and the result depends on
    ''' culture. 1234.5.ToString("N2") gives "1,234.50" under en-US and "1.234,50" under de-DE.
    ''' </summary>
    Friend WithEvents lblGesamtKostennum As System.Windows.Forms.Label
    Friend WithEvents lblgesamtKosten As System.Windows.Forms.Label
    Friend WithEvents lblGesamthl As System.Windows.Forms.Label
    Friend WithEvents txtSpritzVermerk As System.Windows.Forms.TextBox
    Friend WithEvents cboAusbringung As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A C1DockingTab shows one C1DockingTabPage at a time. Controls on the hidden page still exist
    ''' and keep their values, so either grid can be read whichever page is showing.
    ''' </summary>
    Friend WithEvents docMaterial As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabMittel As C1.Win.C1Command.C1DockingTabPage
    ''' <summary>
    ''' Cells hold Object values, and an unset cell returns Nothing. CDbl(Nothing) yields 0 rather
    ''' than failing, so an empty cell adds 0 to a sum without any error.
    ''' </summary>
    Friend WithEvents grdMittel As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tabMaterial As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents grdMaterial As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblAusbringung As System.Windows.Forms.Label
    ''' <summary>
    ''' Value is a full DateTime even when the control shows only a date. Its Date property drops
    ''' the time part, so 14:30 on a given day becomes midnight of that day.
    ''' </summary>
    Friend WithEvents dtBuchungsDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboWitterung As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' dtBuchungsDatum.Value.Date + dtBuchungsUhrzeit.Value.TimeOfDay combines the two pickers into
    ''' one DateTime. Adding a TimeOfDay of 14:30 to midnight yields that day at 14:30.
    ''' </summary>
    Friend WithEvents dtBuchungsUhrzeit As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblWitterung As System.Windows.Forms.Label
    Friend WithEvents lblBuchnungsDatum As System.Windows.Forms.Label
    ''' <summary>
    ''' With Multiline True, Text stores each line break as vbCrLf. A note typed on two lines
    ''' therefore holds two extra characters at the break.
    ''' </summary>
    Friend WithEvents txtVermerk As System.Windows.Forms.TextBox
    Friend WithEvents docPersonen As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabPersonen As C1.Win.C1Command.C1DockingTabPage
    ''' <summary>
    ''' The number of data rows is Rows.Count - Rows.Fixed. A grid with one header row and no
    ''' entries has Rows.Count 1 and so 0 data rows.
    ''' </summary>
    Friend WithEvents grdPersonen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tabMaschinen As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents grdMaschinen As C1.Win.C1FlexGrid.C1FlexGrid
    ''' <summary>
    ''' SourceControl on a ContextMenuStrip names the control the menu was opened from. This lets
    ''' one menu serve several controls.
    ''' </summary>
    Friend WithEvents contSuchenBuchung As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contIndexDel As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Setting SelectedIndex to anything outside -1 through Items.Count - 1 throws
    ''' ArgumentOutOfRangeException. An index taken from stored data has to be range-checked first.
    ''' </summary>
    Friend WithEvents cboBuchungsart As System.Windows.Forms.ComboBox
    Friend WithEvents lblBuchungsart As System.Windows.Forms.Label
    Friend WithEvents ctxPersonen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoadStandardPersonen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveStandardPersonen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DelTablePersonen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMaschinen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoadStandardMaschinen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveStandardMaschinen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DelTableMaschinen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMittel As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoadStandardMittel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveStandardMittel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DelTabelMittel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMaterial As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoadStandardMaterial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveStandardMaterial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DelTableMaterial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblHl As System.Windows.Forms.Label
    Friend WithEvents lblGesamtFlaeche As System.Windows.Forms.Label
    Friend WithEvents cmdDelBuchung As System.Windows.Forms.Button
    Friend WithEvents cmdStandardPEMA As System.Windows.Forms.Button
    Friend WithEvents lblGesamtherbizidFlaeche As System.Windows.Forms.Label
    Friend WithEvents cmdAddMittelMaterial As System.Windows.Forms.Button
    Friend WithEvents AddRowMittel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddRowMaterial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddRowMaschinen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddrowPersonen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddRowWiesen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents conVermerk As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' A ToolStripComboBox wraps a real ComboBox. Its ComboBox property exposes the hosted control
    ''' for members the wrapper does not pass through.
    ''' </summary>
    Friend WithEvents cboVermerk As System.Windows.Forms.ToolStripComboBox
    ''' <summary>
    ''' Checked is True for the Checked state and also, when ThreeState is on, for the Indeterminate
    ''' state. Only CheckState tells these two apart.
    ''' </summary>
    Friend WithEvents chkHl As System.Windows.Forms.CheckBox
    Friend WithEvents tsNeuberechnungHl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsNeuberechnungMenge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DelStandardWiesen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Typing in a ToolStripComboBox changes Text without changing SelectedIndex. A typed name and
    ''' a picked item therefore arrive through different properties.
    ''' </summary>
    Friend WithEvents conCboStandard As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents conCboPersonenStandard As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DelStandardPersonen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents conCboMaschinenStandard As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DelStandardMaschinen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents conCboMittelStandard As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DelStandardMittel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Despite the label-style prefix, this is a ToolStripMenuItem. It can raise Click and be
    ''' enabled, disabled or hidden like any other menu entry.
    ''' </summary>
    Friend WithEvents lblWiesenabschnittecon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblPersonencon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblMittelcon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Like lblWiesenabschnittecon, this is a menu item, not a Label. Its Text, Enabled and Visible
    ''' behave as on any ToolStripItem.
    ''' </summary>
    Friend WithEvents lblVermerkCon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblMaschinencon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdNeuberechnungHl As System.Windows.Forms.Button
    Friend WithEvents lblVonBis As System.Windows.Forms.Label
    ''' <summary>
    ''' VB identifiers may contain letters such as ä and ö, so this name is valid as written.
    ''' Handles clauses have to spell it with the same characters.
    ''' </summary>
    Friend WithEvents KeineGeräteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ToolStripMenuItem flips Checked on click only when CheckOnClick is True. Otherwise Checked
    ''' changes only when code sets it.
    ''' </summary>
    Friend WithEvents NurBehandlungenAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NurArbeitsbuchungenAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NurPlanungenAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NurErnteAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StundensummeAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' LL, llPFL and LLSpritz are three separate List &amp; Label instances. A setting made on one
    ''' of them is not seen by the other two.
    ''' </summary>
    Friend WithEvents LL As evrilix.ListLabel13.ListLabel
    Friend WithEvents NurDüngungenAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NurHerbizidbehAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike ToolStripMenuItem1, ToolStripMenuItem2 and ToolStripMenuItem4, which are separators,
    ''' this one is a clickable ToolStripMenuItem. The number in these names says nothing about the
    ''' type.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents conCboMaterialStandard As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cmdDesign As System.Windows.Forms.Button
    ''' <summary>
    ''' Alt-key access and menu merging follow the form's MainMenuStrip property. Declaring this
    ''' MenuStrip field does not set that property.
    ''' </summary>
    Friend WithEvents mnuBuchung As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DruckenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuchungLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PflanzenschutzanweisungDruckenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmddesignPFL As System.Windows.Forms.Button
    Friend WithEvents llPFL As evrilix.ListLabel13.ListLabel
    Friend WithEvents KeinEinsatzgrundInBuchungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KeineFlaecheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblsummaterialnr As System.Windows.Forms.Label
    Friend WithEvents lblsummittelnr As System.Windows.Forms.Label
    Friend WithEvents lblsummaschinennr As System.Windows.Forms.Label
    Friend WithEvents lblSumPersonennr As System.Windows.Forms.Label
    ''' <summary>
    ''' docMaterial, docPersonen and docVermerk each switch pages on their own. Selecting a page on
    ''' one of them does not change the others.
    ''' </summary>
    Friend WithEvents docVermerk As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tabAllgemein As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabVermerk As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tabSprühvermerk As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents lblKonzentration As System.Windows.Forms.Label
    Friend WithEvents cboVegetation As System.Windows.Forms.ComboBox
    Friend WithEvents lblVegetation As System.Windows.Forms.Label
    ''' <summary>
    ''' The Text of a ComboBox is a String even for numeric entries. CDbl("1,5") gives 1.5 under a
    ''' German culture but 15 under en-US, where the comma is a group separator.
    ''' </summary>
    Friend WithEvents cboKonzentration As System.Windows.Forms.ComboBox
    Friend WithEvents AuflistungBuchungenAusdruckenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdDesignListe As System.Windows.Forms.Button
    Friend WithEvents DoppelteWiesenabschnitteInBuchungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuchungenMitKonzentration1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' CheckedChanged fires only when Checked actually changes, whether from a user click or from
    ''' code. Assigning the value it already has raises nothing.
    ''' </summary>
    Friend WithEvents NoKontroll As System.Windows.Forms.CheckBox
    Friend WithEvents NurBuchungenMit0MHerbizidflächeAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MehrereEinsatzgründeProMittelBlattdüngerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZuMittelSpringenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZuDatumSpringenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZuKonzentrationSpringenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuchunslisteAktualisierenSortDatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Although its name has no type suffix, this is a ToolStripMenuItem. It raises Click and can
    ''' carry a check mark.
    ''' </summary>
    Friend WithEvents LetzteAbgabe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmddesignpflvip As System.Windows.Forms.Button
    Friend WithEvents NurBuchungenMit0MittelmengeInBuchungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LLSpritz As evrilix.ListLabel13.ListLabel
    Friend WithEvents KarenzzeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MitteleinsatzhäufigkeitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WirkstoffgruppeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NährstoffmengeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZugelasseneMittelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WirkstoffeinsatzhäufigkeitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NurDispenserAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxDosisHerbizdHaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxDosisPflProAnwendungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArbeitsauftragKleinDruckenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdDesignklein As System.Windows.Forms.Button
    ''' <summary>
    ''' Field order in the class has no effect on layout. Where a control appears depends on its
    ''' Parent, Dock setting and Z-order.
    ''' </summary>
    Friend WithEvents grdWiesen As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents BuchungaktualisierenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterZurücksetzenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Items added to a ToolStripComboBox are kept as Object and shown through ToString.
    ''' SelectedItem returns the added object itself, which may need a cast before use.
    ''' </summary>
    Friend WithEvents tscbowirkstoffe As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents NachWirkstoffeFilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscbowirkstoffgruppen As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents BuchungenNachWirkstoffgruppenFilternToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeueBuchungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PflanzenschutzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlattdüngungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HerbizidToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DüngungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuchungsvorlagenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tconcbobuchungstandard As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents VorlageErstellenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VorlageLadenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VorlageLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscbowiesen As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents BuchungnachWiesenfiltern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscboeinsatzgrund As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Buchungenancheinsatzgruendenfiltern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblbis As System.Windows.Forms.Label
    Friend WithEvents lblvon As System.Windows.Forms.Label
    Friend WithEvents tsZaehBluehErnteOeko As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsZaehlung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlühbeginnEndeErntebeginnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÖkologischeMassnahmenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErntegängeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DispenserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuchungenMitBienengefährlichenMittelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StickstoffeinsatzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A user click changes Checked only while AutoCheck is True. With AutoCheck False, only code
    ''' can change it.
    ''' </summary>
    Friend WithEvents chkGap As System.Windows.Forms.CheckBox
    Friend WithEvents BuchungenMitFlächenabweichungenZuDenStammdatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when the user confirms, and FileName is meaningful
    ''' only after that result. With Multiselect True, FileNames holds every chosen path.
    ''' </summary>
    Friend WithEvents openfile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents AlleBuchungenDesAktWirtschaftsjahresAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MaxDosisWirkstoffeHaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxDosisMittelhlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GlobalgapAktivierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdStandardhlha As System.Windows.Forms.Button
    Friend WithEvents ImportBuchungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblGesamthlKonz As System.Windows.Forms.Label
    Friend WithEvents KontrolleEinsatzgrundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MehrAls2MaschinenProGAPBuchungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportBuchungenAbgabeDatumVon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportBuchungenToolStripMenuItemVonDatum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AuszählungFürDieAktuelleBuchungErstellenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This ToolStripComboBox sits inside a ToolStrip or menu rather than directly on the form, so
    ''' it is reachable only while its owner is shown.
    ''' </summary>
    Friend WithEvents tscboAusbringungsmethode As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents BuchungenNachAusbringungsmethodeFilternToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents inaktiveWAB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuszählungFürDieAktuelleBuchungErstellenVOGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAutoHl As System.Windows.Forms.Button

    ''' <summary>
    ''' Dim at class level declares Private fields. These flags start as False for each new form
    ''' instance and last only as long as that instance.
    ''' </summary>
    Dim bEdit, bKontrolle, bMKontrolle, bMittelkontrolle As Boolean
    ''' <summary>
    ''' Like the flags above, this is a Private Boolean of one form instance. A value set in one
    ''' open frmBuchungen is not seen by another open instance.
    ''' </summary>
    Dim bDatumBuchung As Boolean
    ''' <summary>
    ''' In VB.NET, a Dim that lists several names before one As clause gives each name that type, so
    ''' all three names here are Boolean.
    ''' </summary>
    Dim bBuchungsnrHide, bBuchungVermerk, bMittelhinweise As Boolean
    ''' <summary>
    ''' As a Private field, it can be read or set only by code inside frmBuchungen. Other forms can
    ''' reach it only through members this class exposes.
    ''' </summary>
    Dim bKeineStandardPer_Mas As Boolean
    ''' <summary>
    ''' These String fields start as Nothing, not as text. Calling a member such as Length or Trim
    ''' on one before it is assigned throws a NullReferenceException. VB's = comparison and
    ''' String.IsNullOrEmpty both accept the unassigned value.
    ''' </summary>
    Dim sTagWitterung, sTagBuchungsart, sTagAusbringung, sTagVegetation As String
    ''' <summary>
    ''' Holding a date or time as a String makes comparisons textual. Under ordinal comparison
    ''' "10:00" sorts before "9:00", because "1" precedes "9".
    ''' </summary>
    Dim sTagDate, sTagUhrzeit As String
    ''' <summary>
    ''' Under Option Compare Binary, the default, = on Strings is case-sensitive, so "Neu" and "neu"
    ''' are different values for sStatus.
    ''' </summary>
    Dim sStatus As String
    ''' <summary>
    ''' Single keeps about seven significant digits, so a stored quantity can round. For example,
    ''' 1234.5678 comes back as about 1234.568.
    ''' </summary>
    Dim sngMittelEingabe As Single
    ''' <summary>
    ''' As a String, sSort accepts any text, and nothing in its type limits it to a fixed set of
    ''' values. An unexpected value surfaces only in code that reads it.
    ''' </summary>
    Dim sSort As String
    ''' <summary>
    ''' Date is a value type, so an unassigned dFixDate holds Date.MinValue rather than Nothing, and
    ''' IsNothing on it returns False. To detect an unset value, compare against Date.MinValue.
    ''' </summary>
    Dim dFixDate As Date

#Region "WEB-SERVICE-VARIABLEN"

#End Region

End Class
