' Tracks the life cycle of an asynchronous MDX query for the segmentation control. Start sets
' IsBusy, while cancel, error and completion clear it and raise the matching SegmentationEvents
' value through OnPropertyChanged. On completion, the CellSet result is passed to
' OnExecutionCompleted through BeginInvoke, so that it runs on the control's thread, together with
' the query text, client callback and context. GetSnapShot copies the segmentation levels and
' their nodes into an SASnapshot, and ClearAllGraphs empties every PivotGraph.
Imports Cydalio.Win.OLAP
#Region "Imports"


Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Drawing

Imports C1.Win.C1FlexGrid

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Adomd




Imports Microsoft.AnalysisServices.AdomdClient

#End Region

Namespace Global.Cydalio.BIAnalysis.Segmentation


    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl


#Region "Variables"


#End Region

#Region "Connector Level Events"

#Region "Calculations"


#End Region

#Region "Member Usages"

#End Region

#Region "Query"

        Private Sub OnAdomdMDXResult_ExecuteCancelled(ByRef MyCPAsynQuery As IMDXResult)

            IsBusy = False

            OnPropertyChanged(Me, SegmentationEvents.ExecuteCancelled)

        End Sub

        ''' <summary>
        ''' IsBusy is cleared while cancelling, before the cancelled notification arrives.
        ''' </summary>
        Private Sub OnAdomdMDXResult_ExecuteCancelling(ByRef MyCPAsynQuery As IMDXResult)

            IsBusy = False

            OnPropertyChanged(Me, SegmentationEvents.ExecuteCancelling)

        End Sub

        Private Sub OnAdomdMDXResult_ExecuteComplete(ByRef MyCPAsynQuery As IMDXResult)

            Dim myCellSet As CellSet
            Dim myResult As IAsyncResult

            IsBusy = False

            ' A missing or failed query returns after only clearing IsBusy, and no event is raised
            ' here.
            If MyCPAsynQuery Is Nothing Then Exit Sub

            If MyCPAsynQuery.IsError Then Exit Sub

            If MyCPAsynQuery.IsCancelled Then

                OnPropertyChanged(Me, SegmentationEvents.ExecuteCancelled)

                Exit Sub

            End If

            ' The display flag is reset once the query is known to have finished without error or
            ' cancellation. It stays reset when the result is missing or is not a CellSet.
            mvarIsDisplayAvailable = False

            If MyCPAsynQuery.Result Is Nothing Then Exit Sub

            ' This is an exact type comparison, so a class derived from CellSet is also rejected.
            If Not MyCPAsynQuery.Result.GetType Is GetType(CellSet) Then Exit Sub

            myCellSet = CType(MyCPAsynQuery.Result, CellSet)

            Dim LAG As New GUICellSet(AddressOf OnExecutionCompleted)

            ' BeginInvoke returns at once. The loop below pumps pending window messages and waits
            ' on the handle until OnExecutionCompleted has finished, so this handler returns only
            ' after the result has been processed.
            myResult = BeginInvoke(LAG, myCellSet, MyCPAsynQuery.MDXQuery, MyCPAsynQuery.ClientCallBack, MyCPAsynQuery.ClientContext)

            Do While Not myResult.IsCompleted

                Application.DoEvents()

                myResult.AsyncWaitHandle.WaitOne(-1, False)

            Loop

        End Sub

        Private Sub OnAdomdMDXResult_ExecuteError(ByRef MyCPAsynQuery As IMDXResult)

            Dim myIsCancelled As Boolean

            IsBusy = False

            ' A cancellation that surfaces as an error is reported as ExecuteCancelled rather than
            ' ExecuteError.
            myIsCancelled = MyCPAsynQuery.IsCancelled

            If Not myIsCancelled Then

                OnPropertyChanged(Me, SegmentationEvents.ExecuteError)

            Else

                OnPropertyChanged(Me, SegmentationEvents.ExecuteCancelled)

            End If


        End Sub

        Private Sub OnAdomdMDXResult_ExecuteStart(ByRef MyCPAsynQuery As IMDXResult)

            IsBusy = True

            OnPropertyChanged(Me, SegmentationEvents.ExecuteStart)

        End Sub

        Public Overrides Function GetSnapShot() As SASnapshot

            Dim mySnapShot As New SASnapshot
            Try

                ' Each level becomes one snapshot level, even when it has no nodes, so the
                ' snapshot keeps the order and count of SegmentationLevels.
                For Each SegmentationLevel As SegmentationLevel In SegmentationLevels


                    Dim mySnapShotLevel As New SASnapshotLevel

                    mySnapShotLevel.Name = SegmentationLevel.Name


                    If SegmentationLevel.Nodes.Count > 0 Then

                        For Each SegmentationNode As SegmentationNode In SegmentationLevel.Nodes


                            Dim mySnapShotNode As New SASnapshotNode

                            mySnapShotNode.Type = SegmentationNode.Type

                            mySnapShotNode.Caption = SegmentationNode.Caption

                            ' Nodes of type Member keep only their type and caption. All other
                            ' nodes also store MDXElement, KeyIndex and any member full names.
                            If Not mySnapShotNode.Type = SANodeTypeEnum.Member Then

                                mySnapShotNode.MDXElement = SegmentationNode.MDXElement

                                mySnapShotNode.KeyIndex = SegmentationNode.KeyIndex

                                ' Full names are copied only when the member's type is exactly
                                ' SAMember. Other member types leave ParentFullName and FullName
                                ' unset.
                                If SegmentationNode.ParentNode IsNot Nothing AndAlso SegmentationNode.ParentNode.Member IsNot Nothing AndAlso SegmentationNode.ParentNode.Member.GetType Is GetType(SAMember) Then

                                    Dim myParentMember As SAMember = CType(SegmentationNode.ParentNode.Member, SAMember)

                                    mySnapShotNode.ParentFullName = myParentMember.FullName

                                End If

                                If SegmentationNode.Member IsNot Nothing AndAlso SegmentationNode.Member.GetType Is GetType(SAMember) Then

                                    Dim SAMember As SAMember = CType(SegmentationNode.Member, SAMember)

                                    mySnapShotNode.FullName = SAMember.FullName

                                End If

                            End If

                            mySnapShotLevel.Nodes.Add(mySnapShotNode)


                        Next

                    End If

                    mySnapShot.Levels.Add(mySnapShotLevel)

                Next


            Catch ex As Exception


            End Try

            ' If an exception occurs, the walk stops and the snapshot holds only the levels
            ' completed before it.
            Return mySnapShot

        End Function

        Private Sub ClearAllGraphs()

            Try


                If PivotGraphs.Count > 0 Then
                    ' An exception from any ClearGraph call ends the loop, and the graphs after it
                    ' are not cleared.
                    For Each Graph As PivotGraph In PivotGraphs


                        Graph.ClearGraph()

                    Next
                End If

            Catch ex As Exception


            End Try

        End Sub

#End Region

#End Region


    End Class

End Namespace
