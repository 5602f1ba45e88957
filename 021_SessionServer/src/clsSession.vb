' Holds the state of one client login session: the current operator, language, session id,
' database and program paths, and switches taken from the command line. Paths and options are read
' on demand through the SessionMain helpers, an INI file and the registry. Fixed-database release
' details are fetched from a PTServerDNET.clsSite recordset and cached in three fields on first
' use. Load resets the language, fixed path and development flag, so CommandLine should be
' assigned after Load, or the /DEVELOP switch is lost.
Option Strict Off
Option Explicit On

Imports SystemUtilityDNET

<System.Runtime.InteropServices.ProgId("clsSession_NET.clsSession")> Public Class clsSession
		
		''' <summary>
		''' Set by Operator_Renamed and cleared by Logout; OperatorName and GetOperatorPassword
		''' return Nothing while it is Nothing.
		''' </summary>
		Private mCurrentOperator As CompassStationServer.clsOperator
		Private mOperatorName As String
		Private mOperatorPassword As String
		Private mCurrentLanguage As String
		Private mODBC As Short
		Private mCurrentDownloadDatabasePath As String
		Private mCurrentFixedDatabasePath As String
		Private mDBprovider As Short
		Private mCurrentExePath As String
		Private mCurrentBitmapPath As String
		Private mSessionId As Integer
		''' <summary>
		''' Kept as text, so LoginDate converts with CStr on write and CDate on read, both using the
		''' current culture's date format.
		''' </summary>
		Private mLoginDate As String
		Private mLoginValid As Boolean
		Private CompassSite_id As Integer
		Private mCurrentStation As CompassStationServer.clsStation
		Private misValid As Short
		Private mFixedReleaseDate As String
		Private mFixedReleaseRev As String
		Private mFixedBuildNum As String
		Private mCommandLIne As String
		Private mnoINI As Short
		Private mDevelop As Boolean
		Private mNoVersionChecking As Boolean
		Private mnewer_dll_msg As Boolean
		''' <summary>
		''' Once LogoutOption is assigned, mlogoutOptionSet makes this in-memory value win over the
		''' INI file for the rest of the session.
		''' </summary>
		Private mlogoutOption As Short
		Private mlogoutOptionSet As Boolean
		
		Private mLocalOptions As clsLocalOptions
		
    Public ReadOnly Property Station() As CompassStationServer.clsStation
        Get
            Station = mCurrentStation
        End Get
    End Property

    Public ReadOnly Property LocalOptions() As clsLocalOptions

        Get
            ' Created lazily, so the company list it caches is fetched once per session, not per
            ' property read.
            If mLocalOptions Is Nothing Then mLocalOptions = New clsLocalOptions
            LocalOptions = mLocalOptions
        End Get

    End Property
    '
    Public WriteOnly Property CommandLine() As String

        Set(ByVal Value As String)
            mCommandLIne = Value
            ' All switch tests are case-insensitive substring matches, so "/develop" anywhere in
            ' the line counts, even inside a longer word.
            If InStr(1, mCommandLIne, "/DEVELOP", CompareMethod.Text) Then
                mDevelop = True
            Else
                mDevelop = False
            End If
            If InStr(1, mCommandLIne, "/NOINI", CompareMethod.Text) Then
                mnoINI = True
            Else
                mnoINI = False
            End If
            ' This later test decides the final noINI value: any /NOINI or exepath text sets it.
            ' True stored in a Short becomes -1.
            If InStr(1, mCommandLIne, "/NOINI", CompareMethod.Text) Or InStr(1, mCommandLIne, "exepath", CompareMethod.Text) Then
                mnoINI = True
            Else
                mnoINI = False
            End If
            If InStr(1, mCommandLIne, "/NOVER", CompareMethod.Text) Then
                mNoVersionChecking = True
            Else
                mNoVersionChecking = False
            End If
            If InStr(1, mCommandLIne, "/NEWER_DLL", CompareMethod.Text) Then
                mnewer_dll_msg = True
            Else
                mnewer_dll_msg = False
            End If
        End Set


    End Property

    Public ReadOnly Property noINI() As Short

        Get
            noINI = mnoINI
        End Get

    End Property

    Public Property Operator_Renamed() As CompassStationServer.clsOperator

        Get
            Operator_Renamed = mCurrentOperator
        End Get
        Set(ByVal Value As CompassStationServer.clsOperator)
            If mCurrentOperator Is Nothing Then mCurrentOperator = New CompassStationServer.clsOperator
            mCurrentOperator = Value
        End Set
    End Property


    Public ReadOnly Property isValid() As Short

        Get
            ' Always -1, the value of True, whatever the session state.
            isValid = -1
        End Get

    End Property

    ''' <summary>
    ''' Default property: session(1) is the same as session.FixedVersionString(1).
    ''' </summary>
    Default Public ReadOnly Property FixedVersionString(ByVal show_build_num As Short) As String

        Get
            Dim szFixed As String
            ' Release data is loaded only while the revision is empty; if the recordset had no
            ' rows it stays empty, so each call queries again. With revision "3.1 " and build
            ' "205", show_build_num=1 gives "Database Version: 3.1:   205".
            If mFixedReleaseRev = "" Then getFixedReleaseInfo()
            szFixed = "Database Version: " & Trim$(mFixedReleaseRev)
            If show_build_num Then
                szFixed = szFixed & ":   " & mFixedBuildNum
            End If
            FixedVersionString = szFixed
        End Get
    End Property

    Public ReadOnly Property FixedReleaseDate() As String
        Get
            If mFixedReleaseDate = "" Then getFixedReleaseInfo()
            FixedReleaseDate = mFixedReleaseDate
        End Get
    End Property

    Public Property LoginDate() As Date
		Get
			' Reading before any value has been set fails, because the stored text is then not a
			' date.
			LoginDate = CDate(mLoginDate)
		End Get
		Set(ByVal Value As Date)
			mLoginDate = CStr(Value)
		End Set
	End Property
	
	Public Property Id() As Integer
		Get
			Id = mSessionId
		End Get
		Set(ByVal Value As Integer)
			mSessionId = Value
		End Set
	End Property
	
	'UPGRADE_NOTE: Property OperatorName in class interface cannot be 'ReadOnly'. Property OperatorName was changed to 'Get' only. This may alter how it was used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4771EC6A-493A-4DF5-ACE2-FEB97C0FC3D7"'
	'UPGRADE_NOTE: Property Get OperatorName was modified to avoid an ArgumentException. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public ReadOnly Property OperatorName() As String
		Get
			If Not mCurrentOperator Is Nothing Then
				OperatorName = Trim(mCurrentOperator.Name)
			End If
		End Get
	End Property
	Public WriteOnly Property OperatorPassword() As String
		Set(ByVal Value As String)
			mOperatorPassword = Value
		End Set
	End Property
	
	Public Property Language() As String
		Get
			Language = mCurrentLanguage
		End Get
		Set(ByVal Value As String)
			mCurrentLanguage = Value
		End Set
	End Property
	
	Public Property DBProvider() As Short
		Get
			DBProvider = mDBprovider
		End Get
		Set(ByVal Value As Short)
			mDBprovider = Value
		End Set
	End Property
	
	Public Property DatabasePath() As String
		Get
			DatabasePath = mCurrentDownloadDatabasePath
		End Get
		Set(ByVal Value As String)
			mCurrentDownloadDatabasePath = Value
		End Set
	End Property
	
	Public ReadOnly Property BitmapPath() As String
        Get
            ' Recomputed and recached on every read, so a later change to the option takes effect
            ' without a new session. The default is a BITMAPS folder beside the application
            ' directory.
            mCurrentBitmapPath = CType(SessionMain.get_command_line_option("bitmaps", "bitmap_path", My.Application.Info.DirectoryPath & "\..\BITMAPS\", "\", Me), String)
            BitmapPath = mCurrentBitmapPath
        End Get
    End Property
	'UPGRADE_NOTE: PTSHELL component ImportSource.SourcePath was represented by a global variable. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="870EC3EB-82BE-449C-AF4F-1BB3483759C0"'
	'UPGRADE_NOTE: PTSHELL component ImportSource global variable "mImportSource_SourcePath" was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="55A03F1A-70F9-42FF-8075-7ADD756FA012"'
	
	Public Property ImportSourcePath() As String
		Get
            ' The getter resolves through the command-line/INI lookup only, while the setter also
            ' writes the registry, so the registry copy is never read back here.
            ImportSourcePath = CType(SessionMain.get_command_line_option("Import Subscribers", "Source Directory", My.Application.Info.DirectoryPath & "\", "\", Me), String)

        End Get
        Set(ByVal Value As String)
			Dim str_ini As New clsIniFile
			str_ini.ini_write("Import Subscribers", "Source Directory", Value)
			'UPGRADE_NOTE: Object str_ini may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			str_ini = Nothing
            Call SessionMain.WriteRegistry(Value, "Software\Honeywell\COMPASS\Shell", "ImportSourcePath")
		End Set
	End Property
	
	
	Public ReadOnly Property EXEpath() As String
        Get
            ' A development session, or one running from any directory whose path contains
            ' "workdir", lets the exepath option override the location. Otherwise it is fixed: an
            ' application in C:\app\bin gives "C:\app\bin\..\exe\".
            If mDevelop Or InStr(1, My.Application.Info.DirectoryPath, "workdir", CompareMethod.Text) Then
                mCurrentExePath = CType(SessionMain.get_command_line_option("programs", "exepath", My.Application.Info.DirectoryPath & "\", "\", Me), String)
            Else
                mCurrentExePath = My.Application.Info.DirectoryPath & "\..\exe\"
            End If
            EXEpath = mCurrentExePath
        End Get
    End Property
	
	Public Property Fixedpath() As String
		Get
			Fixedpath = mCurrentFixedDatabasePath
		End Get
		Set(ByVal Value As String)
			mCurrentFixedDatabasePath = Value
		End Set
	End Property

    ''' <summary>
    ''' The default is "2" when BRARANIX is active and "1" otherwise. It applies only when the INI
    ''' key is absent. Malformed or out-of-range text falls back to 1, not to that default; for
    ''' example, "5" gives 1.
    ''' </summary>
    Public Property LogoutOption() As Short

        Get
            ' Script user to BRARANIX options default:
            ' BRARANIX is the only unattended vendor that logs
            ' out all the lines by default.
            If mlogoutOptionSet Then
                ' A value set through the setter is returned as is, without the 0 to 2 range check
                ' applied to INI text below.
                LogoutOption = mlogoutOption
                Exit Property
            End If
            Dim defaultStr As String

            ' Reaching LocalOptions may create it and query the active company list on the first
            ' call.
            If (LocalOptions.BRARANIXIsActive) Then
                defaultStr = "2"
            Else
                defaultStr = "1"
            End If

            Dim optionStr As String
            Dim str_ini As New clsIniFile

            optionStr = str_ini.ini_get("General", "Logout_Option", defaultStr)
			'UPGRADE_NOTE: Object str_ini may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			str_ini = Nothing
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
            ' Only cached for this session; nothing is written to the INI file or registry.
            mlogoutOption = Value
            mlogoutOptionSet = True
        End Set

    End Property
    '
    Public ReadOnly Property Develop() As Boolean

        Get
            Develop = mDevelop
        End Get

    End Property

    Public ReadOnly Property GetOperatorPassword() As Object

        Get
            If Not mCurrentOperator Is Nothing Then
				' Returns Nothing when no operator is logged in, which is why the result is typed
				' Object rather than String.
				GetOperatorPassword = Trim(mCurrentOperator.GetPassWord)
			End If

        End Get

    End Property

    ' same as local function.
    Public Function getOption(ByVal Key As String, ByVal optionName As String, Optional ByRef default_Renamed As String = "", Optional ByRef suffix As String = "") As Object

        ' Passes this session as the last argument, as BitmapPath, ImportSourcePath and EXEpath
        ' do.
        getOption = SessionMain.get_command_line_option(Key, optionName, default_Renamed, suffix, Me)


    End Function
    Private Sub getFixedReleaseInfo()

        Dim site As PTServerDNET.clsSite
        Dim rs As New ADODB.Recordset

        SessionMain.LogTraceInfo(0, "SessionServer->clsSession->getFixedReleaseInfo", "Subroutine Entry")

        site = New PTServerDNET.clsSite

        ' Only the first row of the FixedRevision recordset is used.
        If Not (site Is Nothing) Then rs = site.FixedRevision
        If Not rs Is Nothing Then
            If Not rs.EOF Then
                ' Concatenating with "" turns a database null into an empty string, so a missing
                ' revision keeps the lazy reload in FixedVersionString active.
                mFixedReleaseRev = CStr("" & rs.Fields("Release_Revision").Value)
                mFixedReleaseDate = CStr("" & rs.Fields("release_date").Value)
                mFixedBuildNum = CStr("" & rs.Fields("Build_Number").Value)

                SessionMain.LogTraceInfo(0, "SessionServer->clsSession->getFixedReleaseInfo", "FixedReleaseRev=" & mFixedReleaseRev)
                SessionMain.LogTraceInfo(0, "SessionServer->clsSession->getFixedReleaseInfo", "FixedReleaseDate=" & mFixedReleaseDate)
                SessionMain.LogTraceInfo(0, "SessionServer->clsSession->getFixedReleaseInfo", "FixedBuildNum=" & mFixedBuildNum)

            End If
        End If

        If Not rs Is Nothing Then
            'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            rs = Nothing
        End If

        If Not (site Is Nothing) Then
            'UPGRADE_NOTE: Object site may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            site = Nothing
        End If

        SessionMain.LogTraceInfo(0, "SessionServer->clsSession->getFixedReleaseInfo", "Subroutine Exit")


    End Sub
    '
    Public Sub Load(ByRef newSessionIdStr As String)

        ' CInt raises an error on non-numeric text before any other field is touched, leaving the
        ' previous state intact.
        mSessionId = CInt(newSessionIdStr)

        SessionMain.LogTraceInfo(0, "SessionServer->clsSession->Load", "Subroutine Entry")

        mCurrentLanguage = "English"
        mCurrentFixedDatabasePath = "C:\Compass\exe\fixed.mdb"
        mODBC = 0
        ' Clears the flag set by CommandLine. noINI, NoVersionChecking and the newer-DLL flag are
        ' not reset here.
        mDevelop = False
        SessionMain.LogTraceInfo(0, "SessionServer->clsSession->Load", "Subroutine Exit")

    End Sub

    Public Sub begin(ByRef str_session As Object)

    End Sub

    ''' <summary>
    ''' Drops only the operator. Station, paths, session id and any cached logout option stay, so
    ''' the same object can be used by the next operator.
    ''' </summary>
    Public Sub Logout()
        '' Kill Current "Class"
        'UPGRADE_NOTE: Object mcurrentoperator may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not mCurrentOperator Is Nothing Then mCurrentOperator = Nothing

    End Sub

    Private Sub Class_Initialize_Renamed()
        ' Created at construction and never reassigned in this class, so Station is never Nothing.
        mCurrentStation = New CompassStationServer.clsStation
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

End Class
