Option Strict Off
Option Explicit On

''' <summary>
''' Tests for the setup wizard, each run against a fresh copy of the run folder's database made by
''' TestRun.Open.
''' </summary>
Public Class frmAssistentTests
    ''' <summary>
    ''' Goes through the wizard as a user does, with a main window whose year button shows the year
    ''' (TestRun.WithMainWindow). Gives the main window's year text.
    ''' </summary>
    Private Function Finish(ByVal act As Action(Of frmAssistent)) As String
        Dim sJahr As String = Nothing
        TestRun.WithMainWindow(Sub(fMain)
                                   ' Dialogs answers any message box with Yes, or OK where that is
                                   ' the only button, while act runs; leaving the Using stops its
                                   ' timer before the checks below.
                                   Using d As New Dialogs
                                       fAssistent = New frmAssistent
                                       fAssistent.Show()
                                       ' DoEvents processes pending window messages so the wizard
                                       ' is fully shown before act starts clicking.
                                       Application.DoEvents()
                                       act(fAssistent)
                                   End Using
                                   ' The last click in act must have closed the wizard; if it is
                                   ' still open, the wizard did not finish.
                                   Assert.True(fAssistent.IsDisposed)
                                   ' The year text is copied out here because WithMainWindow gives
                                   ' nothing back.
                                   sJahr = fMain.tbWJahr.Text
                               End Sub)
        Return sJahr
    End Function

    ' The marketing company is one of those a new database ships (LVW.fill), found again with its
    ' association by the join the downloads and sends make.
    <Fact>
    Public Sub FinishingStoresYearStandardFarmAndLogin()
        TestRun.Open()
        ' Open wrote showassistent -1; setting it to 0 first means the -1 checked afterwards can
        ' only have been written by the wizard.
        conn.Execute("UPDATE Einstellungen SET showassistent = 0")
        Dim sJahr As String = Finish(Sub(f)
                                         ' 2027 differs from the 2026 row Open inserted, so the
                                         ' year can be traced to the button, the global and the
                                         ' table.
                                         f.cboWirtschaftsjahr.SelectedItem = 2027
                                         f.cmdWeiter.PerformClick()
                                         f.txtFirma.Text = "Obsthof Gruber"
                                         f.txtMitgliedsnr.Text = "67-175"
                                         Assert.Equal({"", "GARVIVO", "VOG"}, f.cboOg.Items.Cast(Of Object).Select(Function(i) i.ToString))
                                         Pick(f.cboOg, "GARVIVO")
                                         f.txtBenutzer.Text = "sepp"
                                         f.txtKennwort.Text = "geheim"
                                         f.cmdWeiter.PerformClick()
                                         f.cmdWeiter.PerformClick()
                                     End Sub)
        Assert.Equal("2027", sJahr)
        Assert.Equal(2027, nWirtschaftsJahr)
        ' group_concat folding to one value shows the Einstellungen row was updated, not joined by
        ' a second row.
        Assert.Equal("2027 -1", TestRun.Scalar("SELECT group_concat(Wirtschaftsjahr || ' ' || showassistent) FROM Einstellungen"))
        Assert.Equal("Obsthof Gruber 67-175 100 GARVIVO sepp geheim -1 -1", TestRun.Scalar("SELECT Firma || ' ' || MitgliedNr || ' ' || Vermarktungsbetrieb || ' ' || OG || ' ' || dwlUsername || ' ' || dwlpassword || ' ' || Aktiv || ' ' || Standard FROM Betriebe"))
        Assert.Equal("sepp geheim 100", TestRun.Scalar("SELECT group_concat(Username || ' ' || kennwort || ' ' || og) FROM Startassistent"))
        Assert.Equal("GARVIVO", TestRun.Scalar("SELECT Verband FROM (Betriebe INNER JOIN dwlVermarktungsbetriebe ON Betriebe.Vermarktungsbetrieb = dwlVermarktungsbetriebe.Code)"))
    End Sub

    <Fact>
    Public Sub TheStandardFarmThereIsShownAndChanged()
        TestRun.Open()
        ' B1 is the standard farm the wizard should show and edit; B2 is not standard and must
        ' stay as it is.
        conn.Execute("INSERT INTO Betriebe (Code, Firma, MitgliedNr, Aktiv, Standard) VALUES ('B1', 'Obsthof', '67-175', -1, -1)")
        conn.Execute("INSERT INTO Betriebe (Code, Firma, Aktiv, Standard) VALUES ('B2', 'Pachthof', -1, 0)")
        Finish(Sub(f)
                   f.cmdWeiter.PerformClick()
                   Assert.Equal("Obsthof", f.txtFirma.Text)
                   f.txtFirma.Text = "Obsthof Gruber"
                   f.cmdWeiter.PerformClick()
                   f.cmdWeiter.PerformClick()
               End Sub)
        ' B2 has no MitgliedNr, and a null would make its whole concatenation null, which
        ' group_concat skips; ifnull keeps B2 in the result with a trailing space.
        Assert.Equal("B1 Obsthof Gruber 67-175|B2 Pachthof ", TestRun.Scalar("SELECT group_concat(Code || ' ' || Firma || ' ' || ifnull(MitgliedNr, ''), '|') FROM (SELECT * FROM Betriebe ORDER BY Code)"))
        ' No login was entered, so no Startassistent row is written; COUNT comes back as a Long,
        ' hence 0L.
        Assert.Equal(0L, TestRun.Scalar("SELECT COUNT(*) FROM Startassistent"))
    End Sub
End Class
