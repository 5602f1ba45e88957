' Keeps a private array of site id and download path pairs, and sets up localization whenever an
' instance is created.
Option Strict Off
Option Explicit On

Imports CompassUtil.Internationalization
''' <summary>
''' The ProgId attribute lets COM clients create this class under the given programmatic identifier.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsSiteManager_NET.clsSiteManager")> Public Class clsSiteManager
	'---------------------------------------------------------------------
	' >>> Class Member Definitions <<<
	'---------------------------------------------------------------------

    Public Structure SiteList
        Dim SiteId As Integer
        Dim SiteDownloadPath As String
    End Structure
	
	Private ManagerSiteList() As SiteList 'displaying only selected sites
	
	'UPGRADE_NOTE: Class_Initialize was upgraded to Class_Initialize_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub Class_Initialize_Renamed()
        InitLocalizer()
        SetI8NModule("Shell32", "CompassStationServer")
    End Sub
	Public Sub New()
		MyBase.New()
		' Running the initializer here means every new instance sets up the localizer and its
		' module before use.
		Class_Initialize_Renamed()
	End Sub
End Class
