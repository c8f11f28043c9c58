' Lets the user search persons by a surname fragment, list the matches in a grid and load the
' chosen person into the edit controls. The search button calls findpersonen, which fills the grid
' and passes the requested row's code to LoadPersonen. Moving to another grid row loads that
' person the same way. The save button calls savePerson and changes the caption, which the next
' search resets. The form-level flags bSave and bEdit and the shared connection conn tie these
' steps together.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Util
Imports C1.Win.C1FlexGrid
Imports ADODB
Imports System.Math
Imports System.IO.Path
Imports Microsoft.VisualBasic.FileIO
Imports Dalnerio.garvivo.betriebsheft


Partial Public Class frmPersonen_Taetigkeiten
    Inherits System.Windows.Forms.Form

    Private WithEvents sGARVIVOSoapDaten As New XWSNutriExchangeService


    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()

    End Sub

    Private Sub cmdSuchePersonen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSuchePersonen.Click

        ' The search stops here when Isedited returns False, before the grid or caption change.
        If Isedited() = False Then Exit Sub
        ' Passing 0 makes findpersonen load the first match rather than a specific row.
        If bSave = False Then findpersonen(0)

        fPersonen.Text = "Personen-Arbeiter / Tätigkeiten"
        bSave = False
    End Sub

    Private Sub findpersonen(ByVal row As Integer)

        Dim rsP As New ADODB.Recordset
        Dim index As Integer
        index = 1
        Dim sAktiv As String = ""
        ' sAktiv is concatenated into the SQL text rather than bound, but it can only hold one of
        ' three fixed literals. Unchecked gives 0; checked gives -1 when sAccess is 1, otherwise
        ' 1.
        If chkAktivAnzeigen.Checked = False Then
            sAktiv = "0"
        ElseIf chkAktivAnzeigen.Checked = True Then

            If sAccess = 1 Then
                sAktiv = "-1"

            Else
                sAktiv = "1"
            End If
        End If


        ' Cutting the grid to its header row means the first appended match lands at index 1.
        grdPersonenSuche.Rows.Count = 1
        Dim cmdP As New ADODB.Command
        cmdP.ActiveConnection = conn
        cmdP.CommandText = "SELECT * FROM personen WHERE Nachname LIKE ? and aktiv =" & sAktiv & " order by Nachname"
        ' The surrounding wildcards match the text anywhere in the surname, so "mai" finds
        ' "Hermaier". An empty box gives "%%", which matches every surname with the selected aktiv
        ' value.
        Dim sSuche As String = "%" & txtSuchePersonen.Text & "%"
        ' Math.Max keeps the declared parameter size at least 1. Here the two wildcards already
        ' make the length at least 2.
        cmdP.Parameters.Append(cmdP.CreateParameter("Nachname", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sSuche)), sSuche))
        ' The loop only reads forward, so a forward-only, read-only cursor is all it needs.
        rsP.Open(cmdP, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' EOF and BOF both False means at least one record matched.
        If rsP.EOF = False And rsP.BOF = False Then
            Do While rsP.EOF = False
                grdPersonenSuche.AddItem("")
                grdPersonenSuche(index, 0) = IstNull(rsP.Fields("Code").Value)
                grdPersonenSuche(index, 1) = IstNull(rsP.Fields("Nachname").Value)
                grdPersonenSuche(index, 2) = IstNull(rsP.Fields("Vorname").Value)
                rsP.MoveNext()
                index = index + 1
            Loop

            ' A positive row reloads that grid row. Otherwise the first data row, index 1, is
            ' loaded.
            If row > 0 Then
                Call LoadPersonen(grdPersonenSuche(row, 0))
            Else
                Call LoadPersonen(grdPersonenSuche(1, 0))
            End If

        Else
            ' With no match the edit fields are cleared and the panel is disabled, so no stale
            ' person stays editable.
            clearfieldspersonen()
            panmain.Enabled = False
        End If

        rsP.Close()
        grdPersonenSuche.Focus()
        ' Rows.Count - 1 is the number of data rows. With one match or none, no explicit selection
        ' is made.
        If grdPersonenSuche.Rows.Count - 1 <= 1 Then
            Exit Sub
        End If
        If row > 0 Then grdPersonenSuche.Select(row, 2)

    End Sub

    ''' <summary>
    ''' Enables the panel and clears it, then looks up a single person by Code and copies each
    ''' column into its control. Each value is written to the control and also handed to SetText or
    ''' SetTextBoolean. If no record matches, the fields stay cleared. bEdit is reset only after
    ''' every control has been assigned.
    ''' </summary>
    Private Sub LoadPersonen(ByVal sCode As String)

        panmain.Enabled = True
        clearfieldspersonen()
        Dim rsP As New ADODB.Recordset
        Dim cmdP As New ADODB.Command
        cmdP.ActiveConnection = conn
        cmdP.CommandText = "SELECT * FROM personen WHERE Code = ?"
        ' Appending "" turns a Nothing code into an empty string, and Math.Max keeps the parameter
        ' size at 1 even when the code is empty.
        cmdP.Parameters.Append(cmdP.CreateParameter("Code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sCode)), sCode & ""))
        rsP.Open(cmdP, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If rsP.EOF = False And rsP.BOF = False Then
            lblpersonencode.Text = IstNull(rsP.Fields("Code").Value)
            txtNachname.Text = IstNull(rsP.Fields("Nachname").Value)
            SetText(txtNachname, IstNull(rsP.Fields("Nachname").Value))

            txtVorname.Text = IstNull(rsP.Fields("Vorname").Value)
            SetText(txtVorname, IstNull(rsP.Fields("Vorname").Value))

            ' The group is chosen through FindInCombo rather than by assigning Text directly.
            FindInCombo(cboGruppe, IstNull(rsP.Fields("gruppe").Value))

            chkAktivPersonen.Checked = IstNullB(rsP.Fields("aktiv").Value)
            SetTextBoolean(chkAktivPersonen, IstNullB(rsP.Fields("aktiv").Value))
            txtStrasse.Text = IstNull(rsP.Fields("Strasse").Value)
            SetText(txtStrasse, IstNull(rsP.Fields("Strasse").Value))

            txtKuerzel.Text = IstNull(rsP.Fields("kuerzel").Value)
            SetText(txtKuerzel, IstNull(rsP.Fields("kuerzel").Value))

            txtPlz.Text = IstNull(rsP.Fields("Plz").Value)
            SetText(txtPlz, IstNull(rsP.Fields("Plz").Value))

            txtOrt.Text = IstNull(rsP.Fields("ort").Value)
            SetText(txtOrt, IstNull(rsP.Fields("ort").Value))

            txtSteuernr.Text = IstNull(rsP.Fields("steuernr").Value)
            SetText(txtSteuernr, IstNull(rsP.Fields("steuernr").Value))

            txtIva.Text = IstNull(rsP.Fields("mwstr").Value) 'mwstr
            SetText(txtIva, IstNull(rsP.Fields("mwstr").Value))

            txtLand.Text = IstNull(rsP.Fields("land").Value)
            SetText(txtLand, IstNull(rsP.Fields("land").Value))

            txtTel.Text = IstNull(rsP.Fields("tel").Value)
            SetText(txtTel, IstNull(rsP.Fields("tel").Value))

            txtFax.Text = IstNull(rsP.Fields("fax").Value)
            SetText(txtFax, IstNull(rsP.Fields("fax").Value))

            txtGeburtsort.Text = IstNull(rsP.Fields("geburtsort").Value)
            SetText(txtGeburtsort, IstNull(rsP.Fields("geburtsort").Value))

            txtGeburtsdatum.Text = IstNull(rsP.Fields("geburtsdatum").Value)
            SetText(txtGeburtsdatum, IstNull(rsP.Fields("geburtsdatum").Value))

            txtAusweisnr.Text = IstNull(rsP.Fields("ausweisnr").Value)
            SetText(txtAusweisnr, IstNull(rsP.Fields("ausweisnr").Value))

            txtMobil.Text = IstNull(rsP.Fields("mobil").Value)
            SetText(txtMobil, IstNull(rsP.Fields("mobil").Value))

            txtemail.Text = IstNull(rsP.Fields("email").Value)
            SetText(txtemail, IstNull(rsP.Fields("email").Value))

            txtVCode.Text = IstNull(rsP.Fields("verbandcode").Value)
            SetText(txtVCode, IstNull(rsP.Fields("verbandcode").Value))

            chkPersonenStd.Checked = IstNullB(rsP.Fields("standard").Value)
            SetTextBoolean(chkPersonenStd, IstNullB(rsP.Fields("standard").Value))
        End If
        rsP.Close()
        bEdit = False
    End Sub

    Private Sub grdPersonenSuche_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdPersonenSuche.AfterRowColChange
        ' Row 0 is the header row, so only moves onto a data row load a person. Column 0 holds the
        ' code that findpersonen stored.
        If grdPersonenSuche.Row > 0 Then LoadPersonen(grdPersonenSuche(grdPersonenSuche.Row, 0))
    End Sub

    Private Sub cmdSavePersonen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSavePersonen.Click

        Dim row As Integer = 0
        row = grdPersonenSuche.Row
        Call savePerson()

        ' The caption keeps this save message until the next search sets it back to the plain
        ' title.
        fPersonen.Text = "Personen-Arbeiter / Tätigkeiten - Speichern erfolgreich"

    End Sub


End Class
