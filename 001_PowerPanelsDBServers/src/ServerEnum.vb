''' <summary>
''' Each server kind has an explicit number, so reordering members never changes it.
''' </summary>
Public Enum ServerEnum As Integer
    MSSqlServer = 0
    Oracle = 1
    ODBC = 2
    OLEDB = 3
End Enum
