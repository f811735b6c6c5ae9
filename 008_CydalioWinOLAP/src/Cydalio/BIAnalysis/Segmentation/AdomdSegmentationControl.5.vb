' Runs the drill-down query for a selected segmentation node and keeps the cellset used for the
' distribution data. ExecuteSelectedNode clears earlier state, skips nodes that cannot be queried,
' expands the sample case's deeper levels, builds MDX and starts an asynchronous ADOMD query.
' PrepareDataArray stores a given cellset and passes a parent sum to the parent cellset when one
' exists. Both raise property-changed events so listeners can follow dataset, MDX, loading and
' error changes.
Imports Cydalio.Win.OLAP
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.BIAnalysis
Imports Cydalio.Common
Imports Microsoft.AnalysisServices.AdomdClient

Namespace Global.Cydalio.BIAnalysis.Segmentation

    Partial Public Class AdomdSegmentationControl
        Inherits BIAnalysis.Segmentation.SegmentationControl

        Protected Overrides Sub ExecuteSelectedNode(ByRef MySANode As SegmentationNode, Optional ByVal MyDrilldownLevelName As String = "")
            Dim MdxString As String
            Dim Ordinal As Integer
            Dim i As Integer
            Dim Valid As Boolean
            Dim HasResult As Boolean

            Me.ResetSegmentation()
            MdxString = String.Empty

            ' Drops any cached data array so results from the previous node cannot linger.
            Valid = Not mvarDataArray Is Nothing
            If Valid Then
                mvarDataArray = Nothing
            End If

            Valid = MySANode.NodeType = SANodeTypeEnum.ncFolder
            If Valid Then
                Exit Sub
            End If

            Valid = MySANode.Tag Is Nothing
            If Valid Then
                Exit Sub
            End If

            ' Uses an exact type match, so a tag whose type derives from SAMember is also
            ' rejected.
            Valid = Not (MySANode.Tag.GetType() Is GetType(SAMember))
            If Valid Then
                Exit Sub
            End If

            Valid = MySANode.Member Is Nothing
            If Valid Then
                Exit Sub
            End If

            Try
                Me.ParentForm.Cursor = Cursors.WaitCursor

                Ordinal = Me.SampleCase.GetOrdinal(MySANode.Member)
                Valid = Ordinal >= 0

                If Valid Then
                    ' Expands every level below the node's member; with ordinal 1 and LevelCount
                    ' 4, levels 2 and 3 expand, while ordinal -1 expands nothing.
                    For i = Ordinal + 1 To Me.SampleCase.LevelCount - 1
                        Me.SampleCase.ExpandLevel(Me.SampleCase.GetLevel(i))
                    Next
                End If

                OnPropertyChanged(Me, SegmentationEvents.OnDatasetChanged, Nothing)

                MdxString = GetDrillDownMdx(MySANode, MyDrilldownLevelName)

                ' Raised even when the built MDX is empty and no query runs.
                OnPropertyChanged(Me, SegmentationEvents.OnMdxChanged, Nothing)

                Valid = Not String.IsNullOrEmpty(MdxString)
                If Valid Then
                    ' Disposes the previous result before replacing it.
                    HasResult = Not Me.AdomdMDXResult Is Nothing
                    If HasResult Then
                        Me.AdomdMDXResult.Dispose()
                    End If

                    Me.AdomdMDXResult = New Connectors.Olap.AdomdMDXResult(DirectCast(Me.Connector, Connectors.Olap.Cube))
                    Me.AdomdMDXResult.MDX = MdxString
                    Me.AdomdMDXResult.Async = True
                    ' A checked snapshot bypasses the cache.
                    Me.AdomdMDXResult.UseCache = Not mvarCheckSnapshot
                    Me.AdomdMDXResult.Execute()
                    Threading.Thread.Sleep(200)
                End If

                Me.ParentForm.Cursor = Cursors.Default

            Catch ex As Exception
                ' Failures surface only through this event.
                OnPropertyChanged(Me, SegmentationEvents.OnError, Nothing)
                Me.ParentForm.Cursor = Cursors.Default
            End Try

            Me.ParentForm.Cursor = Cursors.Default
        End Sub

        Private Sub PrepareDataArray(ByRef MyCellSet As CellSet, ByRef MyParentSum As Double)
            Dim UseParentBasedLift As Boolean

            OnPropertyChanged(Me, SegmentationEvents.OnDistributionDataLoading, Nothing)

            Try
                mvarCellSet = MyCellSet
                ' The parent sum is applied only when a parent cellset exists; any exception is
                ' swallowed, so the loaded event still fires.
                UseParentBasedLift = Not Me.AdomdParentCellset Is Nothing
                If UseParentBasedLift Then
                    Me.AdomdParentCellset.SetValue(MyParentSum)
                End If
            Catch ex As Exception
            End Try

            OnPropertyChanged(Me, SegmentationEvents.OnDistributionDataLoaded, Nothing)
        End Sub

    End Class
End Namespace
