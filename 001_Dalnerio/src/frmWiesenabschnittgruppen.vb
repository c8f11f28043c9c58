' Lets the user build, view and delete named groups of Wiesenabschnitte, stored as rows of
' standardbuchung with typ 'W' that share one GUID in Code. On load it fills the column-1 lookup
' of grdWiesen (LoadWiese) and the group list grdVorlagen (LoadVorlagen), then shows the selected
' group. In grdWiesen, column 1 holds the section code, 2 the area, 3 the herbicide area, 4 the
' culture, 5 the amount (hl) and 6 a delete icon. CalcWiesen totals columns 2, 3 and 5 into labels
' after every change. Rows come from a stored group, from editing column 1 (getWiesen) or from
' outside through SetWiesenabschnittgruppen, and saving writes the grid rows as a new group.
Imports ADODB
Public Class frmWiesenabschnittgruppen
    ''' <summary>
    ''' Sort mode for the section lookup; left as Nothing it compares equal to "" in VB, so
    ''' LoadWiese orders by Wiesenname unless Load sets it to "Nr".
    ''' </summary>
    Dim ssort As String

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    Private Sub frmWiesenabschnittgruppen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormPos(Me)
        Dim rsk As Recordset = New Recordset


        ' ssort must be settled before LoadWiese runs below, because LoadWiese picks its ORDER BY
        ' from it.
        rsk.Open("Select * from einstellungen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rsk.EOF And Not rsk.BOF Then

            ' When IstNullB reports True for sortierungwiese, ssort becomes "Nr" and the lookup is
            ' ordered by grundstuecksnr instead.
            If (IstNullB(rsk.Fields("sortierungwiese").Value)) Then ssort = "Nr"
        End If
        rsk.Close()


        LoadWiese()
        LoadVorlagen()

        ' Row 0 is the fixed header, so more than one row means at least one group exists to
        ' display.
        If grdVorlagen.Rows.Count > 1 Then
            Call loadvorlage(grdVorlagen(grdVorlagen.Row, 0))
        End If
    End Sub

    Private Sub LoadVorlagen()


        Dim rsk As Recordset = New Recordset
        Dim sSql As String = ""
        Dim z As Integer = 1

        ' A group is stored as one row per section, so GROUP BY on code and bezeichnung collapses
        ' it to a single list entry.
        sSql = "SELECT standardbuchung.Code, Standardbuchung.Bezeichnung"
        sSql += " FROM standardbuchung"
        sSql += " where (standardbuchung.typ ='W')"
        sSql += " GROUP BY standardbuchung.bezeichnung, standardbuchung.code"
        sSql += " ORDER BY standardbuchung.bezeichnung"
        ' Truncating to the header row before filling keeps reloads from appending duplicates; z
        ' starts at 1 for the same reason.
        grdVorlagen.Rows.Count = 1

        rsk.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsk.EOF And Not rsk.BOF Then
            Do
                grdVorlagen.AddItem("")
                grdVorlagen(z, 0) = IstNull(rsk.Fields("Code").Value)
                grdVorlagen(z, 1) = IstNull(rsk.Fields("Bezeichnung").Value)
                z = z + 1
                rsk.MoveNext()
            Loop While Not rsk.EOF
        End If
        rsk.Close()

    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Registers the form under its own name in fForms.
        fForms.Add("frmWiesenabschnittgruppen", "frmWiesenabschnittgruppen")
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    Private Sub cmdVorlageerstellen_Click(sender As Object, e As EventArgs) Handles cmdVorlageerstellen.Click
        Dim sBez As String = ""
        Dim Code As String
        ' The new GUID becomes the Code shared by every row this group writes.
        Code = CreateGUID()

        ' Needs at least one row below the header; a single empty placeholder row still passes
        ' this check.
        If grdWiesen.Rows.Count < 2 Then
            MsgBox("Bevor Sie eine Gruppe erstellen können, müssen zuerst Wiesenabschnitte eingetragen bzw. ausgewählt werden !", vbInformation, "Gruppe erstellen")
            Exit Sub
        End If


        sBez = InputBox("Bitte geben Sie eine Bezeichnung für die Gruppe ein ?", "Bezeichnung für Gruppe")

        ' InputBox returns an empty string both for no input and for Cancel, so either aborts
        ' without saving.
        If sBez = "" Then Exit Sub

        Call speichernstandardwiesen(sBez, Code, "W", "")
        LoadVorlagen()
        ' Refreshes the list and redisplays whatever group row is current afterwards.
        Call loadvorlage(grdVorlagen(grdVorlagen.Row, 0))

    End Sub

    Private Sub speichernstandardwiesen(ByVal sBez As String, ByVal Gcode As String, ByVal typ As String, ByVal gruppe As String)

        Dim rsk As Recordset = New Recordset
        Dim x As Integer
        ' An updatable (dynamic, optimistic) recordset is needed for AddNew/Update.
        rsk.Open("Select * from standardbuchung", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)


        For x = 1 To grdWiesen.Rows.Count - 1
            ' Saving stops at the first row with no section code, so rows after a blank row are
            ' not stored.
            If grdWiesen(x, 1) = "" Then Exit For

            rsk.AddNew()
            ' Every row gets the same Gcode, which is what ties the rows together as one group for
            ' loading and deleting.
            rsk.Fields("Code").Value = Gcode
            rsk.Fields("Bezeichnung").Value = sBez
            rsk.Fields("Typ").Value = typ
            rsk.Fields("Gruppe").Value = gruppe
            rsk.Fields("stcode").Value = grdWiesen(x, 1)
            rsk.Fields("flaeche").Value = grdWiesen(x, 2)
            rsk.Fields("herbizidflaeche").Value = grdWiesen(x, 3)
            rsk.Fields("Kultur").Value = grdWiesen(x, 4)
            rsk.Fields("anzahl").Value = grdWiesen(x, 5)
            rsk.Update()

        Next
        rsk.Close()

    End Sub

    Private Sub cmdWabSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWabSelect.Click

        Call cleargrd()

        Dim frmDialog As New frmDiaWiesen

        ' The global sDiaWiesen is set before ShowDialog, so it is in place for the whole modal
        ' run of frmDiaWiesen.
        sDiaWiesen = "Wiesenabschnittgruppen"
        frmDialog.ShowDialog()

    End Sub

    Private Sub AddDelPic(ByVal grdFlex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer, ByVal nCol As Integer)
        ' Column 6 carries this icon; grdWiesen_MouseClick treats clicks in that column as row
        ' deletion.
        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)
    End Sub
    ''' <summary>
    ''' Adds one grid row per section code; sWiesenCode and sWiesenabHl are vbLf-separated lists
    ''' matched by index, so the second list needs at least as many entries as the first.
    ''' </summary>
    Public Sub SetWiesenabschnittgruppen(ByVal sWiesenCode As String, ByVal dHl As Decimal, ByVal nhlsum As Decimal, ByVal sWiesenabHl As String)
        Dim sCodeArr() As String
        Dim sWiesAbHlArr() As String
        Dim n, x As Integer

        If grdWiesen.Rows.Count > 1 Then
            ' If the current row has no section yet (such as the placeholder from cleargrd), the
            ' grid is cut back to the header first.
            If grdWiesen(grdWiesen.Row, 1) = "" Then grdWiesen.Rows.Count = 1
        End If

        ' Trim strips surrounding whitespace, including a trailing vbLf, so "A" & vbLf & "B" &
        ' vbLf splits into two codes, not three.
        sCodeArr = Split(sWiesenCode.Trim, vbLf)
        sWiesAbHlArr = Split(sWiesenabHl.Trim, vbLf)

        n = UBound(sCodeArr)

        If n >= 0 Then

            For x = 0 To UBound(sCodeArr)
                grdWiesen.AddItem("")
                grdWiesen(grdWiesen.Rows.Count - 1, 1) = Replace(sCodeArr(x), vbLf, "")
                Call getWiesen(Replace(sCodeArr(x), vbLf, ""), grdWiesen.Rows.Count - 1, IstNullN(dHl), IstNull(nhlsum), Replace(sWiesAbHlArr(x), vbLf, ""))
                Call AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 6)

            Next
            ' Totals are recalculated once after all rows are added.
            Call CalcWiesen()

        End If
    End Sub

    Private Sub getWiesen(ByVal sCode As String, ByVal nRow As Integer, ByVal gesamthl As Decimal, ByVal hlcount As Decimal, ByVal sWiesenabhl As String)

        Dim rsk As Recordset = New Recordset
        Dim sSql As String = ""
        Dim hlwert As Single = 0
        Dim nAnteil As Single = 0
        Dim bewirtschaftung As String = "2"

        ' Looks up one section by code to fill area, herbicide area, culture and hl for grid row
        ' nRow.
        sSql = "SELECT Kulturen.Kulturname, Wiesenabschnitte.herbizidflaeche, Wiesenabschnitte.flaeche, Wiesenabschnitte.bruttoflaeche, Wiesenabschnitte.markflaeche, Wiesenabschnitte.Wassermenge, wiesenabschnitte.herbizidwassermenge, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Code,Sorten.Sortenname"
        sSql += " FROM ((Wiesenabschnitte LEFT OUTER JOIN Kulturen ON Wiesenabschnitte.KulturCode = Kulturen.Code) LEFT OUTER JOIN Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSql += " WHERE  (Wiesenabschnitte.Code = ?)"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sSql
        cmd.Parameters.Append(cmd.CreateParameter("Code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sCode, "")))
        rsk.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rsk.EOF And Not rsk.BOF Then

            ' When markflaeche is set, the gross area (Bruttoflaeche) is shown instead of Flaeche.
            If rsk.Fields("markflaeche").Value = True Then
                grdWiesen(nRow, 2) = IstNullN(rsk.Fields("Bruttoflaeche").Value)
            Else
                grdWiesen(nRow, 2) = IstNullN(rsk.Fields("Flaeche").Value)
            End If
            grdWiesen(nRow, 3) = IstNullN(rsk.Fields("herbizidflaeche").Value)
            grdWiesen(nRow, 4) = IstNull(rsk.Fields("Kulturname").Value)



            ' With bewirtschaftung at "2", hlwert comes from sWiesenabhl when given, otherwise
            ' from the section's Wassermenge.
            If bewirtschaftung = "6" Then
                hlwert = IstNullN(rsk.Fields("Herbizidwassermenge").Value)
            Else
                If sWiesenabhl = "" Then
                    hlwert = IstNullN(rsk.Fields("Wassermenge").Value)
                Else
                    hlwert = IstNullN(sWiesenabhl)
                End If
            End If
            ' A positive gesamthl spreads that total in proportion to this section's share of
            ' hlcount: hlwert 4, hlcount 10, gesamthl 25 gives nAnteil 40 and a result of 10. With
            ' gesamthl 0 the raw hlwert is kept.
            If gesamthl > 0 Then
                nAnteil = (100 / (hlcount / hlwert))
                hlwert = (gesamthl * nAnteil) / 100

                grdWiesen(nRow, 5) = hlwert
            Else
                grdWiesen(nRow, 5) = hlwert

            End If

            rsk.MoveNext()
            nRow = nRow + 1
        End If
        rsk.Close()


    End Sub
    Private Sub CalcWiesen()

        Dim i As Integer = 1, hlsum As Double = 0, flaechesum As Double = 0, flaechesumh As Double = 0, nj As Integer = 0

        ' Sums over every data row, blank ones included, and shows the totals with two decimals.
        For i = 1 To grdWiesen.Rows.Count - 1
            hlsum += IstNullN(CSng(grdWiesen(i, 5)))
            flaechesum += IstNullN(CDec(grdWiesen(i, 2)))
            flaechesumh += IstNullN(CDec(grdWiesen(i, 3)))
        Next

        lblGesamthl.Text = Format(hlsum, "N2")
        lblGesamtFlaeche.Text = Format(flaechesum, "N2")
        lblGesamtherbizidFlaeche.Text = Format(flaechesumh, "N2")

    End Sub
    Private Sub LoadWiese()

        Dim rsk As Recordset = New Recordset
        Dim cLde As System.Collections.Specialized.ListDictionary = New System.Collections.Specialized.ListDictionary
        Dim sSql As String = ""
        Dim sWiesen As String = ""
        Dim x As Integer = 1
        Dim z As Integer = 1

        ' The Aktiv filter uses -1 for True when sAccess is 1, as Access stores booleans, and 1
        ' otherwise.
        If sAccess = 1 Then z = -1 Else z = 1
        ' The "" entry lets an empty column-1 cell map to an empty label.
        cLde.Add("", "")

        If ssort = "" Then
            sSql = "SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Wiesen.Aktiv, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum AS Pflanzjahr"
            sSql += " FROM Wiesen, Wiesenabschnitte, Sorten"
            ' Joining in the WHERE clause drops sections without a matching Sorten row, so they
            ' cannot be picked.
            sSql += " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode And Wiesenabschnitte.SortenCode = Sorten.Code And (Wiesenabschnitte.Aktiv = " & z & ")"
            sSql += " ORDER BY Wiesen.Wiesenname, sorten.sortenname, wiesenabschnitte.Pflanzdatum"
        Else
            sSql = "SELECT Wiesen.Wiesenname, Wiesenabschnitte.Code, Wiesen.Aktiv, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum AS Pflanzjahr"
            sSql += " FROM Wiesen, Wiesenabschnitte, Sorten"
            sSql += " WHERE Wiesen.Code = Wiesenabschnitte.WiesenCode And Wiesenabschnitte.SortenCode = Sorten.Code And (Wiesenabschnitte.Aktiv = " & z & ")"
            sSql += " ORDER BY Wiesen.grundstuecksnr, sorten.sortenname, wiesenabschnitte.Pflanzdatum"
        End If

        rsk.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsk.EOF And Not rsk.BOF Then
            Do
                ' The label is Wiesenname/Sortenname/Pflanzjahr followed by a running number, e.g.
                ' "-3" on the third row, which keeps labels distinct when the other parts repeat.
                sWiesen = rsk.Fields("Wiesenname").Value & "/" & rsk.Fields("sortenname").Value & "/" & rsk.Fields("Pflanzjahr").Value & "-" & x
                cLde.Add(rsk.Fields("Code").Value, sWiesen)
                x = x + 1
                rsk.MoveNext()
            Loop While Not rsk.EOF
        End If
        rsk.Close()

        ' With the DataMap, cells in column 1 store the section Code but display the label.
        grdWiesen.Cols(1).DataMap = cLde


    End Sub

    Private Sub cmdEmptyrow_Click(sender As Object, e As EventArgs) Handles cmdEmptyrow.Click
        ' A blank row to pick a section in; grdWiesen_AfterEdit fills the rest once column 1 is
        ' set.
        grdWiesen.AddItem("")
        AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 6)
    End Sub

    Private Sub grdWiesen_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWiesen.AfterEdit

        If e.Col = 1 Then
            ' Nothing becomes 0 for the Decimal parameters, so no scaling applies and the
            ' section's own hl value is used.
            Call getWiesen(grdWiesen(e.Row, 1), e.Row, Nothing, Nothing, "")
            Call CalcWiesen()
        End If
    End Sub

    Private Sub grdWiesen_MouseClick(sender As Object, e As MouseEventArgs) Handles grdWiesen.MouseClick

        ' Row 0 is the header, so only clicks on the delete icon of a data row ask for
        ' confirmation.
        If grdWiesen.MouseCol = 6 And grdWiesen.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", vbYesNo + vbQuestion, "Löschen...") = vbYes Then
                grdWiesen.RemoveItem(grdWiesen.Row)
                Call CalcWiesen()
            End If
        End If

    End Sub

    Private Sub cmdDeleteGroup_Click(sender As Object, e As EventArgs) Handles cmdDeleteGroup.Click

        Dim sCode As String = ""

        If grdVorlagen.Rows.Count < 2 Then
        Else
            sCode = grdVorlagen(grdVorlagen.Row, 0)
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = conn
            ' Removes every stored row of the group, since all of them share this code.
            cmd.CommandText = "Delete * from standardbuchung where code = ?"
            cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(sCode, "")))
            cmd.Execute()
            ' The group name is read from the list before LoadVorlagen rebuilds it.
            MsgBox("Gruppe " & grdVorlagen(grdVorlagen.Row, 1) & " erfolgreich gelöscht !", vbInformation, "Gruppe löschen")

            Call LoadVorlagen()
        End If


    End Sub

    Private Sub grdVorlagen_AfterRowColChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdVorlagen.AfterRowColChange

        ' Selecting a data row in the group list shows that group; the header row is ignored.
        If grdVorlagen.Row > 0 Then Call loadvorlage(grdVorlagen(grdVorlagen.Row, 0))

    End Sub

    Private Sub loadvorlage(ByVal scode As String)
        ' ladenstandardwiesen truncates the grid again, so cleargrd's placeholder row is dropped
        ' and an empty group leaves only the header.
        Call cleargrd()

        Call ladenstandardwiesen(scode, "W", "")
    End Sub

    Public Sub ladenstandardwiesen(ByVal scode As String, ByVal typ As String, ByVal gruppe As String)
        Dim rsk As Recordset = New Recordset
        Dim z As Integer = 1

        ' Starts from the header alone so the loaded rows replace any previous contents.
        grdWiesen.Rows.Count = 1

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "Select * from standardbuchung where code = ? and typ = ?"
        cmd.Parameters.Append(cmd.CreateParameter("code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(scode, "")))
        cmd.Parameters.Append(cmd.CreateParameter("typ", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(typ, "")))
        rsk.Open(cmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rsk.EOF And Not rsk.BOF Then
            Do
                grdWiesen.AddItem("")

                ' Column 0 gets a fresh GUID on each load; it is not read from standardbuchung.
                grdWiesen(z, 0) = CreateGUID()

                ' Stored values are shown as saved, without looking the section up again through
                ' getWiesen.
                grdWiesen(z, 1) = rsk.Fields("stcode").Value
                grdWiesen(z, 2) = rsk.Fields("flaeche").Value
                grdWiesen(z, 3) = rsk.Fields("herbizidflaeche").Value
                grdWiesen(z, 4) = rsk.Fields("kultur").Value
                grdWiesen(z, 5) = rsk.Fields("anzahl").Value
                Call AddDelPic(grdWiesen, z, 6)
                z = z + 1
                rsk.MoveNext()
            Loop While Not rsk.EOF
        End If

        rsk.Close()
        Call CalcWiesen()

    End Sub

    Private Sub cleargrd()
        ' Leaves the header plus one empty row with its delete icon, ready for a section to be
        ' chosen.
        grdWiesen.Rows.Count = 1
        grdWiesen.AddItem("")
        AddDelPic(grdWiesen, 1, 6)
    End Sub

End Class
