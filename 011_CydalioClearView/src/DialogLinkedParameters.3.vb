' Lets the user choose which parameters of the caller's current document are linked to one
' reference parameter. InitialiseControls stores that reference, builds a tree of sheets, panels
' and their query parameters, and fills the dependents list from the document's existing links.
' UpdateButtonStatus then enables Add, Delete and OK from the selected tree node, the selected
' list item and the list contents. It reads mvarReferenceParameter, which InitialiseControls sets.
' On OK the listed parameters are turned into LinkedParameter entries by name before the dialog
' closes.
Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source

Partial Public Class DialogLinkedParameters
    Inherits C1RibbonForm

    Private Sub UpdateButtonStatus()

		Dim mvarParameter As PivotParameter

		ButtonAdd.Enabled = False
		ButtonDelete.Enabled = False

		If mvarSelectedNode IsNot Nothing AndAlso mvarSelectedNode.Tag IsNot Nothing Then
			' Exact type comparison, so a subclass of PivotParameter in a Tag does not enable
			' either button.
			If mvarSelectedNode.Tag.GetType Is GetType(PivotParameter) Then
				mvarParameter = CType(mvarSelectedNode.Tag, PivotParameter)
				' The reference parameter cannot be linked to itself. Any other parameter can be
				' added only if ParameterAlreadyLinked does not report its name.
				If Not (mvarParameter.Name = mvarReferenceParameter.Name) Then
					ButtonAdd.Enabled = Not ParameterAlreadyLinked(mvarParameter.Name)
				End If
			End If
		End If

		If mvarSelectedList IsNot Nothing AndAlso mvarSelectedList.Tag IsNot Nothing Then
			If mvarSelectedList.Tag.GetType Is GetType(PivotParameter) Then
				ButtonDelete.Enabled = True
			End If
		End If

        ' OK needs at least one dependent, so an empty link set cannot be confirmed.
        ButtonOK.Enabled = lvDependents.Items.Count > 0

    End Sub

    Public Sub InitialiseControls(ByRef MyParameter As PivotParameter)

			Dim mvarDocument As IBaseDocument
			Dim mvarSheetNode As TreeNode
			Dim mvarNode2 As TreeNode
			Dim mvarSheet As CVReportSheet
			Dim mvarNode3 As TreeNode
			Dim mvarPanelNode As SmartPanelViewer
			Dim mvarPanel As SmartPanel
			Dim mvarPanelRootNode As TreeNode
			Dim mvarPanelType As Type
			Dim mvarDimensionNode As TreeNode
			Dim mvarParameter As PivotParameter
			Dim mvarLinkedParameter As LinkedParameter
			Dim mvarLinkedItem As LinkedParameter
			Dim mvarLinkedPivotParameter As PivotParameter

			' Returning here leaves mvarReferenceParameter and both controls as they were.
			If MyParameter Is Nothing Then Exit Sub

			mvarReferenceParameter = MyParameter

			' The caller's current document (the main window's documents are its docking tabs, not MDI children).
			mvarDocument = mvarCaller.CurrentDocument

			' The reference is already stored at this point, but the tree and list keep their
			' previous contents.
			If mvarDocument Is Nothing Then Exit Sub

		tvParameters.BeginUpdate()
		tvParameters.Nodes.Clear()

		Try

			' Image 9 marks structural nodes. Only parameter nodes carry a PivotParameter Tag,
			' which is what the buttons test for.
			mvarSheetNode = New TreeNode("Sheets", 9, 9)
			mvarSheetNode.Tag = mvarDocument.CVReportSheets

			For Each mvarSheet In mvarDocument.CVReportSheets

				mvarNode3 = New TreeNode(mvarSheet.Text, 9, 9)
				mvarNode2 = New TreeNode("Panels", 9, 9)

				If mvarSheet.MainPanel.SmartPanelGroups IsNot Nothing AndAlso mvarSheet.MainPanel.SmartPanelGroups.Count > 0 Then

					For Each mvarPanelNode In mvarSheet.MainPanel.SmartPanelGroups

						If mvarPanelNode.SmartPanels IsNot Nothing AndAlso mvarPanelNode.SmartPanels.Count > 0 Then

							For Each mvarPanel In mvarPanelNode.SmartPanels

								mvarPanelRootNode = New TreeNode(mvarPanel.ID.ToString(), 9, 9)

								If mvarPanel.Controls.Count > 0 Then

									' Only the panel's first control is examined. It counts as a
									' query when it implements the interface whose name matches
									' IQuery.
									mvarPanelType = mvarPanel.Controls.Item(0).GetType.GetInterface(GetType(IQuery).Name)

									If mvarPanelType IsNot Nothing AndAlso mvarPanelType.IsInterface Then

										If DirectCast(mvarPanel.Controls.Item(0), IQuery).PivotParameters.Count > 0 Then

											For Each mvarParameter In DirectCast(mvarPanel.Controls.Item(0), IQuery).PivotParameters

												mvarDimensionNode = New TreeNode(mvarParameter.Prompt)
												mvarDimensionNode.Tag = mvarParameter
												mvarDimensionNode.ImageIndex = 111
												mvarDimensionNode.SelectedImageIndex = 111

												mvarPanelRootNode.Nodes.Add(mvarDimensionNode)

												' The reference parameter is still listed, with a
												' suffix. UpdateButtonStatus is what stops it being
												' added.
												If mvarParameter.Name = MyParameter.Name Then _
												 mvarDimensionNode.Text = mvarParameter.Prompt & " (Reference)"

											Next

										End If
									End If

								End If

								' Empty branches are pruned at each level, so a sheet appears only
								' if some panel under it exposes parameters.
								If mvarPanelRootNode.Nodes.Count > 0 Then _
								 mvarNode2.Nodes.Add(mvarPanelRootNode)

							Next

						End If

					Next

				End If

				If mvarNode2.Nodes.Count > 0 Then _
				 mvarNode3.Nodes.Add(mvarNode2)

				If mvarNode3.Nodes.Count > 0 Then _
				 mvarSheetNode.Nodes.Add(mvarNode3)

			Next

			If mvarSheetNode.Nodes.Count > 0 Then _
			 tvParameters.Nodes.Add(mvarSheetNode)

			If tvParameters.Nodes.Count > 0 Then
				mvarSheetNode.ExpandAll()
				tvParameters.Focus()
			End If

		Catch ex As Exception

		End Try

		' Any exception while building is swallowed, leaving a partial tree, but EndUpdate still
		' runs.
		tvParameters.EndUpdate()

		lvDependents.BeginUpdate()
		lvDependents.Items.Clear()

		Try

			' Existing links are found by matching the reference parameter's Name against a
			' LinkedParameter's ID. Each linked ID that GetParameter cannot resolve is skipped.
			If mvarDocument.LinkedParameters.Count > 0 Then

				For Each mvarLinkedParameter In mvarDocument.LinkedParameters

					If MyParameter.Name = mvarLinkedParameter.ID Then

						If mvarLinkedParameter.LinkedParameters.Count > 0 Then

							For Each mvarLinkedItem In mvarLinkedParameter.LinkedParameters

								mvarLinkedPivotParameter = mvarDocument.GetParameter(mvarLinkedItem.ID)

								If mvarLinkedPivotParameter IsNot Nothing Then _
								 AddLinkedParameter(mvarLinkedPivotParameter)

							Next

						End If

					End If

				Next

			End If

		Catch ex As Exception

		End Try

		lvDependents.EndUpdate()

    End Sub


	Private Sub AddLinkedParameter(ByRef MyParameter As PivotParameter)

        Dim mvarListViewItem As ListViewItem

        ' Now add new ListItem here...
		mvarListViewItem = New ListViewItem()
		' Image 111 matches the parameter nodes in the tree, and the Tag lets OK and Delete
		' recover the PivotParameter.
		mvarListViewItem.ImageIndex = 111
		mvarListViewItem.Text = MyParameter.Prompt
		mvarListViewItem.Tag = MyParameter
		mvarListViewItem.Checked = True
		lvDependents.Items.Add(mvarListViewItem)

	End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mvarListViewItem As ListViewItem

		' The collection is rebuilt entirely from the list, so links whose items were deleted from
		' the list are dropped.
		LinkedParameters.Clear()

		Try

			If lvDependents.Items.Count > 0 Then

				For Each mvarListViewItem In lvDependents.Items

					If mvarListViewItem.Tag IsNot Nothing AndAlso mvarListViewItem.Tag.GetType Is GetType(PivotParameter) Then
						LinkedParameters.Add(New LinkedParameter(DirectCast(mvarListViewItem.Tag, PivotParameter).Name))
					End If

				Next

			End If

		Catch ex As Exception

		End Try

        CloseDialog()
        mvarDialogOk = True

    End Sub

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs)

        CloseDialog()
        mvarDialogOk = False

    End Sub

End Class
