' Maintains per-year cost tables for persons, machines, agents, material, businesses and auctions,
' each shown in its own grid on a tab control. On load the form restores its saved position,
' prepares the grid combos and then fills every grid from the database for the year held in
' nWirtschaftsJahr. Each Find method clears its grid down to the header row, reads a joined query
' in one forward pass and writes one grid row per record, with a delete image in the last column.
' The Add buttons append a blank row with the same delete image so new rows match loaded ones. The
' form registers itself with DalnerioMod when constructed and saves its position through
' DalnerioMod when closing.
Partial Public Class frmKosten
    Inherits System.Windows.Forms.Form

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends an empty row, puts the delete image in column 4 (the column after the three data
    ''' columns) and selects column 1 of the new row, so entry starts at the person column rather
    ''' than the code column 0.
    ''' </summary>
    Private Sub cmdAddPersonen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddPersonen.Click

        Me.grdPersonenkosten.AddItem("")
        Me.grdPersonenkosten.SetCellImage(grdPersonenkosten.Rows.Count - 1, 4, picDelete.Image)

        Me.grdPersonenkosten.Select(grdPersonenkosten.Rows.Count - 1, 1)

    End Sub

    ''' <summary>
    ''' Same pattern as the person grid: the new row is Rows.Count - 1 after AddItem, so with a
    ''' header and two rows (Count 3) the image goes to row 2, column 4.
    ''' </summary>
    Private Sub cmdAddMaschinen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMaschinen.Click

        Me.grdMaschinenkosten.AddItem("")
        Me.grdMaschinenkosten.SetCellImage(grdMaschinenkosten.Rows.Count - 1, 4, picDelete.Image)

        Me.grdMaschinenkosten.Select(grdMaschinenkosten.Rows.Count - 1, 1)

    End Sub

    ''' <summary>
    ''' The agent grid has one more data column than the person and machine grids, so its delete
    ''' image sits in column 5 instead of 4.
    ''' </summary>
    Private Sub cmdAddMittel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMittel.Click

        Me.grdMittelkosten.AddItem("")
        Me.grdMittelkosten.SetCellImage(grdMittelkosten.Rows.Count - 1, 5, picDelete.Image)
        Me.grdMittelkosten.Select(grdMittelkosten.Rows.Count - 1, 1)

    End Sub


    
    ''' <summary>
    ''' Registers the form in DalnerioMod.fForms under the key "frmKosten" once the designer
    ''' controls exist.
    ''' </summary>
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        DalnerioMod.fForms.Add("frmKosten", "frmKosten", Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Stores the position on every close so that LoadFormPos in the Load handler can restore it
    ''' next time.
    ''' </summary>
    Private Sub frmKosten_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        DalnerioMod.SaveFormPos(Me)

    End Sub

    ''' <summary>
    ''' Shows the first tab, restores the saved position, prepares the grid combos before any rows
    ''' are written, then fills each grid in turn.
    ''' </summary>
    Private Sub frmKosten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.tabMain.SelectedIndex = 0

        DalnerioMod.LoadFormPos(Me)

        Call LoadGridCombos()

        Call FindPersonen()
        Call FindMaschinen()
        Call FindMittel()
        Call FindMaterial()
        Call FindBetriebe()
        Call FindVersteigerung()
        Call FindWiesen()
        Call FindWiesenab()
        Call FindKategorie()
        Call FindKategorieVersteigerung()

    End Sub

    ''' <summary>
    ''' Loads the person costs for the current business year, sorted by surname, into
    ''' grdPersonenkosten.
    ''' </summary>
    Private Sub FindPersonen()

        ' x is the grid row that receives the current record; it starts at 1 because row 0 is the
        ' header.
        Dim x As Integer
        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        x = 1

        sSQL = ""
        sSQL = "SELECT JahrPersonenKosten.Code, JahrPersonenKosten.Wirtschaftsjahr, JahrPersonenKosten.PersonenCode, JahrPersonenKosten.NormalLohn,"
        sSQL = sSQL & " JahrPersonenKosten.AlternativLohn, Personen.Nachname + ' ' + Personen.Vorname AS Name"
        sSQL = sSQL & " FROM (JahrPersonenKosten INNER JOIN Personen ON JahrPersonenKosten.PersonenCode = Personen.Code)"
        ' The year is inserted into the SQL text as is, so nWirtschaftsJahr must be set before the
        ' form loads.
        sSQL = sSQL & " WHERE (JahrPersonenKosten.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" _
        & " order by personen.nachname"

        ' Drops all data rows and keeps only the header row, so AddItem below puts the first
        ' record at row 1 and x stays equal to the newest row index.
        Me.grdPersonenkosten.Rows.Count = 1

        ' A forward-only, read-only cursor is enough because the records are read once, top to
        ' bottom, and never written back.
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        ' With an empty result both EOF and BOF are true, so the loop and the focus call are
        ' skipped and the grid keeps only its header.
        If rs.EOF = False And rs.BOF = False Then

            Do Until rs.EOF

                Me.grdPersonenkosten.AddItem("")
                Me.grdPersonenkosten.Item(x, 0) = IstNull((rs.Fields("Code").Value))
                ' Column 1 receives the person code, not the joined Name field.
                Me.grdPersonenkosten.Item(x, 1) = IstNull((rs.Fields("Personencode").Value))
                Me.grdPersonenkosten.Item(x, 2) = IstNull((rs.Fields("Normallohn").Value))
                Me.grdPersonenkosten.Item(x, 3) = IstNull((rs.Fields("Alternativlohn").Value))
                ' For example, three records fill rows 1 to 3, each with the delete image in
                ' column 4, and leave Rows.Count at 4.
                Me.grdPersonenkosten.SetCellImage(x, 4, picDelete.Image)

                rs.MoveNext()
                x += 1

            Loop

            ' Focus is requested only when rows were loaded; because the Find methods run one
            ' after another in Load, a later non-empty grid asks for focus after an earlier one.
            Me.grdPersonenkosten.Focus()

        End If

        rs.Close()

    End Sub

    ''' <summary>
    ''' Loads the machine costs for the current year, sorted by machine name, into
    ''' grdMaschinenkosten, with the same row handling as FindPersonen.
    ''' </summary>
    Private Sub FindMaschinen()

        Dim x As Integer
        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        x = 1

        sSQL = ""
        sSQL = "SELECT JahrMaschinenKosten.Code, JahrMaschinenKosten.Wirtschaftsjahr, JahrMaschinenKosten.MaschinenCode, JahrMaschinenKosten.Kosten_Fix,"
        sSQL = sSQL & " JahrMaschinenKosten.AlternativKosten, Maschinen.Bezeichnung, JahrMaschinenKosten.Kosten_Variabel"
        sSQL = sSQL & " FROM (Maschinen INNER JOIN JahrMaschinenKosten ON Maschinen.Code = JahrMaschinenKosten.MaschinenCode)"
        sSQL = sSQL & " WHERE (JahrMaschinenKosten.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" _
        & " order by Maschinen.Bezeichnung"


        Me.grdMaschinenkosten.Rows.Count = 1

        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False And rs.BOF = False Then

            Do Until rs.EOF

                Me.grdMaschinenkosten.AddItem("")
                Me.grdMaschinenkosten.Item(x, 0) = IstNull((rs.Fields("Code").Value))
                ' Column 1 holds the machine code, column 2 the fixed costs and column 3 the
                ' alternative costs.
                Me.grdMaschinenkosten.Item(x, 1) = IstNull((rs.Fields("Maschinencode").Value))
                Me.grdMaschinenkosten.Item(x, 2) = IstNull((rs.Fields("Kosten_Fix").Value))
                Me.grdMaschinenkosten.Item(x, 3) = IstNull((rs.Fields("Alternativkosten").Value))
                Me.grdMaschinenkosten.SetCellImage(x, 4, picDelete.Image)

                rs.MoveNext()
                x += 1

            Loop

            Me.grdMaschinenkosten.Focus()

        End If

        rs.Close()

    End Sub

    ''' <summary>
    ''' Loads the agent prices for the current year, sorted by agent name, into grdMittelkosten.
    ''' </summary>
    Private Sub FindMittel()

        Dim x As Integer
        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        x = 1

        sSQL = ""
        sSQL = "SELECT JahrMittelKosten.Code, JahrMittelKosten.Wirtschaftsjahr, JahrMittelKosten.Mittelcode, JahrMittelKosten.Mittelart, JahrMittelKosten.Preis,"
        sSQL = sSQL & " JahrMittelKosten.Verpackung, JahrMittelKosten.Einheit, Mittel.Bezeichnung"
        sSQL = sSQL & " FROM (JahrMittelKosten INNER JOIN Mittel ON JahrMittelKosten.Mittelcode = Mittel.Code)"
        sSQL = sSQL & " WHERE (JahrMittelKosten.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" _
        & " order by Mittel.Bezeichnung"

        Me.grdMittelkosten.Rows.Count = 1

        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False And rs.BOF = False Then

            Do Until rs.EOF

                Me.grdMittelkosten.AddItem("")
                Me.grdMittelkosten.Item(x, 0) = IstNull((rs.Fields("Code").Value))
                Me.grdMittelkosten.Item(x, 1) = IstNull((rs.Fields("MittelCode").Value))
                ' The column order here differs from the SELECT order: unit, packaging and price
                ' go to columns 2, 3 and 4, leaving column 5 for the delete image.
                Me.grdMittelkosten.Item(x, 2) = IstNull((rs.Fields("Einheit").Value))
                Me.grdMittelkosten.Item(x, 3) = IstNull((rs.Fields("Verpackung").Value))
                Me.grdMittelkosten.Item(x, 4) = IstNull((rs.Fields("Preis").Value))
                Me.grdMittelkosten.SetCellImage(x, 5, picDelete.Image)

                rs.MoveNext()
                x += 1

            Loop

            Me.grdMittelkosten.Focus()

        End If

        rs.Close()

    End Sub

    ''' <summary>
    ''' Loads the material prices for the current year, sorted by material name, into
    ''' grdMaterialkosten, using the same five-column layout as the agent grid.
    ''' </summary>
    Private Sub FindMaterial()

        Dim x As Integer
        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        x = 1

        sSQL = ""
        sSQL = "SELECT JahrMaterialKosten.Code, JahrMaterialKosten.Wirtschaftsjahr, JahrMaterialKosten.Materialcode, JahrMaterialKosten.Materialart, JahrMaterialKosten.Preis,"
        sSQL = sSQL & " JahrMaterialKosten.Verpackungsmenge, JahrMaterialKosten.Einheit, material.Bezeichnung"
        sSQL = sSQL & " FROM (JahrMaterialKosten INNER JOIN Material ON JahrMaterialKosten.materialcode = material.Code)"
        sSQL = sSQL & " WHERE (JahrMaterialKosten.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" _
        & " order by material.Bezeichnung"

        Me.grdMaterialkosten.Rows.Count = 1

        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False And rs.BOF = False Then

            Do Until rs.EOF

                Me.grdMaterialkosten.AddItem("")
                Me.grdMaterialkosten.Item(x, 0) = IstNull((rs.Fields("Code").Value))
                Me.grdMaterialkosten.Item(x, 1) = IstNull((rs.Fields("MaterialCode").Value))
                Me.grdMaterialkosten.Item(x, 2) = IstNull((rs.Fields("Einheit").Value))
                ' The package size comes from the field Verpackungsmenge here, whereas the agent
                ' query uses Verpackung.
                Me.grdMaterialkosten.Item(x, 3) = IstNull((rs.Fields("Verpackungsmenge").Value))
                Me.grdMaterialkosten.Item(x, 4) = IstNull((rs.Fields("Preis").Value))
                Me.grdMaterialkosten.SetCellImage(x, 5, picDelete.Image)

                rs.MoveNext()
                x += 1

            Loop

            Me.grdMaterialkosten.Focus()

        End If

        rs.Close()

    End Sub

    ''' <summary>
    ''' Loads the business costs for the current year, sorted by company name, into
    ''' grdBetriebskosten.
    ''' </summary>
    Private Sub FindBetriebe()

        Dim x As Integer
        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        x = 1

        sSQL = ""
        sSQL = "SELECT JahrBetriebsKosten.Code, JahrBetriebsKosten.Wirtschaftsjahr, JahrBetriebsKosten.Betriebscode, JahrBetriebsKosten.Kategoriecode, JahrBetriebsKosten.kosten,"
        sSQL = sSQL & " JahrBetriebsKosten.Beschreibung, Betriebe.Firma"
        sSQL = sSQL & " FROM (JahrBetriebsKosten INNER JOIN Betriebe ON JahrBetriebsKosten.Betriebscode = betriebe.Code)"
        sSQL = sSQL & " WHERE (JahrBetriebsKosten.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" _
        & " order by Betriebe.firma"

        Me.grdBetriebskosten.Rows.Count = 1

        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False And rs.BOF = False Then

            Do Until rs.EOF

                Me.grdBetriebskosten.AddItem("")
                Me.grdBetriebskosten.Item(x, 0) = IstNull((rs.Fields("Code").Value))
                Me.grdBetriebskosten.Item(x, 1) = IstNull((rs.Fields("Betriebscode").Value))
                ' Business code, category code, description and cost fill columns 1 to 4; the
                ' joined Firma field is used only for sorting.
                Me.grdBetriebskosten.Item(x, 2) = IstNull((rs.Fields("Kategoriecode").Value))
                Me.grdBetriebskosten.Item(x, 3) = IstNull((rs.Fields("Beschreibung").Value))
                Me.grdBetriebskosten.Item(x, 4) = IstNull((rs.Fields("kosten").Value))
                Me.grdBetriebskosten.SetCellImage(x, 5, picDelete.Image)

                rs.MoveNext()
                x += 1

            Loop

            Me.grdBetriebskosten.Focus()

        End If

        rs.Close()

    End Sub

    ''' <summary>
    ''' Loads the auction costs for the current year into grdVersteigerung; unlike the other queries
    ''' it reads a single table without a join and sorts by description.
    ''' </summary>
    Private Sub FindVersteigerung()

        Dim x As Integer
        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        x = 1

        sSQL = ""
        sSQL = "SELECT JahrVersteigerungsKosten.Code, JahrVersteigerungsKosten.Betriebscode, JahrVersteigerungsKosten.Wirtschaftsjahr, JahrVersteigerungsKosten.Kategoriecode, JahrVersteigerungsKosten.kosten,"
        sSQL = sSQL & " JahrVersteigerungsKosten.Beschreibung"
        sSQL = sSQL & " FROM JahrVersteigerungsKosten"
        sSQL = sSQL & " WHERE (JahrVersteigerungsKosten.Wirtschaftsjahr = " & nWirtschaftsJahr & ")" _
        & " order by JahrVersteigerungsKosten.Beschreibung"

        Me.grdVersteigerung.Rows.Count = 1

        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.EOF = False And rs.BOF = False Then

            Do Until rs.EOF

                Me.grdVersteigerung.AddItem("")
                Me.grdVersteigerung.Item(x, 0) = IstNull((rs.Fields("Code").Value))
                ' The column layout matches the business grid: business code, category code,
                ' description, cost, then the delete image in column 5.
                Me.grdVersteigerung.Item(x, 1) = IstNull((rs.Fields("Betriebscode").Value))
                Me.grdVersteigerung.Item(x, 2) = IstNull((rs.Fields("Kategoriecode").Value))
                Me.grdVersteigerung.Item(x, 3) = IstNull((rs.Fields("Beschreibung").Value))
                Me.grdVersteigerung.Item(x, 4) = IstNull((rs.Fields("kosten").Value))
                Me.grdVersteigerung.SetCellImage(x, 5, picDelete.Image)

                rs.MoveNext()
                x += 1

            Loop

            Me.grdVersteigerung.Focus()

        End If

        ' The recordset is closed whether or not rows were found, because Close sits outside the
        ' EOF/BOF check.
        rs.Close()

    End Sub

End Class
