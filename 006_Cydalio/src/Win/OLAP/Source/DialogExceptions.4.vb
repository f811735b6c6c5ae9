' Exposes the outcome of an exception-rule dialog through read-only properties. DialogOk and
' PivotMeasure return stored fields, while Connector is worked out on each read from which
' comparison option button is checked. Between them they give the confirmation flag, the measure
' and the comparison operator that make up one rule.
Imports Cydalio.Win.OLAP.Controls
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip

Namespace Win.OLAP.Source
    Partial Public Class DialogExceptions
        Inherits C1RibbonForm
        Implements IColorSchema


        ''' <summary>
        ''' The value comes only from mvarDialogOk, and this property never writes to it.
        ''' </summary>
        Public ReadOnly Property DialogOk() As Boolean
            Get
                Return mvarDialogOk
            End Get
        End Property

        ''' <summary>
        ''' The value is whatever mvarPivotMeasure holds at the moment of reading; nothing here
        ''' assigns it.
        ''' </summary>
        Public ReadOnly Property PivotMeasure() As PivotMeasure
            Get
                Return mvarPivotMeasure
            End Get
        End Property

        ''' <summary>
        ''' Nothing is cached, so each read reflects the option buttons' current check states. For
        ''' example, with RBBetween checked the result is PivotExceptionBetween.
        ''' </summary>
        Public ReadOnly Property Connector() As PivotExceptionConnector
            Get
                Dim Ret As PivotExceptionConnector
                ' The first checked option wins. When none is checked, the rule falls back to
                ' greater or equal.
                Select Case True
                    ' Select Case True tests each Case from top to bottom. If RBGreater and RBLess
                    ' were both checked, RBGreater would decide the result, so reordering these
                    ' Cases changes the result in that situation.
                    Case RBGreater.Checked
                        Ret = PivotExceptionConnector.PivotExceptionGreater
                    Case RBLess.Checked
                        Ret = PivotExceptionConnector.PivotExceptionSmaller
                    Case RBGreaterEqual.Checked
                        Ret = PivotExceptionConnector.PivotExceptionGreaterOrEqual
                    Case RBEqual.Checked
                        Ret = PivotExceptionConnector.PivotExceptionEqual
                    Case RBNotEqual.Checked
                        Ret = PivotExceptionConnector.PivotExceptionNotEqual
                    Case RBLessEqual.Checked
                        Ret = PivotExceptionConnector.PivotExceptionSmallerOrEqual
                    Case RBBetween.Checked
                        Ret = PivotExceptionConnector.PivotExceptionBetween
                    Case RBOutside.Checked
                        Ret = PivotExceptionConnector.PivotExceptionNotBetween
                    Case RBTop.Checked
                        Ret = PivotExceptionConnector.PivotExceptionTop
                    Case RBTopPercent.Checked
                        Ret = PivotExceptionConnector.PivotExceptionTopPercent
                    Case RBBottom.Checked
                        Ret = PivotExceptionConnector.PivotExceptionBottom
                    Case RBBottomPercent.Checked
                        Ret = PivotExceptionConnector.PivotExceptionBottomPercent
                    Case RBAboveAverage.Checked
                        Ret = PivotExceptionConnector.PivotExceptionAboveAverage
                    Case RBBelowAverage.Checked
                        Ret = PivotExceptionConnector.PivotExceptionBelowAverage
                    Case Else
                        Ret = PivotExceptionConnector.PivotExceptionGreaterOrEqual
                End Select

                Return Ret
            End Get
        End Property





    End Class
End Namespace
