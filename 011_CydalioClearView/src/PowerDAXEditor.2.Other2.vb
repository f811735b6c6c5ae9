' Left out (README): written for another DAX editor design (LabelStatusBar*/StatusBarPanel*/DocumentManager status bar, Button* editing bar and DAXTextBox, a PowerPanel.CreateDAXTable table factory, DaxFunctionNavigator) that this editor's designer lacks; plain versions are in PowerDAXEditor.Gaps.vb; moved line for line from PowerDAXEditor.2.vb.


Partial Public Class PowerDAXEditor

	Public ReadOnly Property DAXFunctionSource() As Cydalio.Win.OLAP.DAXFunctionSource
		Get
			' Built once and cached. The function types selected at first access decide its
			' content, and later selection changes do not rebuild it while the cached instance
			' exists.
			If Me.mvarPivotFunctionSource Is Nothing Then
				Me.mvarPivotFunctionSource = DaxFunctionNavigator.GetDaxFunctionSource(Me.DataSource, Me.DaxTable, Me.FunctionTypeListBox.SelectedItems)
                Me.mvarPivotFunctionSource.ColorSchema = Me.ColorSchema
                Me.mvarPivotFunctionSource.Refresh()
            End If

            Return Me.mvarPivotFunctionSource

        End Get
    End Property

End Class
