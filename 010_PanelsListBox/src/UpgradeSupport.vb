''' <summary>
''' Shared default instances of the GUI utility and registry helper classes.
''' </summary>
Module UpgradeSupport
    Friend GUIUtilityclsGUIUtils_definst As New GUIUtility.clsGUIUtils
    Friend SystemUtilityCRegistry_definst As New SystemUtilityDNET.CRegistry
End Module
