' Holds a public E2 image with a panel id and a view type as public fields, alongside view and
' panel_id properties.
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsPanelE2_NET.clsPanelE2")> Public Class clsPanelE2
    Public E2 As clsE2
    Public lpanel_id As Integer
    Public view_type As Short
    Public Property view() As Short
        Get

        End Get
        Set(ByVal Value As Short)

        End Set
    End Property
    Public Property panel_id() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
End Class
