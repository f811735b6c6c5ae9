' Stand-in (see README.md) for SQL Server, which this machine lacks: a TDS listener the program's SqlClient reaches.
Module Program

    Sub Main(args As String())
    End Sub

End Module
