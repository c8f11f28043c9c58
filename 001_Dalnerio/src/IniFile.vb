Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' An ini file of "[section]" lines, each followed by "key value" lines, as daten.ini and
''' dbDaten.ini use them (for example "Access: 1"). The key is the text up to the first blank.
''' A missing file reads as empty and is created by the first write.
''' </summary>
Public Class IniFile
    Public FileName As String = ""

    Private Function ReadLines() As List(Of String)
        Try
            Return New List(Of String)(File.ReadAllLines(FileName))
        Catch ex As IOException
            Return New List(Of String)
        End Try
    End Function

    Private Shared Function SectionOf(ByVal sLine As String) As String
        sLine = sLine.Trim
        If sLine.StartsWith("[") And sLine.EndsWith("]") Then Return sLine.Substring(1, sLine.Length - 2)
        Return Nothing
    End Function

    Private Shared Function KeyOf(ByVal sLine As String) As String
        sLine = sLine.Trim
        Dim nBlank As Integer = sLine.IndexOf(" "c)
        If nBlank < 0 Then Return sLine
        Return sLine.Substring(0, nBlank)
    End Function

    ''' <summary>
    ''' Index of the line that holds key in section, or -1. nSectionEnd gets the index where a new
    ''' key of that section would go, or -1 when the section is not there.
    ''' </summary>
    Private Function FindKey(ByVal lines As List(Of String), ByVal sSection As String, ByVal sKey As String, ByRef nSectionEnd As Integer) As Integer
        Dim bInSection As Boolean = False
        nSectionEnd = -1
        For i As Integer = 0 To lines.Count - 1
            Dim sName As String = SectionOf(lines(i))
            If sName IsNot Nothing Then
                bInSection = String.Equals(sName, sSection, StringComparison.OrdinalIgnoreCase)
                If bInSection Then nSectionEnd = i + 1
            ElseIf bInSection And lines(i).Trim <> "" Then
                If String.Equals(KeyOf(lines(i)), sKey, StringComparison.OrdinalIgnoreCase) Then Return i
                nSectionEnd = i + 1
            End If
        Next
        Return -1
    End Function

    Public Function ReadString(ByVal sSection As String, ByVal sKey As String, Optional ByVal sDefault As String = "") As String
        Dim lines As List(Of String) = ReadLines()
        Dim nEnd As Integer
        Dim i As Integer = FindKey(lines, sSection, sKey, nEnd)
        If i < 0 Then Return sDefault
        Return lines(i).Trim.Substring(KeyOf(lines(i)).Length).Trim
    End Function

    Public Sub WriteString(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        Dim lines As List(Of String) = ReadLines()
        Dim nEnd As Integer
        Dim i As Integer = FindKey(lines, sSection, sKey, nEnd)
        If i >= 0 Then
            lines(i) = sKey & " " & sValue
        ElseIf nEnd >= 0 Then
            lines.Insert(nEnd, sKey & " " & sValue)
        Else
            lines.Add("[" & sSection & "]")
            lines.Add(sKey & " " & sValue)
        End If
        File.WriteAllLines(FileName, lines.ToArray)
    End Sub

    Public Function SectionNames() As ArrayList
        Dim names As New ArrayList
        For Each sLine As String In ReadLines()
            Dim sName As String = SectionOf(sLine)
            If sName IsNot Nothing Then names.Add(sName)
        Next
        Return names
    End Function

    Public Sub DeleteSection(ByVal sSection As String)
        Dim lines As List(Of String) = ReadLines()
        Dim kept As New List(Of String)
        Dim bInSection As Boolean = False
        For Each sLine As String In lines
            Dim sName As String = SectionOf(sLine)
            If sName IsNot Nothing Then bInSection = String.Equals(sName, sSection, StringComparison.OrdinalIgnoreCase)
            If Not bInSection Then kept.Add(sLine)
        Next
        File.WriteAllLines(FileName, kept.ToArray)
    End Sub
End Class
