Option Strict Off
Option Explicit On 

''' <summary>
''' Module members can be used throughout PanelServer without the module name.
''' </summary>
Module ErrorCodes

	'=========================================================================================
	' SystemUtility Error Constants
	'
	Public Const ERR_NO_DATABASE_CONNECTION As Short = 516 ' can't connect to a database
	''' <summary>
	''' Unlike the codes, this is a writable field rather than a constant, so it holds Nothing until
	''' something assigns it.
	''' </summary>
	Public ERR_NO_DATABASE_CONNECTION_DESC As String ' Description
	' Return value (really error codes but we use specified return codes for now) from ValidateOperator
	Public Const RET_INVALID_OPERATOR_NAME As Short = 600
	Public Const RET_MAX_RETRIES_EXCEEDED As Short = 601
	Public Const RET_INVALID_PASSWORD As Short = 602
	Public Const RET_INVALID_DOWNLOAD_DATABASE As Short = 603

	'Event Viewer resource strings for Panel Server
	Public Const ERR_NO_SUBSCRIBER_DATA As Short = 700
	Public Const ERR_INVALID_ACCOUNT_ID As Short = 701
	Public Const ERR_DUPLICATE_ACCOUNT As Short = 703
	Public Const ERR_CANNOT_UPDATE_FIELD As Short = 704
	Public Const ERR_CANNOT_UPDATE As Short = 705
	Public Const ERR_COULD_NOT_DELETE_RECORD As Short = 706

End Module
