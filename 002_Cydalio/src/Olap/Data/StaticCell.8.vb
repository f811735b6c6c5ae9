' Classifies how the value of the paired cell StaticCell2 relates to this cell's value, by the
' sign of their ratio, choosing the numeric conversion from this cell's DT. StaticCell2 is
' dereferenced unconditionally, so it must be set before RatioSign is called.
Imports Cydalio.Common
Imports Cydalio.Olap.Aggregator
Imports Cydalio.Olap.Data
Imports Cydalio.Common.ExpressionCalculator
Imports Cydalio.Common.ExpressionCalculator.Calculator
Imports Cydalio.Olap.Common
Imports System.Data


Namespace Olap.Data
Partial Public Class StaticCell
    Implements IStaticMember



#Region " Compare "

    ''' <summary>
    ''' Returns 0 when StaticCell2.CV / CV equals exactly 1, otherwise 1 when the ratio is positive
    ''' and -1 when it is negative. For example, 10 over 5 gives 2 and returns 1, and -3 over 3
    ''' gives -1 and returns -1.
    ''' </summary>
    Public Function RatioSign() As Integer

        Dim v1, v2 As Object

        ' v2 is this cell's value and acts as the denominator; v1 from the paired cell is the
        ' numerator. Either stays Nothing when its CV is Nothing.
        If CV IsNot Nothing Then v2 = CV
        If Me.StaticCell2.CV IsNot Nothing Then v1 = Me.StaticCell2.CV

        Select Case True
            Case DT = DbType.Double
                ' A null value becomes zero, so the nonzero check below sends it to the final
                ' Return 0.
                If v2 Is Nothing Then v2 = 0.0
                If v1 Is Nothing Then v1 = 0.0
                ' Requiring both values to be nonzero avoids dividing by zero. A NaN value passes
                ' this check but fails all three comparisons, so it also ends at Return 0.
                If CType(v1, Double) <> 0.0 AndAlso CType(v2, Double) <> 0.0 Then
                    If (CType(v1, Double) / CType(v2, Double)) = 1 Then
                        Return 0
                    ElseIf (CType(v1, Double) / CType(v2, Double)) > 0 Then
                        Return 1
                    ElseIf (CType(v1, Double) / CType(v2, Double)) < 0 Then
                        Return -1
                    End If
                End If
            Case DT = DbType.Decimal
                If v2 Is Nothing Then v2 = 0D
                If v1 Is Nothing Then v1 = 0D
                If CDec(v1) <> 0.0 AndAlso CDec(v2) <> 0.0 Then
                    If (CDec(v1) / CDec(v2)) = 1 Then
                        Return 0
                    ElseIf (CDec(v1) / CDec(v2)) > 0 Then
                        Return 1
                    ElseIf (CDec(v1) / CDec(v2)) < 0 Then
                        Return -1
                    End If
                End If
            Case DT = DbType.Single
                If v2 Is Nothing Then v2 = 0.0F
                If v1 Is Nothing Then v1 = 0.0F
                If CType(v1, Single) <> 0.0 AndAlso CType(v2, Single) <> 0.0 Then
                    If (CType(v1, Single) / CType(v2, Single)) = 1 Then
                        Return 0
                    ElseIf (CType(v1, Single) / CType(v2, Single)) > 0 Then
                        Return 1
                    ElseIf (CType(v1, Single) / CType(v2, Single)) < 0 Then
                        Return -1
                    End If
                End If
            ' VB's / on Int64 operands yields a Double. So 6 and 4 give 1.5 and return 1, rather
            ' than truncating to 1 and returning 0.
            Case DT = DbType.Int16 OrElse DT = DbType.Int32 OrElse DT = DbType.Int64
                If v2 Is Nothing Then v2 = 0
                If v1 Is Nothing Then v1 = 0
                If CType(v1, Int64) <> 0.0 AndAlso CType(v2, Int64) <> 0.0 Then
                    If (CType(v1, Int64) / CType(v2, Int64)) = 1 Then
                        Return 0
                    ElseIf (CType(v1, Int64) / CType(v2, Int64)) > 0 Then
                        Return 1
                    ElseIf (CType(v1, Int64) / CType(v2, Int64)) < 0 Then
                        Return -1
                    End If
                End If
            ' Both operands are unsigned, so the ratio is never negative and this branch yields
            ' only 0 or 1.
            Case DT = DbType.UInt16 OrElse DT = DbType.UInt32 OrElse DT = DbType.UInt64
                If v2 Is Nothing Then v2 = 0UI
                If v1 Is Nothing Then v1 = 0UI
                If CType(v1, UInt64) <> 0.0 AndAlso CType(v2, UInt64) <> 0.0 Then
                    If (CType(v1, UInt64) / CType(v2, UInt64)) = 1 Then
                        Return 0
                    ElseIf (CType(v1, UInt64) / CType(v2, UInt64)) > 0 Then
                        Return 1
                    ElseIf (CType(v1, UInt64) / CType(v2, UInt64)) < 0 Then
                        Return -1
                    End If
                End If
            ' Byte and SByte return 0 without reading the values.
            Case DT = DbType.Byte
                Return 0
            Case DT = DbType.SByte
                Return 0
        End Select

        ' Reached when either value is zero or null, when no comparison matched, or when DT is
        ' none of the listed types.
        Return 0

    End Function

#End Region

End Class
End Namespace
