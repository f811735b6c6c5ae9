' Adds filter entries to this report list from a context-menu command. The clicked menu item's Tag
' holds an OLAP member, level or hierarchy, and a modal search dialog collects filter conditions
' for it. The result becomes a checked list item whose Tag is either a CVMember carrying those
' conditions or the bare OLAP object. After the item is handled, the owner is asked to refresh its
' data.
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors.OLAP
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports Cydalio.Win.Controls.Editors

Partial Public Class DataOlapReport
	Inherits System.Windows.Forms.ListView
	Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Common.IImageList

#Region " Ribbon Controles "

#End Region

#Region " Menu Handlers "
	''' <summary>
	''' The sender must be a ToolStripMenuItem with a non-empty Tag, or the handler returns before
	''' anything happens, including the owner refresh. The Tag's exact runtime type picks one of
	''' three nearly identical branches, each built on DialogSearchMembersComplex.
	''' </summary>
	Private Sub OnMenuSearchMembers(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		If MySender Is Nothing Then Exit Sub
		Dim myMenu As ToolStripMenuItem
		' The test compares exact types, so a class derived from ToolStripMenuItem is rejected
		' here.
		If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then Exit Sub
		myMenu = CType(MySender, ToolStripMenuItem)
		If myMenu.Tag Is Nothing Then Exit Sub

		' Select Case True runs the first branch whose type test holds. A Tag of any other type,
		' or of a type derived from these three, matches none, and only the refresh at the end
		' runs.
		Select Case True
			Case myMenu.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
				Dim myMember As Cydalio.Connectors.Olap.Member = CType(myMenu.Tag, Cydalio.Connectors.Olap.Member)
				Using dlg As New DialogSearchMembersComplex(myMember, Me, False)
					' The option keeps the enum's zero value unless the dialog reports Accepted,
					' so a cancelled dialog does not pass on whatever option the user last picked.
					Dim myOption As Cydalio.Connectors.Olap.FilterOptionEnum = 0
					dlg.ShowDialog(Me)
					If dlg.Accepted Then myOption = dlg.FilterOptions
					Select Case myOption
						Case Cydalio.Connectors.Olap.FilterOptionEnum.Match
							Dim mySearchOptions As SearchConditions = CType(dlg.SearchOptions, SearchConditions)
							' With at least one condition, the member is wrapped in a CVMember
							' using SelfAndDescendants, and the conditions travel in the item's
							' Tag.
							If mySearchOptions IsNot Nothing AndAlso mySearchOptions.Count > 0 Then
								Dim mycvMember As New CVMember(myMember, Cydalio.Olap.Data.MemberOption.SelfAndDescendants)
								mycvMember.SearchConditions = mySearchOptions
								Dim myitem1 As New ListViewItem()
								myitem1.ImageIndex = 84
								myitem1.Text = myMember.Caption
								myitem1.Tag = mycvMember
								myitem1.Checked = True
								Me.Items.Add(myitem1)
							Else
								Dim mycvMember As New CVMember(myMember, Cydalio.Olap.Data.MemberOption.Self)
								Dim myitem2 As New ListViewItem()
								myitem2.ImageIndex = 84
								myitem2.Text = myMember.Caption
								' Without conditions, the Tag is the plain member rather than a
								' CVMember, so code reading Tags must handle both types.
								myitem2.Tag = myMember
								myitem2.Checked = True
								Me.Items.Add(myitem2)
							End If
						' For the partial-text options, an item is added only when conditions
						' exist. Empty or missing conditions add nothing.
						Case Cydalio.Connectors.Olap.FilterOptionEnum.BeginsWith, Cydalio.Connectors.Olap.FilterOptionEnum.EndsWith, Cydalio.Connectors.Olap.FilterOptionEnum.Contains
							Dim mySearchOptions As SearchConditions = CType(dlg.SearchOptions, SearchConditions)
							If mySearchOptions IsNot Nothing AndAlso mySearchOptions.Count > 0 Then
								Dim mycvMember As New CVMember(myMember, Cydalio.Olap.Data.MemberOption.SelfAndDescendants)
								mycvMember.SearchConditions = mySearchOptions
								Dim myitem1 As New ListViewItem()
								myitem1.ImageIndex = 84
								myitem1.Text = myMember.Caption
								myitem1.Tag = mycvMember
								myitem1.Checked = True
								Me.Items.Add(myitem1)
							End If
					End Select
				End Using

			Case myMenu.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
				Dim myLevel As Cydalio.Connectors.Olap.Level = CType(myMenu.Tag, Cydalio.Connectors.Olap.Level)
				Using dlg As New DialogSearchMembersComplex(myLevel, Me, False)
					Dim myOption As Cydalio.Connectors.Olap.FilterOptionEnum = 0
					dlg.ShowDialog(Me)
					If dlg.Accepted Then myOption = dlg.FilterOptions
					Select Case myOption
						Case Cydalio.Connectors.Olap.FilterOptionEnum.Match
							Dim mySearchOptions As SearchConditions = CType(dlg.SearchOptions, SearchConditions)
							If mySearchOptions IsNot Nothing AndAlso mySearchOptions.Count > 0 Then
								' Levels and hierarchies are wrapped in a CVMember built from the
								' object alone, without a member option.
								Dim cvtemp As New CVMember(myLevel)
								cvtemp.SearchConditions = mySearchOptions
								Dim myitem1 As New ListViewItem()
								myitem1.ImageIndex = 84
								myitem1.Text = myLevel.Caption
								myitem1.Tag = cvtemp
								myitem1.Checked = True
								Me.Items.Add(myitem1)
							Else
								Dim myitem2 As New ListViewItem()
								' An unfiltered level shows its hierarchy's image, while filtered
								' entries share one fixed image index.
								myitem2.ImageIndex = myLevel.Hierarchy.ImageIndex
								myitem2.Text = myLevel.Caption
								myitem2.Tag = myLevel
								myitem2.Checked = True
								Me.Items.Add(myitem2)
							End If
						Case Cydalio.Connectors.Olap.FilterOptionEnum.BeginsWith, Cydalio.Connectors.Olap.FilterOptionEnum.EndsWith, Cydalio.Connectors.Olap.FilterOptionEnum.Contains
							Dim mySearchOptions As SearchConditions = CType(dlg.SearchOptions, SearchConditions)
							If mySearchOptions IsNot Nothing AndAlso mySearchOptions.Count > 0 Then
								Dim cvtemp As New CVMember(myLevel)
								cvtemp.SearchConditions = mySearchOptions
								Dim myitem1 As New ListViewItem()
								myitem1.ImageIndex = 84
								myitem1.Text = myLevel.Caption
								myitem1.Tag = cvtemp
								myitem1.Checked = True
								Me.Items.Add(myitem1)
							End If
					End Select
				End Using

			Case myMenu.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
				Dim myHierarchy As Cydalio.Connectors.Olap.Hierarchy = CType(myMenu.Tag, Cydalio.Connectors.Olap.Hierarchy)
				Using dlg As New DialogSearchMembersComplex(myHierarchy, Me, False)
					Dim myOption As Cydalio.Connectors.Olap.FilterOptionEnum = 0
					dlg.ShowDialog(Me)
					If dlg.Accepted Then myOption = dlg.FilterOptions
					Select Case myOption
						Case Cydalio.Connectors.Olap.FilterOptionEnum.Match
							Dim mySearchOptions As SearchConditions = CType(dlg.SearchOptions, SearchConditions)
							If mySearchOptions IsNot Nothing AndAlso mySearchOptions.Count > 0 Then
								Dim cv As New CVMember(myHierarchy)
								cv.SearchConditions = mySearchOptions
								Dim myitem1 As New ListViewItem()
								myitem1.ImageIndex = 84
								myitem1.Text = myHierarchy.Caption
								myitem1.Tag = cv
								myitem1.Checked = True
								Me.Items.Add(myitem1)
							Else
								Dim myitem2 As New ListViewItem()
								' An unfiltered hierarchy uses its own fixed image index, unlike
								' the filtered image used elsewhere.
								myitem2.ImageIndex = 58
								myitem2.Text = myHierarchy.Caption
								myitem2.Tag = myHierarchy
								myitem2.Checked = True
								Me.Items.Add(myitem2)
							End If
						Case Cydalio.Connectors.Olap.FilterOptionEnum.BeginsWith, Cydalio.Connectors.Olap.FilterOptionEnum.EndsWith, Cydalio.Connectors.Olap.FilterOptionEnum.Contains
							Dim mySearchOptions As SearchConditions = CType(dlg.SearchOptions, SearchConditions)
							If mySearchOptions IsNot Nothing AndAlso mySearchOptions.Count > 0 Then
								Dim cv As New CVMember(myHierarchy)
								cv.SearchConditions = mySearchOptions
								Dim myitem1 As New ListViewItem()
								myitem1.ImageIndex = 84
								myitem1.Text = myHierarchy.Caption
								myitem1.Tag = cv
								myitem1.Checked = True
								Me.Items.Add(myitem1)
							End If
					End Select
				End Using
		End Select

		' This runs whenever the early checks passed, even if the dialog was cancelled or no item
		' was added. mvarOwner must be set by this point, or the call throws.
		mvarOwner.UpdateData(False)
	End Sub
#End Region

End Class
