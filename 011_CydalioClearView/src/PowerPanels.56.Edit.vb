
Partial Public Class PowerPanels

' Moved out of PowerPanels.56.vb: OnMenuEdit hands the MDX designer's graph chart (GetGraphChart,
' which PowerMDXDesigner does not hold) to FlexGridSetGraphChart, which no file holds; written for
' another design, it stays out of the build and the panel menu's Edit item has no handler (README).

	Private Sub OnMenuEdit(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		Dim MyPivots As Cydalio.Win.OLAP.PivotTable
		Dim MyEditor As PowerMDXDesigner

		MyPivots = Me.PivotTable
		If (MyPivots Is Nothing) Then
			Exit Sub
		End If
		' The editor is built from the pivot's DefaultDataSource, so the query is edited against
		' that source.
		MyEditor = New PowerMDXDesigner(Me, MyPivots.DefaultDataSource)
		' Dispose runs in Finally, so the dialog is released even if initialisation throws.
		Try
			MyEditor.InitialiseControls()
			MyEditor.InitialisePivotTable(MyPivots)
			MyEditor.ShowDialog(Me)
			' The chart is applied only on confirmation. Cancelling leaves the pivot's chart as it
			' was.
			If MyEditor.DialogOk Then
				FlexGridSetGraphChart(MyPivots, MyEditor.GetGraphChart())
			End If
		Finally
			If Not (MyEditor Is Nothing) Then MyEditor.Dispose()
		End Try
	End Sub

End Class
