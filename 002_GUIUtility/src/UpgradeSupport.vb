' Holds one shared clsGUIUtils instance that code anywhere in this assembly can call.
Imports System.Windows
Imports System.Windows.Forms
Module UpgradeSupport
    Friend clsGUIUtils_definst As New clsGUIUtils
End Module
