Option Strict Off
Option Explicit On

Public Class frmDuengerNaehrstoffeTests
    ''' <summary>
    ''' Opens the nutrient dialog from column 4 of plan row 1, turns a typed target into a
    ''' fertiliser amount and checks that this amount is written back into the plan row.
    ''' </summary>
    <Fact>
    Public Sub FertiliserAmountForTheChosenNutrientIsTakenIntoThePlanRow()
        TestRun.Open()
        SoilData()
        SoilAnalysis("P1", 2026, "W1", 1, "2026-03-01")
        Using d As New Dialogs, f As frmduengeplan = OpenPlan()
            Dim sTitle As String = "", sMenge As String = ""
            InDialog(Of frmDuengerNaehrstoffe)(Sub(dia)
                                                    sTitle = dia.Text
                                                    ClickCell(dia.grdnaehrstoffe, 1, 3)
                                                    ' The nutrient is picked by clicking column 3, and
                                                    ' the target of 90 goes into column 4.
                                                    TypeCell(dia.grdnaehrstoffe, 1, 4, "90")
                                                    dia.cmdCalc.PerformClick()
                                                    sMenge = dia.grdnaehrstoffe.GetCellRange(1, 5).DataDisplay
                                                    dia.cmdUebernahmen.PerformClick()
                                                End Sub, Sub() ClickCell(f.grdduenger, 1, 4))
            Assert.Equal("Kali 60", sTitle)
            ' 150 is 90 divided by 0.60, in line with the 60 in the dialog title.
            Assert.Equal("150", sMenge)
            ' The row then holds 150 and 75, the same halving seen with 200 and 100 in the plan
            ' suggestion test.
            Assert.Equal("150 75", f.grdduenger(1, 5) & " " & f.grdduenger(1, 6))
            ' No message may appear anywhere on this path.
            Assert.Empty(d.Seen)
        End Using
    End Sub
End Class
