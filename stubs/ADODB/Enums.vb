' Stand-in for the ADODB COM library: the enumerations its callers use, with ADO's values.
Public Enum CursorLocationEnum
    adUseNone = 1
    adUseServer = 2
    adUseClient = 3
End Enum

Public Enum CursorTypeEnum
    adOpenUnspecified = -1
    adOpenForwardOnly = 0
    adOpenKeyset = 1
    adOpenDynamic = 2
    adOpenStatic = 3
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

Public Enum CommandTypeEnum
    adCmdUnspecified = -1
    adCmdText = 1
    adCmdTable = 2
    adCmdStoredProc = 4
    adCmdUnknown = 8
End Enum

Public Enum DataTypeEnum
    adEmpty = 0
    adSmallInt = 2
    adInteger = 3
    adSingle = 4
    adDouble = 5
    adBoolean = 11
    adDecimal = 14
    adTinyInt = 16
    adUnsignedTinyInt = 17
    adBigInt = 20
    adUnsignedBigInt = 21
    adBinary = 128
    adChar = 129
    adNumeric = 131
    adDBDate = 133
    adDBTime = 134
    adDBTimeStamp = 135
    adVarChar = 200
    adLongVarChar = 201
    adVarWChar = 202
    adVarBinary = 204
    adLongVarBinary = 205
End Enum

Public Enum ParameterDirectionEnum
    adParamUnknown = 0
    adParamInput = 1
    adParamOutput = 2
    adParamInputOutput = 3
    adParamReturnValue = 4
End Enum

Public Enum SchemaEnum
    adSchemaCatalogs = 1
End Enum
