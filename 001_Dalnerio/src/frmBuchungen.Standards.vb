' Keeps reusable template bookings in the standardbuchung table and moves them between that table
' and the form's work grids. A template is a set of rows sharing one Code, which the shown save
' handlers make as a fresh GUID, and one Bezeichnung. A Typ value (W, P, MA, PFL or M) says which
' grid or combo box the template belongs to. Each context menu's Opening handler refills its combo
' box with one entry per template and selects the blank first entry. Load handlers clear the
' matching grid and copy the chosen template's rows into it; delete handlers remove every row with
' the chosen code and refill the combo box. Save routines read grid rows from row 1 and stop at
' the first row whose column 1 is empty; all queries use the shared connection conn.
Option Explicit On
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Partial Public Class frmBuchungen
    Inherits System.Windows.Forms.Form

#Region "Wiesenarbeiten"

    ''' <summary>
    ''' Appends one standardbuchung row for each filled grid row; every row gets the same Gcode,
    ''' sBez, typ and gruppe, so the rows can later be found together by code. The Arbeit field
    ''' holds the data of the item chosen in cboBuchungsart, or an empty string when nothing is
    ''' chosen.
    ''' </summary>
    Private Sub speichernstandardwiesen(sBez As String, Gcode As String, typ As String, gruppe As String)
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        Dim sar As String = ""
        ' Index 0 is the blank entry and -1 means no selection, so only a real choice sets the
        ' Arbeit value.
        If cboBuchungsart.SelectedIndex > 0 Then
            Dim myt As mytxtItem
            myt = CType(cboBuchungsart.SelectedItem, mytxtItem)
            sar = myt.mysData
        Else
            sar = ""
        End If

        ' The whole table is opened only to get an updatable recordset for AddNew; no row is read
        ' from it.
        rs.Open("Select * from standardbuchung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For i = 1 To grdWiesen.Rows.Count - 1
            ' Row 0 is the grid header, so data starts at row 1. The loop stops at the first empty
            ' column 1, so rows below a gap are not saved.
            If grdWiesen(i, 1) = "" Then Exit For
            rs.AddNew()
            rs.Fields("Code").Value = Gcode
            rs.Fields("Bezeichnung").Value = sBez
            rs.Fields("Typ").Value = typ
            rs.Fields("Gruppe").Value = gruppe
            rs.Fields("stcode").Value = grdWiesen(i, 1)
            rs.Fields("flaeche").Value = grdWiesen(i, 2)
            rs.Fields("herbizidflaeche").Value = grdWiesen(i, 3)
            rs.Fields("Kultur").Value = grdWiesen(i, 4)
            rs.Fields("anzahl").Value = grdWiesen(i, 5)
            rs.Fields("Arbeit").Value = sar
            ' Each new row is written before the next AddNew starts another one.
            rs.Update()
        Next i
        rs.Close()
    End Sub

    ''' <summary>
    ''' The list is rebuilt every time the menu opens, so templates saved or deleted since the last
    ''' opening show up. Selecting index 0 leaves the blank entry selected, so load and delete need
    ''' an explicit choice.
    ''' </summary>
    Private Sub ctxWiesen_Opening(sender As Object, e As CancelEventArgs) Handles ctxWiesen.Opening
        ConLoadStandardWiesen()
        conCboStandard.ComboBox.SelectedIndex = 0
    End Sub

    Private Sub StandardLadenWiesen_Click(sender As Object, e As EventArgs) Handles StandardLadenWiesen.Click
        'ausgewählte Standardbuchung laden
        Dim sCode As String = ""

        ' Only an index above 0 refers to a real template item whose data is the template code.
        If conCboStandard.ComboBox.SelectedIndex > 0 Then
            Dim myt As mytxtItem
            myt = CType(conCboStandard.ComboBox.SelectedItem, mytxtItem)
            sCode = myt.mysData
        Else
            sCode = ""
        End If

        ' An empty code means the blank entry or nothing is chosen; the grid is then left as it
        ' is.
        If sCode = "" Then
            MsgBox("Es wurde keine Standardbuchung ausgewählt !", MsgBoxStyle.Information, "Auswahl")
        Else
            ladenstandardwiesen(sCode, "W", "")
        End If
    End Sub

    ''' <summary>
    ''' Replaces the meadow grid contents with the rows of one template, matched by both code and
    ''' typ. After loading, the derived column is filled and the grid totals are recalculated.
    ''' </summary>
    Public Sub ladenstandardwiesen(scode As String, typ As String, gruppe As String)
        Dim i As Integer
        Dim rs As New ADODB.Recordset

        ' Grid row 0 is the header, so loaded rows start at row 1. Setting the row count to 1
        ' below drops all previous data rows.
        i = 1
        'Grid leeren
        grdWiesen.Rows.Count = 1
        'Standardbuchung laden
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "Select * from standardbuchung where code = ? and typ = ?"
        ' If(scode, "") passes an empty string instead of Nothing, so the parameter always has a
        ' string value of at most 255 characters.
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(scode, "")))
        cmd.Parameters.Append(cmd.CreateParameter("typ", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(typ, "")))
        rs.Open(cmd, Type.Missing, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' EOF and BOF both false means at least one row. The Do ... Loop Until body runs before
        ' its test, so it needs this guard against an empty result.
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdWiesen.AddItem("")
                ' Each loaded row gets a new GUID in column 0, so loading the same template twice
                ' gives rows with different ids.
                grdWiesen(i, 0) = CreateGUID()
                grdWiesen(i, 1) = rs.Fields("stcode").Value
                grdWiesen(i, 2) = rs.Fields("flaeche").Value
                grdWiesen(i, 3) = rs.Fields("herbizidflaeche").Value
                grdWiesen(i, 4) = rs.Fields("kultur").Value
                grdWiesen(i, 5) = rs.Fields("anzahl").Value
                ' Column 6 is anzahl divided by flaeche, times 10000. For example, flaeche 2500
                ' and anzahl 5 give 5 / 2500 * 10000 = 20. The value is skipped when flaeche is 0,
                ' which avoids dividing by zero.
                If grdWiesen(i, 2) <> 0 Then grdWiesen(i, 6) = (grdWiesen(i, 5) / grdWiesen(i, 2)) * 10000
                ' AddDelPic gets column 7, the column right after the computed value.
                AddDelPic(grdWiesen, i, 7)
                i = i + 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
        ' CalcWiesen runs even when no rows were found, so anything it computes matches the now
        ' empty or refilled grid.
        CalcWiesen()
    End Sub

    ''' <summary>
    ''' Fills the meadow template list with one entry per distinct pair of Bezeichnung and Code
    ''' among W rows. The GROUP BY folds the many rows of one template into a single entry, sorted
    ''' by name. Each item shows the Bezeichnung and carries the Code in mysData, which the load and
    ''' delete handlers read.
    ''' </summary>
    Private Sub ConLoadStandardWiesen()
        Dim rs As New ADODB.Recordset
        Dim sQuery As String = ""
        sQuery = "SELECT standardbuchung.Code, Standardbuchung.Bezeichnung"
        sQuery = sQuery & " FROM standardbuchung"
        sQuery = sQuery & " where (standardbuchung.typ ='W')"
        sQuery = sQuery & " GROUP BY standardbuchung.bezeichnung, standardbuchung.code"
        sQuery = sQuery & " ORDER BY standardbuchung.bezeichnung"

        conCboStandard.ComboBox.Items.Clear()
        ' The blank first item is what SelectedIndex 0 refers to everywhere in this code, so it
        ' must stay at index 0.
        conCboStandard.ComboBox.Items.Add("")
        rs.Open(sQuery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                conCboStandard.ComboBox.Items.Add(New mytxtItem(rs.Fields("bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Same list building as for meadow templates, but for Typ P rows and the person combo box.
    ''' </summary>
    Private Sub ConLoadStandardPersonen()
        Dim rs As New ADODB.Recordset
        Dim sQuery As String = ""
        sQuery = "SELECT standardbuchung.Code, Standardbuchung.Bezeichnung"
        sQuery = sQuery & " FROM standardbuchung"
        sQuery = sQuery & " where (standardbuchung.typ ='P')"
        sQuery = sQuery & " GROUP BY standardbuchung.bezeichnung, standardbuchung.code"
        sQuery = sQuery & " ORDER BY standardbuchung.bezeichnung"

        conCboPersonenStandard.ComboBox.Items.Clear()
        conCboPersonenStandard.ComboBox.Items.Add("")
        rs.Open(sQuery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                conCboPersonenStandard.ComboBox.Items.Add(New mytxtItem(rs.Fields("bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Same list building for Typ MA rows and the machine combo box.
    ''' </summary>
    Private Sub ConLoadStandardMaschinen()
        Dim rs As New ADODB.Recordset
        Dim sQuery As String = ""
        sQuery = "SELECT standardbuchung.Code, Standardbuchung.Bezeichnung"
        sQuery = sQuery & " FROM standardbuchung"
        sQuery = sQuery & " where (standardbuchung.typ ='MA')"
        sQuery = sQuery & " GROUP BY standardbuchung.bezeichnung, standardbuchung.code"
        sQuery = sQuery & " ORDER BY standardbuchung.bezeichnung"

        conCboMaschinenStandard.ComboBox.Items.Clear()
        conCboMaschinenStandard.ComboBox.Items.Add("")
        rs.Open(sQuery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                conCboMaschinenStandard.ComboBox.Items.Add(New mytxtItem(rs.Fields("bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Same list building for Typ PFL rows and the combo box opened by the Mittel context menu.
    ''' </summary>
    Private Sub ConLoadStandardMittel()
        Dim rs As New ADODB.Recordset
        Dim sQuery As String = ""
        sQuery = "SELECT standardbuchung.Code, Standardbuchung.Bezeichnung"
        sQuery = sQuery & " FROM standardbuchung"
        sQuery = sQuery & " where (standardbuchung.typ ='PFL')"
        sQuery = sQuery & " GROUP BY standardbuchung.bezeichnung, standardbuchung.code"
        sQuery = sQuery & " ORDER BY standardbuchung.bezeichnung"

        conCboMittelStandard.ComboBox.Items.Clear()
        conCboMittelStandard.ComboBox.Items.Add("")
        rs.Open(sQuery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                conCboMittelStandard.ComboBox.Items.Add(New mytxtItem(rs.Fields("bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Same list building for Typ M rows and the material combo box.
    ''' </summary>
    Private Sub ConLoadStandardMaterial()
        Dim rs As New ADODB.Recordset
        Dim sQuery As String = ""
        sQuery = "SELECT standardbuchung.Code, Standardbuchung.Bezeichnung"
        sQuery = sQuery & " FROM standardbuchung"
        sQuery = sQuery & " where (standardbuchung.typ ='M')"
        sQuery = sQuery & " GROUP BY standardbuchung.bezeichnung, standardbuchung.code"
        sQuery = sQuery & " ORDER BY standardbuchung.bezeichnung"

        conCboMaterialStandard.ComboBox.Items.Clear()
        conCboMaterialStandard.ComboBox.Items.Add("")
        rs.Open(sQuery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                conCboMaterialStandard.ComboBox.Items.Add(New mytxtItem(rs.Fields("bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Unlike the other list builders, this one filters on Gruppe = 'B', not Typ. It therefore
    ''' lists templates of any type whose rows carry that group value.
    ''' </summary>
    Private Sub ConLoadStandardBuchung()
        Dim rs As New ADODB.Recordset
        Dim sQuery As String = ""
        sQuery = "SELECT standardbuchung.Code, Standardbuchung.Bezeichnung"
        sQuery = sQuery & " FROM standardbuchung"
        sQuery = sQuery & " where (standardbuchung.Gruppe ='B')"
        sQuery = sQuery & " GROUP BY standardbuchung.bezeichnung, standardbuchung.code"
        sQuery = sQuery & " ORDER BY standardbuchung.bezeichnung"

        tconcbobuchungstandard.ComboBox.Items.Clear()
        tconcbobuchungstandard.ComboBox.Items.Add("")
        rs.Open(sQuery, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rs.EOF = False And rs.BOF = False Then
            Do
                tconcbobuchungstandard.ComboBox.Items.Add(New mytxtItem(rs.Fields("bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Deletes the chosen meadow template without asking first; with nothing chosen it returns
    ''' silently.
    ''' </summary>
    Private Sub DelStandardWiesen_Click(sender As Object, e As EventArgs) Handles DelStandardWiesen.Click
        'ausgewählte Standardbuchung löschen
        Dim sCode As String = ""
        Dim myt As mytxtItem

        If conCboStandard.ComboBox.SelectedIndex > 0 Then
            myt = CType(conCboStandard.ComboBox.SelectedItem, mytxtItem)
            sCode = myt.mysData
        Else
            Exit Sub
        End If

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        ' The delete matches on code only, not typ. Every row carrying this code is removed,
        ' whatever its type.
        cmd.CommandText = "Delete * from standardbuchung where code = ?"
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sCode, "")))
        cmd.Execute()
        MsgBox("Standardbuchung " & myt.mysShowText & " erfolgreich gelöscht !", MsgBoxStyle.Information, "Standard löschen")
        ' Reloading the list removes the deleted template from the choices.
        ConLoadStandardWiesen()

    End Sub


#End Region


#Region "Buchungen - Personen"

    ''' <summary>
    ''' Rebuilds the person template list on each opening and leaves the blank entry selected.
    ''' </summary>
    Private Sub ctxPersonen_Opening(sender As Object, e As CancelEventArgs) Handles ctxPersonen.Opening
        ConLoadStandardPersonen()
        conCboPersonenStandard.ComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Reads the template code from the chosen person item. The blank entry or no selection only
    ''' shows a notice.
    ''' </summary>
    Private Sub LoadStandardPersonen_Click(sender As Object, e As EventArgs) Handles LoadStandardPersonen.Click
        Dim sCode As String = ""

        If conCboPersonenStandard.ComboBox.SelectedIndex > 0 Then
            Dim myt As mytxtItem
            myt = CType(conCboPersonenStandard.ComboBox.SelectedItem, mytxtItem)
            sCode = myt.mysData
        Else
            sCode = ""
        End If

        If sCode = "" Then
            MsgBox("Es wurde keine Standardbuchung ausgewählt !", MsgBoxStyle.Information, "Auswahl")
        Else
            ladenstandardpersonen(sCode, "P", "")
        End If
    End Sub

    ''' <summary>
    ''' Replaces the person grid contents with one template's rows: stcode goes to column 1, anzahl
    ''' to column 3, and the reason to column 4. Column 2 is not set here.
    ''' </summary>
    Public Sub ladenstandardpersonen(scode As String, typ As String, gruppe As String)
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        Dim sGrund As String = ""
        i = 1
        'Grid leeren
        grdPersonen.Rows.Count = 1
        'Standardbuchung laden
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "Select * from standardbuchung where code = ? and typ = ?"
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(scode, "")))
        cmd.Parameters.Append(cmd.CreateParameter("typ", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(typ, "")))
        rs.Open(cmd, Type.Missing, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                ' The reason is read once per row, so the check below can compare it before it
                ' goes into the grid.
                sGrund = IstNull(rs.Fields("einsatzgrund").Value)
                grdPersonen.AddItem("")
                grdPersonen(i, 0) = CreateGUID()
                grdPersonen(i, 1) = rs.Fields("stcode").Value
                grdPersonen(i, 3) = rs.Fields("anzahl").Value
                ' A stored "0" leaves column 4 empty instead of showing 0.
                If sGrund <> "0" Then grdPersonen(i, 4) = sGrund
                ' For the person grid, AddDelPic gets column 6.
                AddDelPic(grdPersonen, i, 6)
                i = i + 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Saves the current person rows as a new template under a newly made GUID code. A grid with
    ''' fewer than two rows holds only the header, so the save is refused.
    ''' </summary>
    Private Sub SaveStandardPersonen_Click(sender As Object, e As EventArgs) Handles SaveStandardPersonen.Click
        Dim sBezeichnung As String = ""
        'nur speichern wenn es zeilen gibt
        Dim sid As String
        sid = CreateGUID()

        If grdPersonen.Rows.Count < 2 Then
            MsgBox("Bevor Sie eine Standardbuchung speichern können, müssen zuerst Personen eingetragen werden !", MsgBoxStyle.Information, "Standard Speichern")
            Exit Sub
        End If
        'eingabe einer bezeichnung
        sBezeichnung = InputBox("Bitte geben Sie eine Bezeichnung für die Standardbuchung ein ?", "Bezeichnung für Standardbuchung")
        ' InputBox returns an empty string when the user cancels or enters nothing, and both cases
        ' end the save.
        If sBezeichnung = "" Then
            Exit Sub
        End If
        speichernstandardpersonen(sBezeichnung, sid, "P", "")
    End Sub

    ''' <summary>
    ''' Writes stcode, anzahl and reason for each filled person row. It stops at the first row with
    ''' an empty column 1, like the meadow save.
    ''' </summary>
    Private Sub speichernstandardpersonen(sBez As String, Gcode As String, typ As String, gruppe As String)
        'Standardbuchung speichern
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        rs.Open("Select * from standardbuchung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For i = 1 To grdPersonen.Rows.Count - 1
            If grdPersonen(i, 1) = "" Then Exit For
            rs.AddNew()
            rs.Fields("Code").Value = Gcode
            rs.Fields("Bezeichnung").Value = sBez
            rs.Fields("Typ").Value = typ
            rs.Fields("Gruppe").Value = gruppe
            rs.Fields("stcode").Value = grdPersonen(i, 1)
            rs.Fields("anzahl").Value = grdPersonen(i, 3)
            ' The reason column is passed through IstNull before it is stored in einsatzgrund.
            rs.Fields("einsatzgrund").Value = IstNull(grdPersonen(i, 4))
            rs.Update()
        Next i
        rs.Close()
    End Sub

    ''' <summary>
    ''' Removes every row with the chosen person template's code, shows a confirmation and refreshes
    ''' the list. With nothing chosen it returns silently.
    ''' </summary>
    Private Sub DelStandardPersonen_Click(sender As Object, e As EventArgs) Handles DelStandardPersonen.Click
        'ausgewählte Standardbuchung löschen
        Dim sCode As String = ""
        Dim myt As mytxtItem

        If conCboPersonenStandard.ComboBox.SelectedIndex > 0 Then
            myt = CType(conCboPersonenStandard.ComboBox.SelectedItem, mytxtItem)
            sCode = myt.mysData
        Else
            Exit Sub
        End If

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "Delete * from standardbuchung where code = ?"
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sCode, "")))
        cmd.Execute()
        MsgBox("Standardbuchung " & myt.mysShowText & " erfolgreich gelöscht !", MsgBoxStyle.Information, "Standard löschen")
        ConLoadStandardPersonen()
    End Sub

#End Region

#Region "Buchungen - Maschinen"

    ''' <summary>
    ''' Rebuilds the machine template list on each opening and selects the blank entry.
    ''' </summary>
    Private Sub ctxMaschinen_Opening(sender As Object, e As CancelEventArgs) Handles ctxMaschinen.Opening
        ConLoadStandardMaschinen()
        conCboMaschinenStandard.ComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Saves the machine rows as a new MA template under a new GUID code, once at least one data
    ''' row exists and a name was entered.
    ''' </summary>
    Private Sub SaveStandardMaschinen_Click(sender As Object, e As EventArgs) Handles SaveStandardMaschinen.Click
        Dim sBezeichnung As String = ""
        'nur speichern wenn es zeilen gibt
        Dim sid As String
        sid = CreateGUID()

        If grdMaschinen.Rows.Count < 2 Then
            MsgBox("Bevor Sie eine Standardbuchung speichern können, müssen zuerst Maschinen eingetragen werden !", MsgBoxStyle.Information, "Standard Speichern")
            Exit Sub
        End If
        'eingabe einer bezeichnung
        sBezeichnung = InputBox("Bitte geben Sie eine Bezeichnung für die Standardbuchung ein ?", "Bezeichnung für Standardbuchung")
        If sBezeichnung = "" Then
            Exit Sub
        End If
        speichernstandardmaschinen(sBezeichnung, sid, "MA", "")
    End Sub

    ''' <summary>
    ''' Stores only stcode from column 1 and anzahl from column 3 for each filled machine row, along
    ''' with the shared template fields.
    ''' </summary>
    Private Sub speichernstandardmaschinen(sBez As String, gcode As String, typ As String, gruppe As String)
        'Standardbuchung speichern
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        rs.Open("Select * from standardbuchung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        For i = 1 To grdMaschinen.Rows.Count - 1
            ' Saving stops at the first row whose column 1 is empty.
            If grdMaschinen(i, 1) = "" Then Exit For
            rs.AddNew()
            rs.Fields("Code").Value = gcode
            rs.Fields("Bezeichnung").Value = sBez
            rs.Fields("Typ").Value = typ
            rs.Fields("Gruppe").Value = gruppe
            rs.Fields("stcode").Value = grdMaschinen(i, 1)
            rs.Fields("anzahl").Value = grdMaschinen(i, 3)
            rs.Update()
        Next i
        rs.Close()
    End Sub

    ''' <summary>
    ''' Loads the chosen machine template into the machine grid, or shows a notice when the blank
    ''' entry is selected.
    ''' </summary>
    Private Sub LoadStandardMaschinen_Click(sender As Object, e As EventArgs) Handles LoadStandardMaschinen.Click
        Dim sCode As String = ""

        If conCboMaschinenStandard.ComboBox.SelectedIndex > 0 Then
            Dim myt As mytxtItem
            myt = CType(conCboMaschinenStandard.ComboBox.SelectedItem, mytxtItem)
            sCode = myt.mysData
        Else
            sCode = ""
        End If

        If sCode = "" Then
            MsgBox("Es wurde keine Standardbuchung ausgewählt !", MsgBoxStyle.Information, "Auswahl")
        Else
            ladenstandardmaschinen(sCode, "MA", "")
        End If
    End Sub

    ''' <summary>
    ''' Clears the machine grid and refills it with the matching MA rows, giving each row a new
    ''' GUID. Unlike the meadow load, no totals are recalculated afterwards.
    ''' </summary>
    Public Sub ladenstandardmaschinen(scode As String, typ As String, gruppe As String)
        Dim i As Integer
        Dim rs As New ADODB.Recordset

        i = 1
        'Grid leeren
        grdMaschinen.Rows.Count = 1
        'Standardbuchung laden
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "Select * from standardbuchung where code = ? and typ = ?"
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(scode, "")))
        cmd.Parameters.Append(cmd.CreateParameter("typ", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(typ, "")))
        rs.Open(cmd, Type.Missing, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If rs.EOF = False And rs.BOF = False Then
            Do
                grdMaschinen.AddItem("")
                grdMaschinen(i, 0) = CreateGUID()
                grdMaschinen(i, 1) = rs.Fields("stcode").Value
                grdMaschinen(i, 3) = rs.Fields("anzahl").Value
                ' For the machine grid, AddDelPic gets column 5.
                AddDelPic(grdMaschinen, i, 5)
                i = i + 1
                rs.MoveNext()
            Loop Until rs.EOF = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Deletes by code alone, then reloads the machine list so the removed template disappears.
    ''' </summary>
    Private Sub DelStandardMaschinen_Click(sender As Object, e As EventArgs) Handles DelStandardMaschinen.Click
        'ausgewählte Standardbuchung löschen
        Dim sCode As String = ""
        Dim myt As mytxtItem

        If conCboMaschinenStandard.ComboBox.SelectedIndex > 0 Then
            myt = CType(conCboMaschinenStandard.ComboBox.SelectedItem, mytxtItem)
            sCode = myt.mysData
        Else
            Exit Sub
        End If

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "Delete * from standardbuchung where code = ?"
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sCode, "")))
        cmd.Execute()
        MsgBox("Standardbuchung " & myt.mysShowText & " erfolgreich gelöscht !", MsgBoxStyle.Information, "Standard löschen")
        ConLoadStandardMaschinen()
    End Sub

#End Region

#Region "Buchungen - Mittel"

    ''' <summary>
    ''' Only refreshes the Mittel template list and resets it to the blank entry when the menu
    ''' opens.
    ''' </summary>
    Private Sub ctxMittel_Opening(sender As Object, e As CancelEventArgs) Handles ctxMittel.Opening
        ConLoadStandardMittel()
        conCboMittelStandard.ComboBox.SelectedIndex = 0
    End Sub

#End Region

End Class
