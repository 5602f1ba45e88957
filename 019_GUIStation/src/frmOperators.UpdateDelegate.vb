' Declares the operators form's delegate for privilege-update callbacks.
Option Strict Off
Option Explicit On
Partial Friend Class frmOperators
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' ByRef lets a handler replace the caller's privileges array.
    ''' </summary>
    Public Delegate Sub EventOperatorUpdateEventHandler(ByRef arrPrivileges As System.Array)
End Class
