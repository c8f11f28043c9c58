' Maintains the einheiten table through a grid: rows are read into grdEinheiten, each edited row
' is written back on its own, and rows are deleted singly or all at once. Column 3 shows the
' Verbandcode through a lookup built from dwleinheit. On load, the lookup must be built before the
' grid is filled so codes display as descriptions. The active flag is 1, or -1 when sAccess is 1.
' The import rebuilds einheiten from dwleinheit, and the year view shows only units booked in
' nWirtschaftsJahr.
Imports ADODB
Public Class frmEinheiten

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmEinheiten_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DalnerioMod.SaveFormPos(Me)
    End Sub

    ''' <summary>
    ''' Restores the window position first, then builds the column 3 lookup, then fills the rows.
    ''' </summary>
    Private Sub frmEinheiten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DalnerioMod.LoadFormPos(Me)
        Me.LoadCombos()
        Me.FindEinheiten()
    End Sub
    ''' <summary>
    ''' Builds a code-to-description map from dwleinheit and attaches it as the DataMap of column 3,
    ''' so cells store the Verbandcode but show its description.
    ''' </summary>
    Private Sub LoadCombos()

        Dim rsEinheiten As Recordset
        Dim mColl As System.Collections.Specialized.ListDictionary

        rsEinheiten = New Recordset
        mColl = New System.Collections.Specialized.ListDictionary
        ' The blank entry lets a row have no Verbandcode; ListDictionary.Add throws on a duplicate
        ' key, so a dwleinheit row with an empty Code would fail here.
        mColl.Add("", "")
        rsEinheiten.Open("SELECT Code, bezeichnung FROM dwleinheit order by bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If Not rsEinheiten.EOF And Not rsEinheiten.BOF Then
            Do While Not rsEinheiten.EOF
                mColl.Add(rsEinheiten.Fields("Code").Value, Trim(CStr(rsEinheiten.Fields("bezeichnung").Value)))
                rsEinheiten.MoveNext()
            Loop
        End If
        rsEinheiten.Close()
        ' The map is only attached after the recordset is read and closed; every row loaded later
        ' resolves through it.
        grdEinheiten.Cols(3).DataMap = mColl

    End Sub
    ''' <summary>
    ''' Reloads all einheiten rows whose aktiv matches the active flag. It writes columns 0 to 3 and
    ''' puts the delete image in column 4.
    ''' </summary>
    Private Sub FindEinheiten()


        Dim rsEinheiten As Recordset
        Dim nRow As Integer
        Dim iAktiv As Integer

        rsEinheiten = New Recordset
        nRow = 1
        iAktiv = 1

        ' Inactive units are never listed, because the query compares aktiv against this single
        ' value.
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If

        ' Setting the row count to 1 keeps only the header row, so data starts at row 1, matching
        ' nRow.
        grdEinheiten.Rows.Count = 1
        rsEinheiten.Open("Select * from einheiten where aktiv = " & iAktiv, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsEinheiten.EOF And Not rsEinheiten.BOF Then
            Do While Not rsEinheiten.EOF
                grdEinheiten.AddItem("")
                grdEinheiten(nRow, 0) = IstNull(rsEinheiten.Fields("Code").Value)
                grdEinheiten(nRow, 1) = IstNull(rsEinheiten.Fields("Bezeichnung").Value)
                grdEinheiten(nRow, 2) = IstNull(rsEinheiten.Fields("Aktiv").Value)
                grdEinheiten(nRow, 3) = IstNull(rsEinheiten.Fields("Verbandcode").Value)
                grdEinheiten.SetCellImage(nRow, 4, picDelete.Image)

                rsEinheiten.MoveNext()
                nRow = nRow + 1
            Loop
            grdEinheiten.Focus()
        End If
        rsEinheiten.Close()

    End Sub

    ''' <summary>
    ''' Appends an unsaved row with aktiv 1 and moves the cursor to the description cell. Nothing
    ''' reaches the database until AfterEdit runs with a non-empty description.
    ''' </summary>
    Private Sub cmdAddEinheit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddEinheit.Click
        grdEinheiten.AddItem("")
        grdEinheiten.SetCellImage(grdEinheiten.Rows.Count - 1, 4, picDelete.Image)
        grdEinheiten(grdEinheiten.Rows.Count - 1, 2) = 1
        grdEinheiten.Select(grdEinheiten.Rows.Count - 1, 1)
        grdEinheiten.Focus()
    End Sub

    ''' <summary>
    ''' Saves the current row after any cell edit, either inserting it or updating it by Code. Row 0
    ''' is the header and is skipped.
    ''' </summary>
    Private Sub grdEinheiten_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdEinheiten.AfterEdit
        If grdEinheiten.Row > 0 Then
            Dim rsEinheiten As Recordset
            rsEinheiten = New Recordset
            ' A row without a description is not stored, so a newly added row stays local until it
            ' has one.
            If grdEinheiten(grdEinheiten.Row, 1) = "" Then
                Exit Sub
            End If
            ' A new row gets its key here and keeps it in column 0, so later edits to the same row
            ' find and update this record instead of inserting again.
            If grdEinheiten(grdEinheiten.Row, 0) = "" Then
                grdEinheiten(grdEinheiten.Row, 0) = CreateGUID()
            End If
            rsEinheiten.Open("SELECT * FROM einheiten WHERE Code = '" & Replace(grdEinheiten(grdEinheiten.Row, 0) & "", "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            ' With no match, the same recordset is switched to insert mode, so the field
            ' assignments and Update below serve both cases.
            If rsEinheiten.EOF And rsEinheiten.BOF Then
                rsEinheiten.AddNew()
            End If
            rsEinheiten.Fields("Code").Value = grdEinheiten(grdEinheiten.Row, 0)
            rsEinheiten.Fields("Bezeichnung").Value = grdEinheiten(grdEinheiten.Row, 1)
            rsEinheiten.Fields("aktiv").Value = grdEinheiten(grdEinheiten.Row, 2)
            rsEinheiten.Fields("Verbandcode").Value = grdEinheiten(grdEinheiten.Row, 3)

            rsEinheiten.Update()
            rsEinheiten.Close()

        End If
    End Sub

    ''' <summary>
    ''' Only clicks on the image column of a data row trigger deletion. The record is removed by its
    ''' Code, and then the grid row is removed.
    ''' </summary>
    Private Sub grdEinheiten_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdEinheiten.MouseClick
        If grdEinheiten.MouseCol = 4 And grdEinheiten.MouseRow > 0 Then
            If MsgBox("Wollen Sie die Zeile wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Löschen...") = MsgBoxResult.Yes Then
                conn.Execute("DELETE FROM einheiten WHERE Code = '" & Replace(grdEinheiten(grdEinheiten.Row, 0) & "", "'", "''") & "'")
                grdEinheiten.RemoveItem(grdEinheiten.Row)
            End If
        End If
    End Sub

    Private Sub cmdEinheitenImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEinheitenImport.Click

        Call EinheitenImport("")
    End Sub
    ''' <summary>
    ''' Deletes every einheiten row first, then copies each dwleinheit row in with a new key. The
    ''' source code goes into Verbandcode and aktiv is set to the active flag. Any rows entered by
    ''' hand are lost.
    ''' </summary>
    Public Sub EinheitenImport(ByVal sCode As String)
        Dim rsEinheiten As Recordset
        Dim rsEinheitenWrite As Recordset

        Dim iAktiv As Integer
        rsEinheiten = New Recordset
        rsEinheitenWrite = New Recordset
        iAktiv = 1

        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If
        conn.Execute("delete from einheiten")
        rsEinheiten.Open("select * from dwleinheit", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rsEinheiten.BOF And Not rsEinheiten.EOF Then
            Do While Not rsEinheiten.EOF
                ' A separate write recordset is opened and closed for each source row, so only one
                ' pending insert exists at a time.
                rsEinheitenWrite.Open("Select * from einheiten", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rsEinheitenWrite.AddNew()
                rsEinheitenWrite.Fields("code").Value = CreateGUID()
                rsEinheitenWrite.Fields("aktiv").Value = iAktiv
                rsEinheitenWrite.Fields("Verbandcode").Value = rsEinheiten.Fields("code").Value
                rsEinheitenWrite.Fields("Bezeichnung").Value = rsEinheiten.Fields("Bezeichnung").Value
                rsEinheitenWrite.Update()

                rsEinheitenWrite.Close()

                rsEinheiten.MoveNext()
            Loop
        End If
        rsEinheiten.Close()
        ' sCode is only tested for being empty. An empty value, as from the button, confirms the
        ' import and reloads the grid; any other value leaves the grid untouched.
        If sCode = "" Then
            MsgBox("Einheitenimport fertig")
            Me.FindEinheiten()
        End If
    End Sub
    ''' <summary>
    ''' Besides building the controls, registers the form in DalnerioMod.fForms under its own name.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DalnerioMod.fForms.Add("frmEinheiten", "frmEinheiten")
    End Sub

    Private Sub cmdEinheitenAktJahr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEinheitenAktJahr.Click
        einheitenaktjahr()
    End Sub

    ''' <summary>
    ''' Replaces the grid contents with active units referenced by booked items in the current year.
    ''' The joins lead from Buchung through BuchungMittel and Mittel to Einheiten.
    ''' </summary>
    Public Sub einheitenaktjahr()
        Dim rsEinheiten As Recordset
        Dim iRow As Integer
        Dim iAktiv As Integer
        rsEinheiten = New Recordset
        iRow = 1
        iAktiv = 1
        Dim sSql As String = ""

        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If
        sSql = "SELECT Einheiten.Bezeichnung, einheiten.code, einheiten.aktiv, Einheiten.VerbandCode"
        sSql = sSql & " FROM (((Buchung INNER JOIN"
        sSql = sSql & " BuchungMittel ON Buchung.Buchungsnr = BuchungMittel.Buchungsnr AND Buchung.Wirtschaftsjahr = BuchungMittel.Wirtschaftsjahr) INNER JOIN"
        sSql = sSql & " Mittel ON BuchungMittel.Mittelcode = Mittel.Code) INNER JOIN"
        sSql = sSql & " Einheiten ON Mittel.Einheitnr = Einheiten.Code)"
        ' Only bookings whose BuchungsartCode is 2, 5, 6, 7 or 8 count, and their Wirtschaftsjahr
        ' must equal nWirtschaftsJahr.
        sSql = sSql & " WHERE (Buchung.BuchungsartCode = '2' OR"
        sSql = sSql & " Buchung.BuchungsartCode = '5' or Buchung.BuchungsartCode = '6' or Buchung.BuchungsartCode = '7' or Buchung.BuchungsartCode = '8') AND (Buchung.Wirtschaftsjahr = " & nWirtschaftsJahr & ") and einheiten.aktiv =" & iAktiv
        ' A unit used in many bookings would appear once per booking; grouping on all selected
        ' columns keeps one grid row per unit.
        sSql = sSql & " GROUP BY Einheiten.Bezeichnung, einheiten.code, einheiten.aktiv, Einheiten.VerbandCode"

        grdEinheiten.Rows.Count = 1
        rsEinheiten.Open(sSql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rsEinheiten.BOF And Not rsEinheiten.EOF Then
            Do While Not rsEinheiten.EOF
                grdEinheiten.AddItem("")
                grdEinheiten(iRow, 0) = IstNull(rsEinheiten.Fields("Code").Value)
                grdEinheiten(iRow, 1) = IstNull(rsEinheiten.Fields("Bezeichnung").Value)
                grdEinheiten(iRow, 2) = IstNull(rsEinheiten.Fields("Aktiv").Value)
                grdEinheiten(iRow, 3) = IstNull(rsEinheiten.Fields("Verbandcode").Value)
                grdEinheiten.SetCellImage(iRow, 4, picDelete.Image)

                rsEinheiten.MoveNext()
                iRow = iRow + 1
            Loop
            grdEinheiten.Focus()
        End If
        rsEinheiten.Close()
    End Sub

    ''' <summary>
    ''' After confirmation, empties einheiten completely and reloads, which leaves only the header
    ''' row.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If MsgBox("Sind Sie sicher, dass Sie alle Einheiten löschen wollen ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Einheiten löschen") = MsgBoxResult.Yes Then

            conn.Execute("delete from einheiten")
            Call FindEinheiten()

        End If
    End Sub

End Class
