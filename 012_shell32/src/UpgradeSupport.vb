' Holds one shared default instance each of clsGUIUtils and CRegistry.
Option Strict Off
Option Explicit On
Module UpgradeSupport
    Friend GUIUtilityclsGUIUtils_definst As New GUIUtility.clsGUIUtils
    Friend SystemUtilityCRegistry_definst As New SystemUtilityDNET.CRegistry
End Module
