' Left out (README): written for another design of the form (controls, history and pivot objects its designer does not hold); the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.
Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Pivot "


#End Region

#Region " MenuClearAll "

    ''' <summary>
    ''' Clear one or all member lists
    ''' </summary>
    Private Sub MenuClearAll_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' An unknown sender clears nothing, yet the data is still refreshed.
        Select Case True

            Case MySender Is MenuClearAll
                Me.Viewer1.Items.Clear()
                Me.Viewer2.Items.Clear()
                Me.Viewer3.Items.Clear()
                Me.Viewer4.Items.Clear()
                Me.Viewer5.Items.Clear()
                Me.Viewer6.Items.Clear()

            Case MySender Is MenuClearViewer1
                Me.Viewer1.Items.Clear()

            Case MySender Is MenuClearViewer2
                Me.Viewer2.Items.Clear()

            Case MySender Is MenuClearViewer3
                Me.Viewer3.Items.Clear()

            Case MySender Is MenuClearViewer4
                Me.Viewer4.Items.Clear()

            Case MySender Is MenuClearViewer5
                Me.Viewer5.Items.Clear()

            Case MySender Is MenuClearViewer6
                Me.Viewer6.Items.Clear()

        End Select

        UpdateData(True)
    End Sub

#End Region

#Region " MenuExecute "

    ''' <summary>
    ''' Button execute
    ''' </summary>
    Private Sub MenuExecute_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim myCommand As String
        Dim myViz As String

        myViz = String.Empty
        myCommand = String.Empty

        ' Get the filter to apply
        Select Case True

            Case MenuNoFilter.Pressed

            Case MenuVisualFilter.Pressed
                ' DirectCast throws InvalidCastException if Value is not a String or Nothing.
                myViz = DirectCast(Me.FilterEditor.Value, String)

            Case MenuServerFilter.Pressed
                myCommand = DirectCast(Me.FilterEditor.Value, String)

        End Select

        ' Execute command
        If Me.Cube Is Nothing Then
            Me.PivotTable.VisualFilter = myViz
            Me.PivotTable.ServerFilter = myCommand
            Me.PivotTable.Execute()
        Else
            ' The query is rebuilt from the member lists before it is executed.
            Me.BuildQuery()
            Me.PivotTable.VisualFilter = myViz
            Me.PivotTable.ServerFilter = myCommand
            Me.PivotTable.Execute(Me.Query)
        End If

    End Sub

#End Region

End Class
