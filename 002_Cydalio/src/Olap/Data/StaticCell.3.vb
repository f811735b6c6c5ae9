' Gives two signed comparisons between this cell's CV and the CV held by StaticCell2, each
' returning -1, 0 or 1. Both methods read the two values the same way and replace a missing value
' with a zero of the matching type. They then choose a branch from DT, so both boxed values are
' converted to one common type before they are compared. DifferenceSign measures StaticCell2
' against this cell, and UpdatedOverCurrentSign measures this cell against StaticCell2, so for the
' same state their results are negatives of each other. Neither method changes any state.
Imports System.Xml.Serialization
Imports Cydalio.Utils

Namespace Olap.Data

    Partial Public Class StaticCell
        Implements IStaticMember

#Region "Methods"

        ''' <summary>
        ''' Returns the sign of StaticCell2's CV minus this cell's CV: 1 when StaticCell2 holds the
        ''' larger value, -1 when it holds the smaller one, and 0 when they are equal. For example,
        ''' with DT Double, CV 4.5 and StaticCell2.CV 7.0, the difference is 2.5 and the result is
        ''' 1.
        ''' </summary>
        Public Function DifferenceSign() As Integer
            Dim o As Object = Nothing
            Dim nv As Object = Nothing
            ' Values are copied only when present. A missing value stays Nothing here and is
            ' replaced by a typed zero inside the chosen branch, so a missing value counts as
            ' zero.
            If CV IsNot Nothing Then o = CV
            If StaticCell2.CV IsNot Nothing Then nv = StaticCell2.CV

            ' Select Case True runs the first Case whose condition is True, which lets each branch
            ' test DT with any Boolean expression.
            Select Case True
                '============================= DbType.Double ========================
                Case Me.DT = DbType.Double
                    ' With CV Nothing and StaticCell2.CV 3.0, o becomes 0.0, the difference is 3.0
                    ' and the result is 1.
                    If o Is Nothing Then o = 0.0
                    If nv Is Nothing Then nv = 0.0
                    ' If either value is NaN, none of the three tests holds, so control leaves the
                    ' branch and the final Return 0 applies.
                    If CType(nv, Double) - CType(o, Double) = 0 Then
                        Return 0
                    ElseIf CType(nv, Double) - CType(o, Double) > 0 Then
                        Return 1
                    ElseIf CType(nv, Double) - CType(o, Double) < 0 Then
                        Return -1
                    End If

                '============================= DbType.Decimal ========================
                Case Me.DT = DbType.Decimal
                    If o Is Nothing Then o = 0D
                    If nv Is Nothing Then nv = 0D
                    If CType(nv, Decimal) - CType(o, Decimal) = 0 Then
                        Return 0
                    ElseIf CType(nv, Decimal) - CType(o, Decimal) > 0 Then
                        Return 1
                    ElseIf CType(nv, Decimal) - CType(o, Decimal) < 0 Then
                        Return -1
                    End If

                '============================= DbType.Single ========================
                Case Me.DT = DbType.Single
                    If o Is Nothing Then o = 0.0F
                    If nv Is Nothing Then nv = 0.0F
                    If CType(nv, Single) - CType(o, Single) = 0 Then
                        Return 0
                    ElseIf CType(nv, Single) - CType(o, Single) > 0 Then
                        Return 1
                    ElseIf CType(nv, Single) - CType(o, Single) < 0 Then
                        Return -1
                    End If

                '======================= DbType.Int16 / Int32 / Int64 ======================
                Case Me.DT = DbType.Int16 OrElse Me.DT = DbType.Int32 OrElse Me.DT = DbType.Int64
                    ' CType widens the boxed Integer zero and the stored value to Int64, so all
                    ' three signed sizes are compared as Int64. For example, CV 10 and
                    ' StaticCell2.CV 4 give 4 - 10 = -6 and a result of -1.
                    If o Is Nothing Then o = 0
                    If nv Is Nothing Then nv = 0
                    If CType(nv, Int64) - CType(o, Int64) = 0 Then
                        Return 0
                    ElseIf CType(nv, Int64) - CType(o, Int64) > 0 Then
                        Return 1
                    ElseIf CType(nv, Int64) - CType(o, Int64) < 0 Then
                        Return -1
                    End If

                '===================== DbType.UInt16 / UInt32 / UInt64 =====================
                Case Me.DT = DbType.UInt16 OrElse Me.DT = DbType.UInt32 OrElse Me.DT = DbType.UInt64
                    If o Is Nothing Then o = 0UI
                    If nv Is Nothing Then nv = 0UI
                    ' Unsigned values are compared directly instead of subtracted, because an
                    ' unsigned difference cannot go below zero. CV 5 and StaticCell2.CV 9 give 1.
                    If CType(nv, UInt64) = CType(o, UInt64) Then
                        Return 0
                    ElseIf CType(nv, UInt64) > CType(o, UInt64) Then
                        Return 1
                    ElseIf CType(nv, UInt64) < CType(o, UInt64) Then
                        Return -1
                    End If

                '============================= DbType.Byte ==========================
                Case Me.DT = DbType.Byte
                    ' Byte and SByte values are not compared at all and report 0 whatever the two
                    ' values are.
                    Return 0

                '============================= DbType.SByte ======================
                Case Me.DT = DbType.SByte
                    Return 0
            End Select
            ' Reached for any DT not listed above, and when a numeric branch matches none of its
            ' three tests, so both cases read as no difference.
            Return 0
        End Function

        ''' <summary>
        ''' Mirror of DifferenceSign with the operands swapped: returns the sign of this cell's CV
        ''' minus StaticCell2's CV. With DT Decimal, CV 12 and StaticCell2.CV 8, the difference is 4
        ''' and the result is 1.
        ''' </summary>
        Public Function UpdatedOverCurrentSign() As Integer
            Dim po As Object = Nothing
            Dim nv As Object = Nothing
            If CV IsNot Nothing Then po = CV
            If StaticCell2.CV IsNot Nothing Then nv = StaticCell2.CV

            Select Case True
                '================================= DbType.Double =====================
                Case Me.DT = DbType.Double
                    ' As in DifferenceSign, a missing value on either side is treated as zero of
                    ' the branch type before conversion.
                    If po Is Nothing Then po = 0.0
                    If nv Is Nothing Then nv = 0.0
                    If CType(po, Double) - CType(nv, Double) = 0 Then
                        Return 0
                    ElseIf CType(po, Double) - CType(nv, Double) > 0 Then
                        Return 1
                    ElseIf CType(po, Double) - CType(nv, Double) < 0 Then
                        Return -1
                    End If

                '======================= DbType.Decimal ===================================
                Case Me.DT = DbType.Decimal
                    If po Is Nothing Then po = 0D
                    If nv Is Nothing Then nv = 0D
                    If CType(po, Decimal) - CType(nv, Decimal) = 0 Then
                        Return 0
                    ElseIf CType(po, Decimal) - CType(nv, Decimal) > 0 Then
                        Return 1
                    ElseIf CType(po, Decimal) - CType(nv, Decimal) < 0 Then
                        Return -1
                    End If

                '============================ DbType.Single ==============================
                Case Me.DT = DbType.Single
                    If po Is Nothing Then po = 0.0F
                    If nv Is Nothing Then nv = 0.0F
                    If CType(po, Single) - CType(nv, Single) = 0 Then
                        Return 0
                    ElseIf CType(po, Single) - CType(nv, Single) > 0 Then
                        Return 1
                    ElseIf CType(po, Single) - CType(nv, Single) < 0 Then
                        Return -1
                    End If

                '================== DbType.Int16 / Int32 / Int64 ============================
                Case Me.DT = DbType.Int16 OrElse Me.DT = DbType.Int32 OrElse Me.DT = DbType.Int64
                    If po Is Nothing Then po = 0
                    If nv Is Nothing Then nv = 0
                    If CType(po, Int64) - CType(nv, Int64) = 0 Then
                        Return 0
                    ElseIf CType(po, Int64) - CType(nv, Int64) > 0 Then
                        Return 1
                    ElseIf CType(po, Int64) - CType(nv, Int64) < 0 Then
                        Return -1
                    End If

                '================== DbType.UInt16 / UInt32 / UInt64 =========================
                Case Me.DT = DbType.UInt16 OrElse Me.DT = DbType.UInt32 OrElse Me.DT = DbType.UInt64
                    If po Is Nothing Then po = 0UI
                    If nv Is Nothing Then nv = 0UI
                    ' The UInt64 branch compares without subtracting. With CV 3 and StaticCell2.CV
                    ' 3 the result is 0.
                    If CType(po, UInt64) = CType(nv, UInt64) Then
                        Return 0
                    ElseIf CType(po, UInt64) > CType(nv, UInt64) Then
                        Return 1
                    ElseIf CType(po, UInt64) < CType(nv, UInt64) Then
                        Return -1
                    End If

                '================================ DbType.Byte =======================
                Case Me.DT = DbType.Byte
                    ' Byte and SByte again report 0 unconditionally, matching DifferenceSign.
                    Return 0

                '=================== DbType.SByte =========================================
                Case Me.DT = DbType.SByte
                    Return 0
            End Select
            ' Unlisted DT values, and NaN inputs in the Double or Single branches, fall through to
            ' 0.
            Return 0
        End Function

#End Region

    End Class

End Namespace
