' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Pivot
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports System.Drawing.Drawing2D
Imports C1.Win.C1SuperTooltip
Imports System.Security.Permissions
Imports Cydalio.Common.Localization
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing
Imports System.Security
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls.Dialogs

Namespace Win.OLAP
  Partial Public MustInherit Class PivotTable

' Moved out of PivotTable.9.vb: AddHierarchies and AddHierarchyGroups (private; nothing in the class calls them) read a Query
' the class does not hold and hierarchy origins (OLAP/Relational/Calculated) that exist nowhere.

    Private Sub AddHierarchies(ByVal MyMenu As ToolStripMenuItem)
      Dim MyDimension As Dimension
      Dim MyHier As Hierarchy
      Dim Item As ToolStripMenuItem
      Dim IconIndex As Integer

      ' Fills a dimension's menu item with one sub-item per hierarchy not yet in the query, each
      ' with its levels below it. A missing Tag leaves the menu untouched.
      If MyMenu Is Nothing Then Exit Sub
      If MyMenu.Tag Is Nothing Then Exit Sub
      'Avoid clicking on measure
      If Not MyMenu.Tag.GetType() Is GetType(Dimension) Then Exit Sub
      ' GetType compares exact types, so a Tag whose type only derives from Dimension is also
      ' turned away, and the conversion here cannot fail.
      MyDimension = CType(MyMenu.Tag, Dimension)

      ' A dimension without hierarchies gets its levels directly under its own item. The exception
      ' is the measure dimension, which gets nothing.
      If MyDimension.HasHierarchies Then
        For Each MyHier In MyDimension.Hierarchies
          ' Hierarchies the query already holds, matched by unique name, are left out so they are
          ' not offered twice.
          If Me.Query.Hierarchies.Find(MyHier.UniqueName) Is Nothing Then
            IconIndex = 57
            ' Origins other than the three listed keep the icon index set just above.
            Select Case MyHier.HierarchyOrigin
              Case HierarchyOriginEnum.OLAP
                IconIndex = 57
              Case HierarchyOriginEnum.Relational
                IconIndex = 55
              Case HierarchyOriginEnum.Calculated
                IconIndex = 56
            End Select
            Item = New ToolStripMenuItem(MyHier.Caption, Me.ImageList16.Images(IconIndex))
            ' The tooltip is set only for a non-empty description that differs from the caption.
            ' String.Equals compares ordinally, so a description differing only in letter case
            ' still counts as different.
            If Not String.IsNullOrEmpty(MyHier.Description) AndAlso Not String.Equals(MyHier.Description, MyHier.Caption) Then
              Item.ToolTipText = MyHier.Description
            End If
            Item.Tag = MyHier
            ' The hierarchy item is added even when AddLevels puts no levels under it.
            MyMenu.DropDownItems.Add(Item)
            AddLevels(Item)
          End If
        Next
      ElseIf Not MyDimension.IsMeasureDimension Then
        AddLevels(MyMenu)
      End If
    End Sub

    ''' <summary>
    ''' Lays out a dimension's hierarchies in two passes. First comes one item per group, holding
    ''' the group's hierarchies not yet in the query. Then the ungrouped hierarchies go directly on
    ''' the menu, each with its levels below.
    ''' </summary>
    Private Sub AddHierarchyGroups(ByVal MyMenu As ToolStripMenuItem)
      Dim Item As ToolStripMenuItem
      Dim Item2 As ToolStripMenuItem
      Dim MyDimension As Dimension
      Dim IconIndex As Integer

      If MyMenu Is Nothing Then Exit Sub
      If MyMenu.Tag Is Nothing Then Exit Sub
      'Avoid clicking on measure
      If Not MyMenu.Tag.GetType() Is GetType(Dimension) Then Exit Sub
      MyDimension = CType(MyMenu.Tag, Dimension)

      ' Any exception in either pass is caught and dropped, so the menu keeps whatever items were
      ' added before it.
      Try
        If MyDimension.HierarchyGroups IsNot Nothing AndAlso MyDimension.HierarchyGroups.Count > 0 Then
          For Each MyGroup As HierarchyGroup In MyDimension.HierarchyGroups
            ' The group item is only attached to the menu once its children are known, at the end
            ' of this iteration.
            Item = New ToolStripMenuItem(MyGroup.Caption, Me.ImageList16.Images(9))
            Item.Tag = MyGroup
            If MyGroup.Hierarchies.Count > 0 Then
              For Each MyHier As Hierarchy In MyGroup.Hierarchies
                If Me.Query.Hierarchies.Find(MyHier.UniqueName) Is Nothing Then
                  ' A hierarchy listed in the group is shown under it only when its
                  ' HierarchyGroupID equals the group's caption, compared case-sensitively.
                  If String.Equals(MyHier.HierarchyGroupID, MyGroup.Caption) Then
                    IconIndex = 57
                    Select Case MyHier.HierarchyOrigin
                      Case HierarchyOriginEnum.OLAP
                        IconIndex = 57
                      Case HierarchyOriginEnum.Relational
                        IconIndex = 55
                      Case HierarchyOriginEnum.Calculated
                        IconIndex = 56
                    End Select
                    Item2 = New ToolStripMenuItem(MyHier.Caption, Me.ImageList16.Images(IconIndex))
                    If Not String.IsNullOrEmpty(MyHier.Description) AndAlso Not String.Equals(MyHier.Description, MyHier.Caption) Then
                      Item2.ToolTipText = MyHier.Description
                    End If
                    Item2.Tag = MyHier
                    Item.DropDownItems.Add(Item2)
                    AddLevels(Item2)
                  End If
                End If
              Next
            End If
            ' A group left with no hierarchies, because all are in the query or none match its
            ' caption, is not shown.
            If Item.DropDownItems.Count > 0 Then MyMenu.DropDownItems.Add(Item)
          Next
        End If

        For Each MyHier As Hierarchy In MyDimension.Hierarchies
          If Me.Query.Hierarchies.Find(MyHier.UniqueName) Is Nothing Then
            ' Only hierarchies with no group are placed directly on the menu, so grouped ones are
            ' not listed twice.
            If MyHier.HierarchyGroup Is Nothing Then
              IconIndex = 57
              Select Case MyHier.HierarchyOrigin
                Case HierarchyOriginEnum.OLAP
                  IconIndex = 57
                Case HierarchyOriginEnum.Relational
                  IconIndex = 55
                Case HierarchyOriginEnum.Calculated
                  IconIndex = 56
              End Select
              Item = New ToolStripMenuItem(MyHier.Caption, Me.ImageList16.Images(IconIndex))
              If Not String.IsNullOrEmpty(MyHier.Description) AndAlso Not String.Equals(MyHier.Description, MyHier.Caption) Then
                Item.ToolTipText = MyHier.Description
              End If
              Item.Tag = MyHier
              MyMenu.DropDownItems.Add(Item)
              AddLevels(Item)
            End If
          End If
        Next

      Catch ex As Exception
      End Try
    End Sub

End Class
End Namespace
