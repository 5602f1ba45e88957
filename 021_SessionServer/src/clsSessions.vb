Option Strict Off
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsSessions_NET.clsSessions")> Public Class clsSessions
    Implements System.Collections.IEnumerable

    Public Event AddItem(ByRef SessionIdStr As String)
    Public Event RemoveItem(ByRef SessionIdStr As String)

    'local variable to hold collection
    Private mcolItems As Collection

    Private Sub Class_Initialize_Renamed()
        'creates the collection when this class is created
        If mcolItems Is Nothing Then
            mcolItems = New Collection
        End If
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        'destroys collection when this class is terminated
        mcolItems = Nothing
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

    Public Function Add(ByRef SessionIdStr As String) As clsSession
        'create a new object
        Dim objNewSession As clsSession
        objNewSession = New clsSession

        objNewSession.Load(SessionIdStr)
        ' Collection.Add raises an error if the key already exists. In that case the session is
        ' loaded but never stored, and no AddItem event is raised.
        mcolItems.Add(objNewSession, SessionIdStr)

        ' return the object created
        Add = objNewSession
        ' The event is raised only after the session is in the collection, so handlers can look it
        ' up by key.
        RaiseEvent AddItem(SessionIdStr)


    End Function

    Public Function Remove(ByVal varindex As Object) As Object
        ' Remove from the Send List
        Dim SessionIdStr As String
        ' The Id is read first because the item cannot be reached after Remove. varindex may be a
        ' position or a key.
        SessionIdStr = mcolItems.Item(varindex).Id
        mcolItems.Remove(varindex)
        RaiseEvent RemoveItem(SessionIdStr)

    End Function

    Public Function count() As Integer
        count = mcolItems.Count()
    End Function


    ''' <summary>
    ''' A missing key or an out-of-range position raises an error rather than returning Nothing.
    ''' </summary>
    Public Function Item(ByVal varindex As Object) As clsSession
        'used when referencing an element in the collection
        'varindex is passed the index or the key, of the object to retrieve
        Item = mcolItems.Item(varindex)
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumeration yields sessions in the order they were added.
        GetEnumerator = mcolItems.GetEnumerator

    End Function
End Class
