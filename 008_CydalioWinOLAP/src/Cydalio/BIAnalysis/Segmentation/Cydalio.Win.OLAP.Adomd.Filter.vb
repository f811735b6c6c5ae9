' Rebuilds the control's Filters list from scratch in two passes: first from the filter members
' saved in its SegmentationQuery, then from the members on the filter axis of the cell set last
' run. Both passes add to the same list, so the cell set's filters follow the saved ones. Each
' pass sits in its own Try, so a failure in the first still lets the second run, and a failure
' midway keeps the filters added before it.
Imports Cydalio.Win.OLAP
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports System.ComponentModel
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Analyzer
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Namespace Global.Cydalio.BIAnalysis.Segmentation
    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

        Public Overrides Sub ExtractFilterInfo()
            Dim MyPivotFilter As PivotFilter, MySAFilterMember As SAFilterMember, MyPosition As Position, MyDefaultMember As String
            Dim MyLevel As Cydalio.Connectors.Olap.Level, MyMember As Microsoft.AnalysisServices.AdomdClient.Member, MyNewPivotFilter As PivotFilter
            ' Clearing first makes each call replace, not extend, the filters of an earlier call.
            Call Me.Filters.Clear()
            Try

                ' If SegmentationQuery is Nothing, reading SAFilterMembers throws and the Catch
                ' sends control on to the cell set pass, as an empty list would.
                If Me.SegmentationQuery.SAFilterMembers IsNot Nothing AndAlso Me.SegmentationQuery.SAFilterMembers.Count > 0 Then
                    For Each MySAFilterMember In Me.SegmentationQuery.SAFilterMembers
                        MyPivotFilter = New PivotFilter(MySAFilterMember.MemberUniqueName, MySAFilterMember.Caption, MySAFilterMember.Level)
                        ' Saved filter members always come back included, whatever their
                        ' hierarchy's default member.
                        MyPivotFilter.Include = True
                        If MyPivotFilter.IsValid Then
                            Me.Filters.Add(MyPivotFilter)
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try


            Try
                ' With no cell set, or one without a filter axis, only the saved-member filters
                ' from the first pass remain.
                If Me.mvarCellSet Is Nothing Then Exit Sub
                If Me.mvarCellSet.FilterAxis Is Nothing Then Exit Sub
                For Each MyPosition In Me.mvarCellSet.FilterAxis.Positions
                    For Each MyMember In MyPosition.Members
                        ' A member whose level name CubeLevels doesn't hold is skipped, since no
                        ' PivotFilter is built without its level.
                        MyLevel = Me.CubeLevels.ItemGet(MyMember.LevelName)
                        If MyLevel IsNot Nothing Then
                            MyNewPivotFilter = New PivotFilter(MyMember.UniqueName, MyMember.Caption, MyLevel)
                            MyDefaultMember = String.Empty
                            MyDefaultMember = MyLevel.Hierarchy.DefaultMember
                            ' Include is set only when the hierarchy names a default member and
                            ' this member differs from it. With default "[Year].[All]", the member
                            ' "[Year].&[2020]" is included, while "[Year].[All]" keeps the Include
                            ' value the constructor gave.
                            If Not String.IsNullOrEmpty(MyDefaultMember) AndAlso Not String.Equals(MyMember.UniqueName, MyDefaultMember) Then
                                MyNewPivotFilter.Include = True
                            End If

                            If MyNewPivotFilter.IsValid Then
                                Me.Filters.Add(MyNewPivotFilter)
                            End If
                        End If
                    Next
                Next
            Catch ex As System.Exception
            End Try
        End Sub

End Class
End Namespace
