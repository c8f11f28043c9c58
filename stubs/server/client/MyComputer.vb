Option Strict Off
Option Explicit On

Namespace My

    ' Stand-in for the transfers of My.Computer.Network (Microsoft.VisualBasic.Devices.Network),
    ' compiled into Dalnerio: Mono's runtime builds its progress dialog without its controls, so
    ' every UploadFile/DownloadFile with showUI:=True fails there (NullReferenceException), and its
    ' DownloadFile does not create the target folder as the framework's does. These do the same
    ' transfer with the runtime's own code, without that dialog. Ping and the rest are the
    ' runtime's.
    Partial Friend Class MyComputer
        Private ReadOnly m_Network As New NetworkTransfers

        Public Shadows ReadOnly Property Network() As NetworkTransfers
            Get
                Return m_Network
            End Get
        End Property
    End Class

    Friend Class NetworkTransfers
        Inherits Global.Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String,
                                        ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean,
                                        ByVal onUserCancel As Global.Microsoft.VisualBasic.FileIO.UICancelOption)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(destinationFileName.Replace("\"c, IO.Path.DirectorySeparatorChar)))
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite, onUserCancel)
        End Sub

        Public Shadows Sub UploadFile(ByVal sourceFileName As String, ByVal address As String, ByVal userName As String, ByVal password As String,
                                      ByVal showUI As Boolean, ByVal connectionTimeout As Integer,
                                      ByVal onUserCancel As Global.Microsoft.VisualBasic.FileIO.UICancelOption)
            MyBase.UploadFile(sourceFileName, address, userName, password, False, connectionTimeout, onUserCancel)
        End Sub
    End Class
End Namespace
