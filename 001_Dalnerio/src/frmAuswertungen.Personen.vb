' Lets the user choose persons, meadow sections, meadows and activities, then prints or previews a
' bookings report filtered by those choices. LoadCombos fills four grids from active database
' rows, with the code in column 0 and the display text in column 1. The print and preview handlers
' share the same steps. They copy the date pickers into dStartdate and dEnddate, turn each grid's
' selected rows into one SQL clause and AND the four clauses together. They then pass the filter
' and a grouping key to GetSqlString and GetDaten, bind the reader to LL and choose a report file
' from the radio buttons. The only differences between the two handlers are the print mode and the
' parentheses around meadow-section terms.
Imports ADODB
Imports evrilix.ListLabel13

Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sort switch for the meadow and meadow-section lists: empty sorts them by name, any other
    ''' value by grundstuecksnr. The person and activity lists ignore it.
    ''' </summary>
    Dim sSort As String = ""

    Dim LFSQLCode As String = ""

    ''' <summary>
    ''' Runs four read-only, forward-only queries on conn through one Recordset and loads only
    ''' active rows. Each grid is written from row index 2, so each grid must hold exactly two rows
    ''' before the first AddItem. Row 1 is the row that the print handlers treat as "all".
    ''' </summary>
    Private Sub LoadCombos()
        Dim rsTemp As New Recordset
        Dim strsql As String = ""
        ' b is the grid row being written. It is reset to 2 before each of the other three lists.
        Dim b As Integer = 2
        Dim iAktiv As Integer
        iAktiv = 1


        ' Access stores a true Yes/No value as -1 and joins text with &. The other engine uses 1
        ' and +. iAktiv keeps this flag for all four queries below.
        If sAccess = 1 Then
            iAktiv = -1
            strsql = "Select code, nachname & ' ' & vorname as Name from personen where aktiv = " & iAktiv & " order by Nachname"
        Else
            iAktiv = 1
            strsql = "Select code, nachname + ' ' + vorname as Name from personen where aktiv = " & iAktiv & " order by Nachname"
        End If
        ' The same Recordset is reused, so each Open needs the Close after its loop before the
        ' next query can open.
        rsTemp.Open(strsql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' EOF and BOF both false means at least one row. An empty result skips the Do loop, which
        ' would otherwise run once and read Fields with no current record.
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do
                ' AddItem appends a blank row first, and its index equals b only while the two-row
                ' rule holds.
                grdPersonen.AddItem("")
                grdPersonen.Item(b, 0) = rsTemp.Fields("Code").Value
                grdPersonen.Item(b, 1) = rsTemp.Fields("name").Value
                b = b + 1
                rsTemp.MoveNext()
            Loop Until rsTemp.EOF = True

        End If
        rsTemp.Close()

        b = 2
        ' Both branches build the same join of sections to their meadow and variety, filtered to
        ' active sections. They differ only in the first sort key.
        If sSort = "" Then
            strsql = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            strsql = strsql & " FROM ((Wiesenabschnitte INNER JOIN"
            strsql = strsql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            strsql = strsql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            strsql = strsql & " where (wiesenabschnitte.aktiv = " & iAktiv & ")"
            strsql = strsql & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        Else
            strsql = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Wiesenabschnitte.Bemerkung, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            strsql = strsql & " FROM ((Wiesenabschnitte INNER JOIN"
            strsql = strsql & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
            strsql = strsql & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            strsql = strsql & " where (wiesenabschnitte.aktiv = " & iAktiv & ")"
            strsql = strsql & " ORDER BY Wiesen.grundstuecksnr, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
        End If

        rsTemp.Open(strsql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do
                grdWiesenabschnitte.AddItem("")
                grdWiesenabschnitte.Item(b, 0) = rsTemp.Fields("code").Value
                ' The display text joins four fields with slashes. For example, meadow Nord,
                ' remark A and variety Elstar give "Nord/A/Elstar/" followed by the planting date
                ' as text.
                grdWiesenabschnitte.Item(b, 1) = rsTemp.Fields("Wiesenname").Value & "/" & rsTemp.Fields("Bemerkung").Value & "/" & rsTemp.Fields("sortenname").Value & "/" & rsTemp.Fields("pflanzdatum").Value
                b = b + 1
                rsTemp.MoveNext()
            Loop Until rsTemp.EOF = True

        End If
        rsTemp.Close()

        b = 2
        If sSort = "" Then
            ' Same sort switch as for the sections: by name, or by grundstuecksnr when sSort is
            ' set.
            strsql = "Select code, Wiesenname from wiesen where aktiv = " & iAktiv & " order by Wiesenname"
        Else
            strsql = "Select code, Wiesenname from wiesen where aktiv = " & iAktiv & " order by grundstuecksnr"
        End If
        rsTemp.Open(strsql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do
                grdWiesen.AddItem("")
                grdWiesen.Item(b, 0) = rsTemp.Fields("code").Value
                grdWiesen.Item(b, 1) = rsTemp.Fields("wiesenname").Value
                b = b + 1
                rsTemp.MoveNext()
            Loop Until rsTemp.EOF = True

        End If
        rsTemp.Close()

        b = 2
        ' Activities always sort by Beschreibung.
        strsql = "Select code, beschreibung from tatigkeiten where aktiv = " & iAktiv & " order by Beschreibung"
        rsTemp.Open(strsql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If rsTemp.EOF = False And rsTemp.BOF = False Then
            Do
                grdTaetigkeit.AddItem("")
                grdTaetigkeit.Item(b, 0) = rsTemp.Fields("code").Value
                grdTaetigkeit.Item(b, 1) = rsTemp.Fields("beschreibung").Value
                b = b + 1
                rsTemp.MoveNext()
            Loop Until rsTemp.EOF = True
        End If
        rsTemp.Close()

    End Sub
    ''' <summary>
    ''' Registers the form in fForms under its own name once the designer controls exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        fForms.Add("frmAuswertungen", "frmAuswertungen")
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cboWirtschaftsjahr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWirtschaftsjahr.SelectedIndexChanged
        ' CInt raises InvalidCastException if the combo text is not a number, for example when it
        ' is empty.
        Wnr = CInt(cboWirtschaftsjahr.Text)
    End Sub

    ''' <summary>
    ''' Sends the filtered report straight to the printer in Normal mode. Every grid clause starts
    ''' as LIKE '%', which matches everything, and gains one OR term per selected row.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim strFilter As String = ""
        Dim Anz As Integer = 1
        Dim strWSAbschnitt, strWiese, strPersonen, strTaetigkeit As String


        ' These starting clauses also serve as sentinels. The comparisons below detect a selection
        ' by string equality with them, so each pair of literals must stay identical.
        strWSAbschnitt = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        strWiese = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        strPersonen = "(BuchungPersonen.PersonenCode LIKE '%')"
        strTaetigkeit = "(BuchungPersonen.TaetigkeitsCode LIKE '%')"

        strFilter = ""
        Dim strSQL As String = ""

        Anz = 1
        ' The picker values are stored before GetSqlString builds the query.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value

        ' The loop starts at row 1, so the "all" row's cell is appended like any other. It is
        ' discarded further down if that row is selected.
        For Anz = 1 To grdWiesenabschnitte.Rows.Count - 1
            ' Replace doubles single quotes so the code fits inside the SQL literal. The & ""
            ' first turns a Nothing cell into an empty string.
            If grdWiesenabschnitte.Rows(Anz).Selected = True Then strWSAbschnitt = strWSAbschnitt & "BuchungWiesenabschnitte.WiesenabschnittCode LIKE '" & Replace(grdWiesenabschnitte.Item(Anz, 0) & "", "'", "''") & "' OR "
        Next

        If strWSAbschnitt <> "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            ' The starting clause is 54 characters long, so Mid from position 55 skips it, and
            ' Length-58 also drops the trailing 4-character " OR ". For example, a selected code 7
            ' leaves BuchungWiesenabschnitte.WiesenabschnittCode LIKE '7', which is then wrapped
            ' in parentheses. Changing a starting literal means changing these offsets.
            strWSAbschnitt = Mid(strWSAbschnitt, 55, strWSAbschnitt.Length - 58)
            strWSAbschnitt = "(" & strWSAbschnitt & ")"
        End If

        For Anz = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Rows(Anz).Selected = True Then strWiese = strWiese & "Wiesenabschnitte.WiesenCode LIKE '" & Replace(grdWiesen.Item(Anz, 0) & "", "'", "''") & "' OR "
        Next

        If strWiese <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            ' The starting clause here is 38 characters, giving 39 and 42. Meadows 3 and 5 become
            ' (Wiesenabschnitte.WiesenCode LIKE '3' OR Wiesenabschnitte.WiesenCode LIKE '5').
            strWiese = Mid(strWiese, 39, strWiese.Length - 42)
            strWiese = "(" & strWiese & ")"
        End If


        'Personen Filtern
        For Anz = 1 To grdPersonen.Rows.Count - 1
            ' Persons and activities compare with = instead of LIKE, while their sentinels still
            ' use LIKE '%'.
            If grdPersonen.Rows(Anz).Selected = True Then strPersonen = strPersonen & "BuchungPersonen.Personencode = '" & Replace(grdPersonen.Item(Anz, 0) & "", "'", "''") & "' OR "
        Next

        If strPersonen <> "(BuchungPersonen.PersonenCode LIKE '%')" Then
            ' 39-character starting clause: Mid starts at 40 and takes the length minus 43.
            strPersonen = Mid(strPersonen, 40, strPersonen.Length - 43)
            strPersonen = "(" & strPersonen & ")"
        End If

        For Anz = 1 To grdTaetigkeit.Rows.Count - 1
            If grdTaetigkeit.Rows(Anz).Selected = True Then strTaetigkeit = strTaetigkeit & "BuchungPersonen.TaetigkeitsCode = '" & Replace(grdTaetigkeit.Item(Anz, 0) & "", "'", "''") & "' OR "
        Next

        If strTaetigkeit <> "(BuchungPersonen.TaetigkeitsCode LIKE '%')" Then
            ' 42-character starting clause: Mid starts at 43 and takes the length minus 46.
            strTaetigkeit = Mid(strTaetigkeit, 43, strTaetigkeit.Length - 46)
            strTaetigkeit = "(" & strTaetigkeit & ")"
        End If

        ' These resets must come after the trimming. A selected row 1 overrides every other
        ' selection in its grid and restores match-all. Rows(1) is read directly, so each grid
        ' needs at least two rows.
        If grdWiesen.Rows(1).Selected = True Then strWiese = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        If grdWiesenabschnitte.Rows(1).Selected = True Then strWSAbschnitt = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        If grdPersonen.Rows(1).Selected = True Then strPersonen = "(BuchungPersonen.PersonenCode LIKE '%')"
        If grdTaetigkeit.Rows(1).Selected = True Then strTaetigkeit = "(BuchungPersonen.TaetigkeitsCode LIKE '%')"


        ' All four clauses are always present and ANDed. Even a LIKE '%' clause drops rows whose
        ' column is NULL.
        strFilter = strWSAbschnitt & " and " & strWiese & " and " & strPersonen & " and " & strTaetigkeit

        'Gruppierung Hinzufügen
        Dim Grp As String = ""
        ' Grp stays empty when none of these three buttons is checked, for example when
        ' radWiesenabPersonen is chosen.
        If radWiesenPersonen.Checked = True Then
            Grp = "Wiese"
        ElseIf radPersonenPersonen.Checked = True Then
            Grp = "Person"
        ElseIf radTatigkeitenPersonen.Checked = True Then
            Grp = "Tatigkeit"
        End If

        strSQL = GetSqlString(strFilter, Grp)

        ' LL reads the reader during Print, so the reader is closed only in Finally, after
        ' printing, whether or not Print throws.
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(strSQL)
            LL.SetDataBinding(rdr)
            ' radWiesenabPersonen gives the ungrouped list, and the other buttons give grouped
            ' layouts. The last Else also covers any state where none of the first three buttons
            ' is checked.
            If radWiesenabPersonen.Checked = True Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenPersonen.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Auswertungen Personen", True, "")
            Else
                If radWiesenPersonen.Checked = True Then
                    LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenPersonenGRPWiesen.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Auswertungen Personen", True, "")
                Else
                    If radPersonenPersonen.Checked = True Then
                        LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenPersonenGRPPersonen.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Auswertungen Personen", True, "")
                    Else
                        LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenPersonenGRPTatigkeiten.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Auswertungen Personen", True, "")
                    End If
                End If
            End If

        Catch ex As ListLabelException
            ' Only ListLabelException is caught and shown as information. Other exceptions from
            ' GetDaten or LL leave the handler after Finally runs, and GetSqlString runs outside
            ' the Try.
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as cmdPrint, but the report opens in Preview mode.
    ''' </summary>
    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        Dim strFilter As String = ""
        Dim Anz As Integer = 1
        Dim strWSAbschnitt, strWiese, strPersonen, strTaetigkeit As String


        strWSAbschnitt = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        strWiese = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        strPersonen = "(BuchungPersonen.PersonenCode LIKE '%')"
        strTaetigkeit = "(BuchungPersonen.TaetigkeitsCode LIKE '%')"

        strFilter = ""
        Dim strSQL As String = ""

        Anz = 1
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value

        For Anz = 1 To grdWiesenabschnitte.Rows.Count - 1
            ' Here each term gets its own parentheses. The starting clause is still 54 characters
            ' and " OR " is still the last 4 characters, so the Mid offsets below still apply.
            ' Code 7 ends as ((BuchungWiesenabschnitte.WiesenabschnittCode LIKE '7')), which
            ' matches the same rows as the print version.
            If grdWiesenabschnitte.Rows(Anz).Selected = True Then strWSAbschnitt = strWSAbschnitt & "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '" & Replace(grdWiesenabschnitte.Item(Anz, 0) & "", "'", "''") & "') OR "
        Next

        If strWSAbschnitt <> "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            strWSAbschnitt = Mid(strWSAbschnitt, 55, strWSAbschnitt.Length - 58)
            strWSAbschnitt = "(" & strWSAbschnitt & ")"
        End If

        For Anz = 1 To grdWiesen.Rows.Count - 1
            If grdWiesen.Rows(Anz).Selected = True Then strWiese = strWiese & "Wiesenabschnitte.WiesenCode LIKE '" & Replace(grdWiesen.Item(Anz, 0) & "", "'", "''") & "' OR "
        Next

        If strWiese <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            strWiese = Mid(strWiese, 39, strWiese.Length - 42)
            strWiese = "(" & strWiese & ")"
        End If


        'Personen Filtern
        For Anz = 1 To grdPersonen.Rows.Count - 1
            If grdPersonen.Rows(Anz).Selected = True Then strPersonen = strPersonen & "BuchungPersonen.Personencode = '" & Replace(grdPersonen.Item(Anz, 0) & "", "'", "''") & "' OR "
        Next

        If strPersonen <> "(BuchungPersonen.PersonenCode LIKE '%')" Then
            strPersonen = Mid(strPersonen, 40, strPersonen.Length - 43)
            strPersonen = "(" & strPersonen & ")"
        End If

        For Anz = 1 To grdTaetigkeit.Rows.Count - 1
            If grdTaetigkeit.Rows(Anz).Selected = True Then strTaetigkeit = strTaetigkeit & "BuchungPersonen.TaetigkeitsCode = '" & Replace(grdTaetigkeit.Item(Anz, 0) & "", "'", "''") & "' OR "
        Next

        If strTaetigkeit <> "(BuchungPersonen.TaetigkeitsCode LIKE '%')" Then
            strTaetigkeit = Mid(strTaetigkeit, 43, strTaetigkeit.Length - 46)
            strTaetigkeit = "(" & strTaetigkeit & ")"
        End If

        ' As in cmdPrint, these resets follow the trimming, and a selected row 1 restores
        ' match-all for its grid.
        If grdWiesen.Rows(1).Selected = True Then strWiese = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        If grdWiesenabschnitte.Rows(1).Selected = True Then strWSAbschnitt = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        If grdPersonen.Rows(1).Selected = True Then strPersonen = "(BuchungPersonen.PersonenCode LIKE '%')"
        If grdTaetigkeit.Rows(1).Selected = True Then strTaetigkeit = "(BuchungPersonen.TaetigkeitsCode LIKE '%')"


        strFilter = strWSAbschnitt & " and " & strWiese & " and " & strPersonen & " and " & strTaetigkeit


        'Gruppierung Hinzufügen
        Dim Grp As String = ""
        If radWiesenPersonen.Checked = True Then
            Grp = "Wiese"
        ElseIf radPersonenPersonen.Checked = True Then
            Grp = "Person"
        ElseIf radTatigkeitenPersonen.Checked = True Then
            Grp = "Tatigkeit"
        End If

        ' The grouping key and the report file below come from the same radio buttons, so they
        ' must stay consistent.
        strSQL = GetSqlString(strFilter, Grp)

        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            rdr = GetDaten(strSQL)
            LL.SetDataBinding(rdr)
            If radWiesenabPersonen.Checked = True Then
                LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenPersonen.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Auswertungen Personen", True, "")
            Else
                If radWiesenPersonen.Checked = True Then
                    LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenPersonenGRPWiesen.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Auswertungen Personen", True, "")
                Else
                    If radPersonenPersonen.Checked = True Then
                        LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenPersonenGRPPersonen.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Auswertungen Personen", True, "")
                    Else
                        LL.Print(0, LlProject.List, sAppPath & "\reports\AuswertungenPersonenGRPTatigkeiten.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Auswertungen Personen", True, "")
                    End If
                End If
            End If

        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Closing here releases the reader after the preview call returns or fails.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
End Class
