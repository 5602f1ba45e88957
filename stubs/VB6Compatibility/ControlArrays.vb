' Stands in for the control arrays of Microsoft.VisualBasic.Compatibility.VB6 (BaseControlArray and the
' typed arrays the designers build): members are added with SetIndex, found with GetIndex and Item, and each
' event that an array declares is raised by the array, with the member as sender, whenever a member raises it.

Namespace VB6

    Public MustInherit Class BaseControlArray
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mControls As New Dictionary(Of Short, Object)
        Private ReadOnly mIndexes As New Dictionary(Of Object, Short)

        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal o As Object, ByVal Index As Short)
            mControls(Index) = o
            mIndexes(o) = Index
            For Each ev As EventInfo In Me.GetType().GetEvents(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                Dim source As EventInfo = o.GetType().GetEvent(ev.Name)
                If source IsNot Nothing Then
                    Dim relay As New EventRelay(Me, ev.Name)
                    source.AddEventHandler(o, [Delegate].CreateDelegate(source.EventHandlerType, relay, GetType(EventRelay).GetMethod("Raise")))
                End If
            Next
        End Sub

        Public Function GetIndex(ByVal o As Object) As Short
            Return mIndexes(o)
        End Function

        Protected Function BaseGetItem(ByVal Index As Short) As Object
            Return mControls(Index)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' Hands a member's event on to the handlers of the array's event of the same name.
        Private Class EventRelay
            Private ReadOnly mArray As BaseControlArray
            Private ReadOnly mField As FieldInfo

            Public Sub New(ByVal arr As BaseControlArray, ByVal eventName As String)
                mArray = arr
                mField = arr.GetType().GetField(eventName & "Event", BindingFlags.NonPublic Or BindingFlags.Instance)
            End Sub

            Public Sub Raise(ByVal sender As Object, ByVal e As EventArgs)
                Dim handlers As [Delegate] = DirectCast(mField.GetValue(mArray), [Delegate])
                If handlers IsNot Nothing Then handlers.DynamicInvoke(sender, e)
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' In this stub ComboBoxArray declares no events, so SetIndex relays none of a member's events.
    ''' The library's ComboBoxArray declares ComboBox events such as SelectedIndexChanged and raises
    ''' them for its members.
    ''' </summary>
    Public Class ComboBoxArray
        Inherits BaseControlArray

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As ComboBox
            Get
                Return DirectCast(BaseGetItem(Index), ComboBox)
            End Get
        End Property
    End Class

    Public Class RadioButtonArray
        Inherits BaseControlArray

        ''' <summary>
        ''' Of the RadioButton events, this stub relays only CheckedChanged. The library's
        ''' RadioButtonArray also raises others, such as Click.
        ''' </summary>
        Public Event CheckedChanged As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As RadioButton
            Get
                Return DirectCast(BaseGetItem(Index), RadioButton)
            End Get
        End Property
    End Class

    Public Class ToolStripMenuItemArray
        Inherits BaseControlArray

        Public Event Click As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As ToolStripMenuItem
            Get
                Return DirectCast(BaseGetItem(Index), ToolStripMenuItem)
            End Get
        End Property
    End Class

End Namespace
