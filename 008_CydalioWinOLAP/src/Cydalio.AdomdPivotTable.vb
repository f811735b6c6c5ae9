' Adds calculated difference measures to the pivot table for a member picked from a context menu.
' Each handler first checks the sender: it must be a ToolStripMenuItem whose Tag is a Hierarchy
' and whose owner item's Tag is a Member. It then finds the member's parent hierarchy in the site
' cube and the axis that hierarchy sits on. Next it builds CalculatedMember objects on that
' hierarchy's first level and inserts them into the grid's column or row items beside the member.
' Finally it refills that axis, turns the layout into MDX with the parser builder and runs the
' query. Any failed check leaves the sub with no change and no message.
Imports Cydalio.Common
Imports Cydalio.Common.KeyValuePair
Imports Cydalio.Connectors
Imports Cydalio.Solutions.AdomdHelper
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Builds one Diff-Index measure for the member in the owner menu item and adds it to the axis
    ''' that holds the member's hierarchy. The whole job is done here in one pass: validate, build
    ''' the measure, insert it, regenerate MDX and execute.
    ''' </summary>
    Private Sub OnMeasureDifferenceIndex(ByVal MySender As Object, ByVal e As System.EventArgs)
        'Creates a calculated measure that holds the index of the selected member
        'and places it as a new column with corresponding names and grouping

        Dim newMeasure As Cydalio.Connectors.Olap.CalculatedMember
        Dim MemberCaption As String
        Dim myParentHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim myMember As Member
        Dim myMenu As ToolStripMenuItem
        Dim MyAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
        Dim CellSelection As String
        Dim myQuery As String
        Dim myCube As Cydalio.Connectors.Olap.Cube
        Dim myParentLevel As Cydalio.Connectors.Olap.Level
        Dim bShowError As Boolean
        Dim nAxis As Integer
        Dim SelectedHierarchy As Cydalio.Connectors.Olap.Hierarchy

        CellSelection = String.Empty
        MemberCaption = String.Empty
        myParentHierarchy = Nothing
        SelectedHierarchy = Nothing
        MyAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.NotOnAxis

        ' The checks run in this order so that each property is read only after the step before
        ' has proved its owner is not Nothing. For example, myMenu.Tag.GetType() would throw if
        ' Tag were Nothing. GetType comparisons match the exact type only, so a subclass of
        ' Hierarchy or Member in a Tag is rejected.
        bShowError = MySender Is Nothing
        If bShowError Then Exit Sub
        bShowError = Not MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem)
        If bShowError Then Exit Sub
        myMenu = CType(MySender, ToolStripMenuItem)
        bShowError = myMenu Is Nothing
        If bShowError Then Exit Sub
        bShowError = myMenu.Tag Is Nothing
        If bShowError Then Exit Sub
        bShowError = Not myMenu.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
        If bShowError Then Exit Sub
        bShowError = myMenu.OwnerItem Is Nothing
        If bShowError Then Exit Sub
        bShowError = myMenu.OwnerItem.Tag Is Nothing
        If bShowError Then Exit Sub
        bShowError = Not myMenu.OwnerItem.Tag.GetType() Is GetType(Member)
        If bShowError Then Exit Sub

        SelectedHierarchy = CType(myMenu.Tag, Cydalio.Connectors.Olap.Hierarchy)
        myMember = CType(myMenu.OwnerItem.Tag, Member)
        CellSelection = CStr(myMember.UniqueName)
        MemberCaption = CStr(myMember.Caption)
        ' The parent hierarchy is looked up from the site cube rather than taken from the menu
        ' Tag, so the axis used below is the one holding the member's own hierarchy.
        myCube = CType(Me.Site_Cube, Cydalio.Connectors.Olap.Cube)
        myParentHierarchy = AdomdHelper.GetParentHeirarchy(myCube, myMember)
        ' The axis index is computed before the hierarchy is checked, but it is only acted on once
        ' the checks below have passed.
        MyAxisIndex = GetTableAxisIndex(myParentHierarchy)

        ' The measure needs a parent hierarchy, a non-empty unique name as its expression, a
        ' non-empty caption to name it, and an axis to place it on. A hierarchy that is not shown
        ' in the table gives NotOnAxis and stops here.
        bShowError = myParentHierarchy Is Nothing
        If bShowError Then Exit Sub
        bShowError = String.IsNullOrEmpty(CellSelection)
        If bShowError Then Exit Sub
        bShowError = String.IsNullOrEmpty(MemberCaption)
        If bShowError Then Exit Sub
        bShowError = MyAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.NotOnAxis
        If bShowError Then Exit Sub

        'set the attributes
        '===================================================================================================
        newMeasure = Nothing
        ' The measure is anchored to Levels(0), so the hierarchy must have at least one level or
        ' this indexing fails.
        myParentLevel = CType(myParentHierarchy.Levels(0), Cydalio.Connectors.Olap.Level)
        newMeasure = New Cydalio.Connectors.Olap.CalculatedMember(myParentLevel)
        newMeasure.SetExpression(CellSelection)
        newMeasure.Caption = MemberCaption & " Diff-Index"
        ' The unique name is derived from the caption inside [Measures]. A member captioned
        ' "North" gives the caption "North Diff-Index", which MakeUniqueName turns into a measure
        ' name.
        newMeasure.UniqueName = Me.MakeUniqueName("[Measures]", newMeasure.Caption)
        newMeasure.SetMemberType(Cydalio.Connectors.Olap.CalculatedMemberType.DifferenceIndex)
        newMeasure.FormatString = "#,0.00"
        If newMeasure Is Nothing Then Exit Sub

        myQuery = String.Empty
        ' An axis index of 0 targets the column items and 1 targets the row items. Any other value
        ' matches no case, so myQuery stays empty and the check after the Select exits without
        ' running a query.
        nAxis = CInt(MyAxisIndex)
        Select Case nAxis
            Case 0
                ' The new measure's Source is inserted next to the member's unique name in the
                ' grid's items. FillTableAxis then rebuilds that axis from the updated items, and
                ' only after that is the MDX regenerated, so the query includes the new measure.
                InsertTableItem(Me.DataSelectGrid.ColumnItems, myMember.UniqueName, newMeasure.Source, True)
                FillTableAxis(Me.DataSelectGrid.ColumnItems, MyAxisIndex, False)
                myQuery = CStr(mvarParserBuilder.ConvertToMDX())
            Case 1
                InsertTableItem(Me.DataSelectGrid.RowItems, myMember.UniqueName, newMeasure.Source, True)
                FillTableAxis(Me.DataSelectGrid.RowItems, MyAxisIndex, False)
                myQuery = CStr(mvarParserBuilder.ConvertToMDX())
        End Select
        '===================================================================================================
        If String.IsNullOrEmpty(myQuery) Then Exit Sub
        ' Runs the regenerated MDX so the table shows the added measure; False is passed through
        ' unchanged to ExecuteQuery.
        Call ExecuteQuery(myQuery, False)
    End Sub

    ''' <summary>
    ''' Same validation and placement as OnMeasureDifferenceIndex, but builds three measures:
    ''' Diff-Simple, Diff-% and Diff-Index, all on the same level with the member's unique name as
    ''' expression. The three are inserted before one axis refill and one query.
    ''' </summary>
    Private Sub OnMeasureDifference(ByVal MySender As Object, ByVal e As System.EventArgs)
        'Creates calculated measures that hold the simple difference, the difference in percent
        'and the index of the selected member and places them as new columns with corresponding names and grouping

        Dim newMeasure, DiffPercenetMeasure, DiffSimpleMeasure As Cydalio.Connectors.Olap.CalculatedMember
        Dim MemberCaption As String
        Dim MeasureFormat As String
        Dim myParentHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim myMember As Member
        Dim myMenu As ToolStripMenuItem
        Dim MyAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
        Dim CellSelection As String
        Dim myDataItem As Cydalio.Olap.Data.PivotMeasure
        Dim myQuery As String
        Dim myCube As Cydalio.Connectors.Olap.Cube
        Dim myParentLevel As Cydalio.Connectors.Olap.Level
        Dim bShowError, bHasFormat As Boolean
        Dim nAxis As Integer
        Dim SelectedHierarchy As Cydalio.Connectors.Olap.Hierarchy

        CellSelection = String.Empty
        MemberCaption = String.Empty
        myParentHierarchy = Nothing
        SelectedHierarchy = Nothing
        MyAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.NotOnAxis

        bShowError = MySender Is Nothing
        If bShowError Then Exit Sub
        bShowError = Not MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem)
        If bShowError Then Exit Sub
        myMenu = CType(MySender, ToolStripMenuItem)
        bShowError = myMenu Is Nothing
        If bShowError Then Exit Sub
        bShowError = myMenu.Tag Is Nothing
        If bShowError Then Exit Sub
        bShowError = Not myMenu.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
        If bShowError Then Exit Sub
        bShowError = myMenu.OwnerItem Is Nothing
        If bShowError Then Exit Sub
        bShowError = myMenu.OwnerItem.Tag Is Nothing
        If bShowError Then Exit Sub
        bShowError = Not myMenu.OwnerItem.Tag.GetType() Is GetType(Member)
        If bShowError Then Exit Sub

        SelectedHierarchy = CType(myMenu.Tag, Cydalio.Connectors.Olap.Hierarchy)
        myMember = CType(myMenu.OwnerItem.Tag, Member)
        CellSelection = CStr(myMember.UniqueName)
        MemberCaption = CStr(myMember.Caption)
        myCube = CType(Me.Site_Cube, Cydalio.Connectors.Olap.Cube)
        myParentHierarchy = AdomdHelper.GetParentHeirarchy(myCube, myMember)
        MyAxisIndex = GetTableAxisIndex(myParentHierarchy)

        bShowError = myParentHierarchy Is Nothing
        If bShowError Then Exit Sub
        bShowError = String.IsNullOrEmpty(CellSelection)
        If bShowError Then Exit Sub
        bShowError = String.IsNullOrEmpty(MemberCaption)
        If bShowError Then Exit Sub
        bShowError = MyAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.NotOnAxis
        If bShowError Then Exit Sub

        MeasureFormat = String.Empty
        ' A number format for the simple difference is copied from the active data item found by
        ' the member's unique name. This lookup only happens when the cube has at least one
        ' measure.
        bHasFormat = CInt(Me.Site_Cube.Measures.Count) >= 1
        If bHasFormat Then
            myDataItem = CType(Me.ActiveDataItems.Find(CellSelection), Cydalio.Olap.Data.PivotMeasure)
            If myDataItem Is Nothing Then
                bHasFormat = False
            Else
                ' An empty FormatString turns formatting off even if CustomFormat is set, so
                ' MeasureFormat stays empty in that case.
                bHasFormat = CStr(myDataItem.FormatString) <> ""
            End If
            If bHasFormat Then
                If Not String.IsNullOrEmpty(CStr(myDataItem.FormatString)) Then
                    MeasureFormat = CStr(myDataItem.FormatString)
                End If
                ' CustomFormat is applied after FormatString, so it wins when both are set. For
                ' example, FormatString "Standard" with CustomFormat "#,0" gives "#,0".
                If Not String.IsNullOrEmpty(CStr(myDataItem.CustomFormat)) Then
                    MeasureFormat = CStr(myDataItem.CustomFormat)
                End If
            End If
        End If

        DiffSimpleMeasure = Nothing
        DiffPercenetMeasure = Nothing
        newMeasure = Nothing

        'Measure 1
        '=======================================================================
        myParentLevel = CType(myParentHierarchy.Levels(0), Cydalio.Connectors.Olap.Level)
        DiffSimpleMeasure = New Cydalio.Connectors.Olap.CalculatedMember(myParentLevel)
        DiffSimpleMeasure.SetExpression(CellSelection)
        DiffSimpleMeasure.Caption = MemberCaption & " Diff-Simple"
        DiffSimpleMeasure.UniqueName = Me.MakeUniqueName("[Measures]", DiffSimpleMeasure.Caption)
        DiffSimpleMeasure.SetMemberType(Cydalio.Connectors.Olap.CalculatedMemberType.DifferenceSimple)
        ' Only the simple difference keeps the source item's format; it may be empty when no data
        ' item or format was found. The percent and index measures use fixed formats.
        DiffSimpleMeasure.FormatString = MeasureFormat
        'Measure 2
        '=======================================================================
        myParentLevel = CType(myParentHierarchy.Levels(0), Cydalio.Connectors.Olap.Level)
        DiffPercenetMeasure = New Cydalio.Connectors.Olap.CalculatedMember(myParentLevel)
        DiffPercenetMeasure.SetExpression(CellSelection)
        DiffPercenetMeasure.Caption = MemberCaption & " Diff-%"
        DiffPercenetMeasure.UniqueName = Me.MakeUniqueName("[Measures]", DiffPercenetMeasure.Caption)
        DiffPercenetMeasure.SetMemberType(Cydalio.Connectors.Olap.CalculatedMemberType.DifferencePercent)
        ' The percent difference always uses the named format "Percent", whatever the source
        ' item's format is.
        DiffPercenetMeasure.FormatString = "Percent"
        'Measure 3
        '=======================================================================
        myParentLevel = CType(myParentHierarchy.Levels(0), Cydalio.Connectors.Olap.Level)
        newMeasure = New Cydalio.Connectors.Olap.CalculatedMember(myParentLevel)
        newMeasure.SetExpression(CellSelection)
        newMeasure.Caption = MemberCaption & " Diff-Index"
        ' Each caption has a different suffix, so the three MakeUniqueName calls start from
        ' distinct captions within [Measures].
        newMeasure.UniqueName = Me.MakeUniqueName("[Measures]", newMeasure.Caption)
        newMeasure.SetMemberType(Cydalio.Connectors.Olap.CalculatedMemberType.DifferenceIndex)
        newMeasure.FormatString = "#,0.00"
        If newMeasure Is Nothing Then Exit Sub

        '===================================================================================================
        myQuery = String.Empty
        ' As in OnMeasureDifferenceIndex, 0 means column items and 1 means row items. Any other
        ' value leaves the query empty and nothing runs.
        nAxis = CInt(MyAxisIndex)
        Select Case nAxis
            Case 0
                ' All three Sources are inserted against the same member before the single
                ' FillTableAxis call, so the axis is rebuilt once, with all three measures
                ' present.
                InsertTableItem(Me.DataSelectGrid.ColumnItems, myMember.UniqueName, DiffSimpleMeasure.Source, True)
                InsertTableItem(Me.DataSelectGrid.ColumnItems, myMember.UniqueName, DiffPercenetMeasure.Source, True)
                InsertTableItem(Me.DataSelectGrid.ColumnItems, myMember.UniqueName, newMeasure.Source, True)
                FillTableAxis(Me.DataSelectGrid.ColumnItems, MyAxisIndex, False)
                myQuery = CStr(mvarParserBuilder.ConvertToMDX())
            Case 1
                InsertTableItem(Me.DataSelectGrid.RowItems, myMember.UniqueName, DiffSimpleMeasure.Source, True)
                InsertTableItem(Me.DataSelectGrid.RowItems, myMember.UniqueName, DiffPercenetMeasure.Source, True)
                InsertTableItem(Me.DataSelectGrid.RowItems, myMember.UniqueName, newMeasure.Source, True)
                FillTableAxis(Me.DataSelectGrid.RowItems, MyAxisIndex, False)
                myQuery = CStr(mvarParserBuilder.ConvertToMDX())
        End Select
        '===================================================================================================
        If String.IsNullOrEmpty(myQuery) Then Exit Sub
        ' Executes the MDX built from the axis that now holds all three difference measures.
        Call ExecuteQuery(myQuery, False)
    End Sub









End Class
