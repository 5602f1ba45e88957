Option Strict Off
Option Explicit On
''' <summary>
''' DBProvider, LogoutOption, DownloadDatabasePath and Fixedpath read the Shell registry key afresh
''' on every Get. Their fields only mirror the last value read or written.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsLoginRequest_NET.clsLoginRequest")> Public Class clsLoginRequest
	
	Private mOperatorName As String
	Private mOperatorPassword As String
	Private mDownloadDatabasePath As String
	Private mFixedPath As String
	Private mStatus As Short
	Private mRetryCount As Short
	Private mSessionId As Integer
	Private mDBprovider As Short
	Private mCommandLIne As String
	
	Public Property CommandLine() As String
		
		Get
			CommandLine = mCommandLIne
		End Get
		Set(ByVal Value As String)
			mCommandLIne = Value
		End Set
	End Property
	
	Public Property LogoutOption() As Short
		Get
			
			Dim BRARANIX_SOFTWARE_CO As String = "2"
			Dim DEFAULT_SOFTWARE_CO As String = "1"
			Dim optionStr As String
			
			Dim o_reg As New SystemUtilityDNET.CRegistry
			o_reg.key = "Software\Honeywell\COMPASS\Shell"
			optionStr = o_reg.GetValue("LogoutOption")
			'UPGRADE_NOTE: Object o_reg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			o_reg = Nothing
			
			'If the value is not there or bad, protect yourself
			If IsNumeric(optionStr) And Len(optionStr) = 1 Then
				LogoutOption = optionStr
				If LogoutOption < 0 Or LogoutOption > 2 Then
					LogoutOption = 1
				End If
			Else
				LogoutOption = 1
			End If
			
		End Get
		
		Set(ByVal Value As Short)
			Dim o_reg As New SystemUtilityDNET.CRegistry
			o_reg.key = "Software\Honeywell\COMPASS\Shell"
			' The value is written unchecked. A stored value outside 0 to 2 reads back as 1.
			Dim rc As Boolean = o_reg.SetValue("LogoutOption", Value)
			'UPGRADE_NOTE: Object o_reg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			o_reg = Nothing
		End Set
	End Property
	
	Public Property DBProvider() As Short
		Get
			Dim o_reg As New SystemUtilityDNET.CRegistry
			o_reg.key = "Software\Honeywell\COMPASS\Shell"
			Dim sProvider As String = o_reg.GetValue("DBProvider")
			' Missing or non-numeric values give 0. A numeric value outside the Short range makes
			' CShort throw OverflowException.
			If IsNumeric(sProvider) Then
				mDBprovider = CShort(sProvider)
			Else
				mDBprovider = 0
			End If
			'UPGRADE_NOTE: Object o_reg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			o_reg = Nothing
			DBProvider = mDBprovider
		End Get

		Set(ByVal Value As Short)
			Dim o_reg As New SystemUtilityDNET.CRegistry
			o_reg.key = "Software\Honeywell\COMPASS\Shell"
			Dim rc As Boolean = o_reg.SetValue("DBProvider", Value)
			'UPGRADE_NOTE: Object o_reg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			o_reg = Nothing
			mDBprovider = Value
		End Set
	End Property
	Public Property RetryCount() As Short
		Get
			RetryCount = mRetryCount
		End Get
		Set(ByVal Value As Short)
			mRetryCount = Value
		End Set
	End Property
	
	''' <summary>
	''' The Integer session id is narrowed here. An id outside -32768 to 32767 throws
	''' OverflowException on Get.
	''' </summary>
	Friend Property Id() As Short
		Get
			Id = CShort(mSessionId)
		End Get
		Set(ByVal Value As Short)
			mSessionId = Value
		End Set
	End Property
	
	Public WriteOnly Property status() As Short
		Set(ByVal Value As Short)
		End Set
	End Property
	'UPGRADE_NOTE: Property "set_OperatorPassword" in class interface changed to a method with the same name. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="7B261E03-55BC-48BC-8274-BCBF6086014B"'
	
	Public Property OperatorName() As String
		'UPGRADE_NOTE: Property Get OperatorName was modified to avoid an ArgumentException. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Get
			OperatorName = mOperatorName
		End Get
		'UPGRADE_NOTE: Property Let OperatorName was upgraded to Property Set. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CD74103C-194E-47DF-AFF5-CB7F0D959359"'
		Set(ByVal Value As String)
			mOperatorName = Value
		End Set
	End Property
	''' <summary>
	''' Reading the password is Friend while setting it is a Public Sub of the same name, so callers
	''' outside the assembly can set it but not read it back.
	''' </summary>
	Friend Function OperatorPassword() As String
		OperatorPassword = mOperatorPassword
	End Function
	
	Public Sub OperatorPassword(ByVal Value As String)
		mOperatorPassword = Value
	End Sub
	
	Public Property DownloadDatabasePath() As String
		Get
			Dim o_reg As New SystemUtilityDNET.CRegistry
			o_reg.key = "Software\Honeywell\COMPASS\Shell"
			mDownloadDatabasePath = o_reg.GetValue("DownloadMDBPath")
			'UPGRADE_NOTE: Object o_reg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			o_reg = Nothing
			DownloadDatabasePath = mDownloadDatabasePath
		End Get
		Set(ByVal Value As String)
			' An empty value is ignored; the registry and the cached field stay unchanged.
			If Len(Value) > 0 Then
				Dim o_reg As New SystemUtilityDNET.CRegistry
				o_reg.key = "Software\Honeywell\COMPASS\Shell"
				Dim rc As Boolean = o_reg.SetValue("DownloadMDBPath", Value)
				'UPGRADE_NOTE: Object o_reg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
				o_reg = Nothing
				mDownloadDatabasePath = Value
			End If
		End Set
	End Property
	
	
	Public Property Fixedpath() As String
		Get
			Dim o_reg As New SystemUtilityDNET.CRegistry
			o_reg.key = "Software\Honeywell\COMPASS\Shell"
			' Get returns the registry value only; the INI file is consulted only when Fixedpath
			' is set.
			mFixedPath = o_reg.GetValue("FIxedMDBPath")
			'UPGRADE_NOTE: Object o_reg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			o_reg = Nothing
			Fixedpath = mFixedPath
		End Get
		Set(ByVal Value As String)
			Dim rc As Short
			Dim reg As SystemUtilityDNET.CRegistry
			Dim str_Ini As New SystemUtilityDNET.clsIniFile
			rc = 0
			' The passed value only has to be non-empty. The path actually stored comes from the
			' INI key database/FixedPath, with "c:\compass\exe" as the default, plus a trailing
			' backslash. For example, "d:\data" is stored as "d:\data\". An empty value writes
			' nothing.
			If Len(Value) > 0 Then
				Value = str_Ini.ini_get("database", "FixedPath", "c:\compass\exe")
				Value = Value & "\"
				reg = New SystemUtilityDNET.CRegistry
				reg.key = "Software\Honeywell\COMPASS\Shell"
				Dim rcResult As Boolean = reg.SetValue("FIxedMDBPath", Value)
				'UPGRADE_NOTE: Object reg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
				reg = Nothing
				mFixedPath = Value
			End If
			'UPGRADE_NOTE: Object str_Ini may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			str_Ini = Nothing
			
		End Set
	End Property
	
  Private Sub Class_Initialize_Renamed()
  End Sub
  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub
End Class
