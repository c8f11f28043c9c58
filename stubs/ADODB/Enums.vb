Option Strict Off
Option Explicit On

' Stand-in for the ADODB type library (ActiveX Data Objects, COM): the enums the programs use,
' with ADO's numeric values, since the code also passes plain numbers (Open(sql, conn, 0, 2)).

Public Enum CursorTypeEnum
    adOpenUnspecified = -1
    adOpenForwardOnly = 0
    adOpenDynamic = 2
    adOpenStatic = 3
End Enum

Public Enum LockTypeEnum
    adLockUnspecified = -1
    adLockReadOnly = 1
    adLockPessimistic = 2
    adLockOptimistic = 3
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

Public Enum EditModeEnum
    adEditNone = 0
    adEditInProgress = 1
    adEditAdd = 2
End Enum

Public Enum CursorLocationEnum
    adUseClient = 3
End Enum

Public Enum CommandTypeEnum
    adCmdUnspecified = -1
End Enum

Public Enum DataTypeEnum
    adSmallInt = 2
    adInteger = 3
    adSingle = 4
    adDouble = 5
    adDate = 7
    adBoolean = 11
    adVariant = 12
    adUnsignedTinyInt = 17
    adBigInt = 20
    adNumeric = 131
    adVarChar = 200
    adVarWChar = 202
    adLongVarBinary = 205
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum
