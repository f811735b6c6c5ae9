' Computes the percentage difference between this cell's value and the value of the cell held in
' StaticCell2, as part of the StaticCell partial class. DifferencePercent reads both CV values and
' puts a zero of the type chosen by DT in place of any missing value. It then divides the
' difference by the second cell's value. Option Strict is switched on only when CONFIG is not
' Debug.
#If CONFIG <> "Debug" Then
Option Strict On
#End If

Imports Cydalio.Common
Imports System.Linq
Imports System.Xml.Serialization

Namespace Olap.Data
Partial Public Class StaticCell
    Implements IStaticMember



    ''' <summary>
    ''' Discription: DifferencePercent
    ''' <para/> Created at: Saturday, June 13, 2009, 02:30:22
    ''' <para/> Last modified at: Monday, August 03, 2009, 05:31:44
    ''' <Example></Example>
    ''' </summary>
    Public Function DifferencePercent() As Object
        Dim P As Object = Nothing
        Dim C As Object = Nothing
        Dim result As Object = Nothing

        ' P is this cell's value; it stays Nothing when CV is Nothing, and the matching branch
        ' below replaces it with a typed zero.
        If (CV IsNot Nothing) Then
            P = CV
        End If
        ' C comes from the paired cell and serves as the base of the percentage.
        If (Me.StaticCell2.CV IsNot Nothing) Then
            C = Me.StaticCell2.CV
        End If

        ' Select Case True runs the first branch whose DT test holds; if DT is none of these eight
        ' types, result stays Nothing.
        Select Case True
            Case DT = DbType.Double
                If (P Is Nothing) Then
                    P = 0.0
                End If
                If (C Is Nothing) Then
                    C = 0.0
                End If
                ' The result is set only when the values differ and the base is nonzero, so equal
                ' values or a zero base return Nothing rather than 0 or a division error. Example:
                ' P = 80 and C = 100 gives (100 - 80) / 100 * 100 = 20.
                If (CDbl(C) - CDbl(P)) <> 0.0 AndAlso CDbl(C) <> 0.0 Then
                    result = (CDbl(C) - CDbl(P)) / CDbl(C) * 100.0
                End If

            Case DT = DbType.Decimal
                If (P Is Nothing) Then
                    P = 0D
                End If
                If (C Is Nothing) Then
                    C = 0D
                End If
                If (CDec(C) - CDec(P)) <> 0.0 AndAlso CDec(C) <> 0.0 Then
                    ' Decimal operands keep the result as a Decimal.
                    result = (CDec(C) - CDec(P)) / CDec(C) * 100D
                End If

            Case DT = DbType.Single
                If (P Is Nothing) Then
                    P = 0.0F
                End If
                If (C Is Nothing) Then
                    C = 0.0F
                End If
                If (CSng(C) - CSng(P)) <> 0.0 AndAlso CSng(C) <> 0.0 Then
                    result = (CSng(C) - CSng(P)) / CSng(C) * 100.0F
                End If

            Case DT = DbType.Int16
                If (P Is Nothing) Then
                    P = 0
                End If
                If (C Is Nothing) Then
                    C = 0
                End If
                ' Signed integer types are widened to Long, and the / operator returns a Double,
                ' so these branches produce a Double.
                If (CLng(C) - CLng(P)) <> 0.0 AndAlso CLng(C) <> 0.0 Then
                    result = (CLng(C) - CLng(P)) / CLng(C) * 100.0
                End If

            Case DT = DbType.Int32
                If (P Is Nothing) Then
                    P = 0
                End If
                If (C Is Nothing) Then
                    C = 0
                End If
                If (CLng(C) - CLng(P)) <> 0.0 AndAlso CLng(C) <> 0.0 Then
                    result = (CLng(C) - CLng(P)) / CLng(C) * 100.0
                End If

            Case DT = DbType.Int64
                If (P Is Nothing) Then
                    P = 0
                End If
                If (C Is Nothing) Then
                    C = 0
                End If
                If (CLng(C) - CLng(P)) <> 0.0 AndAlso CLng(C) <> 0.0 Then
                    result = (CLng(C) - CLng(P)) / CLng(C) * 100.0
                End If

            Case DT = DbType.UInt16
                If (P Is Nothing) Then
                    P = 0UI
                End If
                If (C Is Nothing) Then
                    C = 0UI
                End If
                ' Unsigned types are widened to ULong, and / again yields a Double result.
                If (CULng(C) - CULng(P)) <> 0.0 AndAlso CULng(C) <> 0.0 Then
                    result = (CULng(C) - CULng(P)) / CULng(C) * 100.0
                End If

            Case DT = DbType.UInt32
                If (P Is Nothing) Then
                    P = 0UI
                End If
                If (C Is Nothing) Then
                    C = 0UI
                End If
                If (CULng(C) - CULng(P)) <> 0.0 AndAlso CULng(C) <> 0.0 Then
                    result = (CULng(C) - CULng(P)) / CULng(C) * 100.0
                End If

            Case DT = DbType.UInt64
                If (P Is Nothing) Then
                    P = 0UI
                End If
                If (C Is Nothing) Then
                    C = 0UI
                End If
                If (CULng(C) - CULng(P)) <> 0.0 AndAlso CULng(C) <> 0.0 Then
                    result = (CULng(C) - CULng(P)) / CULng(C) * 100.0
                End If
        End Select

        ' Returns Nothing when no percentage was computed, so callers must handle a missing value.
        Return result
    End Function

End Class


End Namespace
