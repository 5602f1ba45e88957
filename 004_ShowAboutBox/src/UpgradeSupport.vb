' Provides one shared SystemUtilityDNET.CRegistry instance for the rest of the program.
Option Strict Off
Option Explicit On


Module UpgradeSupport
	
	Friend SystemUtilityCRegistry_definst As New SystemUtilityDNET.CRegistry
End Module
