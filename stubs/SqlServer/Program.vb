' Stand-in (see README.md) for SQL Server, which this machine lacks: a TDS 7.4 listener on 127.0.0.1:1433 that the
' program's SqlClient reaches with a SQL login. Each database is a SQLite file in the data folder (default: Databases
' beside this program), made on first start from the scripts beside it: master (the logins), SalesSample (sample
' sales rows) and PowerPanelsRepository (the repository's tables and stored procedures). Batches and procedure
' bodies run in SQLite; what SQLite refuses comes back as a SQL Server error.
'
' Start: mono stubs/SqlServer/bin/Debug/SqlServer.exe [data folder]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Friend DataFolder As String
    ' SQLite takes one writer at a time: every request runs under this lock.
    Friend ReadOnly Gate As New Object

    Sub Main(args As String())
        DataFolder = If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Databases"))
        Directory.CreateDirectory(DataFolder)
        Catalog.Register()
        For Each name As String In {"master", "SalesSample", "PowerPanelsRepository"}
            Catalog.CreateFromScript(name)
        Next

        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:1433, databases in " & DataFolder)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() Call New Session(client).Run())
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

End Module
