' Loads meadow sections, meadows and plant varieties from the shared ADODB connection into the
' form's grids, and supplies variables to the List & Label report engine when it starts a new
' page. The fill routines reset their grid to the header row and append one row per record.
' FindWiesenabschnitte and FindWiesen also clear the selection and set column 2 to 0 on every
' loaded row. The global sAccess chooses the SQL dialect for boolean comparisons: Access stores
' True as -1, other databases use 1. The GAP checkbox, the company combo box and sSort decide
' which rows are queried and how they are ordered.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports evrilix.ListLabel13
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Resources
Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json


Partial Public Class frmGlobalGapDrucken
    Inherits System.Windows.Forms.Form

    Private WithEvents sGARVIVOSoapDaten As New garvivo.betriebsheft.XWSNutriExchangeService
    Private sXmlErgebnis As String = ""

    Private nMassnahmenCount As Int32 = 0
    ''' <summary>
    ''' Chooses the ORDER BY in FindWiesen: an empty value sorts meadows by Wiesenname, and any
    ''' other value sorts them by Grundstuecksnr.
    ''' </summary>
    Private sSort As String = ""
    ''' <summary>
    ''' Passed to the report as the boolean variable Neuanlage on every new page.
    ''' </summary>
    Private bneuanlage As Boolean = False

    Private sJsonPFL As String = ""
    Private sJsonHerb As String = ""
    Private sJsonDueng As String = ""
    Private sJsonAndereM As String = ""
    Private sJsonAuszaehl As String = ""
    Private sJsonBewaesserung As String = ""
    Private sJsonBewaesserungsanlagen As String = ""

    ''' <summary>
    ''' Fills grdWiesen with active sections whose Pflanzdatum equals the current calendar year.
    ''' Each row shows the section code in column 0 and "meadow / variety / year" in column 1.
    ''' </summary>
    Private Sub FindWiesenabschnitte(ByVal scode As String)
        Dim sAktiv As String
        Dim nCount, nRowCount, nYear As Int32
        Dim crs As New ADODB.Recordset
        Dim myB As mytxtItem
        Dim sqlStr As String = ""
        Dim sGap As String = ""
        nCount = 1
        sAktiv = ""
        nRowCount = 0

        nYear = Date.Now.Year

        ' sGap becomes "0" when GAP is unchecked, "-1" when it is checked on Access, and "1" when
        ' it is checked on other databases. The Access queries below do not use sGap; they
        ' concatenate chkGap.Checked directly, which yields the text True or False.
        If chkGap.Checked = False Then
            sGap = "0"
        Else
            If chkGap.Checked = True Then
                If sAccess = 1 Then
                    sGap = "-1"
                Else
                    sGap = "1"
                End If
            End If
        End If

        ' Index 0 of the company combo box is treated as no company, so the caller's scode is
        ' kept. Any later entry overrides scode with that item's code.
        If cboBetrieb.SelectedIndex > 0 Then
            myB = cboBetrieb.SelectedItem
            scode = myB.mysData
        End If

        ' There are four query variants: Access or not, crossed with all companies or one company.
        ' All of them require an active section, the GAP flag and Pflanzdatum equal to nYear.
        If sAccess = 1 Then
            If scode = "" Then

                sqlStr = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
                sqlStr = sqlStr & " FROM ((Wiesenabschnitte INNER JOIN"
                sqlStr = sqlStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
                sqlStr = sqlStr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                sqlStr = sqlStr & " where (wiesenabschnitte.aktiv = -1) and (Wiesenabschnitte.Gap =" & chkGap.Checked & ")" & " and (Wiesenabschnitte.Pflanzdatum = " & nYear & ")"
                sqlStr = sqlStr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            Else

                sqlStr = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
                sqlStr = sqlStr & " FROM ((Wiesenabschnitte INNER JOIN"
                sqlStr = sqlStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
                sqlStr = sqlStr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                ' Single quotes in the company code are doubled, so a code containing O'X is
                ' embedded as 'O''X' and does not end the SQL literal early.
                sqlStr = sqlStr & " where (wiesenabschnitte.aktiv = -1) and (Wiesenabschnitte.Gap =" & chkGap.Checked & ")" & " and (Wiesenabschnitte.BetriebsCode = '" & Replace(scode, "'", "''") & "') and (Wiesenabschnitte.Pflanzdatum = " & nYear & ")"
                sqlStr = sqlStr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            End If
        Else
            If scode = "" Then

                sqlStr = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
                sqlStr = sqlStr & " FROM ((Wiesenabschnitte INNER JOIN"
                sqlStr = sqlStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
                sqlStr = sqlStr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                sqlStr = sqlStr & " where (wiesenabschnitte.aktiv = 1) and (Wiesenabschnitte.Gap =" & sGap & ")" & " and (Wiesenabschnitte.Pflanzdatum = " & nYear & ")"
                sqlStr = sqlStr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            Else

                sqlStr = "SELECT Wiesenabschnitte.Code, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
                sqlStr = sqlStr & " FROM ((Wiesenabschnitte INNER JOIN"
                sqlStr = sqlStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code) INNER JOIN"
                sqlStr = sqlStr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                sqlStr = sqlStr & " where (wiesenabschnitte.aktiv = 1) and (Wiesenabschnitte.Gap =" & sGap & ")" & " and (Wiesenabschnitte.BetriebsCode = '" & Replace(scode, "'", "''") & "') and (Wiesenabschnitte.Pflanzdatum = " & nYear & ")"
                sqlStr = sqlStr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum"
            End If
        End If


        ' Leaves only the header row, so the first AddItem lands at row 1, which matches nCount's
        ' starting value.
        grdWiesen.Rows.Count = 1
        crs.Open(sqlStr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)


        ' The Do...Loop While body runs before its test, so this check keeps an empty recordset
        ' from being read.
        If Not crs.EOF And Not crs.BOF Then
            Do

                grdWiesen.AddItem("")
                grdWiesen.Item(nCount, 0) = IstNull(crs.Fields("Code").Value)
                grdWiesen.Item(nCount, 1) = IstNull(crs.Fields("wiesenname").Value) & " / " & IstNull(crs.Fields("sortenname").Value) & " / " & IstNullN(crs.Fields("pflanzdatum").Value)
                crs.MoveNext()
                nCount = nCount + 1
            Loop While Not crs.EOF
        End If

        ' Runs after the fill so that every data row starts unselected, with column 2 set to 0.
        For nRowCount = 1 To grdWiesen.Rows.Count - 1
            grdWiesen.Rows(nRowCount).Selected = False
            grdWiesen.Item(nRowCount, 2) = 0
        Next
    End Sub

    ''' <summary>
    ''' Lists meadows that have at least one section with the chosen GAP flag. GROUP BY reduces a
    ''' meadow with several sections to one row. Unlike FindWiesenabschnitte, it applies no aktiv or
    ''' year filter and does not read the company combo box, so only the scode argument restricts
    ''' the company.
    ''' </summary>
    Private Sub FindWiesen(ByVal scode As String)
        Dim sAktiv As String
        Dim nCount, nRowCount As Int32
        Dim crs As New ADODB.Recordset
        Dim sqlStr As String = ""
        Dim sGap As String = ""
        nCount = 1

        sAktiv = ""

        If chkGap.Checked = False Then
            sGap = "0"
        Else
            If chkGap.Checked = True Then
                If sAccess = 1 Then
                    sGap = "-1"
                Else
                    sGap = "1"
                End If
            End If
        End If

        ' Only the ORDER BY column differs between the sSort branches. The per-company variants
        ' also include or omit Grundstuecksnr in the select and group lists.
        If sSort = "" Then
            If scode = "" Then
                sqlStr = "SELECT Wiesen.Code, Wiesen.Wiesenname, Wiesen.Grundstuecksnr"
                sqlStr = sqlStr & " FROM (Wiesenabschnitte INNER JOIN"
                sqlStr = sqlStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
                sqlStr = sqlStr & " WHERE (Wiesenabschnitte.Gap =" & sGap & ")"
                sqlStr = sqlStr & " GROUP BY Wiesen.Code, Wiesen.Wiesenname, Wiesen.Grundstuecksnr"
                sqlStr = sqlStr & " ORDER BY Wiesen.Wiesenname"
            Else
                sqlStr = "SELECT Wiesen.Code, Wiesen.Wiesenname FROM (Wiesenabschnitte INNER JOIN"
                sqlStr = sqlStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
                sqlStr = sqlStr & " WHERE (Wiesenabschnitte.BetriebsCode = '" & Replace(scode, "'", "''") & "') and (Wiesenabschnitte.Gap =" & sGap & ")"
                sqlStr = sqlStr & " GROUP BY Wiesen.Code, Wiesen.Wiesenname"
                sqlStr = sqlStr & " ORDER BY Wiesen.Wiesenname"
            End If
        Else
            If scode = "" Then
                sqlStr = "SELECT Wiesen.Code, Wiesen.Wiesenname, Wiesen.Grundstuecksnr"
                sqlStr = sqlStr & " FROM (Wiesenabschnitte INNER JOIN"
                sqlStr = sqlStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
                sqlStr = sqlStr & " WHERE (Wiesenabschnitte.Gap =" & sGap & ")"
                sqlStr = sqlStr & " GROUP BY Wiesen.Code, Wiesen.Wiesenname, Wiesen.Grundstuecksnr"
                sqlStr = sqlStr & " ORDER BY Wiesen.Grundstuecksnr"
            Else
                sqlStr = "SELECT Wiesen.Code, Wiesen.Wiesenname, wiesen.grundstuecksnr FROM (Wiesenabschnitte INNER JOIN"
                sqlStr = sqlStr & " Wiesen ON Wiesenabschnitte.WiesenCode = Wiesen.Code)"
                sqlStr = sqlStr & " WHERE (Wiesenabschnitte.BetriebsCode = '" & Replace(scode, "'", "''") & "') and (Wiesenabschnitte.Gap =" & sGap & ")"
                sqlStr = sqlStr & " GROUP BY Wiesen.Code, Wiesen.Wiesenname, wiesen.grundstuecksnr"
                sqlStr = sqlStr & " ORDER BY Wiesen.grundstuecksnr"
            End If
        End If

        ' Resets grdWiesen to its header row; the loop below then appends from row 1 as in
        ' FindWiesenabschnitte.
        grdWiesen.Rows.Count = 1
        crs.Open(sqlStr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not crs.EOF And Not crs.BOF Then
            Do

                grdWiesen.AddItem("")
                grdWiesen.Item(nCount, 0) = IstNull(crs.Fields("Code").Value)
                grdWiesen.Item(nCount, 1) = IstNull(crs.Fields("Wiesenname").Value)
                crs.MoveNext()
                nCount = nCount + 1
            Loop While Not crs.EOF
        End If

        For nRowCount = 1 To grdWiesen.Rows.Count - 1
            grdWiesen.Rows(nRowCount).Selected = False
            grdWiesen.Item(nRowCount, 2) = 0
        Next
    End Sub

    ''' <summary>
    ''' Fills grdSorten with each variety that has at least one active section. The scode argument
    ''' is not used in the query. Unlike the meadow routines, this one does not reset selection or
    ''' column 2.
    ''' </summary>
    Private Sub FindSorten(ByVal scode As String)
        Dim sAktiv As String
        Dim nCount As Int32
        Dim crs As New ADODB.Recordset
        Dim sqlStr As String = ""
        nCount = 1

        sAktiv = ""

        ' The active flag is -1 on Access and 1 elsewhere, matching the boolean convention used
        ' for Gap.
        If sAccess = 1 Then
            sAktiv = "-1"
        Else
            sAktiv = "1"
        End If

        sqlStr = "SELECT Sorten.Code, Sorten.Sortenname" & _
        " FROM (Sorten INNER JOIN" & _
        " Wiesenabschnitte ON Sorten.Code = Wiesenabschnitte.SortenCode)" & _
        "WHERE wiesenabschnitte.aktiv =" & sAktiv & " GROUP BY Sorten.Code, Sorten.Sortenname ORDER BY Sorten.Sortenname"

        ' Keeps only the header row of grdSorten before appending rows from row 1.
        grdSorten.Rows.Count = 1
        crs.Open(sqlStr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        If Not crs.EOF And Not crs.BOF Then
            Do

                grdSorten.AddItem("")
                grdSorten.Item(nCount, 0) = IstNull(crs.Fields("Code").Value)
                grdSorten.Item(nCount, 1) = IstNull(crs.Fields("sortenname").Value)
                crs.MoveNext()
                nCount = nCount + 1
            Loop While Not crs.EOF
        End If
    End Sub


    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Records the form under its own name in fForms right after the designer controls are
        ' created.
        fForms.Add("frmGlobalGapDrucken", "frmGlobalGapDrucken")
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub


    ''' <summary>
    ''' Runs when the report engine starts a new page. It looks up the selected company's manager
    ''' names and registers the filter and option values as report variables.
    ''' </summary>
    Private Sub LLSpritz_AutoDefineNewPage(ByVal sender As Object, ByVal e As evrilix.ListLabel13.AutoDefineNewPageEventArgs) Handles LLSpritz.AutoDefineNewPage
        Dim sBetrieb, sBetriebsLeiterVor, sBetriebsLeiterNach, sBetriebsCode, SQLString, sAktion As String

        Dim crsVariable As New ADODB.Recordset
        Dim bSortierung As Boolean
        Dim myBetriebe As mytxtItem

        'Variablen 

        sBetrieb = ""
        sAktion = ""
        sBetriebsLeiterVor = ""
        sBetriebsLeiterNach = ""
        sBetriebsCode = ""

        SQLString = ""

        ' Reads the print-sort checkbox through IstNullB; the value is not used later in this
        ' handler.
        bSortierung = IstNullB(chkAusdruckSortierung.Checked)


        ' Uses the selected combo item's data as the company code even when index 0 is selected,
        ' unlike the > 0 checks elsewhere.
        myBetriebe = cboBetrieb.SelectedItem
        sBetriebsCode = myBetriebe.mysData

        ' The company code is quote-doubled as in the fill routines, so the lookup matches on the
        ' literal code.
        SQLString = "Select * from betriebe where code = '" & Replace(sBetriebsCode, "'", "''") & "'"
        crsVariable.Open(Source:=SQLString, ActiveConnection:=conn, CursorType:=ADODB.CursorTypeEnum.adOpenForwardOnly, LockType:=ADODB.LockTypeEnum.adLockPessimistic)


        ' If no company row matches, both manager names stay empty strings and are still passed to
        ' the report.
        If crsVariable.EOF = False And crsVariable.BOF = False Then

            sBetriebsLeiterVor = IstNull(crsVariable.Fields("Betriebsleiter_vorname").Value)
            sBetriebsLeiterNach = IstNull(crsVariable.Fields("Betriebsleiter_nachname").Value)

        End If

        crsVariable.Close()

        ' The business year and the Von/Bis date-picker values are all registered as Text fields,
        ' not as date or numeric fields.
        LLSpritz.Variables.Add("Wirtschaftsjahr", nWirtschaftsJahr, LlFieldType.Text)
        LLSpritz.Variables.Add("Neuanlage", bneuanlage, LlFieldType.Boolean)
        LLSpritz.Variables.Add("Konz", chkDruckKonz.Checked, LlFieldType.Boolean)
        LLSpritz.Variables.Add("Betriebsleitervorname", sBetriebsLeiterVor, LlFieldType.Text)
        LLSpritz.Variables.Add("Betriebsleiternachname", sBetriebsLeiterNach, LlFieldType.Text)
        LLSpritz.Variables.Add("ErntebeginnDruck", chkErntebeginn.Checked, LlFieldType.Boolean)
        LLSpritz.Variables.Add("Von", dtFilterVon.Value, LlFieldType.Text)
        LLSpritz.Variables.Add("Bis", dtFilterBis.Value, LlFieldType.Text)

        ' The Betrieb variable is added only for the harvest/bloom-start option. It carries the
        ' combo display text, or "Alle Betriebe" when index 0 is selected.
        If radErnteBluehbeginn.Checked = True Then
            Dim sBetriebsname As String = ""
            If cboBetrieb.SelectedIndex > 0 Then
                myBetriebe = cboBetrieb.SelectedItem
                sBetriebsname = myBetriebe.mysShowText
            Else
                sBetriebsname = "Alle Betriebe"
            End If
            LLSpritz.Variables.Add("Betrieb", sBetriebsname, LlFieldType.Text)
        End If

    End Sub

End Class
