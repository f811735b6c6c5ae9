' Checks a style string by parsing it into a temporary grid cell style, which is removed again
' before returning.
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Data
Imports Cydalio.Common

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region "Stylesheets"
        ''' <summary>
        ''' Checks whether the pivot style string can be parsed into a cell style
        ''' </summary>
        Protected Function ParsePivotStyleString(ByVal MyParseString As String) As Boolean
            Dim TStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
            Dim Result As Boolean
            Dim ParseResult As Boolean

            TStyle = Nothing
            Result = False

            Try
                TStyle = Me.Styles.Add("CheckStyle")
                ParseResult = TStyle.ParseString(MyParseString)
                If ParseResult Then
                    Result = True
                End If
            Catch Ex As Exception
            End Try

            ' ParseResult is reused here, and TStyle stays Nothing only when Add threw, so there
            ' is then nothing to remove.
            ParseResult = Not TStyle Is Nothing
            If ParseResult Then
                Me.Styles.Remove(TStyle)
            End If

            Return Result

        End Function
#End Region

    End Class
End Namespace
