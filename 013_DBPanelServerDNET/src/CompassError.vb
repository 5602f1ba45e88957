Option Strict Off
Option Explicit On

''' <summary>
''' Error codes PanelServer returns negated. DB_NOT_AVAILABLE is the error OpenConnection raises
''' when the database cannot be opened (516, ERR_NO_DATABASE_CONNECTION).
''' </summary>
Public Enum CompassError
    DB_NOT_AVAILABLE = 516
    ERR_USER_OBJECT_NULL = 2001
    ERR_OBJ_CREATE = 2002
    ERR_INSERT_FAILED = 2003
End Enum
