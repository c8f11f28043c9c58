Option Strict Off
Option Explicit On

''' <summary>
''' Entry of the combo boxes: mysShowText is what the list shows, mysData the code behind it.
''' </summary>
Public Class mytxtItem
    Public mysShowText As String
    Public mysData As String

    Public Sub New(ByVal sShowText As String, ByVal sData As String)
        mysShowText = sShowText
        mysData = sData
    End Sub

    Public Overrides Function ToString() As String
        Return mysShowText
    End Function
End Class
