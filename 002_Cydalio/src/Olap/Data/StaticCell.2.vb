' Holds the text form and the difference logic of a static cell. GetCellValue turns the raw value
' VA into a string, choosing the format by its exact runtime type. Difference subtracts the CV of
' the linked StaticCell2 from this cell's CV, doing the arithmetic in the numeric family that DT
' names. Because Option Strict is off, Difference returns an untyped Object.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data

Namespace Olap.Data
    Partial Public Class StaticCell
        Implements IStaticMember
        ''' <summary>
        ''' Returns the string form of VA. A Date is written through XmlConvert in local mode, so it
        ''' comes out in XML date-time form with the local offset. Nothing, or a type matched by no
        ''' case, gives an empty string.
        ''' </summary>
        Private Function GetCellValue() As String

            Dim Res As String

            ' The first true case wins. The Nothing test comes first so that the later VA.GetType
            ' calls never run on a null value.
            Select Case True

                Case Me.VA Is Nothing
                    Res = String.Empty

                Case Me.VA.GetType Is GetType(String)
                    Res = CStr(Me.VA)

                Case Me.VA.GetType Is GetType(Date)
                    Res = System.Xml.XmlConvert.ToString(CDate(Me.VA), System.Xml.XmlDateTimeSerializationMode.Local)

                Case Me.VA.GetType Is GetType(Long)
                    Res = CLng(Me.VA).ToString

                Case Me.VA.GetType Is GetType(ULong)
                    Res = CULng(Me.VA).ToString

                Case Me.VA.GetType Is GetType(Decimal)
                    Res = CDec(Me.VA).ToString

                Case Me.VA.GetType Is GetType(Integer)
                    Res = CInt(Me.VA).ToString

                Case Me.VA.GetType Is GetType(UInteger)
                    Res = CUInt(Me.VA).ToString

                Case Me.VA.GetType Is GetType(Guid)
                    Res = CType(Me.VA, Guid).ToString

                ' Short and UShort values are widened to Integer and UInteger before ToString,
                ' which leaves their digits unchanged.
                Case Me.VA.GetType Is GetType(Short)
                    Res = CInt(Me.VA).ToString

                Case Me.VA.GetType Is GetType(UShort)
                    Res = CUInt(Me.VA).ToString

                Case Me.VA.GetType Is GetType(Byte)
                    Res = CByte(Me.VA).ToString

                Case Me.VA.GetType Is GetType(SByte)
                    Res = CSByte(Me.VA).ToString

                Case Me.VA.GetType Is GetType(Boolean)
                    Res = CBool(Me.VA).ToString

                Case Me.VA.GetType Is GetType(Single)
                    Res = CSng(Me.VA).ToString

                Case Me.VA.GetType Is GetType(Double)
                    Res = CDbl(Me.VA).ToString

                ' A type not listed above that IsNumeric still accepts is converted to Double and
                ' formatted from that.
                Case IsNumeric(Me.VA)
                    Res = CDbl(Me.VA).ToString

                Case Else
                    Res = String.Empty

            End Select
            Return Res

        End Function
        ''' <summary>
        ''' Returns this cell's CV minus StaticCell2's CV, or Nothing when DT is not a supported
        ''' numeric type.
        ''' </summary>
        Function Difference()

            Dim Res
            Dim Subtrahend As Object = Nothing
            Dim Minuend As Object = Nothing

            ' StaticCell2 must be set before this is called. A CV that is Nothing on either side
            ' counts as zero in the cases below.
            If Not Me.StaticCell2.CV Is Nothing Then Subtrahend = Me.StaticCell2.CV
            If Not Me.CV Is Nothing Then Minuend = Me.CV

            Select Case True

                Case Me.DT = DbType.Double
                    If Subtrahend Is Nothing Then Subtrahend = 0.0R
                    If Minuend Is Nothing Then Minuend = 0.0R
                    Res = CDbl(Minuend) - CDbl(Subtrahend)

                Case Me.DT = DbType.Decimal
                    If Subtrahend Is Nothing Then Subtrahend = 0D
                    If Minuend Is Nothing Then Minuend = 0D
                    ' Unsigned values are subtracted as Decimal, so a fall gives a negative difference.
                    Res = CDec(Minuend) - CDec(Subtrahend)

                Case Me.DT = DbType.Single
                    If Subtrahend Is Nothing Then Subtrahend = 0.0F
                    If Minuend Is Nothing Then Minuend = 0.0F
                    Res = CSng(Minuend) - CSng(Subtrahend)

                ' All signed integer widths are widened to Long first. For example, CV 7 with
                ' StaticCell2.CV Nothing gives 7 - 0 = 7.
                Case Me.DT = DbType.Int16, Me.DT = DbType.Int32, Me.DT = DbType.Int64
                    If Subtrahend Is Nothing Then Subtrahend = 0
                    If Minuend Is Nothing Then Minuend = 0
                    Res = CLng(Minuend) - CLng(Subtrahend)

                Case Me.DT = DbType.UInt16, Me.DT = DbType.UInt32, Me.DT = DbType.UInt64
                    If Subtrahend Is Nothing Then Subtrahend = 0UI
                    If Minuend Is Nothing Then Minuend = 0UI
                    ' Unsigned values are subtracted as Decimal, so a fall gives a negative difference.
                    Res = CDec(Minuend) - CDec(Subtrahend)

                ' Byte and SByte give no difference, the same as an unknown DT.
                Case Me.DT = DbType.Byte
                    Res = Nothing

                Case Me.DT = DbType.SByte
                    Res = Nothing

                Case Else
                    Res = Nothing

            End Select

            Return Res

        End Function
    End Class
End Namespace
