' Exposes the measure selected on the form as an expression string, along with an optional WITH
' MEMBER text, and routes the Enter and Escape keys to the OK and Cancel handlers.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
Partial Public Class FormFunctions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Properties"


    Public ReadOnly Property Expression As String
        Get
            ' These checks compare exact runtime types, so a subclass of any listed type falls
            ' through to the bracketed text fallback.
            If TextBoxMeasure.Tag IsNot Nothing AndAlso TextBoxMeasure.Tag.GetType Is GetType(Measure) Then
                Return CType(TextBoxMeasure.Tag, Measure).Expression
            ElseIf TextBoxMeasure.Tag IsNot Nothing AndAlso TextBoxMeasure.Tag.GetType Is GetType(PivotMeasure) Then
                Return CType(TextBoxMeasure.Tag, PivotMeasure).Name
            ElseIf TextBoxMeasure.Tag IsNot Nothing AndAlso TextBoxMeasure.Tag.GetType Is GetType(CalculatedMember) Then
                Return CType(TextBoxMeasure.Tag, CalculatedMember).Expression
            Else
                ' When the Tag is not one of the recognised types, text "Sales" yields
                ' "[Measures].[Sales]".
                Return "[Measures].[" & TextBoxMeasure.Text & "]"
            End If
        End Get
    End Property

    Public ReadOnly Property WithMemberExpression As String
        Get
            ' A null value is replaced by an empty string and stored, so callers never receive
            ' Nothing.
            If String.IsNullOrEmpty(mvarWithExpression) Then
                mvarWithExpression = String.Empty
            End If
            Return mvarWithExpression
        End Get
    End Property

#End Region

    Private Sub OnFormKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim keyCode As Keys = e.KeyCode
        If keyCode = Keys.Enter Then
            ' Enter confirms only while OK is enabled, which matches what a button click allows.
            If ButtonOK.Enabled Then
                OnButtonOkClick(Nothing, EventArgs.Empty)
            End If
        ElseIf keyCode = Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        End If
    End Sub

End Class
End Namespace
