' Fills the hierarchy design dialog from the OLAP data engine's cube and from a parsed set of
' server objects. InitializeMeasures rebuilds the selection tree from the first visible cube
' dimension. It then turns each parser object into a checked entry in the estimate list, choosing
' its icon and tag by the object's exact runtime type; calculated members also get a root tree
' node. It brackets the tree work with BeginUpdate/EndUpdate, keeps mvarFirstPass True while
' filling, and ends by calling InitializeControls. The AddObjectToTree overloads walk the
' selection tree recursively, checking each node's tag and descending into children unless the
' only child is the node named _node_Dummy_.
Option Strict On
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1InputPanel
Imports Cydalio.Common
Imports Cydalio.Common.Conversion
Imports Cydalio.Common.Utils
Imports Cydalio.Common.Classes
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Errors
Imports Cydalio.Common.FileHandlers
Imports Cydalio.Common.Security
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Windows
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.File
Imports Cydalio.DBServer
Imports Cydalio.Framework
Imports Cydalio.Framework.Win
Imports Cydalio.Framework.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Solutions.Win
Imports Cydalio.OlapParser
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema
    Implements Cydalio.Common.ISuperToolTip

    ''' <summary>
    ''' Errors in either fill phase are caught and dropped, so a failure still reaches EndUpdate,
    ''' the reset of mvarFirstPass and InitializeControls. Only the tree is cleared here; items are
    ''' appended to lvwEstimateMembers, so calling this twice without emptying that list elsewhere
    ''' gives duplicate entries.
    ''' </summary>
    Public Sub InitializeMeasures(Optional ByVal MyParserObjects As ParserObjects = Nothing)
        Dim MyDimension As Dimension
        Dim MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure
        Dim MyListViewItem As ListViewItem
        Dim MyException As Exception

        ' A missing engine, cube or dimension collection, or an empty one, leaves the dialog
        ' untouched: the tree is not cleared and InitializeControls is not called.
        If m_OlapDataEngine Is Nothing Then Exit Sub
        If m_OlapDataEngine.Cube Is Nothing Then Exit Sub
        If m_OlapDataEngine.Cube.Dimensions Is Nothing Then Exit Sub
        If m_OlapDataEngine.Cube.Dimensions.Count <= 0 Then Exit Sub
        ' Repainting is suspended until the matching EndUpdate near the end. Tree and list share
        ' ImageList16, so an image index such as 84 picks the same picture in both controls.
        Me.tvwSelectedObjects.BeginUpdate()
        Me.tvwSelectedObjects.Nodes.Clear()
        Me.tvwSelectedObjects.ImageList = ImageList16
        Me.lvwEstimateMembers.SmallImageList = ImageList16
        ' mvarFirstPass is True only while this fill runs and is set back to False before
        ' InitializeControls.
        mvarFirstPass = True
        ' The CP member collection is created on first use and emptied on every call, so it holds
        ' nothing carried over from an earlier call.
        If mvarCPMembers Is Nothing Then
            mvarCPMembers = New CPStrings()
        End If
        mvarCPMembers.Clear()
        Try
            ' Only the first visible dimension is added, because Exit For leaves the loop right
            ' after it. For example, with a hidden dimension followed by visible A and visible B,
            ' only A is added; the tree is then collapsed and just its first root node expanded.
            For Each MyDimension In m_OlapDataEngine.Cube.Dimensions
                If MyDimension.IsVisible Then
                    AddDimensionToTree(MyDimension)
                    If Me.tvwSelectedObjects.Nodes.Count > 0 Then
                        Me.tvwSelectedObjects.CollapseAll()
                        Me.tvwSelectedObjects.Nodes(0).Expand()
                    End If
                    Exit For
                End If
            Next MyDimension
        Catch ex As Exception
        End Try

        Try
            ' A Nothing or empty MyParserObjects skips the list fill, leaving just the dimension
            ' tree.
            If MyParserObjects IsNot Nothing AndAlso MyParserObjects.Count > 0 Then

                For Each MyParserObject As ParserObject In MyParserObjects

                    If Not MyParserObject.ServerObject Is Nothing Then

                        ' GetType() Is GetType(...) matches exact runtime types only, so an object
                        ' of a class derived from one of these types matches no case and adds
                        ' nothing. Parser objects whose ServerObject is Nothing are skipped.
                        Select Case True

                            Case MyParserObject.ServerObject.GetType() Is GetType(Hierarchy)
                                Dim MyHierarchy As Hierarchy

                                MyHierarchy = CType(MyParserObject.ServerObject, Hierarchy)
                                Dim MyListViewItem2 As New ListViewItem
                                ' A hierarchy is not tagged directly; it is wrapped in a new
                                ' CVMember, and the list item carries that wrapper.
                                Dim MyCVMember As New CVMember(MyHierarchy)
                                MyListViewItem2.ImageIndex = 58
                                MyListViewItem2.Text = MyHierarchy.Caption
                                MyListViewItem2.Tag = MyCVMember
                                MyListViewItem2.Checked = True
                                Me.lvwEstimateMembers.Items.Add(MyListViewItem2)

                            Case MyParserObject.ServerObject.GetType() Is GetType(Level)
                                Dim MyListViewItem2 As New ListViewItem

                                ' The level's icon comes from its dimension via
                                ' ToHierarchyImageIndex, and the Level itself becomes the tag.
                                MyListViewItem2.ImageIndex = CType(MyParserObject.ServerObject, Level).Dimension.ToHierarchyImageIndex()
                                MyListViewItem2.Text = CType(MyParserObject.ServerObject, Level).Caption
                                MyListViewItem2.Tag = CType(MyParserObject.ServerObject, Level)
                                MyListViewItem2.Checked = True
                                Me.lvwEstimateMembers.Items.Add(MyListViewItem2)

                            Case MyParserObject.ServerObject.GetType() Is GetType(Member)
                                Dim MyListViewItem2 As New ListViewItem

                                MyListViewItem2.ImageIndex = 82
                                MyListViewItem2.Text = CType(MyParserObject.ServerObject, Member).Caption
                                MyListViewItem2.Tag = MyParserObject.ServerObject
                                ' For a member of the measures dimension, the cube's Measures
                                ' collection is looked up by the member's Name. When found, the
                                ' icon changes from 82 to 77 and the tag becomes the Measure, the
                                ' same result as the Measure case below. When not found, the item
                                ' keeps the Member tag and icon 82.
                                If CType(MyParserObject.ServerObject, Member).Dimension.IsMeasures Then
                                    Dim MyMeasure = CType(m_OlapCube.Measures(CType(MyParserObject.ServerObject, Member).Name), Measure)
                                    If Not MyMeasure Is Nothing Then
                                        MyListViewItem2.ImageIndex = 77
                                        MyListViewItem2.Tag = MyMeasure
                                    End If
                                End If
                                MyListViewItem2.Checked = True
                                Me.lvwEstimateMembers.Items.Add(MyListViewItem2)

                            Case MyParserObject.ServerObject.GetType() Is GetType(Measure)
                                Dim MyListViewItem2 As New ListViewItem

                                MyListViewItem2.ImageIndex = 77
                                MyListViewItem2.Text = CType(MyParserObject.ServerObject, Measure).Caption
                                MyListViewItem2.Tag = MyParserObject.ServerObject
                                MyListViewItem2.Checked = True
                                Me.lvwEstimateMembers.Items.Add(MyListViewItem2)

                            Case MyParserObject.ServerObject.GetType() Is GetType(KPIMember)
                                Dim MyListViewItem2 As New ListViewItem

                                MyListViewItem2.ImageIndex = 59
                                MyListViewItem2.Text = CType(MyParserObject.ServerObject, KPIMember).Caption
                                MyListViewItem2.Tag = MyParserObject.ServerObject
                                MyListViewItem2.Checked = True
                                Me.lvwEstimateMembers.Items.Add(MyListViewItem2)

                            Case MyParserObject.ServerObject.GetType() Is GetType(CVMember)
                                Dim MyListViewItem2 As New ListViewItem

                                MyListViewItem2.ImageIndex = 84
                                MyListViewItem2.Text = CType(MyParserObject.ServerObject, CVMember).Caption
                                MyListViewItem2.Tag = MyParserObject.ServerObject
                                MyListViewItem2.Checked = True
                                Me.lvwEstimateMembers.Items.Add(MyListViewItem2)

                            Case MyParserObject.ServerObject.GetType() Is GetType(CVRangeMember)
                                Dim MyListViewItem2 As New ListViewItem

                                MyListViewItem2.ImageIndex = 89
                                MyListViewItem2.Text = CType(MyParserObject.ServerObject, CVRangeMember).Caption
                                MyListViewItem2.Tag = MyParserObject.ServerObject
                                MyListViewItem2.Checked = True
                                Me.lvwEstimateMembers.Items.Add(MyListViewItem2)

                            Case MyParserObject.ServerObject.GetType() Is GetType(CVTimeMember)
                                Dim MyListViewItem2 As New ListViewItem

                                MyListViewItem2.ImageIndex = 84
                                MyListViewItem2.Text = CType(MyParserObject.ServerObject, CVTimeMember).Caption
                                MyListViewItem2.Tag = MyParserObject.ServerObject
                                MyListViewItem2.Checked = True
                                Me.lvwEstimateMembers.Items.Add(MyListViewItem2)

                            Case MyParserObject.ServerObject.GetType() Is GetType(CalculatedMember)
                                Dim MyListViewItem2 As New ListViewItem

                                MyListViewItem2.ImageIndex = 84
                                MyListViewItem2.Text = CType(MyParserObject.ServerObject, CalculatedMember).Caption
                                MyListViewItem2.Tag = MyParserObject.ServerObject
                                MyListViewItem2.Checked = True
                                Me.lvwEstimateMembers.Items.Add(MyListViewItem2)
                                ' Calculated members are the only parser objects that also get a
                                ' root-level tree node. The node is checked, tagged with the same
                                ' object as the list item, and appended after the dimension tree.
                                Dim MyTreeNode As New TreeNode(CType(MyParserObject.ServerObject, CalculatedMember).Caption, 84, 84)
                                MyTreeNode.Tag = MyParserObject.ServerObject
                                MyTreeNode.Checked = True
                                Me.tvwSelectedObjects.Nodes.Add(MyTreeNode)

                            Case MyParserObject.ServerObject.GetType() Is GetType(CVMdxMember)
                                Dim MyCVMdxMember As CVMdxMember

                                MyCVMdxMember = CType(MyParserObject.ServerObject, CVMdxMember)
                                ' Items are added here only while the list is still empty and
                                ' mvarCPMembers has entries. A checked item with icon 78 is then
                                ' added for each engine pivot measure whose UniqueName is found in
                                ' mvarCPMembers, and CheckTreeNodes runs if the tree has root
                                ' nodes. For example, an empty list and a CP set holding two
                                ' measure unique names yields two items. Once the list has any
                                ' item, later CVMdxMember objects add nothing.
                                If Me.lvwEstimateMembers.Items.Count = 0 AndAlso Not mvarCPMembers Is Nothing AndAlso mvarCPMembers.Count > 0 Then
                                    For Each MyPivotMeasure In m_OlapDataEngine.Measures
                                        If mvarCPMembers.Item(MyPivotMeasure.UniqueName) IsNot Nothing Then
                                            MyListViewItem = New ListViewItem
                                            MyListViewItem.ImageIndex = 78
                                            MyListViewItem.Text = MyPivotMeasure.Caption
                                            MyListViewItem.Tag = MyPivotMeasure
                                            MyListViewItem.Checked = True
                                            Me.lvwEstimateMembers.Items.Add(MyListViewItem)
                                        End If
                                    Next MyPivotMeasure
                                    If Me.tvwSelectedObjects.GetNodeCount(False) > 0 Then
                                        CheckTreeNodes(Me.tvwSelectedObjects.Nodes)
                                    End If
                                End If

                        End Select
                    End If
                Next MyParserObject

            End If
        Catch MyException
        End Try
        ' EndUpdate sits after both Try blocks, so repainting resumes even when a fill step threw.
        ' InitializeControls then runs with mvarFirstPass already False.
        Me.tvwSelectedObjects.EndUpdate()
        mvarFirstPass = False
        InitializeControls()
    End Sub

    ''' <summary>
    ''' Starts the recursive walk at the root nodes of the selection tree.
    ''' </summary>
    Private Sub AddObjectToTree(ByRef MyObject As Object)
        AddObjectToTree(MyObject, Me.tvwSelectedObjects.Nodes)
    End Sub

    ''' <summary>
    ''' Depth-first walk over MyNodes and their descendants. The tag of each tagged node is compared
    ''' by exact type against the member, calculated member, set and pivot member types.
    ''' </summary>
    Private Sub AddObjectToTree(ByRef MyObject As Object, ByVal MyNodes As TreeNodeCollection)
        Dim MyTreeNode As TreeNode
        Dim MyEnumerator As IEnumerator
        Dim IsCalculated As Boolean
        Dim bHasDummyNode As Boolean

        Try
            ' The enumerator is taken explicitly so the Finally block can dispose it when it
            ' implements IDisposable, even if the walk throws. Exceptions are not caught here and
            ' go on to the caller.
            MyEnumerator = CType(MyNodes.GetEnumerator(), IEnumerator)
            While MyEnumerator.MoveNext()
                MyTreeNode = CType(MyEnumerator.Current, TreeNode)
                If Not MyTreeNode.Tag Is Nothing Then
                    Select Case True
                        Case MyTreeNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                        Case MyTreeNode.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                        Case MyTreeNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                            IsCalculated = MyObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                        Case MyTreeNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                        Case MyTreeNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)
                    End Select
                End If
                If MyTreeNode.GetNodeCount(False) > 0 Then
                    ' A node whose only child is named _node_Dummy_ is not descended into, so that
                    ' child is never visited. Nodes with two or more children, or a single child
                    ' with another name, are walked recursively.
                    bHasDummyNode = MyTreeNode.GetNodeCount(False) = 1 AndAlso MyTreeNode.Nodes(0).Name = "_node_Dummy_"
                    If Not bHasDummyNode Then
                        AddObjectToTree(MyObject, MyTreeNode.Nodes)
                    End If
                End If
            End While
        Finally
            ' If GetEnumerator threw, MyEnumerator is Nothing, and TypeOf Nothing Is IDisposable
            ' is False. The empty branch is then taken, so Dispose is never called on Nothing.
            If Not TypeOf (MyEnumerator) Is IDisposable Then
            Else
                DirectCast(MyEnumerator, IDisposable).Dispose()
            End If
        End Try


    End Sub
End Class
End Namespace
