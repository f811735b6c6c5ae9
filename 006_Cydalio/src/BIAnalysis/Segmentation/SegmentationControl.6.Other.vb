' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.Drawing.Drawing2D
Imports Cydalio.Common.Utils
Imports Cydalio.Olap.Utils
Imports Cydalio.Connectors
Imports DEC = Cydalio.Connectors
Imports Cydalio.Connectors.Db
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer.Data
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms

Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl

' Moved out of the piece: members that nothing calls (their callers sit in pending .Other pieces), written against another design
' of the class (names that exist nowhere in this program).

        Private Sub AddHierarchies(ByVal MyMenu As ToolStripMenuItem)
            Dim MyDimension As Dimension = Nothing
            Dim MyKeyImage As Integer = -1
            Dim MyHierarchy As Hierarchy = Nothing
            Dim MyItem As ToolStripMenuItem = Nothing
            Dim MyBoolean As Boolean
            Dim MyLevels As Integer
            ' The menu's Tag must hold an object whose exact type is Dimension; otherwise nothing
            ' is added.
            If MyMenu Is Nothing Then Exit Sub
            If MyMenu.Tag Is Nothing Then Exit Sub
            If MyMenu.Tag.GetType IsNot GetType(Dimension) Then Exit Sub
            MyDimension = CType(MyMenu.Tag, Dimension)
            ' For a dimension with hierarchies, only hierarchies whose unique name is found in
            ' SADescendantHierarchies get a submenu; all others are skipped.
            If MyDimension.HasHierarchies Then
                For Each MyHierarchy In MyDimension.Hierarchies
                    If Me.SADescendantHierarchies.Find(MyHierarchy.UniqueName) Is Nothing Then Continue For
                    ' The image depends on the level count minus one: 2 gives 56, 1 gives 55, and
                    ' 0 or any other value gives 57. For example, Levels = 3 gives 2 and image 56,
                    ' while Levels = 5 gives 4 and keeps 57.
                    MyKeyImage = 57
                    MyLevels = MyHierarchy.Levels - 1
                    Select Case MyLevels
                        Case 2
                            MyKeyImage = 56
                        Case 1
                            MyKeyImage = 55
                        Case 0
                            MyKeyImage = 57
                    End Select
                    MyItem = New System.Windows.Forms.ToolStripMenuItem(MyHierarchy.Name, Me.ImageList.Images(MyKeyImage))
                    ' A tooltip is shown only when the caption is non-empty and differs from the
                    ' name.
                    MyBoolean = Not (String.IsNullOrEmpty(MyHierarchy.Caption) OrElse String.Equals(MyHierarchy.Caption, MyHierarchy.Name))
                    If MyBoolean Then
                        MyItem.ToolTipText = MyHierarchy.Caption
                    End If
                    MyItem.Tag = MyHierarchy
                    'We add the levels
                    AddLevels(MyItem, Me.SADescendantHierarchies.Find(MyHierarchy.UniqueName))
                    ' A hierarchy item is attached only if it received at least one level item, so
                    ' hierarchies with no matching descendant levels never show up.
                    MyBoolean = MyItem.DropDownItems.Count > 0
                    If MyBoolean Then
                        MyMenu.DropDownItems.Add(MyItem)
                    End If
                Next MyHierarchy
            Else
                ' Non-time dimensions without hierarchies go to the one-argument AddLevels, whose
                ' body here is empty. Time dimensions without hierarchies get no items at all.
                If Not MyDimension.IsTimeDimension Then
                    AddLevels(MyMenu)
                End If
            End If
        End Sub
        ''' <summary>
        ''' This is an overridable hook with an empty body; only a derived class gives it items to
        ''' add.
        ''' </summary>
        Protected Overridable Sub AddLevels(ByVal ParentNode As ToolStripMenuItem)
        End Sub
        ''' <summary>
        ''' Levels come from the selected node's descendant hierarchy, and the hierarchy argument is
        ''' used only for matching HierarchyUniqueName. mvarSelectedNode and its
        ''' SADescendantHierarchy must therefore be set before this runs.
        ''' </summary>
        Protected Overridable Sub AddLevels(ByVal MyHierarchyMenu As ToolStripMenuItem, ByVal MySADescendantHeirarchy As SADescendantHierarchy)
            Dim MyBoolean As Boolean
            For Each MySADescendantLevel As SADescendantLevel In mvarSelectedNode.SADescendantHierarchy.SADescendantLevels
                MyBoolean = String.Equals(MySADescendantLevel.HierarchyUniqueName, MySADescendantHeirarchy.UniqueName)
                If MyBoolean Then
                    ' The image index is the integer value of the level type. Tag carries the
                    ' SADescendantLevel so the OnDescendentLevel click handler can tell which
                    ' level was chosen.
                    Dim MyMenu As New ToolStripMenuItem(MySADescendantLevel.Level.Caption, Me.ImageList.Images(CInt(MySADescendantLevel.Level.LevelType)), AddressOf OnDescendentLevel)
                    MyMenu.Tag = MySADescendantLevel
                    MyHierarchyMenu.DropDownItems.Add(MyMenu)
                End If
            Next
        End Sub
' Moved out of SegmentationControl.6.vb: OnLevelPropertyChanged and OnNodePropertyChanged as first written handle level and node
' properties of another design (ParentNode/FirstNode/LastNode/Node, IsSelected/Selections/Included/CubeItem/Pattern/Weight...)
' that the Property enumerations of SegmentationLevel and SegmentationNode do not hold; SegmentationControl.Gaps.vb handles the ones they raise.
        Protected Overridable Sub OnLevelPropertyChanged(ByVal MyLevel As SegmentationLevel, ByVal MyProperty As SegmentationLevel.Property, ByVal MyValue As Object)
            ' A Nothing level is ignored for every property.
            If MyLevel Is Nothing Then Exit Sub
            Select Case MyProperty
                ' ParentNode, FirstNode and LastNode only check the value's type and return; they
                ' trigger no recalculation or repaint.
                Case SegmentationLevel.Property.ParentNode
                    If MyValue Is Nothing Then Exit Sub
                    If MyValue.GetType IsNot GetType(SegmentationNode) Then Exit Sub
                Case SegmentationLevel.Property.Node
                    If MyValue Is Nothing Then Exit Sub
                    ' A node passing the exact type check is subscribed to PropertyChanged so its
                    ' later changes reach OnNodePropertyChanged. Nodes are then recalculated and
                    ' the level's bounds repainted. Raising Node twice for the same node attaches
                    ' the handler twice, so each later change is handled twice.
                    If MyValue.GetType Is GetType(SegmentationNode) Then
                        Dim MyNode As SegmentationNode = CType(MyValue, SegmentationNode)
                        'Add Event Handlers
                        AddHandler MyNode.PropertyChanged, AddressOf OnNodePropertyChanged
                        RecalculateNodes()
                        Me.SAContainerControl.Invalidate(MyLevel.Bounds, True)
                    End If
                Case SegmentationLevel.Property.FirstNode
                    If MyValue Is Nothing Then Exit Sub
                    If MyValue.GetType IsNot GetType(SegmentationNode) Then Exit Sub
                Case SegmentationLevel.Property.LastNode
                    If MyValue Is Nothing Then Exit Sub
                    If MyValue.GetType IsNot GetType(SegmentationNode) Then Exit Sub
            End Select
        End Sub
        Protected Overridable Sub OnNodePropertyChanged(ByVal MyNode As SegmentationNode, ByVal MyProperty As SegmentationNode.Property, ByVal MyValue As Object)
            Select Case MyProperty
                ' These properties recalculate the nodes before repainting the node's bounds. The
                ' properties at 687 only repaint, and properties in neither list are ignored.
                Case SegmentationNode.Property.IsSelected, SegmentationNode.Property.Selections, SegmentationNode.Property.Included, SegmentationNode.Property.Level, SegmentationNode.Property.CubeItem, SegmentationNode.Property.ParentNode, SegmentationNode.Property.ChildNodes
                    RecalculateNodes()
                    Me.SAContainerControl.Invalidate(MyNode.Bounds, True)
                Case SegmentationNode.Property.Pattern, SegmentationNode.Property.Size, SegmentationNode.Property.Weight, SegmentationNode.Property.Name, SegmentationNode.Property.Description, SegmentationNode.Property.Color, SegmentationNode.Property.Value, SegmentationNode.Property.Font, SegmentationNode.Property.Border
                    Me.SAContainerControl.Invalidate(MyNode.Bounds, True)
            End Select
        End Sub
End Class
End Namespace
