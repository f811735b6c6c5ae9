' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Solutions
Imports Cydalio.lib
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.14.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).


        Protected Overridable Sub OnDimensionSourceMouseDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim MyNode As TreeNode
            Dim bFound As Boolean

            ' GetNodeAt takes the client coordinates of the mouse event, and a click on empty
            ' space yields Nothing.
            MyNode = CType(Me.GetNodeAt(e.X, e.Y), TreeNode)

            bFound = MyNode Is Nothing
            ' With no node under the pointer, listeners get MemberSelectItem with Nothing, and
            ' LastNodeClicked keeps the node it held before.
            If bFound Then
                Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.MemberSelectItem, Nothing)

                Exit Sub
            End If

            ' LastNodeClicked is recorded for any node that is hit, before its Tag is checked, so
            ' placeholder nodes without a Tag are recorded too.
            Me.LastNodeClicked = MyNode

            bFound = MyNode.Tag Is Nothing
            If bFound Then
                Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.MemberSelectItem, Nothing)

                Exit Sub
            End If

            bFound = Not (MyNode.Tag Is Nothing)
            If bFound = False Then
                Exit Sub
            End If

            ' The selected item passed on is the node's Tag, such as the Member, KPI or KPIMember
            ' set by the Add methods.
            Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.MemberSelectItem, MyNode.Tag)
        End Sub

' Moved out of CubeObjectsSource.14.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).
        Protected Overridable Sub OnDimensionSourceItemDrag(ByVal MySender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs)
            ' The drag start is routed by the area this control currently serves, and a
            ' DimensionAreaEnum value outside the four cases starts no drag.
            Dim D As DimensionAreaEnum = Me.DimensionAreaControl
            Select Case D
                Case DimensionAreaEnum.Columns
                    Me.OnDragColumnStart(e)
                Case DimensionAreaEnum.Rows
                    Me.OnDragRowStart(e)
                Case DimensionAreaEnum.Page
                    Me.OnDragPageStart(e)
                Case DimensionAreaEnum.Data
                    Me.OnDragDataStart(e)
            End Select
        End Sub

' Moved out of CubeObjectsSource.14.vb: members that nothing reaches (no caller, handler or override in the built code),
' written against another object model (names that exist nowhere in this program).
        Protected Overridable Sub AddKPIGroup(ByVal MyNode As TreeNode, ByRef MyKPIGroups As KPIGroups)
            ' Nothing or an empty collection adds no nodes, and these checks also end the
            ' recursion through ChildGroups.
            If MyKPIGroups Is Nothing Then
                Exit Sub
            End If

            If MyKPIGroups.Count = 0 Then
                Exit Sub
            End If

            Dim MyNewNode As TreeNode
            Dim MyKPIGroup As KPIGroup
            Dim MyHasItems As Boolean

            ' Each group becomes a node with image 9, tagged with the group, holding its top-level
            ' KPIs and then its child groups. The child groups are built recursively, so a group
            ' tree three levels deep gives nodes nested three deep.
            For Each MyKPIGroup In MyKPIGroups
                MyNewNode = New TreeNode(CStr(MyKPIGroup), 9, 9)
                MyNewNode.Tag = MyKPIGroup
                MyNode.Nodes.Add(MyNewNode)

                MyHasItems = (MyKPIGroup.KPIs.Count > 0)

                If MyHasItems Then
                    Dim MyKPI As KPI
                    For Each MyKPI In MyKPIGroup.KPIs
                        ' KPIs that have a ParentKPI are skipped here, because they are added
                        ' under their parent when AddKPI calls AddKPIs.
                        If MyKPI.ParentKPI Is Nothing Then
                            Me.AddKPI(MyNewNode, MyKPI)
                        End If
                    Next
                End If

                MyHasItems = MyKPIGroup.ChildGroups.Count > 0

                If MyHasItems Then
                    Me.AddKPIGroup(MyNewNode, MyKPIGroup.ChildGroups)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Adds a KPI node without Value, Goal, Trend or Status leaves and returns it, so that
        ''' AddKPIs can nest that KPI's children under it. Nothing comes back for a Nothing KPI or
        ''' on any exception.
        ''' </summary>
        Protected Overridable Function AddKPIParent(ByVal MyNode As TreeNode, ByRef MyKPI As KPI) As TreeNode
            Try


                If MyKPI Is Nothing Then
                    Return Nothing
                End If

                Dim MyNewNode As New TreeNode(CStr(MyKPI), 59, 59)

                MyNewNode.Tag = MyKPI
                MyNode.Nodes.Add(MyNewNode)

                Return MyNewNode
            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Adds the KPI node, one leaf for each KPIMember of type Value, Goal, Trend or Status, and
        ''' then its child KPIs. It returns the new node, or Nothing when MyKPI is Nothing or
        ''' anything throws; nodes added before an exception stay in the tree.
        ''' </summary>
        Protected Overridable Function AddKPI(ByVal MyNode As TreeNode, ByRef MyKPI As KPI) As TreeNode
            Try


                If MyKPI Is Nothing Then
                    Return Nothing
                End If

                Dim MyNewNode As New TreeNode(CStr(MyKPI), 59, 59)

                MyNewNode.Tag = MyKPI
                MyNode.Nodes.Add(MyNewNode)
                Dim MyKPIChildNode As TreeNode
                Dim MyMember As KPIMember
                Dim MyTrendNode As TreeNode
                Dim MyGoalNode As TreeNode
                Dim MyStatusNode As TreeNode

                ' Members of any other type get no leaf, and each matching member adds its own
                ' leaf, so two Goal members give two Goal nodes. Every leaf uses image 18 and is
                ' tagged with its KPIMember.
                For Each MyMember In MyKPI.KPIMembers
                    Select Case MyMember.MemberType
                        Case KPIMemberTypeEnum.Value
                            MyKPIChildNode = New TreeNode("Value", 18, 18)
                            MyKPIChildNode.Tag = MyMember
                            MyNewNode.Nodes.Add(MyKPIChildNode)
                        Case KPIMemberTypeEnum.Goal
                            MyGoalNode = New TreeNode("Goal", 18, 18)
                            MyGoalNode.Tag = MyMember
                            MyNewNode.Nodes.Add(MyGoalNode)
                        Case KPIMemberTypeEnum.Trend
                            MyTrendNode = New TreeNode("Trend", 18, 18)
                            MyTrendNode.Tag = MyMember
                            MyNewNode.Nodes.Add(MyTrendNode)

                        Case KPIMemberTypeEnum.Status
                            MyStatusNode = New TreeNode("Status", 18, 18)
                            MyStatusNode.Tag = MyMember
                            MyNewNode.Nodes.Add(MyStatusNode)

                    End Select
                Next

                ' Child KPIs are added after the member leaves, so they appear below Value, Goal,
                ' Trend and Status.
                Me.AddKPIs(MyNewNode, MyKPI)


                Return MyNewNode
            Catch ex As Exception
                Return Nothing
            End Try

        End Function

End Class
End Namespace
