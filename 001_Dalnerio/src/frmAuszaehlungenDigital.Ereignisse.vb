' Lists the counting records (zaehlungen) of one business year and lets the user start a new one.
' On load the form restores its position, fills combo boxes and grid column DataMaps from lookup
' tables over the shared ADODB connection conn, and then calls FindResults. FindResults builds a
' plain or a joined query from the two filter combos, passes the filter values as command
' parameters, fills grdResults and loads the first hit through LoadBuchung. A new count enables
' panMain, resets both grids through clearfields and takes a fresh GUID as its code. sAccess picks
' the aktiv value that lookups match: 1 gives -1, anything else gives 1.
Imports System.Linq
Imports System.Collections.Specialized
Imports C1.Win.C1FlexGrid
Imports ADODB
Imports System.Data.OleDb
Imports evrilix.ListLabel13
Imports Dalnerio.garvivo.betriebsheft
Imports System.Net.Mail
Imports System.Drawing


Partial Public Class frmAuszaehlungenDigital
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so Handles clauses can bind to the service's events; the instance is
    ''' created together with the form.
    ''' </summary>
    Private WithEvents sGARVIVOSoapDaten As XWSNutriExchangeService = New XWSNutriExchangeService()
    Dim sXmlErgebnis As String = ""

    ''' <summary>
    ''' Stores the window position that LoadFormPos restores in Load.
    ''' </summary>
    Private Sub frmAuszaehlungenDigital_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Call SaveFormPos(Me)
    End Sub

    Private Sub frmAuszaehlungenDigital_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer
        Dim rs As Recordset = New Recordset
        Dim sFilter As String = ""

        If sAccess = 1 Then
            sFilter = "-1"
        Else
            sFilter = "1"
        End If

        ' Editing stays locked until cmdNeueZaehlung enables the panel.
        panMain.Enabled = False
        LL.LicensingInfo = "YOUR_LICENSING_INFO"
        Call LoadFormPos(Me)
        ' Combos are filled before their DisplayMember is set and before FindResults reads the
        ' filter combos.
        LoadCombos()

        cboArt.DisplayMember = "Text"

        cbobetrieb.DisplayMember = "Text"
        cboMethode.DisplayMember = "Text"
        cboAnwender.DisplayMember = "Text"
        cboAnwenderAuto.DisplayMember = "Text"
        cboFilterWiesenabschnitt.DisplayMember = "Text"
        cboFilterBetrieb.DisplayMember = "Text"

        ' A row count of 1 leaves only the fixed header row.
        grdWiesen.Rows.Count = 1
        grdAuszaehlung.Rows.Count = 1

        ' Offers the years 1997 through 2100 inclusive, 104 entries.
        For i = 1997 To 2100
            Call cboWirtschaftsjahr.Items.Add(i)
        Next

        cboWirtschaftsjahr.Text = nWirtschaftsJahr


        Call FindInCombo(Me.cbobetrieb, 0)
        Call FindInCombo(Me.cboAnwender, 0)

        ' Both filter combos sit on their placeholder at index 0 here, so the first search takes
        ' the unfiltered branch.
        Call FindResults()

    End Sub

    ''' <summary>
    ''' Reuses one Recordset for every lookup; each read must be closed before the next Open,
    ''' because ADODB refuses to open a recordset that is already open.
    ''' </summary>
    Private Sub LoadCombos()

        Dim dlWiesen As New ListDictionary
        Dim dlDWLZaehlungsart As New ListDictionary
        Dim dlMessgroesse As New ListDictionary
        Dim dlZaehlungseinheit As New ListDictionary
        Dim rs As Recordset = New Recordset
        Dim sSQL As String = ""
        Dim iAktiv As Integer = 1
        Dim sMessgroesse As String
        If sAccess = 1 Then
            iAktiv = -1
        Else
            iAktiv = 1
        End If

        ' cboBetrieb
        cboFilterBetrieb.Items.Clear()
        ' The placeholder carries empty data; FindResults treats index 0 as no filter.
        cboFilterBetrieb.Items.Add(New mytxtItem("<<< Alle Betriebe >>>", ""))
        cboFilterBetrieb.SelectedIndex = 0


        cbobetrieb.Items.Clear()
        ' Unlike the filter combo, this placeholder carries "0" as its data.
        cbobetrieb.Items.Add(New mytxtItem("<--Alle Betriebe-->", "0"))

        rs.Open("SELECT Firma, Code, aktiv FROM betriebe where aktiv = " & iAktiv & " ORDER BY firma", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' On an empty result EOF and BOF are both true, so the loop is skipped and the combo keeps
        ' only its placeholder.
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                ' Each company goes into both combos, so after their first entry the two lists
                ' match in content and order.
                cbobetrieb.Items.Add(New mytxtItem(rs.Fields("Firma").Value, rs.Fields("code").Value))
                cboFilterBetrieb.Items.Add(New mytxtItem(rs.Fields("Firma").Value, rs.Fields("code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()


        ' cboFilterWiesenabschnitt
        cboFilterWiesenabschnitt.Items.Clear()
        cboFilterWiesenabschnitt.Items.Add(New mytxtItem("<<< Alle Wiesenabschnitte >>>", ""))
        cboFilterWiesenabschnitt.SelectedIndex = 0

        ' grdWiesen
        sSQL = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, wiesenabschnitte.pflanzdatum, Wiesenabschnitte.aktiv"
        sSQL = sSQL + " FROM ((Wiesen INNER JOIN"
        sSQL = sSQL + " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
        sSQL = sSQL + " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
        sSQL = sSQL + " where (Wiesenabschnitte.aktiv = " & iAktiv & ")"
        sSQL = sSQL + " ORDER BY Wiesen.Wiesenname , Sorten.Sortenname"

        rs.Open(sSQL, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                ' Keyed by section code, with text such as "A / B / date" built from meadow,
                ' variety and planting date; a repeated code would make ListDictionary.Add throw.
                dlWiesen.Add(rs.Fields("code").Value, Trim(rs.Fields("wiesenname").Value & " / " & rs.Fields("sortenname").Value & " / " & rs.Fields("pflanzdatum").Value))
                cboFilterWiesenabschnitt.Items.Add(New mytxtItem(Trim(rs.Fields("wiesenname").Value & " / " & rs.Fields("sortenname").Value & " / " & rs.Fields("pflanzdatum").Value), rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()


        ' With the DataMap set, column 1 stores the section code but shows the combined text.
        grdWiesen.Cols(1).DataMap = dlWiesen


        ' grdAuszaehlung

        ' DWLMesseinheitArt


        rs.Open("Select * from dwlzaehlergebnisart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                dlDWLZaehlungsart.Add(rs.Fields("code").Value, Trim(rs.Fields("bezeichnung").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        ' The count-result type codes in column 2 are shown as their descriptions.
        grdAuszaehlung.Cols(2).DataMap = dlDWLZaehlungsart


        ' Messgroesse
        rs.Open("Select * from dwleinsatzgrund order by Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                sMessgroesse = Trim(rs.Fields("Bezeichnung").Value)
                ' Descriptions are cut to 40 characters, so a 55-character description shows only
                ' its first 40.
                If sMessgroesse.Length > 40 Then sMessgroesse = sMessgroesse.Substring(0, 40)
                dlMessgroesse.Add(rs.Fields("code").Value, sMessgroesse)
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        grdAuszaehlung.Cols(3).DataMap = dlMessgroesse

        ' Zaehlungseinheit
        rs.Open("Select * from dwlzaehlungseinheit order by bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                dlZaehlungseinheit.Add(rs.Fields("code").Value, Trim(rs.Fields("bezeichnung").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        ' Column 6 maps unit codes to descriptions the same way.
        grdAuszaehlung.Cols(6).DataMap = dlZaehlungseinheit


        'Befüllt Combobox für Merkmal

        cboArt.Items.Clear()
        ' The blank first entry lets a selection hold an empty value.
        cboArt.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT Code, Bezeichnung FROM dwlauszaehlungsart ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                Me.cboArt.Items.Add(New mytxtItem(rs.Fields("Bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        cboMethode.Items.Clear()
        cboMethode.Items.Add(New mytxtItem("", ""))
        rs.Open("SELECT Code, Bezeichnung FROM dwlzaehlmethode ORDER BY Bezeichnung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                Me.cboMethode.Items.Add(New mytxtItem(rs.Fields("Bezeichnung").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()


        cboAnwender.Items.Clear()
        cboAnwender.Items.Add(New mytxtItem("", ""))
        cboAnwenderAuto.Items.Clear()
        cboAnwenderAuto.Items.Add(New mytxtItem("<--Auswahl Anwender-->", "0"))
        ' The placeholder with data "0" is preselected.
        cboAnwenderAuto.SelectedIndex = 0

        rs.Open("SELECT Code, nachname, vorname FROM personen ORDER BY Nachname", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                ' Persons are shown as "Nachname Vorname", sorted by surname.
                Me.cboAnwender.Items.Add(New mytxtItem(rs.Fields("nachname").Value & " " & rs.Fields("vorname").Value, rs.Fields("Code").Value))
                cboAnwenderAuto.Items.Add(New mytxtItem(rs.Fields("nachname").Value & " " & rs.Fields("vorname").Value, rs.Fields("Code").Value))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.


        'aktuelles Formular füllen
        fForms.Add("frmAuszaehlungenDigital", "frmAuszaehlungenDigital")

    End Sub

    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdAddRow_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddRow.Click
        Me.grdWiesen.AddItem("")
        ' The delete image goes into column 3 of the row just added, which is the last row.
        AddDelPic(grdWiesen, grdWiesen.Rows.Count - 1, 3)
    End Sub

    Private Sub cmdNeueZaehlung_Click(sender As System.Object, e As System.EventArgs) Handles cmdNeueZaehlung.Click


        panMain.Enabled = True
        clearfields()

        cboArt.SelectedIndex = -1
        cboMethode.SelectedIndex = -1
        cboAnwender.SelectedIndex = -1
        rchKommentar.Text = ""

        ' ID festlegen
        lblCode.Text = CreateGUID()

        fAuszaehlungenDigital.Text = "Auszählungen - Digitales Spritzheft"

    End Sub

    Private Sub clearfields()

        ' Clears the meadow grid down to its header, while the count grid keeps one blank input
        ' row.
        Me.grdWiesen.Rows.Count = 1
        Me.grdAuszaehlung.Rows.Count = 1
        Me.grdAuszaehlung.AddItem("")
        ' Row 1 is that blank row; column 7 holds its delete image.
        AddDelPic(grdAuszaehlung, 1, 7)

    End Sub

    Private Sub AddDelPic(grdFlex As C1FlexGrid, nRow As Integer, nCol As Integer)

        ' All delete markers share the image of picDelete.
        grdFlex.SetCellImage(nRow, nCol, picDelete.Image)

    End Sub


    Private Sub cmdFind_Click(sender As System.Object, e As System.EventArgs) Handles cmdFind.Click
        Call FindResults()
    End Sub

    ''' <summary>
    ''' The query shape depends on the filters. The joined form is needed only when a filter touches
    ''' section or company columns.
    ''' </summary>
    Private Sub FindResults()

        Dim rs As Recordset = New Recordset
        Dim i As Integer = 1
        Dim sSQL As String = ""
        Dim sFilterWiesenabschnitt As String
        Dim sFilterBetrieb As String
        Dim sFilter As String = ""
        Dim cmd As New ADODB.Command

        Dim myBetrieb As mytxtItem
        Dim myWiesenabschnitt As mytxtItem

        ' Filter setzen
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Betrieb
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        If cboFilterBetrieb.SelectedIndex > 0 Then
            myBetrieb = DirectCast(cboFilterBetrieb.SelectedItem, mytxtItem)
            sFilterBetrieb = myBetrieb.mysData
        Else
            sFilterBetrieb = ""
        End If

        If cboFilterWiesenabschnitt.SelectedIndex > 0 Then
            myWiesenabschnitt = DirectCast(cboFilterWiesenabschnitt.SelectedItem, mytxtItem)
            sFilterWiesenabschnitt = myWiesenabschnitt.mysData

        Else
            sFilterWiesenabschnitt = ""
        End If

        ' The join can give one row per linked section, and the GROUP BY folds them back to one
        ' row per count.
        If sFilterWiesenabschnitt <> "" Or sFilterBetrieb <> "" Then


            sSQL = "SELECT zaehlungen.Code, zaehlungen.Wirtschaftsjahr, zaehlungen.Erstellungsdatum,  zaehlungen.gesendet"
            sSQL = sSQL & " FROM ((zaehlungen INNER JOIN"
            sSQL = sSQL & " zaehlungenWiesenabschnitte ON zaehlungen.Code = zaehlungenWiesenabschnitte.Code AND"
            sSQL = sSQL & " zaehlungen.Wirtschaftsjahr = zaehlungenWiesenabschnitte.Wirtschaftsjahr) INNER JOIN"
            sSQL = sSQL & " Wiesenabschnitte ON ZaehlungenWiesenabschnitte.WiesenabschnittCode = Wiesenabschnitte.Code)"

            ' Only the count's year is put into the text; filter values go in as "?" placeholders.
            sSQL = sSQL & " WHERE (zaehlungen.wirtschaftsjahr = " & wnr & ")"

            If sFilterWiesenabschnitt <> "" Then
                ' The placeholders are positional, so the Append order below must follow the order
                ' in which they are added here. With both filters set there are two "?" marks,
                ' section first and company second.
                sSQL = sSQL & " AND (zaehlungenWiesenabschnitte.WiesenabschnittCode = ?)"
            End If

            If sFilterBetrieb <> "" Then
                sSQL = sSQL & " AND (Wiesenabschnitte.BetriebsCode = ?)"
            End If

            sSQL = sSQL & " GROUP BY zaehlungen.Code, zaehlungen.Wirtschaftsjahr, zaehlungen.Erstellungsdatum, zaehlungen.gesendet"

        Else

            sSQL = "SELECT zaehlungen.Code, zaehlungen.Wirtschaftsjahr, zaehlungen.Erstellungsdatum,  zaehlungen.gesendet"
            sSQL = sSQL & " FROM zaehlungen"
            sSQL = sSQL & " WHERE wirtschaftsjahr = " & wnr & " order by erstellungsdatum"

        End If


        ' Leaves only the header before refilling; the row counter i starts at 1 to match.
        grdResults.Rows.Count = 1


        cmd.ActiveConnection = conn
        cmd.CommandText = sSQL
        If sFilterWiesenabschnitt <> "" Then
            ' Appended only when its placeholder was added, so the number of parameters always
            ' equals the number of "?" marks.
            cmd.Parameters.Append(cmd.CreateParameter("Wiesenabschnitt", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, sFilterWiesenabschnitt))
        End If
        If sFilterBetrieb <> "" Then
            cmd.Parameters.Append(cmd.CreateParameter("Betrieb", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, sFilterBetrieb))
        End If

        ' Opened through the command so that the parameters are bound; the connection comes from
        ' cmd.ActiveConnection.
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rs.EOF And Not rs.BOF Then
            Do While Not rs.EOF
                grdResults.AddItem("")
                ' Columns 0 to 2 are filled; the gesendet field is read but not written to the
                ' grid.
                grdResults.Item(i, 0) = IstNull(rs.Fields("Code").Value)
                grdResults.Item(i, 1) = IstNull(rs.Fields("Wirtschaftsjahr").Value)
                grdResults.Item(i, 2) = IstNull(rs.Fields("Erstellungsdatum").Value)
                rs.MoveNext()
                i = i + 1
            Loop
            grdResults.Focus()
            ' Runs only when at least one row came back, and loads the code and year of the first
            ' result.
            Call LoadBuchung(Me.grdResults.Item(1, 0), Me.grdResults.Item(1, 1))
        End If
        rs.Close()
        ' The header row is subtracted, so a grid with 5 rows shows "4 Auszählungen vorhanden".
        lblCountZaehlungen.Text = grdResults.Rows.Count - 1 & " Auszählungen vorhanden"

    End Sub

End Class
