' Refreshes several local reference tables from XML lists returned by getDataAwsStammdaten. Each
' routine passes its credentials, method and oidc flag through and empties its target tables on
' the shared connection conn. It then walks every List/Data/Object node and collects values by the
' Name attribute of the nodes two levels below it, writing one row per object. Most name fields
' pass through a default-code-page to UTF-8 byte round trip and IstNull before being stored. Some
' routines then derive a second table from the first or append a fixed uid-0 row labelled Alle, so
' their steps must keep the written order.
Imports System.Data.OleDb
Imports System.Management
Imports C1.Win.C1FlexGrid
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Text
Imports System.Math
Imports System.Drawing.Printing
Imports ADODB
Imports System.Web
Imports Newtonsoft
Imports System.Web.Mail

Partial Module DalnerioMod

    ''' <summary>
    ''' Rebuilds dwlkarenzzupositivliste, writing one row per object with Code in code, Tage in tage
    ''' and Name in zusatz. The table is emptied before the XML is parsed, so if LoadXml throws on
    ''' malformed input the table is left empty.
    ''' </summary>
    Sub getStammdatenKarenzzeiten(username As String, pw As String, method As String, oidc As Boolean)
        Dim Bytearray() As Byte
        Dim Kettetyp As String = ""
        Dim xml As String = ""
        Dim index As String = ""
        Dim Name As String = ""
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim root As Xml.XmlNode
        Dim parent As Xml.XmlNode
        Dim child As Xml.XmlNode
        Dim neueKarenzZU As New ADODB.Recordset

        ' The whole list arrives as one XML string. Every routine in this module passes an empty
        ' fourth argument the same way.
        xml = getDataAwsStammdaten(username, pw, method, "", oidc)

        'alte Daten löschen
        conn.Execute("delete from dwlkarenzzupositivliste")


        xmlDoc.LoadXml(xml)
        ' Only Object elements directly under List/Data are selected. The loops below read the
        ' nodes two levels beneath each one, so values placed directly on Object or nested deeper
        ' are ignored.
        For Each root In xmlDoc.SelectNodes("List/Data/Object") ' One '' is root level
            ' These are reset for each object, so a field missing from one object is stored as
            ' empty instead of carrying over the previous object's value. If a name occurs twice
            ' within one object, the last one wins.
            Kettetyp = ""
            index = ""
            Name = ""
            For Each parent In root.ChildNodes
                For Each child In parent.ChildNodes
                    ' Every grandchild must be an element with a Name attribute. Otherwise the
                    ' lookup yields Nothing and reading Value throws, which ends the import with
                    ' only the earlier rows written.
                    Select Case child.Attributes("Name").Value ' Here you get all Attributes in child scope
                        Case "Code" ' Because you filtered only "objects" at one level, you can now safely assume, that 
                            Kettetyp = child.InnerText
                        Case "Tage" ' every object contains at least one of the attributes
                            ' Tage is kept as raw text, with no byte round trip.
                            index = child.InnerText
                        Case "Name"
                            Name = child.InnerText
                            ' Encodes the text with the system default code page and reads those
                            ' bytes back as UTF-8. This turns UTF-8 sequences that were decoded as
                            ' single-byte characters back into their intended characters, while
                            ' plain ASCII text passes through unchanged.
                            Bytearray = System.Text.Encoding.Default.GetBytes(Name)
                            Name = System.Text.Encoding.UTF8.GetString(Bytearray)
                    End Select
                Next
            Next

            ' For each object the recordset is opened, given one new row and closed again. That
            ' lets the same Recordset variable be reused on the next pass, because an open
            ' recordset cannot be opened a second time.
            neueKarenzZU.Open("SELECT * FROM dwlkarenzzupositivliste", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            neueKarenzZU.AddNew()
            neueKarenzZU.Fields("code").Value = Kettetyp
            neueKarenzZU.Fields("tage").Value = IstNull(index)
            ' Compares the two IstNull results. When Tage and Name give the same value, for
            ' example both "30", zusatz is written from an empty Name instead of repeating the day
            ' count.
            If IstNull(index) = IstNull(Name) Then
                Name = ""
            End If
            neueKarenzZU.Fields("zusatz").Value = IstNull(Name)
            neueKarenzZU.Update()
            neueKarenzZU.Close()
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds sd_wirkungen from Code, DisplayName and Name_it, then copies every resulting row
    ''' into dwlEinsatzgrund as Code and Bezeichnung. Both tables are emptied first, so the copy
    ''' contains only the freshly imported rows.
    ''' </summary>
    Sub getStammdatenWirkungen(username As String, pw As String, method As String, oidc As Boolean)
        Dim Bytearray() As Byte
        Dim uid As String = ""
        Dim xml As String = ""
        Dim nameDe As String = ""
        Dim nameIt As String = ""
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim root As Xml.XmlNode
        Dim parent As Xml.XmlNode
        Dim child As Xml.XmlNode
        Dim neueWirkung As New ADODB.Recordset
        Dim recEinsatzgrund As New ADODB.Recordset

        xml = getDataAwsStammdaten(username, pw, method, "", oidc)

        'alte Daten löschen
        conn.Execute("Delete from sd_wirkungen")
        conn.Execute("Delete from dwlEinsatzgrund")


        xmlDoc.LoadXml(xml)
        For Each root In xmlDoc.SelectNodes("List/Data/Object") ' One '' is root level
            uid = ""
            nameDe = ""
            nameIt = ""
            For Each parent In root.ChildNodes
                For Each child In parent.ChildNodes
                    Select Case child.Attributes("Name").Value
                        Case "Code"
                            uid = child.InnerText
                        Case "DisplayName"
                            nameDe = child.InnerText
                            Bytearray = System.Text.Encoding.Default.GetBytes(nameDe)
                            nameDe = System.Text.Encoding.UTF8.GetString(Bytearray)
                        Case "Name_it"
                            nameIt = child.InnerText
                            Bytearray = System.Text.Encoding.Default.GetBytes(nameIt)
                            nameIt = System.Text.Encoding.UTF8.GetString(Bytearray)
                    End Select
                Next
            Next
            neueWirkung.Open("select * from sd_wirkungen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            neueWirkung.AddNew()
            neueWirkung.Fields("uid").Value = uid
            ' uid and stuid both receive the same Code text.
            neueWirkung.Fields("stuid").Value = uid
            neueWirkung.Fields("name_de").Value = IstNull(nameDe)
            neueWirkung.Fields("name_it").Value = IstNull(nameIt)
            neueWirkung.Update()
            neueWirkung.Close()
        Next

        'Einsatzgründe/WirkungID befüllen
        recEinsatzgrund.Open("Select * from sd_wirkungen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' Do ... Loop Until runs its body before testing, so this EOF/BOF check keeps an empty
        ' sd_wirkungen from reading fields of a row that does not exist.
        If Not recEinsatzgrund.EOF And Not recEinsatzgrund.BOF Then
            Do
                ' neueWirkung is reused here for a different table. This works because the import
                ' loop above closes it after every row.
                neueWirkung.Open("SELECT * FROM dwleinsatzgrund", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                neueWirkung.AddNew()
                neueWirkung.Fields("Code").Value = recEinsatzgrund.Fields("uid").Value
                ' Bezeichnung takes name_de as already stored, meaning after the byte round trip
                ' and IstNull.
                neueWirkung.Fields("Bezeichnung").Value = recEinsatzgrund.Fields("name_de").Value
                neueWirkung.Update()
                neueWirkung.Close()
                recEinsatzgrund.MoveNext()
            Loop Until recEinsatzgrund.EOF
        End If

        recEinsatzgrund.Close()

        ' The Alle row with uid 0 is added only after the copy loop, so it appears in sd_wirkungen
        ' but never in dwlEinsatzgrund.
        conn.Execute("INSERT INTO sd_wirkungen (uid, stuid, name_de, name_it) VALUES (0, '0', 'Alle', 'Alle')")

    End Sub

    ''' <summary>
    ''' Rebuilds sd_zeitspannen with Code in uid, Name in name_de and AlternateLngName in name_it.
    ''' Both names go through the byte round trip.
    ''' </summary>
    Sub getStammdatenZeitspannen(username As String, pw As String, method As String, oidc As Boolean)
        Dim Bytearray() As Byte
        Dim uid As String = ""
        Dim xml As String = ""
        Dim nameDe As String = ""
        Dim nameIt As String = ""
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim root As Xml.XmlNode
        Dim parent As Xml.XmlNode
        Dim child As Xml.XmlNode
        Dim neueZeitspanne As New ADODB.Recordset

        xml = getDataAwsStammdaten(username, pw, method, "", oidc)

        'alte Daten löschen
        conn.Execute("Delete from sd_zeitspannen")


        xmlDoc.LoadXml(xml)
        For Each root In xmlDoc.SelectNodes("List/Data/Object") ' One '' is root level
            uid = ""
            nameDe = ""
            nameIt = ""
            For Each parent In root.ChildNodes
                For Each child In parent.ChildNodes
                    Select Case child.Attributes("Name").Value
                        Case "Code"
                            uid = child.InnerText
                        Case "Name"
                            nameDe = child.InnerText
                            Bytearray = System.Text.Encoding.Default.GetBytes(nameDe)
                            nameDe = System.Text.Encoding.UTF8.GetString(Bytearray)
                        Case "AlternateLngName"
                            nameIt = child.InnerText
                            Bytearray = System.Text.Encoding.Default.GetBytes(nameIt)
                            nameIt = System.Text.Encoding.UTF8.GetString(Bytearray)
                    End Select
                Next
            Next
            neueZeitspanne.Open("SELECT * FROM sd_zeitspannen", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            neueZeitspanne.AddNew()
            neueZeitspanne.Fields("uid").Value = uid
            neueZeitspanne.Fields("name_de").Value = IstNull(nameDe)
            neueZeitspanne.Fields("name_it").Value = IstNull(nameIt)
            neueZeitspanne.Update()
            neueZeitspanne.Close()
        Next

        ' Appends the catch-all uid 0 row labelled Alle in both languages after the imported rows.
        ' The delete at the start keeps it from piling up across repeated runs.
        conn.Execute("INSERT INTO sd_zeitspannen (uid, name_de, name_it) VALUES (0, 'Alle', 'Alle')")

    End Sub

    ''' <summary>
    ''' Rebuilds sd_formulierungen from Code, DisplayName and Kuerzel. Both text fields get the byte
    ''' round trip before IstNull.
    ''' </summary>
    Private Sub getStammdatenFormulierungen(username As String, pw As String, method As String, oidc As Boolean)
        Dim Bytearray() As Byte
        Dim uid As String = ""
        Dim xml As String = ""
        Dim nameDe As String = ""
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim root As Xml.XmlNode
        Dim parent As Xml.XmlNode
        Dim child As Xml.XmlNode
        Dim neueFormulierung As New ADODB.Recordset
        Dim i As Integer = 0
        Dim kuerzel As String = ""
        xml = getDataAwsStammdaten(username, pw, method, "", oidc)

        'alte Daten löschen
        conn.Execute("Delete from sd_formulierungen")

        xmlDoc.LoadXml(xml)
        For Each root In xmlDoc.SelectNodes("List/Data/Object") ' One '' is root level
            uid = ""
            kuerzel = ""
            nameDe = ""
            For Each parent In root.ChildNodes
                For Each child In parent.ChildNodes
                    Select Case child.Attributes("Name").Value
                        Case "Code"
                            uid = child.InnerText
                        Case "DisplayName"
                            nameDe = child.InnerText
                            Bytearray = System.Text.Encoding.Default.GetBytes(nameDe)
                            nameDe = System.Text.Encoding.UTF8.GetString(Bytearray)
                        Case "Kuerzel"
                            kuerzel = child.InnerText
                            Bytearray = System.Text.Encoding.Default.GetBytes(kuerzel)
                            kuerzel = System.Text.Encoding.UTF8.GetString(Bytearray)
                    End Select
                Next
            Next

            neueFormulierung.Open("select * from sd_formulierungen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            neueFormulierung.AddNew()
            neueFormulierung.Fields("uid").Value = uid
            neueFormulierung.Fields("name_de").Value = IstNull(nameDe)
            neueFormulierung.Fields("kuerzel").Value = IstNull(kuerzel)
            neueFormulierung.Update()
            neueFormulierung.Close()
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds sd_status with one uid and one German name per object, taken from Code and
    ''' DisplayName. Any other named values are ignored.
    ''' </summary>
    Private Sub getStammdatenStatus(username As String, pw As String, method As String, oidc As Boolean)
        Dim Bytearray() As Byte
        Dim uid As String = ""
        Dim xml As String = ""
        Dim nameDe As String = ""
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim root As Xml.XmlNode
        Dim parent As Xml.XmlNode
        Dim child As Xml.XmlNode
        Dim neuerStatus As New ADODB.Recordset
        Dim rec As New ADODB.Recordset
        xml = getDataAwsStammdaten(username, pw, method, "", oidc)

        'alte Daten löschen
        conn.Execute("Delete from sd_status")

        xmlDoc.LoadXml(xml)
        For Each root In xmlDoc.SelectNodes("List/Data/Object") ' One '' is root level
            uid = ""
            nameDe = ""
            For Each parent In root.ChildNodes
                For Each child In parent.ChildNodes
                    Select Case child.Attributes("Name").Value ' Here you get all Attributes in child scope
                        Case "Code" ' Because you filtered only "objects" at one level, you can now safely assume, that 
                            uid = child.InnerText
                        Case "DisplayName" ' every object contains at least one of the attributes
                            nameDe = child.InnerText
                            Bytearray = System.Text.Encoding.Default.GetBytes(nameDe)
                            nameDe = System.Text.Encoding.UTF8.GetString(Bytearray)
                    End Select
                Next
            Next

            neuerStatus.Open("select * from sd_status", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            neuerStatus.AddNew()
            neuerStatus.Fields("uid").Value = uid
            neuerStatus.Fields("name_de").Value = IstNull(nameDe)
            neuerStatus.Update()
            neuerStatus.Close()
        Next


    End Sub

    ''' <summary>
    ''' Rebuilds sd_risikosicherheitssaetze. Unlike the other routines, the key comes from the ID
    ''' field rather than Code.
    ''' </summary>
    Private Sub getStammdatenRisikosicherheitssaetze(username As String, pw As String, method As String, oidc As Boolean)
        Dim Bytearray() As Byte
        Dim uid As String = ""
        Dim xml As String = ""
        Dim nameDe As String = ""
        Dim prefix As String = ""
        Dim suffix As String = ""
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim root As Xml.XmlNode
        Dim parent As Xml.XmlNode
        Dim child As Xml.XmlNode
        Dim neueRisikosicherheitssaetze As New ADODB.Recordset
        Dim i As Integer = 0

        xml = getDataAwsStammdaten(username, pw, method, "", oidc)

        'alte Daten löschen
        conn.Execute("Delete from sd_risikosicherheitssaetze")

        xmlDoc.LoadXml(xml)
        For Each root In xmlDoc.SelectNodes("List/Data/Object") ' One '' is root level
            uid = ""
            prefix = ""
            suffix = ""
            nameDe = ""
            For Each parent In root.ChildNodes
                For Each child In parent.ChildNodes
                    Select Case child.Attributes("Name").Value ' Here you get all Attributes in child scope
                        Case "ID" ' Because you filtered only "objects" at one level, you can now safely assume, that 
                            uid = child.InnerText
                        Case "DisplayName"
                            nameDe = child.InnerText
                            Bytearray = System.Text.Encoding.Default.GetBytes(nameDe)
                            nameDe = System.Text.Encoding.UTF8.GetString(Bytearray)
                        Case "Praefix"
                            ' Praefix and Suffix are stored as received, without the byte round
                            ' trip that DisplayName gets.
                            prefix = child.InnerText
                        Case "Suffix"
                            suffix = child.InnerText
                    End Select
                Next
            Next

            neueRisikosicherheitssaetze.Open("select * from sd_risikosicherheitssaetze", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            neueRisikosicherheitssaetze.AddNew()
            neueRisikosicherheitssaetze.Fields("uid").Value = uid
            neueRisikosicherheitssaetze.Fields("beschreibung_de").Value = IstNull(nameDe)
            neueRisikosicherheitssaetze.Fields("suffix").Value = IstNull(suffix)
            neueRisikosicherheitssaetze.Fields("prefix").Value = IstNull(prefix)
            neueRisikosicherheitssaetze.Update()
            neueRisikosicherheitssaetze.Close()
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds sd_hersteller from Code and DisplayName, then mirrors every row into dwlhersteller
    ''' as Code and Hersteller. Both tables are cleared before the XML is parsed.
    ''' </summary>
    Sub getStammdatenHersteller(username As String, pw As String, method As String, oidc As Boolean)
        Dim Bytearray() As Byte
        Dim uid As String = ""
        Dim xml As String = ""
        Dim nameDe As String = ""
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim root As Xml.XmlNode
        Dim parent As Xml.XmlNode
        Dim child As Xml.XmlNode
        Dim neuerHersteller As New ADODB.Recordset
        Dim recHersteller As New ADODB.Recordset

        xml = getDataAwsStammdaten(username, pw, method, "", oidc)

        'alte Daten löschen
        conn.Execute("Delete from sd_hersteller")
        conn.Execute("Delete from dwlhersteller")

        xmlDoc.LoadXml(xml)
        For Each root In xmlDoc.SelectNodes("List/Data/Object") ' One '' is root level
            uid = ""
            nameDe = ""
            For Each parent In root.ChildNodes
                For Each child In parent.ChildNodes
                    Select Case child.Attributes("Name").Value
                        Case "Code"
                            uid = child.InnerText
                        Case "DisplayName"
                            nameDe = child.InnerText
                            Bytearray = System.Text.Encoding.Default.GetBytes(nameDe)
                            nameDe = System.Text.Encoding.UTF8.GetString(Bytearray)
                    End Select
                Next
            Next

            neuerHersteller.Open("SELECT * FROM sd_hersteller", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            neuerHersteller.AddNew()
            neuerHersteller.Fields("uid").Value = uid
            neuerHersteller.Fields("name").Value = IstNull(nameDe)
            neuerHersteller.Update()
            neuerHersteller.Close()
        Next

        ' Re-reads the freshly written sd_hersteller rather than the XML, so dwlhersteller
        ' receives the names exactly as stored after IstNull.
        neuerHersteller.Open("select * from sd_hersteller", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' This is the same guard as in getStammdatenWirkungen: the loop body runs before its EOF
        ' test, so an empty table has to be skipped here.
        If Not neuerHersteller.EOF And Not neuerHersteller.BOF Then
            Do
                recHersteller.Open("SELECT * FROM dwlhersteller", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                recHersteller.AddNew()
                recHersteller.Fields("Code").Value = neuerHersteller.Fields("uid").Value
                recHersteller.Fields("Hersteller").Value = neuerHersteller.Fields("name").Value
                recHersteller.Update()
                recHersteller.Close()
                neuerHersteller.MoveNext()
            Loop Until neuerHersteller.EOF
        End If
        neuerHersteller.Close()
    End Sub


End Module
