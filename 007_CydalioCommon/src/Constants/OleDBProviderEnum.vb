' Lists 24 provider choices, numbered 0 to 23 in declaration order. MSSQLServer is 0, which is
' what an unassigned variable of this type holds.
Namespace Constants
    Public Enum OleDBProviderEnum
        MSSQLServer
        MSOracle_Microsoft
        MSOracle_Oracle
        MSJet
        MSOlap
        MSSQLServer_SQLXMLOLEDB
        AS400_IBM
        AS400_Microsoft
        ActiveDirectoryService
        CommerceServer_DataWarehouse
        CommerceServer_Profiling
        IndexServer
        Advantage
        Pervasive
        SimpleProvider
        DB2_Microsoft
        MySQL
        Exchange
        VisualFoxPro
        InternetPublishing
        MicrosoftProject
        DTSPackages
        SQLBase
        SyBase
    End Enum
End Namespace
