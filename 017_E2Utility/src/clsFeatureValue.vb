' Declares a COM-registered class with a ProgId and no members.
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsFeatureValue_NET.clsFeatureValue")> Public Class clsFeatureValue
End Class
