' Opens the FrmImportDefinitions dialog modally, either for import or, with recordsets supplied,
' for exporting customers. ShowSubscriber sets g_nExportMode to 0 and stores the session in
' mCurrentSession before showing the form. ShowExportSubscribers checks its inputs, sets
' g_nExportMode to -1, passes the session, products, subscribers and sort option through the
' form's properties, then shows it. The constructor loads localized strings before either method
' runs.
Option Strict Off
Option Explicit On
Imports SessionServer.clsSession

<System.Runtime.InteropServices.ProgId("clsImportSubscriber_NET.clsImportSubscriber")> Public Class clsImportSubscriber
	
	Public Sub ShowSubscriber(ByRef objSession As SessionServer.clsSession, Optional ByVal bISPAC As Boolean = False)
        g_nExportMode = 0
        mCurrentSession = objSession

        Dim oSubscriber As New FrmImportDefinitions
        oSubscriber.SetIsPAC = bISPAC
        oSubscriber.ShowDialog()
        oSubscriber.Dispose()

	End Sub

	
	Public Function ShowExportSubscribers(ByRef objSession As SessionServer.clsSession, ByRef rsAllProducts As ADODB.Recordset, ByRef rsSubscribers As ADODB.Recordset, ByRef lOptSortIndex As Integer, Optional ByVal bISPAC As Boolean = False) As Short
        ' Any error jumps to ErrH, which only goes to CleanUp, so failures are not reported to the
        ' caller.
        On Error GoTo ErrH
        Dim oSubscriber As New FrmImportDefinitions

        If oSubscriber Is Nothing Then GoTo CleanUp


        If objSession Is Nothing Then GoTo CleanUp

        If rsSubscribers Is Nothing Then
            MsgBox(Internationalization.I18N(1, "There are no Customers to Export!") & vbCrLf & Internationalization.I18N(2, "Please Add new Customers or, Search with different Criteria !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            GoTo CleanUp
        ElseIf rsSubscribers.State = ADODB.ObjectStateEnum.adStateClosed OrElse rsSubscribers.RecordCount <= 0 Then
            MsgBox(Internationalization.I18N(1, "There are no Customers to Export!") & vbCrLf & Internationalization.I18N(2, "Please Add new Customers or, Search with different Criteria !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            GoTo CleanUp
        End If


        If rsAllProducts Is Nothing Then
            MsgBox(Internationalization.I18N(3, "There are no Active Panels!") & vbCrLf & Internationalization.I18N(4, "Please enable atleast a single Company !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            GoTo CleanUp
        ElseIf rsAllProducts.RecordCount <= 0 Then
            MsgBox(Internationalization.I18N(3, "There are no Active Panels!") & vbCrLf & Internationalization.I18N(4, "Please enable atleast a single Company !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            GoTo CleanUp
        End If


        ' Set only after every check passes, so an early exit leaves the previous mode in place.
        g_nExportMode = -1
        oSubscriber.SetSession = objSession
        oSubscriber.SetProducts = rsAllProducts
        oSubscriber.SetSubscribers = rsSubscribers
        oSubscriber.SetSortByOption = lOptSortIndex
        oSubscriber.SetIsPAC = bISPAC
        oSubscriber.ShowDialog()

CleanUp:
        ' These are ByRef parameters, so the caller's recordset variables are cleared on every
        ' exit path.
        rsAllProducts = Nothing
        rsSubscribers = Nothing
        If Not oSubscriber Is Nothing Then oSubscriber.Dispose()
        oSubscriber = Nothing
        Exit Function
ErrH:
        GoTo CleanUp
	End Function
	
	
	Public Sub New()
		MyBase.New()
        Call Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Initialize_Renamed()

		' The module must be set before InitLanguageStrings, which loads the strings for it.
		Call SetI8NModule("Shell32", "ImportSubscriber")
		Call InitLanguageStrings()

	End Sub
	
	Private Sub Class_Terminate_Renamed()

	End Sub
End Class
