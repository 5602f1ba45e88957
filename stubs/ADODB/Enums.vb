' Stands in for ADODB (Microsoft ActiveX Data Objects): the enums the code names, with ADO's own values.

Public Enum CursorTypeEnum
    adOpenUnspecified = -1
    adOpenForwardOnly = 0
    adOpenKeyset = 1
    adOpenDynamic = 2
    adOpenStatic = 3
End Enum

Public Enum LockTypeEnum
    adLockUnspecified = -1
    adLockReadOnly = 1
    adLockPessimistic = 2
    adLockOptimistic = 3
    adLockBatchOptimistic = 4
End Enum

Public Enum CursorLocationEnum
    adUseServer = 2
    adUseClient = 3
End Enum

Public Enum CommandTypeEnum
    adCmdUnspecified = -1
    adCmdText = 1
    adCmdTable = 2
    adCmdStoredProc = 4
    adCmdUnknown = 8
    adCmdFile = 256
    adCmdTableDirect = 512
End Enum

Public Enum ExecuteOptionEnum
    adExecuteNoRecords = 128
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

''' <summary>
''' FilterGroupEnum holds only adFilterNone here, while ADO also defines values such as
''' adFilterPendingRecords and adFilterAffectedRecords.
''' </summary>
Public Enum FilterGroupEnum
    adFilterNone = 0
End Enum

Public Enum SearchDirectionEnum
    adSearchBackward = -1
    adSearchForward = 1
End Enum

Public Enum BookmarkEnum
    adBookmarkCurrent = 0
    adBookmarkFirst = 1
    adBookmarkLast = 2
End Enum

Public Enum GetRowsOptionEnum
    adGetRowsRest = -1
End Enum

Public Enum CursorOptionEnum
    adAddNew = &H1000400
    adUpdate = &H1008000
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum

Public Enum EventStatusEnum
    adStatusOK = 1
    adStatusCancel = 4
End Enum

Public Enum FieldAttributeEnum
    adFldUnspecified = -1
    adFldUpdatable = 4
    adFldIsNullable = &H20
    adFldMayBeNull = &H40
End Enum

Public Enum DataTypeEnum
    adEmpty = 0
    adSmallInt = 2
    adInteger = 3
    adSingle = 4
    adDouble = 5
    adCurrency = 6
    adDate = 7
    adBSTR = 8
    adBoolean = 11
    adVariant = 12
    adDecimal = 14
    adUnsignedTinyInt = 17
    adBigInt = 20
    adGUID = 72
    adBinary = 128
    adChar = 129
    adWChar = 130
    adNumeric = 131
    adDBDate = 133
    adDBTimeStamp = 135
    adVarChar = 200
    adLongVarChar = 201
    adVarWChar = 202
    adLongVarWChar = 203
    adVarBinary = 204
    adLongVarBinary = 205
End Enum
