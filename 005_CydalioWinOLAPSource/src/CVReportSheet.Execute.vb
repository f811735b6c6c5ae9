''' <summary>
''' The sheet's own ways of running a panel and telling its owner, as its pieces call them.
''' </summary>
Partial Public MustInherit Class CVReportSheet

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
