' Builds the drop-down split button that stands for one hierarchy placed on a pivot axis. The
' caption, image and member state come from the pivot hierarchy. Calculated members, calculated
' sets and the order of hierarchies come from the parser builder's Rows or Columns axis, matching
' the pivot axis. Every button that gets a click handler also gets a Tag holding either the
' hierarchy or the calculated object it acts on. The form's handlers therefore find their target
' through the sender's Tag rather than through shared state. The finished button is only returned
' here, and the caller places it on the ribbon.
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema


#Region " Pivot Table "
#Region " Methods "
    ''' <summary>
    ''' MyPivotAxisIndex decides which parser axis is read. DataAxis is treated exactly like RowAxis
    ''' throughout, ColumnAxis reads Columns, and any other value leaves out the calculated items,
    ''' the Layout buttons and the Position section. MyCount is read only to decide whether a column
    ''' hierarchy may be isolated. MyParserBuilder may be Nothing; then the Edit and Remove submenus
    ''' stay hidden and no Position section is built.
    ''' </summary>
    Private Function GetRowColDimensionSplitButton(ByVal MyPivotHierarchy As PivotHierarchy, ByVal MyPivotAxisIndex As PivotAxisIndex, ByVal MyCount As Integer, ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder) As RibbonSplitButton
        Dim MainSplitButton As New RibbonSplitButton()
        Dim HierarchyCaption As String = MyPivotHierarchy.Hierarchy.Caption
        Dim OrganizeHierarchyButton As New CVRibbonButton()

        ' Clicking the main part of the split button runs the same handler as the Organize item
        ' further down, and both find the hierarchy through Tag.
        AddHandler MainSplitButton.Click, AddressOf OnMenuOrganizeHierarchy
        MainSplitButton.Tag = MyPivotHierarchy.Hierarchy

        ' Image
        Select Case True
            ' Select Case True takes the first case that is true, so the order matters: measure is
            ' tested before attribute, and attribute before parent-child. A hierarchy of none of
            ' these kinds gets image 53.
            Case MyPivotHierarchy.Hierarchy.IsMeasureHierarchy
                MainSplitButton.LargeImage = Me.ImageList32.Images(54)
            Case MyPivotHierarchy.Hierarchy.IsAttributeHierarchy
                MainSplitButton.LargeImage = Me.ImageList32.Images(51)
            Case MyPivotHierarchy.Hierarchy.IsParentChildHierarchy
                MainSplitButton.LargeImage = Me.ImageList32.Images(52)
            Case Else
                MainSplitButton.LargeImage = Me.ImageList32.Images(53)
        End Select

        ' Caption
        If String.IsNullOrEmpty(HierarchyCaption) Then HierarchyCaption = MyPivotHierarchy.Hierarchy.Name
        ' Caption falls back to Name and then to the localized Unnamed text, so a hierarchy with a
        ' blank caption and a blank name still gets a visible label before Length is read.
        If String.IsNullOrEmpty(HierarchyCaption) Then HierarchyCaption = My.Resources.Unnamed
        ' Only the button text is shortened. A 25-character caption shows its first 20 characters
        ' followed by "...", while a caption of exactly 20 characters is shown unchanged. The
        ' tooltip below always uses the full caption.
        If HierarchyCaption.Length > 20 Then
            MainSplitButton.Text = HierarchyCaption.Substring(0, System.Math.Min(20, HierarchyCaption.Length)) & "..."
        Else
            MainSplitButton.Text = HierarchyCaption
        End If

        ' *************************************************************************************
        ' PROPERTIES
        ' ************************************************************************************
        Dim SetProperty As String = String.Empty
        ' The tooltip is built in the ribbon's HTML-like markup: a title table with the caption in
        ' bold, then a grey rule, then a property table. At present the axis is the only property
        ' row in that table.
        SetProperty = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
        SetProperty = Replace(SetProperty, "@Title", HierarchyCaption)
        SetProperty = SetProperty & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
        SetProperty = SetProperty & "<table>"

        ' PropertyRow is a template whose placeholders are overwritten in place before it is
        ' appended. Adding a second property therefore needs a fresh copy of the template for each
        ' row.
        Dim PropertyRow As String = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        PropertyRow = Replace(PropertyRow, "@PropertyName", My.Resources.Axis)
        Select Case MyPivotAxisIndex
            ' The data axis is reported as Rows, which matches how the parser lookups below treat
            ' it.
            Case PivotAxisIndex.DataAxis, PivotAxisIndex.RowAxis
                PropertyRow = Replace(PropertyRow, "@PropertyValue", My.Resources.Rows)
            Case PivotAxisIndex.ColumnAxis
                PropertyRow = Replace(PropertyRow, "@PropertyValue", My.Resources.Columns)
            ' Any other axis fills the value with an empty string, so the Axis row shows a name
            ' but no bold value.
            Case Else
                PropertyRow = Replace(PropertyRow, "@PropertyValue", "")
        End Select
        SetProperty = SetProperty & PropertyRow
        SetProperty = SetProperty & "</table>"
        MainSplitButton.ToolTip = SetProperty

        ' View
        If Not MyPivotHierarchy.Hierarchy.IsMeasureHierarchy Then
            ' Only non-measure hierarchies get a View section. Its toggles appear only when the
            ' pivot hierarchy has at least one member; with none, just the View label is added.
            MainSplitButton.Items.Add(New RibbonLabel(My.Resources.View))
            If MyPivotHierarchy.Members.Count > 0 Then
                Dim ViewToggleGroup As New RibbonToggleGroup()
                Dim ViewMembers As New RibbonToggleButton()
                Dim ViewPivot As New RibbonToggleButton()
                Dim VisualTotals As New RibbonToggleButton()
                ViewMembers.Text = "Members (Single Row/Column)"
                ViewPivot.Text = "Pivot (Full Structure)"
                VisualTotals.Text = "VisualTotals"
                ViewMembers.Tag = MyPivotHierarchy.Hierarchy
                ViewPivot.Tag = MyPivotHierarchy.Hierarchy
                VisualTotals.Tag = MyPivotHierarchy.Hierarchy
                AddHandler ViewMembers.Click, AddressOf OnMenuViewHierarchyMembers
                AddHandler ViewPivot.Click, AddressOf OnMenuViewHierarchyPivot
                AddHandler VisualTotals.Click, AddressOf OnMenuViewHierarchyVisualTotals
                ' VisualTotals starts pressed when the hierarchy already has visual totals on. It
                ' sits after a separator and outside the toggle group that holds Members and
                ' Pivot.
                VisualTotals.Pressed = MyPivotHierarchy.VisualTotals
                ViewToggleGroup.Items.Add(ViewMembers)
                ViewToggleGroup.Items.Add(ViewPivot)
                MainSplitButton.Items.Add(ViewToggleGroup)
                MainSplitButton.Items.Add(New RibbonSeparator())
                MainSplitButton.Items.Add(VisualTotals)
            End If
        End If

        ' Organize
        MainSplitButton.Items.Add(New RibbonLabel(My.Resources.Hierarchy))
        OrganizeHierarchyButton.SmallImage = Me.ImageList16.Images(45)
        AddHandler OrganizeHierarchyButton.Click, AddressOf OnMenuOrganizeHierarchy
        ' Measure hierarchies read "organize measures" and all others read "organize members", but
        ' both call the same handler and carry the same hierarchy Tag.
        If MyPivotHierarchy.Hierarchy.IsMeasureHierarchy Then
            OrganizeHierarchyButton.Text = My.Resources.OrganizeMeasures & "..."
        Else
            OrganizeHierarchyButton.Text = My.Resources.OrganizeMembers & "..."
        End If
        OrganizeHierarchyButton.Tag = MyPivotHierarchy.Hierarchy
        MainSplitButton.Items.Add(OrganizeHierarchyButton)

        ' **************************************************************************************
        ' CALCULATED MEASURES
        ' **************************************************************************************
        Dim CalculatedMeasureLabel As New RibbonLabel()
        ' This generic text is overwritten below, to calculated measures or calculated members
        ' depending on the hierarchy kind, and the label's image changes with it.
        CalculatedMeasureLabel.Text = My.Resources.Calculations
        CalculatedMeasureLabel.Tag = MyPivotHierarchy
        MainSplitButton.Items.Add(CalculatedMeasureLabel)

        Dim NewCalculatedMeasureButton As New CVRibbonButton()
        Dim EditCalculatedMeasureMenu As New RibbonMenu()
        Dim RemoveCalculatedMeasureMenu As New RibbonMenu()
        If MyPivotHierarchy.Hierarchy.IsMeasureHierarchy Then
            CalculatedMeasureLabel.SmallImage = Me.ImageList16.Images(78)
            CalculatedMeasureLabel.Text = My.Resources.CalculatedMeasures
            NewCalculatedMeasureButton.Text = My.Resources.NewItem & "..."
        Else
            CalculatedMeasureLabel.SmallImage = Me.ImageList16.Images(84)
            CalculatedMeasureLabel.Text = My.Resources.CalculatedMembers
            NewCalculatedMeasureButton.Text = My.Resources.NewItem & "..."
        End If
        EditCalculatedMeasureMenu.Text = My.Resources.Edit
        RemoveCalculatedMeasureMenu.Text = My.Resources.Remove
        ' The Edit and Remove submenus start hidden. They become visible only if the loop below
        ' adds at least one item to them.
        EditCalculatedMeasureMenu.Visible = False
        RemoveCalculatedMeasureMenu.Visible = False
        NewCalculatedMeasureButton.Tag = MyPivotHierarchy.Hierarchy
        AddHandler NewCalculatedMeasureButton.Click, AddressOf OnCreateCalculatedMember

        Dim ParserHierarchy As Cydalio.OlapParser.ParserHierarchy = Nothing
        Dim CalculatedMeasures As Cydalio.Connectors.Olap.CalculatedMembers = Nothing
        ' The parser hierarchy is looked up by the hierarchy's UniqueName on the axis that matches
        ' the pivot axis. It stays Nothing when the builder is absent, the axis is neither rows
        ' nor columns, or the hierarchy is not in that axis's collection, and then no calculated
        ' members are listed.
        If Not MyParserBuilder Is Nothing Then
            Select Case MyPivotAxisIndex
                Case PivotAxisIndex.DataAxis, PivotAxisIndex.RowAxis
                    ParserHierarchy = MyParserBuilder.Rows.Hierarchies.Item(MyPivotHierarchy.Hierarchy.UniqueName)
                    If ParserHierarchy IsNot Nothing Then
                        CalculatedMeasures = MyParserBuilder.Rows.GetCalculatedMembers(ParserHierarchy)
                    End If
                Case PivotAxisIndex.ColumnAxis
                    ParserHierarchy = MyParserBuilder.Columns.Hierarchies.Item(MyPivotHierarchy.Hierarchy.UniqueName)
                    If ParserHierarchy IsNot Nothing Then
                        CalculatedMeasures = MyParserBuilder.Columns.GetCalculatedMembers(ParserHierarchy)
                    End If
            End Select
        End If

        If CalculatedMeasures IsNot Nothing AndAlso CalculatedMeasures.Count > 0 Then
            ' Each calculated member gets two buttons with the same name, one under Edit and one
            ' under Remove. Each button is tagged with the member object itself, so the handler
            ' acts on that exact member.
            For Each CalculatedMeasure As Cydalio.Connectors.Olap.CalculatedMember In CalculatedMeasures
                Dim EditCalcMeasureButton As New CVRibbonButton()
                Dim RemoveCalcMeasureButton As New CVRibbonButton()
                EditCalcMeasureButton.Text = CalculatedMeasure.Name
                RemoveCalcMeasureButton.Text = CalculatedMeasure.Name
                EditCalcMeasureButton.Tag = CalculatedMeasure
                RemoveCalcMeasureButton.Tag = CalculatedMeasure
                AddHandler EditCalcMeasureButton.Click, AddressOf OnEditCalculatedMember
                AddHandler RemoveCalcMeasureButton.Click, AddressOf OnRemoveCalculatedMember
                EditCalculatedMeasureMenu.Items.Add(EditCalcMeasureButton)
                RemoveCalculatedMeasureMenu.Items.Add(RemoveCalcMeasureButton)
            Next
        End If

        ' Visibility follows the item count. With no calculated members, only the New button
        ' appears under the Calculations label.
        EditCalculatedMeasureMenu.Visible = EditCalculatedMeasureMenu.Items.Count > 0
        RemoveCalculatedMeasureMenu.Visible = RemoveCalculatedMeasureMenu.Items.Count > 0
        MainSplitButton.Items.Add(NewCalculatedMeasureButton)
        MainSplitButton.Items.Add(EditCalculatedMeasureMenu)
        MainSplitButton.Items.Add(RemoveCalculatedMeasureMenu)

        ' **************************************************************************************
        ' CALCULATED SETS
        ' **************************************************************************************
        Dim CalculatedSetLabel As New RibbonLabel()
        ' Calculated sets are offered for every hierarchy, measures included, unlike the Functions
        ' section further down.
        CalculatedSetLabel.Text = My.Resources.CalculatedSet
        CalculatedSetLabel.Tag = MyPivotHierarchy
        MainSplitButton.Items.Add(CalculatedSetLabel)

        Dim NewCalculatedSetButton As New CVRibbonButton()
        Dim EditCalculatedSetMenu As New RibbonMenu()
        Dim RemoveCalculatedSetMenu As New RibbonMenu()
        NewCalculatedSetButton.Text = My.Resources.NewItem & "..."
        EditCalculatedSetMenu.Text = My.Resources.Edit
        RemoveCalculatedSetMenu.Text = My.Resources.Remove
        EditCalculatedSetMenu.Visible = False
        RemoveCalculatedSetMenu.Visible = False
        NewCalculatedSetButton.Tag = MyPivotHierarchy.Hierarchy
        AddHandler NewCalculatedSetButton.Click, AddressOf OnCreateCalculatedSet

        Dim CalculatedSets As Cydalio.Connectors.Olap.CalculatedSets = Nothing
        ' This step reuses the ParserHierarchy found in the calculated-members step instead of
        ' looking it up again, so it must stay after that step. If that lookup failed, no sets are
        ' listed.
        If Not MyParserBuilder Is Nothing Then
            Select Case MyPivotAxisIndex
                Case PivotAxisIndex.DataAxis, PivotAxisIndex.RowAxis
                    If ParserHierarchy IsNot Nothing Then
                        CalculatedSets = MyParserBuilder.Rows.GetCalculatedSets(ParserHierarchy)
                    End If
                Case PivotAxisIndex.ColumnAxis
                    If ParserHierarchy IsNot Nothing Then
                        CalculatedSets = MyParserBuilder.Columns.GetCalculatedSets(ParserHierarchy)
                    End If
            End Select
        End If

        ' As with calculated members, each set yields an Edit and a Remove button. Both carry the
        ' set object in Tag.
        If CalculatedSets IsNot Nothing AndAlso CalculatedSets.Count > 0 Then
            For Each MyCalculatedSet As Cydalio.Connectors.Olap.CalculatedSet In CalculatedSets
                Dim EditCalculatedSetButton As New CVRibbonButton()
                Dim RemoveCalculatedSetButton As New CVRibbonButton()
                EditCalculatedSetButton.Text = MyCalculatedSet.Name
                RemoveCalculatedSetButton.Text = MyCalculatedSet.Name
                EditCalculatedSetButton.Tag = MyCalculatedSet
                RemoveCalculatedSetButton.Tag = MyCalculatedSet
                AddHandler EditCalculatedSetButton.Click, AddressOf OnEditCalculatedSet
                AddHandler RemoveCalculatedSetButton.Click, AddressOf OnRemoveCalculatedSet
                EditCalculatedSetMenu.Items.Add(EditCalculatedSetButton)
                RemoveCalculatedSetMenu.Items.Add(RemoveCalculatedSetButton)
            Next
        End If

        ' With no calculated sets, the Edit and Remove submenus stay hidden and only New is shown.
        EditCalculatedSetMenu.Visible = EditCalculatedSetMenu.Items.Count > 0
        RemoveCalculatedSetMenu.Visible = RemoveCalculatedSetMenu.Items.Count > 0
        MainSplitButton.Items.Add(NewCalculatedSetButton)
        MainSplitButton.Items.Add(EditCalculatedSetMenu)
        MainSplitButton.Items.Add(RemoveCalculatedSetMenu)

        ' ****************************************
        ' CreateHierarchyFunction
        ' ****************************************
        If Not MyPivotHierarchy.Hierarchy.IsMeasureHierarchy Then
            ' Hierarchy functions are offered only for non-measure hierarchies. The New button
            ' carries the hierarchy so the handler knows which one to build a function on.
            Dim HierarchyFunctionLabel As New RibbonLabel()
            HierarchyFunctionLabel.Text = My.Resources.Functions
            HierarchyFunctionLabel.Tag = MyPivotHierarchy
            MainSplitButton.Items.Add(HierarchyFunctionLabel)
            Dim CreateHierarchyFunctionButton As New CVRibbonButton()
            CreateHierarchyFunctionButton.Text = My.Resources.NewItem & "..."
            CreateHierarchyFunctionButton.Tag = MyPivotHierarchy.Hierarchy
            AddHandler CreateHierarchyFunctionButton.Click, AddressOf OnCreateHierarchyFunction
            MainSplitButton.Items.Add(CreateHierarchyFunctionButton)
        End If

        ' Repository
        Dim RepositoryLabel As New RibbonLabel()
        ' The Repository section is added for every hierarchy and every axis. Its "My Repository"
        ' submenu offers export as a calculated set and as a named set, with a separator between
        ' them.
        RepositoryLabel.Text = My.Resources.Repository
        MainSplitButton.Items.Add(RepositoryLabel)
        Dim MyRepositoryMenu As New RibbonMenu()
        MyRepositoryMenu.Text = "My Repository"
        MainSplitButton.Items.Add(MyRepositoryMenu)

        Dim ExportAsSetButton As New CVRibbonButton()
        ExportAsSetButton.Text = My.Resources.CalculatedSet & "..."
        ExportAsSetButton.Tag = MyPivotHierarchy.Hierarchy
        AddHandler ExportAsSetButton.Click, AddressOf OnExportLocalRepositoryAsSet
        MyRepositoryMenu.Items.Add(ExportAsSetButton)
        MyRepositoryMenu.Items.Add(New RibbonSeparator())

        Dim ExportAsNamedSetButton As New CVRibbonButton()
        ExportAsNamedSetButton.Text = My.Resources.NamedSet & "..."
        ExportAsNamedSetButton.Tag = MyPivotHierarchy.Hierarchy
        AddHandler ExportAsNamedSetButton.Click, AddressOf OnExportLocalRepositoryAsNamedSet
        MyRepositoryMenu.Items.Add(ExportAsNamedSetButton)

        ' Layout
        If MyPivotAxisIndex <> PivotAxisIndex.DataAxis Then
            ' The Layout label is skipped only for the data axis. The Remove and Isolate buttons
            ' below, however, are added only for rows and columns.
            MainSplitButton.Items.Add(New RibbonLabel(My.Resources.Layout))
        End If

        Select Case MyPivotAxisIndex
            ' On the row axis, Remove and Isolate are both always offered.
            Case PivotAxisIndex.RowAxis
                Dim RemoveHierarchyButton As New CVRibbonButton()
                Dim IsolateHierarchyButton As New CVRibbonButton()
                RemoveHierarchyButton.SmallImage = Me.ImageList16.Images(7)
                AddHandler RemoveHierarchyButton.Click, AddressOf OnMenuRemoveHierarchy
                RemoveHierarchyButton.Text = My.Resources.Remove
                RemoveHierarchyButton.Tag = MyPivotHierarchy.Hierarchy
                IsolateHierarchyButton.SmallImage = Me.ImageList16.Images(53)
                AddHandler IsolateHierarchyButton.Click, AddressOf OnMenuIsolateHierarchy
                IsolateHierarchyButton.Text = My.Resources.Isolate
                IsolateHierarchyButton.Tag = MyPivotHierarchy.Hierarchy
                MainSplitButton.Items.Add(RemoveHierarchyButton)
                MainSplitButton.Items.Add(IsolateHierarchyButton)
            Case PivotAxisIndex.ColumnAxis
                Dim RemoveHierarchyButton As New CVRibbonButton()
                RemoveHierarchyButton.SmallImage = Me.ImageList16.Images(7)
                AddHandler RemoveHierarchyButton.Click, AddressOf OnMenuRemoveHierarchy
                RemoveHierarchyButton.Text = My.Resources.Remove
                RemoveHierarchyButton.Tag = MyPivotHierarchy.Hierarchy
                MainSplitButton.Items.Add(RemoveHierarchyButton)
                ' On the column axis, Isolate is offered only when MyCount exceeds 1. For example,
                ' MyCount = 1 gives a column hierarchy a Remove button alone.
                If MyCount > 1 Then
                    Dim IsolateHierarchyButton As New CVRibbonButton()
                    IsolateHierarchyButton.SmallImage = Me.ImageList16.Images(53)
                    AddHandler IsolateHierarchyButton.Click, AddressOf OnMenuIsolateHierarchy
                    IsolateHierarchyButton.Text = My.Resources.Isolate
                    IsolateHierarchyButton.Tag = MyPivotHierarchy.Hierarchy
                    MainSplitButton.Items.Add(IsolateHierarchyButton)
                End If
        End Select

        ' Position
        If Not MyParserBuilder Is Nothing Then
            ' The Position step repeats the parser lookup for the matching axis. The data axis is
            ' again served by Rows, so its position is counted among the row hierarchies.
            Select Case MyPivotAxisIndex
                Case PivotAxisIndex.DataAxis, PivotAxisIndex.RowAxis
                    ParserHierarchy = MyParserBuilder.Rows.Hierarchies.Item(MyPivotHierarchy.Hierarchy.UniqueName)
                    If ParserHierarchy IsNot Nothing Then
                        CalculatedMeasures = MyParserBuilder.Rows.GetCalculatedMembers(ParserHierarchy)
                    End If
                    ' Move buttons are built only when the axis holds at least two hierarchies.
                    ' With a single hierarchy, there is no Position label either.
                    If MyParserBuilder.Rows.Hierarchies.Count > 1 Then
                        MainSplitButton.Items.Add(New RibbonLabel(My.Resources.Position))
                        ' RowPosition is a 1-based index, found by walking Rows.Hierarchies until
                        ' UniqueName matches; String.Equals compares ordinally and is
                        ' case-sensitive. The loop reuses ParserHierarchy as its variable. If
                        ' nothing matches, RowPosition ends at RowCount + 1, none of the branches
                        ' below fires, and only the Position label is added.
                        Dim RowPosition As Integer = 1
                        Dim RowCount As Integer = MyParserBuilder.Rows.Hierarchies.Count
                        For Each ParserHierarchy In MyParserBuilder.Rows.Hierarchies
                            If String.Equals(ParserHierarchy.Hierarchy.UniqueName, MyPivotHierarchy.UniqueName) Then Exit For
                            RowPosition += 1
                        Next

                        ' With three row hierarchies, position 1 gets Move Down, position 2 gets
                        ' Move Down and Move Up, and position 3 gets Move Up. Down is wired to the
                        ' BottomRight handler and Up to the TopLeft handler.
                        If RowPosition = 1 Then
                            Dim MoveDownButton As New CVRibbonButton(My.Resources.MoveDown)
                            MoveDownButton.Tag = MyPivotHierarchy.Hierarchy
                            AddHandler MoveDownButton.Click, AddressOf OnMenuHierarchyPositionBottomRight
                            MainSplitButton.Items.Add(MoveDownButton)
                        ElseIf RowPosition > 1 AndAlso RowPosition < RowCount Then
                            Dim MoveDownButton As New CVRibbonButton(My.Resources.MoveDown)
                            Dim MoveUpButton As New CVRibbonButton(My.Resources.MoveUp)
                            MoveDownButton.Tag = MyPivotHierarchy.Hierarchy
                            MoveUpButton.Tag = MyPivotHierarchy.Hierarchy
                            AddHandler MoveDownButton.Click, AddressOf OnMenuHierarchyPositionBottomRight
                            AddHandler MoveUpButton.Click, AddressOf OnMenuHierarchyPositionTopLeft
                            MainSplitButton.Items.Add(MoveDownButton)
                            MainSplitButton.Items.Add(MoveUpButton)
                        ElseIf RowPosition > 1 AndAlso RowPosition = RowCount Then
                            Dim MoveUpButton As New CVRibbonButton(My.Resources.MoveUp)
                            AddHandler MoveUpButton.Click, AddressOf OnMenuHierarchyPositionTopLeft
                            MoveUpButton.Tag = MyPivotHierarchy.Hierarchy
                            MainSplitButton.Items.Add(MoveUpButton)
                        End If
                    End If
                Case PivotAxisIndex.ColumnAxis
                    ParserHierarchy = MyParserBuilder.Columns.Hierarchies.Item(MyPivotHierarchy.Hierarchy.UniqueName)
                    If ParserHierarchy IsNot Nothing Then
                        CalculatedMeasures = MyParserBuilder.Columns.GetCalculatedMembers(ParserHierarchy)
                    End If
                    If MyParserBuilder.Columns.Hierarchies.Count > 1 Then
                        MainSplitButton.Items.Add(New RibbonLabel(My.Resources.Position))
                        ' Columns mirror rows, with Right wired to the BottomRight handler and
                        ' Left to the TopLeft handler. With two column hierarchies, the first gets
                        ' Move Right and the second gets Move Left.
                        Dim ColumnPosition As Integer = 1
                        Dim ColumnCount As Integer = MyParserBuilder.Columns.Hierarchies.Count
                        For Each ParserHierarchy In MyParserBuilder.Columns.Hierarchies
                            If String.Equals(ParserHierarchy.Hierarchy.UniqueName, MyPivotHierarchy.UniqueName) Then Exit For
                            ColumnPosition += 1
                        Next

                        If ColumnPosition = 1 Then
                            Dim MoveRightButton As New CVRibbonButton(My.Resources.MoveRight)
                            MoveRightButton.Tag = MyPivotHierarchy.Hierarchy
                            AddHandler MoveRightButton.Click, AddressOf OnMenuHierarchyPositionBottomRight
                            MainSplitButton.Items.Add(MoveRightButton)
                        ElseIf ColumnPosition > 1 AndAlso ColumnPosition < ColumnCount Then
                            Dim MoveRightButton As New CVRibbonButton(My.Resources.MoveRight)
                            Dim MoveLeftButton As New CVRibbonButton(My.Resources.MoveLeft)
                            MoveRightButton.Tag = MyPivotHierarchy.Hierarchy
                            MoveLeftButton.Tag = MyPivotHierarchy.Hierarchy
                            AddHandler MoveRightButton.Click, AddressOf OnMenuHierarchyPositionBottomRight
                            AddHandler MoveLeftButton.Click, AddressOf OnMenuHierarchyPositionTopLeft
                            MainSplitButton.Items.Add(MoveRightButton)
                            MainSplitButton.Items.Add(MoveLeftButton)
                        ElseIf ColumnPosition > 1 AndAlso ColumnPosition = ColumnCount Then
                            Dim MoveLeftButton As New CVRibbonButton(My.Resources.MoveLeft)
                            AddHandler MoveLeftButton.Click, AddressOf OnMenuHierarchyPositionTopLeft
                            MoveLeftButton.Tag = MyPivotHierarchy.Hierarchy
                            MainSplitButton.Items.Add(MoveLeftButton)
                        End If
                    End If
            End Select
        End If

        ' The button is returned fully populated. Every handler attached above is already
        ' connected, and the caller only has to place it.
        Return MainSplitButton
    End Function

#End Region

#End Region

End Class
