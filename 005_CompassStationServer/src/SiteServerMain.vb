' Holds shared constants and one trace object that two logging routines use to pass a context and
' message to TracesLib.Diagnose. Both routines return at once while blnPriroza is True. Otherwise
' they create the trace object on first use and reuse it. A failed trace call drops the object, so
' the next call builds a fresh one.
Option Strict Off
Option Explicit On
Module SiteServerMain

    Public Const C_FBII As Short = 3
    Public Const C_ADT As Short = 5
    Public Const C_VARTEC As Short = 15

    ''' <summary>
    ''' Shared by both logging routines; stays Nothing until the first enabled trace, and is reset
    ''' to Nothing after any trace error.
    ''' </summary>
    Public objTrace As TracesLib.Diagnose  ' local object reference

    Public Const COMPONENT_NAME As String = "CompassSiteServer" ' Constant for name of this component

    Public Const SHELL_TRACE_LOG As Short = 0
    Public Const USER_INTERACTION_TRACE_LOG As Short = 7




    '-----------------------------------------------------------------------------
    ' Sub Name: LogTraceInfo
    '
    ' Abstract: Write trace information into the trace log.
    '-----------------------------------------------------------------------------
    Public blnPriroza As Boolean = True
    Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
        On Error GoTo LogTraceInfoErr
        ' blnPriroza starts True, so tracing stays off and no trace object is created until it is
        ' set False.
        If blnPriroza Then Exit Sub

        ' Created lazily so that a reference the error handler has cleared is rebuilt on the next
        ' call.
        If IsNothing(objTrace) Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not IsNothing(objTrace) Then objTrace.Trace_Info(nEnum, strContext, strMsg)

Fin:
        Exit Sub

LogTraceInfoErr:
        Select Case Err.Number
            Case 462
                ' Every error is handled the same way: the reference is dropped and control leaves
                ' through Fin, so a logging failure is not raised to the caller.
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        Resume Fin
    End Sub

    '-----------------------------------------------------------------------------
    ' Sub Name: LogTraceError
    '
    ' Abstract: Write trace information into the trace log.
    '-----------------------------------------------------------------------------
    Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)

        Dim strDescription As String
        Dim lErrNumber As Integer
        Dim strErrSource As String
        Dim strHelpFile As String
        Dim lHelpContext As Integer

        If blnPriroza Then Exit Sub

        ' The caller's error state is copied before the On Error statement below, because that
        ' statement clears Err. Fin writes it back, so a caller that logs from its own handler
        ' still sees its original error.
        strDescription = Err.Description
        lErrNumber = Err.Number
        strHelpFile = Err.HelpFile
        strErrSource = Err.Source
        lHelpContext = Err.HelpContext

        On Error GoTo LogTraceErrorErr
        If IsNothing(objTrace) Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not IsNothing(objTrace) Then objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
Fin:
        Err.Description = strDescription
        Err.Number = lErrNumber
        Err.HelpFile = strHelpFile
        Err.Source = strErrSource
        Err.HelpContext = lHelpContext

        Exit Sub

LogTraceErrorErr:
        Select Case Err.Number
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        Resume Fin
    End Sub
End Module
