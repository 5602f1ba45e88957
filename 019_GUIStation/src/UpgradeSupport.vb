' Holds one shared default instance of clsGUIUtils for this project.
Option Compare Text
Option Strict Off
Option Explicit On
Imports GUIUtility

Module UpgradeSupport
	
    Friend GUIUtilityclsGUIUtils_definst As New GUIUtility.clsGUIUtils
End Module
