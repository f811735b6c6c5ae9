' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports System.Windows.Forms

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions

' Moved out of FormFunctions.6.vb: members that nothing reaches (no caller and no handler wiring them), written for another
' designer of the dialog (controls and helpers its InitializeComponent does not create).

        ''' <summary>
        ''' Empty or non-numeric input yields 0.0, so callers always get a number.
        ''' </summary>
        Private Function GetFunctionValue() As Double
            If Me.txtFunctionValue.Value IsNot Nothing AndAlso Me.IsNumericVariant(Me.txtFunctionValue.Value) Then
                Return CDbl(Me.txtFunctionValue.Value)
            Else
                Return 0.0
            End If
        End Function

        Private Function GetFunctionValue2() As Double
            If Me.txtFunctionValue2.Value IsNot Nothing AndAlso Me.IsNumericVariant(Me.txtFunctionValue2.Value) Then
                Return CDbl(Me.txtFunctionValue2.Value)
            Else
                Return 0.0
            End If
        End Function

End Class
End Namespace
