' Provides the form's shared weak-reference list and its cleanup: __ENCAddToList records objects
' without keeping them alive, and Dispose releases the components container before removing the
' form's key from DalnerioMod.fForms.
Imports C1.Win.C1FlexGrid
Imports Newtonsoft.Json

Partial Public Class frmAuswertungen
    Inherits System.Windows.Forms.Form

    Private Shared __ENCList As System.Collections.Generic.List(Of System.WeakReference)

    <DebuggerNonUserCode()>
    Private Shared Sub __ENCAddToList(ByVal value As Object)
        SyncLock __ENCList
            ' Dead references are purged only when the list is full; e.g. with four entries where
            ' entry 1 is dead, entries 2 and 3 slide to slots 1 and 2, leaving index at 3.
            If __ENCList.Count = __ENCList.Capacity Then
                Dim index As Integer = 0
                Dim lastIndex As Integer = __ENCList.Count - 1
                For i As Integer = 0 To lastIndex
                    Dim reference As System.WeakReference = __ENCList(i)
                    If reference.IsAlive Then
                        If i <> index Then
                            __ENCList(index) = __ENCList(i)
                        End If
                        index += 1
                    End If
                Next
                __ENCList.RemoveRange(index, __ENCList.Count - index)
                ' After this, Add grows the list past Count, so the next purge waits until that
                ' larger capacity fills.
                __ENCList.Capacity = __ENCList.Count
            End If
            __ENCList.Add(New System.WeakReference(value))
        End SyncLock
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
        ' Runs whether disposing is True or False.
        If DalnerioMod.fForms.Contains("frmAuswertungen") Then DalnerioMod.fForms.Remove("frmAuswertungen")
    End Sub

End Class
