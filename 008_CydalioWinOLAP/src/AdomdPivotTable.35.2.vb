' Runs MDX queries for the pivot table on a background thread and reports cancellation to
' listeners. ExecuteQuery replaces any running query with a new result object, and the
' cancellation handlers keep the display unavailable while raising matching events.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Microsoft.VisualBasic
Imports System
Imports System.Threading.Thread


Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Execute Query "

    ''' <summary>
    ''' Cancels any running query and starts a new asynchronous one. The display stays unavailable
    ''' until a completed query sets it again.
    ''' </summary>
    Public NotOverridable Overrides Sub ExecuteQuery(ByVal MyMdxCommand As String, Optional ByVal MyRebuid As Boolean = False)

        ' Cleared first so nothing is drawn from stale data while the old query is cancelled and
        ' the new one runs.
        mvarIsDisplayAvailable = False

        Try
            If Me.AdomdMDXResult IsNot Nothing Then
                ' Stops the earlier query before its result object is replaced.
                Me.AdomdMDXResult.CancelQuery()
            End If

            Me.AdomdMDXResult = New AdomdMDXResult(Me.Cube)
            Me.AdomdMDXResult.MdxCommand = MyMdxCommand
            Me.AdomdMDXResult.Rebuild = MyRebuid
            Me.AdomdMDXResult.ExecuteInNewThread = True
            Me.AdomdMDXResult.ExecuteQuery()

            ' Blocks the caller for 200 ms after the query starts.
            Sleep(200)

        Catch Ex As Exception
        End Try

    End Sub

#End Region

#Region " OnExecuteCompleted "


#End Region

#Region " Event OnAdomdMDXResult_ExecuteCancelled "


    Private Sub OnAdomdMDXResult_ExecuteCancelled(ByRef MyCPAsynQuery As IMDXResult) Handles mvarAdomdMDXResult.ExecuteCancelled
        mvarIsDisplayAvailable = False

        ' Listeners receive ExecutionCancelled with no payload.
        OnPropertyChanged(Me, PivotTableEvents.ExecutionCancelled, Nothing)

    End Sub

#End Region

#Region " Event OnAdomdMDXResult_ExecuteCancelling "

    Private Sub OnAdomdMDXResult_ExecuteCancelling(ByRef MyCPAsynQuery As IMDXResult) Handles mvarAdomdMDXResult.ExecuteCancelling
        mvarIsDisplayAvailable = False
        ' Listeners receive ExecutionCancelling with no payload.
        OnPropertyChanged(Me, PivotTableEvents.ExecutionCancelling, Nothing)
    End Sub

#End Region


End Class
