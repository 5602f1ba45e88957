' Wraps an HTML Help viewer object and a settings reader, both held in module fields, so forms can
' open the help index, contents, search or a context topic and can attach help keywords to their
' controls. HelpViewer_Initialize must run first because it creates both objects that ShowHelp,
' GetFilePath and GetHelpIdFromText use, and HelpViewer_ShutDown releases them. GenerateHelpIds
' takes the id marked between # signs in a Tag and looks it up in a help-id file, using the form
' name (plus protocol number) as the section. It then stores the resulting number as that
' control's HelpProvider keyword.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Module HelpViewer
    '  Purpose:        HTML Help Api wrapper for Visual Basic programs

    Private m_objHtmlHelp As CompassHelpViewer.clsHtmlHelp

    ''' <summary>
    ''' Settings reader shared by GetFilePath and GetHelpIdFromText; GetHelpIdFromText returns 0
    ''' while it is Nothing.
    ''' </summary>
    Private objCompassUtil As CompassUtil.Common

    ' The help file's folder, from [helpfileinfo] helpfilepath.
    Function GetFilePath() As String
        ' A missing key yields the empty default, so GenerateHelpIds would then point the provider
        ' at \Compass20Help.chm with no folder in front.
        GetFilePath = objCompassUtil.ini_get("helpfileinfo", "helpfilepath", "")
    End Function

    ''' <summary>
    ''' It returns the count of characters copied into lpReturnedString and copies lpDefault when the
    ''' key is missing (006's managed reader: kernel32 is not there under Mono).
    ''' </summary>
    Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        ' Delegates to the managed INI reader with the Win32 argument order, so GetHelpIdFromText
        ' can pass a 255-character buffer and keep only the returned count of characters.
        Return SystemUtilityDNET.clsIniFile.GetPrivateProfileString(lpApplicationName, lpKeyName, lpDefault, lpReturnedString, nSize, lpFileName)
    End Function

    ''' <summary>
    ''' These values are the cases in ShowHelp's Select; any other value falls through it and opens
    ''' nothing.
    ''' </summary>
    Enum tagHELPTYPE
        HELP_INDEX = 101
        HELP_CONTENTS = 102
        HELP_SEARCH = 103
        HELP_CONTEXT = 104
    End Enum

    ''' <summary>
    ''' Returns -1 (True stored in a Short) once both objects exist and the help path can be read.
    ''' It returns 0 when creation yields Nothing or when an error is reported by message box.
    ''' </summary>
    Function HelpViewer_Initialize() As Short
        On Error GoTo ErrHndlr

        HelpViewer_Initialize = 0

        m_objHtmlHelp = New CompassHelpViewer.clsHtmlHelp
        objCompassUtil = New CompassUtil.Common

        If m_objHtmlHelp Is Nothing Then
            Exit Function
        End If

        If objCompassUtil Is Nothing Then
            Exit Function
        End If

        ' The result is discarded; the call only proves the settings reader works, since an error
        ' here goes to the handler and leaves the return at 0.
        GetFilePath()

        HelpViewer_Initialize = True

ExitModule:
        Exit Function

ErrHndlr:
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Initialize")
        GoTo ExitModule

    End Function

    ''' <summary>
    ''' After this, ShowHelp calls fail into their error handler and GetHelpIdFromText returns 0
    ''' until Initialize runs again.
    ''' </summary>
    Function HelpViewer_ShutDown() As Short
        On Error GoTo ErrHndlr

        HelpViewer_ShutDown = 0

        m_objHtmlHelp = Nothing

        objCompassUtil = Nothing

        HelpViewer_ShutDown = True

ExitModule:
        Exit Function

ErrHndlr:
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - ShutDown")
        GoTo ExitModule

    End Function

    ''' <summary>
    ''' nId is widened to Integer and used only for HELP_CONTEXT; errors from the viewer are shown
    ''' in a message box rather than raised to the caller.
    ''' </summary>
    Function ShowHelp(ByRef hlpType As tagHELPTYPE, ByRef nId As Short)
        On Error GoTo ErrHndlr

        Dim nResult As Integer
        Dim nControlId As Integer

        nControlId = nId

        Select Case hlpType

            Case tagHELPTYPE.HELP_INDEX
                nResult = m_objHtmlHelp.ShowIndex

                If nResult Then

                End If

            Case tagHELPTYPE.HELP_CONTENTS
                nResult = m_objHtmlHelp.ShowContents

                If nResult Then

                End If

            Case tagHELPTYPE.HELP_SEARCH
                nResult = m_objHtmlHelp.ShowSearch

                If nResult Then

                End If

            Case tagHELPTYPE.HELP_CONTEXT

                nResult = m_objHtmlHelp.ShowContext(nControlId)

                If nResult Then

                End If

        End Select

ExitModule:
        Exit Function

ErrHndlr:
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - ShowHelp")
        GoTo ExitModule

    End Function

    Function SubClassingControlsKeyDown(ByRef frmRef As System.Windows.Forms.Form)
        On Error GoTo ErrHndlr

        Dim objHelpProvider As New System.Windows.Forms.HelpProvider
        Dim objControl As System.Windows.Forms.Control
        Dim strTypeOfControl As String

        For Each objControl In frmRef.Controls

            strTypeOfControl = vbNullString
            strTypeOfControl = TypeName(objControl)

            Select Case LCase(strTypeOfControl)

                Case "commandbutton", "listview", "form", "frame", "vscrollbar", "listbox", "panel", "tdbgrid"

            End Select

        Next

ExitModule:
        Exit Function

ErrHndlr:
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Subclassing Controls")
        GoTo ExitModule

    End Function

    ''' <summary>
    ''' Order matters here. The form's own Tag is resolved first into strDefaultHelpId, which then
    ''' serves both as the INI default for each control and as the fallback keyword for controls
    ''' left at 0.
    ''' </summary>
    Function GenerateHelpIds(ByRef frmRef As System.Windows.Forms.Form, ByRef nProtocolID As Short)
        On Error GoTo ErrHndlr

        Dim objHelpProvider As New System.Windows.Forms.HelpProvider
        Dim objControl As System.Windows.Forms.Control
        Dim nHelpId As Integer
        Dim strTypeOfControl As String, strCtrlId As String, strFormToolTipText As String, strModuleCaption As String, strDefaultHelpId As String

        ' Every keyword set below refers to topics in this compiled help file inside the
        ' configured folder.
        objHelpProvider.HelpNamespace = GetFilePath() & "\Compass20Help.chm"
        strFormToolTipText = frmRef.Tag

        ' A non-zero protocol ID picks a per-protocol section, e.g. form frmSetup with protocol 7
        ' reads section frmSetup7; 0 uses the bare form name.
        If nProtocolID Then
            strModuleCaption = frmRef.Name & CStr(nProtocolID)
        Else
            strModuleCaption = frmRef.Name
        End If

        If strFormToolTipText = vbNullString Then
        Else
            If ParseTag(strFormToolTipText, strCtrlId) Then
                ' strDefaultHelpId is still unset at this call, so a missing key returns 0, which
                ' is stored as the text "0".
                strDefaultHelpId = GetHelpIdFromText(strCtrlId, strDefaultHelpId, strModuleCaption)
                objHelpProvider.SetHelpKeyword(frmRef, strDefaultHelpId)
            End If
        End If

        For Each objControl In frmRef.Controls

            strTypeOfControl = vbNullString
            strTypeOfControl = TypeName(objControl)
            strFormToolTipText = objControl.Tag

            Select Case LCase(strTypeOfControl)

                ' Only controls whose lowercased type name is in this list get keywords. Each is
                ' first given "0" so the fallback test below sees 0 when its Tag yields no id.
                Case "commandbutton", "listview", "form", "frame", "vscrollbar", "listbox", "panel", "tdbgrid"

                    objHelpProvider.SetHelpKeyword(objControl, CStr(0))

                    If strFormToolTipText = vbNullString Then

                    Else
                        strCtrlId = vbNullString
                        ' strCtrlId is cleared first because ParseTag leaves it untouched when the
                        ' Tag has no #...# pair but still returns True.
                        If ParseTag(strFormToolTipText, strCtrlId) Then
                            nHelpId = GetHelpIdFromText(strCtrlId, strDefaultHelpId, strModuleCaption)
                            objHelpProvider.SetHelpKeyword(objControl, CStr(nHelpId))
                        End If

                    End If

                    ' GetHelpKeyword returns text, which Option Strict Off compares numerically
                    ' with 0, so a control still at "0" inherits the form's default.
                    If (objHelpProvider.GetHelpKeyword(objControl) = 0 And strDefaultHelpId <> vbNullString) Then
                        objHelpProvider.SetHelpKeyword(objControl, strDefaultHelpId)
                    End If

            End Select

        Next

ExitModule:
        Exit Function

ErrHndlr:
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Generate Help Ids")
        GoTo ExitModule

    End Function

    ''' <summary>
    ''' Returns True (-1) unless an error is raised, whether or not an id was found; strCtrlId
    ''' changes only when two # marks exist.
    ''' </summary>
    Function ParseTag(ByRef strTag As String, ByRef strCtrlId As String) As Short
        On Error GoTo ErrHndlr

        Dim nStart As Integer, nEnd As Integer, nTrue As Short

        ParseTag = 0

        nStart = InStr(strTag, "#", CompareMethod.Text)

        If nStart > 0 Then
            nEnd = InStr(nStart + 1, strTag, "#", CompareMethod.Text)
            If nEnd > nStart Then
                Dim tempCtrlId As String
                ' For "Save #42# button" nStart is 6 and nEnd 9, so Mid takes 2 characters from
                ' position 7, giving "42".
                tempCtrlId = Mid(strTag, nStart + 1, nEnd - 1 - nStart)
                strCtrlId = tempCtrlId
            End If
        End If

        ParseTag = True

ExitModule:
        Exit Function

ErrHndlr:
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Parse Tag")
        GoTo ExitModule

    End Function

    ''' <summary>
    ''' Looks up key strCtrlId in section strModuleCaption of the help-id file and converts the
    ''' value to Integer. Errors jump straight to ExitModule, so a non-numeric entry returns the 0
    ''' set at the start.
    ''' </summary>
    Private Function GetHelpIdFromText(ByRef strCtrlId As String, ByRef strDefault As String, ByRef strModuleCaption As String) As Integer
        On Error GoTo ExitModule

        Dim l As Integer, strTempBuffer As String, strHelpText As String

        Dim nLen As Integer, nLeft As Short

        Dim strHelpFilePath As String

        GetHelpIdFromText = 0

        If objCompassUtil Is Nothing Then
            Exit Function
        End If

        ' The path of the INI-style id file comes from [helpfileinfo] helpIds, with a fixed
        ' default path.
        strHelpFilePath = objCompassUtil.ini_get("helpfileinfo", "helpIds", "c:\compass\Help\HelpIds.txt")

        ' Pre-sized buffer of 255 NUL characters whose length is passed as nSize.
        strTempBuffer = New String(Chr(0), 255)
        nLen = Len(strTempBuffer)

        nLeft = GetPrivateProfileString(strModuleCaption, strCtrlId, strDefault, strTempBuffer, nLen, strHelpFilePath)

        ' A count of 0 falls back to strDefault. Otherwise only the returned characters are kept,
        ' e.g. an entry 1234 gives count 4 and Left yields "1234" without the trailing NULs.
        If nLeft <= 0 Then
            strHelpText = strDefault
        Else
            strHelpText = Left(strTempBuffer, nLeft)
        End If

        If strHelpText <> vbNullString Then
            ' Assigning the trimmed text to the Integer result converts it, so " 1234 " becomes
            ' 1234.
            GetHelpIdFromText = Trim(strHelpText)
        End If

ExitModule:
        Exit Function

ErrHndlr:
        GetHelpIdFromText = 0
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Generate Help From Text File")
        GoTo ExitModule

    End Function

End Module
