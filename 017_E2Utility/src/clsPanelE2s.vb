' Keeps a private Collection of panel E2 objects and a count that is exposed read-only.
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsPanelE2s_NET.clsPanelE2s")> Public Class clsPanelE2s
    Private m_objPanelE2 As Collection
    Private m_Count As Short
    Public ReadOnly Property count() As Short
        Get
            count = m_Count
        End Get
    End Property
    Public Sub addPanelE2()

    End Sub
End Class
