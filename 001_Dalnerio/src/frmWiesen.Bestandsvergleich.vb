' Loads active plot sections (Wiesenabschnitte joined with Wiesen and Sorten) into
' grdVergleichReal. The mode is picked by the string passed to ShowRealWiesenabDaten: all farms
' listed in dwlbetriebe, the farm chosen in cboDwlBetrieb, or a farm code passed in directly. Each
' mode clears the grid to its header, fills one row per record, and writes the summed net and
' gross areas and the row count into two labels. In "revers" mode, every loaded row is then
' matched as text against grdVergleichDownload, and rows without a counterpart are painted red.
' SelectionSaveWeb separately syncs grid row selection to column 5.
Imports System.Web.HttpServerUtility
Imports System.Web.HttpUtility
Imports Newtonsoft.Json
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class frmWiesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects each data row whose column-5 cell compares equal to -1 (the numeric value of True in
    ''' Visual Basic) and deselects every other row. Row 0 is the header and is skipped.
    ''' </summary>
    Private Sub SelectionSaveWeb(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim idx3 As Integer = 1
        For idx3 = 1 To grd.Rows.Count - 1
            If grd(idx3, 5) = -1 Then
                grd.Rows(idx3).Selected = True
            Else
                grd.Rows(idx3).Selected = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' str chooses the mode. "download" filters by the MitgliedNr codes in dwlbetriebe. "revers"
    ''' filters by the combo box farm, or loads all farms if none is chosen, then compares against
    ''' grdVergleichDownload. Any other non-empty value is used as a Betriebscode. An empty string
    ''' behaves like "revers" without the comparison.
    ''' </summary>
    Private Sub ShowRealWiesenabDaten(ByVal str As String)
        Dim Rst As New ADODB.Recordset
        Dim betriebsfilter As Object
        Dim mstr As String = ""
        Dim sBetrieb As String = ""
        Dim pszeile As Integer = 1
        Dim myRstFlaeche As Double = 0
        Dim myRstBruttoFlaeche As Double = 0
        Dim myaktiv As Integer = 1
        Dim myItem As mytxtItem
        betriebsfilter = ""
        ' myaktiv is an Integer, so assigning True stores -1. With sAccess = 1 the aktiv and Gap
        ' filters compare against -1; otherwise they compare against 1.
        If sAccess = 1 Then myaktiv = True Else myaktiv = 1

        If str = "download" Then
            ' Collects the member codes for the farm filter. Single quotes in each code are
            ' doubled so a code like O'K stays inside its SQL literal.
            Rst.Open("Select * from dwlbetriebe", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not Rst.EOF And Not Rst.BOF Then
                Do While Not Rst.EOF
                    ' For codes A and B this builds "Betriebe.MitgliedNr = 'A' OR
                    ' Betriebe.MitgliedNr = 'B' OR ", which the next step trims and wraps.
                    betriebsfilter = betriebsfilter & "Betriebe.MitgliedNr = '" & Replace(CStr(Rst.Fields("code").Value & ""), "'", "''") & "' OR "
                    Rst.MoveNext()
                Loop
            End If
            Rst.Close()
            ' Cuts the trailing "OR " (3 characters) and wraps the list as "AND (...)". If
            ' dwlbetriebe is empty, betriebsfilter stays "" and no farm filter is added, so every active
            ' plot is listed.
            If betriebsfilter <> "" Then betriebsfilter = Mid(CStr(betriebsfilter), 1, betriebsfilter.ToString.Length - 3) : betriebsfilter = "AND (" & betriebsfilter & ")"
            ' Only this query joins Betriebe, because the filter is on MitgliedNr. The other modes
            ' filter on Wiesenabschnitte.Betriebscode directly and need no join.
            mstr = "SELECT Wiesenabschnitte.Code, wiesenabschnitte.verbandcode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, Wiesenabschnitte.BruttoFlaeche, Betriebe.MitgliedNr"
            mstr = mstr & " FROM (((Wiesen INNER JOIN"
            mstr = mstr & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
            mstr = mstr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            mstr = mstr & " INNER JOIN Betriebe ON Wiesenabschnitte.BetriebsCode = Betriebe.Code)"
            ' betriebsfilter is appended after the aktiv and Gap conditions, so the farm filter
            ' narrows an already filtered set. When it is empty, the WHERE clause ends after the
            ' Gap condition.
            mstr = mstr & " WHERE (Wiesenabschnitte.aktiv = " & myaktiv & ") AND (Wiesenabschnitte.Gap = " & myaktiv & ") " & betriebsfilter
            mstr = mstr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"

            ' Keeping only the header row drops earlier results. Because pszeile starts at 1, each
            ' AddItem creates exactly the row pszeile then writes to.
            grdVergleichReal.Rows.Count = 1
            Rst.Open(mstr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not Rst.EOF And Not Rst.BOF Then
                Do While Not Rst.EOF
                    grdVergleichReal.AddItem("")
                    ' Columns 0 to 6 hold Code, verbandcode, Wiesenname, Sortenname, Pflanzdatum,
                    ' Flaeche and BruttoFlaeche. The "revers" comparison relies on this layout.
                    grdVergleichReal(pszeile, 0) = IstNull(Rst.Fields("Code").Value)
                    grdVergleichReal(pszeile, 1) = IstNull(Rst.Fields("verbandCode").Value)
                    grdVergleichReal(pszeile, 2) = IstNull(Rst.Fields("Wiesenname").Value)
                    grdVergleichReal(pszeile, 3) = IstNull(Rst.Fields("sortenname").Value)
                    grdVergleichReal(pszeile, 4) = IstNull(Rst.Fields("pflanzdatum").Value)
                    grdVergleichReal(pszeile, 5) = IstNullN(Rst.Fields("flaeche").Value)
                    grdVergleichReal(pszeile, 6) = IstNullN(Rst.Fields("bruttoflaeche").Value)
                    ' The area totals are accumulated from the same converted values that are
                    ' written to columns 5 and 6, so the label matches the grid.
                    myRstFlaeche = myRstFlaeche + IstNullN(Rst.Fields("flaeche").Value)
                    myRstBruttoFlaeche = myRstBruttoFlaeche + IstNullN(Rst.Fields("bruttoflaeche").Value)
                    pszeile = pszeile + 1
                    Rst.MoveNext()
                Loop
            End If
            Rst.Close()
            ' The label shows net and gross area with two decimals, for example totals of 1500 and
            ' 1620.5 appear as the net then the gross figure, each N2-formatted in m².
            lblVergleichRealFl.Text = Format(myRstFlaeche, "N2") & " m² / " & Format(myRstBruttoFlaeche, "N2") & " m²"
            ' The count subtracts the header row, so an empty result shows 0.
            lblRealWiesenabAnzahl.Text = "Anzahl Wiesenabschitte: " & CStr(grdVergleichReal.Rows.Count - 1)
        ElseIf str = "revers" Then
            ' The selected combo item carries the farm code in mysData. With no selection,
            ' sBetrieb stays empty and the unfiltered query below is used.
            If cboDwlBetrieb.SelectedIndex > -1 Then
                myItem = cboDwlBetrieb.SelectedItem
                sBetrieb = myItem.mysData
            Else
                sBetrieb = ""
            End If
            If sBetrieb <> "" Then
                mstr = "SELECT Wiesenabschnitte.Code, wiesenabschnitte.verbandcode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, Wiesenabschnitte.BruttoFlaeche"
                mstr = mstr & " FROM ((Wiesen INNER JOIN"
                mstr = mstr & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
                mstr = mstr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                mstr = mstr & " WHERE (Wiesenabschnitte.aktiv = " & myaktiv & ") AND (Wiesenabschnitte.Gap = " & myaktiv & ") AND (Wiesenabschnitte.Betriebscode ='" & Replace(sBetrieb, "'", "''") & "')"
                mstr = mstr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
            Else
                mstr = "SELECT Wiesenabschnitte.Code, wiesenabschnitte.verbandcode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, Wiesenabschnitte.BruttoFlaeche"
                mstr = mstr & " FROM ((Wiesen INNER JOIN"
                mstr = mstr & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
                mstr = mstr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                mstr = mstr & " WHERE (Wiesenabschnitte.aktiv = " & myaktiv & ") AND (Wiesenabschnitte.Gap = " & myaktiv & ")"
                mstr = mstr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
            End If
            ' The grid is reset to its header row here as well, so the comparison below sees only
            ' rows from this load.
            grdVergleichReal.Rows.Count = 1
            Rst.Open(mstr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not Rst.EOF And Not Rst.BOF Then
                Do While Not Rst.EOF
                    grdVergleichReal.AddItem("")
                    grdVergleichReal(pszeile, 0) = IstNull(Rst.Fields("Code").Value)
                    grdVergleichReal(pszeile, 1) = IstNull(Rst.Fields("verbandCode").Value)
                    grdVergleichReal(pszeile, 2) = IstNull(Rst.Fields("Wiesenname").Value)
                    grdVergleichReal(pszeile, 3) = IstNull(Rst.Fields("sortenname").Value)
                    grdVergleichReal(pszeile, 4) = IstNull(Rst.Fields("pflanzdatum").Value)
                    grdVergleichReal(pszeile, 5) = IstNullN(Rst.Fields("flaeche").Value)
                    grdVergleichReal(pszeile, 6) = IstNullN(Rst.Fields("bruttoflaeche").Value)
                    myRstFlaeche = myRstFlaeche + IstNullN(Rst.Fields("flaeche").Value)
                    myRstBruttoFlaeche = myRstBruttoFlaeche + IstNullN(Rst.Fields("bruttoflaeche").Value)
                    pszeile = pszeile + 1
                    Rst.MoveNext()
                Loop
            End If
            Rst.Close()
            lblVergleichRealFl.Text = Format(myRstFlaeche, "N2") & " m² / " & Format(myRstBruttoFlaeche, "N2") & " m²"
            lblRealWiesenabAnzahl.Text = "Anzahl Wiesenabschitte: " & CStr(grdVergleichReal.Rows.Count - 1)

            ' The comparison runs only after the grid is filled. It needs grdVergleichDownload to
            ' be filled already; if that grid has only its header, no row finds a match and every
            ' loaded row turns red.
            Dim idx As Integer = 0
            Dim jdx As Integer = 0
            Dim myReal As String = ""
            Dim myDwl As String = ""
            Dim myFound As Boolean = False
            If str = "revers" Then
                For idx = 1 To grdVergleichReal.Rows.Count - 1
                    ' The key joins verbandcode, Sortenname, Pflanzdatum, Flaeche and
                    ' BruttoFlaeche as text with no separator. The download key uses that grid's
                    ' columns 0, 2, 3, 4 and 5 in the same order. A row matches only if both
                    ' strings are identical, so a date or number rendered differently counts as a
                    ' difference.
                    myReal = CStr(grdVergleichReal(idx, 1) & grdVergleichReal(idx, 3) & grdVergleichReal(idx, 4) & grdVergleichReal(idx, 5) & grdVergleichReal(idx, 6))
                    For jdx = 1 To grdVergleichDownload.Rows.Count - 1
                        myDwl = CStr(grdVergleichDownload(jdx, 0) & grdVergleichDownload(jdx, 2) & grdVergleichDownload(jdx, 3) & grdVergleichDownload(jdx, 4) & grdVergleichDownload(jdx, 5))
                        ' The scan does not stop at the first hit; it visits every download row
                        ' for each real row, so the cost grows with the product of both row
                        ' counts.
                        If myDwl = myReal Then myFound = True
                    Next jdx
                    jdx = 0
                    ' An unmatched row gets the "Negativ" style and red color on all seven
                    ' columns, marking a section present in the database but absent from the
                    ' download grid.
                    If myFound = False Then
                        SetCellColor(grdVergleichReal, idx, 0, Color.Red, "Negativ")
                        SetCellColor(grdVergleichReal, idx, 1, Color.Red, "Negativ")
                        SetCellColor(grdVergleichReal, idx, 2, Color.Red, "Negativ")
                        SetCellColor(grdVergleichReal, idx, 3, Color.Red, "Negativ")
                        SetCellColor(grdVergleichReal, idx, 4, Color.Red, "Negativ")
                        SetCellColor(grdVergleichReal, idx, 5, Color.Red, "Negativ")
                        SetCellColor(grdVergleichReal, idx, 6, Color.Red, "Negativ")
                    End If
                    ' The flag is reset for the next real row; otherwise one match would suppress
                    ' marking for every later row.
                    myFound = False
                Next idx
            End If
        ElseIf str <> "" Then
            mstr = "SELECT Wiesenabschnitte.Code, wiesenabschnitte.verbandcode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, Wiesenabschnitte.BruttoFlaeche"
            mstr = mstr & " FROM ((Wiesen INNER JOIN"
            mstr = mstr & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
            mstr = mstr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
            mstr = mstr & " WHERE (Wiesenabschnitte.aktiv = " & myaktiv & ") AND (Wiesenabschnitte.Gap = " & myaktiv & ") AND (Wiesenabschnitte.Betriebscode ='" & Replace(str, "'", "''") & "')"
            mstr = mstr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
            ' The grid is again reset to its header before filling, and the totals start from zero
            ' because they are locals of this call.
            grdVergleichReal.Rows.Count = 1
            Rst.Open(mstr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not Rst.EOF And Not Rst.BOF Then
                Do While Not Rst.EOF
                    grdVergleichReal.AddItem("")
                    grdVergleichReal(pszeile, 0) = IstNull(Rst.Fields("Code").Value)
                    grdVergleichReal(pszeile, 1) = IstNull(Rst.Fields("verbandCode").Value)
                    grdVergleichReal(pszeile, 2) = IstNull(Rst.Fields("Wiesenname").Value)
                    grdVergleichReal(pszeile, 3) = IstNull(Rst.Fields("sortenname").Value)
                    grdVergleichReal(pszeile, 4) = IstNull(Rst.Fields("pflanzdatum").Value)
                    grdVergleichReal(pszeile, 5) = IstNullN(Rst.Fields("flaeche").Value)
                    grdVergleichReal(pszeile, 6) = IstNullN(Rst.Fields("bruttoflaeche").Value)
                    myRstFlaeche = myRstFlaeche + IstNullN(Rst.Fields("flaeche").Value)
                    myRstBruttoFlaeche = myRstBruttoFlaeche + IstNullN(Rst.Fields("bruttoflaeche").Value)
                    pszeile = pszeile + 1
                    Rst.MoveNext()
                Loop
            End If
            Rst.Close()
            lblVergleichRealFl.Text = Format(myRstFlaeche, "N2") & " m² / " & Format(myRstBruttoFlaeche, "N2") & " m²"
            lblRealWiesenabAnzahl.Text = "Anzahl Wiesenabschitte: " & CStr(grdVergleichReal.Rows.Count - 1)
        Else
            ' The combo selection is read again here because this branch is independent of the
            ' "revers" branch.
            If cboDwlBetrieb.SelectedIndex > -1 Then
                myItem = cboDwlBetrieb.SelectedItem
                sBetrieb = myItem.mysData
            Else
                sBetrieb = ""
            End If
            If sBetrieb <> "" Then
                mstr = "SELECT Wiesenabschnitte.Code, wiesenabschnitte.verbandcode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, Wiesenabschnitte.BruttoFlaeche"
                mstr = mstr & " FROM ((Wiesen INNER JOIN"
                mstr = mstr & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
                mstr = mstr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                mstr = mstr & " WHERE (Wiesenabschnitte.aktiv = " & myaktiv & ") AND (Wiesenabschnitte.Gap = " & myaktiv & ") AND (Wiesenabschnitte.Betriebscode ='" & Replace(sBetrieb, "'", "''") & "')"
                mstr = mstr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
            Else
                mstr = "SELECT Wiesenabschnitte.Code, wiesenabschnitte.verbandcode, Wiesen.Wiesenname, Sorten.Sortenname, Wiesenabschnitte.Pflanzdatum, Wiesenabschnitte.Flaeche, Wiesenabschnitte.BruttoFlaeche"
                mstr = mstr & " FROM ((Wiesen INNER JOIN"
                mstr = mstr & " Wiesenabschnitte ON Wiesen.Code = Wiesenabschnitte.WiesenCode) INNER JOIN"
                mstr = mstr & " Sorten ON Wiesenabschnitte.SortenCode = Sorten.Code)"
                mstr = mstr & " WHERE (Wiesenabschnitte.aktiv = " & myaktiv & ") AND (Wiesenabschnitte.Gap = " & myaktiv & ")"
                mstr = mstr & " ORDER BY Wiesen.Wiesenname, Sorten.Sortenname"
            End If
            grdVergleichReal.Rows.Count = 1
            Rst.Open(mstr, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic)
            If Not Rst.EOF And Not Rst.BOF Then
                Do While Not Rst.EOF
                    grdVergleichReal.AddItem("")
                    grdVergleichReal(pszeile, 0) = IstNull(Rst.Fields("Code").Value)
                    grdVergleichReal(pszeile, 1) = IstNull(Rst.Fields("verbandCode").Value)
                    grdVergleichReal(pszeile, 2) = IstNull(Rst.Fields("Wiesenname").Value)
                    grdVergleichReal(pszeile, 3) = IstNull(Rst.Fields("sortenname").Value)
                    grdVergleichReal(pszeile, 4) = IstNull(Rst.Fields("pflanzdatum").Value)
                    grdVergleichReal(pszeile, 5) = IstNullN(Rst.Fields("flaeche").Value)
                    grdVergleichReal(pszeile, 6) = IstNullN(Rst.Fields("bruttoflaeche").Value)
                    myRstFlaeche = myRstFlaeche + IstNullN(Rst.Fields("flaeche").Value)
                    myRstBruttoFlaeche = myRstBruttoFlaeche + IstNullN(Rst.Fields("bruttoflaeche").Value)
                    pszeile = pszeile + 1
                    Rst.MoveNext()
                Loop
            End If
            Rst.Close()
            lblVergleichRealFl.Text = Format(myRstFlaeche, "N2") & " m² / " & Format(myRstBruttoFlaeche, "N2") & " m²"
            lblRealWiesenabAnzahl.Text = "Anzahl Wiesenabschitte: " & CStr(grdVergleichReal.Rows.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' The add button always passes an empty string to wiesenhinzufuegen.
    ''' </summary>
    Private Sub cmdWiesenAdd_Click(sender As Object, e As EventArgs) Handles cmdWiesenAdd.Click
        wiesenhinzufuegen("")
    End Sub
End Class
