' Stands in for Microsoft.VisualBasic.Compatibility.VB6.Support (Microsoft.VisualBasic.Compatibility.dll):
' the VB6 support functions that the upgraded code calls.

Namespace VB6

    Partial Public Module Support

        Private mTwipsPerPixelX As Single
        Private mTwipsPerPixelY As Single

        Private Sub ReadScreenDpi()
            If mTwipsPerPixelX <> 0 Then Return
            mTwipsPerPixelX = 15 : mTwipsPerPixelY = 15
            Try
                Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                    mTwipsPerPixelX = 1440.0F / g.DpiX
                    mTwipsPerPixelY = 1440.0F / g.DpiY
                End Using
            Catch
            End Try
        End Sub

        Public Function TwipsPerPixelX() As Single
            ReadScreenDpi()
            Return mTwipsPerPixelX
        End Function

        Public Function TwipsPerPixelY() As Single
            ReadScreenDpi()
            Return mTwipsPerPixelY
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / TwipsPerPixelX()
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / TwipsPerPixelY()
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixelX()
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerPixelY()
        End Function

        ' The VB6 Default and Cancel properties of a command button.
        Public Sub SetDefault(ByVal btn As Button, ByVal [Default] As Boolean)
            Dim frm As Form = btn.FindForm()
            If frm Is Nothing Then Return
            If [Default] Then
                frm.AcceptButton = btn
            ElseIf frm.AcceptButton Is btn Then
                frm.AcceptButton = Nothing
            End If
        End Sub

        Public Sub SetCancel(ByVal btn As Button, ByVal Cancel As Boolean)
            Dim frm As Form = btn.FindForm()
            If frm Is Nothing Then Return
            If Cancel Then
                frm.CancelButton = btn
            ElseIf frm.CancelButton Is btn Then
                frm.CancelButton = Nothing
            End If
        End Sub

        ' The VB6 ItemData and List properties of a ListBox or ComboBox.
        Private Function ItemsOf(ByVal lst As Control) As IList
            If TypeOf lst Is ListBox Then Return DirectCast(lst, ListBox).Items
            If TypeOf lst Is ComboBox Then Return DirectCast(lst, ComboBox).Items
            Throw New ArgumentException("ListBox or ComboBox expected", NameOf(lst))
        End Function

        Public Function GetItemData(ByVal lst As Control, ByVal Index As Integer) As Integer
            Dim item As Object = ItemsOf(lst)(Index)
            If TypeOf item Is ListBoxItem Then Return DirectCast(item, ListBoxItem).ItemData
            Return 0
        End Function

        Public Sub SetItemData(ByVal lst As Control, ByVal Index As Integer, ByVal ItemData As Integer)
            Dim items As IList = ItemsOf(lst)
            If TypeOf items(Index) Is ListBoxItem Then
                DirectCast(items(Index), ListBoxItem).ItemData = ItemData
            Else
                items(Index) = New ListBoxItem(Convert.ToString(items(Index)), ItemData)
            End If
        End Sub

        Public Function GetItemString(ByVal lst As Control, ByVal Index As Integer) As String
            Return DirectCast(lst, ListControl).GetItemText(ItemsOf(lst)(Index))
        End Function

        Public Sub SetItemString(ByVal lst As Control, ByVal Index As Integer, ByVal Value As String)
            Dim items As IList = ItemsOf(lst)
            If TypeOf items(Index) Is ListBoxItem Then
                items(Index) = New ListBoxItem(Value, DirectCast(items(Index), ListBoxItem).ItemData)
            Else
                items(Index) = Value
            End If
        End Sub

        ' VB6 array assignment copies the array.
        Public Function CopyArray(ByVal Source As Array) As Array
            If Source Is Nothing Then Return Nothing
            Return DirectCast(Source.Clone(), Array)
        End Function

        ' A string from the resources of the calling assembly; error 326 when it holds none by that id.
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Public Function LoadResString(ByVal ID As Integer) As String
            Dim asm As Assembly = Assembly.GetCallingAssembly()
            For Each name As String In asm.GetManifestResourceNames()
                If name.EndsWith(".resources", StringComparison.OrdinalIgnoreCase) Then
                    Dim s As String = New ResourceManager(name.Substring(0, name.Length - 10), asm).GetString(CStr(ID))
                    If s IsNot Nothing Then Return s
                End If
            Next
            Err.Raise(326, "LoadResString", "Resource with identifier '" & ID & "' not found")
            Return Nothing
        End Function

        Public Function FontChangeName(ByVal CurrentFont As Font, ByVal Name As String) As Font
            Return New Font(Name, CurrentFont.Size, CurrentFont.Style, CurrentFont.Unit, CurrentFont.GdiCharSet)
        End Function

        Public Function FontChangeSize(ByVal CurrentFont As Font, ByVal Size As Single) As Font
            Return New Font(CurrentFont.FontFamily, Size, CurrentFont.Style, GraphicsUnit.Point, CurrentFont.GdiCharSet)
        End Function

        Private Function FontChangeStyle(ByVal CurrentFont As Font, ByVal style As FontStyle, ByVal [on] As Boolean) As Font
            Return New Font(CurrentFont, If([on], CurrentFont.Style Or style, CurrentFont.Style And Not style))
        End Function

        Public Function FontChangeBold(ByVal CurrentFont As Font, ByVal Bold As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Bold, Bold)
        End Function

        Public Function FontChangeItalic(ByVal CurrentFont As Font, ByVal Italic As Boolean) As Font
            Return FontChangeStyle(CurrentFont, FontStyle.Italic, Italic)
        End Function

        Public Function FontChangeGdiCharSet(ByVal CurrentFont As Font, ByVal GdiCharSet As Byte) As Font
            Return New Font(CurrentFont.FontFamily, CurrentFont.Size, CurrentFont.Style, CurrentFont.Unit, GdiCharSet)
        End Function

    End Module

End Namespace
