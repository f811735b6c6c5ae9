' Adds calculated difference members to an OLAP pivot table from a context menu. Both handlers
' take the measure member from the parent menu item's Tag and a hierarchy from the clicked item's
' Tag. They find which axis holds the member's parent hierarchy and build a CalculatedMember on
' that hierarchy's first level. The member is registered with the row or column builder, the axis
' is refreshed, and the MDX rebuilt by mvarParserBuilder is executed. The simple difference keeps
' the source measure's format; the percent variant always uses "Percent".
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.PivotGrid
Imports Cydalio.Solutions
Imports Cydalio.Win
Imports Cydalio.Common.Forms

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


#Region "Calculated Members"

    ''' <summary>
    ''' Create Calculated Members
    ''' </summary>
    Private Sub OnMeasureDifferenceSimple(ByVal MySender As Object, ByVal e As System.EventArgs)
        'Create Calculated Members
        Dim mvarCalculatedMember As CalculatedMember
        Dim mvarHierarchy As Hierarchy
        Dim Name As String
        Dim Expression As String
        Dim MeasureFormat As String
        Dim mvarParentHierarchy As Hierarchy
        Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mvarMenuItem As ToolStripMenuItem
        Dim mvarCriteriaHierarchy As ParserHierarchy
        Dim TableAxisIndex As PivotAxisIndex
        Dim MeasureName As String
        Dim CurrMeasure As PivotMeasure = Nothing
        Dim mvarQuery As String
        Dim mvarCube As Cube
        Dim mvarLevel As Level

        MeasureName = String.Empty
        Name = String.Empty
        mvarParentHierarchy = Nothing
        mvarHierarchy = Nothing
        TableAxisIndex = PivotAxisIndex.None

        'Called from mi
        If MySender Is Nothing Then Return
        ' GetType is compared exactly, so a class derived from ToolStripMenuItem is rejected too;
        ' any failed check returns quietly and leaves the table unchanged.
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Return
        mvarMenuItem = DirectCast(MySender, ToolStripMenuItem)
        If mvarMenuItem Is Nothing Then Return
        If mvarMenuItem.Tag Is Nothing Then Return
        ' The clicked item must carry the target Hierarchy, and its parent menu item (OwnerItem)
        ' must carry the ADOMD Member whose unique name is used as the measure.
        If mvarMenuItem.Tag.GetType() IsNot GetType(Hierarchy) Then Return
        If mvarMenuItem.OwnerItem Is Nothing Then Return
        If mvarMenuItem.OwnerItem.Tag Is Nothing Then Return
        If mvarMenuItem.OwnerItem.Tag.GetType() IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Return

        mvarHierarchy = DirectCast(mvarMenuItem.Tag, Hierarchy)
        mvarMember = DirectCast(mvarMenuItem.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

        'Measure
        MeasureName = mvarMember.UniqueName
        'Name
        Name = mvarMember.Caption

        mvarCube = Me.Cube
        ' Finds, in the current cube, the hierarchy that contains the selected member; the axis of
        ' that hierarchy decides whether rows or columns are changed.
        mvarParentHierarchy = AdomdHelper.GetParentHeirarchy(mvarCube, mvarMember)

        'Axis
        TableAxisIndex = GetTableAxisIndex(mvarParentHierarchy)
        ' An empty measure name or caption, a missing parent hierarchy, or an axis of None ends
        ' the handler before anything is built.
        If mvarParentHierarchy Is Nothing Then Return
        If String.IsNullOrEmpty(MeasureName) Then Return
        If String.IsNullOrEmpty(Name) Then Return
        If TableAxisIndex = PivotAxisIndex.None Then Return

        mvarCalculatedMember = Nothing
        mvarCriteriaHierarchy = Nothing

        ' The clicked hierarchy must already sit, by UniqueName, on the same axis as the member's
        ' parent hierarchy; otherwise, or for any axis other than rows and columns, the check
        ' below returns.
        Select Case TableAxisIndex
            Case PivotAxisIndex.Rows
                mvarCriteriaHierarchy = Me.PivotTableBuilder.Rows.Hierarchies.Item(mvarHierarchy.UniqueName)
            Case PivotAxisIndex.Columns
                mvarCriteriaHierarchy = Me.PivotTableBuilder.Columns.Hierarchies.Item(mvarHierarchy.UniqueName)
        End Select
        If mvarCriteriaHierarchy Is Nothing Then Return

        'Expression
        Expression = String.Empty
        MeasureFormat = String.Empty
        ' Template with |-terminated placeholders: Rank is 1-based and Item is 0-based, so Rank-1
        ' picks the current member and Rank-2 the one before it. For a member ranked 3, the result
        ' is Item(2) minus Item(1), or NULL when Item(1) is zero.
        Expression &= "IIF((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)=0,NULL,|"
        Expression &= "(SET_|.Item(Rank ((DIMENSION_|.CurrentMember),SET_|)-1),MEASURE_|)|"
        Expression &= "-|"
        Expression &= "(SET_|.Item(Rank ((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)|"
        Expression &= ")|"
        ' Placeholders are replaced as plain text, so MEASURE_| becomes the member's unique name
        ' exactly as ADOMD reports it.
        Expression = Replace(Expression, _
                             "MEASURE_|", _
                             MeasureName)

        'Name
        Name &= " Diff-S"
        Name = Me.GetUniqueName("[Measures]", Name)

        ' DIMENSION_| becomes the clicked hierarchy's unique name, whose CurrentMember is ranked
        ' within the set.
        Expression = Replace(Expression, _
                             "DIMENSION_|", _
                             mvarHierarchy.UniqueName)

        'Format
        If Me.Cube.Measures.Count >= 1 Then
            ' The measure is looked up by its unique name; when no PivotMeasure is found,
            ' MeasureFormat stays empty.
            CurrMeasure = DirectCast(Me.PivotMeasures.Item(MeasureName), PivotMeasure)
            If CurrMeasure IsNot Nothing Then
                If Not String.IsNullOrEmpty(CurrMeasure.Format) Then
                    MeasureFormat = CurrMeasure.Format
                End If
                ' FormatString is checked after Format, so it wins when both are set. For example,
                ' Format "#,##0" with FormatString "Currency" gives "Currency".
                If Not String.IsNullOrEmpty(CurrMeasure.FormatString) Then
                    MeasureFormat = CurrMeasure.FormatString
                End If
            End If
        End If

        'Add Diff-S
        mvarLevel = mvarParentHierarchy.Levels.First()
        ' The calculated member is attached to the first level of the parent hierarchy, not to the
        ' clicked hierarchy.
        mvarCalculatedMember = New CalculatedMember(mvarLevel)
        mvarCalculatedMember.SourceMeasure = MeasureName
        mvarCalculatedMember.Name = mvarMember.Caption & " Diff-Simple"
        ' For a member captioned Sales, the name becomes "Sales Diff-Simple", and GetUniqueName
        ' derives the unique name within [Measures] from it.
        mvarCalculatedMember.UniqueName = Me.GetUniqueName("[Measures]", mvarCalculatedMember.Name)
        mvarCalculatedMember.MemberType = CalculatedMemberType.DifferenceSimple
        mvarCalculatedMember.FormatString = MeasureFormat

        If mvarCalculatedMember IsNot Nothing Then
            mvarQuery = String.Empty
            Select Case TableAxisIndex
                Case PivotAxisIndex.Rows
                    ' AddCalculatedMember links the new member to the source member by unique
                    ' name. Refresh runs before BuildPosetMDX so that the query is built from the
                    ' updated axis.
                    Me.PivotTableBuilder.Rows.AddCalculatedMember(mvarMember.UniqueName, mvarCalculatedMember.UniqueName, True)
                    Me.PivotTableBuilder.Rows.Refresh(TableAxisIndex, False)
                    'Query
                    mvarQuery = mvarParserBuilder.BuildPosetMDX
                Case PivotAxisIndex.Columns
                    Me.PivotTableBuilder.Columns.AddCalculatedMember(mvarMember.UniqueName, mvarCalculatedMember.UniqueName, True)
                    Me.PivotTableBuilder.Columns.Refresh(TableAxisIndex, False)
                    'Query
                    mvarQuery = mvarParserBuilder.BuildPosetMDX
            End Select

            ' Nothing runs when no query was built, which happens for any axis other than rows and
            ' columns.
            If Not String.IsNullOrEmpty(mvarQuery) Then
                ExecuteQuery(mvarQuery, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Create Calculated Members
    ''' </summary>
    Private Sub OnMeasureDifferencePercent(ByVal MySender As Object, ByVal e As System.EventArgs)
        'Create Calculated Members
        Dim mvarCalculatedMember As CalculatedMember
        Dim Name As String
        Dim mvarParentHierarchy As Hierarchy
        Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mvarMenuItem As ToolStripMenuItem
        Dim TableAxisIndex As PivotAxisIndex
        Dim MeasureName As String
        Dim mvarQuery As String
        Dim mvarCube As Cube
        Dim mvarLevel As Level

        MeasureName = String.Empty
        Name = String.Empty
        mvarParentHierarchy = Nothing
        Dim mvarHierarchy As Hierarchy = Nothing
        TableAxisIndex = PivotAxisIndex.None

        'Called from mi
        If MySender Is Nothing Then Return
        ' The sender is checked the same way as for the simple difference: a Hierarchy on the
        ' clicked item and an ADOMD Member on its parent item.
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Return
        mvarMenuItem = DirectCast(MySender, ToolStripMenuItem)
        If mvarMenuItem Is Nothing Then Return
        If mvarMenuItem.Tag Is Nothing Then Return
        If mvarMenuItem.Tag.GetType() IsNot GetType(Hierarchy) Then Return
        If mvarMenuItem.OwnerItem Is Nothing Then Return
        If mvarMenuItem.OwnerItem.Tag Is Nothing Then Return
        If mvarMenuItem.OwnerItem.Tag.GetType() IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Return

        mvarHierarchy = DirectCast(mvarMenuItem.Tag, Hierarchy)
        mvarMember = DirectCast(mvarMenuItem.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

        'Measure
        MeasureName = mvarMember.UniqueName
        'Name
        Name = mvarMember.Caption

        mvarCube = Me.Cube
        ' The parent hierarchy of the member decides the axis, exactly as in the simple
        ' difference.
        mvarParentHierarchy = AdomdHelper.GetParentHeirarchy(mvarCube, mvarMember)

        'Axis
        TableAxisIndex = GetTableAxisIndex(mvarParentHierarchy)
        ' These guards return before any member is created. Unlike the simple variant, there is no
        ' check here that the clicked hierarchy is on the axis.
        If mvarParentHierarchy Is Nothing Then Return
        If String.IsNullOrEmpty(MeasureName) Then Return
        If String.IsNullOrEmpty(Name) Then Return
        If TableAxisIndex = PivotAxisIndex.None Then Return

        'Add Diff-%
        mvarCalculatedMember = Nothing
        mvarLevel = mvarParentHierarchy.Levels.First()
        mvarCalculatedMember = New CalculatedMember(mvarLevel)
        mvarCalculatedMember.SourceMeasure = MeasureName
        ' For caption Sales, the name is "Sales Diff-%". The format is fixed to "Percent" and not
        ' taken from the source measure.
        mvarCalculatedMember.Name = mvarMember.Caption & " Diff-%"
        mvarCalculatedMember.UniqueName = Me.GetUniqueName("[Measures]", mvarCalculatedMember.Name)
        mvarCalculatedMember.MemberType = CalculatedMemberType.DifferencePercent
        mvarCalculatedMember.FormatString = "Percent"

        If mvarCalculatedMember IsNot Nothing Then
            mvarQuery = String.Empty
            Select Case TableAxisIndex
                Case PivotAxisIndex.Rows
                    ' Registration, refresh and query build follow the same order as in the simple
                    ' difference, so the rebuilt MDX already includes the new member.
                    Me.PivotTableBuilder.Rows.AddCalculatedMember(mvarMember.UniqueName, mvarCalculatedMember.UniqueName, True)
                    Me.PivotTableBuilder.Rows.Refresh(TableAxisIndex, False)
                    'Query
                    mvarQuery = mvarParserBuilder.BuildPosetMDX
                Case PivotAxisIndex.Columns
                    Me.PivotTableBuilder.Columns.AddCalculatedMember(mvarMember.UniqueName, mvarCalculatedMember.UniqueName, True)
                    Me.PivotTableBuilder.Columns.Refresh(TableAxisIndex, False)
                    'Query
                    mvarQuery = mvarParserBuilder.BuildPosetMDX
            End Select

            ' An axis outside rows and columns leaves the query empty, so nothing is executed.
            If Not String.IsNullOrEmpty(mvarQuery) Then
                ExecuteQuery(mvarQuery, False)
            End If
        End If

    End Sub
#End Region

End Class
