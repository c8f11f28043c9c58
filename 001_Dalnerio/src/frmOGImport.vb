' Imports settlement files in several export layouts into the endabrechnung table for the chosen
' Betrieb and year, shows the stored rows in grdOgImport, and previews or designs reports over
' them. A read button dispatches on the cbosysteme code to one of six import routines. Each one
' copies the chosen file to a fixed temporary .txt beside the executable, loads it into the grid,
' writes the grid rows at once through the matching save routine, and then reloads the grid from
' the database with LoadDaten. The fields bedit, importtyp and njahr are shared by all of them:
' bedit and importtyp drive Save and the close prompt, and njahr is the year that every insert,
' delete and query filters on. Reports bind an OleDb reader from GetDaten to LL and then either
' print a preview or open the designer.
Imports ADODB
Imports evrilix.ListLabel13
Public Class frmOGImport
    ''' <summary>
    ''' True from the moment an import has loaded a file into the grid until a save routine finishes
    ''' writing every row. While it is True, closing the form asks whether to save. A save that
    ''' exits early leaves it True.
    ''' </summary>
    Private bedit As Boolean = False
    ''' <summary>
    ''' This year goes into every stored row and every query on this form. The start value 1900 is
    ''' overwritten in Load, which also uses this field as the loop variable that fills the year
    ''' combo, and cboWirtschaftsjahr changes keep it in step with the selection. The temporary
    ''' import file name uses nWirtschaftsJahr instead.
    ''' </summary>
    Private njahr As Integer = 1900

    ''' <summary>
    ''' 0 means there is nothing to save. Values 1 to 5 pick the save routine in cmdSave_Click and
    ''' FormClosing: 1 and 2 are the two tab layouts, 3 and 4 are the comma layouts stored with the
    ''' Prodata field True, and 5 covers the two newest layouts.
    ''' </summary>
    Private importtyp As Integer = 0

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Registers the form in fForms under a fixed key once the designer controls exist.
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        fForms.Add("frmOgImport", "frmOgImport")
    End Sub

    ''' <summary>
    ''' The position is saved first, so it is stored even when the close is cancelled below.
    ''' </summary>
    Private Sub frmOGImport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveFormPos(Me)

        If bedit Then
            ' Answering Yes sets e.Cancel, so the form stays open after the save and a second
            ' close is needed. Answering No lets the form close without saving. When importtyp is
            ' 0, Yes keeps the form open but writes nothing.
            If MsgBox("Wollen Sie die Daten Speichern ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Daten Speichern") = MsgBoxResult.Yes Then
                e.Cancel = True
                ' Same dispatch as cmdSave_Click. Each branch reads the grid as it is at this
                ' moment.
                If importtyp = 1 Then
                    SaveDaten("alt")
                ElseIf importtyp = 2 Then
                    SaveDaten("neu")
                ElseIf importtyp = 3 Then
                    saveprodata()
                ElseIf importtyp = 4 Then
                    saveprodatafruitconsult()
                ElseIf importtyp = 5 Then
                    SaveDaten("2014")
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the fixed combo lists, loads the Betriebe and fills the year combo. Each combo shows
    ''' the Text member of its items, and handlers read the code back through mysData.
    ''' </summary>
    Private Sub frmOGImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPos(Me)

        cboBetrieb.DisplayMember = "Text"
        cboWiesen.DisplayMember = "Text"
        cboSorten.DisplayMember = "Text"
        cboAusdruck.DisplayMember = "Text"

        cbosysteme.DisplayMember = "Text"
        cbosysteme.Items.Clear()

        ' The second value is the code that cmdDateiEinlesen_Click dispatches on, and the list
        ' order differs from the code order. Code 4 has no branch of its own there and reaches the
        ' Else branch.
        cbosysteme.Items.Add(New mytxtItem("Raiffeisen 1", "1"))
        cbosysteme.Items.Add(New mytxtItem("Raiffeisen 2", "2"))
        cbosysteme.Items.Add(New mytxtItem("Raiffeisen 2014", "5"))
        cbosysteme.Items.Add(New mytxtItem("Raiffeisen 2015", "6"))
        cbosysteme.Items.Add(New mytxtItem("Prodata", "3"))
        cbosysteme.Items.Add(New mytxtItem("Prodata 2014", "4"))
        ' Selecting index 0 makes code 1 the default import.
        cbosysteme.SelectedIndex = 0

        radKeine.Checked = True

        lblGesamtbetrag.Text = ""

        cboAusdruck.Items.Clear()

        ' Layout codes: 1 is text-based and allows the grouping radio buttons, while 2 to 4 are
        ' graphic. Setting SelectedIndex below raises cboAusdruck_SelectedIndexChanged, which
        ' enables the grouping box for code 1.
        cboAusdruck.Items.Add(New mytxtItem("Textbasiert", "1"))
        cboAusdruck.Items.Add(New mytxtItem("Grafisch Sorten", "2"))
        cboAusdruck.Items.Add(New mytxtItem("Grafisch Wiesen", "3"))
        cboAusdruck.Items.Add(New mytxtItem("Grafisch Wiesen/Sorten", "4"))
        cboAusdruck.SelectedIndex = 0

        ' Set once at load, before any Print or Design call on this form.
        LL.LicensingInfo = "qA6zD"

        LoadCombos()

        ' njahr doubles as the loop counter, so after the loop it holds 2101 until it is reset
        ' below. The years 1997 to 2100 are offered.
        For njahr = 1997 To 2100
            cboWirtschaftsjahr.Items.Add(njahr)
        Next

        ' Setting Text selects the matching year item if there is one, which can raise
        ' SelectedIndexChanged and set njahr through CInt. njahr is then assigned explicitly, so
        ' it equals nWirtschaftsJahr even when no item matched.
        cboWirtschaftsjahr.Text = nWirtschaftsJahr
        njahr = nWirtschaftsJahr

    End Sub

    ''' <summary>
    ''' Fills cboBetrieb with two fixed entries followed by one entry per active Betrieb, ordered by
    ''' the joined firm, surname and first name. Index 0, with an empty code, means no selection,
    ''' and every handler that needs a Betrieb rejects it by testing SelectedIndex &gt; 0. Index 1
    ''' carries code "1", which LoadDaten and cmdDelMittel_Click treat as all Betriebe.
    ''' </summary>
    Private Sub LoadCombos()


        ' Laden der Betriebsdetails (Betriebsauswahl)
        Dim rs As New Recordset

        Me.cboBetrieb.Items.Clear()
        ' The code of this entry is the marker "1" that several handlers test for.
        cboBetrieb.Items.Add(New mytxtItem("Keine Auswahl", ""))
        cboBetrieb.Items.Add(New mytxtItem("Alle Betriebe", "1"))
        Me.cboBetrieb.SelectedIndex = 0

        ' aktiv = -1 is the Access value for True.
        rs.Open("SELECT Code, Firma & ' ' & nachname & ' ' & Vorname AS Name FROM Betriebe WHERE aktiv = -1 ORDER BY (Firma & Nachname & Vorname)  ", conn, , , ADODB.CommandTypeEnum.adCmdUnspecified)

        ' The post-tested Do loop needs this guard, because reading Fields on an empty result
        ' would fail.
        If Not rs.EOF And Not rs.BOF Then
            Do
                ' Shows the concatenated name and keeps the Betriebe code as the value that is
                ' written to endabrechnung.betriebscode.
                cboBetrieb.Items.Add(New mytxtItem(rs.Fields("Name").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop While Not rs.EOF
        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Import for system code 1. It reads the chosen file as tab-separated text and stores it
    ''' through the default branch of SaveDaten, which maps 24 columns. Going through a fixed
    ''' temporary name means the grid loader always reads a .txt path, whatever the chosen file's
    ''' extension.
    ''' </summary>
    Private Sub Raiffeisenimport()
        Dim spath As String
        Me.OpenFile.InitialDirectory = "C:\"
        Me.OpenFile.Filter = "Alle Dateien (*.*)|*.*"
        Me.OpenFile.ShowDialog(Me)

        ' The grid is cut back to its header row before the cancel test, so cancelling the dialog
        ' still clears what was shown.
        Me.grdOgImport.Rows.Count = 1

        ' An empty FileName ends the import before any file or database step.
        If Me.OpenFile.FileName.Length = 0 Then Return

        ' File.Copy and File.Move without overwrite throw when the target exists, so any copy left
        ' from an earlier import is deleted first.
        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        End If

        IO.File.Copy(OpenFile.FileName, Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")
        End If

        IO.File.Move(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls", Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")

        spath = Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt"

        ' TextTab splits each line at tabs into grid columns. The save routine later reads these
        ' cells by fixed column index.
        Me.grdOgImport.LoadGrid(spath, C1.Win.C1FlexGrid.FileFormatEnum.TextTab, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)

        fOgImport.Text = "Import Endabrechnung"
        bedit = True

        ' Saves at once, before importtyp is set. If no Betrieb is selected, SaveDaten shows its
        ' message and writes nothing, and LoadDaten then stops with the same check. In that case
        ' the grid keeps the file rows and importtyp stays 1, so choosing a Betrieb and pressing
        ' Save stores them.
        SaveDaten("alt")
        importtyp = 1

        LoadDaten()

    End Sub

    ''' <summary>
    ''' Deletes stored rows for njahr after confirmation: all Betriebe when the selected code is
    ''' "1", otherwise only the selected Betrieb. The grid is cleared in every case past the Betrieb
    ''' check, even when the user answers No.
    ''' </summary>
    Private Sub cmdDelMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelMittel.Click

        Dim strData As String = ""
        Dim strShowtext As String = ""

        If cboBetrieb.SelectedIndex > 0 Then

            Dim ns As mytxtItem = CType(Me.cboBetrieb.SelectedItem, mytxtItem)
            strShowtext = ns.mysShowText
            strData = ns.mysData

        Else
            MsgBox("Es wurde kein Betrieb ausgewählt !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        If strData = "1" Then

            If MsgBox("Sind Sie sicher, dass Sie die Importierten Daten aller Betriebe des Wirtschaftsjahres " & njahr & " löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Daten löschen") = MsgBoxResult.Yes Then
                ' Year only: the rows of every Betrieb for njahr go.
                conn.Execute("Delete from endabrechnung where wirtschaftsjahr = " & njahr)
            End If

        Else


            If MsgBox("Sind Sie sicher, dass Sie die Importierten Daten des Betriebes " & strShowtext & " des Wirtschaftsjahres " & njahr & " löschen wollen ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Daten löschen") = MsgBoxResult.Yes Then
                ' Doubling single quotes keeps a code such as O'B inside one SQL string literal.
                ' The same replace is used wherever a combo value is put into SQL.
                conn.Execute("Delete from endabrechnung where wirtschaftsjahr = " & njahr & " and betriebscode ='" & Replace(strData, "'", "''") & "'")
            End If

        End If
        Me.grdOgImport.Rows.Count = 1
        ' Rows.Count is 1 here, so the label always reads 0 records.
        Me.lblDatensaetze.Text = Me.grdOgImport.Rows.Count - 1 & " Datensätze vorhanden"
    End Sub
    ''' <summary>
    ''' Replaces the stored rows of the selected Betrieb for njahr with the grid rows from index 2
    ''' onward, mapping columns by layout. "neu" reads columns 0 to 14, "2014" reads 0 to 9, 11 and
    ''' 13 to 16, and any other value (callers pass "alt") reads 0 to 23, including the bem and b
    ''' fields. Every row is flagged Prodata False.
    ''' </summary>
    Private Sub SaveDaten(ByVal strvalue As String)

        Dim strData As String = ""
        Dim rs As New Recordset

        ' No Betrieb, or the "Keine Auswahl" entry, stops the save before anything is deleted.
        If Me.cboBetrieb.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboBetrieb.SelectedItem, mytxtItem)
            strData = ns.mysData
        Else
            strData = ""
            MsgBox("Bitte wählen Sie vor dem Datenimport einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        ' Delete-then-insert makes a repeated import for the same Betrieb and year replace its
        ' rows instead of adding duplicates. Rows of other Betriebe and years are untouched.
        conn.Execute("Delete * from endabrechnung where betriebscode ='" & Replace(strData, "'", "''") & "' and wirtschaftsjahr =" & njahr)

        ' The three branches differ only in which grid column feeds which field.
        If strvalue = "neu" Then
            ' The whole table is opened only to get a cursor for AddNew, and each Update writes
            ' one new row.
            rs.Open("Select * from endabrechnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)

            Dim i As Integer
            ' With Rows.Count 3, only row 2 is stored. With 2 or fewer the body never runs, and
            ' only the delete above takes effect.
            For i = 2 To (Me.grdOgImport.Rows.Count - 1)
                rs.AddNew()

                rs.Fields("wirtschaftsjahr").Value = njahr
                ' Only the first field is guarded. A failure in column 0 shows the format message
                ' and leaves the method with the earlier rows already stored and bedit still True.
                Try
                    rs.Fields("nk").Value = Me.grdOgImport.Item(i, 0)
                Catch ex As Exception
                    MsgBox(ex.Message & " - " & "Fehler: " & ex.GetType.Name & ". " & "Die Importdatei hat ein falsches Datenformat !", MsgBoxStyle.Critical, "Importdatei")
                    Exit Sub
                End Try
                rs.Fields("lieferschein").Value = Me.grdOgImport.Item(i, 1)


                ' When IstNull of the date cell is empty, datum is left at its default instead of
                ' receiving empty text.
                If IstNull(Me.grdOgImport.Item(i, 2)) <> "" Then
                    rs.Fields("datum").Value = Me.grdOgImport.Item(i, 2)
                End If

                rs.Fields("sorte").Value = Me.grdOgImport.Item(i, 3)
                rs.Fields("sortebez").Value = Me.grdOgImport.Item(i, 4)
                rs.Fields("nettokg").Value = IstNullN(Me.grdOgImport.Item(i, 5))
                rs.Fields("qualitaet").Value = Me.grdOgImport.Item(i, 6)
                rs.Fields("Anbau").Value = Me.grdOgImport.Item(i, 7)
                rs.Fields("lage").Value = Me.grdOgImport.Item(i, 8)
                rs.Fields("pfluecke").Value = Me.grdOgImport.Item(i, 9)

                rs.Fields("wiese").Value = Me.grdOgImport.Item(i, 10)
                rs.Fields("klasse1").Value = Me.grdOgImport.Item(i, 11)
                rs.Fields("klasse2").Value = Me.grdOgImport.Item(i, 12)

                rs.Fields("kg").Value = Me.grdOgImport.Item(i, 13)
                ' Trim turns the IstNullN result into text before it is assigned.
                rs.Fields("preis").Value = Trim(IstNullN(Me.grdOgImport.Item(i, 14)))

                rs.Fields("betriebscode").Value = strData

                rs.Fields("Prodata").Value = False

                rs.Update()
            Next

            rs.Close()
        ElseIf strvalue = "2014" Then
            ' Layout for codes 5 and 6, which carry two more columns than the "neu" layout.
            rs.Open("Select * from endabrechnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)

            Dim i As Integer
            For i = 2 To (Me.grdOgImport.Rows.Count - 1)
                rs.AddNew()

                rs.Fields("wirtschaftsjahr").Value = njahr
                Try
                    rs.Fields("nk").Value = Me.grdOgImport.Item(i, 0)
                Catch ex As Exception
                    MsgBox(ex.Message & " - " & "Fehler: " & ex.GetType.Name & ". " & "Die Importdatei hat ein falsches Datenformat !", MsgBoxStyle.Critical, "Importdatei")
                    Exit Sub
                End Try
                rs.Fields("lieferschein").Value = Me.grdOgImport.Item(i, 1)


                If IstNull(Me.grdOgImport.Item(i, 2)) <> "" Then
                    rs.Fields("datum").Value = Me.grdOgImport.Item(i, 2)
                End If

                rs.Fields("sorte").Value = Me.grdOgImport.Item(i, 3)
                rs.Fields("sortebez").Value = Me.grdOgImport.Item(i, 4)
                rs.Fields("nettokg").Value = IstNullN(Me.grdOgImport.Item(i, 5))
                rs.Fields("qualitaet").Value = Me.grdOgImport.Item(i, 6)
                rs.Fields("Anbau").Value = Me.grdOgImport.Item(i, 7)
                rs.Fields("lage").Value = Me.grdOgImport.Item(i, 8)
                rs.Fields("pfluecke").Value = Me.grdOgImport.Item(i, 9)

                ' Columns 10 and 12 are not stored, so wiese, the classes, kg and preis each sit
                ' further right than in the "neu" branch.
                rs.Fields("wiese").Value = Me.grdOgImport.Item(i, 11)

                rs.Fields("klasse1").Value = Me.grdOgImport.Item(i, 13)
                rs.Fields("klasse2").Value = Me.grdOgImport.Item(i, 14)

                rs.Fields("kg").Value = Me.grdOgImport.Item(i, 15)
                ' CSng converts the cell before IstNullN, so the price cell must hold a number; an
                ' empty or non-numeric cell raises an error at this point.
                rs.Fields("preis").Value = Trim(IstNullN(CSng(Me.grdOgImport.Item(i, 16))))

                rs.Fields("betriebscode").Value = strData

                rs.Fields("Prodata").Value = False

                rs.Update()
            Next

            rs.Close()
        Else
            ' The 24-column layout, the only one that fills bem1 to bem3, wiesenabschn and b1 to
            ' b5.
            rs.Open("Select * from endabrechnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)

            Dim i As Integer
            For i = 2 To (Me.grdOgImport.Rows.Count - 1)
                rs.AddNew()

                rs.Fields("wirtschaftsjahr").Value = njahr
                Try
                    rs.Fields("nk").Value = Me.grdOgImport.Item(i, 0)
                Catch ex As Exception
                    MsgBox(ex.Message & " - " & "Fehler: " & ex.GetType.Name & ". " & "Die Importdatei hat ein falsches Datenformat !", MsgBoxStyle.Critical, "Importdatei")
                    Exit Sub
                End Try
                rs.Fields("lieferschein").Value = Me.grdOgImport.Item(i, 1)


                If IstNull(Me.grdOgImport.Item(i, 2)) <> "" Then
                    rs.Fields("datum").Value = Me.grdOgImport.Item(i, 2)
                End If

                rs.Fields("sorte").Value = Me.grdOgImport.Item(i, 3)
                rs.Fields("sortebez").Value = Me.grdOgImport.Item(i, 4)
                rs.Fields("nettokg").Value = IstNullN(Me.grdOgImport.Item(i, 5))
                rs.Fields("qualitaet").Value = Me.grdOgImport.Item(i, 6)
                rs.Fields("Anbau").Value = Me.grdOgImport.Item(i, 7)
                rs.Fields("lage").Value = Me.grdOgImport.Item(i, 8)
                rs.Fields("pfluecke").Value = Me.grdOgImport.Item(i, 9)

                rs.Fields("bem1").Value = Me.grdOgImport.Item(i, 10)
                rs.Fields("bem2").Value = Me.grdOgImport.Item(i, 11)
                rs.Fields("bem3").Value = Me.grdOgImport.Item(i, 12)

                rs.Fields("wiese").Value = Me.grdOgImport.Item(i, 13)
                rs.Fields("wiesenabschn").Value = Me.grdOgImport.Item(i, 14)
                rs.Fields("klasse1").Value = Me.grdOgImport.Item(i, 15)
                rs.Fields("klasse2").Value = Me.grdOgImport.Item(i, 16)

                rs.Fields("kg").Value = Me.grdOgImport.Item(i, 17)
                rs.Fields("b1").Value = Me.grdOgImport.Item(i, 18)
                rs.Fields("b2").Value = Me.grdOgImport.Item(i, 19)
                rs.Fields("b3").Value = Me.grdOgImport.Item(i, 20)
                rs.Fields("b4").Value = Me.grdOgImport.Item(i, 21)
                rs.Fields("b5").Value = Me.grdOgImport.Item(i, 22)
                rs.Fields("preis").Value = Trim(IstNullN(Me.grdOgImport.Item(i, 23)))

                rs.Fields("betriebscode").Value = strData

                rs.Fields("Prodata").Value = False

                rs.Update()
            Next

            rs.Close()
        End If


        ' Reached only after every row is written. Clearing bedit stops the close prompt.
        fOgImport.Text = "Import Endabrechnung" & " - " & "Speichern erfolgreich"
        bedit = False

    End Sub

    ''' <summary>
    ''' Builds the query from the grouping radio buttons and, for the ungrouped case, from the Wiese
    ''' and Sorte filters. It then previews the report file that matches the layout chosen in
    ''' cboAusdruck. The filters and the Betrieb selection apply to none of the grouped queries,
    ''' which cover every Betrieb, Wiese and Sorte stored for njahr.
    ''' </summary>
    Private Sub cmdVorschauOgImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVorschauOgImport.Click

        Dim strSql As String = ""

        Dim intTyp As Integer = 1

        Dim strWiese As String = ""
        Dim strSorte As String = ""
        Dim strAusdruck As String = ""

        ' cboAusdruck gets index 0 in Load, so a layout code is normally present.
        If cboAusdruck.SelectedIndex >= 0 Then
            Dim ns As mytxtItem = CType(Me.cboAusdruck.SelectedItem, mytxtItem)
            strAusdruck = ns.mysData
        End If

        ' Index 0 is the "Alle" entry with an empty code, so > 0 means a concrete filter value.
        If cboWiesen.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboWiesen.SelectedItem, mytxtItem)
            strWiese = ns.mysData
        End If
        If cboSorten.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboSorten.SelectedItem, mytxtItem)
            strSorte = ns.mysData
        End If

        If radKeine.Checked Then
            ' Four cases come from the two filters. For example, an empty Wiese with Sorte A
            ' selected filters on sortebez = 'A' and the year.
            If strWiese = "" And strSorte = "" Then
                strSql = "SELECT Wirtschaftsjahr, NK, Lieferschein, Datum, Sorte, Sortebez, Nettokg, Qualitaet, Anbau, Lage, Pfluecke, Bem1,"
                strSql += " Bem2, Bem3, Wiese, Wiesenabschn, Klasse1, Klasse2, Kg, B1, B2, B3, B4, B5, Preis, Zusatz, Betriebscode, Prodata"
                strSql += " FROM Endabrechnung"
                strSql += " WHERE (Wirtschaftsjahr = " & njahr & ") ORDER BY Wiese, Datum, sortebez, Lieferschein, Klasse1"
            ElseIf strWiese = "" And strSorte <> "" Then
                strSql = "SELECT Wirtschaftsjahr, NK, Lieferschein, Datum, Sorte, Sortebez, Nettokg, Qualitaet, Anbau, Lage, Pfluecke, Bem1,"
                strSql += " Bem2, Bem3, Wiese, Wiesenabschn, Klasse1, Klasse2, Kg, B1, B2, B3, B4, B5, Preis, Zusatz, Betriebscode, Prodata"
                strSql += " FROM Endabrechnung"
                strSql = strSql & " where sortebez ='" & Replace(strSorte, "'", "''") & "' and wirtschaftsjahr =" & njahr & " order by  Wiese, Datum, Sortebez, Lieferschein, Klasse1"

            ElseIf strWiese <> "" And strSorte = "" Then
                strSql = "SELECT Wirtschaftsjahr, NK, Lieferschein, Datum, Sorte, Sortebez, Nettokg, Qualitaet, Anbau, Lage, Pfluecke, Bem1,"
                strSql += " Bem2, Bem3, Wiese, Wiesenabschn, Klasse1, Klasse2, Kg, B1, B2, B3, B4, B5, Preis, Zusatz, Betriebscode, Prodata"
                strSql += " FROM Endabrechnung"
                strSql = strSql & " where wiese ='" & Replace(strWiese, "'", "''") & "' and wirtschaftsjahr =" & njahr & " order by  Wiese, Datum, Sortebez, Lieferschein, Klasse1"
            Else
                strSql = "SELECT Wirtschaftsjahr, NK, Lieferschein, Datum, Sorte, Sortebez, Nettokg, Qualitaet, Anbau, Lage, Pfluecke, Bem1,"
                strSql += " Bem2, Bem3, Wiese, Wiesenabschn, Klasse1, Klasse2, Kg, B1, B2, B3, B4, B5, Preis, Zusatz, Betriebscode, Prodata"
                strSql += " FROM Endabrechnung"
                strSql = strSql & " where sortebez ='" & Replace(strSorte, "'", "''") & "' and wiese ='" & Replace(strWiese, "'", "''") & "' and wirtschaftsjahr =" & njahr & " order by  Wiese, Datum, Sortebez, Lieferschein, Klasse1"
            End If

        ElseIf radLieferschein.Checked Then
            ' Betrag per delivery note is the sum of kg × price over its rows. For example, rows
            ' of 100 kg at 0.45 and 20 kg at 0.50 give Betrag 55 and Menge 120. Val turns the kg
            ' text into a number, and HAVING on the grouped year column keeps only the groups of
            ' njahr.
            strSql = "SELECT Wirtschaftsjahr, Lieferschein, Datum, Qualitaet, Anbau, Betriebscode, Pfluecke, Lage, SUM(val(Kg) * Preis) AS Betrag, SUM(val(Kg)) AS Menge"
            strSql += " FROM Endabrechnung"
            strSql += " GROUP BY Wirtschaftsjahr, Lieferschein, Datum, Qualitaet, Anbau, Betriebscode, Pfluecke, Lage"
            strSql += " HAVING (Wirtschaftsjahr = " & njahr & ")"
        ElseIf radTotale.Checked Then
            ' Totals per Sorte, sortebez and Wiese. Here Kg is used without Val, unlike the
            ' delivery-note query and the design menu's version of this query.
            strSql = "SELECT Wirtschaftsjahr, SUM(Kg * Preis) AS Betrag, SUM(Kg) AS Menge, Sorte, Sortebez, Wiese"
            strSql += " FROM Endabrechnung"
            strSql += " GROUP BY Wirtschaftsjahr, Sorte, Sortebez, Wiese"
            strSql += " HAVING (Wirtschaftsjahr = " & njahr & ")"
        End If

        Dim rdr As OleDb.OleDbDataReader = Nothing
        ' Layout 1 picks its report file by grouping, while layouts 2 to 4 each have a single
        ' file. cboAusdruck_SelectedIndexChanged has already forced radKeine for the graphic
        ' layouts, so they receive the ungrouped query.
        If strAusdruck = "1" Then


            Try
                rdr = GetDaten(strSql)
                ' The reader must stay open while LL prints, which is why it is closed only in
                ' Finally.
                LL.SetDataBinding(rdr)
                If radKeine.Checked Then
                    LL.Print(0, LlProject.List, sAppPath & "\reports\" & "Endabrechnung" & ".lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Endabrechnung", True)
                ElseIf radLieferschein.Checked Then
                    LL.Print(0, LlProject.List, sAppPath & "\reports\" & "EndabrechnungGrpLF" & ".lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Endabrechnung gruppiert nach Lieferschein", True)

                ElseIf radTotale.Checked Then
                    LL.Print(0, LlProject.List, sAppPath & "\reports\" & "EndabrechnungGrpTotale" & ".lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Endabrechnung gruppiert nach Totale", True)
                End If

            Catch ex As ListLabelException
                System.Windows.Forms.MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Finally
                ' Finally closes the reader even after a caught report error, and also when a
                ' database error from GetDaten propagates past this Try.
                If rdr IsNot Nothing Then rdr.Close()
            End Try

        ElseIf strAusdruck = "2" Then
            Try
                rdr = GetDaten(strSql)
                LL.SetDataBinding(rdr)

                LL.Print(0, LlProject.List, sAppPath & "\reports\EndabrechnungGrafischSorten.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Endabrechnung Grafisch Sorten", True)
            Catch ex As ListLabelException
                System.Windows.Forms.MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        ElseIf strAusdruck = "3" Then

            Try
                rdr = GetDaten(strSql)
                LL.SetDataBinding(rdr)

                LL.Print(0, LlProject.List, sAppPath & "\reports\EndabrechnungGrafischWiesen.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Endabrechnung Grafisch Wiesen", True)
            Catch ex As ListLabelException
                System.Windows.Forms.MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        ElseIf strAusdruck = "4" Then
            Try
                rdr = GetDaten(strSql)
                LL.SetDataBinding(rdr)

                LL.Print(0, LlProject.List, sAppPath & "\reports\EndabrechnungGrafischWiesenSorten.lst", False, LlPrintMode.Preview, LlBoxType.StandardWait, Me.Handle, "Endabrechnung Grafisch Wiesen/Sorten", True)
            Catch ex As ListLabelException

                System.Windows.Forms.MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Opens the report designer for the file chosen by the grouping buttons, with the same kind of
    ''' data bound, so the designer offers its fields. It does not look at the print layout code;
    ''' the graphic files are designed from the separate graphic menu.
    ''' </summary>
    Private Sub DesignToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesignToolStripMenuItem.Click

        Dim strSql As String = ""

        Dim intTyp As Integer = 1

        Dim strWiese As String = ""
        Dim strSorte As String = ""
        Dim strAusdruck As String = ""

        If cboAusdruck.SelectedIndex >= 0 Then
            Dim ns As mytxtItem = CType(Me.cboAusdruck.SelectedItem, mytxtItem)
            strAusdruck = ns.mysData
        End If

        If cboWiesen.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboWiesen.SelectedItem, mytxtItem)
            strWiese = ns.mysData
        End If
        If cboSorten.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboSorten.SelectedItem, mytxtItem)
            strSorte = ns.mysData
        End If


        If radKeine.Checked Then
            If strWiese = "" And strSorte = "" Then
                ' The ungrouped query here selects every column with *, where the preview lists
                ' them by name.
                strSql = "Select * from endabrechnung where wirtschaftsjahr =" & njahr & " order by  Wiese, Datum, Sortebez, Lieferschein, Klasse1"
            ElseIf strWiese = "" And strSorte <> "" Then
                strSql = "Select * from endabrechnung where sortebez ='" & Replace(strSorte, "'", "''") & "' and wirtschaftsjahr =" & njahr & " order by  Wiese, Datum, Sortebez, Lieferschein, Klasse1"
            ElseIf strWiese <> "" And strSorte = "" Then
                strSql = "Select * from endabrechnung where wiese ='" & Replace(strWiese, "'", "''") & "' and wirtschaftsjahr =" & njahr & " order by  Wiese, Datum, Sortebez, Lieferschein, Klasse1"
            Else
                strSql = "Select * from endabrechnung where sortebez ='" & Replace(strSorte, "'", "''") & "' and wiese ='" & Replace(strWiese, "'", "''") & "' and wirtschaftsjahr =" & njahr & " order by  Wiese, Datum, Sortebez, Lieferschein, Klasse1"
            End If
        ElseIf radLieferschein.Checked Then
            strSql = "SELECT Wirtschaftsjahr, Lieferschein, Datum, Qualitaet, Anbau, Betriebscode, Pfluecke, Lage, SUM(val(Kg) * Preis) AS Betrag, SUM(val(Kg)) AS Menge"
            strSql += " FROM Endabrechnung"
            strSql += " GROUP BY Wirtschaftsjahr, Lieferschein, Datum, Qualitaet, Anbau, Betriebscode, Pfluecke, Lage"
            strSql += " HAVING (Wirtschaftsjahr = " & njahr & ")"
        ElseIf radTotale.Checked Then
            strSql = "SELECT Wirtschaftsjahr, SUM(val(Kg) * Preis) AS Betrag, SUM(val(Kg)) AS Menge, Sorte, Sortebez, Wiese"
            strSql += " FROM Endabrechnung"
            strSql += " GROUP BY Wirtschaftsjahr, Sorte, Sortebez, Wiese"
            strSql += " HAVING(Wirtschaftsjahr = " & njahr & ")"
        End If
        Dim rdr As OleDb.OleDbDataReader = Nothing
        ' Only List & Label exceptions are caught, and they are shown in a message.
        Try
            rdr = GetDaten(strSql)
            LL.SetDataBinding(rdr)

            If radKeine.Checked Then
                LL.Design(0, Me.Handle, "Endabrechnung", LlProject.List, sAppPath & "\reports\" & "Endabrechnung" & ".lst", False)

            ElseIf radLieferschein.Checked Then
                LL.Design(0, Me.Handle, "Endabrechnung gruppiert nach LF", LlProject.List, sAppPath & "\reports\" & "EndabrechnungGrpLF" & ".lst", False)

            ElseIf radTotale.Checked Then
                LL.Design(0, Me.Handle, "Endabrechnung gruppiert nach Totale", LlProject.List, sAppPath & "\reports\" & "EndabrechnungGrpTotale" & ".lst", False)
            End If

        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub
    ''' <summary>
    ''' LL raises this while it defines a page. It registers the year and a grouping caption, empty
    ''' under radKeine, so report layouts can print them.
    ''' </summary>
    Private Sub LL_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LL.AutoDefineNewPage

        Dim strGrup As String = ""

        LL.Variables.Add("Wirtschaftsjahr", njahr)

        If Not radKeine.Checked Then
            If radLieferschein.Checked Then
                strGrup = "Gruppiert nach Lieferscheinnr."
            ElseIf radTotale.Checked Then
                strGrup = "Gruppiert nach Totale"
            End If
        End If

        LL.Variables.Add("Gruppierung", strGrup)

    End Sub

    Private Sub cmdLadeDaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLadeDaten.Click
        LoadDaten()
    End Sub
    ''' <summary>
    ''' Fills the grid from endabrechnung in the fixed 24-column layout, for njahr and either the
    ''' selected Betrieb or every Betrieb when its code is "1". It also totals weight and amount
    ''' into lblGesamtbetrag and refreshes the Wiesen and Sorten filter combos. Redraw is switched
    ''' off during the fill and switched back on at the end.
    ''' </summary>
    Private Sub LoadDaten()

        Dim rs As New Recordset
        Dim n As Integer
        n = 1
        Dim strCode As String = ""
        Dim wert As Double = 0.0
        Dim gewicht As Double = 0.0

        Dim strfill As String = ""

        ' Without a Betrieb the method stops before the grid is touched, so whatever it shows
        ' stays.
        If Me.cboBetrieb.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboBetrieb.SelectedItem, mytxtItem)
            strCode = ns.mysData

        Else
            strCode = ""
            MsgBox("Bitte wählen Sie vor dem Laden einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If
        If strCode = "1" Then
            strfill = "select * from endabrechnung where wirtschaftsjahr =" & njahr
        Else
            strfill = "select * from endabrechnung where betriebscode ='" & Replace(strCode, "'", "''") & "' and wirtschaftsjahr =" & njahr
        End If

        ' Truncating to the header row makes AddItem append at index 1, which is why n starts at 1
        ' and grows by one per record.
        Me.grdOgImport.Rows.Count = 1
        ' The grid no longer holds a read file but the stored rows in this layout, which no save
        ' routine reads, so Save and the close prompt write nothing until the next import.
        importtyp = 0
        Me.grdOgImport.Redraw = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor


        rs.Open(strfill, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)

        If Not rs.EOF And Not rs.BOF Then
            Do
                Me.grdOgImport.AddItem("")

                Me.grdOgImport.Item(n, 0) = rs.Fields("nk").Value
                Me.grdOgImport.Item(n, 1) = rs.Fields("lieferschein").Value
                Me.grdOgImport.Item(n, 2) = rs.Fields("datum").Value
                Me.grdOgImport.Item(n, 3) = rs.Fields("sorte").Value
                Me.grdOgImport.Item(n, 4) = rs.Fields("sortebez").Value
                Me.grdOgImport.Item(n, 5) = rs.Fields("nettokg").Value
                Me.grdOgImport.Item(n, 6) = rs.Fields("qualitaet").Value
                Me.grdOgImport.Item(n, 7) = rs.Fields("anbau").Value
                Me.grdOgImport.Item(n, 8) = rs.Fields("lage").Value
                Me.grdOgImport.Item(n, 9) = rs.Fields("pfluecke").Value

                Me.grdOgImport.Item(n, 10) = rs.Fields("bem1").Value
                Me.grdOgImport.Item(n, 11) = rs.Fields("bem2").Value
                Me.grdOgImport.Item(n, 12) = rs.Fields("bem3").Value

                Me.grdOgImport.Item(n, 13) = rs.Fields("wiese").Value
                Me.grdOgImport.Item(n, 14) = rs.Fields("wiesenabschn").Value
                Me.grdOgImport.Item(n, 15) = rs.Fields("klasse1").Value
                Me.grdOgImport.Item(n, 16) = rs.Fields("klasse2").Value

                ' Only kg and preis pass through IstNullN. The other fields are copied as the
                ' recordset returns them.
                Me.grdOgImport.Item(n, 17) = IstNullN(rs.Fields("kg").Value)
                Me.grdOgImport.Item(n, 18) = rs.Fields("b1").Value
                Me.grdOgImport.Item(n, 19) = rs.Fields("b2").Value
                Me.grdOgImport.Item(n, 20) = rs.Fields("b3").Value
                Me.grdOgImport.Item(n, 21) = rs.Fields("b4").Value
                Me.grdOgImport.Item(n, 22) = rs.Fields("b5").Value
                Me.grdOgImport.Item(n, 23) = IstNullN(rs.Fields("preis").Value)

                ' gewicht sums kg and wert sums kg × price. For example, 100 kg at 0.45 and 50 kg
                ' at 0.40 show as 150.00 Kg and 65.00 in the current culture's currency format.
                gewicht = gewicht + IstNullN(rs.Fields("kg").Value)
                wert = wert + IstNullN(rs.Fields("kg").Value) * IstNullN(rs.Fields("preis").Value)

                n = n + 1

                rs.MoveNext()
            Loop While Not rs.EOF
        End If

        rs.Close()
        fOgImport.Text = "Import Endabrechnung"

        Me.Cursor = System.Windows.Forms.Cursors.Default

        Me.lblDatensaetze.Text = Me.grdOgImport.Rows.Count - 1 & " Datensätze vorhanden"
        ' N2 shows two decimals, and C2 uses the current culture's currency symbol and separators.
        Me.lblGesamtbetrag.Text = "Gesamtgewicht: " & Format(gewicht, "N2") & " Kg" & "   -  " & "Gesamtbetrag: " & Format(wert, "C2")

        ' Called with an empty Wiese, so the Sorten list covers every Wiese. Resetting cboWiesen
        ' inside FillCombosWiesen can raise its change handler, which refills Sorten the same way.
        FillCombosSorten("")
        FillCombosWiesen()
        Me.grdOgImport.Redraw = True

    End Sub
    ''' <summary>
    ''' Lists the distinct non-null sortebez values stored for njahr and the selected Betrieb code,
    ''' optionally narrowed to one Wiese, after an "Alle Sorten" entry with an empty code. GROUP BY
    ''' yields each name once. Display text and code are both the name, so the preview filters on
    ''' sortebez directly. With no Betrieb selected, the code compared is empty text.
    ''' </summary>
    Private Sub FillCombosSorten(ByVal strWiese As String)
        Dim rs As New Recordset
        Dim strSql As String = ""
        Dim strBetrieb As String = ""

        If cboBetrieb.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboBetrieb.SelectedItem, mytxtItem)
            strBetrieb = ns.mysData


        End If

        If strWiese = "" Then
            strSql = "SELECT sortebez, wirtschaftsjahr, betriebscode FROM Endabrechnung"
            strSql += " GROUP BY sortebez, wirtschaftsjahr, betriebscode"
            strSql += " HAVING (NOT (sortebez IS NULL)) AND (Wirtschaftsjahr = " & njahr & ") AND (Betriebscode = '" & Replace(strBetrieb, "'", "''") & "')"
            strSql += " order by sortebez"

        Else
            strSql = "SELECT sortebez, wiese, wirtschaftsjahr, betriebscode FROM Endabrechnung"
            strSql += " GROUP BY sortebez, wiese, wirtschaftsjahr, betriebscode"
            strSql += " HAVING (NOT (sortebez IS NULL)) AND (wiese ='" & Replace(strWiese, "'", "''") & "') AND (Wirtschaftsjahr = " & njahr & ") AND (Betriebscode = '" & Replace(strBetrieb, "'", "''") & "')"
            strSql += " order by sortebez"

        End If

        ' The old selection is discarded, and the filter falls back to all Sorten.
        Me.cboSorten.Items.Clear()
        Me.cboSorten.Items.Add(New mytxtItem("Alle Sorten", ""))
        Me.cboSorten.SelectedIndex = 0

        ' A forward-only, read-only cursor is enough, because the rows are read once in order.
        rs.Open(strSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            Do
                cboSorten.Items.Add(New mytxtItem(rs.Fields("sortebez").Value, rs.Fields("sortebez").Value))
                rs.MoveNext()
            Loop While Not rs.EOF
        End If

        rs.Close()

    End Sub
    ''' <summary>
    ''' Same pattern for Wiese: the distinct non-null values for njahr and the selected Betrieb
    ''' code, after an "Alle Wiesen" entry with an empty code.
    ''' </summary>
    Private Sub FillCombosWiesen()
        Dim rs As New Recordset
        Dim strSql As String = ""
        Dim strBetrieb As String = ""

        If cboBetrieb.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboBetrieb.SelectedItem, mytxtItem)
            strBetrieb = ns.mysData


        End If

        strSql = "SELECT Wiese, wirtschaftsjahr, betriebscode FROM Endabrechnung"
        strSql += " GROUP BY Wiese, wirtschaftsjahr, betriebscode"
        strSql += " HAVING (NOT (Wiese IS NULL)) AND (Wirtschaftsjahr = " & njahr & ") AND (Betriebscode = '" & Replace(strBetrieb, "'", "''") & "')"
        strSql += " order by wiese"


        Me.cboWiesen.Items.Clear()
        Me.cboWiesen.Items.Add(New mytxtItem("Alle Wiesen", ""))
        Me.cboWiesen.SelectedIndex = 0
        rs.Open(strSql, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not rs.EOF And Not rs.BOF Then
            Do
                cboWiesen.Items.Add(New mytxtItem(rs.Fields("wiese").Value, rs.Fields("wiese").Value))
                rs.MoveNext()
            Loop While Not rs.EOF
        End If

        rs.Close()


    End Sub

    ''' <summary>
    ''' Import for system code 3. It follows the same temporary-file steps as the tab import, but
    ''' reads the file as comma-separated text and stores it with importtyp 3.
    ''' </summary>
    Private Sub ProdataImport()
        Dim spath As String
        Me.OpenFile.InitialDirectory = "C:\"
        Me.OpenFile.Filter = "Alle Dateien (*.*)|*.*"
        Me.OpenFile.ShowDialog(Me)

        Me.grdOgImport.Rows.Count = 1

        If Me.OpenFile.FileName.Length = 0 Then Return

        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        End If

        IO.File.Copy(OpenFile.FileName, Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")
        End If

        IO.File.Move(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls", Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")

        spath = Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt"
        Me.grdOgImport.LoadGrid(spath, C1.Win.C1FlexGrid.FileFormatEnum.TextComma, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)

        fOgImport.Text = "Import Endabrechnung"
        bedit = True

        saveprodata()
        importtyp = 3

        LoadDaten()
    End Sub

    ''' <summary>
    ''' Replaces the selected Betrieb's rows for njahr with the grid rows from index 2 onward. It
    ''' takes only columns 0, 2, 4, 5, 6 and 7 and flags each row Prodata True. datum, sorte and
    ''' wiese are not set.
    ''' </summary>
    Private Sub saveprodata()

        Dim strData As String = ""

        Dim rs As New Recordset

        If Me.cboBetrieb.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboBetrieb.SelectedItem, mytxtItem)
            strData = ns.mysData
        Else
            strData = ""
            MsgBox("Bitte wählen Sie vor dem Datenimport einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        conn.Execute("Delete * from endabrechnung where betriebscode ='" & Replace(strData, "'", "''") & "' and wirtschaftsjahr =" & njahr)

        rs.Open("Select * from endabrechnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        Dim i As Integer
        For i = 2 To (Me.grdOgImport.Rows.Count - 1)
            rs.AddNew()

            rs.Fields("wirtschaftsjahr").Value = njahr
            rs.Fields("nk").Value = Me.grdOgImport.Item(i, 0)
            rs.Fields("lieferschein").Value = Me.grdOgImport.Item(i, 2)
            rs.Fields("wiesenabschn").Value = Me.grdOgImport.Item(i, 4)

            rs.Fields("klasse1").Value = Me.grdOgImport.Item(i, 5)
            ' Periods become commas before IstNullN; for example, 12.5 becomes 12,5, so a
            ' period-decimal value reaches the conversion in comma form. An error here is not
            ' caught, and the rows already written stay stored.
            rs.Fields("kg").Value = IstNullN(Replace(Me.grdOgImport.Item(i, 6), ".", ","))
            rs.Fields("preis").Value = IstNullN(Replace(Me.grdOgImport.Item(i, 7), ".", ","))

            rs.Fields("betriebscode").Value = strData
            rs.Fields("Prodata").Value = True

            rs.Update()
        Next

        rs.Close()

        fOgImport.Text = "Import Endabrechnung" & " - " & "Speichern erfolgreich"
        bedit = False
    End Sub

    ''' <summary>
    ''' Stores only the rows whose column 0 is "S". For each one, it finds the "L" row with the same
    ''' delivery number in column 2 to get the date, Wiese and a Sorte number, and then resolves
    ''' that number to a name through the "M" rows. Every lookup scans the whole grid, so 200 S rows
    ''' mean 400 full passes.
    ''' </summary>
    Private Sub saveprodatafruitconsult()


        Dim strData As String = ""
        Dim date1 As Array
        Dim rs As New Recordset

        If Me.cboBetrieb.SelectedIndex > 0 Then
            Dim ns As mytxtItem = CType(Me.cboBetrieb.SelectedItem, mytxtItem)
            strData = ns.mysData
        Else
            strData = ""
            MsgBox("Bitte wählen Sie vor dem Datenimport einen Betrieb aus !", MsgBoxStyle.Information, "Betriebsauswahl")
            Exit Sub
        End If

        conn.Execute("Delete * from endabrechnung where betriebscode ='" & Replace(strData, "'", "''") & "' and wirtschaftsjahr =" & njahr)

        rs.Open("Select * from endabrechnung", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
        Dim i As Integer
        For i = 2 To (Me.grdOgImport.Rows.Count - 1)
            'datum kopf aus datei auslesen für jede sorte
            If Me.grdOgImport.Item(i, 0) = "S" Then
                date1 = getdatumprodatafruitconsult(Me.grdOgImport.Item(i, 2))
                rs.AddNew()

                rs.Fields("wirtschaftsjahr").Value = njahr
                rs.Fields("nk").Value = Me.grdOgImport.Item(i, 0)
                rs.Fields("lieferschein").Value = Me.grdOgImport.Item(i, 2)
                ' date1(0) holds date text, or an empty string when no matching "L" row exists.
                rs.Fields("datum").Value = date1(0)
                rs.Fields("wiese").Value = date1(1)
                rs.Fields("sortebez").Value = getsortenbezprodata(date1(2))

                rs.Fields("klasse1").Value = Me.grdOgImport.Item(i, 5)
                rs.Fields("kg").Value = IstNullN(Replace(Me.grdOgImport.Item(i, 6), ".", ","))
                rs.Fields("preis").Value = IstNullN(Replace(Me.grdOgImport.Item(i, 7), ".", ","))

                rs.Fields("betriebscode").Value = strData
                rs.Fields("Prodata").Value = True

                rs.Update()
            End If
        Next

        rs.Close()

        fOgImport.Text = "Import Endabrechnung" & " - " & "Speichern erfolgreich"
        bedit = False

    End Sub

    ''' <summary>
    ''' Returns column 2 of the last "M" row whose column 1 equals sortnr, or an empty string when
    ''' no row matches.
    ''' </summary>
    Private Function getsortenbezprodata(ByVal sortnr As String) As String

        Dim i As Integer
        Dim str As String = ""

        For i = 2 To (Me.grdOgImport.Rows.Count - 1)
            'datum kopf aus datei auslesen für jede sorte
            If Me.grdOgImport.Item(i, 0) = "M" And Me.grdOgImport.Item(i, 1) = sortnr Then
                str = IstNull(Me.grdOgImport.Item(i, 2))
            End If
        Next

        Return str

    End Function

    ''' <summary>
    ''' Finds the last "L" row whose column 2 equals lfnr and returns three strings from it: its
    ''' date, column 14 and column 4. All three stay empty when no row matches.
    ''' </summary>
    Private Function getdatumprodatafruitconsult(ByVal lfnr As String) As Object

        Dim i As Integer
        Dim str As String = ""
        Dim dat(2) As String

        dat(0) = ""
        dat(1) = ""
        dat(2) = ""

        For i = 2 To (Me.grdOgImport.Rows.Count - 1)
            'datum kopf aus datei auslesen für jede sorte
            If Me.grdOgImport.Item(i, 0) = "L" And Me.grdOgImport.Item(i, 2) = lfnr Then
                ' Column 3 is read as yyyymmdd: 20140915 is rebuilt as 15.09.2014 and then parsed
                ' by CDate under the current culture. Text that does not form a date makes CDate
                ' raise an error.
                dat(0) = IstNullD(CDate(Mid(Me.grdOgImport.Item(i, 3), 7, 2) & "." & Mid(Me.grdOgImport.Item(i, 3), 5, 2) & "." & Mid(Me.grdOgImport.Item(i, 3), 1, 4)))
                dat(1) = IstNull(Me.grdOgImport.Item(i, 14))
                dat(2) = IstNull(Me.grdOgImport.Item(i, 4))
            End If
        Next

        Return dat
    End Function

    ''' <summary>
    ''' Works like the lookup above but returns column 14 and column 5 of the last matching "L" row.
    ''' dat(2) is never assigned and stays Nothing.
    ''' </summary>
    Private Function getdatumprodatafruitconsultWA(ByVal lfnr As String) As System.Array

        Dim i As Integer
        Dim str As String = ""
        Dim dat(2) As String

        dat(0) = ""
        dat(1) = ""


        For i = 2 To (Me.grdOgImport.Rows.Count - 1)
            'datum kopf aus datei auslesen für jede sorte
            If Me.grdOgImport.Item(i, 0) = "L" And Me.grdOgImport.Item(i, 2) = lfnr Then
                dat(0) = Me.grdOgImport.Item(i, 14)
                dat(1) = Me.grdOgImport.Item(i, 5)
            End If
        Next

        Return dat

    End Function

    ''' <summary>
    ''' Every item is a year, so CInt of the text keeps njahr equal to the shown year.
    ''' </summary>
    Private Sub cboWirtschaftsjahr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWirtschaftsjahr.SelectedIndexChanged

        njahr = CInt(Me.cboWirtschaftsjahr.Text)
    End Sub

    ''' <summary>
    ''' Saving twice is harmless, because each save routine deletes the Betrieb's rows for the year
    ''' before inserting.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' importtyp chooses the save routine, both here and in the close prompt: the one its import
        ' used (the 2014 and 2015 imports set 5). Saving reads what the grid holds at that moment,
        ' so it applies only while the grid still holds the read file; LoadDaten sets it back to 0.
        If importtyp = 1 Then
            SaveDaten("alt")
        ElseIf importtyp = 2 Then
            SaveDaten("neu")
        ElseIf importtyp = 3 Then
            saveprodata()
        ElseIf importtyp = 4 Then
            saveprodatafruitconsult()
        ElseIf importtyp = 5 Then
            SaveDaten("2014")
        End If
    End Sub

    ''' <summary>
    ''' Refills the Sorten list for the chosen Wiese, or for all Wiesen on index 0, so the Sorte
    ''' filter offers only values that occur with that Wiese.
    ''' </summary>
    Private Sub cboWiesen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWiesen.SelectedIndexChanged
        Dim strWiese As String = ""

        If cboWiesen.SelectedIndex > 0 Then

            Dim ns As mytxtItem = CType(Me.cboWiesen.SelectedItem, mytxtItem)
            strWiese = ns.mysData


        Else
            strWiese = ""

        End If

        FillCombosSorten(strWiese)
    End Sub

    ''' <summary>
    ''' Opens the designer for graphic layout 2, 3 or 4 with every row of the year bound. The year
    ''' comes from nWirtschaftsJahr rather than njahr. The layout code is compared with the numbers
    ''' 2 to 4, so layout 1 runs none of the branches.
    ''' </summary>
    Private Sub DesignGrafischToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesignGrafischToolStripMenuItem.Click
        Dim strSql As String = ""

        Dim intTyp As Integer = 1

        Dim strAusdruck As String = ""

        If cboAusdruck.SelectedIndex >= 0 Then
            Dim ns As mytxtItem = CType(Me.cboAusdruck.SelectedItem, mytxtItem)
            strAusdruck = ns.mysData
        End If

        strSql = "Select * from endabrechnung where wirtschaftsjahr =" & nWirtschaftsJahr & " order by  Wiese, Datum, Sortebez, Lieferschein, Klasse1"

        Dim rdr As OleDb.OleDbDataReader = Nothing
        If strAusdruck = 2 Then
            Try
                rdr = GetDaten(strSql)
                LL.SetDataBinding(rdr)

                LL.Design(0, Me.Handle, "Endabrechnung Grafisch", LlProject.List, sAppPath & "\reports\" & "EndabrechnungGrafischSorten" & ".lst", False)
            Catch ex As ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        ElseIf strAusdruck = 3 Then

            Try
                rdr = GetDaten(strSql)
                LL.SetDataBinding(rdr)

                LL.Design(0, Me.Handle, "Endabrechnung Grafisch", LlProject.List, sAppPath & "\reports\" & "EndabrechnungGrafischWiesen" & ".lst", False)
            Catch ex As ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        ElseIf strAusdruck = 4 Then
            Try
                rdr = GetDaten(strSql)
                LL.SetDataBinding(rdr)

                LL.Design(0, Me.Handle, "Endabrechnung Grafisch", LlProject.List, sAppPath & "\reports\" & "EndabrechnungGrafischWiesenSorten" & ".lst", False)
            Catch ex As ListLabelException
                MessageBox.Show("Information: " & ex.Message & vbCrLf, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Graphic layouts work only on ungrouped data, so radKeine is checked and the grouping box is
    ''' disabled for them. Layout 1 re-enables the box without changing the selection.
    ''' </summary>
    Private Sub cboAusdruck_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAusdruck.SelectedIndexChanged
        Dim strAusdruck As String = ""

        If cboAusdruck.SelectedIndex >= 0 Then
            Dim ns As mytxtItem = CType(Me.cboAusdruck.SelectedItem, mytxtItem)
            strAusdruck = ns.mysData
        End If

        If strAusdruck = "2" Or strAusdruck = "3" Or strAusdruck = "4" Then
            radKeine.Checked = True
            grpGrupp.Enabled = False
        ElseIf strAusdruck = "1" Then
            grpGrupp.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Import for system code 2. It reads tab-separated text and stores it through the "neu" branch
    ''' of SaveDaten, with importtyp 2.
    ''' </summary>
    Private Sub RaiffeisenImportNeu()
        Dim spath As String
        Me.OpenFile.InitialDirectory = "C:\"
        Me.OpenFile.Filter = "Alle Dateien (*.*)|*.*"
        Me.OpenFile.ShowDialog(Me)

        Me.grdOgImport.Rows.Count = 1

        If Me.OpenFile.FileName.Length = 0 Then Return

        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        End If

        IO.File.Copy(OpenFile.FileName, Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")
        End If

        IO.File.Move(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls", Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")

        spath = Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt"

        Me.grdOgImport.LoadGrid(spath, C1.Win.C1FlexGrid.FileFormatEnum.TextTab, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)

        fOgImport.Text = "Import Endabrechnung"
        bedit = True

        SaveDaten("neu")
        importtyp = 2

        LoadDaten()
    End Sub
    ''' <summary>
    ''' Import for system code 5. Setting ClipSeparators before the TextCustom load gives the loader
    ''' its separators, and the setting stays on the grid afterwards.
    ''' </summary>
    Private Sub RaiffeisenImport2014()
        Dim spath As String
        Me.OpenFile.InitialDirectory = "C:\"
        Me.OpenFile.Filter = "Alle Dateien (*.*)|*.*"
        Me.OpenFile.ShowDialog(Me)

        Me.grdOgImport.Rows.Count = 1

        If Me.OpenFile.FileName.Length = 0 Then Return

        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        End If

        IO.File.Copy(OpenFile.FileName, Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")
        End If

        IO.File.Move(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls", Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")

        spath = Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt"

        Me.grdOgImport.ClipSeparators = ";,"
        Me.grdOgImport.LoadGrid(spath, C1.Win.C1FlexGrid.FileFormatEnum.TextCustom, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)

        fOgImport.Text = "Import Endabrechnung"
        bedit = True

        SaveDaten("2014")
        importtyp = 5

        LoadDaten()
    End Sub
    ''' <summary>
    ''' Import for system code 6. It reads comma-separated text but stores it through the same
    ''' "2014" column mapping as code 5, with importtyp 5.
    ''' </summary>
    Private Sub RaiffeisenImport2015()
        Dim spath As String
        Me.OpenFile.InitialDirectory = "C:\"
        Me.OpenFile.Filter = "Alle Dateien (*.*)|*.*"
        Me.OpenFile.ShowDialog(Me)

        Me.grdOgImport.Rows.Count = 1

        If Me.OpenFile.FileName.Length = 0 Then Return

        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        End If

        IO.File.Copy(OpenFile.FileName, Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")
        End If

        IO.File.Move(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls", Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")

        spath = Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt"

        Me.grdOgImport.LoadGrid(spath, C1.Win.C1FlexGrid.FileFormatEnum.TextComma, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)

        fOgImport.Text = "Import Endabrechnung"
        bedit = True

        SaveDaten("2014")
        importtyp = 5

        LoadDaten()
    End Sub
    ''' <summary>
    ''' Dispatches on the code of the selected system entry. Code 4, and any value not listed, falls
    ''' to the Else branch.
    ''' </summary>
    Private Sub cmdDateiEinlesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDateiEinlesen.Click
        Dim text As String = ""

        Dim ns As mytxtItem = CType(Me.cbosysteme.SelectedItem, mytxtItem)
        text = ns.mysData

        If text = "1" Then

            Raiffeisenimport()


        ElseIf text = "2" Then
            RaiffeisenImportNeu()

        ElseIf text = "3" Then
            ProdataImport()

        ElseIf text = "5" Then
            RaiffeisenImport2014()
        ElseIf text = "6" Then
            RaiffeisenImport2015()
        Else

            Prodataimportfruitconsult()
        End If
    End Sub


    ''' <summary>
    ''' Import for system code 4. It reads comma-separated text and stores it through the routine
    ''' that keeps only the "S" rows, with importtyp 4.
    ''' </summary>
    Private Sub Prodataimportfruitconsult()
        Dim spath As String
        Me.OpenFile.InitialDirectory = "C:\"
        Me.OpenFile.Filter = "Alle Dateien (*.*)|*.*"
        Me.OpenFile.ShowDialog(Me)

        Me.grdOgImport.Rows.Count = 1

        If Me.OpenFile.FileName.Length = 0 Then Return

        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        End If

        IO.File.Copy(OpenFile.FileName, Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls")
        If IO.File.Exists(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt") Then
            IO.File.Delete(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")
        End If

        IO.File.Move(Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".xls", Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt")

        spath = Application.StartupPath & "\" & "endabrechnung" & nWirtschaftsJahr & ".txt"
        Me.grdOgImport.LoadGrid(spath, C1.Win.C1FlexGrid.FileFormatEnum.TextComma, C1.Win.C1FlexGrid.FileFlags.AsDisplayed, System.Text.Encoding.Default)

        fOgImport.Text = "Import Endabrechnung"
        bedit = True


        saveprodatafruitconsult()

        importtyp = 4

        LoadDaten()

    End Sub

End Class
