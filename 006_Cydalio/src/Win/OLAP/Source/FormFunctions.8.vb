' Handles the dialog's Cancel and OK buttons and measure picking, and exposes the form's state
' through read-only properties. Cancel clears the result flag and closes the form. OK builds the
' expression, refuses to close when it is empty while condition index 6 is selected, and otherwise
' saves the filter, sets the flag and closes. Measure picking opens DialogSelectMeasure on the
' current cube and writes the chosen caption and object into TextBoxMeasure.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source

Partial Public Class FormFunctions
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        ' Cleared before closing, so DialogOk reads False once the form closes through Cancel.
        mvarDialogOk = False
        Me.Close()

    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim mvarText As String

        mvarText = CStr(GetExpression(Me))

        ' Only this pairing blocks; an empty expression with any other index still reaches
        ' SaveFilter.
        If String.IsNullOrEmpty(mvarText) AndAlso cmbCondition.SelectedIndex = 6 Then
            MessageBox.Show("Optional Members should be selected", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mvarDialogOk = False
            Exit Sub
        End If

        SaveFilter()

        ' Set after SaveFilter returns, so DialogOk becomes True only once the save step has run.
        mvarDialogOk = True
        Me.Close()

    End Sub

    Private Sub OnButtonSelectMeasure(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectMeasure.Click

        ' Without a cube the button does nothing.
        If mvarCube Is Nothing Then Exit Sub

        Using dialog = New DialogSelectMeasure(mvarCube, Me.ColorSchema)
            dialog.Initialize(mvarPivotMeasures)
            dialog.ShowDialog(Me)

            If dialog.DialogOk AndAlso dialog.Measure IsNot Nothing Then
                TextBoxMeasure.Text = dialog.Measure.Caption
                ' Tag holds the measure object itself, not just the caption shown.
                TextBoxMeasure.Tag = dialog.Measure
            End If

            ' Checked after Measure: a measure of the grid is what the text box keeps.
            If dialog.DialogOk AndAlso dialog.PivotMeasure IsNot Nothing Then
                TextBoxMeasure.Text = dialog.PivotMeasure.Caption
                TextBoxMeasure.Tag = dialog.PivotMeasure
            End If
        End Using

    End Sub

    Public ReadOnly Property PivotMeasures() As PivotMeasures
        Get
            Return mvarPivotMeasures
        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube
        Get
            Return mvarCube
        End Get
    End Property

    Public ReadOnly Property ParserFunction As ParserFunction
        Get
            Return mvarParserFunction
        End Get
    End Property

End Class

End Namespace
