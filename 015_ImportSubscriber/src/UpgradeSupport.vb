''' <summary>
''' Both instances are created together when this module is first used and are shared by all
''' callers. Touching either one also creates the Excel global object.
''' </summary>
Module UpgradeSupport
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Support for Default Instances of Forms
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''<summary>
    ''' the default instance for class SystemUtilityDNET.CRegistry.
    '''</summary>
    '''<remarks>
    ''' Because of the way .NET class instance initialization is order-dependant, this module
    ''' (Module UpgradeSupport.vb) must appear before any other code modules in the Project.</remarks>
    Friend SystemUtilityCRegistry_definst As SystemUtilityDNET.CRegistry = New SystemUtilityDNET.CRegistry
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Support for Default Instances of Modules
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''<summary>
    ''' the default instance for class Microsoft.Office.Interop.Excel.Global.
    '''</summary>
    '''<remarks>
    ''' Because of the way .NET class instance initialization is order-dependant, this module
    ''' (Module UpgradeSupport.vb) must appear before any other code modules in the Project.</remarks>
    Friend ExcelGlobal_definst As Microsoft.Office.Interop.Excel.Global = New Microsoft.Office.Interop.Excel.GlobalClass
End Module
