Imports Cydalio.Win.Controls
''' <summary>
''' The sheet's own ways of running a panel and telling its owner, as its pieces call them.
''' </summary>
Partial Public MustInherit Class CVReportSheet

    ''' <summary>
    ''' The document (CVMultiReport) this sheet belongs to, as the constructor receives it.
    ''' </summary>
    Protected mvarOwnerDocument As CVMultiReport

    Public Overridable ReadOnly Property OwnerDocument() As CVMultiReport
        Get
            Return mvarOwnerDocument
        End Get
    End Property

    ''' <summary>
    ''' Lays out again the panels of the groups that hold graphs (named with GRAPH_PANEL_VIEWER at
    ''' the end) once the sheet's groups are built.
    ''' </summary>
    Protected Overridable Sub OrganizeChartsPanels()
        For Each MyViewer As SmartPanelViewer In Me.MainPanel.SmartPanelGroups
            If Not String.IsNullOrEmpty(MyViewer.Name) AndAlso MyViewer.Name.EndsWith(GRAPH_PANEL_VIEWER) _
                    AndAlso MyViewer.SmartPanels.Count > 1 Then
                MyViewer.ArrangePanels()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the query of the panel (handed to BeginInvoke through CVExecuteSmartPanel).
    ''' </summary>
    Private Sub ExecuteSmartPanel(ByVal MySmartPanel As Cydalio.Win.Controls.SmartPanel)
        Execute(MySmartPanel)
    End Sub

    ''' <summary>
    ''' Queues MyMethod for MySmartPanel on the sheet's thread.
    ''' </summary>
    Protected Function BeginExecute(ByVal MyMethod As CVExecuteSmartPanel, ByVal MySmartPanel As Cydalio.Win.Controls.SmartPanel) As IAsyncResult
        Return Me.BeginInvoke(MyMethod, MySmartPanel)
    End Function

    Protected Function IsAsyncProcessDone(ByVal MyResult As IAsyncResult) As Boolean
        Return MyResult.IsCompleted
    End Function

    Protected Sub OnDocumentEvent(ByVal MyProperty As CVDocumentEvents, ByVal MyData As Object)
        OnRaiseCurrentEvent(MyProperty, MyData)
    End Sub

    Protected Sub RaiseDocumentEvent(ByVal MyProperty As CVDocumentEvents, ByVal MyData As Object)
        OnRaiseCurrentEvent(MyProperty, MyData)
    End Sub

End Class
