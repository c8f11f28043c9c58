Option Strict Off
Option Explicit On

Public Class LayoutTests
    ''' <summary>Whether a lies over more than a quarter of b's width and of its height.</summary>
    Private Function Covers(ByVal a As Drawing.Rectangle, ByVal b As Drawing.Rectangle) As Boolean
        Dim r As Drawing.Rectangle = Drawing.Rectangle.Intersect(a, b)
        Return r.Width * 4 > b.Width And r.Height * 4 > b.Height
    End Function

    ''' <summary>Adds each shown button under c, page by page, that a user cannot see and click: its middle
    ''' outside its parent's client area, or another button there over it.</summary>
    Private Sub Unreachable(ByVal c As Control, ByVal bad As List(Of String))
        For Each x As Control In c.Controls
            If TypeOf c Is TabControl Then CType(c, TabControl).SelectedTab = x : Application.DoEvents()
            Dim p As New Drawing.Point(x.Left + x.Width \ 2, x.Top + x.Height \ 2)
            If TypeOf x Is Button And x.Visible AndAlso (Not c.ClientRectangle.Contains(p) Or c.Controls.OfType(Of Button).Any(Function(o) o IsNot x And o.Visible And Covers(o.Bounds, x.Bounds))) Then
                bad.Add(x.FindForm.Name & "." & x.Name & " " & x.Bounds.ToString & " in " & c.ClientSize.ToString)
            End If
            Unreachable(x, bad)
        Next
    End Sub

    <Fact>
    Public Sub EveryButtonOfTheMenusWindowsCanBeClicked()
        TestRun.Open()
        Dim bad As New List(Of String)
        Using d As New Dialogs
            TestRun.WithMainWindow(
                Sub(fMain)
                    ' the windows of the menus, and the plantings window that frmBeregnungsanlagen opens
                    For Each t As Type In {GetType(frmAssistent), GetType(frmAuswertungen), GetType(frmAuszaehlungenDigital), GetType(frmBeregnungsanlagen),
                            GetType(frmBeregnungsanlagenBepflanzungen), GetType(frmBewaesserung), GetType(frmBewaesserungDigital), GetType(frmBluehErnteBeginn),
                            GetType(frmBuchungen), GetType(frmDatenbanken), GetType(frmDuenger), GetType(frmEinheiten), GetType(frmEinstellungen), GetType(frmErloese),
                            GetType(frmErntegang), GetType(frmGlobalGapDrucken), GetType(frmImportAccess), GetType(frmKloneSorten),
                            GetType(frmKosten), GetType(frmLager), GetType(frmLieferscheine), GetType(frmMaschinen), GetType(frmMaterial), GetType(frmMateriallager), GetType(frmNeuanpflanzung),
                            GetType(frmOGImport), GetType(frmOekologischeMassnahmen), GetType(frmPersonen_Taetigkeiten), GetType(frmProgrammbestellung),
                            GetType(frmQualifikationsnachweis), GetType(frmSelectWirtschaftsjahr), GetType(frmSpritzmittel), GetType(frmVermarktungsBetriebe),
                            GetType(frmVersteigerung), GetType(frmVorlagen), GetType(frmWareneinkauf), GetType(frmWartungsplan), GetType(frmWiesen),
                            GetType(frmWiesenabschnittgruppen), GetType(frmduengeplan)}
                        Using f As Form = Activator.CreateInstance(t)
                            ' the program's own variable for the window, where it has one, as the menu sets it
                            Dim v = GetType(DalnerioMod).GetFields().FirstOrDefault(Function(x) x.FieldType Is t)
                            If v IsNot Nothing Then v.SetValue(Nothing, f)
                            f.Show()
                            Application.DoEvents()
                            Unreachable(f, bad)
                            If v IsNot Nothing Then v.SetValue(Nothing, Nothing)
                        End Using
                    Next
                End Sub)
        End Using
        Assert.True(bad.Count = 0, String.Join(vbLf, bad))
    End Sub
End Class
