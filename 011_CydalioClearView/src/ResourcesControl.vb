''' <summary>
''' The captions of a pivot hierarchy's ribbon menu (PowerPanels.78 GetRowColDimensionSplitButton) under
''' the names that piece reads; each is the window's own resource string of that caption.
''' </summary>
Friend Module ResourcesControl
    ''' <summary>
    ''' Each initializer runs once, when the module is first used, so every caption keeps the
    ''' resource text of the UI culture current at that moment; switching culture later leaves these
    ''' values unchanged.
    ''' </summary>
    Friend ReadOnly Property HierarchyUnnamed As String = My.Resources.Unnamed
    Friend ReadOnly Property HierarchyAxisProperty As String = My.Resources.Axis
    Friend ReadOnly Property HierarchyAxisColumns As String = My.Resources.Columns
    Friend ReadOnly Property HierarchyAxisRows As String = My.Resources.Rows
    Friend ReadOnly Property DimensionViewLabel As String = My.Resources.View
    ''' <summary>
    ''' Property names and resource keys do not always match: this Organize label reads the
    ''' Hierarchy resource, and DimensionHierarchyLabel below reads Layout, so a caption is changed
    ''' through the key on the right.
    ''' </summary>
    Friend ReadOnly Property DimensionOrganizeLabel As String = My.Resources.Hierarchy
    Friend ReadOnly Property DimensionOrganizeMeasuresMenu As String = My.Resources.OrganizeMeasures
    Friend ReadOnly Property DimensionOrganizeMembersMenu As String = My.Resources.OrganizeMembers
    ''' <summary>
    ''' The calculations group label and its measure, member and set captions each read a separate
    ''' key.
    ''' </summary>
    Friend ReadOnly Property DimensionCalcLabel As String = My.Resources.Calculations
    Friend ReadOnly Property DimensionCalcMeasureLabel As String = My.Resources.CalculatedMeasures
    Friend ReadOnly Property DimensionCalcMemberLabel As String = My.Resources.CalculatedMembers
    Friend ReadOnly Property DimensionNewMenu As String = My.Resources.NewItem
    Friend ReadOnly Property DimensionEditMenu As String = My.Resources.Edit
    Friend ReadOnly Property DimensionRemoveMenu As String = My.Resources.Remove
    Friend ReadOnly Property DimensionCalcSetLabel As String = My.Resources.CalculatedSet
    Friend ReadOnly Property DimensionFunctionsLabel As String = My.Resources.Functions
    Friend ReadOnly Property DimensionRepositoryLabel As String = My.Resources.Repository
    Friend ReadOnly Property DimensionNamedSetMenu As String = My.Resources.NamedSet
    Friend ReadOnly Property DimensionHierarchyLabel As String = My.Resources.Layout
    Friend ReadOnly Property DimensionIsolateCVHierarchyMenu As String = My.Resources.Isolate
    Friend ReadOnly Property DimensionPositionLabel As String = My.Resources.Position
    ''' <summary>
    ''' Up, down, left and right each read their own resource key, so the four move captions can be
    ''' translated separately.
    ''' </summary>
    Friend ReadOnly Property DimensionReposCVHierarchyUpMenu As String = My.Resources.MoveUp
    Friend ReadOnly Property DimensionReposCVHierarchyDownMenu As String = My.Resources.MoveDown
    Friend ReadOnly Property DimensionReposCVHierarchyLeftMenu As String = My.Resources.MoveLeft
    Friend ReadOnly Property DimensionReposCVHierarchyRightMenu As String = My.Resources.MoveRight
End Module
