' Lets the user pick one nutrient of the fertilizer identified by sdnCode and turn a target amount
' into a fertilizer amount for the fertilizing plan. Loading sets the caption from the mittel
' record and fills the grid from mittelnaehrstoffe. Calculate fills column 5 for checked rows, and
' transfer writes that value back into the current row of fDuengeplan's grid. Calculate must run
' before transfer, or column 5 stays empty.
Imports ADODB
Imports C1.Win.C1FlexGrid

Public Class frmDuengerNaehrstoffe

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        Me.Close()

    End Sub

    Private Sub frmDuengerNaehrstoffe_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim rs = New ADODB.Recordset()
        rs.Open("select * from mittel where code ='" & Replace(sdnCode, "'", "''") & "'", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' If no record matches, the caption keeps its designer text.
        If Not rs.EOF And Not rs.BOF Then
            Me.Text = rs.Fields("Bezeichnung").Value
        End If
        rs.Close()
        Call LoadDuengerNaehrstoffe(sdnCode)
    End Sub

    Public Sub LoadDuengerNaehrstoffe(ByVal sCode As String)

        Dim rs = New ADODB.Recordset()
        Dim sql As String = ""
        Dim i As Integer = 1

        sql = "SELECT mittelnaehrstoffe.Code, mittelnaehrstoffe.Bezeichnung, mittelnaehrstoffe.Menge_Einheit,"
        sql &= " mittelnaehrstoffe.mittelnr, mittelnaehrstoffe.naehrstoffnr from mittelnaehrstoffe"
        sql &= " where mittelnaehrstoffe.mittelnr = '" & Replace(sCode, "'", "''") & "' order by mittelnaehrstoffe.bezeichnung"
        rs.Open(sql, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Not rs.EOF And Not rs.BOF Then
            ' Cuts the grid back to its header row so a repeated load does not append duplicates;
            ' with no nutrient rows the grid is left unchanged.
            Me.grdnaehrstoffe.Rows.Count = 1
            Do
                Me.grdnaehrstoffe.AddItem("")
                ' i tracks the row just added by AddItem, starting at 1 below the header.
                Me.grdnaehrstoffe.Item(i, 0) = IstNull(rs.Fields("Code").Value)
                Me.grdnaehrstoffe.Item(i, 1) = IstNull(rs.Fields("Bezeichnung").Value)
                Me.grdnaehrstoffe.Item(i, 2) = IstNull(rs.Fields("Menge_Einheit").Value)
                rs.MoveNext()
                i += 1
            Loop While Not rs.EOF

        End If
        rs.Close()


    End Sub

    Private Sub cmdCalc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCalc.Click
        Dim in_Anzahl As Integer = 0
        If Me.grdnaehrstoffe.Rows.Count = 1 Then
            Exit Sub
        End If

        For k = 1 To Me.grdnaehrstoffe.Rows.Count - 1
            ' -1 marks a checked row. Column 5 is column 4 divided by column 2, times 100; for
            ' example 20 / 40 * 100 = 50.
            If Me.grdnaehrstoffe.Item(k, 3) = -1 Then
                Me.grdnaehrstoffe.Item(k, 5) = (Me.grdnaehrstoffe.Item(k, 4) / Me.grdnaehrstoffe.Item(k, 2)) * 100
            End If
        Next
    End Sub

    Private Sub cmdUebernahmen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUebernahmen.Click
        Dim in_Anzahl As Integer = 0
        Dim in_Row As Integer = 0
        If Me.grdnaehrstoffe.Rows.Count = 1 Then
            Exit Sub
        End If
        For k = 1 To Me.grdnaehrstoffe.Rows.Count - 1
            If Me.grdnaehrstoffe.Item(k, 3) = -1 Then ' Ist angehakt
                in_Anzahl = in_Anzahl + 1
                in_Row = k
            End If
        Next
        ' Only one checked row may be transferred; in_Row then holds that row.
        If in_Anzahl > 1 Then
            MsgBox("Bitte wählen Sie nur einen Nährstoff aus !", MsgBoxStyle.Information, "Nährstoffauswahl")
            Exit Sub
        End If
        If IstNullN(Me.grdnaehrstoffe.Item(in_Row, 5)) = 0 Then
            MsgBox("Es ist keine Düngermenge zum Übernehmen vorhanden !", MsgBoxStyle.Information, "Düngermenge")
        Else
            fDuengeplan.grdduenger.Item(fDuengeplan.grdduenger.Row, 5) = Me.grdnaehrstoffe.Item(in_Row, 5)
            If IstNullN(fDuengeplan.txtflaeche.Text) = 0 Then
                MsgBox("Die Gesamtfläche der Wiese ist nicht angegeben, deshalb kann die Menge pro Fläche nicht berechnet werden !", MsgBoxStyle.Information, "Menge/Fläche")
            Else
                ' Column 5 divided by 10000, times the area; for example 500 / 10000 * 2000 = 100.
                fDuengeplan.grdduenger.Item(fDuengeplan.grdduenger.Row, 6) = (Me.grdnaehrstoffe.Item(in_Row, 5) / 10000) * fDuengeplan.txtflaeche.Text
            End If
            Me.Close()
        End If

    End Sub
End Class
