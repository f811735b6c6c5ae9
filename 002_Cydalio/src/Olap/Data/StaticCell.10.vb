' Compares and formats a cell's stored value according to its declared DbType. GetDifferenceSign
' orders this cell's value CV against the value of the companion cell StaticCell2.
' GetCurrentCellValue turns CV into a display string. Both read the shared fields CV and DT, and
' both branch on DT alone, converting CV with the matching Visual Basic conversion function first.
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Data

Namespace Olap.Data
Partial Public Class StaticCell
    Implements IStaticMember

    ''' <summary>
    ''' Returns 1 when this cell's value is smaller than StaticCell2's, -1 when it is larger, and 0
    ''' when they are equal. It also returns 0 when StaticCell2 or either value is Nothing, or when
    ''' DT is not one of the numeric types below. For example, DT Int32 with CV 3 and StaticCell2.CV
    ''' 5 gives 1.
    ''' </summary>
    Public Function GetDifferenceSign() As Integer

        Dim Sign As Integer


        If StaticCell2 Is Nothing Then
            Sign = 0

        ElseIf CV IsNot Nothing AndAlso StaticCell2.CV IsNot Nothing Then

            ' Only this cell's DT picks the conversion, and StaticCell2.CV goes through the same
            ' function. A value that cannot convert to that type raises the conversion's exception
            ' rather than yielding 0.
            If DT = System.Data.DbType.Double Then

                If CDbl(CV) < CDbl(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CDbl(CV) > CDbl(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If

            ElseIf DT = System.Data.DbType.Decimal Then

                If CDec(CV) < CDec(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CDec(CV) > CDec(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If


            ElseIf DT = System.Data.DbType.Single Then

                If CSng(CV) < CSng(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CSng(CV) > CSng(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If


            ElseIf DT = System.Data.DbType.Int16 Then

                ' Int16 values are widened to Long before comparing. Int32, UInt16 and UInt32
                ' below do the same, since every value of those types fits in a Long.
                If CLng(CV) < CLng(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CLng(CV) > CLng(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If


            ElseIf DT = System.Data.DbType.Int32 Then

                If CLng(CV) < CLng(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CLng(CV) > CLng(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If


            ElseIf DT = System.Data.DbType.Int64 Then

                If CLng(CV) < CLng(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CLng(CV) > CLng(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If


            ElseIf DT = System.Data.DbType.UInt16 Then

                If CLng(CV) < CLng(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CLng(CV) > CLng(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If


            ElseIf DT = System.Data.DbType.UInt32 Then

                If CLng(CV) < CLng(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CLng(CV) > CLng(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If


            ElseIf DT = System.Data.DbType.UInt64 Then

                ' UInt64 uses CULng because values above Long's maximum would not fit in a Long.
                If CULng(CV) < CULng(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CULng(CV) > CULng(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If


            ElseIf DT = System.Data.DbType.Byte Then

                If CByte(CV) < CByte(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CByte(CV) > CByte(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If


            ElseIf DT = System.Data.DbType.SByte Then

                If CSByte(CV) < CSByte(StaticCell2.CV) Then
                    Sign = 1
                ElseIf CSByte(CV) > CSByte(StaticCell2.CV) Then
                    Sign = -1
                Else
                    Sign = 0
                End If

            Else
                ' Boolean, String and other non-numeric types have no ordering here and count as
                ' equal.
                Sign = 0
            End If

        Else
            Sign = 0
        End If

        Return Sign


    End Function

    ''' <summary>
    ''' Returns CV as text, formatted through the conversion matching DT. CStr follows the current
    ''' culture, so decimal separators depend on the locale.
    ''' </summary>
    Public Function GetCurrentCellValue() As String

        Dim CellValue As String = String.Empty


        ' A missing value yields an empty string rather than an error.
        If CV Is Nothing Then
            CellValue = String.Empty


        ElseIf DT = System.Data.DbType.Boolean Then
            ' CStr on a Boolean gives "True" or "False".
            CellValue = CStr(CBool(CV))


        ElseIf DT = System.Data.DbType.String Then
            CellValue = CStr(CV)


        ElseIf DT = System.Data.DbType.Double Then
            CellValue = CStr(CDbl(CV))


        ElseIf DT = System.Data.DbType.Decimal Then
            CellValue = CStr(CDec(CV))


        ElseIf DT = System.Data.DbType.Single Then
            CellValue = CStr(CSng(CV))


        ElseIf DT = System.Data.DbType.Int16 Then
            CellValue = CStr(CLng(CV))


        ElseIf DT = System.Data.DbType.Int32 Then
            CellValue = CStr(CLng(CV))


        ElseIf DT = System.Data.DbType.Int64 Then
            CellValue = CStr(CLng(CV))


        ElseIf DT = System.Data.DbType.UInt16 Then
            ' Unsigned types are routed through CULng, so UInt16 and UInt32 are printed from a
            ' ULong value.
            CellValue = CStr(CULng(CV))


        ElseIf DT = System.Data.DbType.UInt32 Then
            CellValue = CStr(CULng(CV))


        ElseIf DT = System.Data.DbType.UInt64 Then
            CellValue = CStr(CULng(CV))


        ElseIf DT = System.Data.DbType.Byte Then
            CellValue = CStr(CByte(CV))


        ElseIf DT = System.Data.DbType.SByte Then
            CellValue = CStr(CSByte(CV))


        ElseIf IsNumeric(CV) Then
            CellValue = CStr(CDbl(CV))
        End If

        Return CellValue

    End Function

End Class
End Namespace
