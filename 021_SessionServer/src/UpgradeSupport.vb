' Holds the single CRegistry instance that SessionMain.WriteRegistry configures and writes
' through.
Option Strict Off
Option Explicit On
Module UpgradeSupport
  Friend SystemUtilityCRegistry_definst As New SystemUtilityDNET.CRegistry
End Module
