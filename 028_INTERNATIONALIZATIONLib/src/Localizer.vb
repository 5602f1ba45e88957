' The larger program's localizer (INTERNATIONALIZATIONLib): the program's strings in the current
' language, read from the language files that ship in <InstalledPath>\LanguageFiles\.

Public Interface ILocalizer
    Function GetLocalString(ByVal strId As String, ByVal strModule As String, ByVal strSection As String) As String
    Function GetLocalSection(ByVal strSection As String, ByVal strModule As String) As String
    Function GetLanguage() As Integer
    Function GetLocalizedFieldName(ByVal strTable As String, ByVal strField As String) As String
    Sub RefreshLanguage()
End Interface

''' <summary>
''' One language file per module and language, <c>&lt;module&gt;_&lt;language id&gt;.lan</c> (Shell32_9.lan
''' is module Shell32 in English), laid out as a settings file: "[section]" lines, each followed by
''' its "key=value" lines. Values are handed on as written: the callers keep the text after its first
''' "&gt;" and drop one closing double quote, so an entry reads <c>I18N_12="&gt;Text"</c>.
''' Database field names are module FieldNames, one section per table.
''' </summary>
Public Class Localizer
    Implements ILocalizer

    Private Const REGPATH_I18N As String = "SOFTWARE\Honeywell\COMPASS\Internationalization"
    Private Const DEFAULT_LANGUAGE As Integer = 9
    Private m_nLanguage As Integer
    Private m_strFolder As String
    Private ReadOnly m_objFiles As New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        RefreshLanguage()
    End Sub

    ''' <summary>Reads the language id again (the language selection writes it to the registry).</summary>
    Public Sub RefreshLanguage() Implements ILocalizer.RefreshLanguage
        Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_I18N)
        m_nLanguage = DEFAULT_LANGUAGE
        If objKey IsNot Nothing AndAlso IsNumeric(objKey.GetValue("LanguageID")) Then m_nLanguage = CInt(objKey.GetValue("LanguageID"))
        m_strFolder = New CompassUtil.Common().ini_get("InstallationInfo", "InstalledPath", "c:\compass") & "\LanguageFiles\"
        m_objFiles.Clear()
    End Sub

    Public Function GetLanguage() As Integer Implements ILocalizer.GetLanguage
        Return m_nLanguage
    End Function

    ''' <summary>Nothing when the module's language file has no such entry.</summary>
    Public Function GetLocalString(ByVal strId As String, ByVal strModule As String, ByVal strSection As String) As String Implements ILocalizer.GetLocalString
        Dim objSection As Dictionary(Of String, String) = GetSection(strModule, strSection)
        Dim strValue As String = Nothing
        If objSection IsNot Nothing Then objSection.TryGetValue(strId, strValue)
        Return strValue
    End Function

    ''' <summary>The section's "key=value" lines, one per line; Nothing when there is no such section.</summary>
    Public Function GetLocalSection(ByVal strSection As String, ByVal strModule As String) As String Implements ILocalizer.GetLocalSection
        Dim objSection As Dictionary(Of String, String) = GetSection(strModule, strSection)
        If objSection Is Nothing Then Return Nothing
        Dim objText As New System.Text.StringBuilder
        For Each objEntry As KeyValuePair(Of String, String) In objSection
            objText.Append(objEntry.Key).Append("=").Append(objEntry.Value).Append(vbCrLf)
        Next
        Return objText.ToString()
    End Function

    Public Function GetLocalizedFieldName(ByVal strTable As String, ByVal strField As String) As String Implements ILocalizer.GetLocalizedFieldName
        Return GetLocalString(strField, "FieldNames", strTable)
    End Function

    Private Function GetSection(ByVal strModule As String, ByVal strSection As String) As Dictionary(Of String, String)
        Dim strFile As String = m_strFolder & strModule & "_" & m_nLanguage & ".lan"
        Dim objFile As Dictionary(Of String, Dictionary(Of String, String)) = Nothing
        Dim objSection As Dictionary(Of String, String) = Nothing
        If Not m_objFiles.TryGetValue(strFile, objFile) Then
            objFile = ReadLanguageFile(strFile)
            m_objFiles(strFile) = objFile
        End If
        objFile.TryGetValue(strSection, objSection)
        Return objSection
    End Function

    Private Shared Function ReadLanguageFile(ByVal strFile As String) As Dictionary(Of String, Dictionary(Of String, String))
        Dim objFile As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        Dim objSection As Dictionary(Of String, String) = Nothing
        Dim nPos As Integer
        If Not File.Exists(strFile) Then Return objFile
        For Each strLine As String In File.ReadAllLines(strFile)
            strLine = strLine.Trim()
            If strLine.StartsWith("[") AndAlso strLine.EndsWith("]") Then
                objSection = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                objFile(strLine.Substring(1, strLine.Length - 2).Trim()) = objSection
            Else
                nPos = strLine.IndexOf("="c)
                If nPos > 0 AndAlso objSection IsNot Nothing AndAlso Not strLine.StartsWith(";") Then
                    objSection(strLine.Substring(0, nPos).Trim()) = strLine.Substring(nPos + 1).Trim()
                End If
            End If
        Next
        Return objFile
    End Function
End Class

Public Class LocalizerClass
    Inherits Localizer
End Class
