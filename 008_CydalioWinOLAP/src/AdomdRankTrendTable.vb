' Starts the ranking data's distribution MDX query against the cube on a background thread and
' reports whether it is still running. ExecuteInternally replaces any earlier result object, and
' IsExecuting reads the busy flag of the current one, so callers poll IsExecuting after starting a
' query.
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Public NotOverridable Overrides Sub ExecuteInternally()
        Dim MDX As String
        ' Display is marked unavailable before any early exit, so it stays false when there is no
        ' query or the start fails.
        mvarIsDisplayAvailable = False
        If Me.RSData Is Nothing Then Exit Sub
        Try
            MDX = Me.RSData.DistributionMdx
            If String.IsNullOrEmpty(MDX) Then Exit Sub
            ' The previous result is disposed before it is replaced, so only one result object is
            ' held at a time.
            If Me.AdomdMDXResult IsNot Nothing Then
                Me.AdomdMDXResult.Dispose()
            End If
            Me.AdomdMDXResult = New Cydalio.Connectors.Olap.AdomdMDXResult(DirectCast(Me.Cube, Cydalio.Connectors.Olap.Cube))
            Me.AdomdMDXResult.MdxCommand = MDX
            Me.AdomdMDXResult.ExecuteInNewThread = True
            Me.AdomdMDXResult.ExecuteQuery()
            ' The call returns after a fixed 200 ms pause, while the query keeps running on its
            ' own thread.
            System.Threading.Thread.Sleep(200)
        Catch ex As Exception
        End Try
    End Sub


    Public Overrides ReadOnly Property IsExecuting As Boolean
        Get
            Try
                If Me.AdomdMDXResult IsNot Nothing Then
                    Return Me.AdomdMDXResult.IsBusy
                End If
            Catch ex As Exception
            End Try
            ' False when no result object exists or reading its busy flag throws.
            Return False
        End Get
    End Property





End Class
