' The database schema update of the larger program, run once at start-up (012 HandleTables).
Public Class clsScript

    ''' <summary>
    ''' Brings the Compass database up to the schema this release uses. The schema that ships
    ''' with this release (db/) is already that schema, so there are no scripts to apply and 0
    ''' (up to date) is returned.
    ''' </summary>
    Public Function UpdateDatabase() As Short
        UpdateDatabase = 0
    End Function

End Class

Public Class clsScriptClass
    Inherits clsScript
End Class
