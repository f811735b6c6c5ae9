' Runs KPI MDX through ADOMD.NET and turns the returned cell set into a KPIResult, adding each
' slicer-axis member as a filter. It also converts ADOMD members into the library's Member objects
' and loads the cube's KPI definitions into a collection. GetKPIResult uses GetLevel and
' GetMemberFromAdomdMember to resolve each slicer member. ExtractKPIs and the KPIs property share
' the mvarKPIs field, which either of them creates on first use.
Imports Cydalio.Common

Partial Public Class AdomdCube

    Inherits Cube

'KPI

    Protected Overrides Function GetKPIResult(ByRef MyKPI As KPI, ByVal MyMdx As String) As KPIResult
        Dim KpiResult As KPIResult
        Dim MyAdomdAxis As Microsoft.AnalysisServices.AdomdClient.Axis
        Dim MyAdomdCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet
        Dim MyPivotData As Cydalio.Olap.Data.PivotData
        Dim VisualTotalsKpiFormattedValue As String
        Dim VisualTotalsKpiFormattedGoal As String
        Dim VisualTotalsKpiValue As Object
        Dim VisualTotalsKpiGoal As Object
        Dim VisualTotalsKpiStatus As Integer
        Dim VisualTotalsKpiTrend As Integer
        Dim VisualTotalsKpiWeight As Double
        Dim MyLevel As Level
        Dim FilterCaption As String
        Dim DefaultUnique As String
        Dim MyMember As Member
        Dim MyFilter As Cydalio.Olap.Data.PivotFilter

        KpiResult = Nothing

        MyAdomdCellSet = Nothing

        MyAdomdAxis = Nothing

        ' The cell set supplies the values. The PivotData built from the same MDX is used later
        ' only to test whether a member's unique name appears in the query text.
        MyAdomdCellSet = Me.GetCellSet(MyMdx, Nothing)

        MyPivotData = New Cydalio.Olap.Data.PivotData(Me, MyMdx, False)

        If MyAdomdCellSet IsNot Nothing Then

            ' Cells are read by position: 0 is the value, 1 the goal, 2 the status, 3 the trend
            ' and 4 an optional weight. The MDX must return its cells in this order.
            VisualTotalsKpiValue = MyAdomdCellSet.Cells(0).Value
            VisualTotalsKpiFormattedValue = MyAdomdCellSet.Cells(0).FormattedValue
            VisualTotalsKpiGoal = MyAdomdCellSet.Cells(1).Value
            VisualTotalsKpiFormattedGoal = MyAdomdCellSet.Cells(1).FormattedValue
            VisualTotalsKpiStatus = CInt(MyAdomdCellSet.Cells(2).Value)
            VisualTotalsKpiTrend = CInt(MyAdomdCellSet.Cells(3).Value)

            ' A four-cell result gets the default weight of 1. A fifth cell supplies the weight
            ' instead, converted with CDbl.
            If MyAdomdCellSet.Cells.Count > 4 Then

                VisualTotalsKpiWeight = CDbl(MyAdomdCellSet.Cells(4).Value)

            Else

                VisualTotalsKpiWeight = 1

            End If

            KpiResult = New KPIResult(MyKPI,
                                       VisualTotalsKpiValue, VisualTotalsKpiGoal,
                                       VisualTotalsKpiFormattedValue, VisualTotalsKpiFormattedGoal,
                                       VisualTotalsKpiStatus, VisualTotalsKpiTrend, VisualTotalsKpiWeight)

            ' Only the slicer axis feeds the filters. When no cell set comes back, KpiResult stays
            ' Nothing and the method returns Nothing.
            If MyAdomdCellSet.FilterAxis IsNot Nothing Then

                MyAdomdAxis = MyAdomdCellSet.FilterAxis

            End If

        End If

        If MyAdomdAxis IsNot Nothing AndAlso KpiResult IsNot Nothing AndAlso MyPivotData IsNot Nothing Then

            ' Any exception while building filters is caught and ignored. The result is still
            ' returned, holding whatever filters were added before the failure.
            Try

                For Each AdomdPosition As Microsoft.AnalysisServices.AdomdClient.Position In MyAdomdAxis.Positions

                    For Each AdomdMember As Microsoft.AnalysisServices.AdomdClient.Member In AdomdPosition.Members

                        ' Members whose level name the cube cannot resolve are skipped and produce
                        ' no filter.
                        MyLevel = CType(Me.GetLevel(AdomdMember.LevelName), Level)

                        If MyLevel IsNot Nothing Then

                            MyFilter = New Cydalio.Olap.Data.PivotFilter(AdomdMember.UniqueName, AdomdMember.Caption, MyLevel)

                            FilterCaption = String.Empty

                            DefaultUnique = String.Empty

                            MyMember = GetMemberFromAdomdMember(AdomdMember)

                            MyFilter.Member = MyMember

                            DefaultUnique = MyLevel.DefaultMember.Unique

                            If Not String.IsNullOrEmpty(DefaultUnique) AndAlso Not String.Equals(AdomdMember.UniqueName, DefaultUnique) Then

                                MyFilter.IsMdx = True

                            End If

                            ' This check sets the final IsMdx value. It is True only when the
                            ' member's unique name appears in the query text, for example in a
                            ' WHERE clause that names it. Otherwise it is False.
                            If Not String.IsNullOrEmpty(MyPivotData.Mdx) AndAlso MyPivotData.Mdx.Contains(AdomdMember.UniqueName) Then

                                MyFilter.IsMdx = True

                            Else

                                MyFilter.IsMdx = False

                            End If

                            KpiResult.Filters.Add(MyFilter)

                        End If

                    Next

                Next

            Catch ex As Exception

            End Try

        End If

        Return KpiResult

    End Function

    ''' <summary>
    ''' Returns Nothing when the member's level is unknown to this cube. Otherwise it builds a
    ''' Member that keeps the ADOMD member in Tag and adds ChildCount and IsDefault properties.
    ''' </summary>
    Public Function GetMemberFromAdomdMember(ByRef MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member) As Member

        Dim MyLevel As Level
        Dim MyMember As Member

        MyMember = Nothing

        MyLevel = CType(Me.GetLevel(MyAdomdMember.LevelName), Level)

        If MyLevel IsNot Nothing Then

            MyMember = New Member(MyLevel)

            MyMember.Tag = MyAdomdMember

            MyMember.Description = MyAdomdMember.Description

            MyMember.Unique = MyAdomdMember.UniqueName

            MyMember.Name = MyAdomdMember.Caption

            MyMember.Properties.Add("ChildCount", GetType(Integer), CInt(MyAdomdMember.ChildCount))

            ' IsDefault compares unique names with the level's default member, so it is True only
            ' for the member the level resolves to by default.
            If MyMember.Unique = MyLevel.DefaultMember.Unique Then

                MyMember.Properties.Add("IsDefault", GetType(Boolean), True)

            Else

                MyMember.Properties.Add("IsDefault", GetType(Boolean), False)

            End If

        End If

        Return MyMember

    End Function

#Region " KPIs "

    ''' <summary>
    ''' Created lazily on first read, so callers always get a collection, even if ExtractKPIs has
    ''' not yet run.
    ''' </summary>
    Public Overrides ReadOnly Property KPIs As KPIs
        Get
            If mvarKPIs Is Nothing Then

                mvarKPIs = New KPIs(Me)

            End If

            Return mvarKPIs

        End Get
    End Property

    Friend Sub ExtractKPIs()
        Dim MyAdomdKpi As Microsoft.AnalysisServices.AdomdClient.Kpi
        Dim MyKPI As KPI
        Dim CubeDef As Microsoft.AnalysisServices.AdomdClient.CubeDef

        ' Exits without touching mvarKPIs when the local cube is not a CubeDef with at least one
        ' KPI.
        CubeDef = CType(Me.LocalCube, Microsoft.AnalysisServices.AdomdClient.CubeDef)

        If CubeDef Is Nothing Then Exit Sub

        If CubeDef.Kpis Is Nothing Then Exit Sub

        If CubeDef.Kpis.Count <= 0 Then Exit Sub

        If mvarKPIs Is Nothing Then mvarKPIs = New KPIs(Me)

        For Each MyAdomdKpi In CubeDef.Kpis

            MyKPI = GetKPI(MyAdomdKpi)

            ' The parent is built by a separate GetKPI call, so whether it is the same object as
            ' the parent's own entry depends on GetKPI.
            If MyAdomdKpi.ParentKpi IsNot Nothing Then

                MyKPI.ParentKPI = GetKPI(MyAdomdKpi.ParentKpi)

            End If

            mvarKPIs.Add(MyKPI)

        Next

    End Sub

#End Region

End Class
