' Stand-in for ADO (ADODB): the enumerations FalconSup uses, with ADO's values.
Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

''' <summary>
''' Only adCmdText is declared here; ADO's enumeration also has adCmdTable, adCmdStoredProc and
''' others.
''' </summary>
Public Enum CommandTypeEnum
    adCmdText = 1
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum

Public Enum ConnectModeEnum
    adModeUnknown = 0
    adModeRead = 1
    adModeReadWrite = 3
End Enum

Public Enum CursorLocationEnum
    adUseServer = 2
    adUseClient = 3
End Enum

Public Enum CursorTypeEnum
    adOpenForwardOnly = 0
    adOpenKeyset = 1
    adOpenStatic = 3
End Enum

Public Enum LockTypeEnum
    adLockReadOnly = 1
    adLockOptimistic = 3
End Enum

Public Enum DataTypeEnum
    adSmallInt = 2
    adInteger = 3
    adSingle = 4
    adDouble = 5
    adBoolean = 11
    adTinyInt = 16
    adBigInt = 20
    adChar = 129
    adNumeric = 131
    adDBDate = 133
    adDBTime = 134
    adDBTimeStamp = 135
    adVarChar = 200
    adLongVarChar = 201
    adVarBinary = 204
    adLongVarBinary = 205
End Enum
