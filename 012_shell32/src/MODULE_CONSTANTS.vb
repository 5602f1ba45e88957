Option Strict Off
Option Explicit On
''' <summary>
''' Panel name ids that the customer form's Piranha/migration rules name. The tree gives none of
''' them; they are numbered apart from the seeded ids, except ADS_SESCOMSDC4, set to a panel name
''' that frmGenericMigrate lists as migratable in the Generic release (seeded as panel name 555).
''' </summary>
Module MODULE_CONSTANTS
    Public Enum BRARANIXCompanyConstants
        BRARANIX_4100 = 9001
        BRARANIX_4200 = 9002
        BRARANIX_4400 = 9003
        BRARANIX_5000 = 9004
        BRARANIX_5009 = 9005
        BRARANIX_5015 = 9006
        BRARANIX_7000 = 9007
        BRARANIX_7007 = 9008
        BRARANIX_7020 = 9009
        BRARANIX_7050 = 9010
        BRARANIX_7070 = 9011
        BRARANIX_7080 = 9012
        BRARANIX_7500 = 9013
        BRARANIX_7900 = 9014
        BRARANIX_8010 = 9015
        BRARANIX_8100 = 9016
        BRARANIX_8500 = 9017
        BRARANIX_8600 = 9018
        BRARANIX_BOSCHCOMPAS = 9019
        BRARANIX_BOSCHPLUSPRO = 9020
        BRARANIX_DMPSHARED = 9021
        BRARANIX_GS = 9022
        BRARANIX_GSSHARED = 9023
        BRARANIX_GS_DIVISIONS = 9024
        BRARANIX_HONEYWELL_VISTA = 9025
        FSK_GS = 9026
        ROBOT_GS = 9027
        SECURITRON_NETWORK = 9028
        SECURITRON_STANDALONE = 9029
    End Enum
    Public Enum NorvibexCompanyConstants
        ADS_CR2MX = 9030
        ADS_DSS_5010 = 9031
        ADS_DSS_5808 = 9032
        ADS_DSS_5816 = 9033
        ADS_ENTERPRISE = 9034
        ADS_MACRO_INTRUDER = 9035
        ADS_MPRO = 9036
        ADS_SENTROL_DC4D = 9037
        ADS_SESCOMSDC4 = 555
    End Enum
    Public Enum ZenvorixCompanyConstants
        ZENVORIX_AEGISII = 9039
        ZENVORIX_AEGISIII = 9040
        ZENVORIX_DUALCOMAEGISIII = 9041
        ZENVORIX_INTELLDCM = 9042
        ZENVORIX_NCPASSPORT = 9043
        ZENVORIX_SPECTRACOM = 9044
        ZENVORIX_TELWATCH = 9045
    End Enum
    Public Const BRARANIX_ALARMNET_INTRUDER As Integer = 9046
End Module

Module modTraceConstants
    Public Const TRACE_VERBOSE As Integer = 0
End Module

''' <summary>Reads a shell setting (one of the SUB_ security globals) by its name.</summary>
Module clsSysParam
    Public Function ParamValue(ByVal strName As String) As Object
        Select Case strName
            Case "SUB_ImportExport"
                Return SUB_ImportExport
        End Select
        Return 0
    End Function
End Module
