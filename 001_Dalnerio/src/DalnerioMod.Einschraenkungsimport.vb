' Imports usage limits for one product into the Mittel table, and keeps unit codes in step across
' bookings, purchases and stock for the season nWirtschaftsJahr. EinschraenkImportAktMittel merges
' limits returned as JSON by getDataAwsMongoMittel with pipe-separated restriction strings passed
' in a dictionary, then writes them to one Mittel row. EinheitinBuchungAusbessern rewrites the
' unit text on a product's booking and purchase rows and then calls AktLagerEinheit, which copies
' the product's Einheitnr onto its Lager rows. EinheitenLagerAktualisieren runs that last step for
' every stocked product. All methods share the module-level ADO connection conn and the season
' nWirtschaftsJahr.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports System.Runtime.CompilerServices
Imports Microsoft.Win32
Imports System.Xml
Imports Newtonsoft.Json
Imports System.Data.Common


Partial Module DalnerioMod


    ''' <summary>
    ''' Writes limits to the Mittel row mcode. A JSON value for sVBMittelcode wins when it is above
    ''' zero; otherwise fields of the pipe-separated strings dicEinschraenkung("Wirkung_001_1") and,
    ''' as a fallback, "Wirkung_001_2" are used. Wartefrist_001_1 must be present, because its
    ''' indexer is read without a key check and throws KeyNotFoundException if the key is missing.
    ''' </summary>
    Public Sub EinschraenkImportAktMittel(sVBMittelcode As String, mcode As String, handelsname As String, dicEinschraenkung As Dictionary(Of String, String))


        Dim rs As Recordset = New Recordset
        Dim rs1 As Recordset
        Dim rs2 As Recordset = New Recordset

        rs1 = New Recordset

        Dim doc As New XmlDocument
        Dim reader As String = ""



        Dim sSQL As String = ""
        Dim sEinheiten As String
        sEinheiten = ""
        Dim sEinheitBeschreibung As String = ""
        Dim sWartezeit As String = ""

        Dim sFehler As String

        sFehler = "Error"
        reader = getDataAwsMongoMittel(sVBMittelcode)
        Dim gefunden As Integer = 0
        ' DeserializeXmlNode wraps the JSON under an element named root, so the loop below visits
        ' that one element. Its second child holds the hit count, which CInt parses, and its child
        ' named items is kept for later reads.
        Dim xmlrecord As XmlDocument = JsonConvert.DeserializeXmlNode(reader, "root")
        If xmlrecord IsNot Nothing Then doc.LoadXml(xmlrecord.InnerXml)
        Dim nodeItems As XmlNode
        For Each navRecords1 As XmlNode In doc.SelectNodes("root")
            gefunden = CInt(navRecords1.ChildNodes(1).InnerText)
            For Each itemNode As XmlNode In navRecords1.ChildNodes
                Select Case itemNode.Name
                    Case "items"
                        nodeItems = itemNode
                End Select
            Next
        Next

        Dim mengehl As Single, mengeha As Single, mengehajahr As Single, anzeinsaetze As Single
        ' Limits are read from the third child of items. Each decimal has its dot replaced by a
        ' comma before CSng, so "1.5" becomes "1,5", which parses as 1.5 under a comma-decimal
        ' culture. Missing elements leave their limit at 0, which lets the dictionary value apply
        ' later.
        If reader <> "" And gefunden > 0 Then
            For Each childNode As XmlNode In nodeItems.ChildNodes(2)
                Select Case childNode.Name

                    Case "produktname"
                    Case "maxdosisHl"
                        mengehl = CSng(Replace(IstNullN(childNode.InnerText), ".", ","))
                    Case "maxdosisHa"
                        mengeha = CSng(Replace(IstNullN(childNode.InnerText), ".", ","))
                    Case "maxdosisHaJahr"
                        mengehajahr = CSng(Replace(IstNullN(childNode.InnerText), ".", ","))
                    Case "maxEinsatzJahr"
                        anzeinsaetze = CSng(IstNullN(childNode.InnerText))
                End Select
            Next
        End If
        sEinheiten = "SELECT Mittel.Bezeichnung, Einheiten.Bezeichnung AS einheit"
        sEinheiten = sEinheiten & " FROM (Mittel INNER JOIN"
        sEinheiten = sEinheiten & " Einheiten ON Mittel.Einheitnr = Einheiten.Code) WHERE (Mittel.Code = '" & Replace(mcode, "'", "''") & "')"

        rs1.Open(sEinheiten, conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If Not rs1.EOF And Not rs1.BOF Then
            sEinheitBeschreibung = CStr(rs1.Fields("einheit").Value)
        End If
        rs1.Close()
        sEinheitBeschreibung = Left(sEinheitBeschreibung, 1)
        ' Field 1 of Wartefrist_001_1 is a uid in sd_wiedereintrittszeiten, and its name_de
        ' becomes the re-entry text written at the end. CLng throws on a non-numeric field. An
        ' empty field skips the lookup and leaves the text empty.
        If dicEinschraenkung("Wartefrist_001_1").Split("|"c)(1) <> "" Then
            rs.Open("Select * from sd_wiedereintrittszeiten where uid =" & CLng(dicEinschraenkung("Wartefrist_001_1").Split("|"c)(1)), conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF And Not rs.BOF Then
                sWartezeit = CStr(rs.Fields("name_de").Value)
            End If
            rs.Close()
        End If
        ' Without Wirkung_001_1 no row is changed. The split fields map as follows: 2
        ' maxbehandlung, 3 MaximaleEinsaetzeInFolge, 4 or 13 maxdosis, 5 and 6 minimum and maximum
        ' spacing, 7 MinDosis, 8 MaxDosisProAnwBruehe, 9 maxdosisproanw.
        If dicEinschraenkung.ContainsKey("Wirkung_001_1") Then
            rs2.Open("Select * from mittel where code ='" & Replace(mcode, "'", "''") & "'", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Try
            If Not rs2.EOF And Not rs2.BOF Then

                ' A positive maxEinsatzJahr from the JSON wins over field 2 of Wirkung_001_1.
                If anzeinsaetze > 0 Then
                    rs2.Fields("maxbehandlung").Value = anzeinsaetze
                Else
                    rs2.Fields("maxbehandlung").Value = IstNull99(dicEinschraenkung("Wirkung_001_1").Split("|"c)(2))
                End If

                rs2.Fields("MaximaleEinsaetzeInFolge").Value = CInt(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(3)))
                If mengehajahr > 0 Then
                    rs2.Fields("maxdosis").Value = mengehajahr
                Else
                    ' Field 13 overrides field 4 whenever it is non-empty. For example, with field
                    ' 4 = "2.0" and field 13 = "1.5", the value 1.5 is stored.
                    If IstNull(dicEinschraenkung("Wirkung_001_1").Split("|"c)(13)) = "" Then
                        rs2.Fields("maxdosis").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(4)), ".", ","))
                    Else
                        rs2.Fields("maxdosis").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(13)), ".", ","))
                    End If

                End If
                rs2.Fields("MinimalerAbstandZumNaechstenEinsatz").Value = CInt(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(5)))
                rs2.Fields("MaximalerAbstandZumNaechstenEinsatz").Value = CInt(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(6)))
                ' Both sAccess branches perform the same assignments, so an edit to one branch
                ' must be repeated in the other.
                If sAccess = 1 Then
                    rs2.Fields("MinDosis").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(7)), ".", ","))
                    If mengehl > 0 Then
                        rs2.Fields("MaxDosisProAnwBruehe").Value = mengehl
                    Else
                        ' Fallback chain for MaxDosisProAnwBruehe: a positive maxdosisHl from the
                        ' JSON, else a non-zero field 8 of Wirkung_001_1, else field 8 of
                        ' Wirkung_001_2, but only when that string's field 18 contains "3". For
                        ' example, if field 8 is "0" and Wirkung_001_2 field 18 is "1,3",
                        ' Wirkung_001_2's field 8 is stored. If field 18 were "1", the column
                        ' would keep its previous value.
                        If CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(8)), ".", ",")) = 0 Then
                            If dicEinschraenkung.ContainsKey("Wirkung_001_2") Then
                                If dicEinschraenkung("Wirkung_001_2").Split("|"c)(18).Contains("3") Then
                                    rs2.Fields("MaxDosisProAnwBruehe").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_2").Split("|"c)(8)), ".", ","))
                                End If
                            End If
                        Else
                            rs2.Fields("MaxDosisProAnwBruehe").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(8)), ".", ","))
                        End If

                    End If
                    If mengeha > 0 Then
                        rs2.Fields("maxdosisproanw").Value = mengeha
                    Else
                        ' The same chain applies to maxdosisproanw, using maxdosisHa and field 9.
                        If CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(9)), ".", ",")) = 0 Then
                            If dicEinschraenkung.ContainsKey("Wirkung_001_2") Then
                                If dicEinschraenkung("Wirkung_001_2").Split("|"c)(18).Contains("3") Then
                                    rs2.Fields("maxdosisproanw").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_2").Split("|"c)(9)), ".", ","))
                                End If
                            End If
                        Else
                            rs2.Fields("maxdosisproanw").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(9)), ".", ","))
                        End If
                    End If
                    ' Reads back the MinDosis just assigned, so einsatzmenge_hl always equals the
                    ' new minimum dose.
                    rs2.Fields("einsatzmenge_hl").Value = rs2.Fields("MinDosis").Value

                Else
                    rs2.Fields("MinDosis").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(7)), ".", ","))
                    If mengehl > 0 Then
                        rs2.Fields("MaxDosisProAnwBruehe").Value = mengehl
                    Else
                        If CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(8)), ".", ",")) = 0 Then
                            If dicEinschraenkung.ContainsKey("Wirkung_001_2") Then
                                If dicEinschraenkung("Wirkung_001_2").Split("|"c)(18).Contains("3") Then
                                    rs2.Fields("MaxDosisProAnwBruehe").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_2").Split("|"c)(8)), ".", ","))
                                End If
                            End If
                        Else
                            rs2.Fields("MaxDosisProAnwBruehe").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(8)), ".", ","))
                        End If
                    End If
                    If mengeha > 0 Then
                        rs2.Fields("maxdosisproanw").Value = mengeha
                    Else
                        If CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(9)), ".", ",")) = 0 Then
                            If dicEinschraenkung.ContainsKey("Wirkung_001_2") Then
                                If dicEinschraenkung("Wirkung_001_2").Split("|"c)(18).Contains("3") Then
                                    rs2.Fields("maxdosisproanw").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_2").Split("|"c)(9)), ".", ","))
                                End If
                            End If
                        Else
                            rs2.Fields("maxdosisproanw").Value = CSng(Replace(IstNullN(dicEinschraenkung("Wirkung_001_1").Split("|"c)(9)), ".", ","))
                        End If
                    End If
                    rs2.Fields("einsatzmenge_hl").Value = rs2.Fields("MinDosis").Value
                End If

                ' Field 4 of Wartefrist_001_1 sets zugelassenbis only when it is non-empty. CDate
                ' parses it with the current culture and throws on an invalid date.
                If IstNull(dicEinschraenkung("Wartefrist_001_1").Split("|"c)(4)) <> "" Then
                    rs2.Fields("zugelassenbis").Value = CDate(dicEinschraenkung("Wartefrist_001_1").Split("|"c)(4))
                End If
                ' wiedereintritt is overwritten even when no uid was given. Update then writes all
                ' assigned fields of the row together.
                rs2.Fields("wiedereintritt").Value = IstNull(sWartezeit)
                rs2.Update()
            End If
            Finally
            ' If an exception interrupts the assignments, the pending edit is cancelled before
            ' Close, so the row is not left in edit mode.
            If Not rs2.EOF AndAlso Not rs2.BOF AndAlso rs2.EditMode <> EditModeEnum.adEditNone Then rs2.CancelUpdate()
            rs2.Close()
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Sets seinheitBeschreibung as the unit on every buchungmittel and wareneinkauf row of product
    ''' scode in season nWirtschaftsJahr, then aligns the stock rows through AktLagerEinheit. The
    ''' product column is rewritten with the same value used in the filter. Quotes in scode are
    ''' doubled to build the SQL literal.
    ''' </summary>
    Public Sub EinheitinBuchungAusbessern(scode As String, seinheitBeschreibung As String)
        Dim rs1 As New Recordset
        Dim scode1 As String = ""

        rs1.Open("SELECT einheit, mittelcode, menge_hl, code FROM buchungmittel where mittelcode ='" & Replace(scode, "'", "''") & "' and wirtschaftsjahr = " & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' The EOF/BOF check guards the Do...Loop Until. That loop tests EOF only after its first
        ' pass, so without the check it would write to an empty recordset.
        If Not rs1.EOF And Not rs1.BOF Then
            Do
                rs1.Fields("einheit").Value = seinheitBeschreibung
                rs1.Fields("mittelcode").Value = scode
                rs1.Update()
                rs1.MoveNext()
            Loop Until rs1.EOF
        End If
        rs1.Close()

        ' rs1 is reused after Close, and this second query repeats the same pattern on
        ' wareneinkauf, where the product column is mittelnr.
        rs1.Open("SELECT * FROM wareneinkauf WHERE  mittelnr ='" & Replace(scode, "'", "''") & "' and wirtschaftsjahr =" & nWirtschaftsJahr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rs1.EOF And Not rs1.BOF Then
            Do
                rs1.Fields("einheit").Value = seinheitBeschreibung
                rs1.Fields("mittelnr").Value = scode
                rs1.Update()
                rs1.MoveNext()
            Loop Until rs1.EOF
        End If
        rs1.Close()

        ' Runs last, so Lager receives the unit code stored on the product, independent of
        ' seinheitBeschreibung.
        AktLagerEinheit(scode)



    End Sub

    ''' <summary>
    ''' Gives the stock rows of product scode in the season nWirtschaftsJahr the product's current
    ''' unit (Mittel.Einheitnr).
    ''' </summary>
    Public Sub AktLagerEinheit(scode As String)
        Dim rs As New Recordset
        Dim cmd As New ADODB.Command
        Dim sEinheit As String = ""

        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Einheitnr FROM Mittel WHERE Code = ?"
        ' The size is kept at least 1 so that an empty code still yields a valid variable-length
        ' ADO parameter. A Nothing code is sent as an empty string.
        cmd.Parameters.Append(cmd.CreateParameter("Code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(scode)), If(scode, "")))
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' If the product is missing, sEinheit stays empty and the update below writes an empty
        ' unit code.
        If Not rs.EOF And Not rs.BOF Then
            sEinheit = IstNull(rs.Fields("Einheitnr").Value)
        End If
        rs.Close()

        cmd = New ADODB.Command
        cmd.ActiveConnection = conn
        ' The ? placeholders are positional, so the parameters must be appended in the same order:
        ' unit code, product, season.
        cmd.CommandText = "UPDATE Lager SET Einheitcode = ? WHERE (Mittelnr = ?) AND (Wirtschaftsjahr = ?)"
        cmd.Parameters.Append(cmd.CreateParameter("Einheitcode", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sEinheit)), sEinheit))
        cmd.Parameters.Append(cmd.CreateParameter("Mittelnr", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(scode)), If(scode, "")))
        cmd.Parameters.Append(cmd.CreateParameter("Wirtschaftsjahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        cmd.Execute()
    End Sub

    ''' <summary>
    ''' Runs AktLagerEinheit for every product that has stock rows in the season nWirtschaftsJahr.
    ''' </summary>
    Public Sub EinheitenLagerAktualisieren()
        Dim rs As New Recordset
        Dim cmd As New ADODB.Command
        Dim lMittel As New List(Of String)

        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Mittelnr FROM Lager WHERE Wirtschaftsjahr = ? GROUP BY Mittelnr"
        cmd.Parameters.Append(cmd.CreateParameter("Wirtschaftsjahr", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, nWirtschaftsJahr))
        ' GROUP BY yields each product once. The codes are collected into a list and the recordset
        ' is closed before any update runs, so no read cursor stays open on conn while
        ' AktLagerEinheit executes its commands.
        rs.Open(cmd, , CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        Do Until rs.EOF
            lMittel.Add(IstNull(rs.Fields("Mittelnr").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        ' Each product costs one SELECT and one UPDATE. A season without Lager rows does nothing.
        For Each sMittel As String In lMittel
            AktLagerEinheit(sMittel)
        Next
    End Sub


End Module
