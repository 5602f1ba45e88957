Option Strict Off
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsLocalOptions_NET.clsLocalOptions")> Public Class clsLocalOptions
	
	Private mCompany_list As String
	
	Private Const C_NORVIBEX As Short = 1
	Private Const C_FIRST_ALERT As Short = 2
	Private Const C_DRAREREX As Short = 3
	Private Const C_BRARANIX As Short = 40
	Private Const C_VARTEC As Short = 20
	Private Const C_FIRST_ALERT_DRAREREX As Short = 54
	
	
	Private Const UNATTENDED_SERVER_TYPE_1 As Short = 0
	Private Const UNATTENDED_SERVER_TYPE_2 As Short = 1
	Private Const UNATTENDED_SERVER_TYPE_3 As Short = 2
	
	''' <summary>
	''' A new clsSite is read on every access, so s4281_text and s5881_text each query it. Any
	''' nonzero flag selects the alternate model labels.
	''' </summary>
	Private ReadOnly Property RF5882_Flag() As Short
		Get
			
			Dim site As New PTServerDNET.clsSite
			RF5882_Flag = site.RF5882_Flag
			'UPGRADE_NOTE: Object site may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			site = Nothing
			
		End Get
		
	End Property
	
	Public ReadOnly Property s4281_text() As String
		Get
			s4281_text = IIf(RF5882_Flag <> 0, "4281CN", "4281")
		End Get
	End Property
	
	Public ReadOnly Property s5881_text() As String
		Get
			s5881_text = IIf(RF5882_Flag <> 0, "5882", "5881")
		End Get
	End Property
	
	'*****************************************************
	' Make a fake recordset so VB6 treats unattended serverids
	' like a combo drop-down box
	'*****************************************************
	Public ReadOnly Property UnattendedServers() As ADODB.Recordset
		Get
			Dim array_of_fields As Object
			Dim str As String
			' make a recordset to hold server ids.
			array_of_fields = New Object() {"UnattendedServerId", "description"}
			Dim str_obj As ADODB.Recordset
			str_obj = New ADODB.Recordset
			' This replaces the recordset created just above. The names in array_of_fields must
			' match the fields that make_UnattendedServers_recordset defines, or AddNew fails.
			str_obj = SessionMain.make_UnattendedServers_recordset
			str_obj.Open()
			' The company list is fetched on first use and then reused. Because an empty string
			' means "not loaded", an empty list from the site is fetched again on every access.
			If mCompany_list = "" Then
				mCompany_list = get_gCompanyList
			End If
			'
			' Norvibex has server type UNATTENDED_SERVER_TYPE_1
			If InStr("," & mCompany_list & ",", "," & C_NORVIBEX & ",") > 0 Then
				If InStr("," & mCompany_list & ",", "," & C_FIRST_ALERT & ",") > 0 Then
					str = "Norvibex" & " / " & "First Alert"
				Else
					str = "Norvibex"
				End If
				
				' Each vendor adds at most one row, always in the order Norvibex, DRAREREX,
				' BRARANIX. With no matching vendor, the caller gets an open but empty recordset.
				str_obj.AddNew(array_of_fields, New Object() {UNATTENDED_SERVER_TYPE_1, str})
				
			End If
			
			'DRAREREX and first alert (only) have server type UNATTENDED_SERVER_TYPE_2
			
			If InStr("," & mCompany_list & ",", "," & C_DRAREREX & ",") > 0 Then
				' This label depends on C_FIRST_ALERT_DRAREREX being in the list, not on
				' C_FIRST_ALERT.
				If InStr("," & mCompany_list & ",", "," & C_FIRST_ALERT_DRAREREX & ",") > 0 Then
					str = "DRAREREX" & " / " & "First Alert"
				Else
					str = "DRAREREX"
				End If
				str_obj.AddNew(array_of_fields, New Object() {UNATTENDED_SERVER_TYPE_2, str})
				
			End If
			
			'BRARANIX has server type UNATTENDED_SERVER_TYPE_3
			
			If InStr("," & mCompany_list & ",", "," & C_BRARANIX & ",") > 0 Then
				str_obj.AddNew(array_of_fields, New Object() {UNATTENDED_SERVER_TYPE_3, "BRARANIX Focus"})
			End If
			
			UnattendedServers = str_obj
			'UPGRADE_NOTE: Object str_obj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			str_obj = Nothing
			
		End Get
	End Property
	Public ReadOnly Property DRAREREXIsActive() As Boolean
		Get
			If mCompany_list = "" Then
				mCompany_list = get_gCompanyList
			End If
			If InStr("," & mCompany_list & ",", "," & C_DRAREREX & ",") <> 0 Then
				DRAREREXIsActive = True
			Else
				DRAREREXIsActive = False
			End If
		End Get
	End Property
	Public ReadOnly Property BRARANIXIsActive() As Boolean
		Get
			If mCompany_list = "" Then
				mCompany_list = get_gCompanyList
			End If
			If InStr("," & mCompany_list & ",", "," & C_BRARANIX & ",") <> 0 Then
				BRARANIXIsActive = True
			Else
				BRARANIXIsActive = False
			End If
		End Get
	End Property

	Public ReadOnly Property VartecIsActive() As Boolean
		Get
			If mCompany_list = "" Then
				mCompany_list = get_gCompanyList
			End If
			If InStr("," & mCompany_list & ",", "," & C_VARTEC & ",") <> 0 Then
				VartecIsActive = True
			Else
				VartecIsActive = False
			End If
		End Get
	End Property

	''' <summary>
	''' Not cached; each read creates a clsProducts and asks it again.
	''' </summary>
	Public ReadOnly Property MaxAcctNumSize() As Short
		Get
			Dim ptDailup As New PTServerDNET.clsProducts
			MaxAcctNumSize = ptDailup.get_MaxAccountSize()
			'UPGRADE_NOTE: Object ptDailup may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			ptDailup = Nothing
		End Get
	End Property
	
  Private Function get_gCompanyList() As String
		Dim ptSite As New PTServerDNET.clsSite
		SessionMain.LogTraceInfo(0, "PTDBServer->clsLocalOptions->get_gCompanyList", "Function Exit")
    get_gCompanyList = ptSite.ActiveCompanies
    'UPGRADE_NOTE: Object ptSite may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
    ptSite = Nothing
		SessionMain.LogTraceInfo(0, "PTDBServer->clsLocalOptions->get_gCompanyList", "Function Exit")
	End Function

  Private Sub Class_Initialize_Renamed()
  End Sub

  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub
End Class
