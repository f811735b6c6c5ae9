' Fills the row-member tree for one OLAP hierarchy: a root node tagged with the hierarchy, plus
' one checked child node per member. When calculated members are supplied, any member whose unique
' name matches one gets a different icon and carries the calculated member as its Tag. The icons
' used depend on whether the hierarchy has more than one level.
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source

  Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Each call appends a new root and never clears the existing nodes. A Nothing hierarchy or
    ''' member collection throws inside the Try, which shows the message box and adds no root.
    ''' </summary>
    Public Sub InitialiseRowMembers(ByVal MyHierarchy As Connectors.Olap.Hierarchy, _
                                    ByVal MyMembers As Connectors.Olap.Members, _
                                    ByVal MyCalculatedMembers As Connectors.Olap.CalculatedMembers)

      Dim mySelectedNode As TreeNode
      Dim myChildNode As TreeNode
      Dim myParentNode As TreeNode

      ' Stays True only while the tree is being filled. The Catch below reports every error, so
      ' the reset after EndUpdate always runs.
      mvarFirstPass = True
      tvRowMembers.BeginUpdate()

      Try

        mySelectedNode = New TreeNode(MyHierarchy.Name)
        mySelectedNode.ImageIndex = 58
        mySelectedNode.SelectedImageIndex = 58
        mySelectedNode.Tag = MyHierarchy

        If MyHierarchy.Levels.Count > 1 Then

          ' The calculated-member lookup happens only when that collection is non-empty. After
          ' this, a child's Tag may hold either a Member or a calculated member, so code reading
          ' the Tag must allow for both.
          If Not MyCalculatedMembers Is Nothing AndAlso MyCalculatedMembers.Count > 0 Then
            For Each myMember As Connectors.Olap.Member In MyMembers
              myChildNode = mySelectedNode.Nodes.Add(myMember.Name)
              ' The tooltip shows the member's Name, and is set only when a Caption exists.
              If myMember.Caption IsNot Nothing Then
                myChildNode.ToolTipText = myMember.Name
              End If
              myChildNode.Tag = myMember
              myChildNode.ImageIndex = 77

              If Not MyCalculatedMembers(myMember.UniqueName) Is Nothing Then
                myChildNode.ImageIndex = 78
                myChildNode.Tag = MyCalculatedMembers(myMember.UniqueName)
              End If
              ' Every child starts checked, so all members begin as selected.
              myChildNode.Checked = True
            Next
          Else
            For Each myMember As Connectors.Olap.Member In MyMembers
              myParentNode = mySelectedNode.Nodes.Add(myMember.Name)
              If myMember.Caption IsNot Nothing Then
                myParentNode.ToolTipText = myMember.Name
              End If
              myParentNode.Tag = myMember
              myParentNode.ImageIndex = 77
              myParentNode.Checked = True
            Next
          End If

        Else
          ' The single-level branch has the same logic as the multi-level one; only the image
          ' indices differ, 82 and 84 instead of 77 and 78.
          If Not MyCalculatedMembers Is Nothing AndAlso MyCalculatedMembers.Count > 0 Then
            For Each myMember As Connectors.Olap.Member In MyMembers
              myParentNode = mySelectedNode.Nodes.Add(myMember.Name)
              If myMember.Caption IsNot Nothing Then
                myParentNode.ToolTipText = myMember.Name
              End If
              myParentNode.Tag = myMember
              myParentNode.ImageIndex = 82

              If Not MyCalculatedMembers(myMember.UniqueName) Is Nothing Then
                myParentNode.ImageIndex = 84
                myParentNode.Tag = MyCalculatedMembers(myMember.UniqueName)
              End If
              myParentNode.Checked = True
            Next
          Else
            For Each myMember As Connectors.Olap.Member In MyMembers
              myParentNode = mySelectedNode.Nodes.Add(myMember.Name)
              If myMember.Caption IsNot Nothing Then
                myParentNode.ToolTipText = myMember.Name
              End If
              myParentNode.Tag = myMember
              myParentNode.ImageIndex = 82
              myParentNode.Checked = True
            Next
          End If
        End If

        ' With no members, the root is still added, but unchecked and collapsed.
        If mySelectedNode.Nodes.Count > 0 Then
          mySelectedNode.Checked = True
          mySelectedNode.Expand()
        End If

        ' The root is attached only after all its children are built, so a failure part-way leaves
        ' the tree without a partial root.
        tvRowMembers.Nodes.Add(mySelectedNode)
      Catch ex As Exception
        System.Windows.Forms.MessageBox.Show(Me, ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
      End Try

      ' This sits outside the Try so that every BeginUpdate is matched, even after an error.
      tvRowMembers.EndUpdate()

      mvarFirstPass = False

    End Sub

  End Class

End Namespace
