' Exposes station-level settings, lookups and maintenance operations to COM callers by forwarding
' each call to database-layer objects from DBPanelServerDNET. Most members lazily create a
' DBStation, DBSubscriber, DBHistory or DBSiteDetails on first use and keep it in a field, so
' later calls on the same clsStation reuse that instance. The subscriber loaders,
' LoadImportSourceDefinitions, UserDefinedFieldCaptions and OperatorsList instead build a fresh
' object on every call. Most write operations surround the forwarded call with entry, parameter
' and exit trace lines, and the conflict-count functions also log failures before raising them
' again. The constructor prepares localization before any member can run.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' The ProgId gives COM clients a fixed name for creating this class, so changing it changes how
''' existing clients locate the object.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsStation_NET.clsStation")> Public Class clsStation
	
	''' <summary>
	''' Shared DBStation behind most members. It is created on demand by whichever member runs first
	''' and then kept for the object's lifetime. WithEvents lets this class declare handlers for the
	''' events it raises.
	''' </summary>
	Private WithEvents mDBStation As DBPanelServerDNET.DBStation
	''' <summary>
	''' Created only by PurgeAllAccountHistory. CountSubscribers sets it back to Nothing, so the
	''' next purge builds a new DBHistory.
	''' </summary>
	Private mDBHistory As DBPanelServerDNET.DBHistory
	''' <summary>
	''' Backs MarkForDeletion, RestoreDeletedAccount and PurgeDeletedAccount. It is created by the
	''' first of them to be called.
	''' </summary>
	Private mDBSubscriber As DBPanelServerDNET.DBSubscriber

	'Piranha Porting Project
	Private mDBSiteDetails As DBPanelServerDNET.DBSiteDetails
	'Piranha Porting Project
	
	Private Structure stationProps
		''' <summary>
		''' Fixed-width layout: seven 8-character identifier fields, followed by two 25-character
		''' captions. The MarshalAs attributes make each field an inline character array of exactly
		''' that size when marshalled, and VBFixedString keeps the same widths for VB file I/O.
		''' </summary>
		<VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public CSID() As Char
		<VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public AltCSID_2() As Char
		<VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public AltCSID_3() As Char
		<VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public AltCSID_4() As Char
		<VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public AltCSID_5() As Char
		<VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public AltCSID_6() As Char
		<VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public AltCSID_7() As Char
		''' <summary>
		''' The caption fields are 25 characters wide, which is wider than the 8-character
		''' identifier fields above.
		''' </summary>
		<VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> Public UserDefinedField_1_Caption() As Char
		<VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> Public UserDefinedField_2_Caption() As Char
	End Structure

	''' <summary>
	''' Read-only pass-through to DBStation.SecurityLevel. It creates the shared DBStation first if
	''' no earlier member has done so.
	''' </summary>
	Public ReadOnly Property SecurityLevel() As Short
		Get
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			SecurityLevel = mDBStation.SecurityLevel
		End Get
	End Property
	
	''' <summary>
	''' Total of two separate DBStation counts rather than a single query.
	''' </summary>
	Public ReadOnly Property CountSubscribers() As Integer
		Get
			Dim resCs As Integer
			Dim resSites As Integer
			
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' The arguments 1 and 0 are passed exactly as written to the two count calls. Example:
			' if CountSubscribers(1) returns 40 and CountSites(0) returns 5, the property returns
			' 45.
			resCs = mDBStation.CountSubscribers(1)
			resSites = mDBStation.CountSites(0)
			
			CountSubscribers = resCs + resSites
			
			' Releasing the cached DBHistory here means any later PurgeAllAccountHistory on this
			' object starts with a newly created one.
			If Not mDBHistory Is Nothing Then
				mDBHistory = Nothing
			End If
		End Get
	End Property
	
	''' <summary>
	''' As the class's Default property, it can be read as obj(panel_id, phone_number) without
	''' naming it. The panel_id and number are passed unchanged to DBStation.
	''' </summary>
	Default Public ReadOnly Property PhoneNumberInUse(ByVal panel_id As Integer, ByVal phone_number As String) As Short
		Get
			Dim result As Short
			
			' The caller always gets the value DBStation returns: either the assignment below
			' runs, or the exception leaves the getter and no value is returned.
			result = - 1
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			result = mDBStation.PhoneNumberInUse(panel_id, phone_number)
			
			PhoneNumberInUse = result
		End Get
	End Property
	
	''' <summary>
	''' Same pattern as PhoneNumberInUse, but it asks DBStation.GSMPhoneNo_InUse and is not the
	''' default member.
	''' </summary>
	Public ReadOnly Property GSMPhoneNo_InUse(ByVal panel_id As Integer, ByVal phone_number As String) As Short
		Get
			Dim result As Short
			
			result = - 1
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			result = mDBStation.GSMPhoneNo_InUse(panel_id, phone_number)
			
			GSMPhoneNo_InUse = result
		End Get
	End Property
	
	'Check to see if SIM_ICCID is in use by another station
	Public ReadOnly Property SIM_ICCID_InUse(ByVal panel_id As Integer, ByVal SIMICCID As String) As Short
		Get
			Dim result As Short
			
			result = - 1
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' The DBStation member here is spelled SIMICCID_InUse, which differs from this
			' property's name.
			result = mDBStation.SIMICCID_InUse(panel_id, SIMICCID)
			
			SIM_ICCID_InUse = result
		End Get
	End Property
	
	'Chrome - Feb2012
	'Validates if the Master/Slave Phone is in use for the ReceiverGroup
	Public ReadOnly Property ReceiverGroupPhoneNumberInUse(ByVal ReceiverGroupId As Integer, ByVal CS_Phone As String) As Short
		Get
			' Lazy creation of the shared DBStation, the same as in every other member that uses
			' mDBStation.
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' The result is passed through as a Short with no local interpretation; what its
			' values mean comes from DBStation.
			Dim res As Short = mDBStation.ReceiverGroupPhoneNumberInUse(ReceiverGroupId, CS_Phone)
			ReceiverGroupPhoneNumberInUse = res
		End Get
	End Property
	
	'Chrome - Feb2012
	'Validates if the ReceiverGroup is in use for the ReceiverGroup
	Public ReadOnly Property ReceiverGroupInUse(ByVal ReceiverGroupId As Integer, ByVal RecGrp As String) As Short
		Get
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' Arguments are forwarded in the same order, group id first, then the group text.
			Dim res As Short = mDBStation.ReceiverGroupInUse(ReceiverGroupId, RecGrp)
			ReceiverGroupInUse = res
		End Get
	End Property
	
	'Check to see if IPAddress is in use
	Public ReadOnly Property ComputerIPAddrInUse(ByVal ComputerIPID As Integer, ByVal IPAddress As String) As Short
		Get
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' The id and address go straight to DBStation.ComputerIPAddrInUse; no format check is
			' made here.
			Dim res As Short = mDBStation.ComputerIPAddrInUse(ComputerIPID, IPAddress)
			ComputerIPAddrInUse = res
		End Get
	End Property
	
	'Check to see if Device Is in use
	Public ReadOnly Property ComputerDeviceInUse(ByVal ComputerIPID As Integer, ByVal Device As String) As Short
		Get
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' Same forwarding shape as ComputerIPAddrInUse, but it checks the device string
			' instead.
			Dim res As Short = mDBStation.ComputerDeviceInUse(ComputerIPID, Device)
			ComputerDeviceInUse = res
		End Get
	End Property
	
	''' <summary>
	''' Returns the recordset from DBStation.ReceiverGroups_With_Sec, not from a member named
	''' ReceiverGroups.
	''' </summary>
	Public ReadOnly Property ReceiverGroups() As ADODB.Recordset
		Get
			Dim temp As ADODB.Recordset
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' The recordset created here is replaced by the next assignment, so what the caller
			' receives is always DBStation's object.
			temp = New ADODB.Recordset
			temp = mDBStation.ReceiverGroups_With_Sec
			
			ReceiverGroups = temp
			' Clearing temp drops only the local reference. The recordset already assigned to
			' ReceiverGroups still reaches the caller.
			If Not temp Is Nothing Then
				temp = Nothing
			End If
		End Get
	End Property
	
	Public ReadOnly Property CompterIPList() As ADODB.Recordset
		Get
			Dim temp As ADODB.Recordset
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' As in ReceiverGroups, the result is DBStation.CompterIPList's recordset, and
			' clearing temp afterwards does not affect it.
			temp = New ADODB.Recordset
			temp = mDBStation.CompterIPList
			
			CompterIPList = temp
			If Not temp Is Nothing Then
				temp = Nothing
			End If
		End Get
	End Property
	
	Public ReadOnly Property Detail() As ADODB.Recordset
		Get
			' Any error jumps to the handler, which raises the same number, source and description
			' again. Callers therefore see the original error, coming from this property.
			On Error GoTo Error_Renamed
			
			Dim temp As ADODB.Recordset
			temp = New ADODB.Recordset
			
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' DBStation.Detail supplies the recordset. It is returned as-is and is the same object
			' UpdateDetail expects back after edits.
			temp = mDBStation.Detail
			
			Detail = temp
			temp = Nothing
			
			Exit Property
Error_Renamed: 
			Err.Raise(Err.Number, Err.Source, Err.Description)
		End Get
	End Property
	
	Public ReadOnly Property Detail_Corp() As ADODB.Recordset
		Get
			' Same error handling as Detail: failures are raised again unchanged, with no logging.
			On Error GoTo Error_Renamed
			Dim temp As ADODB.Recordset
			temp = New ADODB.Recordset
			
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			' The recordset pairs with UpdateDetail_Corp in the same way that Detail pairs with
			' UpdateDetail.
			temp = mDBStation.Detail_Corp
			
			Detail_Corp = temp
			temp = Nothing
			
			Exit Property
Error_Renamed: 
			Err.Raise(Err.Number, Err.Source, Err.Description)
		End Get
	End Property
	
	''' <summary>
	''' The Class_Renamed name mirrors DBStation.Class_Renamed. It has no error handler, so failures
	''' go straight to the caller.
	''' </summary>
	Public ReadOnly Property Class_Renamed() As ADODB.Recordset
		Get
			Dim temp As ADODB.Recordset
			temp = New ADODB.Recordset
			
			If mDBStation Is Nothing Then
				mDBStation = New DBPanelServerDNET.DBStation
			End If
			
			temp = mDBStation.Class_Renamed
			
			Class_Renamed = temp
			temp = Nothing
		End Get
	End Property
	
	''' <summary>
	''' Uses a new DBOperator on each read rather than a cached field, so nothing is kept between
	''' calls.
	''' </summary>
	Public ReadOnly Property OperatorsList() As ADODB.Recordset
		Get
			Dim objOperator As DBPanelServerDNET.DBOperator
			Dim retOperators As ADODB.Recordset
			Dim operators As ADODB.Recordset
			
			operators = New ADODB.Recordset
			objOperator = New DBPanelServerDNET.DBOperator
			If Not objOperator Is Nothing Then
				' The recordset from AllOperators passes through retOperators to the caller.
				' Setting operators to Nothing afterwards removes only the local reference.
				operators = objOperator.AllOperators()
				objOperator = Nothing
				retOperators = operators
			End If
			operators = Nothing
			OperatorsList = retOperators
		End Get
	End Property
	
	''' <summary>
	''' Builds a separate DBStation for each read instead of using mDBStation, so the shared
	''' instance is never created here.
	''' </summary>
	Public ReadOnly Property UserDefinedFieldCaptions() As String()
		Get
			
			Dim thestationProps As DBPanelServerDNET.DBStation
			Dim ary(2) As String
			
			' thestationProps is a fresh local and is still Nothing at this check, so a new
			' DBStation is created on every read.
			If thestationProps Is Nothing Then
				thestationProps = New DBPanelServerDNET.DBStation
			End If
			' The array returned by DBStation replaces the three-slot array declared above, so the
			' length the caller sees is the one DBStation returns.
			ary = VB6.CopyArray(thestationProps.UserDefinedFieldCaptions)
			' A second copy is returned, so callers cannot change the array held in ary.
			UserDefinedFieldCaptions = VB6.CopyArray(ary)
			If Not thestationProps Is Nothing Then
				thestationProps = Nothing
			End If
		End Get
	End Property
	
	''' <summary>
	''' Soft delete through DBSubscriber. The count or status it returns is passed through
	''' unchanged.
	''' </summary>
	Public Function MarkForDeletion(ByVal account_id As Integer) As Integer
		If mDBSubscriber Is Nothing Then
			mDBSubscriber = New DBPanelServerDNET.DBSubscriber
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->MarkForDeletion", "Function Entry")
		
		LogTraceInfo(0, "CompassStationServer->clsStation->MarkForDeletion", "account_id=" & account_id)
		' The extra parentheses pass a copy of account_id, so even a ByRef parameter on
		' DBSubscriber cannot write back through this call.
		MarkForDeletion = mDBSubscriber.MarkForDeletion((account_id))
		
		LogTraceInfo(0, "CompassStationServer->clsStation->MarkForDeletion", "Function Exit")
	End Function
	
	
	''' <summary>
	''' Reverses MarkForDeletion through the same cached DBSubscriber.
	''' </summary>
	Public Function RestoreDeletedAccount(ByVal account_id As Integer) As Integer
		If mDBSubscriber Is Nothing Then
			mDBSubscriber = New DBPanelServerDNET.DBSubscriber
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->RestoreDeletedAccount", "Function Entry")
		
		LogTraceInfo(0, "CompassStationServer->clsStation->RestoreDeletedAccount", "account_id=" & account_id)
		RestoreDeletedAccount = mDBSubscriber.RestoreDeletedAccount((account_id))
		
		LogTraceInfo(0, "CompassStationServer->clsStation->RestoreDeletedAccount", "Function Exit")
	End Function
	
	'Piranha
	Public Function MarkForDeletionInPiranha(ByVal account_id As Integer) As Integer
		' DBSiteDetails is created on first use and shared by the three functions that use it.
		If mDBSiteDetails Is Nothing Then
			mDBSiteDetails = New DBPanelServerDNET.DBSiteDetails
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->MarkForDeletionInPiranha", "Function Entry")
		
		LogTraceInfo(0, "CompassStationServer->clsStation->MarkForDeletionInPiranha", "account_id=" & account_id)
		
		' Calls DBSiteDetails.MarkForDeletion, not DBSubscriber's, so the deletion is recorded
		' through the site-details object.
		MarkForDeletionInPiranha = mDBSiteDetails.MarkForDeletion((account_id))
		
		LogTraceInfo(0, "CompassStationServer->clsStation->MarkForDeletion", "Function Entry")
	End Function
	
	
	''' <summary>
	''' Reverses MarkForDeletionInPiranha through the same cached DBSiteDetails.
	''' </summary>
	Public Function RestoreDeletedAccountInPiranha(ByVal account_id As Integer) As Integer
		If mDBSiteDetails Is Nothing Then
			mDBSiteDetails = New DBPanelServerDNET.DBSiteDetails
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->RestoreDeletedAccountInPiranha", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->RestoreDeletedAccountInPiranha", "account_id=" & account_id)
		RestoreDeletedAccountInPiranha = mDBSiteDetails.RestoreDeletedAccount((account_id))
		LogTraceInfo(0, "CompassStationServer->clsStation->RestoreDeletedAccountInPiranha", "Function Exit")
	End Function
	'Piranha
	
	Public Function PurgeDeletedAccount(ByVal account_id As Integer) As Integer
		' The purge goes through DBSubscriber. Whether the account must be marked first is left to
		' that object, since no check is made here.
		If mDBSubscriber Is Nothing Then
			mDBSubscriber = New DBPanelServerDNET.DBSubscriber
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->PurgeDeletedAccount", "Function Entry")
		
		LogTraceInfo(0, "CompassStationServer->clsStation->PurgeDeletedAccount", "account_id=" & account_id)
		PurgeDeletedAccount = mDBSubscriber.PurgeDeletedAccount((account_id))
		
		LogTraceInfo(0, "CompassStationServer->clsStation->PurgeDeletedAccount", "Function Exit")
	End Function
	
	
	'Piranha
	Public Function PurgeDeletedAccountPiranha(ByVal account_id As Integer) As Integer
		' The purge goes through DBSiteDetails, in parallel with PurgeDeletedAccount's
		' DBSubscriber call.
		If mDBSiteDetails Is Nothing Then
			mDBSiteDetails = New DBPanelServerDNET.DBSiteDetails
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->PurgeDeletedAccountPiranha", "Function Entry")
		
		LogTraceInfo(0, "CompassStationServer->clsStation->PurgeDeletedAccountPiranha", "account_id=" & account_id)
		PurgeDeletedAccountPiranha = mDBSiteDetails.PurgeDeletedAccount((account_id))
		
		LogTraceInfo(0, "CompassStationServer->clsStation->PurgeDeletedAccountPiranha", "Function Exit")
	End Function
	'Piranha
	
	
	Public Function PurgeAllAccountHistory(ByVal date_gate As Double) As Integer
		
		' Creates the DBHistory on first use. It may have been cleared by CountSubscribers since
		' the last purge.
		If mDBHistory Is Nothing Then
			mDBHistory = New DBPanelServerDNET.DBHistory
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->PurgeAllAccountHistory", "Function Entry")
		' date_gate is a Double and is logged through normal string concatenation, so the trace
		' shows its numeric form.
		LogTraceInfo(0, "CompassStationServer->clsStation->PurgeAllAccountHistory", "date_gate=" & date_gate)
		' The Double is passed unchanged to DBHistory, which decides which history rows fall
		' before it.
		PurgeAllAccountHistory = mDBHistory.PurgeAllAccountHistory(date_gate)
		LogTraceInfo(0, "CompassStationServer->clsStation->PurgeAllAccountHistory", "Function Exit")
	End Function
	
	
	
	''' <summary>
	''' Renames a receiver group everywhere through DBStation. The two names are logged before the
	''' call, so a failed rename still leaves them in the trace.
	''' </summary>
	Public Function GloballyRenameReceiverGroup(ByVal old_receiver As String, ByVal new_receiver As String) As Integer
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameReceiverGroup", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameReceiverGroup", "old_receiver=" & old_receiver)
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameReceiverGroup", "new_receiver=" & new_receiver)
		' No conflict check runs here. CountReceiverGroupConflicts and
		' CountReceiverGroupNOConflicts are separate calls the caller can make first.
		Dim GGResults As Integer = mDBStation.GloballyRenameReceiverGroup(old_receiver, new_receiver)
		GloballyRenameReceiverGroup = GGResults
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameReceiverGroup", "Function Exit")
		
	End Function
	
	''' <summary>
	''' Computer IP counterpart of GloballyRenameReceiverGroup, with the same logging and
	''' pass-through result.
	''' </summary>
	Public Function GloballyRenameComputerIP(ByVal old_ComputerIP As String, ByVal new_ComputerIP As String) As Integer
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameComputerIP", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameComputerIP", "old_ComputerIP=" & old_ComputerIP)
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameComputerIP", "new_ComputerIP=" & new_ComputerIP)
		Dim GGResults As Integer = mDBStation.GloballyRenameComputerIP(old_ComputerIP, new_ComputerIP)
		GloballyRenameComputerIP = GGResults
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameComputerIP", "Function Exit")
		
	End Function
	
	
	'Chrome - Feb2012
	Public Function AddNewReceiverGroup(ByRef Receiver_Group As String, ByRef CS_Phone As String) As Integer
		' Both arguments are ByRef, so any value DBStation writes back to them reaches the
		' caller's variables.
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameComputerIP", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameComputerIP", "Receiver_Group=" & Receiver_Group)
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameComputerIP", "CS_Phone=" & CS_Phone)
		Dim GGResults As Integer = mDBStation.AddNewReceiverGroup(Receiver_Group, CS_Phone)
		AddNewReceiverGroup = GGResults
		LogTraceInfo(0, "CompassStationServer->clsStation->GloballyRenameComputerIP", "Function Exit")
		
	End Function
	
	'Chrome - Feb2012
	Public Function AddNewCompterIP(ByRef CompterIP As String, ByRef IPAddress As String) As Integer
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->AddNewCompterIP", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->AddNewCompterIP", "CompterIP=" & CompterIP)
		LogTraceInfo(0, "CompassStationServer->clsStation->AddNewCompterIP", "IPAddress=" & IPAddress)
		' Both strings are forwarded ByRef to DBStation.AddNewCompterIP.
		Dim GGResults As Integer = mDBStation.AddNewCompterIP(CompterIP, IPAddress)
		AddNewCompterIP = GGResults
		LogTraceInfo(0, "CompassStationServer->clsStation->AddNewCompterIP", "Function Exit")
		
	End Function
	
	'Chrome - Feb2012
	Public Function UpdateReceiverGroup(ByVal ReceiverGroupId As Integer, ByRef Receiver_Group As String, ByRef CS_Phone As String) As Integer
		' Updates the group identified by ReceiverGroupId. The two text values are ByRef and may
		' come back changed by DBStation.
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateReceiverGroup", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateReceiverGroup", "ReceiverGroupId=" & ReceiverGroupId)
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateReceiverGroup", "Receiver_Group=" & Receiver_Group)
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateReceiverGroup", "CS_Phone=" & CS_Phone)
		Dim GGResults As Integer = mDBStation.UpdateReceiverGroup(ReceiverGroupId, Receiver_Group, CS_Phone)
		UpdateReceiverGroup = GGResults
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateReceiverGroup", "Function Exit")
		
	End Function
	
	'Chrome - Feb2012
	Public Function UpdateCompterIP(ByVal CompterIPID As Integer, ByRef CompterIP As String, ByRef IPAddress As String) As Integer
		' Same shape as UpdateReceiverGroup, applied to a computer IP entry.
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateCompterIP", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateCompterIP", "CompterIPID=" & CompterIPID)
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateCompterIP", "CompterIP=" & CompterIP)
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateCompterIP", "IPAddress=" & IPAddress)
		Dim GGResults As Integer = mDBStation.UpdateCompterIP(CompterIPID, CompterIP, IPAddress)
		UpdateCompterIP = GGResults
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateCompterIP", "Function Exit")
		
	End Function
	
	'Chrome - Feb2012
	Public Function DeleteReceiverGroup(ByVal ReceiverGroupId As Integer) As Short
		' The delete result is a Short, unlike the Integer returned by the add and update
		' functions.
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->DeleteReceiverGroup", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->DeleteReceiverGroup", "ReceiverGroupId=" & ReceiverGroupId)
		Dim Res As Short = mDBStation.DeleteReceiverGroup(ReceiverGroupId)
		DeleteReceiverGroup = Res
		LogTraceInfo(0, "CompassStationServer->clsStation->DeleteReceiverGroup", "Function Exit")
	End Function
	
	'Chrome - Feb2012
	Public Function DeleteCompterIP(ByVal ComputerIPID As Integer) As Short
		' Deletes by ComputerIPID through the shared DBStation and returns DBStation's Short
		' result.
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->DeleteCompterIP", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->DeleteCompterIP", "ComputerIPID=" & ComputerIPID)
		Dim Res As Short = mDBStation.DeleteCompterIP(ComputerIPID)
		DeleteCompterIP = Res
		LogTraceInfo(0, "CompassStationServer->clsStation->DeleteCompterIP", "Function Exit")
	End Function
	
	
	'  from dbsubscriber, checks to see if we will create a conflict
	Public Function CountReceiverGroupNOConflicts(ByVal old_receiver As String, ByVal new_receiver As String) As Short
		' On failure the handler below logs the error and then raises it again, so the Exit trace
		' line is written only on success.
		On Error GoTo Error_Handler
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->CountReceiverGroupNOConflicts", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->CountReceiverGroupNOConflicts", "old_receiver=" & old_receiver)
		LogTraceInfo(0, "CompassStationServer->clsStation->CountReceiverGroupNOConflicts", "new_receiver=" & new_receiver)
		' The function returns Short, and Option Strict Off lets DBStation's value be narrowed
		' implicitly. A value outside the Short range raises an overflow error, which the handler
		' logs and raises.
		CountReceiverGroupNOConflicts = mDBStation.CountReceiverGroupNOConflicts(old_receiver, new_receiver)
GoHere: 
		LogTraceInfo(0, "CompassStationServer->clsStation->CountReceiverGroupNOConflicts", "Function Exit")
		Exit Function
Error_Handler: 
		' The error description and number are logged before they are raised again, because
		' Err.Raise leaves the function at once.
		LogTraceError(0, "CompassStationServer->clsStation->CountReceiverGroupNOConflicts", Err.Description, Err.Number)
		
		Select Case Err.Number
			
			Case Else
				' The -1 is set before Err.Raise, but raising from inside the handler passes the
				' error to the caller, so the function returns no value.
				CountReceiverGroupNOConflicts = -1
				Err.Raise(Err.Number, Err.Source, Err.Description)
				Resume GoHere
				Resume 
				
		End Select
	End Function
	
	Public Function CountComputerIPNOConflicts(ByVal old_ComputerIP As String, ByVal new_ComputerIP As String) As Short
		' Same error path as CountReceiverGroupNOConflicts: the error is logged and then raised
		' again to the caller.
		On Error GoTo Error_Handler
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->CountComputerIPNOConflicts", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->CountComputerIPNOConflicts", "old_ComputerIP=" & old_ComputerIP)
		LogTraceInfo(0, "CompassStationServer->clsStation->CountComputerIPNOConflicts", "new_ComputerIP=" & new_ComputerIP)
		' Narrowed to Short under Option Strict Off in the same way as the receiver-group version.
		CountComputerIPNOConflicts = mDBStation.CountComputerIPNOConflicts(old_ComputerIP, new_ComputerIP)
GoHere: 
		LogTraceInfo(0, "CompassStationServer->clsStation->CountComputerIPNOConflicts", "Function Exit")
		Exit Function
Error_Handler: 
		LogTraceError(0, "CompassStationServer->clsStation->CountComputerIPNOConflicts", Err.Description, Err.Number)
		
		Select Case Err.Number
			
			Case Else
				CountComputerIPNOConflicts = -1
				' The error number, source and description are passed on unchanged.
				Err.Raise(Err.Number, Err.Source, Err.Description)
				Resume GoHere
				Resume 
				
		End Select
	End Function
	
	
	''' <summary>
	''' Unlike the NO variant, this returns an Integer, so DBStation's count is not narrowed.
	''' </summary>
	Public Function CountReceiverGroupConflicts(ByVal old_receiver As String, ByVal new_receiver As String) As Integer
		On Error GoTo Error_Handler
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->CountReceiverGroupConflicts", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->CountReceiverGroupConflicts", "old_receiver=" & old_receiver)
		LogTraceInfo(0, "CompassStationServer->clsStation->CountReceiverGroupConflicts", "new_receiver=" & new_receiver)
		' Forwarded to DBStation.CountReceiverGroupConflicts. Any error follows the log-and-raise
		' path below.
		CountReceiverGroupConflicts = mDBStation.CountReceiverGroupConflicts(old_receiver, new_receiver)
GoHere: 
		LogTraceInfo(0, "CompassStationServer->clsStation->CountReceiverGroupConflicts", "Function Exit")
		Exit Function
Error_Handler: 
		LogTraceError(0, "CompassStationServer->clsStation->CountReceiverGroupConflicts", Err.Description, Err.Number)
		
		Select Case Err.Number
			
			Case Else
				CountReceiverGroupConflicts = -1
				Err.Raise(Err.Number, Err.Source, Err.Description)
				Resume GoHere
				Resume 
				
		End Select
	End Function
	
	'   from  dbsubscriber, checks to see if we will create a conflict
	Public Function CountComputerIPConflicts(ByVal old_ComputerIP As String, ByVal new_ComputerIP As String) As Integer
		' Integer-returning conflict count for computer IP renames, with the same log-and-raise
		' error path.
		On Error GoTo Error_Handler
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->CountComputerIPConflicts", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->CountComputerIPConflicts", "old_ComputerIP=" & old_ComputerIP)
		LogTraceInfo(0, "CompassStationServer->clsStation->CountComputerIPConflicts", "new_ComputerIP=" & new_ComputerIP)
		CountComputerIPConflicts = mDBStation.CountComputerIPConflicts(old_ComputerIP, new_ComputerIP)
GoHere: 
		LogTraceInfo(0, "CompassStationServer->clsStation->CountComputerIPConflicts", "Function Exit")
		Exit Function
Error_Handler: 
		LogTraceError(0, "CompassStationServer->clsStation->CountComputerIPConflicts", Err.Description, Err.Number)
		
		Select Case Err.Number
			
			Case Else
				CountComputerIPConflicts = -1
				Err.Raise(Err.Number, Err.Source, Err.Description)
				Resume GoHere
				Resume 
				
		End Select
	End Function
	
	''' <summary>
	''' Runs from the constructor. InitLocalizer must come before SetI8NModule, which selects the
	''' module name that localized text for this server is resolved under.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		Internationalization.InitLocalizer()
		Internationalization.SetI8NModule("Shell32", "CompassStationServer")
	End Sub
	
	''' <summary>
	''' Calling Class_Initialize_Renamed here sets up localization before any property or method of
	''' the new instance can run.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub mDBStation_ValidationError(ByRef ErrorCode As Short, ByRef msg As String)
	End Sub
	
	''' <summary>
	''' Deletes a class entry by id through DBStation and returns its Integer result.
	''' </summary>
	Public Function deleteClass(ByVal classId As Integer) As Integer
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->deleteClass", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->deleteClass", "classId=" & classId)
		deleteClass = mDBStation.DeleteClass(classId)
		LogTraceInfo(0, "CompassStationServer->clsStation->deleteClass", "Function Exit")
	End Function
	
	''' <summary>
	''' The new class text is logged in full before it is passed to DBStation.AddNewClass.
	''' </summary>
	Public Function AddNewClass(ByVal newclassText As String) As Integer
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->AddNewClass", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->AddNewClass", "newclassText=" & newclassText)
		AddNewClass = mDBStation.AddNewClass(newclassText)
		LogTraceInfo(0, "CompassStationServer->clsStation->AddNewClass", "Function Exit")
	End Function
	
	''' <summary>
	''' Takes no arguments. What the new station contains is decided by DBStation.AddNewStation.
	''' </summary>
	Public Function AddNewStation() As Integer
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->AddNewStation", "Function Entry")
		AddNewStation = mDBStation.AddNewStation
		LogTraceInfo(0, "CompassStationServer->clsStation->AddNewStation", "Function Exit")
	End Function
	
	''' <summary>
	''' class_id is an untyped Object, so under Option Strict Off any conversion happens at run time
	''' when DBStation receives it.
	''' </summary>
	Public Function UpdateClass(ByVal class_id As Object, ByVal newclassText As String) As Short
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateClass", "Function Entry")
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateClass", "class_id=" & class_id)
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateClass", "newclassText=" & newclassText)
		' Putting class_id in parentheses passes a temporary copy, so DBStation cannot replace the
		' caller's object through a ByRef parameter.
		UpdateClass = mDBStation.UpdateClass((class_id), newclassText)
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateClass", "Function Entry")
	End Function
	
	''' <summary>
	''' Takes the recordset ByRef, normally one read from Detail and then edited.
	''' DBStation.UpdateDetail writes it back and could also replace the caller's reference.
	''' </summary>
	Public Function UpdateDetail(ByRef RecStation As ADODB.Recordset) As Short
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateDetail", "Function Entry")
		UpdateDetail = mDBStation.UpdateDetail(RecStation)
        LogTraceInfo(0, "CompassStationServer->clsStation->UpdateDetail", "Function Exit")
	End Function
	
	''' <summary>
	''' Corporate counterpart of UpdateDetail, intended for recordsets from Detail_Corp.
	''' </summary>
	Public Function UpdateDetail_Corp(ByRef RecStation As ADODB.Recordset) As Short
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		
		LogTraceInfo(0, "CompassStationServer->clsStation->UpdateDetail_Corp", "Function Entry")
		UpdateDetail_Corp = mDBStation.UpdateDetail_Corp(RecStation)
        LogTraceInfo(0, "CompassStationServer->clsStation->UpdateDetail_Corp", "Function Exit")
	End Function
	
	''' <summary>
	''' Uses a throwaway DBStation for each call and returns its AllImportSourceDefinitions
	''' recordset unchanged.
	''' </summary>
	Function LoadImportSourceDefinitions() As ADODB.Recordset
		
		Dim thestationProps As DBPanelServerDNET.DBStation
		Dim AllImportSrcDefs As ADODB.Recordset
		thestationProps = New DBPanelServerDNET.DBStation
		AllImportSrcDefs = New ADODB.Recordset
		AllImportSrcDefs = thestationProps.AllImportSourceDefinitions
		LoadImportSourceDefinitions = AllImportSrcDefs
		' Clearing both locals does not release the recordset, because the caller still holds it
		' through the return value.
		AllImportSrcDefs = Nothing
		thestationProps = Nothing
	End Function
	
	
	''' <summary>
	''' On any exception this logs the error and raises it again to the caller.
	''' </summary>
	Public Function LoadSubscribers(ByVal index As Short, ByRef rcvr As String, ByRef Begin As String, ByRef ptrid_list() As Integer, ByVal SubscriberStatus As Short, ByRef nPageNo As Short) As ADODB.Recordset
        ' Uses its own DBStation rather than mDBStation, so the loaders never create or change the
        ' shared instance.
        Try
            Dim thestationProps As DBPanelServerDNET.DBStation
            Dim AllAccountsFiltered As ADODB.Recordset
            thestationProps = New DBPanelServerDNET.DBStation
            AllAccountsFiltered = New ADODB.Recordset
            ' The ByRef arguments rcvr, Begin, ptrid_list and nPageNo are forwarded ByRef, so any
            ' adjustment DBStation makes, such as to the page number, reaches the caller.
            AllAccountsFiltered = thestationProps.AllSubscribers(index, rcvr, Begin, ptrid_list, SubscriberStatus, nPageNo)
            LoadSubscribers = AllAccountsFiltered
            ' Dropping the local reference does not affect the recordset already assigned to
            ' LoadSubscribers, so the caller gets the same result whether blnPriroza is True or
            ' False.
            If blnPriroza = False Then
                AllAccountsFiltered = Nothing
            End If
        Catch ex As Exception
            ' Err.Number is logged next to the exception's message and can hold a value left by
            ' earlier code. The message is the reliable part of this log line.
            LogTraceError(0, "CompassStationServer->clsStation->LoadSubscribers", ex.Message, Err.Number)
            Throw
        End Try
	End Function

    ''' <summary>
    ''' On an exception, recordsCount keeps whatever value the caller passed in, and the error is
    ''' logged and raised again to the caller.
    ''' </summary>
    Public Function LoadSubscribers_Pri(ByVal index As Short, ByRef rcvr As String, ByRef Begin As String, ByRef ptrid_list() As Integer, ByVal SubscriberStatus As Short, ByRef nPageNo As Short, ByVal SortStr As String, ByVal dtStart As String, ByVal dtEnd As String, ByRef recordsCount As Integer) As DataSet
        ' Paged variant that returns a DataSet and reports the total row count through
        ' recordsCount.
        Try
            Dim thestationProps As DBPanelServerDNET.DBStation
            Dim AllAccountsFiltered As DataSet
            thestationProps = New DBPanelServerDNET.DBStation
            AllAccountsFiltered = New DataSet
            ' The sort string and the start and end date strings are passed unparsed. Their format
            ' is whatever AllSubscribers_Paging accepts.
            AllAccountsFiltered = thestationProps.AllSubscribers_Paging(index, rcvr, Begin, ptrid_list, SubscriberStatus, nPageNo, SortStr, dtStart, dtEnd)
            ' TotalRowCount is read from the same DBStation instance straight after the paging
            ' call. The call has to come first, or the count would not reflect this query.
            recordsCount = thestationProps.TotalRowCount
            LoadSubscribers_Pri = AllAccountsFiltered
            If blnPriroza = False Then
                AllAccountsFiltered = Nothing
            End If
        Catch ex As Exception
            LogTraceError(0, "CompassStationServer->clsStation->LoadSubscribers_Pri", ex.Message, Err.Number)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This returns whatever DBStation.AllSubscribers_Pri produces. It has the same error behaviour
    ''' as LoadSubscribers: the error is logged and raised again.
    ''' </summary>
    Public Function LoadSubscribers_Search(ByVal index As Short, ByRef rcvr As String, ByRef Begin As String, ByRef ptrid_list() As Integer, ByVal SubscriberStatus As Short, ByRef nPageNo As Short) As DataSet
        Try
            Dim thestationProps As DBPanelServerDNET.DBStation
            Dim AllAccountsFiltered As DataSet
            thestationProps = New DBPanelServerDNET.DBStation
            AllAccountsFiltered = New DataSet
            ' Calls AllSubscribers_Pri without sort or date range arguments and returns the
            ' DataSet as-is.
            AllAccountsFiltered = thestationProps.AllSubscribers_Pri(index, rcvr, Begin, ptrid_list, SubscriberStatus, nPageNo)
            LoadSubscribers_Search = AllAccountsFiltered
            If blnPriroza = False Then
                AllAccountsFiltered = Nothing
            End If
        Catch ex As Exception
            LogTraceError(0, "CompassStationServer->clsStation->LoadSubscribers_Search", ex.Message, Err.Number)
            Throw
        End Try
    End Function
    

    ''' <summary>
    ''' Chooses between two DBStation calls depending on whether a secondary phone was supplied.
    ''' Unlike AddNewReceiverGroup, it writes no trace lines.
    ''' </summary>
    Public Function AddNewReceiverGroup_With_Sec(ByRef Receiver_Group As String, ByRef CS_Phone As String, Optional ByRef CS_Phone_Sec As String = "") As Integer
        If mDBStation Is Nothing Then
            mDBStation = New DBPanelServerDNET.DBStation
        End If

        Dim result As Integer

        ' VB string comparison treats Nothing like an empty string, so an omitted or Nothing
        ' CS_Phone_Sec takes the Else branch and calls the two-argument AddNewReceiverGroup.
        If CS_Phone_Sec <> "" Then
            result = mDBStation.AddNewReceiverGroup_With_Sec(Receiver_Group, CS_Phone, CS_Phone_Sec)
        Else
            result = mDBStation.AddNewReceiverGroup(Receiver_Group, CS_Phone)
        End If

        AddNewReceiverGroup_With_Sec = result
    End Function

    ''' <summary>
    ''' The secondary phone is required here and is always forwarded, even when empty, unlike in
    ''' AddNewReceiverGroup_With_Sec.
    ''' </summary>
    Public Function UpdateReceiverGroup_With_Sec(ByVal ReceiverGroupId As Integer, ByRef Receiver_Group As String, ByRef CS_Phone As String, ByRef CS_Phone_Sec As String) As Integer
        If mDBStation Is Nothing Then
            mDBStation = New DBPanelServerDNET.DBStation
        End If

        Dim result As Integer

        ' All three strings go to DBStation ByRef. No logging wraps this call.
        result = mDBStation.UpdateReceiverGroup_With_Sec(ReceiverGroupId, Receiver_Group, CS_Phone, CS_Phone_Sec)

        UpdateReceiverGroup_With_Sec = result
    End Function



End Class
