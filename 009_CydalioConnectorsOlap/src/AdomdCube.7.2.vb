' Runs a KPI's MDX query against Analysis Services and turns the resulting cell set into a
' KPIResult, converting server members into the cube's own Member objects on the way. GetKPIResult
' reads the value, goal, status, trend and optional weight from the first cells, then attaches one
' PivotFilter per slicer member it can map to a known level. GetMemberFromAdomdMember does that
' member mapping. The KPIs property builds its collection on first read by calling ExtractKPIs,
' which fills it from the server cube definition.
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Partial Public Class AdomdCube
    Inherits Cube


    ''' <summary>
    ''' Returns Nothing when the cell set cannot be fetched; otherwise the result always exists, and
    ''' its filters are added only when the query has a filter axis.
    ''' </summary>
    Protected Overrides Function GetKPIResult(ByRef MyKPI As KPI, ByVal MyMdx As String) As KPIResult
        Dim oColumns As Microsoft.AnalysisServices.AdomdClient.Axis
        Dim oCellset As Microsoft.AnalysisServices.AdomdClient.CellSet
        Dim oKPIResult As KPIResult
        Dim pData As PivotData
        Dim strFormattedGoal As String
        Dim strFormattedValue As String
        Dim vntGoal As Object
        Dim intStatus As Integer
        Dim intTrend As Integer
        Dim vntValue As Object
        Dim dblWeight As Double
        Dim oPosition As Microsoft.AnalysisServices.AdomdClient.Position
        Dim oAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim vLevel As Level
        Dim strDefaultMember As String
        Dim vMember As Member
        Dim vFilter As PivotFilter
        Dim oError As ErrorInfo.ApplicationError = Nothing

        oKPIResult = Nothing
        oCellset = Nothing
        oColumns = Nothing

        oCellset = Me.GetCellSet(MyMdx, oError)
        pData = New PivotData(Me, MyMdx, False)

        If Not oCellset Is Nothing Then

            ' Cells are read by fixed position: 0 holds the value, 1 the goal, 2 the status and 3
            ' the trend, each with the formatted text where one is used.
            vntValue = oCellset.Cells(0).Value
            strFormattedValue = oCellset.Cells(0).FormattedValue
            vntGoal = oCellset.Cells(1).Value
            strFormattedGoal = oCellset.Cells(1).FormattedValue
            intStatus = CInt(oCellset.Cells(2).Value)
            intTrend = CInt(oCellset.Cells(3).Value)

            ' The fifth cell, the weight, is optional; a query returning exactly four cells gets a
            ' weight of 1.
            If oCellset.Cells.Count > 4 Then
                dblWeight = CDbl(oCellset.Cells(4).Value)
            Else
                dblWeight = 1
            End If

            oKPIResult = New KPIResult(MyKPI, vntValue, vntGoal, strFormattedValue, strFormattedGoal, intStatus, intTrend, dblWeight)

            ' The filter axis holds the slicer members of the query's WHERE clause and becomes the
            ' source of the result's pivot filters.
            If Not oCellset.FilterAxis Is Nothing Then
                oColumns = oCellset.FilterAxis
            End If

        End If

        ' All three objects must exist before filters can be built; a failed query leaves oColumns
        ' Nothing and skips this block.
        If Not oColumns Is Nothing Then
            If Not oKPIResult Is Nothing Then
                If Not pData Is Nothing Then

                    Try
                        For Each oPosition In oColumns.Positions
                            For Each oAdomdMember In oPosition.Members

                                ' Members whose level name does not resolve to a level of this
                                ' cube are passed over and produce no filter.
                                vLevel = Me.LevelFromUniqueName(oAdomdMember.LevelName)

                                If Not vLevel Is Nothing Then
                                    vFilter = New PivotFilter(oAdomdMember.UniqueName, oAdomdMember.Caption, vLevel)
                                    strDefaultMember = String.Empty
                                    vMember = GetMemberFromAdomdMember(oAdomdMember)
                                    ' The filter's Tag carries the converted Member, which is
                                    ' Nothing when the level lookup in that method fails.
                                    vFilter.Tag = vMember
                                    strDefaultMember = vLevel.Hierarchy.DefaultMember

                                    If Not String.IsNullOrEmpty(strDefaultMember) Then
                                        If Not String.Equals(oAdomdMember.UniqueName, strDefaultMember) Then
                                            vFilter.Selected = True
                                        End If
                                    End If

                                    ' The final selected state comes from a plain substring test
                                    ' of the member's unique name against the where clause text.
                                    If Not String.IsNullOrEmpty(pData.WhereClause) AndAlso pData.WhereClause.Contains(oAdomdMember.UniqueName) Then
                                        vFilter.Selected = True
                                    Else
                                        vFilter.Selected = False
                                    End If

                                    oKPIResult.PivotFilters.Add(vFilter)
                                End If

                            Next
                        Next
                    Catch oException As Exception
                    End Try

                End If
            End If
        End If

        Return oKPIResult

    End Function

    ''' <summary>
    ''' Returns Nothing when the member's level is not found in this cube; otherwise the new Member
    ''' keeps the server member and copies its names and caption.
    ''' </summary>
    Public Function GetMemberFromAdomdMember(ByRef MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member) As Member
        Dim vLevel As Level
        Dim vMember As Member

        vMember = Nothing

        vLevel = Me.LevelFromUniqueName(MyAdomdMember.LevelName)

        If Not vLevel Is Nothing Then
            vMember = New Member(vLevel)
            vMember.ServerMember = MyAdomdMember
            vMember.Name = MyAdomdMember.Name
            vMember.UniqueName = MyAdomdMember.UniqueName
            vMember.Caption = MyAdomdMember.Caption
            ' Child count and whether the member is its hierarchy's default are stored as typed
            ' member properties.
            vMember.MemberProperties.Add("ChildCount", GetType(Integer), CInt(MyAdomdMember.ChildCount))

            ' The default test is an exact string match of unique names.
            If vMember.UniqueName = vLevel.Hierarchy.DefaultMember Then
                vMember.MemberProperties.Add("IsDefault", GetType(Boolean), True)
            Else
                vMember.MemberProperties.Add("IsDefault", GetType(Boolean), False)
            End If
        End If

        Return vMember

    End Function

    ''' <summary>
    ''' The collection is created and filled with the cube's KPIs on first read, so it is never
    ''' Nothing, even for a cube without KPIs.
    ''' </summary>
    Public Overrides ReadOnly Property KPIs As KPIs
        Get
            If mvarKPIs Is Nothing Then
                mvarKPIs = New KPIs(Me)
                Me.ExtractKPIs()
            End If
            Return mvarKPIs
        End Get
    End Property

    ''' <summary>
    ''' Adds one KPI per server KPI, each parent KPI set from a separate GetKPI call on the server
    ''' parent.
    ''' </summary>
    Friend Sub ExtractKPIs()

        Dim vCube As Microsoft.AnalysisServices.AdomdClient.CubeDef
        Dim vAdomdKPI As Microsoft.AnalysisServices.AdomdClient.Kpi
        Dim vKPI As KPI

        vCube = Me.ServerCube

        ' With no server cube or no KPIs the sub returns before creating the collection; the KPIs
        ' property has already created it, so readers still get an empty collection.
        If vCube Is Nothing Then Exit Sub
        If vCube.Kpis Is Nothing Then Exit Sub
        If vCube.Kpis.Count <= 0 Then Exit Sub

        If mvarKPIs Is Nothing Then
            mvarKPIs = New KPIs(Me)
        End If

        For Each vAdomdKPI In vCube.Kpis
            vKPI = GetKPI(vAdomdKPI)

            If Not vAdomdKPI.ParentKpi Is Nothing Then
                vKPI.ParentKPI = GetKPI(vAdomdKPI.ParentKpi)
            End If

            mvarKPIs.Add(vKPI)
        Next

    End Sub


    ''' <summary>
    ''' Backing store for the KPIs property; Nothing until the first read or until ExtractKPIs finds
    ''' server KPIs.
    ''' </summary>
    Private mvarKPIs As KPIs

End Class
