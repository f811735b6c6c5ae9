Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
''' <summary>
''' Dialog for selecting a hierarchy, level or member of a cube.
''' </summary>
Partial Public Class DialogSelectMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    Public Sub New(ByRef MyCube As Cube, ByVal myColorSchema As ColorSchemaEnum)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Try

            ' If the resources cannot be read, the designer's English texts stay in place.
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL

        Catch ex As Exception
        End Try

        mvarSelectedNode = Nothing
        mvarCurrentMember = Nothing
        mvarIsNodeChecked = False
        ' The cube is only kept here. The menus and tree are built later by
        ' InitialiseControlState.
        mvarCube = MyCube

        ' Add any initialization after the InitializeComponent() call.
        mvarFirstPass = True
        ' This lets the form's KeyDown handler see Return and Escape before the focused control
        ' does.
        KeyPreview = True
        ' Set last because the setter colours MainMenu, which exists only after
        ' InitializeComponent.
        ColorSchema = myColorSchema
    End Sub
#Region " Properties "
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' Any visual style other than these six is reported as Blue_2007.
            Select Case VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Black_2007
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Blue_2007
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Silver_2007
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return ColorSchemaEnum.Black_2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.Blue_2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return ColorSchemaEnum.Silver_2010
            End Select

            Return ColorSchemaEnum.Blue_2007
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            Select Case MyValue
                Case ColorSchemaEnum.Blue_2007
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    MainMenu.BackColor = SkinColorConstants.BackColor_Blue2007()
                Case ColorSchemaEnum.Silver_2007
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    MainMenu.BackColor = SkinColorConstants.BackColor_Silver2007()
                Case ColorSchemaEnum.Black_2007
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    MainMenu.BackColor = SkinColorConstants.BackColor_Black2007()
                ' Blue and Silver 2010 reuse the 2007 menu colours; only Black 2010 has its own.
                Case ColorSchemaEnum.Blue_2010
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    MainMenu.BackColor = SkinColorConstants.BackColor_Blue2007()
                Case ColorSchemaEnum.Silver_2010
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    MainMenu.BackColor = SkinColorConstants.BackColor_Silver2007()
                Case ColorSchemaEnum.Black_2010
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    MainMenu.BackColor = SkinColorConstants.BackColor_Black2010()
            End Select

        End Set
    End Property
#End Region '' Properties
#Region " Public Methods "
    ''' <summary>
    ''' Builds the metadata tree and fills the dimension menus from the cube.
    ''' </summary>
    Public Sub InitialiseControlState()
        Dim MySender As ToolStripMenuItem
        Dim iMyImageIndex As Integer
        Dim MyServerType As OlapServerType

        ' Removing every control drops the designer's menu and status bar too, so both are added
        ' back after the tree. Docked controls are laid out from the end of the collection
        ' backwards, so the status bar and menu claim their edges first and the tree, added first,
        ' fills the space left.
        Controls.Clear()
        PivotMetaDataSource1 = New CubeObjectsSource()
        PivotMetaDataSource1.ImageList = ImageList16
        PivotMetaDataSource1.Dock = DockStyle.Fill
        ' The tree takes the dialog's current colour schema at the time it is created.
        PivotMetaDataSource1.AdjustColorSchema(ColorSchema)
        Controls.Add(PivotMetaDataSource1)
        Controls.Add(MainMenu)
        Controls.Add(StatusBar)

        ' With no cube or no dimensions, the dialog keeps the empty tree and empty menus.
        If mvarCube Is Nothing Then Exit Sub
        If mvarCube.Dimensions Is Nothing Then Exit Sub
        If mvarCube.Dimensions.Count <= 0 Then Exit Sub

        For Each MyDimension As Dimension In mvarCube.Dimensions
            ' The measure dimension is never listed.
            If MyDimension.IsMeasureDimension Then Continue For

            ' A virtual dimension gets no drop-down items here, so the check below keeps it out of
            ' both menus.
            If MyDimension.IsVirtual Then
                MySender = New ToolStripMenuItem(CStr(MyDimension.Name), ImageList16.Images(52))
                ' In Visual Basic a Nothing caption compares equal to "", so AndAlso skips Equals
                ' and the name stays as the text. The caption replaces the name only when it is
                ' non-empty and different.
                If Not MyDimension.Caption = "" AndAlso
                    Not MyDimension.Caption.Equals(MyDimension.Name) Then
                    MySender.Text = MyDimension.Caption
                End If
                MySender.Tag = MyDimension
            Else
                iMyImageIndex = 50
                Select Case True
                    Case MyDimension.IsStandardDimension
                        iMyImageIndex = 50
                    Case MyDimension.IsTimeDimension
                        iMyImageIndex = 51
                    Case MyDimension.IsMeasureDimension
                        iMyImageIndex = 46
                End Select

                MySender = New ToolStripMenuItem(CStr(MyDimension.Name), ImageList16.Images(iMyImageIndex))
                If Not MyDimension.Caption = "" AndAlso
                    Not MyDimension.Caption.Equals(MyDimension.Name) Then
                    MySender.Text = MyDimension.Caption
                End If
                MySender.Tag = MyDimension

                ' A server type of 0 lists hierarchies directly, a positive type groups them by
                ' display folder, and a negative type adds nothing, so the dimension is left out
                ' of both menus.
                MyServerType = MyDimension.Server.ServerType
                If MyServerType = 0 Then
                    If MyDimension.Hierarchies.Count > 0 Then
                        AddHierarchies(MySender)
                    End If
                ElseIf MyServerType > 0 Then
                    If MyDimension.Hierarchies.Count > 0 Then
                        AddHierarchyGroups(MySender)
                    End If
                End If
            End If

            ' A dimension is listed only if it produced at least one item. Time dimensions go to
            ' the time menu and all others to the standard menu.
            If MySender IsNot Nothing AndAlso MySender.DropDownItems.Count > 0 Then
                If MyDimension.IsTimeDimension Then
                    TSTime.DropDownItems.Add(MySender)
                Else
                    TSStandard.DropDownItems.Add(MySender)
                End If
            End If
        Next

    End Sub
#End Region '' Public Methods
#Region " Protected Methods "
    ''' <summary>
    ''' Override to customise the addition of levels.
    ''' </summary>
    ''' <remarks>
    ''' For a dimension the first hierarchy is used. A menu item for the
    ''' hierarchy is added followed by one menu item per level and finally
    ''' a 'Select...' item that opens the member search dialog.
    ''' </remarks>
    Protected Overridable Sub AddLevels(ByVal ParentNode As ToolStripMenuItem)
        Dim MyDimension As Dimension
        Dim MyHierarchySender As ToolStripMenuItem
        Dim MyHierarchy As Hierarchy = Nothing
        Dim MyReturnVal As IconList16
        Dim MySender As ToolStripMenuItem
        Dim MySelectSender As ToolStripMenuItem

        If ParentNode.Tag Is Nothing Then Exit Sub

        Select Case True
            ' The tag must be exactly a Dimension or a Hierarchy; a subclass matches neither case
            ' and no items are added.
            Case ParentNode.Tag.GetType() Is GetType(Dimension)
                MyDimension = DirectCast(ParentNode.Tag, Dimension)
                ' Only the first hierarchy of a dimension is used. Callers check that the
                ' dimension has at least one hierarchy.
                MyHierarchy = MyDimension.Hierarchies(0)
            Case ParentNode.Tag.GetType() Is GetType(Hierarchy)
                MyHierarchy = DirectCast(ParentNode.Tag, Hierarchy)
        End Select

        If MyHierarchy Is Nothing Then Exit Sub
        If MyHierarchy.Levels.Count <= 0 Then Exit Sub

        ' The hierarchy item reuses the parent's image, and clicking it shows the whole hierarchy
        ' in the tree.
        MyHierarchySender = New ToolStripMenuItem(CStr(MyHierarchy.Name), ParentNode.Image, AddressOf OnHierarchyClicked)
        MyHierarchySender.Tag = MyHierarchy
        ParentNode.DropDownItems.Add(MyHierarchySender)
        ParentNode.DropDownItems.Add(New ToolStripSeparator())

        For Each subLevel As Level In MyHierarchy.Levels

            ' Depth 0 is the All level. Depths of 16 and above, and negative depths, share the
            ' last level icon.
            Select Case subLevel.Depth
                Case 0
                    MyReturnVal = IconList16.LevelAll
                Case 1
                    MyReturnVal = IconList16.Level1
                Case 2
                    MyReturnVal = IconList16.Level2
                Case 3
                    MyReturnVal = IconList16.Level3
                Case 4
                    MyReturnVal = IconList16.Level4
                Case 5
                    MyReturnVal = IconList16.Level5
                Case 6
                    MyReturnVal = IconList16.Level6
                Case 7
                    MyReturnVal = IconList16.Level7
                Case 8
                    MyReturnVal = IconList16.Level8
                Case 9
                    MyReturnVal = IconList16.Level9
                Case 10
                    MyReturnVal = IconList16.Level10
                Case 11
                    MyReturnVal = IconList16.Level11
                Case 12
                    MyReturnVal = IconList16.Level12
                Case 13
                    MyReturnVal = IconList16.Level13
                Case 14
                    MyReturnVal = IconList16.Level14
                Case 15
                    MyReturnVal = IconList16.Level15
                Case Else
                    MyReturnVal = IconList16.Level16
            End Select

            ' The enum value is used as the image index, so the order of IconList16 must match the
            ' order of ImageList16.
            MySender = New ToolStripMenuItem(CStr(subLevel.Name), ImageList16.Images(CInt(MyReturnVal)), AddressOf OnLevelClicked)
            If Not subLevel.Caption = "" AndAlso
                Not subLevel.Caption.Equals(subLevel.Name) Then
                MySender.Text = subLevel.Caption
            End If
            MySender.Tag = subLevel
            ParentNode.DropDownItems.Add(MySender)

        Next

        ' At this point the list holds at least the hierarchy item and a separator, so 'Select...'
        ' is always appended when the hierarchy has levels.
        If ParentNode.DropDownItems.Count > 0 Then
            MySelectSender = New ToolStripMenuItem("Select...", Nothing, AddressOf OnHierarchySelectClicked)
            MySelectSender.Tag = MyHierarchy
            ParentNode.DropDownItems.Add(New ToolStripSeparator())
            ParentNode.DropDownItems.Add(MySelectSender)
        End If
    End Sub

    ''' <summary>
    ''' Adds the hierarchies of a dimension.
    ''' </summary>
    ''' <remarks>
    ''' If the dimension has true hierarchies each of them is added with
    ''' its levels, otherwise the levels are added directly unless the
    ''' dimension is the measure dimension.
    ''' </remarks>
    Private Sub AddHierarchies(ByVal MyMenu As ToolStripMenuItem)
        Dim iMyImageIndex As Integer
        Dim MySender As ToolStripMenuItem
        Dim MyDimension As Dimension

        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub
        If Not MyMenu.Tag.GetType() Is GetType(Dimension) Then Exit Sub

        MyDimension = DirectCast(MyMenu.Tag, Dimension)

        ' Without true hierarchies the levels of the first hierarchy hang directly under the
        ' dimension item, and the measure dimension gets nothing.
        If MyDimension.HasTrueHierarchies Then
            For Each MyHierarchy As Hierarchy In MyDimension.Hierarchies
                iMyImageIndex = 57
                Select Case MyHierarchy.HierarchyOrigin
                    Case HierarchyOriginEnum.UserHierarchy
                        iMyImageIndex = 57
                    Case HierarchyOriginEnum.AttributeHierarchy
                        iMyImageIndex = 55
                    Case HierarchyOriginEnum.ParentChildHierarchy
                        iMyImageIndex = 56
                End Select

                MySender = New ToolStripMenuItem(CStr(MyHierarchy.Name), ImageList16.Images(iMyImageIndex))
                If Not String.IsNullOrEmpty(MyHierarchy.Caption) AndAlso
                    Not MyHierarchy.Caption.Equals(MyHierarchy.Name) Then
                    MySender.Text = MyHierarchy.Caption
                End If
                MySender.Tag = MyHierarchy
                MyMenu.DropDownItems.Add(MySender)
                AddLevels(MySender)
            Next
        ElseIf Not MyDimension.IsMeasureDimension Then
            AddLevels(MyMenu)
        End If
    End Sub
    ''' <summary>
    ''' Adds the hierarchy groups of a dimension.
    ''' </summary>
    ''' <remarks>
    ''' For each group a sub menu is created that holds the hierarchies
    ''' whose display folder is the group; a group without hierarchies is
    ''' not added. Hierarchies that belong to no group are added directly.
    ''' </remarks>
    Private Sub AddHierarchyGroups(ByVal MyMenu As ToolStripMenuItem)
        Dim Ex As Exception
        Dim MyGroupSender As ToolStripMenuItem
        Dim MySender As ToolStripMenuItem
        Dim MyDimension As Dimension
        Dim iMyImageIndex As Integer

        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub
        If Not MyMenu.Tag.GetType() Is GetType(Dimension) Then Exit Sub

        MyDimension = DirectCast(MyMenu.Tag, Dimension)

        ' Any exception ends the method silently, and the menu keeps the groups and hierarchies
        ' added before the failure.
        Try

            If Not MyDimension.HierarchyGroups Is Nothing AndAlso
               MyDimension.HierarchyGroups.Count > 0 Then
                For Each myHierarchyGroup As HierarchyGroup In MyDimension.HierarchyGroups
                    MyGroupSender = New ToolStripMenuItem(CStr(myHierarchyGroup.Name), ImageList16.Images(9))
                    MyGroupSender.Tag = myHierarchyGroup
                    If myHierarchyGroup.Hierarchies.Count > 0 Then
                        For Each MyHierarchy As Hierarchy In myHierarchyGroup.Hierarchies
                            ' The display folder must equal the group name exactly
                            ' (case-sensitive). A hierarchy in the group with another folder is
                            ' not listed under it.
                            If MyHierarchy.DisplayFolder.Equals(myHierarchyGroup.Name) Then
                                iMyImageIndex = 57
                                Select Case MyHierarchy.HierarchyOrigin
                                    Case HierarchyOriginEnum.UserHierarchy
                                        iMyImageIndex = 57
                                    Case HierarchyOriginEnum.AttributeHierarchy
                                        iMyImageIndex = 55
                                    Case HierarchyOriginEnum.ParentChildHierarchy
                                        iMyImageIndex = 56
                                End Select

                                MySender = New ToolStripMenuItem(CStr(MyHierarchy.Name), ImageList16.Images(iMyImageIndex))
                                If Not String.IsNullOrEmpty(MyHierarchy.Caption) AndAlso
                                    Not MyHierarchy.Caption.Equals(MyHierarchy.Name) Then
                                    MySender.Text = MyHierarchy.Caption
                                End If
                                MySender.Tag = MyHierarchy
                                MyGroupSender.DropDownItems.Add(MySender)
                                AddLevels(MySender)
                            End If
                        Next
                    End If

                    ' A group that ends up without hierarchies is not added to the menu.
                    If MyGroupSender.DropDownItems.Count > 0 Then
                        MyMenu.DropDownItems.Add(MyGroupSender)
                    End If

                Next
            End If

            For Each MyHierarchy As Hierarchy In MyDimension.Hierarchies
                ' Only hierarchies without a group are listed here. A hierarchy whose group is set
                ' but whose display folder differs from the group name appears in neither place.
                If MyHierarchy.HierarchyGroup Is Nothing Then
                    iMyImageIndex = 57
                    Select Case MyHierarchy.HierarchyOrigin
                        Case HierarchyOriginEnum.UserHierarchy
                            iMyImageIndex = 57
                        Case HierarchyOriginEnum.AttributeHierarchy
                            iMyImageIndex = 55
                        Case HierarchyOriginEnum.ParentChildHierarchy
                            iMyImageIndex = 56
                    End Select

                    MySender = New ToolStripMenuItem(CStr(MyHierarchy.Name), ImageList16.Images(iMyImageIndex))
                    If Not String.IsNullOrEmpty(MyHierarchy.Caption) AndAlso
                        Not MyHierarchy.Caption.Equals(MyHierarchy.Name) Then
                        MySender.Text = MyHierarchy.Caption
                    End If
                    MySender.Tag = MyHierarchy
                    MyMenu.DropDownItems.Add(MySender)
                    AddLevels(MySender)
                End If
            Next
        Catch Ex
            ' Do nothing
        End Try
    End Sub
    ''' <summary>
    ''' Override to perform a specific action when a level object is clicked.
    ''' </summary>
    ''' <param name="MySender">
    ''' Normally the tool strip menu item that represents the level but
    ''' could be a specific proxy object in more complex implementations.
    ''' </param>
    ''' <remarks>
    ''' The default action is to re-populate the metadata tree to show that
    ''' level as the focus of the contained dimension.
    ''' </remarks>
    Protected Overridable Sub OnLevelClicked(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyDropDownItem As ToolStripMenuItem

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then Exit Sub
        MyDropDownItem = DirectCast(MySender, ToolStripMenuItem)
        If MyDropDownItem.Tag Is Nothing Then Exit Sub
        If Not MyDropDownItem.Tag.GetType() Is GetType(Level) Then Exit Sub

        ' Rebuilding the tree discards its previous selection, so the cached node is cleared.
        ' Measure, Member and PivotMeasure then return Nothing until the tree reports a new
        ' selection.
        PivotMetaDataSource1.DisplayDepth = DimensionDisplayDepth.Default
        PivotMetaDataSource1.InitialiseControlState(CType(MyDropDownItem.Tag, Level))
        mvarSelectedNode = Nothing
    End Sub

    ''' <summary>
    ''' Override to perform a specific action when a hierarchy object
    ''' is clicked.
    ''' </summary>
    ''' <param name="MySender">
    ''' Normally the tool strip menu item that represents the hierarchy but
    ''' could be a specific proxy object in more complex implementations.
    ''' </param>
    ''' <remarks>
    ''' The default action is to re-populate the metadata tree to show that
    ''' hierarchy as the focus of the contained dimension.
    ''' </remarks>
    Protected Overridable Sub OnHierarchyClicked(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyDropDownItem As ToolStripMenuItem

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then Exit Sub
        MyDropDownItem = DirectCast(MySender, ToolStripMenuItem)
        If MyDropDownItem.Tag Is Nothing Then Exit Sub
        If Not MyDropDownItem.Tag.GetType() Is GetType(Hierarchy) Then Exit Sub

        PivotMetaDataSource1.DisplayDepth = DimensionDisplayDepth.Default
        PivotMetaDataSource1.InitialiseControlState(CType(MyDropDownItem.Tag, Hierarchy))
        mvarSelectedNode = Nothing
    End Sub
    ''' <summary>
    ''' Override to perform a specific action when the current member
    ''' object is clicked.
    ''' </summary>
    ''' <param name="MySender">
    ''' Normally the tool strip menu item that represents the menu item but
    ''' could be a proxy object in more complex implementations.
    ''' </param>
    ''' <remarks>
    ''' The hierarchy of the menu item becomes the current member and the
    ''' dialog closes as accepted.
    ''' </remarks>
    Protected Overridable Sub OnCurrentMemberClicked(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyDropDownItem As ToolStripMenuItem
        Dim MyHierarchy As Hierarchy

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then Exit Sub
        MyDropDownItem = DirectCast(MySender, ToolStripMenuItem)
        If MyDropDownItem.Tag Is Nothing Then Exit Sub
        If Not MyDropDownItem.Tag.GetType() Is GetType(Hierarchy) Then Exit Sub

        MyHierarchy = TryCast(MyDropDownItem.Tag, Hierarchy)
        If MyHierarchy Is Nothing Then Exit Sub

        ' The hierarchy is stored as the current member, and DialogOk is set without waiting for
        ' the Accept button.
        mvarCurrentMember = MyHierarchy
        mvarDialogOk = True
        Hide()
    End Sub
    ''' <summary>
    ''' Override to perform a specific action when the menu item
    ''' 'Select...' is selected.
    ''' </summary>
    ''' <remarks>
    ''' Opens a dialog that lets the user set search conditions on the
    ''' hierarchy; the matching members are then shown in the metadata tree.
    ''' </remarks>
    Protected Overridable Sub OnHierarchySelectClicked(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyHierarchy As Hierarchy
        Dim MyDropDownItem As ToolStripMenuItem
        Dim DialogSelect As DialogSearchMembersComplex
        Dim MySearchConditions As SearchConditions
        Dim MyMember As CVMember
        Dim cuName As String
        Dim MyMembers As Members
        Dim MyCommand As String

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then Exit Sub
        MyDropDownItem = DirectCast(MySender, ToolStripMenuItem)

        If MyDropDownItem.Tag Is Nothing Then Exit Sub
        If Not MyDropDownItem.Tag.GetType() Is GetType(Hierarchy) Then Exit Sub
        MyHierarchy = TryCast(MyDropDownItem.Tag, Hierarchy)

        If MyHierarchy Is Nothing Then Exit Sub
        ' The search dialog gets the dialog's current colour schema.
        DialogSelect = New DialogSearchMembersComplex(MyHierarchy, ColorSchema, False)
        Try
            Dim filterOption As New FilterOptionEnum()
            DialogSelect.ShowDialog(Me)

            If DialogSelect.DialogOk Then
                filterOption = DialogSelect.FilterOption
            End If

            ' The filter option starts as zero and keeps that value when the search dialog is not
            ' accepted. Only the values 1 through 4 lead to a query; any other value leaves the
            ' tree as it is.
            Select Case filterOption
                Case 1, 2, 3, 4
                    MySearchConditions = DialogSelect.SearchConditions
                    If Not MySearchConditions Is Nothing AndAlso
                        MySearchConditions.Count > 0 Then
                        MyMember = New CVMember(MyHierarchy)
                        MyMember.SearchConditions = MySearchConditions
                        ' An empty unique name from the search conditions means no query is run.
                        cuName = CStr(MyMember.UniqueName)
                        If Not String.IsNullOrEmpty(cuName) Then
                            ' The query is built with '|' between tokens and passed through
                            ' OptimizeMdxCommand. For a cube named Sales it reads
                            ' "SELECT|{|<unique name>}|ON AXIS(0)|FROM|[Sales]".
                            MyCommand = ""
                            MyCommand += "SELECT|"
                            MyCommand += "{|"
                            MyCommand += cuName
                            MyCommand += "}|"
                            MyCommand += "ON AXIS(0)|"
                            MyCommand += "FROM|"
                            MyCommand = MyCommand & "[" & CStr(MyHierarchy.Cube.Name) & "]"
                            MyCommand = CommonRoutines.OptimizeMdxCommand(MyCommand)
                            ' The tree is replaced only when the query returns at least one
                            ' member; an empty or missing result keeps the previous tree.
                            MyMembers = MyHierarchy.Cube.Members(MyHierarchy, MyCommand)
                            If Not MyMembers Is Nothing AndAlso
                                MyMembers.Count > 0 Then
                                PivotMetaDataSource1.DisplayDepth = DimensionDisplayDepth.Default
                                PivotMetaDataSource1.InitialiseControlState(MyHierarchy.Cube, MyMembers)
                            End If
                        End If
                    End If
            End Select
        Finally
            ' The search dialog is disposed even when building or running the query throws; the
            ' exception still leaves this method, so the selection reset below is skipped.
            If Not DialogSelect Is Nothing Then
                DialogSelect.Dispose()
            End If
        End Try
        mvarSelectedNode = Nothing
    End Sub
#End Region '' Protected Methods
#Region " Public Properties "
    ''' <summary>
    ''' Instance of parser objects used to generate MDX.
    ''' </summary>
    Public ReadOnly Property ParserObjects() As ParserObjects
        Get
            ' Created on first access and kept for the life of the dialog.
            If mvarParserObjects Is Nothing Then mvarParserObjects = New ParserObjects
            Return mvarParserObjects
        End Get

    End Property
    ''' <summary>
    ''' The measure that is currently selected.
    ''' </summary>
    ''' <remarks>
    ''' Used to get basic measure information without going via the
    ''' self defined pivot measure class
    ''' </remarks>
    Public ReadOnly Property Measure() As Measure
        Get
            Dim ReturnVal As Measure

            If mvarSelectedNode Is Nothing Then
                ReturnVal = Nothing
            ElseIf mvarSelectedNode.Tag Is Nothing Then
                ReturnVal = Nothing
            ElseIf Not mvarSelectedNode.Tag.GetType() Is GetType(Measure) Then
                ReturnVal = Nothing
            Else
                ReturnVal = DirectCast(mvarSelectedNode.Tag, Measure)
            End If

            Return ReturnVal

        End Get
    End Property

    ''' <summary>
    ''' The pivot measure that is currently selected.
    ''' </summary>
    ''' <remarks>
    ''' Note that this is not necessarily the same thing as a plain measure object
    ''' as it may have additional characteristics not defined in olap objects.
    ''' </remarks>
    Public ReadOnly Property PivotMeasure() As Global.Cydalio.Olap.Data.PivotMeasure
        Get
            Dim ReturnVal As Global.Cydalio.Olap.Data.PivotMeasure

            If mvarSelectedNode Is Nothing Then
                ReturnVal = Nothing
            ElseIf mvarSelectedNode.Tag Is Nothing Then
                ReturnVal = Nothing
            ElseIf Not mvarSelectedNode.Tag.GetType() Is GetType(Global.Cydalio.Olap.Data.PivotMeasure) Then
                ReturnVal = Nothing
            Else
                ReturnVal = DirectCast(mvarSelectedNode.Tag, Global.Cydalio.Olap.Data.PivotMeasure)
            End If
            Return ReturnVal

        End Get
    End Property
    ''' <summary>
    ''' Returns true if the OK button has been clicked
    ''' indicating that the object is to be passed on
    ''' to its parent.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property
    ''' <summary>
    ''' The member currently selected.
    ''' </summary>
    Public ReadOnly Property Member() As Member
        Get
            Dim ReturnVal As Member

            If mvarSelectedNode Is Nothing Then
                ReturnVal = Nothing
            ElseIf mvarSelectedNode.Tag Is Nothing Then
                ReturnVal = Nothing
            ElseIf Not mvarSelectedNode.Tag.GetType() Is GetType(Member) Then
                ReturnVal = Nothing
            Else
                ReturnVal = DirectCast(mvarSelectedNode.Tag, Member)
            End If

            Return ReturnVal

        End Get
    End Property
    ''' <summary>
    ''' The hierarchy selected as the current member.
    ''' </summary>
    Public ReadOnly Property CurrentMember() As Hierarchy
        Get
            Return mvarCurrentMember
        End Get
    End Property
#End Region '' Public Properties
#Region " Event Handlers "
    Private Sub OnFormKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Return accepts only while Accept is enabled, that is, while a node with a tag is
            ' selected. Escape always cancels.
            Case Keys.Return
                If ButtonOK.Enabled Then
                    OnButtonOkClick(Nothing, EventArgs.Empty)
                End If
            Case Keys.Escape
                OnButtonCancelClick(Nothing, EventArgs.Empty)
        End Select
    End Sub
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        ' DialogOk is the only result this handler sets; DialogResult is left unchanged.
        Hide()
        mvarDialogOk = True
    End Sub
    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Hide()
        mvarDialogOk = False
    End Sub
    ''' <summary>
    ''' Sets the internal reference to the currently selected node
    ''' </summary>
    ''' <param name="MySender"></param>
    ''' <param name="MyProperty"></param>
    ''' <param name="MyData"></param>
    ''' <remarks>
    ''' This can be picked up by other handlers of the property changed event of
    ''' the metadata provider e.g. adding menu options and popups to items
    ''' </remarks>
    Private Sub PivotMetaDataSource1_PropertyChanged(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object) Handles PivotMetaDataSource1.PropertyChanged
        ' The button is disabled before the new node is read, so it stays disabled if reading the
        ' node throws. It is enabled for any node with a tag, so Measure, Member and PivotMeasure
        ' can still return Nothing after Accept.
        ButtonOK.Enabled = False
        mvarSelectedNode = Nothing
        mvarSelectedNode = MySender.SelectedNode
        ButtonOK.Enabled = (Not mvarSelectedNode Is Nothing AndAlso Not mvarSelectedNode.Tag Is Nothing)
    End Sub
#End Region '' Event Handlers
#Region " Private Declarations "
    ''' <summary>
    ''' Flag that is set when the form is first instantiated
    ''' </summary>
    Private mvarFirstPass As Boolean
    ''' <summary>
    ''' Whether current node is checked
    ''' </summary>
    Private mvarIsNodeChecked As Boolean
    ''' <summary>
    ''' Instance of parser objects used to generate MDX
    ''' </summary>
    Private mvarParserObjects As ParserObjects
    ''' <summary>
    ''' The tree node currently selected
    ''' </summary>
    Private mvarSelectedNode As TreeNode
    ''' <summary>
    ''' The cube object that represents the model on which this dialog operates
    ''' </summary>
    Private mvarCube As Cube
    ''' <summary>
    ''' The current member as distinct from the member selected
    ''' </summary>
    Private mvarCurrentMember As Hierarchy
    ''' <summary>
    ''' The metadata tree that shows the cube objects
    ''' </summary>
    Private WithEvents PivotMetaDataSource1 As CubeObjectsSource
    ''' <summary>
    ''' Flag that is set when the user has accepted the result of the dialog
    ''' as distinct from cancelling it.
    ''' </summary>
    Private mvarDialogOk As Boolean
#End Region '' Private Declarations
End Class
End Namespace
