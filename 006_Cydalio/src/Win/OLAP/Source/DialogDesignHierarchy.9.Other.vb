' Moved line for line out of DialogDesignHierarchy.9.vb (Left out): written for another designer of the dialog (controls and helpers its InitializeComponent does not create) and reached by nothing in the build.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.OlapParser
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy

     ''' <summary>
     ''' Recurses through a node collection. For every node tagged with a Measure, it removes that
     ''' Identifier from mvarCPMembers and refreshes lvSelectedMeasures. Items tagged with the same
     ''' Measure take the node's text. Items tagged with a PivotMeasure whose Measure has that
     ''' Identifier take the node's text and are retagged with the node's Measure.
     ''' </summary>
     Private Sub ResetSelectedMeasures(ByVal MyNodes As TreeNodeCollection)
        Dim cNode As TreeNode
        Dim lvSelectedNode As ListViewItem
        Dim m As Measure

        For Each cNode In MyNodes
            If (TypeOf cNode Is TreeNode) AndAlso (Not cNode.Tag Is Nothing) Then
                If TypeOf cNode.Tag Is Measure Then
                    m = cNode.Tag
                    mvarCPMembers.Remove(m.Identifier)
                    If lvSelectedMeasures.Items.Count > 0 Then
                        For Each lvSelectedNode In lvSelectedMeasures.Items
                            ' GetType Is compares exact types, so a Tag whose type only derives
                            ' from Measure or PivotMeasure matches neither branch.
                            If (Not lvSelectedNode.Tag Is Nothing) AndAlso lvSelectedNode.Tag.GetType Is GetType(Measure) Then
                                If CType(cNode.Tag, Measure).Identifier = CType(lvSelectedNode.Tag, Measure).Identifier Then
                                    lvSelectedNode.Text = cNode.Text
                                End If
                            End If
                            If (Not lvSelectedNode.Tag Is Nothing) AndAlso lvSelectedNode.Tag.GetType Is GetType(PivotMeasure) Then
                                If CType(cNode.Tag, Measure).Identifier = CType(lvSelectedNode.Tag, PivotMeasure).Measure.Identifier Then
                                    lvSelectedNode.Text = cNode.Text
                                    lvSelectedNode.Tag = cNode.Tag
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            If cNode.Nodes.Count > 0 Then
                ' A node whose only child is named _node_Dummy_ holds just the placeholder child,
                ' so recursion does not descend into it.
                If cNode.Nodes.Count = 1 AndAlso cNode.Nodes.Item(0).Name = "_node_Dummy_" Then
                Else
                    Call ResetSelectedMeasures(cNode.Nodes)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enter acts as Next only while that button is enabled, Escape as Cancel and F1 as Help. The
    ''' button handlers are called directly with a Nothing sender. Any other key does nothing.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim key As Keys = e.KeyCode
        Dim isHelpKey As Boolean
        Dim isEnterKey As Boolean
        Dim isCancelKey As Boolean

        isHelpKey = key = Keys.F1
        isCancelKey = key = Keys.Escape
        isEnterKey = key = Keys.Enter
        If isEnterKey Then
            If Not btnDimensionNext.Enabled Then Exit Sub
            btnDimensionNext_Click(Nothing, EventArgs.Empty)
        ElseIf isCancelKey Then
            Call btnCancel_Click(Nothing, EventArgs.Empty)
            Exit Sub
        ElseIf isHelpKey Then
            Call btnShowHelp_Click(Nothing, EventArgs.Empty)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds TreeLevels between BeginUpdate and EndUpdate: one root node for the hierarchy, with
    ''' image 58, and one child node per level.
    ''' </summary>
    Private Sub InitializeLevels()
        Dim cnt As Integer
        Dim level As Level
        Dim levelNode As TreeNode
        Dim hierarchyNode As TreeNode

        TreeLevels.BeginUpdate()
        TreeLevels.Nodes.Clear()
        TreeLevels.ImageList = ImageList16
        Try
            hierarchyNode = New TreeNode(mvarHierarchy.Name, 58, 58)
            ' The tooltip is set only when the description is non-empty and differs from the name,
            ' so it never repeats the node text.
            If mvarHierarchy.Description <> "" AndAlso mvarHierarchy.Description <> mvarHierarchy.Name Then
                hierarchyNode.ToolTipText = mvarHierarchy.Description
            End If
            hierarchyNode.Tag = mvarHierarchy
            TreeLevels.Nodes.Add(hierarchyNode)
            If mvarHierarchy Is Nothing OrElse mvarHierarchy.Levels.Count <= 0 Then Exit Try
            For Each level In mvarHierarchy.Levels
                ' The level's IsNavigable value, converted with CInt, serves as both the normal
                ' and the selected image index.
                cnt = CInt(level.IsNavigable)
                ' Description is preferred as the node text; Name is used when Description is
                ' Nothing or empty.
                If (Not level.Description Is Nothing) AndAlso level.Description <> "" Then
                    levelNode = New TreeNode(level.Description, cnt, cnt)
                Else
                    levelNode = New TreeNode(level.Name, cnt, cnt)
                End If
                levelNode.Tag = level
                hierarchyNode.Nodes.Add(levelNode)
            Next
            ' The root is expanded and scrolled into view only when it received at least one level
            ' child.
            If hierarchyNode.Nodes.Count > 0 Then
                hierarchyNode.Expand()
                hierarchyNode.EnsureVisible()
            End If
        Catch ex As Exception

        End Try
        ' EndUpdate sits after the Try block, so the tree is released from update mode even when
        ' an exception was caught inside.
        TreeLevels.EndUpdate()
    End Sub

    ''' <summary>
    ''' Opens the member search on StartLevel and turns the chosen filter option into a member
    ''' query. i stays None unless the search reports DialogOk, so a cancelled search returns
    ''' Nothing.
    ''' </summary>
    Private Function SelectLevelMembers(ByRef StartLevel As Level) As Members
        Dim i As FilterOptionEnum
        Dim m As Integer
        Dim conditions As SearchConditions
        Dim advancedConditions As SearchConditions
        Dim result As Members

        i = FilterOptionEnum.FilterOptionEnumNone
        result = Nothing
        Using SearchForm As New DialogSearchMembersComplex(StartLevel, mvarCube, False)
            With SearchForm
                .ShowDialog(Me)
                If .DialogOk Then
                    i = .FilterOption
                End If
                m = .MemberSearchSelectedMemberUniqueName
                Select Case i
                    Case FilterOptionEnum.FilterOptionEnumNone
                    Case FilterOptionEnum.FilterOptionEnumAllMembers
                        result = StartLevel.Hierarchy.GetLevelMembers(StartLevel)
                    ' By value and by name share one path: the hierarchy is queried only when the
                    ' search returned at least one condition, and an empty or Nothing set leaves
                    ' result as Nothing.
                    Case FilterOptionEnum.FilterOptionEnumByValue, FilterOptionEnum.FilterOptionEnumByName
                        conditions = .MemberSearchConditions
                        If Not conditions Is Nothing AndAlso conditions.Count > 0 Then
                            result = StartLevel.Hierarchy.GetMembers(conditions)
                        End If
                    ' Advanced conditions follow the same rule: no conditions means no query and a
                    ' Nothing result.
                    Case FilterOptionEnum.FilterOptionEnumBySearchConditions
                        advancedConditions = .MemberSearchConditions
                        If Not advancedConditions Is Nothing AndAlso advancedConditions.Count > 0 Then
                            result = StartLevel.Hierarchy.GetMembers(advancedConditions)
                        End If
                End Select
            End With
        End Using
        Return result
    End Function

End Class
End Namespace
