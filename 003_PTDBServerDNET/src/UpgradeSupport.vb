''' <summary>
''' Holds one shared SystemUtilityDNET.CRegistry instance, created with the module.
''' </summary>
Module UpgradeSupport

	Friend SystemUtilityCRegistry_definst As New SystemUtilityDNET.CRegistry
End Module
