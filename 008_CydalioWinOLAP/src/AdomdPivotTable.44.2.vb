Imports Microsoft.AnalysisServices.AdomdClient
 
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Looks for the member's parent hierarchy on axis 0 first, then on axis 1. It returns 0 or 1
    ''' for the first axis whose hierarchies include that unique name, otherwise None.
    ''' </summary>
    Private Function GetTableAxisIndex(ByRef MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member) As PivotAxisIndex
        Dim myAxisIndex As PivotAxisIndex = PivotAxisIndex.None
        Dim myCube As Cube

        If myAxisIndex = PivotAxisIndex.None Then
            If Me.Layout.Axes Is Nothing Then
                Return myAxisIndex
            End If
            If Me.Layout.Axes.Count > 0 Then
                ' If axis 0 has no hierarchies, the method returns None here and never checks axis
                ' 1.
                If Me.Layout.Axes (0).Hierarchies.Count > 0 Then
                    myCube = Me.Cube
                    ' The member is matched by its parent hierarchy's unique name, not by the
                    ' member itself. A non-Nothing lookup result counts as a match.
                    If Not Me.Layout.Axes (0).Hierarchies (AdomdHelper.GetParentHeirarchyUniqueName (myCube, MyAdomdMember)) Is Nothing Then
                        Return 0
                    End If
                Else
                    Return myAxisIndex
                End If
            Else
                Return myAxisIndex
            End If
        End If

        ' This is reached only when axis 0 exists, has hierarchies and lacks the name.
        If myAxisIndex = PivotAxisIndex.None Then
            If Me.Layout.Axes Is Nothing Then
                Return myAxisIndex
            End If
            If Me.Layout.Axes.Count > 1 Then
                If Me.Layout.Axes (1).Hierarchies.Count > 0 Then
                    myCube = Me.Cube
                    If Not Me.Layout.Axes (1).Hierarchies (AdomdHelper.GetParentHeirarchyUniqueName (myCube, MyAdomdMember)) Is Nothing Then
                        Return 1
                    End If
                Else
                    Return myAxisIndex
                End If
            Else
                Return myAxisIndex
            End If
        End If

        Return myAxisIndex
    End Function

    ''' <summary>
    ''' Same search as the Member overload, but it uses the hierarchy's own unique name. Axis 0 is
    ''' checked first, and an empty axis 0 ends the search with None.
    ''' </summary>
    Private Function GetTableAxisIndex(ByRef MyHierarchy As Cydalio.Connectors.Olap.Hierarchy) As PivotAxisIndex
        Dim myAxisIndex As PivotAxisIndex = PivotAxisIndex.None

        If myAxisIndex = PivotAxisIndex.None Then
            If Me.Layout.Axes Is Nothing Then
                Return myAxisIndex
            End If
            If Me.Layout.Axes.Count > 0 Then
                If Me.Layout.Axes (0).Hierarchies.Count > 0 Then
                    If Not Me.Layout.Axes (0).Hierarchies (MyHierarchy.UniqueName) Is Nothing Then
                        Return 0
                    End If
                Else
                    Return myAxisIndex
                End If
            Else
                Return myAxisIndex
            End If
        End If

        If myAxisIndex = PivotAxisIndex.None Then
            If Me.Layout.Axes Is Nothing Then
                Return myAxisIndex
            End If
            If Me.Layout.Axes.Count > 1 Then
                If Me.Layout.Axes (1).Hierarchies.Count > 0 Then
                    If Not Me.Layout.Axes (1).Hierarchies (MyHierarchy.UniqueName) Is Nothing Then
                        Return 1
                    End If
                Else
                    Return myAxisIndex
                End If
            Else
                Return myAxisIndex
            End If
        End If

        Return myAxisIndex
    End Function


    ''' <summary>
    ''' Column-only variant: it scans every row of MyColumn. It takes only cells holding a Member
    ''' directly, so PivotMember cells are never collected here.
    ''' </summary>
    Private Function GetDrillDownElements_Column(ByVal MyColumn As Integer, Optional ByVal MyIncludeMeasure As Boolean = False) As AdomdMembers
        Dim myAdomdMembers As AdomdMembers
        Dim rowCount As Integer
        Dim myAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim r As Integer

        myAdomdMembers = New AdomdMembers

        rowCount = Me.RowCount

        If MyIncludeMeasure = True Then
            If rowCount > 0 Then
                For r = 0 To rowCount - 1
                    If Not Me (r, MyColumn) Is Nothing Then
                        If Me (r, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            myAdomdMember = CType(Me (r, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                            myAdomdMembers.Add (myAdomdMember)
                        End If
                    End If
                Next
            End If
        Else
            If rowCount > 0 Then
                For r = 0 To rowCount - 1
                    If Not Me (r, MyColumn) Is Nothing AndAlso
                            Me (r, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        myAdomdMember = CType(Me (r, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                        ' This is the same measures filter as in GetDrillDownElements. With
                        ' MyIncludeMeasure set to True, the filter is skipped.
                        If myAdomdMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                            myAdomdMembers.Add (myAdomdMember)
                        End If
                    End If
                Next
            End If
        End If

        Return myAdomdMembers
    End Function


End Class
