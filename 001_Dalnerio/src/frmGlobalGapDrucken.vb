Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit Dispose, when disposing is True.
        ' When it is False they are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        ' This runs after the base disposal and outside the disposing check, so the entry is
        ' removed even when Dispose is reached with disposing False. The string must stay equal to
        ' the key under which this form is held in fForms.
        If fForms.Contains("frmGlobalGapDrucken") Then fForms.Remove("frmGlobalGapDrucken")
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents AnpassenRefFlächeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerbandcodeGeräteInBuchungAnpassenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdDesignMittelzulassung As System.Windows.Forms.Button
    Friend WithEvents cmdEthrel As System.Windows.Forms.Button
    Friend WithEvents cmdDesignEthrel As System.Windows.Forms.Button
    Friend WithEvents cmdSterol As System.Windows.Forms.Button
    Friend WithEvents cmdDesignSterol As System.Windows.Forms.Button
    Friend WithEvents AustauschMaschinenInBuchungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboMittelWirkstoffAnzeige As System.Windows.Forms.ComboBox
    Friend WithEvents lblMittelWirkstoffAnzeige As System.Windows.Forms.Label
    Friend WithEvents chkTestsystemVOG As System.Windows.Forms.CheckBox
    Friend WithEvents AustauschMaschinenInBuchungStandardwertVorherInMaschinenFestlegenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblAbgabeTyp As Label
    Friend WithEvents cboAbgabetyp As ComboBox
    Friend WithEvents dtErsteAbgabe As DateTimePicker
    Friend WithEvents lblersteabgabe As Label
    Friend WithEvents chkJsonImport As CheckBox
    Friend WithEvents cmdWarmup As Button
    Friend WithEvents chkveg As CheckBox
    Friend WithEvents cmdGetAbgabe As Button
    Friend WithEvents AnzeigenButtonFürAbholenVOGAbgabeToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' Dim at class level makes these fields Private. This reader is shared by every method of the
    ''' form, so a reader left open here stays open until some method closes it.
    ''' </summary>
    Dim MyDataReader As System.Data.OleDb.OleDbDataReader

    ''' <summary>
    ''' Both dates hold Date.MinValue (1 January 0001) until they are set. Code that reads them
    ''' earlier gets that value, not an error.
    ''' </summary>
    Dim dStartdate As Date
    Dim dEnddate As Date

    Dim beinsatzgrundduengung As Boolean


    ''' <summary>
    ''' All of these flags start False until code sets them.
    ''' </summary>
    Dim bDesigner As Boolean
    Dim bEinstellungenNDF As Boolean

    ''' <summary>
    ''' Filled by FillDicWab and FillDicMittel before sending: area and name of each section (keyed
    ''' as in massnahmeschicken), maximum amount per ha and name of each product (Zulassungsnr).
    ''' dictionaryCheck gets one entry per product and section of the bookings sent.
    ''' </summary>
    Dim dicWab As New Dictionary(Of String, Single)
    Dim dicWabExt As New Dictionary(Of String, String)
    Dim dicMittel As New Dictionary(Of String, Single)
    Dim dicMittelExt As New Dictionary(Of String, String)
    Dim dictionaryCheck As New Dictionary(Of String, Single)


End Class
