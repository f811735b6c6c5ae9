Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source

Partial Public Class DialogLinkedParameters
    Inherits C1RibbonForm

    Private Sub UpdateButtonStatus()

		Dim mvarParameter As PivotParameter

		bButtonAdd.Enabled = False
		bButtonRemove.Enabled = False

		If mvarSelectedNode IsNot Nothing AndAlso mvarSelectedNode.Tag IsNot Nothing Then
			' The exact-type check means a Tag whose runtime type derives from PivotParameter does
			' not enable Add.
			If mvarSelectedNode.Tag.GetType Is GetType(PivotParameter) Then
				mvarParameter = CType(mvarSelectedNode.Tag, PivotParameter)
				' The reference parameter is matched by Name and can never be added as a link to
				' itself.
				If Not (mvarParameter.Name = mvarReferenceParameter.Name) Then
					bButtonAdd.Enabled = Not ParameterAlreadyLinked(mvarParameter.Name)
				End If
			End If
		End If

		If mvarSelectedList IsNot Nothing AndAlso mvarSelectedList.Tag IsNot Nothing Then
			If mvarSelectedList.Tag.GetType Is GetType(PivotParameter) Then
				bButtonRemove.Enabled = True
			End If
		End If

        ' OK stays disabled until the list holds at least one item.
        bButtonOk.Enabled = lvList.Items.Count > 0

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

			If MyParameter Is Nothing Then Exit Sub

			mvarReferenceParameter = MyParameter

			' With no active MDI child the cast yields Nothing and the dialog is left unpopulated.
			mvarDocument = CType(Me.Owner.ActiveMdiChild, IBaseDocument)

			If mvarDocument Is Nothing Then Exit Sub

		tParameters.BeginUpdate()
		tParameters.Nodes.Clear()

		Try

			mvarSheetNode = New TreeNode("Sheets", 9, 9)
			mvarSheetNode.Tag = mvarDocument.MySheets

			For Each mvarSheet In mvarDocument.MySheets

				mvarNode3 = New TreeNode(mvarSheet.mySheet, 9, 9)
				mvarNode2 = New TreeNode("Panels", 9, 9)

				If mvarSheet.MyPanelContainer.MySinglePanel IsNot Nothing AndAlso mvarSheet.MyPanelContainer.MySinglePanel.Count > 0 Then

					For Each mvarPanelNode In mvarSheet.MyPanelContainer.MySinglePanel

						If mvarPanelNode.SmartPanels IsNot Nothing AndAlso mvarPanelNode.SmartPanels.Count > 0 Then

							For Each mvarPanel In mvarPanelNode.SmartPanels

								mvarPanelRootNode = New TreeNode(mvarPanel.myID.ToString(), 9, 9)

								If mvarPanel.MyViewer.Count > 0 Then

									' Only the first viewer of each panel is asked for parameters,
									' and only if its type implements IQuery.
									mvarPanelType = mvarPanel.MyViewer.Item(0).GetType.GetInterface(GetType(IQuery).Name)

									If mvarPanelType IsNot Nothing AndAlso mvarPanelType.IsInterface Then

										If DirectCast(mvarPanel.MyViewer.Item(0), IQuery).MyParameters.Count > 0 Then

											For Each mvarParameter In DirectCast(mvarPanel.MyViewer.Item(0), IQuery).MyParameters

												mvarDimensionNode = New TreeNode(mvarParameter.DescriptionEx)
												mvarDimensionNode.Tag = mvarParameter
												mvarDimensionNode.ImageIndex = 111
												mvarDimensionNode.SelectedImageIndex = 111

												mvarPanelRootNode.Nodes.Add(mvarDimensionNode)

												' The reference is found by Name, so every panel
												' parameter sharing that name gets the suffix.
												If mvarParameter.Name = MyParameter.Name Then _
												 mvarDimensionNode.Text = mvarParameter.DescriptionEx & " (Reference)"

											Next

										End If
									End If

								End If

								' Empty panel, sheet and root nodes are dropped, so every branch
								' left in the tree ends in a parameter.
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
			 tParameters.Nodes.Add(mvarSheetNode)

			If tParameters.Nodes.Count > 0 Then
				mvarSheetNode.ExpandAll()
				tParameters.Focus()
			End If

		Catch ex As Exception

		End Try

		' EndUpdate sits after the Try so the tree redraws even if building it throws.
		tParameters.EndUpdate()

		lvList.BeginUpdate()
		lvList.Items.Clear()

		Try

			If mvarDocument.MyLinkedParameters.Count > 0 Then

				For Each mvarLinkedParameter In mvarDocument.MyLinkedParameters

					' Only the entry whose Name matches the reference is used; linked names that
					' GetParameter cannot resolve are skipped.
					If MyParameter.Name = mvarLinkedParameter.Name Then

						If mvarLinkedParameter.MyLinkedParameters.Count > 0 Then

							For Each mvarLinkedItem In mvarLinkedParameter.MyLinkedParameters

								mvarLinkedPivotParameter = CType(mvarDocument.GetParameter(mvarLinkedItem.Name), PivotParameter)

								If mvarLinkedPivotParameter IsNot Nothing Then _
								 AddLinkedParameter(mvarLinkedPivotParameter)

							Next

						End If

					End If

				Next

			End If

		Catch ex As Exception

		End Try

		lvList.EndUpdate()

    End Sub


	Private Sub AddLinkedParameter(ByRef MyParameter As PivotParameter)

        Dim mvarListViewItem As ListViewItem

        ' Now add new ListItem here...
		mvarListViewItem = New ListViewItem()
		mvarListViewItem.ImageIndex = 111
		mvarListViewItem.Text = MyParameter.DescriptionEx
		mvarListViewItem.Tag = MyParameter
		mvarListViewItem.Checked = True
		lvList.Items.Add(mvarListViewItem)

	End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mvarListViewItem As ListViewItem

		' Clearing first means the result holds only what is listed now, rebuilt as new
		' LinkedParameter objects by Name.
		mySelectedLinkedParameters.Clear()

		Try

			If lvList.Items.Count > 0 Then

				' Every listed item is collected, whether checked or not.
				For Each mvarListViewItem In lvList.Items

					If mvarListViewItem.Tag IsNot Nothing AndAlso mvarListViewItem.Tag.GetType Is GetType(PivotParameter) Then
						mySelectedLinkedParameters.Add(New LinkedParameter(DirectCast(mvarListViewItem.Tag, PivotParameter).Name))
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
