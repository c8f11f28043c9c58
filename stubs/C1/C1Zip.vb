Option Strict Off
Option Explicit On

' Stand-in for the zip library (C1ZipFile, C1ZipEntry; namespace C1.C1Zip) that Dalnerio's
' backup and restore use. Written from the program's own calls; it is not the vendor's code.
' Built on System.IO.Compression: Open names the zip file (an empty one is made when it is not
' there), every Entries.Add writes into it at once, so no Close is needed.

Namespace C1.C1Zip

    Public Class C1ZipFile
        Private _fileName As String
        Private ReadOnly _entries As C1ZipEntryCollection

        Public Sub New()
            _entries = New C1ZipEntryCollection(Me)
        End Sub

        Public ReadOnly Property Entries As C1ZipEntryCollection
            Get
                Return _entries
            End Get
        End Property

        Public Sub Open(ByVal fileName As String)
            _fileName = fileName
            If File.Exists(fileName) Then Return
            Using fs As New FileStream(fileName, FileMode.Create)
                Using z As New ZipArchive(fs, ZipArchiveMode.Create)
                End Using
            End Using
        End Sub

        Friend Function OpenArchive(ByVal mode As ZipArchiveMode) As ZipArchive
            Dim fs As New FileStream(_fileName, If(mode = ZipArchiveMode.Read, FileMode.Open, FileMode.OpenOrCreate), If(mode = ZipArchiveMode.Read, FileAccess.Read, FileAccess.ReadWrite))
            Return New ZipArchive(fs, mode, False)
        End Function
    End Class

    Public Class C1ZipEntry
        Public ReadOnly FileName As String

        Friend Sub New(ByVal e As ZipArchiveEntry)
            FileName = e.FullName
        End Sub
    End Class

    Public Class C1ZipEntryCollection
        Implements IEnumerable
        Private ReadOnly _zip As C1ZipFile

        Friend Sub New(ByVal zip As C1ZipFile)
            _zip = zip
        End Sub

        Private Function ReadEntries() As List(Of C1ZipEntry)
            Dim list As New List(Of C1ZipEntry)
            Using z As ZipArchive = _zip.OpenArchive(ZipArchiveMode.Read)
                For Each e As ZipArchiveEntry In z.Entries
                    list.Add(New C1ZipEntry(e))
                Next
            End Using
            Return list
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return ReadEntries().Count
            End Get
        End Property

        ' Adds a file under its own name (without folder); an entry of that name is replaced.
        Public Sub Add(ByVal fileName As String)
            Dim entryName As String = NameOnly(fileName)
            Dim bytes() As Byte = File.ReadAllBytes(fileName)
            Using z As ZipArchive = _zip.OpenArchive(ZipArchiveMode.Update)
                Dim old As ZipArchiveEntry = z.Entries.FirstOrDefault(Function(x) String.Equals(x.FullName, entryName, StringComparison.OrdinalIgnoreCase))
                If old IsNot Nothing Then old.Delete()
                Dim e As ZipArchiveEntry = z.CreateEntry(entryName, CompressionLevel.Optimal)
                e.LastWriteTime = File.GetLastWriteTime(fileName)
                Using s As Stream = e.Open()
                    s.Write(bytes, 0, bytes.Length)
                End Using
            End Using
        End Sub

        ' Writes the entry of that name out to destFileName (overwriting it).
        Public Sub Extract(ByVal name As String, ByVal destFileName As String)
            Using z As ZipArchive = _zip.OpenArchive(ZipArchiveMode.Read)
                Dim e As ZipArchiveEntry = z.Entries.FirstOrDefault(Function(x) String.Equals(x.FullName, name, StringComparison.OrdinalIgnoreCase))
                If e Is Nothing Then Throw New FileNotFoundException("No entry " & name)
                Using src As Stream = e.Open(), dst As New FileStream(destFileName, FileMode.Create)
                    src.CopyTo(dst)
                End Using
            End Using
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return ReadEntries().GetEnumerator()
        End Function

        ' The part after the last "\" or "/", so Windows paths give the same name on every system.
        Private Shared Function NameOnly(ByVal path As String) As String
            Return path.Substring(path.LastIndexOfAny({"\"c, "/"c}) + 1)
        End Function
    End Class

End Namespace
