' Computes a three-way sign (1, -1 or 0) of the relative difference (v1 - v2) / v1, where v1 is
' StaticCell2.CV and v2 is this cell's own CV. DT chooses which numeric conversion both values go
' through. A missing value counts as zero of that type. Equal values, a zero v1, a ratio of
' exactly 1, Byte, SByte and any other DT all give 0.
Imports System.Data.Common
Imports Cydalio.Olap.Meta
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Operation
Imports Cydalio.Common
Namespace Olap.Data
Partial Public Class StaticCell
    Implements IStaticMember


    Public Function DifferencePercentSign() As Integer
        Dim v1, v2 As Object

        ' Both start as Nothing so that a missing CV on either cell is later replaced by a typed
        ' zero instead of failing the conversion.
        v2 = Nothing
        v1 = Nothing

        If Not Me.CV Is Nothing Then
            v2 = Me.CV
        End If
        If Not Me.StaticCell2.CV Is Nothing Then
            v1 = Me.StaticCell2.CV
        End If

        ' Select Case True runs only the first case whose DT test holds. A case that returns
        ' nothing falls through to the final Return 0.
        Select Case True
            Case Me.DT = DbType.Double
                If v2 Is Nothing Then v2 = 0.0
                If v1 Is Nothing Then v1 = 0.0
                ' This guard skips equal values and a zero v1, so the division below never divides
                ' by zero, for example v1 = 0 and v2 = 5 gives 0.
                If CDbl(v1) - CDbl(v2) <> 0.0 AndAlso CDbl(v1) <> 0.0 Then
                    ' The ratio is exactly 1 only when v2 is zero, for example v1 = 100 and v2 =
                    ' 0, so a comparison against an empty or missing CV reports 0.
                    If (CDbl(v1) - CDbl(v2)) / CDbl(v1) = 1 Then
                        Return 0
                    ElseIf (CDbl(v1) - CDbl(v2)) / CDbl(v1) > 0 Then
                        Return 1
                    ElseIf (CDbl(v1) - CDbl(v2)) / CDbl(v1) < 0 Then
                        Return -1
                    End If
                End If

            Case Me.DT = DbType.Decimal
                If v2 Is Nothing Then v2 = 0D
                If v1 Is Nothing Then v1 = 0D
                If CDec(v1) - CDec(v2) <> 0.0 AndAlso CDec(v1) <> 0.0 Then
                    If (CDec(v1) - CDec(v2)) / CDec(v1) = 1 Then
                        Return 0
                    ElseIf (CDec(v1) - CDec(v2)) / CDec(v1) > 0 Then
                        Return 1
                    ElseIf (CDec(v1) - CDec(v2)) / CDec(v1) < 0 Then
                        Return -1
                    End If
                End If

            Case Me.DT = DbType.Single
                If v2 Is Nothing Then v2 = 0.0F
                If v1 Is Nothing Then v1 = 0.0F
                If CSng(v1) - CSng(v2) <> 0.0 AndAlso CSng(v1) <> 0.0 Then
                    If (CSng(v1) - CSng(v2)) / CSng(v1) = 1 Then
                        Return 0
                    ElseIf (CSng(v1) - CSng(v2)) / CSng(v1) > 0 Then
                        Return 1
                    ElseIf (CSng(v1) - CSng(v2)) / CSng(v1) < 0 Then
                        Return -1
                    End If
                End If

            Case Me.DT = DbType.Int16 OrElse Me.DT = DbType.Int32 OrElse Me.DT = DbType.Int64
                If v2 Is Nothing Then v2 = 0
                If v1 Is Nothing Then v1 = 0
                ' The / operator on Long values returns a Double, so the ratio keeps its fraction,
                ' for example (3 - 2) / 3 is about 0.33.
                If CLng(v1) - CLng(v2) <> 0.0 AndAlso CLng(v1) <> 0.0 Then
                    If (CLng(v1) - CLng(v2)) / CLng(v1) = 1 Then
                        Return 0
                    ElseIf (CLng(v1) - CLng(v2)) / CLng(v1) > 0 Then
                        Return 1
                    ElseIf (CLng(v1) - CLng(v2)) / CLng(v1) < 0 Then
                        Return -1
                    End If
                End If

            Case Me.DT = DbType.UInt16 OrElse Me.DT = DbType.UInt32 OrElse Me.DT = DbType.UInt64
                If v2 Is Nothing Then v2 = 0UI
                If v1 Is Nothing Then v1 = 0UI
                If CULng(v1) - CULng(v2) <> 0.0 AndAlso CULng(v1) <> 0.0 Then
                    If (CULng(v1) - CULng(v2)) / CULng(v1) = 1 Then
                        Return 0
                    ElseIf (CULng(v1) - CULng(v2)) / CULng(v1) > 0 Then
                        Return 1
                    ElseIf (CULng(v1) - CULng(v2)) / CULng(v1) < 0 Then
                        Return -1
                    End If
                End If

            ' Byte and SByte return 0 without reading either value.
            Case Me.DT = DbType.Byte
                Return 0

            Case Me.DT = DbType.SByte
                Return 0
        End Select

        ' This line is reached when the guard fails or DT matches none of the cases above.
        Return 0
    End Function

End Class
End Namespace
