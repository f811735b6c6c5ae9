Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Namespace Win.OLAP

Partial Public MustInherit Class PivotTable
    Inherits C1FlexGrid
    Implements IQueryPivot, IOlapInfo, INewWindow, IPivotTableStyle, IPivotStyle, ILocalization
    Implements ILicense, IQuery, IQueryHistory, IColorSchema, IQueryStatistics
    Implements ISuperToolTip, ISparklineInfo, IPivotProperty, IPivotTable
    Implements IImageList

#Region "Get AxisID for MyMember"

    ''' <summary>
    ''' Get the  axisID for the supplied member
    ''' </summary>
    ''' <param name="MyMember"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTableAxisIndex(ByVal MyMember As Member) _
        As PivotAxisIndex

        Dim tRequestedAxisID As PivotAxisIndex

        ' -2 means "not on either axis". PrepareHierarchies only acts on 0 and 1, so any other
        ' value leaves the caller's collection untouched.
        tRequestedAxisID = PivotAxisIndex.AxisIndexUndefined

        'Without a member or its hierarchy there is no axis to find
        If MyMember Is Nothing OrElse MyMember.Hierarchy Is Nothing Then Return tRequestedAxisID

        'Look for the hierarchy on the columns
        If CInt(tRequestedAxisID) = -2 Then
            If PivotData.PivotAxes Is Nothing OrElse PivotData.PivotAxes.Count <= 0 Then Return tRequestedAxisID

            ' Hierarchies are matched by unique name. Columns are checked first, so a hierarchy
            ' found there is never looked up on the rows.
            If PivotData.PivotAxes(0).PivotHierarchies(MyMember.Hierarchy.UniqueName) IsNot Nothing Then
                Return PivotAxisIndex.Columns
            End If
        End If

        'Look for the hierarchy on the rows
        If CInt(tRequestedAxisID) = -2 Then
            If PivotData.PivotAxes Is Nothing Then Return tRequestedAxisID
            If PivotData.PivotAxes.Count <= 1 Then Return tRequestedAxisID
            If PivotData.PivotAxes(1).PivotHierarchies.Count <= 0 Then Return tRequestedAxisID

            If PivotData.PivotAxes(1).PivotHierarchies(MyMember.Hierarchy.UniqueName) IsNot Nothing Then
                Return PivotAxisIndex.Rows
            End If
        End If

        ' Reached only when neither axis holds the member's hierarchy, so the value is still -2.
        Return tRequestedAxisID
    End Function

#End Region

#Region "Create MyHierarchies for MyMember"

    'BugID=68960
    ''' <summary>
    ''' Create MyHierarchies for the supplied member
    ''' </summary>
    ''' <param name="MyHierarchies"></param>
    ''' <param name="MyMember"></param>
    ''' <remarks></remarks>
    Public Sub PrepareHierarchies(ByRef MyHierarchies As DBHierarchies, ByVal MyMember As _
    Member)

        Dim tRequestedAxisIndex As PivotAxisIndex

        tRequestedAxisIndex = GetTableAxisIndex(MyMember)

        Dim tInteger As Integer = CInt(tRequestedAxisIndex)

        ' Case 0 and 1 must equal the integer values of PivotAxisIndex.Columns and
        ' PivotAxisIndex.Rows as returned by GetTableAxisIndex.
        Select Case tInteger
            Case 0
                PrepareColumnHierarchies(MyHierarchies)

            Case 1
                PrepareRowHierarchies(MyHierarchies)

            Case Else
                ' MyHierarchies is not assigned here, so a caller passing Nothing still gets
                ' Nothing back.
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Create MyHierarchies for Columns
    ''' </summary>
    ''' <param name="MyHierarchies"></param>
    ''' <remarks></remarks>
    Private Sub PrepareColumnHierarchies(ByRef MyHierarchies As DBHierarchies)
        'Create the Hierarchies for the Columns
        If MyHierarchies Is Nothing Then MyHierarchies = New DBHierarchies
        ' The collection is created before this check, so the caller gets an empty collection
        ' rather than Nothing when there is no pivot data.
        If PivotData Is Nothing Then Exit Sub

        Dim tPivotData As PivotData = PivotData
        If tPivotData.PivotAxes Is Nothing OrElse tPivotData.PivotAxes.Count <= 0 Then Exit Sub

        If tPivotData.PivotAxes(0).PivotHierarchies.Count > 0 Then
            For Each tPivotHierarchy As PivotHierarchy In tPivotData.PivotAxes(0).PivotHierarchies
                ' Adds to what the caller passed in; existing entries are not cleared.
                MyHierarchies.Add(tPivotHierarchy.Hierarchy)
            Next tPivotHierarchy
        End If
    End Sub

    ''' <summary>
    ''' Create MyHierarchies for the Rows
    ''' </summary>
    ''' <param name="MyHierarchies"></param>
    ''' <remarks></remarks>
    Private Sub PrepareRowHierarchies(ByRef MyHierarchies As DBHierarchies)
        'Create the Hierarchies for the Rows
        If MyHierarchies Is Nothing Then MyHierarchies = New DBHierarchies
        If PivotData Is Nothing Then Exit Sub

        Dim tPivotData As PivotData = PivotData
        If tPivotData.PivotAxes Is Nothing OrElse tPivotData.PivotAxes.Count <= 0 Then Exit Sub

        ' Axis(1) exists only when there are two axes; a one-axis layout leaves the collection
        ' empty.
        If tPivotData.PivotAxes.Count > 1 AndAlso tPivotData.PivotAxes(1).PivotHierarchies.Count > 0 Then
            For Each tPivotHierarchy As PivotHierarchy In tPivotData.PivotAxes(1).PivotHierarchies
                MyHierarchies.Add(tPivotHierarchy.Hierarchy)
            Next tPivotHierarchy
        End If
    End Sub

#End Region

End Class

End Namespace
