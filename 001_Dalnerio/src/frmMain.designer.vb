<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tsmenu As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBeenden As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBuchungen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbWJahr As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsStammdaten As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents VermarktungsbetriebToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KulturKloneSortenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PersonenTaetigkeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaschienenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EinheitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpritzmittelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuengerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBetriebsmappe As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents WiesenAbschnitteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaterialToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsTools As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents GlobalGapSpritzheftToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WartungspläneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErnteBlühbeginnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÖkologischeMassnahmenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuanpflanzungRodungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualifikationsnachweisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProgrammaktivierungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinstellungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsLagerverwaltung As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents LagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WareneinkaufToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsAuswertungen As System.Windows.Forms.ToolStripButton
    Friend WithEvents AuszählungenDigitalesSpritzheftToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StammdatenHerunterladenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsLieferscheine As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ErntelieferscheineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VersteigerungslieferscheineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsright As System.Windows.Forms.ToolStrip
    Friend WithEvents mnupdatekontrolle As System.Windows.Forms.ToolStripButton
    Friend WithEvents menuSepUpdates As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDatensicherung As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSepBackup As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFernwartung As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSepFernwartung As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDuenger As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSepKalender As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBuchungPFL As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSepPFL As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mainTimer As System.Windows.Forms.Timer
    Friend WithEvents mnnBuchungDuengen As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSepDuengen As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNewEntry As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSepBuchung As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsKosten As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents KostenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErlöseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DüngeplanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents notDalnerio As System.Windows.Forms.NotifyIcon
    Friend WithEvents conMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Dalnerio20BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Dalnerio20InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Dalnerio20UpdatekontrolleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Dalnerio20OnlinesicherungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EndabrechnungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuchungDuengen As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuBuchungHerbizid As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSepHerbizid As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MateriallagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BewässerungsUndNiederschlagsmengenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartassistentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents openDB As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuKatasterdaten As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSepKataster As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BuchungsvorlagenVerwendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGlobalGapDruck As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KalenderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenbankenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WiesenabschnittsgruppenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErntegängeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenbankupdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenbankUploadFürKontrolleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenbankDownloadNachKontrolleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDownload As System.Windows.Forms.ToolStripButton
    Friend WithEvents BewässerungDigitalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeregnungsanlageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
