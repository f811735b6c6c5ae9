''' <summary>
''' Holds the data source type codes as string constants and checks whether a given text names an
''' accepted one. Isvalid upper-cases the input and compares it with the MSSQL, MSOLAP, OLEDB, ODBC
''' and ORACLE codes in turn, jumping to the return with True on the first match. Null or empty
''' input returns False before any comparison, and text that matches none of those codes also
''' returns False. For example, "oracle" becomes "ORACLE", matches, and is accepted.
''' </summary>
Public Class DataSourceType

    Public Const DS_MICROSOFT_SQL_SERVER As String = "MSSQL"
    Public Const DS_MISCROSOFT_ANALYSIS_SERVER As String = "MSOLAP"
    Public Const DS_OLEDB As String = "OLEDB"
    Public Const DS_ODBC As String = "ODBC"
    Public Const DS_ORACLE As String = "ORACLE"
    Public Const DS_WEB_URL As String = "WEBURL"

    Public Shared Function Isvalid(ByVal MyType As String) As Boolean

        Dim result As Boolean
        Dim match As Boolean

        If String.IsNullOrEmpty(MyType) Then
            result = False
            GoTo exitfor
        End If

        match = MyType.ToUpper.Equals(DS_MICROSOFT_SQL_SERVER.ToUpper)
        If match = True Then
            result = True
            GoTo exitfor
        End If

        match = MyType.ToUpper.Equals(DS_MISCROSOFT_ANALYSIS_SERVER.ToUpper)
        If match = True Then
            result = True
            GoTo exitfor
        End If

        match = MyType.ToUpper.Equals(DS_OLEDB.ToUpper)
        If match = True Then
            result = True
            GoTo exitfor
        End If

        match = MyType.ToUpper.Equals(DS_ODBC.ToUpper)
        If match = True Then
            result = True
            GoTo exitfor
        End If

        match = MyType.ToUpper.Equals(DS_ORACLE.ToUpper)
        If match = True Then
            result = True
            GoTo exitfor
        End If

        result = False

exitfor:
        Return result

    End Function

End Class
