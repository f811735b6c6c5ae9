' Collects the unique names of checked Member and CalculatedMember nodes from a filter-member tree
' into the mvarMdx field, walking the tree depth-first in node order. Names are joined with ",|",
' and whatever mvarMdx already holds is extended rather than replaced.
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions.Olap

Imports Cydalio.Common

Namespace Win.OLAP.Source


	Partial Public Class DialogSelectFilterMembers
		Inherits C1.Win.C1Ribbon.C1RibbonForm
		Implements Cydalio.Common.IColorSchema

#Region " Field Members "


#End Region

#Region " Private Methods "

		Private Sub CheckNodeSelected(ByVal MyNodes As System.Windows.Forms.TreeNodeCollection)

			Dim checkDummy As Boolean
			Dim checkBranch As Boolean
			Dim Node As System.Windows.Forms.TreeNode

			For Each Node In MyNodes

				' Unchecked or untagged nodes add nothing, but their children are still visited
				' below.
				checkBranch = (Node.Checked AndAlso Node.Tag IsNot Nothing)

				If checkBranch Then

					Dim selectedMember As Boolean
					Dim selectedCalculated As Boolean

					selectedMember = (Node.Tag.GetType Is GetType(Member))

					If selectedMember Then

						' A separator goes only between names, so two checked members A then B
						' give "A,|B".
						checkDummy = (mvarMdx <> String.Empty)

						If checkDummy Then

							mvarMdx = CType(mvarMdx & ",|", String)

						End If

						mvarMdx = CType(mvarMdx & CType(CType(Node.Tag, Member).UniqueName, String), String)

					Else

						' A Tag of any other type adds nothing.
						selectedCalculated = (Node.Tag.GetType Is GetType(CalculatedMember))

						If selectedCalculated Then

							checkDummy = (mvarMdx <> String.Empty)

							If checkDummy Then

								mvarMdx = CType(mvarMdx & ",|", String)

							End If

							mvarMdx = CType(mvarMdx & CType(CType(Node.Tag, CalculatedMember).UniqueName, String), String)

						End If

					End If

				End If

				checkDummy = (Node.GetNodeCount(False) > 0)

				If checkDummy Then

					' A branch whose only child is "_node_Dummy_" is not descended into, so that
					' placeholder is never read as a member.
					checkBranch = (Node.GetNodeCount(False) = 1 AndAlso Node.Nodes(0).Text = "_node_Dummy_")

					If Not checkBranch Then

						CheckNodeSelected(Node.Nodes)

					End If

				End If

			Next

		End Sub

#End Region

	End Class

End Namespace
