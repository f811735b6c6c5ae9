''' <summary>
''' Members of AdomdPivotTable that its pieces call and none of them holds.
''' </summary>
Partial Public Class AdomdPivotTable

    ''' <summary>
    ''' Width in pixels of MyText drawn in MyFont.
    ''' </summary>
    Private Shared Function GetTextSize(ByVal MyFont As Font, ByVal MyText As String) As Single
        Return TextRenderer.MeasureText(MyText, MyFont).Width
    End Function

End Class
