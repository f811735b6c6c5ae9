''' <summary>
''' Provider names for the Provider keyword of OLE DB connection strings.
''' </summary>
Public Class OleDBProvider
   Public Const AS_400 As String = "IBMDA400.DataSource.1"
   Public Const JET As String = "Microsoft.Jet.OLEDB.4.0"
   Public Const ORACLE As String = "OraOLEDB.Oracle"
   Public Const SQL_SERVER As String = "sqloledb"
   Public Const SYBASE As String = "Sybase ASE OLE DB Provider"
End Class
