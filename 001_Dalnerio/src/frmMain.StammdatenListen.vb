' Imports reference-data lists from XML into local lookup tables, with one private method per
' list. Each method takes a parent XmlNode and scans its direct children for a single expected
' element name. It collects that element's Code and Text (or list-specific) child values into
' local strings. It then appends them as a new row through an ADODB Recordset on the form's shared
' conn connection. The methods share no state besides conn and none deletes or compares existing
' rows, so each call adds one row per matching element.
Imports System.Data.SqlClient 'SQL Server .NET Data Provider
Imports System.Security.Cryptography
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports listlabel13VS2005
Imports System.Net.Mail
Imports C1.C1Zip
Imports System.Web.HttpUtility
Imports System.Management
Imports System.Xml
Imports System.Web.Services
Imports Newtonsoft.Json

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

#Region "SystemDataUpdate"


	''' <summary>
	''' Wiedereintritteeinheit
	''' </summary>
	Private Sub get_dwlwiedereintritteinheit(node As XmlNode)
		' strCode and strBezeichnung carry the values of one matching element from the inner loop
		' to the insert below it.
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		' One Recordset object is reused for every element; it is opened and closed again for each
		' row, so it is never left open between iterations.
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			' Only children named exactly WiedereintrittEinheit are stored; the match is
			' case-sensitive, and other elements, comments or text nodes fall through without
			' effect.
			Select Case child.Name
				Case "WiedereintrittEinheit"
					' Resetting per element keeps values of the previous element from leaking in:
					' an element with a Code but no Text child stores an empty Bezeichnung instead
					' of the earlier text.
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						' If a field element appears twice, the later InnerText overwrites the
						' earlier one; unknown children are skipped.
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					' The whole table is opened only so AddNew has a target; no existing row is
					' read or compared, so a code repeated in the XML becomes a repeated row.
					rs.Open("SELECT * FROM dwlwiedereintritteinheit", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					rs.Fields("Bezeichnung").Value = strBezeichnung
					' Update writes the new row, and Close releases the recordset so the next Open
					' on the same object does not fail because it is still open.
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Qualitaetsprogramm
	''' </summary>
	Private Sub get_dwlQualitaetsprogramm(node As XmlNode)
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		' strRichtlinie takes the RichtlinieCode child and is written to the Anbauartcode column,
		' whose name pairs it with the codes get_dwlAnbauart stores from Richtlinie elements.
		Dim strRichtlinie As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				Case "Qualitaetsprogramm"
					' Only the two values read below are reset; this list reads no Code or Text
					' children.
					strBezeichnung = ""
					strRichtlinie = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Bezeichnung"
								strBezeichnung = mChild.InnerText
							Case "RichtlinieCode"
								strRichtlinie = mChild.InnerText
						End Select
					Next
					rs.Open("SELECT * FROM dwlQualitaetsprogramm", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Bezeichnung").Value = strBezeichnung
					' Example: a Qualitaetsprogramm element with Bezeichnung A and RichtlinieCode
					' B yields one row with Bezeichnung A and Anbauartcode B.
					rs.Fields("Anbauartcode").Value = strRichtlinie
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' dwlduengerart
	''' </summary>
	Private Sub get_dwlduengerart(node As XmlNode)
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' The element name is DuengerArt with a capital A; a differently cased name would
				' be ignored.
				Case "DuengerArt"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					' Same insert scheme as the other lists: open, AddNew, set both columns,
					' Update, Close, once per DuengerArt element.
					rs.Open("SELECT * FROM dwlduengerart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					rs.Fields("Bezeichnung").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Gerätearten
	''' </summary>
	Private Sub get_dwlgeraeteart(node As XmlNode)
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' The XML shape is the same Code/Text pair as the other lists, but the target
				' column for the text differs.
				Case "Geraeteart"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					rs.Open("SELECT * FROM dwlgeraeteart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					' The description goes into the geraeteart column rather than Bezeichnung, so
					' the column names must match this table's own layout.
					rs.Fields("geraeteart").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Duengekategorien
	''' </summary>
	Private Sub get_dwlduengerkategorie(node As XmlNode)
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' Each DuengerKategorie element becomes exactly one row; elements without Code or
				' Text children still insert a row with empty strings.
				Case "DuengerKategorie"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					' The recordset is opened fresh per element, so an error on one insert leaves
					' the rows already written in place.
					rs.Open("SELECT * FROM dwlduengerkategorie", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					rs.Fields("Bezeichnung").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Witterung
	''' </summary>
	Private Sub get_dwlwitterung(node As XmlNode)

		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' Only Witterung children count; nested elements deeper than one level below child
				' are not visited.
				Case "Witterung"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					' Code and Text map directly onto the Code and Bezeichnung columns of
					' dwlwitterung.
					rs.Open("SELECT * FROM dwlwitterung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					rs.Fields("Bezeichnung").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Ausbringungsmethoden
	''' </summary>
	Private Sub get_dwlausbringung(node As XmlNode)

		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' The element name Ausbringungsmethode differs from the table name dwlausbringung;
				' both must stay as written for the import to find and store data.
				Case "Ausbringungsmethode"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					rs.Open("SELECT * FROM dwlausbringung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					rs.Fields("Bezeichnung").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Baumform
	''' </summary>
	Private Sub get_dwlBaumform(node As XmlNode)
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' Baumform elements are read here but stored in another table, shown below.
				Case "Baumform"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					' Rows go to dwlpflanzsystem with the text in the pflanzsystem column, not to
					' a table named after the method.
					rs.Open("SELECT * FROM dwlpflanzsystem", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					rs.Fields("pflanzsystem").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Unterlage
	''' </summary>
	Private Sub get_dwlunterlage(node As XmlNode)
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' Each Unterlage element yields one row; the text is stored in the unterlage
				' column.
				Case "Unterlage"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					rs.Open("SELECT * FROM dwlunterlage", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					rs.Fields("unterlage").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Bewaesserungsarten
	''' </summary>
	Private Sub get_dwlbewaesserung(node As XmlNode)

		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' Bewaesserung elements carry the usual Code and Text pair, mapped onto
				' differently named columns below.
				Case "Bewaesserung"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					rs.Open("SELECT * FROM dwlbewaesserung", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					' This table uses bewaesserungCode and bewaesserungart instead of Code and
					' Bezeichnung.
					rs.Fields("bewaesserungCode").Value = strCode
					rs.Fields("bewaesserungart").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Besitzverhaeltnisse
	''' </summary>
	Private Sub get_dwlbesitzverhaeltnis(node As XmlNode)
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' The expected element name is spelled Besitzverhaeltniss with a double s; the
				' method and table names use a single s, and only the exact element spelling
				' matches.
				Case "Besitzverhaeltniss"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					rs.Open("SELECT * FROM dwlbesitzverhaeltnis", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					' The text lands in the besitzverhaeltnis column of dwlbesitzverhaeltnis.
					rs.Fields("besitzverhaeltnis").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' Anbauarten
	''' </summary>
	Private Sub get_dwlAnbauart(node As XmlNode)
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' Anbauart rows are built from elements named Richtlinie, not Anbauart.
				Case "Richtlinie"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					rs.Open("SELECT * FROM dwlAnbauart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					' Richtlinie Code and Text map onto Code and Bezeichnung of dwlAnbauart.
					rs.Fields("Bezeichnung").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub

	''' <summary>
	''' PflanzenschutzArten
	''' </summary>
	Private Sub get_dwlPflanzenschutzart(node As XmlNode)
		Dim strCode As String = ""
		Dim strBezeichnung As String = ""
		Dim rs As New Recordset
		For Each child As XmlNode In node.ChildNodes
			Select Case child.Name
				' Each Pflanzenschutzart element is stored once, with missing fields left as empty
				' strings.
				Case "Pflanzenschutzart"
					strCode = ""
					strBezeichnung = ""
					For Each mChild As XmlNode In child.ChildNodes
						Select Case mChild.Name

							Case "Code"
								strCode = mChild.InnerText
							Case "Text"
								strBezeichnung = mChild.InnerText
						End Select
					Next
					' The table name is written in lower case here; the insert itself follows the
					' same open, AddNew, Update, Close order as every other list in this region.
					rs.Open("SELECT * FROM dwlpflanzenschutzart", conn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
					rs.AddNew()
					rs.Fields("Code").Value = strCode
					rs.Fields("Bezeichnung").Value = strBezeichnung
					rs.Update()
					rs.Close()
			End Select
		Next
	End Sub
#End Region

End Class
