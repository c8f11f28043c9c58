' Rebuilds local master-data tables from XML returned by getDataAwsStammdaten: dwlMittelgruppen,
' dwlwirkstoffe with dwleinschraenkungwirkstoffe, sd_richtlinien, sd_einheiten with dwleinheit,
' and sd_wiedereintrittszeiten. Each routine first empties its tables through the shared
' connection conn. It then loads the response into an XmlDocument, walks the List/Data/Object
' nodes and picks field values by each element's Name attribute. Display texts are re-read as
' UTF-8 before storage, and each row is written by opening an ADODB recordset, adding one record
' and closing it again. The substance routine also reads nested collections and then calls
' wirkstoffstammdatenimport and fMittel.FindWirkstoffe, so those run only on freshly rebuilt
' tables.
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Text
Imports C1.Win.C1FlexGrid
Imports System.Web.HttpUtility
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.Runtime.Serialization.Formatters.Binary
Imports ADODB
Imports System.Management
Imports Microsoft.VisualBasic.FileSystem

Imports System.Reflection
Imports System.Diagnostics.Eventing.Reader
Imports System.Security.Policy
Imports System.Runtime.CompilerServices
Imports C1.Win.C1FlexGrid.CellNode

Partial Module DalnerioMod

    ''' <summary>
    ''' Fetches the group list, replaces the contents of dwlMittelgruppen with it and returns a
    ''' dictionary that maps each group name to its code. Every inner element must carry a Name
    ''' attribute, otherwise Attributes("Name") yields Nothing and reading its Value throws.
    ''' </summary>
    Private Function getStammdatenPflanzenschutzmittelgruppen(ByVal username As String, ByVal pw As String, method As String, oidc As Boolean) As Dictionary(Of String, String)
        Dim sql As String
        Dim gruppenDic As New Dictionary(Of String, String)

        Dim neueDatei As String = ""
        Dim daten As String = ""
        Dim text1 As String = ""
        Dim doc As New XmlDocument
        Dim collectionNode As XmlNode
        Dim collectionNode2 As XmlNode
        Dim objektNode As XmlNode

        Dim rst2 As New ADODB.Recordset
        Dim rstneu As New ADODB.Recordset
        Dim bytes() As Byte


        ' All routines here except getStammdatenWirkstoffe pass an empty string as the fourth
        ' argument.
        daten = getDataAwsStammdaten(username, pw, method, "", oidc)
        ' The table is emptied before LoadXml runs, so a response that is not well-formed XML
        ' makes LoadXml throw and leaves dwlMittelgruppen empty.
        conn.Execute("Delete from dwlMittelgruppen")
        doc.LoadXml(daten)


        ' The direct children of each Object are walked one by one, and Code and Name are reset
        ' for each child, so a child without a Code element is added with an empty code.
        For Each collectionNode In doc.SelectNodes("List/Data/Object")
            For Each objektNode In collectionNode.ChildNodes
                neueDatei = ""
                text1 = ""
                For Each collectionNode2 In objektNode.ChildNodes
                    Select Case collectionNode2.Attributes("Name").Value
                        Case "Code"
                            neueDatei = collectionNode2.InnerText
                        Case "Name"
                            text1 = collectionNode2.InnerText
                            ' The name's characters are turned back into bytes with the system
                            ' default code page and then decoded as UTF-8. This turns UTF-8 text
                            ' that was read as ANSI back into its intended characters, for example
                            ' a two-byte umlaut shown as two characters becomes one again, while
                            ' plain ASCII text stays unchanged.
                            bytes = System.Text.Encoding.Default.GetBytes(text1)
                            text1 = System.Text.Encoding.UTF8.GetString(bytes)

                    End Select
                Next
                ' Names are the keys, so Dictionary.Add throws ArgumentException when two entries
                ' share a name. The import stops there, and rows already inserted for earlier
                ' objects stay in the table.
                gruppenDic.Add(text1, neueDatei)
            Next
            ' The insert runs once per object and uses the values left by its last child.
            rst2.Open("select * from dwlMittelgruppen", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            rst2.AddNew()
            rst2.Fields("Code").Value = neueDatei
            rst2.Fields("Bezeichnung").Value = IstNull(text1)
            rst2.Update()
            rst2.Close()

        Next

        ' An entry without a Name element is stored under the empty string.
        Return gruppenDic

    End Function

    ''' <summary>
    ''' Replaces dwlwirkstoffe and dwleinschraenkungwirkstoffe from one response. Each Object's
    ''' Fields element yields one substance row, and its Collections element yields one restriction
    ''' row per entry of the collection named Einschraenkung.
    ''' </summary>
    Private Sub getStammdatenWirkstoffe(ByVal username As String, ByVal pw As String, method As String, oidc As Boolean)
        Dim sql As String
        Dim neueDatei As String = ""
        Dim daten As String = ""
        Dim wzähler As Integer = 0
        Dim text1 As String = ""
        Dim text2 As String = ""
        Dim text3 As String = ""
        Dim text4 As String = ""
        Dim text7 As String = ""
        Dim text8 As String = ""

        Dim feldname As String = ""
        Dim sonderkultur As Boolean = False
        Dim doc As New XmlDocument
        Dim index As String = ""
        Dim feldwert As String = ""
        Dim layer5 As String = ""
        Dim collectionNode As XmlNode
        Dim collectionNode2 As XmlNode
        Dim objektNode As XmlNode
        Dim fieldsNode As XmlNode
        Dim wirkstoffgruppe As String = ""
        Dim dataobjectNode As XmlNode
        Dim collectionsNode As XmlNode
        Dim wirkstoff, kultur, anbaurichtlinie, sorte, wirkung, maxbehandlungprojahr, maxprojahrbehandlung, maxprojahrbehandlungeinheit, minabstand, wirkstoffcode, maxeinsaetzefolge, maxabstand, alleJahre As String
        Dim rst2 As New ADODB.Recordset
        Dim rst3 As New ADODB.Recordset
        Dim bytes() As Byte


        ' Unlike the other routines, this one passes a query that names the einschraenkung and
        ' pflanzenschutzmittelgruppe collections. The Collections branch below reads the nested
        ' Collection elements of the response.
        daten = getDataAwsStammdaten(username, pw, method, "?addressing=keyfields&urioff&fields=fat&colls=einschraenkung(fields=fat),pflanzenschutzmittelgruppe(fields=fat)&xml", oidc)
        ' Both tables are cleared together because restriction rows are rebuilt from the same
        ' objects as the substance rows.
        conn.Execute("delete from dwlwirkstoffe")
        conn.Execute("Delete from dwleinschraenkungwirkstoffe")

        doc.LoadXml(daten)
        'Wirkstoff, Kultur, Anbaurichtlinien, Wirkung, Max. Einsätze/Jahr, Max. Einsätze in Folge, Max. Menge im Kalenderjahr
        '- Max. Einheit, Min. Abstand in Tagen, Max. Abstand in Tagen, Max. Einsätze alle Jahre, Sorte
        For Each collectionNode In doc.SelectNodes("List/Data/Object")
            ' These values are reset per substance. Kultur, Anbaurichtlinie, Sorte and Wirkung
            ' are reset per restriction below.
            wzähler = 0
            text1 = ""
            text2 = ""
            text3 = ""
            wirkstoffgruppe = ""
            text4 = ""
            text8 = ""
            wirkstoffcode = ""
            For Each fieldsNode In collectionNode.ChildNodes
                Select Case fieldsNode.Name
                    Case "Fields"
                        For Each collectionNode2 In fieldsNode.ChildNodes
                            Select Case collectionNode2.Attributes("Name").Value
                                Case "Code"
                                    text1 = collectionNode2.InnerText
                                Case "DisplayName"
                                    text2 = collectionNode2.InnerText
                                    bytes = System.Text.Encoding.Default.GetBytes(text2)
                                    text2 = System.Text.Encoding.UTF8.GetString(bytes)


                                Case "PflanzenschutzmittelgruppenText"
                                    text7 = collectionNode2.InnerText
                                    bytes = System.Text.Encoding.Default.GetBytes(text7)
                                    text7 = System.Text.Encoding.UTF8.GetString(bytes)

                                Case "Name_it"
                                    text3 = collectionNode2.InnerText
                                    bytes = System.Text.Encoding.Default.GetBytes(text3)
                                    text3 = System.Text.Encoding.UTF8.GetString(bytes)

                                Case "Wirkstoffgruppe"
                                    wirkstoffgruppe = collectionNode2.InnerText
                                    ' IndexOf gives the zero-based position of the first tilde,
                                    ' and Mid is one-based, so Mid(s, ic + 2) keeps everything
                                    ' after the tilde. For "A~12", ic is 1 and Mid(s, 3) gives
                                    ' "12". Without a tilde ic is -1 and Mid(s, 1) returns the
                                    ' whole value. The reference fields below are stripped the
                                    ' same way. Because ic is declared as a String, it is
                                    ' converted back to a number for the addition.
                                    Dim ic As String = wirkstoffgruppe.IndexOf("~")
                                    wirkstoffgruppe = Mid(wirkstoffgruppe, ic + 2)
                            End Select
                        Next
                        ' The substance row is written as soon as the Fields element has been
                        ' read. Opening, updating and closing per row leaves rst2 closed before it
                        ' is reused for the restriction rows, since Open on an already open
                        ' recordset fails.
                        rst2.Open("select * from dwlwirkstoffe", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                        rst2.AddNew()
                        rst2.Fields("code").Value = text1
                        rst2.Fields("bezeichnung").Value = IstNull(text2)
                        rst2.Fields("kurzbez").Value = IstNull(text7)
                        rst2.Fields("wirkstoffgruppecode").Value = IstNull(wirkstoffgruppe)
                        rst2.Update()
                        rst2.Close()
                    Case "Collections"
                        ' This selects the Fields elements of every nested collection, including
                        ' pflanzenschutzmittelgruppe. The collection name found below decides
                        ' whether a row is written.
                        For Each dataobjectNode In fieldsNode.SelectNodes("Collection/Data/Object/Fields")
                            layer5 = ""
                            ' Kultur, Anbaurichtlinie, Sorte, Wirkung and the numeric limits are
                            ' reset per restriction, so a missing one is stored as empty, not
                            ' inherited.
                            kultur = ""
                            anbaurichtlinie = ""
                            sorte = ""
                            wirkung = ""
                            maxbehandlungprojahr = ""
                            maxeinsaetzefolge = ""
                            maxprojahrbehandlung = ""
                            maxprojahrbehandlungeinheit = ""
                            minabstand = ""
                            maxabstand = ""
                            alleJahre = ""

                            For Each collectionNode2 In dataobjectNode.ChildNodes

                                ' Four parents up from a field element is its Collection (field,
                                ' Fields, Object, Data, Collection), so layer5 holds the
                                ' collection's Name. It is set only when the Fields element has
                                ' children, so an empty one leaves layer5 empty and no row is
                                ' written.
                                layer5 = collectionNode2.ParentNode.ParentNode.ParentNode.ParentNode.Attributes("Name").Value
                                Select Case collectionNode2.Attributes("Name").Value

                                    Case "Wirkstoff"
                                        ' The Wirkstoff reference overwrites text1, so restriction
                                        ' rows carry the code after the tilde. If a restriction
                                        ' lacks this field, text1 still holds the code from the
                                        ' substance's Fields element or from the previous
                                        ' restriction.
                                        text1 = collectionNode2.InnerText
                                        Dim ic As String = text1.IndexOf("~")
                                        text1 = Mid(text1, ic + 2)
                                    Case "Kultur"
                                        kultur = collectionNode2.InnerText
                                        Dim ic As String = kultur.IndexOf("~")
                                        kultur = Mid(kultur, ic + 2)
                                    Case "Anbaurichtlinie"
                                        anbaurichtlinie = collectionNode2.InnerText
                                        Dim ic As String = anbaurichtlinie.IndexOf("~")
                                        anbaurichtlinie = Mid(anbaurichtlinie, ic + 2)
                                    Case "Sorte"
                                        sorte = collectionNode2.InnerText
                                        Dim ic As String = sorte.IndexOf("~")
                                        sorte = Mid(sorte, ic + 2)
                                    Case "Wirkung"
                                        wirkung = collectionNode2.InnerText
                                        Dim ic As String = wirkung.IndexOf("~")
                                        wirkung = Mid(wirkung, ic + 2)
                                    Case "MaximaleEinsaetzeProJahr"
                                        maxbehandlungprojahr = collectionNode2.InnerText
                                    Case "MaximaleEinsaetzeInFolge"
                                        maxeinsaetzefolge = collectionNode2.InnerText
                                    Case "MaximaleMengeProJahr"
                                        maxprojahrbehandlung = collectionNode2.InnerText

                                    Case "MaximaleMengeProJahrEinheit"
                                        maxprojahrbehandlungeinheit = collectionNode2.InnerText
                                        Dim ic As String = maxprojahrbehandlungeinheit.IndexOf("~")
                                        maxprojahrbehandlungeinheit = Mid(maxprojahrbehandlungeinheit, ic + 2)
                                    Case "MinimalerAbstandZumNaechstenEinsatz"
                                        minabstand = collectionNode2.InnerText
                                    Case "MaximalerAbstandZumNaechstenEinsatz"
                                        maxabstand = collectionNode2.InnerText
                                    Case "MaximaleEinsaetzeAlleJahre"
                                        alleJahre = collectionNode2.InnerText
                                End Select
                            Next
                            ' Only entries of the Einschraenkung collection become rows of
                            ' dwleinschraenkungwirkstoffe. Entries of any other collection are
                            ' read and then dropped.
                            If layer5 = "Einschraenkung" Then
                                rst2.Open("select * from dwleinschraenkungwirkstoffe", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
                                rst2.AddNew()
                                rst2.Fields("code").Value = text1
                                rst2.Fields("anbauartcode").Value = IstNull(anbaurichtlinie)
                                ' fruchtcode is the only column converted with CInt, so whatever
                                ' IstNullN returns for the Kultur value must convert to an
                                ' integer, otherwise the import stops with an exception.
                                rst2.Fields("fruchtcode").Value = CInt(IstNullN(kultur))
                                rst2.Fields("sortecode").Value = IstNull(sorte)
                                rst2.Fields("maxbehandlungprojahr").Value = IstNull(maxbehandlungprojahr)
                                rst2.Fields("maxprojahr").Value = IstNull(maxprojahrbehandlung)
                                rst2.Fields("MaximaleEinsaetzeInFolge").Value = IstNull(maxeinsaetzefolge)
                                rst2.Fields("MaximaleMengeProJahrEinheit").Value = IstNull(maxprojahrbehandlungeinheit)
                                rst2.Fields("MinimalerAbstandZumNaechstenEinsatz").Value = IstNull(minabstand)
                                rst2.Fields("MaximalerAbstandZumNaechstenEinsatz").Value = IstNull(maxabstand)
                                rst2.Fields("MaximaleEinsaetzeAlleJahre").Value = IstNull(alleJahre)
                                rst2.Update()
                                rst2.Close()
                            End If
                        Next
                End Select
            Next
        Next

        'Wirkstoffe

        wirkstoffstammdatenimport()
        ' These two calls come after the loop, so they work on the fully rebuilt substance and
        ' restriction tables rather than on a partial import.
        fMittel.FindWirkstoffe("")
    End Sub
    ''' <summary>
    ''' Replaces sd_richtlinien with one row per Object, storing Code as uid and the re-decoded
    ''' DisplayName as name_de.
    ''' </summary>
    Private Sub getStammdatenRichtlinien(ByVal username As String, ByVal pw As String, method As String, oidc As Boolean)
        Dim sql As String
        Dim neueDatei As String = ""
        Dim daten As String = ""
        Dim wzähler As Integer = 0
        Dim text1 As String = ""
        Dim text2 As String = ""

        Dim feldname As String = ""
        Dim doc As New XmlDocument
        Dim index As String = ""
        Dim collectionNode As XmlNode
        Dim collectionNode2 As XmlNode
        Dim objektNode As XmlNode

        Dim wirkstoffgruppe As String = ""
        Dim rst2 As New ADODB.Recordset
        Dim bytes() As Byte
        daten = getDataAwsStammdaten(username, pw, method, "", oidc)
        conn.Execute("Delete from sd_richtlinien")
        doc.LoadXml(daten)
        For Each collectionNode In doc.SelectNodes("List/Data/Object")
            ' text1 and text2 are reset per Object rather than per child. When several children
            ' carry Code or DisplayName, the last one read wins, and exactly one row is inserted
            ' per Object.
            text1 = ""
            text2 = ""
            For Each objektNode In collectionNode.ChildNodes
                For Each collectionNode2 In objektNode.ChildNodes
                    Select Case collectionNode2.Attributes("Name").Value
                        Case "Code"

                            text1 = collectionNode2.InnerText

                        Case "DisplayName"

                            text2 = collectionNode2.InnerText
                            bytes = System.Text.Encoding.Default.GetBytes(text2)
                            text2 = System.Text.Encoding.UTF8.GetString(bytes)

                    End Select
                Next
            Next
            ' Only AddNew is needed, so no scrolling cursor is required.
            rst2.Open("SELECT * FROM sd_richtlinien", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rst2.AddNew()
            rst2.Fields("uid").Value = text1
            rst2.Fields("name_de").Value = IstNull(text2)

            rst2.Update()
            rst2.Close()
        Next


    End Sub
    ''' <summary>
    ''' Replaces sd_einheiten from the response, then copies every row into dwleinheit. dwleinheit
    ''' was cleared at the start, so it ends up holding the same codes and names as sd_einheiten.
    ''' </summary>
    Private Sub getStammdatenEinheiten(ByVal username As String, ByVal pw As String, method As String, oidc As Boolean)
        Dim sql As String
        Dim neueDatei As String = ""
        Dim daten As String = ""
        Dim wzähler As Integer = 0
        Dim text1 As String = ""
        Dim text2 As String = ""

        Dim feldname As String = ""
        Dim doc As New XmlDocument
        Dim index As String = ""
        Dim collectionNode As XmlNode
        Dim collectionNode2 As XmlNode
        Dim objektNode As XmlNode

        Dim wirkstoffgruppe As String = ""
        Dim rst2 As New ADODB.Recordset
        Dim rst3 As New ADODB.Recordset
        Dim bytes() As Byte
        daten = getDataAwsStammdaten(username, pw, method, "", oidc)
        conn.Execute("Delete from sd_einheiten")
        ' Both tables are emptied up front, and dwleinheit is refilled only from sd_einheiten
        ' after the XML pass. An exception during that pass therefore leaves dwleinheit empty.
        conn.Execute("delete from dwleinheit")
        doc.LoadXml(daten)
        For Each collectionNode In doc.SelectNodes("List/Data/Object")
            text1 = ""
            text2 = ""
            For Each objektNode In collectionNode.ChildNodes
                For Each collectionNode2 In objektNode.ChildNodes
                    Select Case collectionNode2.Attributes("Name").Value
                        Case "Code"

                            text1 = collectionNode2.InnerText

                        Case "DisplayName"

                            text2 = collectionNode2.InnerText
                            bytes = System.Text.Encoding.Default.GetBytes(text2)
                            text2 = System.Text.Encoding.UTF8.GetString(bytes)

                    End Select
                Next
            Next
            rst2.Open("select * from sd_einheiten", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            rst2.AddNew()
            rst2.Fields("uid").Value = text1
            rst2.Fields("name_de").Value = IstNull(text2)

            rst2.Update()
            rst2.Close()
        Next

        'jetzt eintragen in dwleinheit'
        rst2.Open("select * from sd_einheiten", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' Do ... Loop Until tests at the end, so without this guard an empty sd_einheiten would
        ' still run the body once and read fields at EOF, which raises an error.
        If rst2.EOF = False And rst2.BOF = False Then
            Do
                ' rst3 is opened and closed for each copied row, while rst2 stays open to move
                ' through the source rows.
                rst3.Open("SELECT * FROM dwleinheit", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                rst3.AddNew()
                rst3.Fields("Code").Value = rst2.Fields("uid").Value
                rst3.Fields("Bezeichnung").Value = rst2.Fields("name_de").Value
                rst3.Update()
                rst3.Close()
                rst2.MoveNext()
            Loop Until rst2.EOF
        End If
        ' Closes the source recordset whether or not it held rows.
        rst2.Close()


    End Sub
    ''' <summary>
    ''' Uses the same pattern for sd_wiedereintrittszeiten: the table is emptied, then one row per
    ''' Object is inserted with Code as uid and the re-decoded DisplayName as name_de.
    ''' </summary>
    Private Sub getStammdatenWiedereintrittszeiten(ByVal username As String, ByVal pw As String, method As String, oidc As Boolean)
        Dim sql As String
        Dim neueDatei As String = ""
        Dim daten As String = ""
        Dim wzähler As Integer = 0
        Dim text1 As String = ""
        Dim text2 As String = ""

        Dim feldname As String = ""
        Dim doc As New XmlDocument
        Dim index As String = ""
        Dim collectionNode As XmlNode
        Dim collectionNode2 As XmlNode
        Dim objektNode As XmlNode

        Dim wirkstoffgruppe As String = ""
        Dim rst2 As New ADODB.Recordset
        Dim bytes() As Byte
        daten = getDataAwsStammdaten(username, pw, method, "", oidc)
        ' As in the other routines, the delete runs before LoadXml, so a response that cannot be
        ' parsed leaves the table empty.
        conn.Execute("Delete from sd_wiedereintrittszeiten")
        doc.LoadXml(daten)
        For Each collectionNode In doc.SelectNodes("List/Data/Object")
            text1 = ""
            text2 = ""
            For Each objektNode In collectionNode.ChildNodes
                For Each collectionNode2 In objektNode.ChildNodes
                    Select Case collectionNode2.Attributes("Name").Value
                        Case "Code"

                            text1 = collectionNode2.InnerText

                        Case "DisplayName"

                            text2 = collectionNode2.InnerText
                            bytes = System.Text.Encoding.Default.GetBytes(text2)
                            text2 = System.Text.Encoding.UTF8.GetString(bytes)

                    End Select
                Next
            Next
            rst2.Open("SELECT * FROM sd_wiedereintrittszeiten", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
            rst2.AddNew()
            rst2.Fields("uid").Value = text1
            rst2.Fields("name_de").Value = IstNull(text2)

            rst2.Update()
            rst2.Close()
        Next

    End Sub

End Module
