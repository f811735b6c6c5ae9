' Builds the ribbon split button that stands for one pivot hierarchy on the rows, columns or data
' axis: its caption, icon, HTML-style tooltip and a drop-down of actions. Items are appended in a
' fixed order: view toggles, organize, calculated members, calculated sets, hierarchy functions,
' repository export, remove and isolate, then position moves. The optional ParserBuilder supplies
' the column or row parser. That parser's calculated members and sets fill the Edit and Remove
' submenus, and its hierarchy order decides which move buttons appear. Each action item carries
' its target in Tag, either the Hierarchy or a calculated member or set, and is wired to a
' PowerPanels handler that reads that Tag back when clicked.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Chart
Imports Cydalio.Repositories
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Report
Imports System.Drawing.Printing
Imports Cydalio.Olap.Cube
Imports Cydalio.Win.Controls.CSharp
Imports System.Drawing.Drawing2D
Imports C1.Win.C1Ribbon
Imports Cydalio.Analytical
Imports Cydalio.Common
Imports Cydalio.Common.CorruptDatabase
Imports Cydalio.OlapServer
Imports Cydalio.Server
Imports Cydalio.Controls.DataMining
Imports Cydalio.Solutions.Elements.Connectors
Imports C1.Win.C1Command
Imports Cydalio.Platform.Data.EIS
Imports Cydalio.EIS.Metadata
Imports C1.C1Excel
Imports Cydalio.OlapParser
Imports Cydalio.Solutions.Elements
Imports Cydalio.Win.ControlsGrid
Imports Cydalio.Web.Analytical
Imports C1FlexGridPrinter
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports Cydalio.ReportingServices
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel

#Region "Segmentation Events Handler"
    Implements ISegmentationControlEvents
#End Region

    Implements ISQLTableEvents

    ''' <summary>
    ''' MyCount is read only to decide whether a row hierarchy gets an Isolate item, which needs a
    ''' value above 1. MyParserBuilder may be Nothing; then the calculated-member and calculated-set
    ''' lists stay empty and no position items are built. The button is returned unattached; this
    ''' method does not place it in any ribbon group.
    ''' </summary>
    Private Function GetRowColDimensionSplitButton(
        ByVal MyPivotHierarchy As PivotHierarchy,
        ByVal MyPivotAxisIndex As PivotAxisIndex,
        ByVal MyCount As Integer,
        ByVal MyParserBuilder As ParserBuilder) As C1.Win.C1Ribbon.RibbonSplitButton

        Dim NewRibbonSplitButton As C1.Win.C1Ribbon.RibbonSplitButton
        Dim CalcMemLabel As C1.Win.C1Ribbon.RibbonLabel
        Dim CalculatedMembers As CalculatedMembers
        Dim CalcSetLabel As C1.Win.C1Ribbon.RibbonLabel
        Dim CalculatedSets As CalculatedSets
        Dim HierarchyCaption As String
        Dim NewCVCalculatedSetRibbonButton As CVRibbonButton
        Dim CalcSetEditMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim ExportAsNamedSetRibbonButton As CVRibbonButton
        Dim ExportAsSetRibbonButton As CVRibbonButton
        Dim RepositoryLabel As C1.Win.C1Ribbon.RibbonLabel
        Dim NewCVCalculatedMemberRibbonButton As CVRibbonButton
        Dim CalcMemEditMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim CalcMemRemMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim RepositoryMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim OrganizeCVHierarchyRibbonButton As CVRibbonButton
        Dim MyParserHierarchy As ParserHierarchy
        Dim PropertyString As String
        Dim CalcSetRemMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim ToolTipString As String
        Dim ViewToggleGroup As C1.Win.C1Ribbon.RibbonToggleGroup
        Dim ViewMembersRibbonToggleButton As C1.Win.C1Ribbon.RibbonToggleButton
        Dim ViewPivotRibbonToggleButton As C1.Win.C1Ribbon.RibbonToggleButton
        Dim ViewVisualTotalsRibbonToggleButton As C1.Win.C1Ribbon.RibbonToggleButton
        Dim CalculatedMember As CalculatedMember
        Dim EditCVCalculatedMemberRibbonButton As CVRibbonButton
        Dim RemoveCVCalculatedMemberRibbonButton As CVRibbonButton
        Dim CalculatedSet As CalculatedSet
        Dim EditCVCalculatedSetRibbonButton As CVRibbonButton
        Dim RemoveCVCalculatedSetRibbonButton As CVRibbonButton
        Dim NewCVHierarchyFunctionRibbonButton As CVRibbonButton
        Dim FunctionsLabel As C1.Win.C1Ribbon.RibbonLabel
        Dim RowMenuRemoveCVHierarchy As CVRibbonButton
        Dim RowMenuIsolateCVHierarchy As CVRibbonButton
        Dim ColumnMenuIsolateCVHierarchy As CVRibbonButton
        Dim ColumnMenuRemoveCVHierarchy As CVRibbonButton
        Dim RowHierarchyIndex As Integer
        Dim RowHierarchyCount As Integer
        Dim MenuReposRowFirst As CVRibbonButton
        Dim MenuReposRowUp As CVRibbonButton
        Dim MenuReposRowDown As CVRibbonButton
        Dim MenuReposRowLast As CVRibbonButton
        Dim ColumnHierarchyIndex As Integer
        Dim ColumnHierarchyCount As Integer
        Dim MenuReposColumnFirst As CVRibbonButton
        Dim MenuReposColumnLeft As CVRibbonButton
        Dim MenuReposColumnRight As CVRibbonButton
        Dim MenuReposColumnLast As CVRibbonButton

        ' The button face and the Organize menu item below both route to OnMenuOrganizeHierarchy
        ' with the Hierarchy in Tag, so a plain click on the button does the same as choosing
        ' Organize.
        NewRibbonSplitButton = New C1.Win.C1Ribbon.RibbonSplitButton
        HierarchyCaption = MyPivotHierarchy.Hierarchy.Caption
        OrganizeCVHierarchyRibbonButton = New CVRibbonButton
        AddHandler NewRibbonSplitButton.Click, AddressOf OnMenuOrganizeHierarchy
        NewRibbonSplitButton.Tag = MyPivotHierarchy.Hierarchy

        ' Select Case True takes the first true case in order. A hierarchy that reports both
        ' IsMeasureHierarchy and IsTimeHierarchy gets the measure image, and only hierarchies
        ' matching none of the three flags get the default image.
        Select Case True
            Case MyPivotHierarchy.Hierarchy.IsMeasureHierarchy
                NewRibbonSplitButton.LargeImage = Me.ImageList32.Images(54)
            Case MyPivotHierarchy.Hierarchy.IsTimeHierarchy
                NewRibbonSplitButton.LargeImage = Me.ImageList32.Images(51)
            Case MyPivotHierarchy.Hierarchy.IsParentChildHierarchy
                NewRibbonSplitButton.LargeImage = Me.ImageList32.Images(52)
            Case Else
                NewRibbonSplitButton.LargeImage = Me.ImageList32.Images(53)
        End Select

        ' The caption falls back from Caption to Name to the resource text for an unnamed
        ' hierarchy, so the length check below works on the first non-empty choice.
        If String.IsNullOrEmpty(HierarchyCaption) Then
            HierarchyCaption = MyPivotHierarchy.Hierarchy.Name
        End If
        If String.IsNullOrEmpty(HierarchyCaption) Then
            HierarchyCaption = ResourcesControl.HierarchyUnnamed
        End If
        ' Captions longer than 20 characters are cut for the button text. A 25-character caption
        ' shows its first 20 characters followed by "...", while a caption of exactly 20
        ' characters is shown whole without dots.
        If HierarchyCaption.Length > 20 Then
            NewRibbonSplitButton.Text = HierarchyCaption.Substring(0, System.Math.Min(20, HierarchyCaption.Length)) & "..."
        Else
            NewRibbonSplitButton.Text = HierarchyCaption
        End If

        ToolTipString = String.Empty
        ' The title row takes HierarchyCaption after the fallback but before truncation, so the
        ' full name stays readable in the tooltip even when the button text was shortened.
        ToolTipString = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
        ToolTipString = Replace(ToolTipString, "@Title", HierarchyCaption)
        ToolTipString &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
        ToolTipString &= "<table>"
        ' PropertyString is a one-row template whose @PropertyName and @PropertyValue placeholders
        ' are replaced in turn before it is appended inside the open table tag.
        PropertyString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        PropertyString = Replace(PropertyString, "@PropertyName", ResourcesControl.HierarchyAxisProperty)
        ' Data and Columns share the columns wording because the data axis is treated like the
        ' column side throughout this method. Any other axis value leaves the property value blank
        ' but still emits the row.
        Select Case MyPivotAxisIndex
            Case PivotAxisIndex.Data, PivotAxisIndex.Columns
                PropertyString = Replace(PropertyString, "@PropertyValue", ResourcesControl.HierarchyAxisColumns)
            Case PivotAxisIndex.Rows
                PropertyString = Replace(PropertyString, "@PropertyValue", ResourcesControl.HierarchyAxisRows)
            Case Else
                PropertyString = Replace(PropertyString, "@PropertyValue", "")
        End Select
        ToolTipString &= PropertyString
        ToolTipString &= "</table>"
        NewRibbonSplitButton.ToolTip = ToolTipString

        ' The view section is added only for non-measure hierarchies that have at least one pivot
        ' level; otherwise the menu opens directly with the organize label.
        If Not MyPivotHierarchy.Hierarchy.IsMeasureHierarchy Then
            NewRibbonSplitButton.Items.Add(New RibbonLabel(ResourcesControl.DimensionViewLabel))
            If MyPivotHierarchy.PivotLevels.Count > 0 Then
                ' Members and Pivot share a toggle group, so only one can be pressed at a time:
                ' the one of the hierarchy's view. VisualTotals sits outside the group and toggles
                ' on its own, pressed as the hierarchy's visual totals are.
                ViewToggleGroup = New RibbonToggleGroup
                ViewMembersRibbonToggleButton = New RibbonToggleButton
                ViewPivotRibbonToggleButton = New RibbonToggleButton
                ViewVisualTotalsRibbonToggleButton = New RibbonToggleButton
                ViewMembersRibbonToggleButton.Text = "Members (Single Row/Column)"
                ViewPivotRibbonToggleButton.Text = "Pivot (Full Structure)"
                ViewVisualTotalsRibbonToggleButton.Text = "VisualTotals"
                ViewMembersRibbonToggleButton.Tag = MyPivotHierarchy.Hierarchy
                ViewPivotRibbonToggleButton.Tag = MyPivotHierarchy.Hierarchy
                ViewVisualTotalsRibbonToggleButton.Tag = MyPivotHierarchy.Hierarchy
                AddHandler ViewMembersRibbonToggleButton.Click, AddressOf OnMenuViewHierarchyMembers
                AddHandler ViewPivotRibbonToggleButton.Click, AddressOf OnMenuViewHierarchyPivot
                AddHandler ViewVisualTotalsRibbonToggleButton.Click, AddressOf OnMenuViewHierarchyVisualTotals
                ' Pressed states are copied from the current PivotHierarchy settings when the menu
                ' is built, so they reflect the state at that moment. A later change only shows if
                ' the button is rebuilt.
                ViewVisualTotalsRibbonToggleButton.Pressed = MyPivotHierarchy.VisualTotals
                ViewMembersRibbonToggleButton.Pressed = MyPivotHierarchy.DisplayMode = PivotDisplayMode.Simple
                ViewPivotRibbonToggleButton.Pressed = MyPivotHierarchy.DisplayMode = PivotDisplayMode.Pivot
                ViewToggleGroup.Items.Add(ViewMembersRibbonToggleButton)
                ViewToggleGroup.Items.Add(ViewPivotRibbonToggleButton)
                NewRibbonSplitButton.Items.Add(ViewToggleGroup)
                NewRibbonSplitButton.Items.Add(New RibbonSeparator)
                NewRibbonSplitButton.Items.Add(ViewVisualTotalsRibbonToggleButton)
            End If
        End If

        ' Every hierarchy gets the Organize item; only its text differs, naming measures for the
        ' measure hierarchy and members for any other.
        NewRibbonSplitButton.Items.Add(New RibbonLabel(ResourcesControl.DimensionOrganizeLabel))
        OrganizeCVHierarchyRibbonButton.SmallImage = Me.ImageList16.Images(45)
        AddHandler OrganizeCVHierarchyRibbonButton.Click, AddressOf OnMenuOrganizeHierarchy
        If MyPivotHierarchy.Hierarchy.IsMeasureHierarchy Then
            OrganizeCVHierarchyRibbonButton.Text = ResourcesControl.DimensionOrganizeMeasuresMenu & "..."
        Else
            OrganizeCVHierarchyRibbonButton.Text = ResourcesControl.DimensionOrganizeMembersMenu & "..."
        End If
        OrganizeCVHierarchyRibbonButton.Tag = MyPivotHierarchy.Hierarchy
        NewRibbonSplitButton.Items.Add(OrganizeCVHierarchyRibbonButton)

        ' Section labels take the PivotHierarchy itself as Tag, whereas action buttons take the
        ' underlying Hierarchy or a calculated object, so handlers must not assume one Tag type
        ' across all items.
        CalcMemLabel = New RibbonLabel
        CalcMemLabel.Text = ResourcesControl.DimensionCalcLabel
        CalcMemLabel.Tag = MyPivotHierarchy
        NewRibbonSplitButton.Items.Add(CalcMemLabel)
        NewCVCalculatedMemberRibbonButton = New CVRibbonButton
        ' The Edit and Remove submenus start disabled and are re-enabled further down only when at
        ' least one item was added. A hierarchy with no calculated members therefore shows greyed
        ' submenus instead of empty ones.
        CalcMemEditMenu = New RibbonMenu
        CalcMemRemMenu = New RibbonMenu
        ' Both branches give the New button the same text; only the label's icon and wording tell
        ' calculated measures apart from calculated members.
        If MyPivotHierarchy.Hierarchy.IsMeasureHierarchy Then
            CalcMemLabel.SmallImage = Me.ImageList16.Images(78)
            CalcMemLabel.Text = ResourcesControl.DimensionCalcMeasureLabel
            NewCVCalculatedMemberRibbonButton.Text = ResourcesControl.DimensionNewMenu & "..."
        Else
            CalcMemLabel.SmallImage = Me.ImageList16.Images(84)
            CalcMemLabel.Text = ResourcesControl.DimensionCalcMemberLabel
            NewCVCalculatedMemberRibbonButton.Text = ResourcesControl.DimensionNewMenu & "..."
        End If
        CalcMemEditMenu.Text = ResourcesControl.DimensionEditMenu
        CalcMemRemMenu.Text = ResourcesControl.DimensionRemoveMenu
        CalcMemEditMenu.Enabled = False
        CalcMemRemMenu.Enabled = False
        NewCVCalculatedMemberRibbonButton.Tag = MyPivotHierarchy.Hierarchy
        AddHandler NewCVCalculatedMemberRibbonButton.Click, AddressOf OnCreateCalculatedMember

        ' Both values are reset so that, with no parser builder or an axis other than Data,
        ' Columns or Rows, the lists stay Nothing and the submenus stay disabled. The parser
        ' hierarchy is looked up by the hierarchy's UniqueName, and Data reads the column parser
        ' just as Columns does.
        MyParserHierarchy = Nothing
        CalculatedMembers = Nothing
        If Not MyParserBuilder Is Nothing Then
            Select Case MyPivotAxisIndex
                Case PivotAxisIndex.Data, PivotAxisIndex.Columns
                    MyParserHierarchy = MyParserBuilder.ColumnParser.ParserHierarchies(MyPivotHierarchy.Hierarchy.UniqueName)
                    If Not MyParserHierarchy Is Nothing Then
                        CalculatedMembers = MyParserBuilder.ColumnParser.CalculatedMembers(MyParserHierarchy)
                    End If
                Case PivotAxisIndex.Rows
                    MyParserHierarchy = MyParserBuilder.RowParser.ParserHierarchies(MyPivotHierarchy.Hierarchy.UniqueName)
                    If Not MyParserHierarchy Is Nothing Then
                        CalculatedMembers = MyParserBuilder.RowParser.CalculatedMembers(MyParserHierarchy)
                    End If
            End Select
        End If

        ' Each calculated member yields two separate buttons, one in the Edit submenu and one in
        ' the Remove submenu. Both carry the same CalculatedMember in Tag, so each handler acts on
        ' exactly the member that was clicked.
        If Not CalculatedMembers Is Nothing AndAlso CalculatedMembers.Count > 0 Then
            For Each CalculatedMember In CalculatedMembers
                EditCVCalculatedMemberRibbonButton = New CVRibbonButton
                RemoveCVCalculatedMemberRibbonButton = New CVRibbonButton
                EditCVCalculatedMemberRibbonButton.Text = CalculatedMember.Name
                RemoveCVCalculatedMemberRibbonButton.Text = CalculatedMember.Name
                EditCVCalculatedMemberRibbonButton.Tag = CalculatedMember
                RemoveCVCalculatedMemberRibbonButton.Tag = CalculatedMember
                AddHandler EditCVCalculatedMemberRibbonButton.Click, AddressOf OnEditCalculatedMember
                AddHandler RemoveCVCalculatedMemberRibbonButton.Click, AddressOf OnRemoveCalculatedMember
                CalcMemEditMenu.Items.Add(EditCVCalculatedMemberRibbonButton)
                CalcMemRemMenu.Items.Add(RemoveCVCalculatedMemberRibbonButton)
            Next
        End If
        CalcMemEditMenu.Enabled = CalcMemEditMenu.Items.Count > 0
        CalcMemRemMenu.Enabled = CalcMemRemMenu.Items.Count > 0
        NewRibbonSplitButton.Items.Add(NewCVCalculatedMemberRibbonButton)
        NewRibbonSplitButton.Items.Add(CalcMemEditMenu)
        NewRibbonSplitButton.Items.Add(CalcMemRemMenu)

        ' Calculated sets mirror the member section, with no measure-specific wording or icon.
        CalcSetLabel = New RibbonLabel
        CalcSetLabel.Text = ResourcesControl.DimensionCalcSetLabel
        CalcSetLabel.Tag = MyPivotHierarchy
        NewRibbonSplitButton.Items.Add(CalcSetLabel)
        NewCVCalculatedSetRibbonButton = New CVRibbonButton
        CalcSetEditMenu = New RibbonMenu
        CalcSetRemMenu = New RibbonMenu
        NewCVCalculatedSetRibbonButton.Text = ResourcesControl.DimensionNewMenu & "..."
        CalcSetEditMenu.Text = ResourcesControl.DimensionEditMenu
        CalcSetRemMenu.Text = ResourcesControl.DimensionRemoveMenu
        CalcSetEditMenu.Enabled = False
        CalcSetRemMenu.Enabled = False
        NewCVCalculatedSetRibbonButton.Tag = MyPivotHierarchy.Hierarchy
        AddHandler NewCVCalculatedSetRibbonButton.Click, AddressOf OnCreateCalculatedSet

        ' No new lookup happens here; the parser hierarchy found for calculated members is reused.
        ' When that lookup returned Nothing the sets stay Nothing too.
        CalculatedSets = Nothing
        If Not MyParserBuilder Is Nothing Then
            Select Case MyPivotAxisIndex
                Case PivotAxisIndex.Data, PivotAxisIndex.Columns
                    If Not MyParserHierarchy Is Nothing Then
                        CalculatedSets = MyParserBuilder.ColumnParser.CalculatedSets(MyParserHierarchy)
                    End If
                Case PivotAxisIndex.Rows
                    If Not MyParserHierarchy Is Nothing Then
                        CalculatedSets = MyParserBuilder.RowParser.CalculatedSets(MyParserHierarchy)
                    End If
            End Select
        End If

        If Not CalculatedSets Is Nothing AndAlso CalculatedSets.Count > 0 Then
            For Each CalculatedSet In CalculatedSets
                EditCVCalculatedSetRibbonButton = New CVRibbonButton
                RemoveCVCalculatedSetRibbonButton = New CVRibbonButton
                EditCVCalculatedSetRibbonButton.Text = CalculatedSet.Name
                RemoveCVCalculatedSetRibbonButton.Text = CalculatedSet.Name
                EditCVCalculatedSetRibbonButton.Tag = CalculatedSet
                RemoveCVCalculatedSetRibbonButton.Tag = CalculatedSet
                AddHandler EditCVCalculatedSetRibbonButton.Click, AddressOf OnEditCalculatedSet
                AddHandler RemoveCVCalculatedSetRibbonButton.Click, AddressOf OnRemoveCalculatedSet
                CalcSetEditMenu.Items.Add(EditCVCalculatedSetRibbonButton)
                CalcSetRemMenu.Items.Add(RemoveCVCalculatedSetRibbonButton)
            Next
        End If
        CalcSetEditMenu.Enabled = CalcSetEditMenu.Items.Count > 0
        CalcSetRemMenu.Enabled = CalcSetRemMenu.Items.Count > 0
        NewRibbonSplitButton.Items.Add(NewCVCalculatedSetRibbonButton)
        NewRibbonSplitButton.Items.Add(CalcSetEditMenu)
        NewRibbonSplitButton.Items.Add(CalcSetRemMenu)

        ' Hierarchy functions are offered only for non-measure hierarchies, and only a New item is
        ' built, with no edit or remove lists.
        If Not MyPivotHierarchy.Hierarchy.IsMeasureHierarchy Then
            FunctionsLabel = New RibbonLabel
            FunctionsLabel.Text = ResourcesControl.DimensionFunctionsLabel
            FunctionsLabel.Tag = MyPivotHierarchy
            NewRibbonSplitButton.Items.Add(FunctionsLabel)
            NewCVHierarchyFunctionRibbonButton = New CVRibbonButton
            NewCVHierarchyFunctionRibbonButton.Text = ResourcesControl.DimensionNewMenu & "..."
            NewCVHierarchyFunctionRibbonButton.Tag = MyPivotHierarchy.Hierarchy
            AddHandler NewCVHierarchyFunctionRibbonButton.Click, AddressOf OnCreateHierarchyFunction
            NewRibbonSplitButton.Items.Add(NewCVHierarchyFunctionRibbonButton)
        End If

        ' The repository submenu always holds two export items, set and named set, separated by a
        ' divider. Both are tagged with the Hierarchy so the export handlers know which hierarchy
        ' to write out.
        RepositoryLabel = New RibbonLabel
        RepositoryLabel.Text = ResourcesControl.DimensionRepositoryLabel
        NewRibbonSplitButton.Items.Add(RepositoryLabel)
        RepositoryMenu = New RibbonMenu
        RepositoryMenu.Text = "My Repository"
        NewRibbonSplitButton.Items.Add(RepositoryMenu)
        ExportAsSetRibbonButton = New CVRibbonButton
        ExportAsSetRibbonButton.Text = ResourcesControl.DimensionCalcSetLabel & "..."
        ExportAsSetRibbonButton.Tag = MyPivotHierarchy.Hierarchy
        AddHandler ExportAsSetRibbonButton.Click, AddressOf OnExportLocalRepositoryAsSet
        RepositoryMenu.Items.Add(ExportAsSetRibbonButton)
        RepositoryMenu.Items.Add(New RibbonSeparator)
        ExportAsNamedSetRibbonButton = New CVRibbonButton
        ExportAsNamedSetRibbonButton.Text = ResourcesControl.DimensionNamedSetMenu & "..."
        ExportAsNamedSetRibbonButton.Tag = MyPivotHierarchy.Hierarchy
        AddHandler ExportAsNamedSetRibbonButton.Click, AddressOf OnExportLocalRepositoryAsNamedSet
        RepositoryMenu.Items.Add(ExportAsNamedSetRibbonButton)

        ' The hierarchy heading is skipped for the data axis because the Select below adds nothing
        ' for Data.
        If MyPivotAxisIndex <> PivotAxisIndex.Data Then
            NewRibbonSplitButton.Items.Add(New RibbonLabel(ResourcesControl.DimensionHierarchyLabel))
        End If

        ' A column hierarchy always gets Remove and Isolate. A row hierarchy always gets Remove
        ' but gets Isolate only when MyCount is above 1. Data and any other axis get neither.
        Select Case MyPivotAxisIndex
            Case PivotAxisIndex.Columns
                ColumnMenuRemoveCVHierarchy = New CVRibbonButton
                ColumnMenuIsolateCVHierarchy = New CVRibbonButton
                ColumnMenuRemoveCVHierarchy.SmallImage = Me.ImageList16.Images(7)
                AddHandler ColumnMenuRemoveCVHierarchy.Click, AddressOf OnMenuRemoveHierarchy
                ColumnMenuRemoveCVHierarchy.Text = ResourcesControl.DimensionRemoveMenu
                ColumnMenuRemoveCVHierarchy.Tag = MyPivotHierarchy.Hierarchy
                ColumnMenuIsolateCVHierarchy.SmallImage = Me.ImageList16.Images(53)
                AddHandler ColumnMenuIsolateCVHierarchy.Click, AddressOf OnMenuIsolateHierarchy
                ColumnMenuIsolateCVHierarchy.Text = ResourcesControl.DimensionIsolateCVHierarchyMenu
                ColumnMenuIsolateCVHierarchy.Tag = MyPivotHierarchy.Hierarchy
                NewRibbonSplitButton.Items.Add(ColumnMenuRemoveCVHierarchy)
                NewRibbonSplitButton.Items.Add(ColumnMenuIsolateCVHierarchy)
            Case PivotAxisIndex.Rows
                RowMenuRemoveCVHierarchy = New CVRibbonButton
                RowMenuRemoveCVHierarchy.SmallImage = Me.ImageList16.Images(7)
                AddHandler RowMenuRemoveCVHierarchy.Click, AddressOf OnMenuRemoveHierarchy
                RowMenuRemoveCVHierarchy.Text = ResourcesControl.DimensionRemoveMenu
                RowMenuRemoveCVHierarchy.Tag = MyPivotHierarchy.Hierarchy
                NewRibbonSplitButton.Items.Add(RowMenuRemoveCVHierarchy)
                If MyCount > 1 Then
                    RowMenuIsolateCVHierarchy = New CVRibbonButton
                    RowMenuIsolateCVHierarchy.SmallImage = Me.ImageList16.Images(53)
                    AddHandler RowMenuIsolateCVHierarchy.Click, AddressOf OnMenuIsolateHierarchy
                    RowMenuIsolateCVHierarchy.Text = ResourcesControl.DimensionIsolateCVHierarchyMenu
                    RowMenuIsolateCVHierarchy.Tag = MyPivotHierarchy.Hierarchy
                    NewRibbonSplitButton.Items.Add(RowMenuIsolateCVHierarchy)
                End If
        End Select

        ' The parser hierarchy is looked up again per axis before the move buttons are decided.
        ' With at most one hierarchy in that axis's parser, Exit Select leaves before the Position
        ' label, since there is nothing to move.
        If Not MyParserBuilder Is Nothing Then
            Select Case MyPivotAxisIndex
                Case PivotAxisIndex.Data, PivotAxisIndex.Columns
                    MyParserHierarchy = MyParserBuilder.ColumnParser.ParserHierarchies(MyPivotHierarchy.Hierarchy.UniqueName)
                    If Not MyParserHierarchy Is Nothing Then
                        CalculatedMembers = MyParserBuilder.ColumnParser.CalculatedMembers(MyParserHierarchy)
                    End If
                    If MyParserBuilder.ColumnParser.ParserHierarchies.Count <= 1 Then
                        Exit Select
                    End If
                    NewRibbonSplitButton.Items.Add(New RibbonLabel(ResourcesControl.DimensionPositionLabel))
                    ' The position is 1-based, counted by walking the parser's hierarchies until a
                    ' UniqueName matches. If no entry matches, the index ends at Count + 1, none
                    ' of the branches below applies, and only the Position label is shown.
                    ColumnHierarchyIndex = 1
                    ColumnHierarchyCount = MyParserBuilder.ColumnParser.ParserHierarchies.Count
                    For Each MyParserHierarchy In MyParserBuilder.ColumnParser.ParserHierarchies
                        If String.Equals(MyParserHierarchy.Hierarchy.UniqueName, MyPivotHierarchy.UniqueName) Then
                            Exit For
                        End If
                        ColumnHierarchyIndex += 1
                    Next
                    ' The first hierarchy can only move right, a middle one gets both Right and
                    ' Left, and the last can only move left. For example, with three column
                    ' hierarchies and this one second, the index is 2, which satisfies 1 < 2 < 3,
                    ' so both buttons are added.
                    If ColumnHierarchyIndex = 1 Then
                        MenuReposColumnFirst = New CVRibbonButton(ResourcesControl.DimensionReposCVHierarchyRightMenu)
                        MenuReposColumnFirst.Tag = MyPivotHierarchy.Hierarchy
                        ' The Right and Down items both call OnMenuHierarchyPositionBottomRight
                        ' and the Left and Up items both call OnMenuHierarchyPositionTopLeft. One
                        ' pair of handlers therefore serves both axes, and only the menu text
                        ' differs.
                        AddHandler MenuReposColumnFirst.Click, AddressOf OnMenuHierarchyPositionBottomRight
                        NewRibbonSplitButton.Items.Add(MenuReposColumnFirst)
                    ElseIf ColumnHierarchyIndex > 1 AndAlso ColumnHierarchyIndex < ColumnHierarchyCount Then
                        MenuReposColumnRight = New CVRibbonButton(ResourcesControl.DimensionReposCVHierarchyRightMenu)
                        MenuReposColumnLeft = New CVRibbonButton(ResourcesControl.DimensionReposCVHierarchyLeftMenu)
                        MenuReposColumnRight.Tag = MyPivotHierarchy.Hierarchy
                        MenuReposColumnLeft.Tag = MyPivotHierarchy.Hierarchy
                        AddHandler MenuReposColumnRight.Click, AddressOf OnMenuHierarchyPositionBottomRight
                        AddHandler MenuReposColumnLeft.Click, AddressOf OnMenuHierarchyPositionTopLeft
                        NewRibbonSplitButton.Items.Add(MenuReposColumnRight)
                        NewRibbonSplitButton.Items.Add(MenuReposColumnLeft)
                    ElseIf ColumnHierarchyIndex > 1 AndAlso ColumnHierarchyIndex = ColumnHierarchyCount Then
                        MenuReposColumnLast = New CVRibbonButton(ResourcesControl.DimensionReposCVHierarchyLeftMenu)
                        AddHandler MenuReposColumnLast.Click, AddressOf OnMenuHierarchyPositionTopLeft
                        MenuReposColumnLast.Tag = MyPivotHierarchy.Hierarchy
                        NewRibbonSplitButton.Items.Add(MenuReposColumnLast)
                    End If
                ' Rows follow the same steps as columns against the row parser, with Down and Up
                ' wording in place of Right and Left.
                Case PivotAxisIndex.Rows
                    MyParserHierarchy = MyParserBuilder.RowParser.ParserHierarchies(MyPivotHierarchy.Hierarchy.UniqueName)
                    If Not MyParserHierarchy Is Nothing Then
                        CalculatedMembers = MyParserBuilder.RowParser.CalculatedMembers(MyParserHierarchy)
                    End If
                    If MyParserBuilder.RowParser.ParserHierarchies.Count <= 1 Then
                        Exit Select
                    End If
                    NewRibbonSplitButton.Items.Add(New RibbonLabel(ResourcesControl.DimensionPositionLabel))
                    ' For example, with two row hierarchies and this one second, the loop stops at
                    ' index 2, which equals the count of 2. Only the Up item is added.
                    RowHierarchyIndex = 1
                    RowHierarchyCount = MyParserBuilder.RowParser.ParserHierarchies.Count
                    For Each MyParserHierarchy In MyParserBuilder.RowParser.ParserHierarchies
                        If String.Equals(MyParserHierarchy.Hierarchy.UniqueName, MyPivotHierarchy.UniqueName) Then
                            Exit For
                        End If
                        RowHierarchyIndex += 1
                    Next
                    If RowHierarchyIndex = 1 Then
                        MenuReposRowFirst = New CVRibbonButton(ResourcesControl.DimensionReposCVHierarchyDownMenu)
                        MenuReposRowFirst.Tag = MyPivotHierarchy.Hierarchy
                        AddHandler MenuReposRowFirst.Click, AddressOf OnMenuHierarchyPositionBottomRight
                        NewRibbonSplitButton.Items.Add(MenuReposRowFirst)
                    ElseIf RowHierarchyIndex > 1 AndAlso RowHierarchyIndex < RowHierarchyCount Then
                        MenuReposRowDown = New CVRibbonButton(ResourcesControl.DimensionReposCVHierarchyDownMenu)
                        MenuReposRowUp = New CVRibbonButton(ResourcesControl.DimensionReposCVHierarchyUpMenu)
                        MenuReposRowDown.Tag = MyPivotHierarchy.Hierarchy
                        MenuReposRowUp.Tag = MyPivotHierarchy.Hierarchy
                        AddHandler MenuReposRowDown.Click, AddressOf OnMenuHierarchyPositionBottomRight
                        AddHandler MenuReposRowUp.Click, AddressOf OnMenuHierarchyPositionTopLeft
                        NewRibbonSplitButton.Items.Add(MenuReposRowDown)
                        NewRibbonSplitButton.Items.Add(MenuReposRowUp)
                    ElseIf RowHierarchyIndex > 1 AndAlso RowHierarchyIndex = RowHierarchyCount Then
                        MenuReposRowLast = New CVRibbonButton(ResourcesControl.DimensionReposCVHierarchyUpMenu)
                        AddHandler MenuReposRowLast.Click, AddressOf OnMenuHierarchyPositionTopLeft
                        MenuReposRowLast.Tag = MyPivotHierarchy.Hierarchy
                        NewRibbonSplitButton.Items.Add(MenuReposRowLast)
                    End If
            End Select
        End If

        ' The returned button holds every item built above; its handlers stay attached for as long
        ' as the button exists.
        Return NewRibbonSplitButton
    End Function
End Class
