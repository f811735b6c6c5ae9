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

''' <summary>
''' The provider kinds that CPOledbServer.SetConnectString names and Cydalio.Common.Constants.OleDBProviderEnum
''' does not hold. They are numbered after that enum's last member (SyBase = 23), so no provider
''' chosen from it selects them.
''' </summary>
Public Enum OleDBProviderExtraEnum As Integer
    THOT_IBMDB2count = 24
    UDABIServerV5_teraData
    TERADATA_Value
    OraOleDb_Oracle
    ADS_AdvantageDatabase_Server
End Enum
