''' <summary>
''' Each server kind has an explicit number, so reordering members never changes it.
''' </summary>
Public Enum ServerEnum As Integer
    MSSqlServer = 0
    Oracle = 1
    ODBC = 2
    OLEDB = 3
    ' The names that the server classes and their callers give the same kinds.
    SqlServer = MSSqlServer
    OracleServer = Oracle
    ODBCServer = ODBC
    OleDBServer = OLEDB
    MySQL = 4
End Enum
