' Presents a cube's dimensions and hierarchies in a tree inside a skinned ribbon form and lets the
' user pick hierarchies. The caller passes the cube to the constructor, then calls
' InitialiseControlState to build the tree, optionally pre-checking hierarchies by unique name. In
' checkbox mode, every check change rebuilds the shared Hierarchies collection from the checked
' nodes and enables OK only when it is non-empty. In single-selection mode, a mouse click records
' one node, and Hierarchy reads from it. OK and Cancel hide the form rather than close it, so the
' caller can still read DialogOk, Hierarchies and Hierarchy afterwards.
Imports Cydalio.Connectors
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source
Public Class DialogSelectHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

#Region "Member Variables"
    ''' <summary>
    ''' Stays True from the constructor until InitialiseControlState finishes. While it is True,
    ''' check events and UpdateButtonStatus do nothing, so nodes checked during tree building do not
    ''' trigger rebuilds. If InitialiseControlState exits early because the cube has no dimensions,
    ''' it stays True.
    ''' </summary>
    Private mvarFirstPass As Boolean
    Private mvarCube As Connectors.Olap.Cube
    Private mvarHierarchies As Connectors.Olap.Hierarchies
    ''' <summary>
    ''' Set only by a mouse click in single-selection mode; it is the source of the Hierarchy
    ''' property.
    ''' </summary>
    Private mvarSelectedNode As TreeNode
    ''' <summary>
    ''' True only after OK was pressed (or Enter with OK enabled). Cancel and Escape reset it to
    ''' False.
    ''' </summary>
    Private mvarDialogOk As Boolean
#End Region

#Region "Constructor"
    Public Sub New(ByRef MyCube As Connectors.Olap.Cube _
    , ByVal myColorSchema As Common.Constants.ColorSchemaEnum _
    , Optional ByVal MyMultiSelection As Boolean = True)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Try
            ' Localized captions come from resources. Any failure is swallowed, so the buttons
            ' keep their designer text.
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception
        End Try

        mvarCube = MyCube
        mvarFirstPass = True
        ' The multi-selection flag decides the whole selection model: checkboxes feed Hierarchies,
        ' while no checkboxes means single clicks feed Hierarchy.
        Me.tvAvailableMembers.CheckBoxes = MyMultiSelection
        ' KeyPreview lets the form's KeyDown handler see Enter and Escape before the tree view
        ' consumes them.
        Me.KeyPreview = True
        ' Applied after InitializeComponent because the setter writes to MainMenu, which must
        ' already exist.
        Me.ColorSchema = myColorSchema
    End Sub


#End Region

#Region " Control Properties "

#Region " Appearance "
    Public Property ColorSchema() As Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ' VisualStyle and ColorSchemaEnum number their styles in different orders, as the
            ' inline comments record, so each direction needs its own table. Any unlisted style
            ' reads back as Blue2007.
            Select Case CInt(Me.VisualStyle)
                Case 5 '= C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return Common.Constants.ColorSchemaEnum.Silver2010
                Case 1 ' = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return Common.Constants.ColorSchemaEnum.Blue2007
                Case 4 '= C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return Common.Constants.ColorSchemaEnum.Blue2010
                Case 0 '= C1.Win.C1Ribbon.VisualStyle.Office2007Black 
                    Return Common.Constants.ColorSchemaEnum.Black2007
                Case 2 '= C1.Win.C1Ribbon.VisualStyle.Office2007Silver 
                    Return Common.Constants.ColorSchemaEnum.Silver2007
                Case 3 '= C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return Common.Constants.ColorSchemaEnum.Black2010
                Case Else
                    Return Common.Constants.ColorSchemaEnum.Blue2007
            End Select

        End Get
        Set(ByVal MyValue As Common.Constants.ColorSchemaEnum)
            ' An enum value outside 0 to 5 matches no case and leaves both the style and the menu
            ' colour unchanged. Blue2010 and Silver2010 reuse the 2007 menu back colours, while
            ' Black2010 has its own.
            Select Case CInt(MyValue)
                Case 0 'ColorSchemaEnum.Blue2007
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Me.MainMenu.BackColor = Common.Constants.SkinColorConstants.BackColor_Blue2007
                Case 1 'ColorSchemaEnum.Silver2007
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Me.MainMenu.BackColor = Common.Constants.SkinColorConstants.BackColor_Silver2007
                Case 2 'ColorSchemaEnum.Black2007
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Me.MainMenu.BackColor = Common.Constants.SkinColorConstants.BackColor_Black2007
                Case 3 'ColorSchemaEnum.Blue2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Me.MainMenu.BackColor = Common.Constants.SkinColorConstants.BackColor_Blue2007
                Case 4 'ColorSchemaEnum.Silver2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Me.MainMenu.BackColor = Common.Constants.SkinColorConstants.BackColor_Silver2007
                Case 5 'ColorSchemaEnum.Black2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Me.MainMenu.BackColor = Common.Constants.SkinColorConstants.BackColor_Black2010
            End Select
        End Set
    End Property
#End Region

#End Region

#Region "Form Event Handlers"
    Private Sub OnFormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim MyKeyOk As Boolean
        Dim MyKeyCancel As Boolean
        Dim MyKeyCode As Keys

        ' Enter counts only while OK is enabled, so it cannot accept an empty selection. Escape
        ' cancels in either state. Both keys call the click handlers directly with a Nothing
        ' sender.
        If Me.ButtonOK.Enabled Then

            MyKeyCode = e.KeyCode

            MyKeyOk = (MyKeyCode = Keys.Enter)
            MyKeyCancel = (MyKeyCode = Keys.Escape)

            If (MyKeyCancel) Then OnButtonCancelClick(Nothing, EventArgs.Empty)
            If (MyKeyOk) Then OnButtonOkClick(Nothing, EventArgs.Empty)
        Else

            MyKeyCode = e.KeyCode
            MyKeyCancel = (MyKeyCode = Keys.Escape)
            If (MyKeyCancel) Then OnButtonCancelClick(Nothing, EventArgs.Empty)


        End If
    End Sub
#End Region

#Region " Public Interface "
    ''' <summary>
    ''' Rebuilds the tree from scratch on each call: one root node per dimension, with child nodes
    ''' for its hierarchies. Each node's Tag holds the Olap object, which is what the selection
    ''' logic later reads. Nodes are labelled by name, replaced by the caption when it is non-empty
    ''' and different.
    ''' </summary>
    Public Sub InitialiseControlState(Optional ByVal MyCheckItems As Common.Strings.CVStrings = Nothing)
        Dim MyCurrentDimension As Connectors.Olap.Dimension
        Dim MyCurrentHierarchy As Connectors.Olap.Hierarchy
        Dim MyDimensionNode As TreeNode
        Dim MyHierarchyNode As TreeNode
        Dim MyImageCode As Integer
        Dim MyCubeIsNothing As Boolean
        Dim MyOk As Boolean

        ' Without a cube, or with no dimensions, the tree is left untouched and mvarFirstPass
        ' stays True.
        MyCubeIsNothing = (mvarCube Is Nothing)
        If (MyCubeIsNothing) Then Exit Sub

        MyCubeIsNothing = (mvarCube Is Nothing OrElse mvarCube.Dimensions Is Nothing OrElse mvarCube.Dimensions.Count <= 0)
        If (MyCubeIsNothing) Then Exit Sub

        ' BeginUpdate suspends repainting while many nodes are added. EndUpdate below runs after
        ' the Try block, so it still executes when an exception is caught and shown.
        Me.tvAvailableMembers.BeginUpdate()
        Try
            ' Clear all existing nodes from the tree
            Me.tvAvailableMembers.Nodes.Clear()
            '------------------------------------------------------------
            'create a node for each dimension in the source cube
            '------------------------------------------------------------
            For Each MyCurrentDimension In mvarCube.Dimensions


                ' The values passed here are image list indices. Virtual dimensions always get 52.
                ' Other dimensions start at 50 and are tested in order standard, time, measure, so
                ' a dimension flagged both standard and time gets 50, a time-only one gets 51, a
                ' measure-only one 46, and one with no flag keeps 50.
                If (MyCurrentDimension.IsVirtual) Then
                    MyDimensionNode = New TreeNode(MyCurrentDimension.Name, 52, 52)
                Else
                    ' ----------------------------------------------
                    ' Set image code
                    '-----------------------------------------------              
                    MyImageCode = 50

                    MyOk = (True = MyCurrentDimension.IsStandardDimension)
                    If (MyOk) Then
                        MyImageCode = 50
                    Else

                        MyOk = (True = MyCurrentDimension.IsTimeDimension)
                        If (MyOk) Then
                            MyImageCode = 51
                        Else

                            MyOk = (True = MyCurrentDimension.IsMeasureDimension)
                            If (MyOk) Then
                                MyImageCode = 46
                            End If
                        End If

                    End If
                    '----------------------------------------------
                    ' Add Dimension node to tree view
                    '----------------------------------------------
                    MyDimensionNode = New TreeNode(MyCurrentDimension.Name, MyImageCode, MyImageCode)
                    '----------------------------------------------
                End If
                ' The caption replaces the name only when it is non-empty and differs; for
                ' example, Name "Geo" with Caption "Geography" shows "Geography".
                If Not ((String.IsNullOrEmpty(MyCurrentDimension.Caption)) OrElse (MyCurrentDimension.Caption.Equals(MyCurrentDimension.Name))) Then
                    MyDimensionNode.Text = MyCurrentDimension.Caption
                End If
                MyDimensionNode.Tag = MyCurrentDimension
                Me.tvAvailableMembers.Nodes.Add(MyDimensionNode)

                ' The two loops build identical hierarchy nodes. Only this branch sets Checked,
                ' for hierarchies whose UniqueName is in the list. Because mvarFirstPass is still
                ' True, these checks do not rebuild Hierarchies or enable OK.
                If (Not MyCheckItems Is Nothing AndAlso MyCheckItems.Count > 0) Then

                    '-----------------------------------------------
                    ' Add Hierarchies to dimension nodes 
                    ' (check those included in the check list)
                    '----------------------------------------------
                    For Each MyCurrentHierarchy In MyCurrentDimension.Hierarchies

                        ' Defaults to the user-hierarchy image, 57, when HierarchyOrigin matches
                        ' none of the listed cases.
                        MyImageCode = 57
                        Select Case MyCurrentHierarchy.HierarchyOrigin
                            Case Connectors.Olap.HierarchyOriginEnum.UserHierarchy
                                MyImageCode = 57
                            Case Connectors.Olap.HierarchyOriginEnum.AttributeHierarchy
                                MyImageCode = 55
                            Case Connectors.Olap.HierarchyOriginEnum.ParentChildHierarchy
                                MyImageCode = 56
                        End Select
                        MyHierarchyNode = New TreeNode(MyCurrentHierarchy.Name, MyImageCode, MyImageCode)

                        If Not ((String.IsNullOrEmpty(MyCurrentHierarchy.Caption)) OrElse (MyCurrentHierarchy.Caption.Equals(MyCurrentHierarchy.Name))) Then
                            MyHierarchyNode.Text = MyCurrentHierarchy.Caption
                        End If
                        MyHierarchyNode.Tag = MyCurrentHierarchy

                        MyOk = MyCheckItems.Contains(MyCurrentHierarchy.UniqueName)
                        If (MyOk) Then MyHierarchyNode.Checked = True
                        MyDimensionNode.Nodes.Add(MyHierarchyNode)

                        ' A dimension expands once it has at least one hierarchy; a dimension
                        ' without hierarchies stays collapsed.
                        MyOk = (MyDimensionNode.Nodes.Count > 0)
                        If (MyOk) Then MyDimensionNode.Expand()
                    Next
                Else

                    '-----------------------------------------------
                    ' No check list used
                    '-----------------------------------------------
                    For Each MyCurrentHierarchy In MyCurrentDimension.Hierarchies

                        MyImageCode = 57
                        Select Case MyCurrentHierarchy.HierarchyOrigin
                            Case Connectors.Olap.HierarchyOriginEnum.UserHierarchy
                                MyImageCode = 57
                            Case Connectors.Olap.HierarchyOriginEnum.AttributeHierarchy
                                MyImageCode = 55
                            Case Connectors.Olap.HierarchyOriginEnum.ParentChildHierarchy
                                MyImageCode = 56
                        End Select
                        MyHierarchyNode = New TreeNode(MyCurrentHierarchy.Name, MyImageCode, MyImageCode)

                        MyOk = Not ((String.IsNullOrEmpty(MyCurrentHierarchy.Caption)) OrElse (MyCurrentHierarchy.Caption.Equals(MyCurrentHierarchy.Name)))
                        If (MyOk) Then
                            MyHierarchyNode.Text = MyCurrentHierarchy.Caption
                        End If
                        MyHierarchyNode.Tag = MyCurrentHierarchy

                        MyDimensionNode.Nodes.Add(MyHierarchyNode)

                        MyOk = (MyDimensionNode.Nodes.Count > 0)
                        If (MyOk) Then MyDimensionNode.Expand()
                    Next
                End If
            Next
        Catch ex As Exception
            ' Errors while building are shown as a warning instead of propagating, so the tree may
            ' end up partly filled.
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Me.tvAvailableMembers.EndUpdate()
        ' From here on, check changes update Hierarchies and the OK button.
        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Created lazily and then reused; UpdateButtonStatus and OnButtonOkClick clear and refill the
    ''' same instance.
    ''' </summary>
    Public ReadOnly Property Hierarchies() As Connectors.Olap.Hierarchies
        Get
            If (mvarHierarchies Is Nothing) Then
                mvarHierarchies = New Connectors.Olap.Hierarchies
            End If
            Return mvarHierarchies
        End Get
    End Property

    ''' <summary>
    ''' Returns a value only when the clicked node's Tag is exactly a Hierarchy; the exact-type test
    ''' excludes subclasses. A clicked dimension node yields Nothing.
    ''' </summary>
    Public ReadOnly Property Hierarchy() As Connectors.Olap.Hierarchy
        Get

            If (mvarSelectedNode Is Nothing) OrElse (mvarSelectedNode.Tag Is Nothing) Then
                Return Nothing
            ElseIf (mvarSelectedNode.Tag.GetType IsNot GetType(Connectors.Olap.Hierarchy)) Then
                Return Nothing
            End If
            Return CType(mvarSelectedNode.Tag, Connectors.Olap.Hierarchy)
        End Get
    End Property

#End Region

#Region "Private Method handlers"
    ''' <summary>
    ''' OK starts disabled and is re-enabled only if the recursive scan finds at least one checked
    ''' hierarchy node. Checked dimension nodes are not counted because their Tag is a Dimension.
    ''' </summary>
    Private Sub UpdateButtonStatus()

        Dim MyOk As Boolean

        MyOk = mvarFirstPass
        If (MyOk) Then Exit Sub

        Me.ButtonOK.Enabled = False
        Me.Hierarchies.Clear()

        MyOk = (Me.tvAvailableMembers.GetNodeCount(False) > 0)
        If (MyOk) Then
            Call CheckNodeSelected(Me.tvAvailableMembers.Nodes)
        End If

        Me.ButtonOK.Enabled = (Me.Hierarchies.Count > 0)
    End Sub

    ''' <summary>
    ''' Runs for every check change, whether made by the user or by code, so each toggle costs a
    ''' full tree scan.
    ''' </summary>
    Private Sub tvAvailableMembers_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvAvailableMembers.AfterCheck
        Dim MyOk As Boolean

        MyOk = (mvarFirstPass)
        If (MyOk) Then Exit Sub

        '------------------------------------------------------------------------------------
        'update the state of the add buttons
        '------------------------------------------------------------------------------------
        UpdateButtonStatus()
        Exit Sub
    End Sub

    Private Sub tvAvailableMembers_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvAvailableMembers.NodeMouseClick
        Dim MyOk As Boolean

        ' In checkbox mode clicks do nothing here; the selection comes only from checks.
        MyOk = Me.tvAvailableMembers.CheckBoxes
        If (MyOk) Then Exit Sub

        Me.ButtonOK.Enabled = False
        '------------------------------------------------------------------------------------
        'get a reference to the selected node
        '------------------------------------------------------------------------------------
        Me.tvAvailableMembers.SelectedNode = e.Node
        mvarSelectedNode = CType(e.Node, TreeNode)

        ' OK is enabled only when the clicked node carries a Hierarchy, so clicking a dimension
        ' node disables it.
        Me.ButtonOK.Enabled = (mvarSelectedNode IsNot Nothing AndAlso (mvarSelectedNode.Tag.GetType Is GetType(Connectors.Olap.Hierarchy)))
    End Sub

    ''' <summary>
    ''' Depth-first walk that adds the Tag of each checked node whose Tag is exactly a Hierarchy to
    ''' Hierarchies, in tree order. Duplicates cannot arise within one pass because each node is
    ''' visited once.
    ''' </summary>
    Private Sub CheckNodeSelected(ByVal MyNodes As TreeNodeCollection)
        Dim MyChildNodes As IEnumerator
        Dim MyCurrentNode As TreeNode
        Dim MyOk, MyOkHierarchy As Boolean

        Try

            MyChildNodes = MyNodes.GetEnumerator

            Do While MyChildNodes.MoveNext
                MyCurrentNode = CType(MyChildNodes.Current, TreeNode)
                '-----------------------------------------------------------------------------------------
                ' Only update selection for checked items
                '--------------------------------------------------------------------------------------
                MyOk = (MyCurrentNode.Checked AndAlso MyCurrentNode.Tag IsNot Nothing)
                If (MyOk) Then

                    MyOkHierarchy = (MyCurrentNode.Tag.GetType Is GetType(Connectors.Olap.Hierarchy))
                    If (MyOkHierarchy) Then
                        Me.Hierarchies.Add(CType(MyCurrentNode.Tag, Connectors.Olap.Hierarchy))
                    End If
                End If
                '-------------------------------------------------------------------------------------
                ' Recurse children
                '-------------------------------------------------------------------------------------

                MyOk = (MyCurrentNode.GetNodeCount(False) > 0)
                If (MyOk) Then
                    ' A node whose only child has the text "_node_Dummy_" is not descended into.
                    ' Any other node with children is walked recursively.
                    MyOk = (MyCurrentNode.GetNodeCount(False) = 1 AndAlso MyCurrentNode.Nodes(0).Text = "_node_Dummy_")
                    If Not (MyOk) Then
                        Call CheckNodeSelected(MyCurrentNode.Nodes)
                    End If
                End If
            Loop
        Finally
            ' If GetEnumerator threw, MyChildNodes is Nothing, the TypeOf test is False, and
            ' disposal is skipped.
            MyOk = (Not TypeOf (MyChildNodes) Is IDisposable)
            If Not (MyOk) Then
                CType(MyChildNodes, IDisposable).Dispose()
            End If
        End Try
    End Sub

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Rescans the checks instead of trusting the last UpdateButtonStatus result, so Hierarchies
    ''' matches the tree at the moment of acceptance. In single-selection mode the result is read
    ''' from Hierarchy.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim MyOk As Boolean

        Me.Hierarchies.Clear()

        MyOk = (Me.tvAvailableMembers.GetNodeCount(False) > 0)
        If (MyOk) Then
            Call CheckNodeSelected(Me.tvAvailableMembers.Nodes)
        End If

        ' Hide rather than Close keeps the form and its results available to the caller after the
        ' dialog ends.
        Me.Hide()
        mvarDialogOk = True
    End Sub

    ''' <summary>
    ''' Cancel leaves Hierarchies and mvarSelectedNode as they were; callers tell the outcome apart
    ''' by DialogOk.
    ''' </summary>
    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Hide()
        mvarDialogOk = False
    End Sub
#End Region

End Class
End Namespace
