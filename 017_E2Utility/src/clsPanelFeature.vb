' Holds a private gfid and an all_pf_array_properties object.
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsPanelFeature_NET.clsPanelFeature")> Public Class clsPanelFeature
    Private gfid As Integer
    Private all_pf_array_properties As Object
End Class
