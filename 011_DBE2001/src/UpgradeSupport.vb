' Holds one shared CRegistry instance for module-wide registry access.
Option Strict Off
Option Explicit On
Friend Module UpgradeSupport
    Friend SystemUtilityCRegistry_definst As New SystemUtilityDNET.CRegistry
End Module
