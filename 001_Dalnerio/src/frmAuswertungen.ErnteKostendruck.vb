' Harvest and cost reports for the evaluation form, printed or designed through List & Label from
' an OleDb data reader. Each handler turns the selected rows of its filter grids into
' parenthesised OR lists of SQL conditions and joins them with AND. The date pickers are copied
' into form fields before any SQL is built. The cost print first has to pass several checks and
' hands only the clause picked by the radio buttons to the data preparation step. Three auction
' grids toggle a flag per row, and a label double-click shows or hides the report designer button.
Imports evrilix.ListLabel13
Imports evrilix.ListLabel13.DatabaseAccess
Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid

Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    'Datumsdeklaration Start
    'Datumsdeklaration Ende
    'Wirtschaftsjahrdeklaration

    Private Sub cmdErntePrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErntePrintPreview.Click
        ' Each clause variable starts as a match-all LIKE '%' condition, so a grid with no
        ' selection leaves its column unrestricted in the final AND.
        Dim Sel As String
        Dim Selw As String
        Dim Selp As String
        Dim Seln As String
        Dim selc As String
        Dim row As Integer
        Dim sSql As String
        Dim a As Integer
        'Personen Code erzeugen
        Selw = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Selp = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Seln = "(Wiesenabschnitte.Sortencode LIKE '%')"
        Sel = "(BuchungPersonen.Personencode LIKE '%')"
        selc = ""
        sSql = ""
        ' Nummer der ersten Zeile in grid2
        Row = 1
        a = 0
        ' The date range goes into form-level fields here, before GetSqlStringErnte is called, so
        ' anything that reads dStartdate or dEnddate during SQL building sees the values currently
        ' in the pickers.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value
        ' Rows start at 1, so row 0 is skipped. Each selected row adds "column LIKE 'code' OR ".
        ' When anything was added, Mid removes the 54-character default from the front and the
        ' trailing 4-character " OR " from the end. Example: codes X and Y give
        ' "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE 'X' OR
        ' BuchungWiesenabschnitte.WiesenabschnittCode LIKE 'Y')".
        For Row = 1 To grdErnteWiesenab.Rows.Count - 1
            If grdErnteWiesenab.Rows(Row).Selected = True Then
                ' Doubling single quotes keeps a code that contains an apostrophe inside its SQL
                ' string literal.
                Selw = Selw & "BuchungWiesenabschnitte.WiesenabschnittCode LIKE " & "'" & Replace(Convert.ToString(grdErnteWiesenab(Row, 0)), "'", "''") & "'" & " OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If Selw <> "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            Selw = Mid(Selw, 55, Selw.Length - 58)
            'Variablen abschließende Klammer einfuegen
            Selw = "(" & selw & ")"
        End If
        ' Same pattern for meadows. The default here is 38 characters long, so Mid starts at 39
        ' and drops 42 characters in total (38 plus the trailing " OR ").
        For Row = 1 To grdErnteWiesen.Rows.Count - 1
            If grdErnteWiesen.Rows(Row).Selected = True Then
                Selp = Selp & "Wiesenabschnitte.WiesenCode LIKE " & "'" & Replace(Convert.ToString(grdErnteWiesen(Row, 0)), "'", "''") & "'" & " OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If Selp <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            Selp = Mid(Selp, 39, Selp.Length - 42)
            'Variablen abschließende Klammer einfuegen
            Selp = "(" & selp & ")"
        End If
        ' Sorts are compared with "=" rather than LIKE. The trim offsets are the same as for
        ' meadows, because "(Wiesenabschnitte.Sortencode LIKE '%')" is also 38 characters long.
        For Row = 1 To grdErnteSorten.Rows.Count - 1
            If grdErnteSorten.Rows(Row).Selected = True Then
                Seln = Seln & "Wiesenabschnitte.Sortencode = " & "'" & Replace(Convert.ToString(grdErnteSorten(Row, 0)), "'", "''") & "'" & " OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If Seln <> "(Wiesenabschnitte.Sortencode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            Seln = Mid(Seln, 39, Seln.Length - 42)
            'Variablen abschließende Klammer einfuegen
            Seln = "(" & Seln & ")"
        End If
        ' The person default is 39 characters long, hence Mid from 40 and a length cut of 43.
        For Row = 1 To grdErntePersonen.Rows.Count - 1
            If grdErntePersonen.Rows(Row).Selected = True Then
                Sel = Sel & "buchungpersonen.personencode = " & "'" & Replace(Convert.ToString(grdErntePersonen(Row, 0)), "'", "''") & "'" & " OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If Sel <> "(BuchungPersonen.Personencode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            Sel = Mid(Sel, 40, Sel.Length - 43)
            'Variablen abschließende Klammer einfuegen
            Sel = "(" & Sel & ")"
        End If
        'abfrage ob Parzelle 1 geklickt wurde
        If grdErnteWiesen.Rows(1).Selected = True Then
            ' When row 1 of a grid is selected, that grid's clause goes back to match-all,
            ' whatever other rows are selected. This check runs after the trimming, so it
            ' overrides any list built above.
            Selp = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        End If

        If grdErnteWiesenab.Rows(1).Selected = True Then
            Selw = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        End If

        If grdErnteSorten.Rows(1).Selected = True Then
            Seln = "(Wiesenabschnitte.Sortencode LIKE '%')"
        End If

        If grdErntePersonen.Rows(1).Selected = True Then
            Sel = "(BuchungPersonen.personencode LIKE '%')"
        End If

        ' The four clauses are always joined in this order: meadow section, meadow, sort, person.
        ' Each one is already in parentheses, so the OR lists inside do not mix with the AND.
        selc = Selw & " and " & Selp & " and " & Seln & " and " & Sel
        ' The combined filter is also kept in a form-level field, in addition to being passed on
        ' below.
        LFSQLCode = selc
        ' The second argument is always 0 in this handler.
        sSql = GetSqlStringErnte(selc, a)

        ' The reader is bound to List & Label and closed in Finally, whether printing succeeds or
        ' fails. Only ListLabelException is caught and shown as information. Any other exception
        ' leaves this handler.
        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = DalnerioMod.GetDaten(sSql)
            LL.SetDataBinding(rdr)
            ' Preview mode opens the report on screen with a wait box, owned by this form's window
            ' handle.
            LL.Print(0, LlProject.List, DalnerioMod.sAppPath & "\reports\AuswertungenErnte.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Auswertungen Ernte", True, "")
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same filter and SQL as the print preview handler, step by step, and opens the
    ''' List &amp; Label designer on the same report file with live data bound. A change to the
    ''' filter logic has to be made in both handlers to keep them consistent.
    ''' </summary>
    Private Sub cmdErnteDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErnteDesign.Click
        Dim Sel As String
        Dim Selw As String
        Dim Selp As String
        Dim Seln As String
        Dim selc As String
        Dim row As Integer
        Dim sSql As String
        Dim a As Integer
        'Personen Code erzeugen
        Selw = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        Selp = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        Seln = "(Wiesenabschnitte.Sortencode LIKE '%')"
        Sel = "(BuchungPersonen.Personencode LIKE '%')"
        selc = ""
        sSql = ""
        ' Nummer der ersten Zeile in grid2
        Row = 1
        a = 0
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value
        For Row = 1 To grdErnteWiesenab.Rows.Count - 1
            If grdErnteWiesenab.Rows(Row).Selected = True Then
                Selw = Selw & "BuchungWiesenabschnitte.WiesenabschnittCode LIKE " & "'" & Replace(Convert.ToString(grdErnteWiesenab(Row, 0)), "'", "''") & "'" & " OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If Selw <> "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            Selw = Mid(Selw, 55, Selw.Length - 58)
            'Variablen abschließende Klammer einfuegen
            Selw = "(" & selw & ")"
        End If
        For Row = 1 To grdErnteWiesen.Rows.Count - 1
            If grdErnteWiesen.Rows(Row).Selected = True Then
                Selp = Selp & "Wiesenabschnitte.WiesenCode LIKE " & "'" & Replace(Convert.ToString(grdErnteWiesen(Row, 0)), "'", "''") & "'" & " OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If Selp <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            Selp = Mid(Selp, 39, Selp.Length - 42)
            'Variablen abschließende Klammer einfuegen
            Selp = "(" & selp & ")"
        End If
        For Row = 1 To grdErnteSorten.Rows.Count - 1
            If grdErnteSorten.Rows(Row).Selected = True Then
                Seln = Seln & "Wiesenabschnitte.Sortencode = " & "'" & Replace(Convert.ToString(grdErnteSorten(Row, 0)), "'", "''") & "'" & " OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If Seln <> "(Wiesenabschnitte.Sortencode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            Seln = Mid(Seln, 39, Seln.Length - 42)
            'Variablen abschließende Klammer einfuegen
            Seln = "(" & Seln & ")"
        End If
        For Row = 1 To grdErntePersonen.Rows.Count - 1
            If grdErntePersonen.Rows(Row).Selected = True Then
                Sel = Sel & "buchungpersonen.personencode = " & "'" & Replace(Convert.ToString(grdErntePersonen(Row, 0)), "'", "''") & "'" & " OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If Sel <> "(BuchungPersonen.Personencode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            Sel = Mid(Sel, 40, Sel.Length - 43)
            'Variablen abschließende Klammer einfuegen
            Sel = "(" & Sel & ")"
        End If
        'abfrage ob Parzelle 1 geklickt wurde
        If grdErnteWiesen.Rows(1).Selected = True Then
            Selp = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        End If

        If grdErnteWiesenab.Rows(1).Selected = True Then
            Selw = "(BuchungWiesenabschnitte.WiesenabschnittCode LIKE '%')"
        End If

        If grdErnteSorten.Rows(1).Selected = True Then
            Seln = "(Wiesenabschnitte.Sortencode LIKE '%')"
        End If

        If grdErntePersonen.Rows(1).Selected = True Then
            Sel = "(BuchungPersonen.personencode LIKE '%')"
        End If

        selc = Selw & " and " & Selp & " and " & Seln & " and " & Sel
        LFSQLCode = selc
        sSql = GetSqlStringErnte(selc, a)

        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = DalnerioMod.GetDaten(sSql)
            LL.SetDataBinding(rdr)
            LL.Design(0, Me.Handle, "Design", LlProject.List, DalnerioMod.sAppPath & "\reports\AuswertungenErnte.lst", False)
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the sort label toggles whether the designer button is visible. The button
    ''' has no other entry point here.
    ''' </summary>
    Private Sub lblErnteSorten_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblErnteSorten.DoubleClick
        If cmdErnteDesign.Visible = False Then
            cmdErnteDesign.Visible = True
            Exit Sub
        ElseIf cmdErnteDesign.Visible = True Then
            cmdErnteDesign.Visible = False
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' A click on row 0 or on no row (Row below 1) is ignored. Column 2 holds a flag: -1 becomes 0,
    ''' and any other value becomes -1. SelectionSave runs after every toggle.
    ''' </summary>
    Private Sub grdVersteigerungVerpackung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdVersteigerungVerpackung.Click
        If grdVersteigerungVerpackung.Row < 1 Then Exit Sub
        If grdVersteigerungVerpackung.Item(grdVersteigerungVerpackung.Row, 2) = -1 Then
            grdVersteigerungVerpackung.Item(grdVersteigerungVerpackung.Row, 2) = 0
            SelectionSave(Me.grdVersteigerungVerpackung)
        Else
            grdVersteigerungVerpackung.Item(grdVersteigerungVerpackung.Row, 2) = -1
            SelectionSave(Me.grdVersteigerungVerpackung)
        End If
    End Sub

    'Klick Ereignis für Grid zur Grössenauswahl
    Private Sub grdVersteigerungGroessen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdVersteigerungGroessen.Click
        ' Same toggle as the packaging grid: the column 2 flag flips between -1 and 0, then the
        ' selection is saved.
        If grdVersteigerungGroessen.Row < 1 Then Exit Sub
        If grdVersteigerungGroessen.Item(grdVersteigerungGroessen.Row, 2) = -1 Then
            grdVersteigerungGroessen.Item(grdVersteigerungGroessen.Row, 2) = 0
            SelectionSave(Me.grdVersteigerungGroessen)
        Else
            grdVersteigerungGroessen.Item(grdVersteigerungGroessen.Row, 2) = -1
            SelectionSave(Me.grdVersteigerungGroessen)
        End If
    End Sub
    ''' <summary>
    ''' Builds the meadow section, meadow and farm clauses like the harvest handlers. After that,
    ''' several checks have to pass before any data is prepared or printed.
    ''' </summary>
    Private Sub cmdKostenPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKostenPrint.Click
        '27052015; Jahr nicht aus Combo holen, sondern Wnr nutzen
        Dim sSql As String
        Dim row As Integer
        Dim Selwa As String
        Dim Selp As String
        Dim selb As String

        ' The section default is 32 characters long, which matches the Mid start of 33 below.
        Selwa = "(Wiesenabschnitte.Code LIKE '%')"

        selp = "(Wiesenabschnitte.WiesenCode LIKE '%')"

        selb = "(Wiesenabschnitte.Betriebscode LIKE '%')"

        Row = 1
        '25112014 weitere Variablen zur Datumsabfrage
        sSql = ""
        ' The date range is stored before the checks and the data step below run.
        dStartdate = dtFilterVon.Value
        dEnddate = dtFilterBis.Value

        ' Each entry carries its own parentheses. After the 32-character default and the last " OR
        ' " are cut off, the list is put in parentheses, as selb is, before it is combined with AND.
        For Row = 1 To grdKostenWiesenab.Rows.Count - 1
            If grdKostenWiesenab.Rows(Row).Selected = True Then
                selwa = selwa & "(Wiesenabschnitte.Code LIKE " & "'" & Replace(Convert.ToString(grdKostenWiesenab(Row, 0)), "'", "''") & "') OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If selwa <> "(Wiesenabschnitte.Code LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            selwa = Mid(selwa, 33, selwa.Length - 36)
            selwa = "(" & selwa & ")"
        End If

        ' Meadow entries are wrapped in their own parentheses like section entries. The default is
        ' 38 characters long, so Mid starts at 39 and cuts 42.
        For Row = 1 To grdKostenWiesen.Rows.Count - 1
            If grdKostenWiesen.Rows(Row).Selected = True Then
                selp = selp & "(Wiesenabschnitte.WiesenCode LIKE " & "'" & Replace(Convert.ToString(grdKostenWiesen(Row, 0)), "'", "''") & "') OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If selp <> "(Wiesenabschnitte.WiesenCode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            selp = Mid(selp, 39, selp.Length - 42)
            selp = "(" & selp & ")"
        End If

        ' Farm entries use "=" without inner parentheses. The 40-character default gives Mid a
        ' start of 41 and a cut of 44.
        For Row = 1 To grdKostenBetriebe.Rows.Count - 1
            If grdKostenBetriebe.Rows(Row).Selected = True Then
                selb = selb & "Wiesenabschnitte.Betriebscode = " & "'" & Replace(Convert.ToString(grdKostenBetriebe(Row, 0)), "'", "''") & "' OR "
            End If
        Next
        'Abfrager ob Auswahl fuer Wiesenabschnitte leer ist
        If selb <> "(Wiesenabschnitte.Betriebscode LIKE '%')" Then
            'Sel aufbereiten Oracle gegen sql
            selb = Mid(selb, 41, selb.Length - 44)
            'Variablen abschließende Klammer einfuegen
            selb = "(" & selb & ")"
        End If
        'Kostenrechnung sortenübergreifend alle Kostenorte

        'abfrage ob Parzelle 1 geklickt wurde
        If grdKostenWiesen.Rows(1).Selected = True Then
            ' As in the harvest handlers, a selection in row 1 resets the clause to match-all.
            selp = "(Wiesenabschnitte.WiesenCode LIKE '%')"
        End If

        If grdKostenWiesenab.Rows(1).Selected = True Then
            selwa = "(Wiesenabschnitte.Code LIKE '%')"
        End If

        If grdKostenBetriebe.Rows(1).Selected = True Then
            selb = "(wiesenabschnitte.Betriebscode LIKE '%')"
        End If

        'abfrage auf Wiesenabschnitte
        If WiesenabFlCheck() = False Then
            ' The checks run only after the clauses are built. A failed check ends the handler
            ' before data preparation, the wait dialog or printing.
            Exit Sub
        End If
        'abfrage ob bereits Rechnung für ausgewähltes Buchungsjahr besteht
        If KostenRechCheck(Wnr) = False Then
            ' The booking year is taken from Wnr rather than from a combo box, as the dated note
            ' above says.
            Exit Sub
        End If

        ' Only the clause that matches the checked radio button is passed on; the other two are
        ' built but not used in this handler. When neither section nor meadow is checked, the farm
        ' clause is used.
        If radKostenWiesenab.Checked = True Then
            getdatendatasetkosten(radKostenWiesenab.Checked, radKostenWiesen.Checked, radKostenBetriebe.Checked, selwa)
        ElseIf radKostenWiesen.Checked = True Then
            getdatendatasetkosten(radKostenWiesenab.Checked, radKostenWiesen.Checked, radKostenBetriebe.Checked, selp)
        Else
            getdatendatasetkosten(radKostenWiesenab.Checked, radKostenWiesen.Checked, radKostenBetriebe.Checked, selb)
        End If

        ' The report query itself has no selection filter. It reads every Kostenrechnung row
        ' joined to its farm, sorted by meadow, activity and sort, so the selection only reaches
        ' the report through getdatendatasetkosten above.
        sSql = "SELECT Kostenrechnung.*, Betriebe.Firma, Betriebe.Vorname, Betriebe.Nachname"
        sSql = sSql & " FROM (Kostenrechnung INNER JOIN"
        sSql = sSql & " Betriebe ON Kostenrechnung.betriebscode = Betriebe.Code)"
        sSql = sSql & " order by kostenrechnung.wiese, kostenrechnung.taetigkeit, kostenrechnung.sorte"
        'WIR BENÖTIGEN SIE ALS PEEKABO ÜBERGABE VALUE FÜR PERSCODE

        If SqlCheck(sSql) = False Then
            ' A failed SqlCheck on the report query stops before the wait dialog is shown.
            Exit Sub
        End If

        ' The message is placed in a shared field before the dialog opens. ShowDialog is modal, so
        ' the reader below is opened only after that dialog closes.
        sBitteWarten = "Bitte haben Sie einen Moment Geduld ! " & vbCrLf & "Die Daten für Ihre Auswertung werden gerade bereitgestellt !"
        frmBitteWarten.ShowDialog()

        Dim rdr As OleDbDataReader = Nothing
        Try

            rdr = DalnerioMod.GetDaten(sSql)
            LL.SetDataBinding(rdr)
            ' Normal mode sends the cost report straight to print instead of previewing it.
            LL.Print(0, LlProject.List, DalnerioMod.sAppPath & "\reports\AuswertungenKostenWiesenab.lst", False, LlPrintMode.Normal, LlBoxType.StandardWait, Me.Handle, "Kostenrechnung Wiesenabschnitte", True, "")

        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the column 2 flag for the note grid in the same way as the packaging and size grids,
    ''' then saves the selection.
    ''' </summary>
    Private Sub grdVersteigerungVermerk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdVersteigerungVermerk.Click
        If grdVersteigerungVermerk.Row < 1 Then Exit Sub
        If grdVersteigerungVermerk.Item(grdVersteigerungVermerk.Row, 2) = -1 Then
            grdVersteigerungVermerk.Item(grdVersteigerungVermerk.Row, 2) = 0
            SelectionSave(Me.grdVersteigerungVermerk)
        Else
            grdVersteigerungVermerk.Item(grdVersteigerungVermerk.Row, 2) = -1
            SelectionSave(Me.grdVersteigerungVermerk)
        End If
    End Sub

End Class
