' Keeps the running query's MDX result and overrides CancelQuery to pass cancellation on to that
' stored result when one is set.
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap

Namespace Global.Cydalio.BIAnalysis.Segmentation
    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl


        ''' <summary>
        ''' This is the result of the running query (mvarAdomdMDXResult). Setting it replaces the stored result.
        ''' </summary>
        Public Property AdomdMDXResult() As AdomdMDXResult
            Get
                Return Me.mvarAdomdMDXResult
            End Get
            Set(ByVal value As AdomdMDXResult)
                Me.mvarAdomdMDXResult = value
            End Set
        End Property

        Public Overrides Sub CancelQuery()
            ' Any exception raised while cancelling is caught and discarded, so it does not reach
            ' the caller.
            Try
                ' With no result assigned, the call does nothing.
                If Me.AdomdMDXResult IsNot Nothing Then
                    Me.AdomdMDXResult.CancelQuery()
                End If

            Catch ex As Exception

            End Try
        End Sub






    End Class
End Namespace
