' Holds one shared CRegistry instance for use across the program.
Option Strict Off
Option Explicit On
Module UpgradeSupport
    Friend SystemUtilityCRegistry_definst As SystemUtilityDNET.CRegistry = New SystemUtilityDNET.CRegistry
End Module
