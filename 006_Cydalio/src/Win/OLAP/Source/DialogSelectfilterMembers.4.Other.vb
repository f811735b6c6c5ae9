' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions.Olap
Imports Cydalio.Common

Namespace Win.OLAP.Source
	Partial Public Class DialogSelectFilterMembers

' Moved out of DialogSelectfilterMembers.4.vb: the member pickers and tree loaders, written for another designer of the dialog (TreeViewMembers as a member, btnApply, chkExclude, tvTree, FilterMdx) and another OLAP
' model (Level.Members/Cardinality, Member.Children/ChildrenCount/Connection, FilterOptionEnum.IsChildOf/DoesEqual/BeginsWith..., DialogSearchMembersComplex.IsFilterSet); DialogSelectFilterMembers.Gaps.vb loads the tree plainly
' over Cube.Members(Level) and Cube.Members(Member).

		Private Function SelectMemberMembers(ByRef StartMember As Member) As Members

			Dim ReturnValue As Members = Nothing
			' Only an accepted dialog overwrites this; otherwise it keeps the enum's zero value
			' when the Select Case below runs, and the result stays Nothing unless that value
			' matches a case.
			Dim FilterOption As FilterOptionEnum = Nothing
			Dim dlg As DialogSearchMembersComplex = New DialogSearchMembersComplex(StartMember, Me, False)

			Try

				ModeUtils.ShowDialogForm(dlg, Me)

				' Accepted, SearchOptions and SearchConditions are all read inside the Try,
				' because the Finally disposes the dialog once the branch is done.
				Dim ShowDialog As Boolean = dlg.Accepted

				If ShowDialog Then

					FilterOption = CType(dlg.SearchOptions, FilterOptionEnum)

				End If

				Select Case FilterOption

					' The like-style options and Custom both filter the start member's children
					' through GetLike with the same conditions; a Nothing or empty condition list
					' returns Nothing rather than all children.
					Case FilterOptionEnum._Like, FilterOptionEnum._NotLike
						Dim Conditions As SearchConditions = CType(dlg.SearchConditions, SearchConditions)
						If Conditions IsNot Nothing AndAlso Conditions.Count > 0 Then
							ReturnValue = StartMember.Children.GetLike(Conditions)
						End If

					Case FilterOptionEnum.Custom
						Dim Conditions As SearchConditions = CType(dlg.SearchConditions, SearchConditions)
						If Conditions IsNot Nothing AndAlso Conditions.Count > 0 Then
							ReturnValue = StartMember.Children.GetLike(Conditions)
						End If

					' This loads every child of the start member without filtering.
					Case FilterOptionEnum.All
						ReturnValue = StartMember.Children.All(StartMember)

				End Select

			Finally
				If Not (dlg Is Nothing) Then dlg.Dispose()
			End Try

			Return ReturnValue

		End Function

		''' <summary>
		''' Fills a level node with that level's members; it exits without work unless the node's
		''' tag has the exact runtime type Level, so a derived type also exits.
		''' </summary>
		Private Sub AddLevelMembers(ByRef MyTreeView As System.Windows.Forms.TreeView, ByVal ParentNode As System.Windows.Forms.TreeNode)

			Dim Level As Level = Nothing
			Dim Members As Members = Nothing
			Dim Member As Member
			Dim Node As System.Windows.Forms.TreeNode = Nothing
			Dim checkDummy As Boolean

			checkDummy = (ParentNode Is Nothing)
			If checkDummy Then Exit Sub

			checkDummy = (ParentNode.Tag Is Nothing)
			If checkDummy Then Exit Sub

			checkDummy = (Not ParentNode.Tag.GetType Is GetType(Level))
			If checkDummy Then Exit Sub

			Me.Cursor = Cursors.WaitCursor

			Level = CType(ParentNode.Tag, Level)

			' Large levels go through the picker instead of loading in full: with MaxMembers 1000,
			' a Cardinality of 1000 or more opens SelectLevelMembers, while 999 loads
			' Level.Members.All.
			checkDummy = (Level.Cardinality >= Level.Hierarchy.MaxMembers)

			If checkDummy Then
				Members = SelectLevelMembers(Level)
			Else
				Members = Level.Members.All(Level)
			End If

			MyTreeView.BeginUpdate()

			checkDummy = (Not Members Is Nothing AndAlso Members.Count > 0)

			If checkDummy Then

				For Each Member In Members

					' The node text is always Name; the caption only chooses the image and
					' selected-image index pair, one pair for an empty caption and another
					' otherwise.
					checkDummy = (Member.Caption = "")

					If checkDummy Then
						Node = New System.Windows.Forms.TreeNode(Member.Name, 82, 82)
					Else
						Node = New System.Windows.Forms.TreeNode(Member.Name, 84, 84)
					End If

					Node.Tag = Member
					ParentNode.Nodes.Add(Node)

					' A placeholder child gives members with Cardinality above zero an expand
					' glyph, so their own children can be loaded when the node is expanded.
					checkDummy = (Member.Cardinality > 0)
					If checkDummy Then Node.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))

				Next

			End If

			' GetNodeCount(False) counts direct children only; when nothing was added, for example
			' after a cancelled picker, a placeholder is put back so the node can be expanded
			' again.
			checkDummy = (ParentNode.GetNodeCount(False) = 0)
			If checkDummy Then ParentNode.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))

			MyTreeView.EndUpdate()

			Me.Cursor = Cursors.Default

		End Sub

		''' <summary>
		''' This does the same loading as AddLevelMembers for a node whose tag is exactly Member,
		''' reading that member's children.
		''' </summary>
		Private Sub AddMemberMembers(ByRef MyTreeView As System.Windows.Forms.TreeView, ByVal ParentNode As System.Windows.Forms.TreeNode)

			Dim Members As Members = Nothing
			Dim newMember As Member = Nothing
			Dim Member As Member
			Dim Index As Integer
			Dim Node As System.Windows.Forms.TreeNode
			Dim checkDummy As Boolean

			checkDummy = (ParentNode Is Nothing)
			If checkDummy Then Exit Sub

			checkDummy = (ParentNode.Tag Is Nothing)
			If checkDummy Then Exit Sub

			checkDummy = (Not ParentNode.Tag.GetType Is GetType(Member))
			If checkDummy Then Exit Sub

			Me.Cursor = Cursors.WaitCursor

			Member = CType(ParentNode.Tag, Member)

			checkDummy = (Member.Cardinality >= Member.Hierarchy.MaxMembers)

			If checkDummy Then

				' Index estimates the child count for the MaxMembers test: it starts at 1000, and
				' only when Cardinality equals 1000 is the real count fetched, with a zero count
				' falling back to 1000.
				Index = 1000

				checkDummy = (Member.Cardinality = 1000)

				If checkDummy Then

					Index = Member.Children.GetCount(Member.UniqueName)

					checkDummy = (Index = 0)
					If checkDummy Then Index = 1000

				End If

				' With MaxMembers 500, Cardinality 1000 and a fetched count of 300 gives 300 <
				' 500, so all children load, while Cardinality 2000 keeps Index 1000 and opens the
				' picker; with MaxMembers 1500, Cardinality 2000 passes the first test but Index
				' 1000 < 1500 loads all.
				checkDummy = (Index >= Member.Hierarchy.MaxMembers)

				If checkDummy Then
					Members = SelectMemberMembers(Member)
				Else
					Members = Member.Children.All(Member)
				End If

			Else

				Members = Member.Children.All(Member)

			End If

			MyTreeView.BeginUpdate()

			checkDummy = (Not Members Is Nothing AndAlso Members.Count > 0)

			If checkDummy Then

				For Each newMember In Members

					checkDummy = (newMember.Caption = "")

					If checkDummy Then
						Node = New System.Windows.Forms.TreeNode(newMember.Name, 82, 82)
					Else
						Node = New System.Windows.Forms.TreeNode(newMember.Name, 84, 84)
					End If

					Node.Tag = newMember
					ParentNode.Nodes.Add(Node)

					checkDummy = (newMember.Cardinality > 0)
					If checkDummy Then Node.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))

				Next

			End If

			checkDummy = (ParentNode.GetNodeCount(False) = 0)
			If checkDummy Then ParentNode.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))

			MyTreeView.EndUpdate()

			Me.Cursor = Cursors.Default

		End Sub

End Class
End Namespace
