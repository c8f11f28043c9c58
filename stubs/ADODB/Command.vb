Option Strict Off
Option Explicit On

' Stand-in for ADODB.Command, ADODB.Parameters and ADODB.Parameter (ActiveX Data Objects, COM):
' a statement with "?" placeholders, bound by position to the appended parameters.
Public Class Command
    Private ReadOnly _parameters As New Parameters

    Public Property ActiveConnection() As Connection
    Public Property CommandText() As String = ""

    Public ReadOnly Property Parameters() As Parameters
        Get
            Return _parameters
        End Get
    End Property

    Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVariant,
                                    Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput,
                                    Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
        Return New Parameter With {.Type = Type, .Value = Value}
    End Function

    Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByRef Parameters As Object = Nothing,
                            Optional ByVal Options As Integer = -1) As Recordset
        If ActiveConnection Is Nothing Then Throw Connection.Fail("The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
        Dim affected As Integer
        Dim rs = ActiveConnection.Run(CommandText, _parameters.Values(ActiveConnection.Jet), False, affected)
        RecordsAffected = affected
        Return rs
    End Function
End Class

Public Class Parameters
    Private ReadOnly _items As New List(Of Parameter)

    Public Sub Append(ByVal Object1 As Parameter)
        _items.Add(Object1)
    End Sub

    ' The values in SQLite's storage form, in the order of the placeholders.
    Friend Function Values(ByVal jet As Boolean) As List(Of Object)
        Return _items.Select(Function(p) p.StorageValue(jet)).ToList
    End Function
End Class

' CreateParameter's name, direction and size are not kept: the programs pass input values only,
' bound by position.
Public Class Parameter
    Public Property Type() As DataTypeEnum
    Public Property Value() As Object

    Friend Function StorageValue(ByVal jet As Boolean) As Object
        If Type = DataTypeEnum.adVarChar OrElse Type = DataTypeEnum.adVarWChar Then
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
            Return CStr(Value)
        End If
        Return JetSql.ToStorage(Value, "", jet)
    End Function
End Class
