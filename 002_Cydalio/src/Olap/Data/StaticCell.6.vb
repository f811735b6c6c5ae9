' Derives a sign by comparing this cell's CV, used as the base, with StaticCell2.CV, used as the
' marked-up value. MarkupSign picks a numeric branch by DT, treats a missing value as zero, and
' converts both values to that branch's type before subtracting. The relative change, (markup
' minus base) divided by base, decides the result: 1 for a rise, -1 for a fall and 0 for an exact
' doubling. Every other case returns 0, including no change, a zero base, DT Byte or SByte, and
' any DT that is not listed.
Imports Cydalio.Olap.Common

Namespace Olap.Data
    Partial Public Class StaticCell
        Implements IStaticMember

        Public Function MarkupSign() As Integer
            ' Both values start as Nothing, so a missing CV on either side can be replaced by a
            ' zero of the type that DT selects.
            Dim baseValue As Object = Nothing
            Dim markupValue As Object = Nothing
            ' Held as a Double, so each branch's typed guard values are widened to Double when
            ' they are compared with it.
            Dim zero As Double = 0
            If CV IsNot Nothing Then
                baseValue = CV
            End If
            If StaticCell2.CV IsNot Nothing Then
                markupValue = StaticCell2.CV
            End If
            ' Select Case True runs only the first Case whose condition holds, so DT picks exactly
            ' one conversion branch.
            Select Case True
                Case DT = DbType.Double
                    If baseValue Is Nothing Then
                        baseValue = 0.0
                    End If
                    If markupValue Is Nothing Then
                        markupValue = 0.0
                    End If
                    ' Both tests must pass. With no change or a zero base, the branch falls
                    ' through to the final Return 0, and no division by zero happens.
                    If CDbl(markupValue) - CDbl(baseValue) <> zero AndAlso CDbl(baseValue) <> zero Then
                        ' Example: base 4 and markup 8 give (8-4)/4 = 1, which returns 0. Markup 6
                        ' gives 0.5, which returns 1. Markup 2 gives -0.5, which returns -1.
                        If (CDbl(markupValue) - CDbl(baseValue)) / CDbl(baseValue) = 1 Then
                            Return 0
                        ElseIf (CDbl(markupValue) - CDbl(baseValue)) / CDbl(baseValue) > 0 Then
                            Return 1
                        ElseIf (CDbl(markupValue) - CDbl(baseValue)) / CDbl(baseValue) < 0 Then
                            Return -1
                        End If
                    End If
                Case DT = DbType.Decimal
                    If baseValue Is Nothing Then
                        baseValue = 0D
                    End If
                    If markupValue Is Nothing Then
                        markupValue = 0D
                    End If
                    If CDec(markupValue) - CDec(baseValue) <> zero AndAlso CDec(baseValue) <> zero Then
                        If (CDec(markupValue) - CDec(baseValue)) / CDec(baseValue) = 1 Then
                            Return 0
                        ElseIf (CDec(markupValue) - CDec(baseValue)) / CDec(baseValue) > 0 Then
                            Return 1
                        ElseIf (CDec(markupValue) - CDec(baseValue)) / CDec(baseValue) < 0 Then
                            Return -1
                        End If
                    End If
                Case DT = DbType.Single
                    If baseValue Is Nothing Then
                        baseValue = 0.0F
                    End If
                    If markupValue Is Nothing Then
                        markupValue = 0.0F
                    End If
                    If CSng(markupValue) - CSng(baseValue) <> zero AndAlso CSng(baseValue) <> zero Then
                        If (CSng(markupValue) - CSng(baseValue)) / CSng(baseValue) = 1 Then
                            Return 0
                        ElseIf (CSng(markupValue) - CSng(baseValue)) / CSng(baseValue) > 0 Then
                            Return 1
                        ElseIf (CSng(markupValue) - CSng(baseValue)) / CSng(baseValue) < 0 Then
                            Return -1
                        End If
                    End If
                ' VB's / operator on two Long values yields a Double, so ratios such as 0.5 are
                ' kept rather than truncated.
                Case DT = DbType.Int16 OrElse DT = DbType.Int32 OrElse DT = DbType.Int64
                    If baseValue Is Nothing Then
                        baseValue = 0
                    End If
                    If markupValue Is Nothing Then
                        markupValue = 0
                    End If
                    If CLng(markupValue) - CLng(baseValue) <> zero AndAlso CLng(baseValue) <> zero Then
                        If (CLng(markupValue) - CLng(baseValue)) / CLng(baseValue) = 1 Then
                            Return 0
                        ElseIf (CLng(markupValue) - CLng(baseValue)) / CLng(baseValue) > 0 Then
                            Return 1
                        ElseIf (CLng(markupValue) - CLng(baseValue)) / CLng(baseValue) < 0 Then
                            Return -1
                        End If
                    End If
                ' As in the signed branch, / on ULong operands gives a Double ratio.
                Case DT = DbType.UInt16 OrElse DT = DbType.UInt32 OrElse DT = DbType.UInt64
                    If baseValue Is Nothing Then
                        baseValue = 0UI
                    End If
                    If markupValue Is Nothing Then
                        markupValue = 0UI
                    End If
                    If CULng(markupValue) - CULng(baseValue) <> zero AndAlso CULng(baseValue) <> zero Then
                        If (CULng(markupValue) - CULng(baseValue)) / CULng(baseValue) = 1 Then
                            Return 0
                        ElseIf (CULng(markupValue) - CULng(baseValue)) / CULng(baseValue) > 0 Then
                            Return 1
                        ElseIf (CULng(markupValue) - CULng(baseValue)) / CULng(baseValue) < 0 Then
                            Return -1
                        End If
                    End If
                ' Byte and SByte return 0 without reading either value.
                Case DT = DbType.Byte
                    Return 0
                Case DT = DbType.SByte
                    Return 0
            End Select
            ' Reached when a branch's guard fails or when DT matches none of the cases.
            Return 0
        End Function

    End Class
End Namespace
