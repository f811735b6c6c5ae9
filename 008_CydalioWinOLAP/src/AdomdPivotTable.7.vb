Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
Inherits PivotTable

#Region " Private Methods "




    ''' <summary>
    ''' Converts a double value from a double value to a formatted string representation.
    ''' </summary>
    ''' <param name="myPivotMeasure">The measure object. Can be nothing if the current row/column is a floating cell.</param>
    ''' <param name="MyValue">The actual value of the cell.</param>
    ''' <returns>A string representation of the value.</returns>
    Private Function GetDoubleValueAsFormattedString(ByVal myPivotMeasure As PivotMeasure, ByVal MyValue As Double) As String
        Dim ReturnValue As String
        ' A floating cell or field header has no measure, so the result is String.Empty whatever
        ' MyValue is.
        If myPivotMeasure Is Nothing = True Then
            'We are dealing with either a floating cell or a field header.
            'In such a case, nothing is displayed.
            ReturnValue = String.Empty
        Else
            'The order is: Check against the Format String, then check
            'against the analysis format string and if neither is given,
            'display 2 decimal places.
            If (String.IsNullOrEmpty(myPivotMeasure.FormatString) = False) Then
                'FormatString is given priority.
                ReturnValue = _
                Format(MyValue, myPivotMeasure.FormatString)
            Else
                'Check if the analysis format string has been specified
                If (String.IsNullOrEmpty(myPivotMeasure.AnalysisFormatString) = False) Then
                    ReturnValue = _
                    Format( _
                    MyValue, _
                    myPivotMeasure.AnalysisFormatString)
                Else
                    ' Two decimals, a leading zero and group separators, with negatives shown by
                    ' sign rather than parentheses: 1234.5 gives "1,234.50", -0.5 gives "-0.50"
                    ' under a culture that uses comma grouping.
                    ReturnValue = FormatNumber(MyValue, 2, TriState.True, TriState.False, TriState.True)
                End If
            End If
        End If
        Return ReturnValue
    End Function

#End Region

End Class
