Imports Microsoft.VisualBasic.Compatibility
Imports CompassUtil
Imports SystemUtil

''' <summary>
''' The ProgId lets COM clients create this component by name.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsAboutBox_NET.clsAboutBox")> Public Class clsAboutBox
	'============================================================================================
	'= CLASS: clsAboutBox
	'= The clsAboutBox component is a reusable software component written in VB.NET
	'= This component is designed to work together with other components in the Compass
	'= application framework.
	'= The general purpose of this module is to provide user have a facility to display the
	'= banners with information real time and when booting the system
	'--------------------------------------------------------------------------------------------
	'= COMPONENT NAME: clsAboutBox
	'= FILENAME: clsAboutBox.cls
	'= LIBRARY: clsAboutBox_NET.dll
	'--------------------------------------------------------------------------------------------
	'= DTS NUMBER: 93040106
	'--------------------------------------------------------------------------------------------
	'= PUBLIC PROPERTIES
    Public WriteOnly Property SetDevelopOption() As Short
        Set(ByVal Value As Short)
            ' A nonzero value here makes Show skip the ini lookup.
            m_nDevelop = Value
        End Set
    End Property
    Public WriteOnly Property SetUserName() As String
        Set(ByVal Value As String)
            m_strUserName = Value
        End Set
    End Property
    Public WriteOnly Property SetLoginDate() As String
        Set(ByVal Value As String)
            m_strLoginDate = Value
        End Set
    End Property
    Private Sub Class_Initialize_Renamed()
        ' Selects the string module before any translated text is looked up. The constructor calls
        ' this.
        SetI8NModule("Comunication", "AboutBox")
    End Sub
    '--------------------------------------------------------------------------------------------
    '= PUBLIC METHODS
    '
    '= METHOD:  clsAboutBox.Show
    '= Get Compass Version information and display Dialog box for showing.
    '--------------------------------------------------------------------------------------------
	Public Function Show() As Short
        On Error GoTo VBErrorHandler
        Dim dlgAbout As frmAbout
        Dim objC As CompassUtil.Common
        Dim ret As Short
        ret = 0

        ' 98.07.15
        If m_nDevelop = False Then
            objC = New CompassUtil.Common
            Dim mstrValue As String = objC.ini_get("AboutBox", "ShowVersion", "0")
            If IsNumeric(mstrValue) AndAlso CInt(mstrValue) > 0 Then
                m_nDevelop = 1
            End If
            objC = Nothing
        End If

        dlgAbout = New frmAbout
        ' 98.08.09
        dlgAbout.SetDevelopOption = m_nDevelop
        dlgAbout.SetUserName = m_strUserName
        dlgAbout.SetLoginDate = m_strLoginDate
        Call dlgAbout.ShowDialog()
        dlgAbout.Dispose()
        ' Returns -1 once the dialog has closed, however it was closed. Any error returns 0.
        Show = -1
        Exit Function

Exit_Function:
        Show = ret
        Exit Function

VBErrorHandler:
        GoTo Exit_Function

    End Function

    '--------------------------------------------------------------------------------------------
    '= PUBLIC FUNTIONS
    '- METHOD: Class_Initialize
    '- This procedure is executed when the object of this component is created.
    '/*****************************************************************************
    '- FUNCTION: Class_Initialize
    '- IN: NONE
    '- Returns: NONE
    '/*****************************************************************************
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    '********************************************************************************
    '= PRIVATE MEMBER VARIABLE
    Private m_nDevelop As Short
    Private m_strUserName As String
    Private m_strLoginDate As String
End Class
