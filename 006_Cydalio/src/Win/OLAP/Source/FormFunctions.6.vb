' Reports whether a loosely typed value holds a number by checking its variant type and then
' trying to convert it to Double.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports System.Windows.Forms

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions
        Inherits C1RibbonForm
        Implements Cydalio.Common.IColorSchema
#Region " Helper "

        ''' <summary>
        ''' Values of any other variant type, such as Boolean, Date, Byte or Nothing, skip both
        ''' cases and return the default False.
        ''' </summary>
        Private Function IsNumericVariant(ByVal VariantValue As Object) As Boolean
            Dim NumericValue As Double

            Try
                Select Case VarType(VariantValue)
                    Case VariantType.Short, VariantType.Integer, VariantType.Single, VariantType.Double, VariantType.Currency, VariantType.Decimal, VariantType.Long
                        NumericValue = CDbl(VariantValue)
                        If IsNumeric(NumericValue) Then
                            Return True
                        End If
                    Case VariantType.String
                        ' A string counts only if CDbl can parse it: "12.5" gives True, while
                        ' "abc" throws and returns False.
                        NumericValue = CDbl(VariantValue)
                        If IsNumeric(NumericValue) Then
                            Return True
                        End If
                End Select
            Catch ex As Exception
                Return False
            End Try

        End Function


#End Region
    End Class
End Namespace
