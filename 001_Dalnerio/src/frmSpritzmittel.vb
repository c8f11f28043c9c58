' Sets up and guards a form for editing records. On load it restores the saved window position,
' makes its combo boxes show each item's Text, fills the lookup lists and runs the first searches
' with empty filters. On closing it can cancel the close, and on each activation it puts focus in
' the search box.
Imports System.Math
Imports Newtonsoft.Json
Imports C1.Win.C1FlexGrid
Imports Dalnerio.garvivo.betriebsheft

Partial Public Class frmSpritzmittel
    Inherits System.Windows.Forms.Form

#Region "Form Funktionen"
    Private Sub frmSpritzmittel_Activated(sender As System.Object, e As System.EventArgs) Handles Me.Activated

        txtSucheMittel.Focus()
    End Sub
    Private Sub frmSpritzmittel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The close is cancelled when Isedited returns False, yet the window position below is
        ' saved either way.
        If Isedited() = False Then
            e.Cancel = True
        End If
        SaveFormPos(Me)

    End Sub

    Private Sub frmSpritzmittel_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)
        chkAktivAnzeigen.Checked = True
        ' DisplayMember is set before LoadCombos fills the lists, so the items show their Text
        ' from the start.
        cboEinheit.DisplayMember = "Text"
        cboGiftklasse.DisplayMember = "Text"
        cbohersteller.DisplayMember = "Text"
        cboZuordnung.DisplayMember = "Text"
        cboMittelInsert.DisplayMember = "Text"
        cboDuengerInsert.DisplayMember = "Text"
        cbomittelart.DisplayMember = "Text"
        cboPflArt.DisplayMember = "Text"
        cboZulassungsStatus.DisplayMember = "Text"
        cboVerwendung.DisplayMember = "text"
        cboWirkstoffgruppe.DisplayMember = "Text"
        tsCboWirkstoffgruppen.ComboBox.DisplayMember = "Text"
        tscbowirkstoffe.ComboBox.DisplayMember = "Text"
        LoadCombos()
        FindWirkstoffe("")
        FindWirkstoffgruppen("")
        FindEinsatzgruende()

        docMittelExtras.SelectedIndex = 0
        ' The main panel begins disabled, and the initial FindMittel search runs only after all
        ' lookups are loaded.
        panmain.Enabled = False
        FindMittel("")
    End Sub
#End Region
End Class
