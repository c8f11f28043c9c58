' Builds the fixed checkpoint grids and the selection lists of the maintenance-plan form, resets
' each device tab, and deletes a stored sprayer plan. LoadPunkteGrid rebuilds one main grid per
' device-kind code. LoadCombos calls it for four kinds and then fills the farm and machine combo
' boxes from the shared ADO connection conn. The clearfields routines rebuild the grids, blank the
' inputs and leave their panel disabled. The add handler therefore clears first, then assigns a
' fresh GUID code and re-enables the sprayer panel. The delete handler uses that code, together
' with nWirtschaftsJahr, as the key for three tables.
Imports ADODB
Imports C1.Win.C1FlexGrid

Partial Public Class frmWartungsplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Art picks the grid; a value matching no case changes nothing. Every case follows the same
    ''' pattern: truncate the grid to its header row, append a fixed number of rows with an interval
    ''' text in column 2 and the delete image in column 4, then write the checkpoint names into
    ''' column 1.
    ''' </summary>
    Private Sub LoadPunkteGrid(ByVal Art As String)

        Dim i As Integer = 1

        Select Case Art

            Case "SP" 'Sprühgerät

                ' Keeping only row 0, the header, makes repeated calls rebuild the list instead of
                ' appending a second copy below the first.
                grdMainSpruehgeraet.Rows.Count = 1
                i = 1
                'neue werte einfügen
                Do
                    ' The body runs before the test, so with i starting at 1 it creates rows 1 to
                    ' 13. Because row 0 is the header, the row just appended has index i, which is
                    ' why Item(i, 2) addresses it.
                    grdMainSpruehgeraet.AddItem("")
                    grdMainSpruehgeraet.Item(i, 2) = "jährlich"
                    grdMainSpruehgeraet.SetCellImage(i, 4, picDelete.Image)
                    i = i + 1
                Loop While i <= 13
                grdMainSpruehgeraet.Item(1, 1) = "Ausbringmenge"
                grdMainSpruehgeraet.Item(2, 1) = "Pumpe"
                grdMainSpruehgeraet.Item(3, 1) = "Rührwerk"
                grdMainSpruehgeraet.Item(4, 1) = "Brühebehälter"
                grdMainSpruehgeraet.Item(5, 1) = "Düsen"
                grdMainSpruehgeraet.Item(6, 1) = "Filter"
                grdMainSpruehgeraet.Item(7, 1) = "Armaturen - Ventile"
                grdMainSpruehgeraet.Item(8, 1) = "Leitungen u. Schläuche"
                grdMainSpruehgeraet.Item(9, 1) = "Ventilator u. Getriebe"
                grdMainSpruehgeraet.Item(10, 1) = "Fahrwerk"
                grdMainSpruehgeraet.Item(11, 1) = "Antrieb (Zapf. - u. Kardanwelle)"
                grdMainSpruehgeraet.Item(12, 1) = "Sicherheitsvorkehrungen"
                grdMainSpruehgeraet.Item(13, 1) = "Frischwasserbehälter"

            Case "HE"

                ' Same pattern with 10 rows; the names written below must cover exactly indices 1
                ' to 10.
                grdMainHerbizid.Rows.Count = 1
                i = 1
                'neue werte einfügen
                Do
                    grdMainHerbizid.AddItem("")
                    grdMainHerbizid.Item(i, 2) = "jährlich"
                    grdMainHerbizid.SetCellImage(i, 4, picDelete.Image)
                    i = i + 1
                Loop While i <= 10
                grdMainHerbizid.Item(1, 1) = "Ausbringmenge"
                grdMainHerbizid.Item(2, 1) = "Pumpe"
                grdMainHerbizid.Item(3, 1) = "Brühebehälter"
                grdMainHerbizid.Item(4, 1) = "Herbizidbalken/Düse"
                grdMainHerbizid.Item(5, 1) = "Filter"
                grdMainHerbizid.Item(6, 1) = "Armaturen - Ventile"
                grdMainHerbizid.Item(7, 1) = "Leitungen u. Schläuche"
                grdMainHerbizid.Item(8, 1) = "Antrieb (Zapfwelle u. Kardanwelle)"
                grdMainHerbizid.Item(9, 1) = "Sicherheitsvorkehrungen"
                grdMainHerbizid.Item(10, 1) = "Frischwasserbehälter"

            Case "DU"

                grdMainDuenger.Rows.Count = 1
                i = 1
                'neue werte einfügen
                Do
                    grdMainDuenger.AddItem("")
                    ' Only the last two rows get a different interval. For i = 8 column 2 reads
                    ' "v.j. Verwend.", for i = 9 it reads "n.j. Verwend.", and rows 1 to 7 get
                    ' "jährlich".
                    If i = 8 Then
                        grdMainDuenger.Item(i, 2) = "v.j. Verwend."
                    ElseIf i = 9 Then
                        grdMainDuenger.Item(i, 2) = "n.j. Verwend."
                    Else
                        grdMainDuenger.Item(i, 2) = "jährlich"
                    End If
                    grdMainDuenger.SetCellImage(i, 4, picDelete.Image)
                    i = i + 1
                Loop While i <= 9
                grdMainDuenger.Item(1, 1) = "Kalibrierung (siehe Anweisung)"
                grdMainDuenger.Item(2, 1) = "Öffnungen"
                grdMainDuenger.Item(3, 1) = "Lager schmieren"
                grdMainDuenger.Item(4, 1) = "Mischeinrichtung"
                grdMainDuenger.Item(5, 1) = "Dosiergestänge"
                grdMainDuenger.Item(6, 1) = "Antrieb"
                grdMainDuenger.Item(7, 1) = "Düngerbehälter"
                grdMainDuenger.Item(8, 1) = "Sicherheitsvorkehrungen"
                grdMainDuenger.Item(9, 1) = "Reinigung"


            ' "BE" and "FE" both fill grdMainFertigBeregnung with 7 rows and differ only in the
            ' names of rows 2 and 3, so whichever call ran last decides what the shared grid
            ' shows.
            Case "BE"

                grdMainFertigBeregnung.Rows.Count = 1
                i = 1
                'neue werte einfügen
                Do
                    grdMainFertigBeregnung.AddItem("")
                    grdMainFertigBeregnung.Item(i, 2) = "jährlich"
                    grdMainFertigBeregnung.SetCellImage(i, 4, picDelete.Image)
                    i = i + 1
                Loop While i <= 7

                grdMainFertigBeregnung.Item(1, 1) = "Pumpe"
                grdMainFertigBeregnung.Item(2, 1) = "Regner (Düsen, Filter)"
                grdMainFertigBeregnung.Item(3, 1) = "Beregnungsnetz (Leitungen, Verbindungen, ...)"
                grdMainFertigBeregnung.Item(4, 1) = "Dosiervorrichtung"
                grdMainFertigBeregnung.Item(5, 1) = "Schieber"
                grdMainFertigBeregnung.Item(6, 1) = "Druckregler"
                grdMainFertigBeregnung.Item(7, 1) = "Filter"

            Case "FE"

                grdMainFertigBeregnung.Rows.Count = 1
                i = 1
                'neue werte einfügen
                Do
                    grdMainFertigBeregnung.AddItem("")
                    grdMainFertigBeregnung.Item(i, 2) = "jährlich"
                    grdMainFertigBeregnung.SetCellImage(i, 4, picDelete.Image)
                    i = i + 1
                Loop While i <= 7

                grdMainFertigBeregnung.Item(1, 1) = "Pumpe"
                grdMainFertigBeregnung.Item(2, 1) = "Tropfer"
                grdMainFertigBeregnung.Item(3, 1) = "Haupt- und Verteilerleitungen"
                grdMainFertigBeregnung.Item(4, 1) = "Dosiervorrichtung"
                grdMainFertigBeregnung.Item(5, 1) = "Schieber"
                grdMainFertigBeregnung.Item(6, 1) = "Druckregler"
                grdMainFertigBeregnung.Item(7, 1) = "Filter"

        End Select

    End Sub

    ''' <summary>
    ''' Reuses one Recordset for every query, opening and closing it in sequence; each query must be
    ''' closed before the next Open.
    ''' </summary>
    Private Sub LoadCombos()

        Dim RS As New ADODB.Recordset
        Dim ind As Integer = 1
        Dim sIn As String = ""
        Dim AccessValue As Integer = 0

        ' sAccess = 1 selects farms with aktiv = -1; any other value selects aktiv = 1.
        If sAccess = 1 Then
            AccessValue = -1
        Else
            AccessValue = 1
        End If

        ' Only "BE" is loaded here; clearfieldsFertigBeregnung later chooses between "BE" and "FE"
        ' from radFertig.
        LoadPunkteGrid("SP")
        LoadPunkteGrid("HE")
        LoadPunkteGrid("DU")
        LoadPunkteGrid("BE")

        cboBetrieb.Items.Clear()
        cboBetrieb.SelectedIndex = -1
        cboBetriebHerbizid.Items.Clear()
        cboBetriebHerbizid.SelectedIndex = -1
        cboBetriebDuenger.Items.Clear()
        cboBetriebDuenger.SelectedIndex = -1
        cboBetriebFertigBeregnung.Items.Clear()
        cboBetriebFertigBeregnung.SelectedIndex = -1


        ' A forward-only, read-only cursor is enough because the rows are read once, in order, and
        ' never changed.
        RS.Open("SELECT Code, Firma + ' ' + nachname + ' ' + Vorname AS Name FROM Betriebe WHERE aktiv = " & AccessValue & " ORDER BY Firma, Nachname, Vorname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' EOF and BOF both False means at least one record exists; without this check the
        ' bottom-tested loop would read fields from an empty result.
        If RS.EOF = False And RS.BOF = False Then
            Do

                ' The same Name and Code pair is added to all four farm lists, so they hold
                ' identical entries in the same order.
                cboBetrieb.Items.Add(New mytxtItem((RS.Fields("Name").Value), (RS.Fields("Code").Value)))
                cboBetriebHerbizid.Items.Add(New mytxtItem((RS.Fields("Name").Value), (RS.Fields("Code").Value)))
                cboBetriebDuenger.Items.Add(New mytxtItem((RS.Fields("Name").Value), (RS.Fields("Code").Value)))
                cboBetriebFertigBeregnung.Items.Add(New mytxtItem((RS.Fields("Name").Value), (RS.Fields("Code").Value)))
                RS.MoveNext()
            Loop Until RS.EOF
        End If
        RS.Close()

        ' Machines are filtered by geraeteartcode; if the filter returns nothing, the list falls
        ' back to every machine, so the combo is only empty when the table has no machines at all.
        cboMaschine.Items.Clear()
        cboMaschine.SelectedIndex = -1
        sIn = "SELECT code, bezeichnung FROM maschinen where geraeteartcode ='4' ORDER BY bezeichnung"
        RS.Open(sIn, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If RS.EOF = False And RS.BOF = False Then
            Do

                cboMaschine.Items.Add(New mytxtItem((RS.Fields("bezeichnung").Value), (RS.Fields("code").Value)))
                RS.MoveNext()
            Loop Until RS.EOF
        Else
            ' The filtered result is closed here, and only in this branch, because ADO raises an
            ' error when Open is called on a Recordset that is already open. The Close after End
            ' If then closes whichever result is open, so each path closes exactly once.
            RS.Close()
            sIn = "SELECT code, bezeichnung FROM maschinen ORDER BY bezeichnung"
            RS.Open(sIn, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If RS.EOF = False And RS.BOF = False Then
                Do

                    cboMaschine.Items.Add(New mytxtItem((RS.Fields("bezeichnung").Value), (RS.Fields("code").Value)))
                    RS.MoveNext()
                Loop Until RS.EOF
            End If
        End If
        RS.Close()

        cboMaschineHerbizid.Items.Clear()
        cboMaschineHerbizid.SelectedIndex = -1
        ' Same filter-then-fallback scheme as cboMaschine, with geraeteartcode '2'.
        sIn = "SELECT code, bezeichnung FROM maschinen where geraeteartcode ='2' ORDER BY bezeichnung"
        RS.Open(sIn, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If RS.EOF = False And RS.BOF = False Then
            Do

                cboMaschineHerbizid.Items.Add(New mytxtItem((RS.Fields("bezeichnung").Value), (RS.Fields("code").Value)))
                RS.MoveNext()
            Loop Until RS.EOF
        Else
            RS.Close()
            sIn = "SELECT code, bezeichnung FROM maschinen ORDER BY bezeichnung"
            RS.Open(sIn, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If RS.EOF = False And RS.BOF = False Then
                Do

                    cboMaschineHerbizid.Items.Add(New mytxtItem((RS.Fields("bezeichnung").Value), (RS.Fields("code").Value)))
                    RS.MoveNext()
                Loop Until RS.EOF
            End If
        End If
        RS.Close()

        cboMaschineDuenger.Items.Clear()
        cboMaschineDuenger.SelectedIndex = -1
        ' Same scheme again, with geraeteartcode '1' for the third machine list.
        sIn = "SELECT code, bezeichnung FROM maschinen where geraeteartcode ='1' ORDER BY bezeichnung"
        RS.Open(sIn, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If RS.EOF = False And RS.BOF = False Then
            Do

                cboMaschineDuenger.Items.Add(New mytxtItem((RS.Fields("bezeichnung").Value), (RS.Fields("code").Value)))
                RS.MoveNext()
            Loop Until RS.EOF
        Else
            RS.Close()
            sIn = "SELECT code, bezeichnung FROM maschinen ORDER BY bezeichnung"
            RS.Open(sIn, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If RS.EOF = False And RS.BOF = False Then
                Do

                    cboMaschineDuenger.Items.Add(New mytxtItem((RS.Fields("bezeichnung").Value), (RS.Fields("code").Value)))
                    RS.MoveNext()
                Loop Until RS.EOF
            End If
        End If
        RS.Close()

    End Sub

    'Add to grid
    Private Sub cmdAddSpruehReparatur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddSpruehReparatur.Click

        ' Appends a blank repair row and puts the delete image in column 3 of that new last row.
        ' It then focuses the grid and selects column 1 so typing goes straight into the new row.
        grdSubSpruehgeraet.AddItem("")
        grdSubSpruehgeraet.SetCellImage(grdSubSpruehgeraet.Rows.Count - 1, 3, picDelete.Image)
        grdSubSpruehgeraet.Focus()
        grdSubSpruehgeraet.Select(grdSubSpruehgeraet.Rows.Count - 1, 1)

    End Sub

    Private Sub cmdAddSpruehgeraet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddSpruehgeraet.Click

        ' clearfields disables Pansprueh, so the panel must be re-enabled after it, not before.
        clearfields()

        ' The new GUID becomes the plan's key; cmdDelSpruehgeraet_Click later deletes by
        ' lblSpruehCode.Text.
        Me.lblSpruehCode.Text = CreateGUID()
        Me.Pansprueh.Enabled = True
        fWartungsplan.Text = "Wartungsplan - Sprühgerät"

    End Sub

    ''' <summary>
    ''' Resets the sprayer tab: rebuilds the "SP" checkpoint grid, gives the repair grid 7 blank
    ''' rows (1 to 7), each with a delete image in column 3, and blanks the farm, machine and text
    ''' inputs. The panel stays disabled until cmdAddSpruehgeraet_Click enables it.
    ''' </summary>
    Private Sub clearfields()

        Dim i As Integer = 0

        Me.Pansprueh.Enabled = False
        LoadPunkteGrid("SP")
        grdSubSpruehgeraet.Rows.Count = 1
        i = 1
        ' Bottom-tested loop from i = 1 to 7; row i is the row just added because row 0 is the
        ' header.
        Do
            grdSubSpruehgeraet.AddItem("")
            AddDelPic(grdSubSpruehgeraet, i, 3)
            i = i + 1
        Loop While i <= 7

        cboBetrieb.SelectedIndex = -1
        cboMaschine.SelectedIndex = -1
        txtKaufjahr.Text = ""
        txtBaujahr.Text = ""
        txtErgebnis.Text = ""
        txtSpruehertest.Text = ""

    End Sub

    Private Sub clearfieldsHerbizid()

        Dim i As Integer = 0

        ' Herbicide counterpart of clearfields, using "HE" and the herbicide controls, again
        ' leaving its panel disabled.
        Me.panherbizid.Enabled = False
        LoadPunkteGrid("HE")
        grdSubHerbizid.Rows.Count = 1
        i = 1
        Do
            grdSubHerbizid.AddItem("")
            AddDelPic(grdSubHerbizid, i, 3)
            i = i + 1
        Loop While i <= 7

        cboBetriebHerbizid.SelectedIndex = -1
        cboMaschineHerbizid.SelectedIndex = -1
        txtKaufjahrHerbizid.Text = ""
        txtBaujahrHerbizid.Text = ""
        txtErgebnisHerbizid.Text = ""

    End Sub

    Private Sub clearfieldsDuenger()

        Dim i As Integer = 0

        ' Fertilizer counterpart, using "DU" and leaving panduenger disabled.
        Me.panduenger.Enabled = False
        LoadPunkteGrid("DU")
        grdSubDuenger.Rows.Count = 1
        i = 1
        Do
            grdSubDuenger.AddItem("")
            AddDelPic(grdSubDuenger, i, 3)
            i = i + 1
        Loop While i <= 7

        cboBetriebDuenger.SelectedIndex = -1
        cboMaschineDuenger.SelectedIndex = -1
        txtKaufjahrDuenger.Text = ""
        txtBaujahrDuenger.Text = ""
        txtErgebnisDuenger.Text = ""

    End Sub

    Private Sub clearfieldsFertigBeregnung()

        Dim i As Integer = 0

        Me.panfertigberegnung.Enabled = False
        ' The radio button decides the checkpoint names for the shared grid: "FE" when radFertig
        ' is checked, otherwise "BE".
        LoadPunkteGrid(If(radFertig.Checked, "FE", "BE"))
        grdSubFertigBeregnung.Rows.Count = 1
        i = 1
        Do
            grdSubFertigBeregnung.AddItem("")
            AddDelPic(grdSubFertigBeregnung, i, 3)
            i = i + 1
        Loop While i <= 7

        cboBetriebFertigBeregnung.SelectedIndex = -1
        txtBaujahrFertigBeregnung.Text = ""
        txtErgebnisFertig.Text = ""

    End Sub

    Private Sub cmdDelSpruehgeraet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelSpruehgeraet.Click

        ' Deletion only proceeds when the user answers OK.
        If MsgBox("Wollen Sie den Wartungsplan wirklich löschen ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Wartungsplan löschen") = MsgBoxResult.Ok Then
            ' The plan is matched by nWirtschaftsJahr, concatenated as a bare value, and by the
            ' code in lblSpruehCode. Apostrophes in the code are doubled so the quoted SQL literal
            ' stays valid. The same key is used for all three tables.
            conn.Execute("Delete from wartungsplan where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblSpruehCode.Text, "'", "''") & "'")
            conn.Execute("Delete from wartungsplanpunkte where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblSpruehCode.Text, "'", "''") & "'")
            conn.Execute("Delete from wartungsplanreparaturen where wirtschaftsjahr = " & nWirtschaftsJahr & " and code = '" & Replace(lblSpruehCode.Text, "'", "''") & "'")
            ' The rows are removed first, then the tab is reset, which disables the panel.
            ' FindSpruehResults runs afterwards, and the form title is set last.
            clearfields()
            FindSpruehResults()
            fWartungsplan.Text = "Wartungspläne"
        End If

    End Sub

End Class
