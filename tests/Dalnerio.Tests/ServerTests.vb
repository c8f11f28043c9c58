Option Strict Off
Option Explicit On

''' <summary>
''' Jobs that send to or fetch from the outside servers, against their stand-ins on this machine
''' (stubs/server: started by its setup when nothing answers on 127.0.0.1:8731). The farm is a
''' member of the cooperative with the logbook login of stubs/server/data/accounts.txt.
''' </summary>
Public Class ServerTests
    Implements IDisposable

    Shared Sub New()
        Try
            Using c As New Net.Sockets.TcpClient("127.0.0.1", 8731)
            End Using
        Catch
            Dim setup = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "server", "setup")
            Process.Start(New ProcessStartInfo("bash", """" & Path.GetFullPath(setup) & """") With {.UseShellExecute = False}).WaitForExit(600000)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        bDigitalesSpritzheft = False
    End Sub

    ' The standard farm, with the digital logbook switched on in the settings (and read as
    ' frmMain_Load reads it).
    Private Shared Sub Farm(Optional ByVal sVerband As String = "GARVIVO")
        conn.Execute("UPDATE Einstellungen SET digitalesspritzheft = -1")
        bDigitalesSpritzheft = True
        conn.Execute("INSERT INTO dwlVermarktungsbetriebe (Code, OG, Verband) VALUES ('OG67', '67', '" & sVerband & "')")
        conn.Execute("INSERT INTO Betriebe (Code, Aktiv, Standard, Firma, MitgliedNr, UUID, Vermarktungsbetrieb, dwlUsername, dwlpassword) " &
                     "VALUES ('B1', -1, -1, 'Obsthof Sonnleiten', '67-175', 'c0ffee00-0067-0175-0000-000000000001', 'OG67', 'mitglied-67-175', 'Apfelbaum1')")
    End Sub

    Private Shared Sub Pick(ByVal cbo As ComboBox, ByVal sData As String)
        cbo.SelectedIndex = cbo.Items.Cast(Of mytxtItem).ToList.FindIndex(Function(i) i.mysData = sData)
    End Sub

    ''' <summary>frmMaschinen on its tab Online senden, with farm B1 chosen.</summary>
    Private Shared Function Geraete() As frmMaschinen
        Dim f As New frmMaschinen
        f.Show()
        f.tabMain.SelectedTab = f.tabOnlineSenden
        Pick(f.cboBetrieb, "B1")
        Return f
    End Function

    <Fact>
    Public Sub IrrigationTypesAreFetchedWhenNoneAreThere()
        TestRun.Open()
        Farm()
        Using d As New Dialogs, f As New frmBewaesserungDigital
            f.Show()
            Application.DoEvents()
        End Using
        Assert.Equal("Tropfbewässerung", Scalar("SELECT BewaesserungArt FROM dwlBewaesserung WHERE BewaesserungCode = 'T'"))
    End Sub

    <Fact>
    Public Sub DeviceSentComesBackFromTheLogbook()
        TestRun.Open()
        Farm()
        Dim sCode As String = "G-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode, Kaufjahr, Kennzeichen) VALUES ('M1', -1, 'Sprüher Lipco', '4', '" & sCode & "', 2020, 'BZ 1')")
        Using d As New Dialogs, f As frmMaschinen = Geraete()
            Pick(f.cboGeraetAuswahl, "M1")
            f.cmdSendGeraet.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Sprüher Lipco wurde erfolgreich übertragen"))
            f.cmdDownloadGeraete.PerformClick()
        End Using
        Assert.Equal("Sprüher Lipco", Scalar("SELECT Bezeichnung FROM dwlGeraete WHERE Code = '" & sCode & "'"))
    End Sub

    <Fact>
    Public Sub DatabaseUploadedForInspectionIsRestored()
        Dim sRun As String = TestRun.Open()
        Farm()
        ' A name of this run's own, so that the restore can only be what this run uploaded.
        Dim sFirma As String = "Obsthof " & Guid.NewGuid.ToString("N").Substring(0, 8)
        conn.Execute("UPDATE Betriebe SET Firma = '" & sFirma & "'")
        fForms.Clear()
        Using d As New Dialogs
            DatenUploadKontrolle("Kontrolle")
            Assert.Contains(d.Seen, Function(s) s.Contains("Upload Datenbank für Kontrolle erfolgreich abgeschlossen"))
            conn.Execute("DELETE FROM Betriebe")
            DatenDownloadKontrolle()
            Assert.Contains(d.Seen, Function(s) s.Contains("Download Datenbank für Kontrolle erfolgreich abgeschlossen"))
        End Using
        Assert.Equal(sFirma, Scalar("SELECT Firma FROM Betriebe WHERE Code = 'B1'"))
        Assert.True(File.Exists(Path.Combine(sRun, "Dalnerio_old.mdb")))
    End Sub

    <Fact>
    Public Sub CadastralDataIsDownloaded()
        TestRun.Open()
        Farm()
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As New frmWiesen
            f.Show()
            Pick(f.cboDwlBetrieb, "B1")
            f.cmdGetKatasterdaten.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Herunterladen der Katasterdaten erfolgreich abgeschlossen"))
            ' The farm's sections are listed (by its member number) and added under it.
            Assert.Equal(3, f.grdVergleichDownload.Rows.Count)
            f.cmdVergleichSelectAll.PerformClick()
            f.mnuWiesenabAdd.PerformClick()
        End Using
        Assert.Equal("B1", Scalar("SELECT BetriebsCode FROM Wiesenabschnitte WHERE VerbandCode = '67-175-1012'"))
        Assert.Equal("GS", Scalar("SELECT Sortecode FROM dwlWiesenabschnitte WHERE Code = '67-175-1012' AND Wiesencode = 'W-101'"))
        Assert.Equal("Tisens", Scalar("SELECT kgbez FROM dwlGrundparzellen WHERE parzellennr = '1201/3'"))
        Assert.Equal("Leitenacker", Scalar("SELECT Wiesenname FROM dwlWiesen WHERE Code = 'W-101'"))
    End Sub

    <Fact>
    Public Sub FinalSubmissionIsTheControlDateFetchedBack()
        TestRun.Open()
        Farm()
        Using d As New Dialogs, f As New frmGlobalGapDrucken
            f.Show()
            Pick(f.cboBetrieb, "B1")
            f.dtkontrolldatum.Value = Now.Date
            f.cmdKontrolldatumSenden.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Abgabe des Betriebsheftes eingetragen: " & Now.Date))
            f.cmdGetKontrolldatum.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Die Betriebsheftabgabe wurde am " & Now.Date & " durchgeführt"))
            Assert.Equal(Now.Date.AddDays(1), f.dtFilterVon.Value.Date)
        End Using
    End Sub

    ' Cadastral data for a VOG farm: the association's lists, split-coded values and farm lookups land in the dwl tables,
    ' also with a login whose user and password hold characters that the address encodes.
    <Fact>
    Public Sub CadastralDataIsDownloadedFromTheAssociation()
        TestRun.Open()
        Farm("VOG")
        conn.Execute("UPDATE Betriebe SET dwlUsername = '<DWL_TEST_USERNAME>', dwlpassword = '<DWL_TEST_PASSWORD>'")
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As New frmWiesen
            f.Show()
            Pick(f.cboDwlBetrieb, "B1")
            f.cmdGetKatasterdaten.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Herunterladen der Katasterdaten erfolgreich abgeschlossen"))
        End Using
        Assert.Equal("GSG1", Scalar("SELECT Kloncode FROM dwlWiesenabschnitte WHERE Code = '67-175-1-2' AND Wiesencode = '67-175-1' AND Sortecode = 'GS'"))
        Assert.Equal("Tisens", Scalar("SELECT kgbez FROM dwlGrundparzellen WHERE parzellennr = '1201/3' AND wiesencode = '67-175-1'"))
        Assert.Equal("Dorfweg 4 39010 Tisens", Scalar("SELECT Betriebsleiteradresse FROM dwlBetriebe WHERE Code = '67-175'"))
        Assert.Equal("Tropfbewässerung", Scalar("SELECT BewaesserungArt FROM dwlBewaesserung WHERE BewaesserungCode = 'T'"))
    End Sub

    ' Products, fertilisers and their master data downloaded with the standard farm's login;
    ' the insert list offers the downloaded products at once, the unit list the units it brought and
    ' each product use once, and the units window opens from the main window's menu (the import's
    ' window is gone).
    <Fact>
    Public Sub ProductsAndFertilisersAreDownloaded()
        TestRun.Open()
        Farm("VOG")
        fMittel = New frmSpritzmittel
        Using d As New Dialogs, f As frmSpritzmittel = fMittel
            f.Show()
            CType(Member(f, "cmdGetPositivliste"), Button).PerformClick()
            Assert.NotEqual(-1, CType(Member(f, "cboMittelInsert"), ComboBox).FindStringExact("Cupro Blau"))
            Assert.NotEqual(-1, f.cboEinheit.FindStringExact("kg"))
            Assert.Equal(f.cbomittelart.Items.Count - 1, CType(Member(f, "cboVerwendung"), ComboBox).Items.Count)
        End Using
        Using d As New Dialogs
            WithMainWindow(Sub(m)
                               GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(m, Nothing)
                               m.IsMdiContainer = True
                               m.Show()
                               m.EinheitenToolStripMenuItem = New ToolStripMenuItem
                               m.EinheitenToolStripMenuItem.PerformClick()
                               Assert.True(fEinheiten.Visible)
                               Assert.Equal("kg", fEinheiten.grdEinheiten(1, 1))
                           End Sub)
        End Using
        Assert.Equal("2", Scalar("SELECT DuengerArtCode FROM dwlpositivlisteDuenger WHERE Handelsname = 'Kali 60'"))
        Assert.Equal(185.0, Scalar("SELECT maxmenge FROM Naehrstoffe WHERE Bezeichnung = 'K2O - Kaliumoxid'"))
        Assert.Equal(8.0, Scalar("SELECT Einsatzbeschr FROM Wirkstoffgruppe WHERE Code = 'M1'"))
        ' The substance's general restriction, after one for a variety, gives it its limits.
        Assert.Equal("6", Scalar("SELECT maxbehandlung FROM Wirkstoffe WHERE Code = '2401'") & "")
        Assert.Equal("Landhandel Süd", Scalar("SELECT name FROM sd_vertrieb WHERE uid = 'V1'"))
        ' A fungicide of the list is taken over as a plant-protection product (Mittelart 1), not a herbicide.
        fMittel = New frmSpritzmittel
        Using d As New Dialogs, f As frmSpritzmittel = fMittel
            f.Show()
            Dim cbo As ComboBox = Member(f, "cboMittelInsert")
            cbo.SelectedIndex = cbo.FindStringExact("Cupro Blau")
            ClickOnTab(Member(f, "cmdMittelInsert"))
        End Using
        Assert.Equal("1", Scalar("SELECT Mittelart FROM Mittel WHERE Bezeichnung = 'Cupro Blau'"))
    End Sub

    ''' <summary>Runs DalnerioMod's download job sJob with args while a list server of the test's own
    ''' answers its request with the list sXml.</summary>
    Private Shared Sub Herunterladen(ByVal sXml As String, ByVal sJob As String, ByVal ParamArray args() As Object)
        Dim p As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        p.Start()
        Dim sUrl As String = "http://127.0.0.1:" & CType(p.LocalEndpoint, Net.IPEndPoint).Port & "/"
        p.Stop()
        Dim sAlt As Object = sAwsUrl, sAltKataster As Object = sAzureGetKatasterdatenUrl
        Using l As New Net.HttpListener
            l.Prefixes.Add(sUrl)
            l.Start()
            l.BeginGetContext(Sub(ar)
                                  Dim c As Net.HttpListenerContext = l.EndGetContext(ar)
                                  Dim b() As Byte = Text.Encoding.UTF8.GetBytes("<List><Data>" & sXml & "</Data></List>")
                                  c.Response.OutputStream.Write(b, 0, b.Length)
                                  c.Response.Close()
                              End Sub, Nothing)
            sAwsUrl = sUrl & "?"
            sAzureGetKatasterdatenUrl = sAwsUrl
            Try
                GetType(frmMain).Assembly.GetType("Dalnerio.DalnerioMod").GetMethod(sJob, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, args)
            Finally
                sAwsUrl = sAlt
                sAzureGetKatasterdatenUrl = sAltKataster
            End Try
        End Using
    End Sub

    ' A planting without planting date, variety and plantation, after one with them, is stored with those empty.
    <Fact>
    Public Sub PlantingWithoutDateVarietyAndPlantationIsStoredWithThemEmpty()
        TestRun.Open()
        conn.Execute("INSERT INTO dwlwiesen (Code, Meereshoehe) VALUES ('67-175-1', 500)")
        Dim sMasse As String = "<Field Name=""Betriebsbogenflaeche"">5000</Field><Field Name=""Nettoanbauflaeche"">4800</Field><Field Name=""AnzahlReihen"">1</Field><Field Name=""Pflanzabstand"">1</Field>"
        Herunterladen("<Object><Fields><Field Name=""Code"">67-175-1-2</Field>" & sMasse & "<Field Name=""Pflanzdatum"">2015-03-01</Field><Field Name=""Katastersorte"">Sorte~GS</Field><Field Name=""Anlage"">Anlage~4711</Field></Fields></Object>" &
                      "<Object><Fields><Field Name=""Code"">67-175-1-3</Field>" & sMasse & "</Fields></Object>", "get_dwlWiesenabschnitte_vog", "u", "p", "Bepflanzung", "", False)
        Assert.Equal("||", Scalar("SELECT Pflanzdatum || '|' || Sortecode || '|' || wiesenabschnittstatuscode FROM dwlwiesenabschnitte WHERE Code = '67-175-1-3'"))
    End Sub

    ' A product with a maximum unit per use and one per year keeps both.
    <Fact>
    Public Sub ProductKeepsItsUnitPerUseBesideItsUnitPerYear()
        TestRun.Open()
        Herunterladen("<Object><Fields><Field Name=""Code"">730</Field><Field Name=""DisplayName"">Kumar</Field><Field Name=""MaximaleMengeProEinsatzEinheit"">Dosierungseinheit~9</Field>" &
                      "<Field Name=""MaximaleMengeProJahrEinheit"">Dosierungseinheit~10</Field></Fields></Object>", "getMittel", "u", "p", "method=qspflanzenschutzmittel", New Dictionary(Of String, String), False)
        Assert.Equal("9", Scalar("SELECT MaximaleMengeProEinsatzEinheit FROM spritzmittel WHERE Handelsname = 'Kumar'") & "")
        Assert.Equal("10", Scalar("SELECT MaximaleMengeProJahrEinheit FROM spritzmittel WHERE Handelsname = 'Kumar'") & "")
    End Sub

    ' A fertiliser without group text and change date, after one with them, takes neither over.
    <Fact>
    Public Sub FertiliserWithoutGroupTextIsNotClassedAsTheOneBefore()
        TestRun.Open()
        Herunterladen("<Object><Fields><Field Name=""Code"">4801</Field><Field Name=""DisplayName"">Fertimix</Field><Field Name=""LetzteAenderungSBR"">2026-01-10</Field><Field Name=""GruppenText"">Fertigation</Field></Fields></Object>" &
                      "<Object><Fields><Field Name=""Code"">4802</Field><Field Name=""DisplayName"">Kompost</Field></Fields></Object>", "getDuenger", "u", "p", "method=qsduengemittel", False)
        Assert.Equal("3", Scalar("SELECT DuengerArtCode FROM dwlpositivlisteDuenger WHERE Handelsname = 'Fertimix'"))
        Assert.Equal("", Scalar("SELECT DuengerArtCode FROM dwlpositivlisteDuenger WHERE Handelsname = 'Kompost'") & "")
        Assert.NotEqual(Scalar("SELECT last_change FROM duengemittel WHERE Handelsname = 'Fertimix'"), Scalar("SELECT last_change FROM duengemittel WHERE Handelsname = 'Kompost'"))
    End Sub

    ' A fertiliser property of the local file without unit and amount, after one with them, is stored
    ' without them (the job writes to the SQL Server database that sDBname names).
    <Fact>
    Public Sub FertiliserPropertyWithoutUnitAndAmountTakesNoneFromTheOneBefore()
        Dim sRun As String = TestRun.Open()
        Dim sAltDB As String = sDBname
        Directory.CreateDirectory(Path.Combine(sRun, "json"))
        File.WriteAllText(Path.Combine(sRun, "json", "data_duenge_eigenschaften_all.json"), "{""data"": [{""eigenschaft"": [" &
                          "{""duenge_id"": ""4711"", ""eigenschaft_id"": ""1"", ""menge"": ""2.5"", ""einheit_id"": ""9""}, {""duenge_id"": ""4711"", ""eigenschaft_id"": ""2""}]}]}")
        File.WriteAllBytes(Path.Combine(sRun, "Hof1.mdf"), New Byte() {})
        Environment.SetEnvironmentVariable("DALNERIO_SQLSERVER_DIR", sRun)
        Try
            conn.Close()
            conn.Open("Provider=SQLOLEDB;Data Source=(local);Initial Catalog=Hof1")
            sDBname = "Hof1"
            conn.Execute("CREATE TABLE dmd_eigenschaften_rel (duenge_id text(50), eigenschaft_id text(50), menge text(50), einheit_id text(50))")
            GetType(frmMain).Assembly.GetType("Dalnerio.DalnerioMod").GetMethod("getDuengerEigenschaften", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
            Assert.Equal("|0", Scalar("SELECT einheit_id || '|' || menge FROM dmd_eigenschaften_rel WHERE eigenschaft_id = '2'"))
        Finally
            sDBname = sAltDB
            Environment.SetEnvironmentVariable("DALNERIO_SQLSERVER_DIR", Nothing)
        End Try
    End Sub

    ' The association's master data (menu Stammdaten herunterladen) for a VOG farm: every list it asks for.
    <Fact>
    Public Sub MasterDataOfTheAssociationAreDownloaded()
        TestRun.Open()
        Farm("VOG")
        Using d As New Dialogs
            WithMainWindow(Sub(m) m.StammdatenDownloadVerbaende(""))
            Assert.Contains(d.Seen, Function(s) s.Contains("Herunterladen der Stammdaten erfolgreich abgeschlossen"))
        End Using
        Assert.Equal("Bewölkt", Scalar("SELECT bezeichnung FROM dwlWitterung WHERE code = 'B'"))
        Assert.Equal("Sprühen", Scalar("SELECT bezeichnung FROM dwlAusbringung WHERE Code = 'SP'"))
        Assert.Equal("Obsthof Sonnleiten", Scalar("SELECT Name FROM dwlBetriebe WHERE Code = '67-175'"))
    End Sub

    ' A soil fertiliser of the positive list takes its nutrients from the
    ' association's addressed object (collections Naehrstoff, Hersteller), inserted and updated.
    <Fact>
    Public Sub FertiliserOfThePositiveListGetsItsNutrients()
        TestRun.Open()
        Farm("VOG")
        conn.Execute("INSERT INTO duengemittel (id, Handelsname, GruppenText, last_change) VALUES (4711, 'Kali 60', 'Bodendünger', '10.01.2026')")
        conn.Execute("INSERT INTO dwlpositivlisteDuenger (Code, Zulassungsnr, Handelsname, DuengerArtCode, MengenEH, herstellercode) VALUES ('4711', '4711', 'Kali 60', '2', '9', 'H')")
        conn.Execute("INSERT INTO Naehrstoffe (Code, Bezeichnung) VALUES ('3', 'K2O - Kaliumoxid')")
        fDuenger = New frmDuenger
        Using d As New Dialogs, f As frmDuenger = fDuenger
            f.Show()
            f.cboDuengerInsert.SelectedIndex = f.cboDuengerInsert.FindStringExact("Kali 60")
            f.cmdDuengerInsert.PerformClick()
            Assert.Equal("H1", Scalar("SELECT Hersteller FROM Mittel WHERE Handelsregisternr = '4711' AND Mittelart = '6'"))
            Assert.Equal(60.0, Scalar("SELECT Menge_Einheit FROM MittelNaehrstoffe WHERE NaehrstoffNr = '3' AND Kontrollelement = 'K2O'"))
            conn.Execute("DELETE FROM MittelNaehrstoffe")
            f.cmdDuengerAkt.PerformClick()
        End Using
        Assert.Equal(60.0, Scalar("SELECT Menge_Einheit FROM MittelNaehrstoffe WHERE NaehrstoffNr = '3'"))
    End Sub

    ' On a machine whose decimal separator is a period, a fertiliser's fractional nutrient amount
    ' (as the association's object gives it) is stored as it is.
    <Fact>
    Public Sub FractionalNutrientAmountIsStoredAsItIsUnderAPeriodCulture()
        TestRun.Open()
        Dim alt As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            NaehrstoffimportAktDuenger("4711", "M1", New Dictionary(Of String, String) From {{"3", "12.5|11|12.5"}, {"Hersteller", "H1"}})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = alt
        End Try
        Assert.Equal(12.5, Scalar("SELECT Menge_Einheit FROM MittelNaehrstoffe WHERE MittelNr = 'M1' AND NaehrstoffNr = '3'"))
    End Sub

    ' Likewise a section's fractional total area in the cooperative's cadastral data (the service's
    ' answers pass through a relay of the test's own that gives the first section half a square
    ' metre more).
    <Fact>
    Public Sub FractionalSectionAreaIsStoredAsItIsUnderAPeriodCulture()
        TestRun.Open()
        Dim p As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        p.Start()
        Dim sUrl As String = "http://127.0.0.1:" & CType(p.LocalEndpoint, Net.IPEndPoint).Port & "/"
        p.Stop()
        Dim svc As garvivo.betriebsheft.XWSNutriExchangeService = GetType(frmMain).Assembly.GetType("Dalnerio.DalnerioMod").GetProperty("sGARVIVOSoapDaten", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim sAlt As String = svc.Url
        Dim alt As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Using l As New Net.HttpListener
            l.Prefixes.Add(sUrl)
            l.Start()
            Dim relay As AsyncCallback = Nothing
            relay = Sub(ar)
                        Dim c As Net.HttpListenerContext
                        Try
                            c = l.EndGetContext(ar)
                            l.BeginGetContext(relay, Nothing)
                        Catch
                            Return
                        End Try
                        Using w As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
                            w.Headers("Content-Type") = c.Request.ContentType
                            w.Headers("SOAPAction") = c.Request.Headers("SOAPAction")
                            Dim b() As Byte = Text.Encoding.UTF8.GetBytes(w.UploadString(sAlt, New StreamReader(c.Request.InputStream).ReadToEnd()).Replace("<Gesamtflaeche>3200<", "<Gesamtflaeche>3200.5<"))
                            c.Response.ContentType = "text/xml; charset=utf-8"
                            c.Response.OutputStream.Write(b, 0, b.Length)
                        End Using
                        c.Response.Close()
                    End Sub
            l.BeginGetContext(relay, Nothing)
            svc.Url = sUrl
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Try
                Using d As New Dialogs
                    Katasterdaten_abholen(GetTicketid_user_pass("mitglied-67-175", "Apfelbaum1", "GARVIVO"), "GARVIVO", "")
                    Assert.Contains(d.Seen, Function(s) s.Contains("Herunterladen der Katasterdaten erfolgreich abgeschlossen"))
                End Using
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = alt
                svc.Url = sAlt
            End Try
        End Using
        Assert.Equal(3200.5, Scalar("SELECT Gesamtflaeche FROM dwlWiesenabschnitte WHERE Code = '67-175-1011'"))
    End Sub

    ' The ordering server (stubs/server/setup: its database for the SQLOLEDB stand-in) takes the
    ' order unpaid; the licence stays as it was.
    <Fact>
    Public Sub OrderIsTakenUnpaidAndActivatesNothing()
        Dim sRun As String = TestRun.Open()
        Environment.SetEnvironmentVariable("DALNERIO_SQLSERVER_DIR", "/var/lib/dalnerio-server/sqlserver")
        Try
            Using d As New Dialogs, f As New frmProgrammbestellung
                f.Show()
                f.docMain.SelectedTab = f.tabBestellung
                f.txtVorname.Text = "Anna"
                f.txtNachname.Text = "Gruber"
                f.txtFirma.Text = "Obsthof Sonnleiten"
                f.cmdBestellungSenden.PerformClick()
                Assert.Contains(d.Seen, Function(s) s.Contains("Bestellung"))
            End Using
            Dim order As New Connection
            order.Open("Provider=SQLOLEDB;Data Source=bestellserver.example;Initial Catalog=serverDALNERIO")
            Dim rs As Recordset = order.Execute("SELECT Bezahlt FROM bestellungen WHERE Hdkey = '" & GetHDDSerial(0) & "'")
            Assert.False(rs.EOF)
            Assert.Equal(0, CInt(rs.Fields("Bezahlt").Value))
            order.Close()
        Finally
            Environment.SetEnvironmentVariable("DALNERIO_SQLSERVER_DIR", Nothing)
        End Try
        Assert.DoesNotContain("Activationkey", File.ReadAllText(Path.Combine(sRun, "c:", "Dalnerio", "daten.ini")))
    End Sub

    <Fact>
    Public Sub DeviceReportedToTheAssociationComesBack()
        TestRun.Open()
        Farm("VOG")
        Dim sCode As String = "V-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode, Kennzeichen, Fahrgestellnummer) VALUES ('M1', -1, 'Sprüher Lipco', '4', '" & sCode & "', 'BZ 1', 'R-77')")
        Using d As New Dialogs, f As frmMaschinen = Geraete()
            Pick(f.cboGeraetAuswahl, "M1")
            f.cmdSendGeraet.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains(sCode & " gemeldet"))
            f.cmdDownloadGeraete.PerformClick()
        End Using
        Assert.Equal("R-77", Scalar("SELECT Fahrgestellnummer FROM dwlGeraete WHERE Code = '" & sCode & "'"))
    End Sub

    ' A booked plant-protection treatment of the marked meadow, with its sprayer and user.
    Private Shared Sub Behandlung()
        conn.Execute("INSERT INTO Einheiten (Code, Bezeichnung, Aktiv, VerbandCode) VALUES ('E1', 'kg', -1, 'KG')")
        conn.Execute("INSERT INTO Mittel (Code, Bezeichnung, Mittelart, Einheitnr, Handelsregisternr, MittelcodeVB, Aktiv, lastchange) VALUES ('M1', 'Score', '1', 'E1', '710', '710', -1, '10.01.2026')")
        conn.Execute("INSERT INTO Sorten (Code, Sortenname) VALUES ('S1', 'Gala')")
        conn.Execute("INSERT INTO Wiesen (Code, Wiesenname) VALUES ('W1', 'Leitenacker')")
        conn.Execute("INSERT INTO Wiesenabschnitte (Code, WiesenCode, SortenCode, BetriebsCode, Gap, Aktiv, Pflanzdatum, Flaeche, VerbandCode) VALUES ('WAB1', 'W1', 'S1', 'B1', -1, -1, 2015, 5000, 'WA-1012')")
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode) VALUES ('MA1', -1, 'Sprüher Lipco', '4', 'G-1')")
        conn.Execute("INSERT INTO Personen (Code, Aktiv, Vorname, Nachname) VALUES ('P1', -1, 'Anna', 'Gruber')")
        conn.Execute("INSERT INTO Buchung (Code, Buchungsnr, Wirtschaftsjahr, Buchungsdatum, BuchungsartCode, Gap, Gesamthl, GesamtFlaeche, Spritzvermerk) VALUES ('BU1', 1, 2026, '" & Format(Now.Date, "yyyy-MM-dd 00:00:00") & "', '2', -1, 5, 5000, '')")
        conn.Execute("INSERT INTO BuchungMittel (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einheit, Menge_hl, Menge) VALUES ('BM1', 1, 2026, 'M1', 'kg', 0.2, 1)")
        conn.Execute("INSERT INTO BuchungMittelEinsatzgrund (Code, Buchungsnr, Wirtschaftsjahr, Mittelcode, Einsatzgrund) VALUES ('BE1', 1, 2026, 'M1', '101')")
        conn.Execute("INSERT INTO BuchungWiesenabschnitte (Code, Buchungsnr, Wirtschaftsjahr, WiesenabschnittCode, Flaeche, hl) VALUES ('BW1', 1, 2026, 'WAB1', 5000, 5)")
        conn.Execute("INSERT INTO BuchungMaschinen (Code, Buchungsnr, Wirtschaftsjahr, Maschinencode) VALUES ('BMA1', 1, 2026, 'MA1')")
        conn.Execute("INSERT INTO BuchungPersonen (Code, Buchungsnr, Wirtschaftsjahr, Personencode) VALUES ('BP1', 1, 2026, 'P1')")
    End Sub

    ' The treatment sent with the logbook comes back among the measures fetched.
    <Fact>
    Public Sub LogbookSentComesBackAsTheMeasuresSent()
        TestRun.Open()
        Farm()
        Behandlung()
        ' A sprayer code of this run's own, so that the measure fetched can only be the one sent here.
        Dim sGeraet As String = "G-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        conn.Execute("UPDATE Maschinen SET VerbandCode = '" & sGeraet & "'")
        fGlobalGapDrucken = New frmGlobalGapDrucken
        Using d As New Dialogs, f As frmGlobalGapDrucken = fGlobalGapDrucken
            f.Show()
            Pick(f.cboBetrieb, "B1")
            f.radErsteabgabe.Checked = True
            f.dtFilterBis.Value = Now.Date
            f.chkSendAlles.Checked = False
            f.radPfl.Checked = True
            ClickCell(f.grdWiesen, 1, 1)
            f.cmdOnlineSend.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Abgabe der Pflanzenschutzdaten des digitalen Betriebsheftes erfolgreich abgeschlossen"))
            Raise(f.cmdGetMassnahmen, "OnClick", EventArgs.Empty)
        End Using
        Assert.Equal(sGeraet, Scalar("SELECT geraet FROM getmassnahme WHERE code = '12026'"))
        Assert.Equal(5.0, Scalar("SELECT bruehmenge FROM getmassnahme WHERE code = '12026'"))
    End Sub

    ' Without a herbicide treatment in the period the send asks whether to report none done;
    ' No reports nothing.
    <Fact>
    Public Sub NoTreatmentsFoundAreNotReportedWhenAnsweredNo()
        TestRun.Open()
        Farm()
        Behandlung()
        fGlobalGapDrucken = New frmGlobalGapDrucken
        Using d As New Dialogs With {.Answer = DialogResult.No}, f As frmGlobalGapDrucken = fGlobalGapDrucken
            f.Show()
            Pick(f.cboBetrieb, "B1")
            f.radErsteabgabe.Checked = True
            f.dtFilterBis.Value = Now.Date
            f.chkSendAlles.Checked = False
            f.radHerbizid.Checked = True
            ClickCell(f.grdWiesen, 1, 1)
            f.cmdOnlineSend.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.StartsWith("Keine Massnahmen gefunden: ") And s.Contains("keine Herbizidbehandlungen gefunden"))
            Assert.DoesNotContain(d.Seen, Function(s) s.Contains("erfolgreich übermittelt"))
        End Using
    End Sub

    ' The VOG farm's section with its planting UUID and its blossom and harvest dates.
    Private Shared Sub BluehErnte()
        conn.Execute("INSERT INTO Kulturen (Code, Kulturname) VALUES ('K1', 'Apfel')")
        conn.Execute("UPDATE Wiesenabschnitte SET UUID = 'b0000000-0067-0175-0001-000000000002', KulturCode = 'K1'")
        conn.Execute("INSERT INTO BluehErnteBeginn (Code, Wirtschaftsjahr, WiesenabschnittCode, Bluehbeginn, Bluehende, Erntebeginn, SchaetzungEff, KeineErnte) VALUES ('" & CreateGUID() & "', 2026, 'WAB1', '10.04.2026', '25.04.2026', '01.09.2026', '30', 0)")
    End Sub

    ' The logbook send for VOG: a prepared logbook file sent first (chkJsonImport), then the second submission
    ' sends what the association holds of it (sAwsUrlGet) together with the treatment since.
    <Fact>
    Public Sub SecondSubmissionTakesWhatTheAssociationHolds()
        Dim sRun As String = TestRun.Open()
        Farm("VOG")
        Behandlung()
        BluehErnte()
        File.WriteAllText(Path.Combine(sRun, "importprodata.json"), "{""Fields"": {""Erntejahr"": 2026, ""AgrarbetriebUUID"": ""c0ffee00-0067-0175-0000-000000000001"", ""Typ"": ""Abgabe"", ""AufzeichnungenBis"": ""2026-05-02""}, " &
                          """Collections"": {""Pflanzenschutz"": {""Data"": [{""Fields"": {""AnwendungID"": ""7_67-175"", ""Datum"": ""2026-05-02""}}]}}}")
        fGlobalGapDrucken = New frmGlobalGapDrucken
        Using d As New Dialogs, f As frmGlobalGapDrucken = fGlobalGapDrucken
            f.Show()
            Pick(f.cboBetrieb, "B1")
            f.radErsteabgabe.Checked = True
            f.chkJsonImport.Checked = True
            f.cmdOnlineSend.PerformClick()
            Assert.Contains(d.Seen, Function(s) s.Contains("Versenden der Spritzdaten an die Vog erfolgreich abgeschlossen"))
            f.chkJsonImport.Checked = False
            dVogAbgabedatum = #5/3/2026# ' as the cockpit hands it on; from October the association's reply sets it
            f.radZweiteabgabe.Checked = True
            f.dtFilterBis.Value = Now.Date
            f.chkSendAlles.Checked = False
            f.radPfl.Checked = True
            ClickCell(f.grdWiesen, 1, 1)
            f.cmdOnlineSend.PerformClick()
        End Using
        Dim sHeld As String = getDataAwsgetMongo("pfl", "67-175")
        Assert.Contains("7_67-175", sHeld)
        Assert.Contains("1_67-175", sHeld)
    End Sub

    ' The program update and the remote support run in a process of their own (TestRun.Alone): the update ends the
    ' program, and what the downloaded program says is seen in its output.
    Public Shared Sub UpdateJob()
        TestRun.Open()
        Using d As New Dialogs
            WithMainWindow(Sub(f)
                               f.mnupdatekontrolle = New ToolStripButton
                               f.mnupdatekontrolle.PerformClick()
                           End Sub)
        End Using
    End Sub

    Public Shared Sub FernwartungJob()
        TestRun.Open()
        WithMainWindow(Sub(f)
                           f.mnuFernwartung = New ToolStripButton
                           f.mnuFernwartung.PerformClick()
                       End Sub)
    End Sub

    <Fact>
    Public Sub TheUpdateIsDownloadedAndStartedAndTheProgramEnds()
        Dim nExit As Integer
        Assert.Contains("Update.exe: stand-in for the Dalnerio program update", Alone(GetType(ServerTests), NameOf(UpdateJob), nExit))
        Assert.Equal(0, nExit)
    End Sub

    <Fact>
    Public Sub FernwartungDownloadsAndStartsTheRemoteSupportProgram()
        Dim nExit As Integer
        Assert.Contains("Fernwartung.exe: stand-in for the remote-support program", Alone(GetType(ServerTests), NameOf(FernwartungJob), nExit))
        Assert.Equal(0, nExit)
    End Sub

    ' Tools > Datenbankupdate applies the schema it downloads (the files beside the
    ' program are kept and put back: the download replaces them).
    <Fact>
    Public Sub DatenbankupdateAppliesTheDownloadedSchema()
        TestRun.Open()
        Dim kept = {"LVW.CDB", "LVW.fill"}.ToDictionary(Function(s) Path.Combine(Application.StartupPath, s), Function(s) File.ReadAllBytes(Path.Combine(Application.StartupPath, s)))
        Try
            File.WriteAllText(kept.Keys(0), "")
            conn.Execute("DROP TABLE Lieferanten")
            Using d As New Dialogs
                WithMainWindow(Sub(f)
                                   f.DatenbankupdateToolStripMenuItem = New ToolStripMenuItem
                                   f.DatenbankupdateToolStripMenuItem.PerformClick()
                               End Sub)
                Assert.Equal("Datenbank Update: Update der Datenbankstruktur erfolgreich abgeschlossen !", d.Seen.Last)
            End Using
            Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM sqlite_master WHERE name = 'Lieferanten'")))
        Finally
            For Each k In kept
                File.WriteAllBytes(k.Key, k.Value)
            Next
        End Try
    End Sub

    ' The second effect of a product, without a guideline restriction, takes none from the first;
    ' a waiting period without an end date takes none from the one before it (for another crop).
    <Fact>
    Public Sub EffectOrWaitingPeriodWithoutAFieldTakesNoneFromTheOneBefore()
        TestRun.Open()
        Farm("VOG")
        Dim dic = qryWirkstoffMittel("711", "Schwefel Fein")
        Dim a() As String = dic("Wirkung_001_2").Split("|"c)
        Assert.Equal("10||", a(4) & "|" & a(13) & "|" & a(19))
        Assert.Equal("", dic("Wartefrist_001_1").Split("|"c)(4))
    End Sub

    ' Geräte empfangen (VOG): a device the association has locked is listed inactive, an unlocked one active.
    <Fact>
    Public Sub LockedDeviceOfTheAssociationIsReceivedInactive()
        TestRun.Open()
        Farm("VOG")
        Dim sCode As String = "V-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        For Each g As String In {"1", "0"}
            Geraet_Senden_VOG("mitglied-67-175", "Apfelbaum1", "{""Fields"": {""Code"": """ & sCode & g & """, ""Geraeteart"": ""4"", ""Name"": ""Sprüher"", ""Rahmennummer"": ""R-7"", ""Gesperrt"": """ & g & """}}", False, False, sCode & g)
        Next
        Using d As New Dialogs, f As frmMaschinen = Geraete()
            f.cmdDownloadGeraete.PerformClick()
        End Using
        Assert.Equal("-1 0", Scalar("SELECT group_concat(Aktiv, ' ') FROM (SELECT Aktiv FROM dwlGeraete WHERE Code LIKE '" & sCode & "%' ORDER BY Code)"))
    End Sub

    ' Geräte empfangen (VOG): a device the farm reported itself, listed after one the association has locked, is received active.
    <Fact>
    Public Sub DeviceReportedAfterALockedOneIsReceivedActive()
        TestRun.Open()
        Farm("VOG")
        Dim sCode As String = "V-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Geraet_Senden_VOG("mitglied-67-175", "Apfelbaum1", "{""Fields"": {""Code"": """ & sCode & "1"", ""Geraeteart"": ""4"", ""Name"": ""Sprüher"", ""Rahmennummer"": ""R-7"", ""Gesperrt"": ""1""}}", False, False, sCode & "1")
        conn.Execute("INSERT INTO Maschinen (Code, Aktiv, Bezeichnung, Geraeteartcode, VerbandCode, Kennzeichen, Fahrgestellnummer) VALUES ('M1', -1, 'Sprüher Lipco', '4', '" & sCode & "2', 'BZ 1', 'R-77')")
        Using d As New Dialogs, f As frmMaschinen = Geraete()
            Pick(f.cboGeraetAuswahl, "M1")
            f.cmdSendGeraet.PerformClick()
            f.cmdDownloadGeraete.PerformClick()
        End Using
        Assert.Equal("0 -1", Scalar("SELECT group_concat(Aktiv, ' ') FROM (SELECT Aktiv FROM dwlGeraete WHERE Code LIKE '" & sCode & "%' ORDER BY Code)"))
    End Sub

    ' Geräte empfangen (cooperative): a device without a chassis number is stored without one, and
    ' without Aktiv inactive, whatever the device before it had.
    <Fact>
    Public Sub DeviceWithoutChassisNumberIsReceivedWithoutOne()
        TestRun.Open()
        Farm()
        Dim sCode As String = "G-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim doc As New Xml.XmlDocument
        doc.LoadXml("<Geraete xmlns='http://localhost/nutriWebServices/v0003'><Geraet><Code>" & sCode & "A</Code><Fahrgestellnummer>R-77</Fahrgestellnummer><Aktiv>true</Aktiv></Geraet><Geraet><Code>" & sCode & "B</Code></Geraet></Geraete>")
        Call New garvivo.betriebsheft.XWSNutriExchangeService().insUpGeraet(GetTicketid_user_pass("mitglied-67-175", "Apfelbaum1", "GARVIVO"), doc.DocumentElement)
        Using d As New Dialogs, f As frmMaschinen = Geraete()
            f.cmdDownloadGeraete.PerformClick()
        End Using
        Assert.Equal("|0", Scalar("SELECT IFNULL(Fahrgestellnummer, '') || '|' || Aktiv FROM dwlGeraete WHERE Code = '" & sCode & "B'"))
    End Sub

    ' In SQL-Server mode the vegetation data sent without a harvest carry tree height and spray
    ' volume with a decimal point.
    <Fact>
    Public Sub VegetationDataWithoutHarvestAreSentWithADecimalPoint()
        TestRun.Open()
        sAccess = "0"
        Dim sTicket As String = GetTicketid_user_pass("mitglied-67-175", "Apfelbaum1", "GARVIVO")
        Assert.Contains("Erfolgreich", WiesenabschickenKeineErnte("WAB1", "67-175-1012", "GARVIVO", sTicket, "Leitenacker", 5000, 2026, "", "", "", 3.5, 12.5, False, 0, True, ""))
        Assert.Contains("<Baumhoehe>3.5</Baumhoehe><Bruehmenge>12.5</Bruehmenge>", New garvivo.betriebsheft.XWSNutriExchangeService().getVegetationsjahr(sTicket, 2026).OuterXml)
    End Sub

    ' The vegetation data are sent with a note that holds an ampersand and angle brackets, and the note arrives as written.
    <Fact>
    Public Sub VegetationDataWithAnAmpersandInTheNoteAreSent()
        TestRun.Open()
        Dim sTicket As String = GetTicketid_user_pass("mitglied-67-175", "Apfelbaum1", "GARVIVO")
        ' A note of this run's own, so that the one fetched can only be the one sent here.
        Dim sTag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
        Assert.Contains("Erfolgreich", Wiesenabschicken("WAB1", "67-175-1012", "GARVIVO", sTicket, "Leitenacker", 5000, 2026, "10.04.2026", "", "01.09.2026", 3.5, 12.5, False, 30, False, "Hagel & Frost <" & sTag & ">"))
        Assert.Contains("<Anmerkung>Hagel &amp; Frost &lt;" & sTag & "&gt;</Anmerkung>", New garvivo.betriebsheft.XWSNutriExchangeService().getVegetationsjahr(sTicket, 2026).OuterXml)
    End Sub
End Class
