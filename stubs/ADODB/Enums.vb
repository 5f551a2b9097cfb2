' Stand-in for the ADODB COM library: the enumerations its callers use, with ADO's values.
Public Enum CursorLocationEnum
    adUseServer = 2
    adUseClient = 3
End Enum

''' <summary>
''' ADO also defines adOpenKeyset, adOpenDynamic and adOpenStatic; this stub has only forward-only.
''' </summary>
Public Enum CursorTypeEnum
    adOpenForwardOnly = 0
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

Public Enum CommandTypeEnum
    adCmdUnspecified = -1
    adCmdText = 1
End Enum

Public Enum DataTypeEnum
    adEmpty = 0
    adSmallInt = 2
    adInteger = 3
    adSingle = 4
    adDouble = 5
    adBoolean = 11
    adTinyInt = 16
    adUnsignedTinyInt = 17
    adBigInt = 20
    adUnsignedBigInt = 21
    adChar = 129
    adNumeric = 131
    adDBTimeStamp = 135
    adVarChar = 200
    adVarWChar = 202
    adVarBinary = 204
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum

Public Enum SchemaEnum
    adSchemaCatalogs = 1
End Enum
