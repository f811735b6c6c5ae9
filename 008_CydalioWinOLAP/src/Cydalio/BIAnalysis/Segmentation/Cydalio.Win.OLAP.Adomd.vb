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

#Region " Private variable "
        Private mvarCellSet As CellSet
        Private WithEvents mvarAdomdMDXResult As AdomdMDXResult
        Private mvarIsDisplayAvailable As Boolean
#End Region

#Region "Factory methods"

        ''' <summary>
        ''' Instances come only from the CreateInstance overloads.
        ''' </summary>
        Private Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MySAData As SAData)
            Call InitializeComponent()
            mvarDataSource = MyDataSource
            mvarSAData = MySAData
        End Sub

        Private Sub New(ByVal MyQuery As Cydalio.Solutions.SegmentationQuery)
            Call InitializeComponent()
            mvarDataSource = MyQuery.DataSource
            Me.LoadSegmentationQuery(MyQuery)
        End Sub

        Public Shared Function CreateInstance(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MySAData As SAData) As SegmentationControl
            Dim MyResult As AdomdSegmentationControl
            Dim MyNewSAData As SAData
            MyNewSAData = MySAData.Clone(False)
            ' The snapshot is reassigned only when the source has one; otherwise the clone keeps
            ' its own value.
            If MySAData.SASnapshot IsNot Nothing Then
                MyNewSAData.SASnapshot = MySAData.SASnapshot
            End If
            MyResult = New AdomdSegmentationControl(MyDataSource, MyNewSAData)
            Return MyResult
        End Function

        Public Shared Function CreateInstance(ByVal MySource As SegmentationControl) As SegmentationControl
            Dim MyResult As AdomdSegmentationControl
            Dim MySAData As SAData
            Dim MySASnapshot As SASnapshot

            MySASnapshot = MySource.SelectedSnapShot
            MySAData = MySource.SAData.Clone(False)
            ' The copy opens on the snapshot currently selected in the source, not the one stored
            ' in the source's SAData.
            MySAData.SASnapshot = MySASnapshot
            MyResult = New AdomdSegmentationControl(MySource.DataSource, MySAData)
            MyResult.DisplaySettings = MySource.DisplaySettings

            ' Existing graph queries are replaced only when the source has graphs, and graphs
            ' without a query are skipped.
            If MySource.PivotGraphs.Count > 0 Then
                MyResult.PivotGraphQueries.Clear()
                For Each p As Cydalio.Win.OLAP.PivotGraph In MySource.PivotGraphs
                    If p.SegmentationQuery IsNot Nothing Then
                        MyResult.PivotGraphQueries.Add(p.SegmentationQuery)
                    End If
                Next
            End If
            Return MyResult
        End Function

        Public Shared Function CreateInstance(ByVal MyQuery As Cydalio.Solutions.SegmentationQuery) As SegmentationControl
            Dim MyResult As AdomdSegmentationControl

            MyResult = New AdomdSegmentationControl(MyQuery)
            ' Returns Nothing when loading the query left no SegmentationQuery, so callers must
            ' check the result.
            If MyResult.SegmentationQuery IsNot Nothing Then
                Return MyResult
            End If
            Return Nothing
        End Function
#End Region

        Public Overrides ReadOnly Property SAData() As SAData
            Get
                Return Me.mvarSAData
            End Get
        End Property

        Public Overrides Sub ExtractFilterInfo()
            Dim MyPivotFilter As PivotFilter, MySAFilterMember As SAFilterMember, MyPosition As Position, MyDefaultMember As String
            Dim MyLevel As Cydalio.Connectors.Olap.Level, MyMember As Microsoft.AnalysisServices.AdomdClient.Member, MyNewPivotFilter As PivotFilter
            ' Both passes add to the same cleared list. An error stops only its own pass and keeps
            ' the filters already added.
            Call Me.Filters.Clear()
            Try

                If Me.SegmentationQuery.SAFilterMembers IsNot Nothing AndAlso Me.SegmentationQuery.SAFilterMembers.Count > 0 Then
                    For Each MySAFilterMember In Me.SegmentationQuery.SAFilterMembers
                        MyPivotFilter = New PivotFilter(MySAFilterMember.MemberUniqueName, MySAFilterMember.Caption, MySAFilterMember.Level)
                        ' Filter members saved in the query are always included.
                        MyPivotFilter.Include = True
                        If MyPivotFilter.IsValid Then
                            Me.Filters.Add(MyPivotFilter)
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try


            Try
                ' Without a cell set, only the query's filters remain.
                If Me.mvarCellSet Is Nothing Then Exit Sub
                If Me.mvarCellSet.FilterAxis Is Nothing Then Exit Sub
                For Each MyPosition In Me.mvarCellSet.FilterAxis.Positions
                    For Each MyMember In MyPosition.Members
                        ' Members whose level is not among the cube levels are skipped.
                        MyLevel = Me.CubeLevels.ItemGet(MyMember.LevelName)
                        If MyLevel IsNot Nothing Then
                            MyNewPivotFilter = New PivotFilter(MyMember.UniqueName, MyMember.Caption, MyLevel)
                            MyDefaultMember = String.Empty
                            MyDefaultMember = MyLevel.Hierarchy.DefaultMember
                            ' A slicer member is marked Include only when its hierarchy names a
                            ' default member and the member differs from it. Otherwise the filter
                            ' is still added, with Include as the constructor leaves it.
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
