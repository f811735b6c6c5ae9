' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SolutionSource.6.vb.

Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Solutions

Partial Public Class SolutionSource

    Private Function SetLocalization(ByVal MyString As String) As String

        ' Null or empty input returns String.Empty, not Nothing.
        If String.IsNullOrEmpty(MyString) Then
            SetLocalization = String.Empty
        Else
            ' Tokens are replaced in this order, so a value that itself contains a later token is
            ' expanded too. For example, "Open @Solution" with the name Sales gives "Open Sales".
            MyString = Replace(MyString, "@Solution", Property_SolutionName)
            MyString = Replace(MyString, "@Location", Property_SolutionPath)
            MyString = Replace(MyString, "@Server", Property_ServerName)
            MyString = Replace(MyString, "@Database", Property_DefaultCatalog)
            MyString = Replace(MyString, "@Cube", Property_DataSourceName)

            SetLocalization = MyString
        End If

    End Function

End Class
