' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Cydalio.Connectors, Cydalio.Connectors.Olap, System.IO
Imports Cydalio.Olap.Data, C1.Win.C1Ribbon, System.Text
Imports Cydalio.Common, Cydalio.Win.Controls, System.Runtime.InteropServices
Imports Cydalio.BIAnalysis.Segmentation, Cydalio.Win.OLAP, Cydalio.Win.OLAP.Source, Cydalio.Win.Controls.Editors, Cydalio.Win.Controls.Gauge, Cydalio.Olap.BLL

Partial Public Class PivotTableWindow
    Inherits C1RibbonForm

#Region "Hierarchy Layout"

#Region "Update Hierarchy Menu for Axis"

    ''' <summary>
    ''' Builds the drop-down split button for one hierarchy on a pivot axis, grouping its items
    ''' under View, Design, Calculated, Calculated Set, Functions, Miscellaneous and Dimension
    ''' Positioning headings, depending on the hierarchy kind and the axis. MyPivotAxisIndex chooses
    ''' which parser supplies calculated members, sets and ordering: DataTree is treated like
    ''' ColumnTree, and PageTree gets no parser-driven items. MyCount only decides whether a row
    ''' hierarchy gets an Isolate item. When MyParserBuilder is Nothing, the Edit and Remove menus
    ''' stay empty and disabled and no positioning items appear.
    ''' </summary>
    Private Function GetRowColDimensionSplitButton(ByVal MyPivotHierarchy As PivotHierarchy, _
                                                   ByVal MyPivotAxisIndex As PivotAxisIndex, _
                                                   ByVal MyCount As Integer, _
                                                   ByVal MyParserBuilder As OlapParser.ParserBuilder) As RibbonSplitButton

        ' All locals are declared up front and some are reused. MyParserHierarchy is set by the
        ' calculated-member lookup, read again for calculated sets, and later overwritten as the
        ' loop variable of the positioning search.
        Dim MyLabel As RibbonLabel
        Dim MyCalculatedMembers As CalculatedMembers
        Dim MyLabelSet As RibbonLabel
        Dim MyCalculatedSets As CalculatedSets
        Dim MyName As String
        Dim MyCreateNewButton As CVRibbonButton
        Dim MyMenuEdit As RibbonMenu
        Dim MyButtonNewMember As CVRibbonButton
        Dim MyMenuEditMember As RibbonMenu
        Dim MyMenuDeleteMember As RibbonMenu
        Dim MyButtonOrganize As CVRibbonButton
        Dim MyParserHierarchy As OlapParser.ParserHierarchy
        Dim MyMenuDelete As RibbonMenu
        Dim MyRibbonSplitButton As RibbonSplitButton
        Dim MyRibbonRegionView As RibbonToggleGroup
        Dim MyRibbonButtonRegionViewSingle As RibbonToggleButton
        Dim MyRibbonButtonRegionViewPivot As RibbonToggleButton
        Dim MyRibbonButtonRegionViewHierarchy As RibbonToggleButton
        Dim MyCalculatedMember As CalculatedMember
        Dim MyButtonChildEdit As CVRibbonButton
        Dim MyButtonChildRemove As CVRibbonButton
        Dim MyCalculatedSet As CalculatedSet
        Dim MyButtonChildEditSet As CVRibbonButton
        Dim MyButtonChildRemoveSet As CVRibbonButton
        Dim MyButtonNewFunction As CVRibbonButton
        Dim MyCaption As RibbonLabel
        Dim MyButtonRemoveRow As CVRibbonButton
        Dim MyButtonIsolateRow As CVRibbonButton
        Dim MyButtonIsolateColumn As CVRibbonButton
        Dim MyButtonRemoveColumn As CVRibbonButton
        Dim MyCountReferences As Integer
        Dim MyTotalReferences As Integer
        Dim MyButtonMoveRightOnly As CVRibbonButton
        Dim MyButtonMoveLeft As CVRibbonButton
        Dim MyButtonMoveRight As CVRibbonButton
        Dim MyButtonMoveLeftOnly As CVRibbonButton
        Dim MyCountVisibleReferences As Integer
        Dim MyTotalVisibleReferences As Integer
        Dim MyButtonMoveDownOnly As CVRibbonButton
        Dim MyButtonMoveUp As CVRibbonButton
        Dim MyButtonMoveDown As CVRibbonButton
        Dim MyButtonMoveUpOnly As CVRibbonButton
        Dim MyCondition As Boolean

        MyRibbonSplitButton = New RibbonSplitButton

        ' The caption is the preferred button text; the two checks below supply fallbacks when it
        ' is null or empty.
        MyName = MyPivotHierarchy.Hierarchy.Caption

        MyButtonOrganize = New CVRibbonButton

        ' Clicking the main face of the split button runs the same handler as the Organize item in
        ' its menu.
        AddHandler MyRibbonSplitButton.Click, AddressOf OnMenuOrganizeHierarchy

        ' The split button and the Organize item carry the same Hierarchy object in Tag, so
        ' OnMenuOrganizeHierarchy receives an identical Tag from either source.
        MyRibbonSplitButton.Tag = MyPivotHierarchy.Hierarchy

        ' This is the Select Case True idiom: the first Case whose Boolean is True wins, so the
        ' order sets precedence. A measures hierarchy gets image 50 whatever its other flags, and
        ' a hierarchy flagged as both time and parent-child gets image 47.
        MyCondition = True

        Select Case MyCondition

            Case MyPivotHierarchy.Hierarchy.IsMeasures

                MyRibbonSplitButton.LargeImage = Me.ImageList32.Images(50)

            Case MyPivotHierarchy.Hierarchy.IsTime

                MyRibbonSplitButton.LargeImage = Me.ImageList32.Images(47)

            Case MyPivotHierarchy.Hierarchy.IsParentChild

                MyRibbonSplitButton.LargeImage = Me.ImageList32.Images(48)

            Case Else

                MyRibbonSplitButton.LargeImage = Me.ImageList32.Images(49)

        End Select

        ' The fallback order is caption, then the hierarchy's ToString, then the literal Unknown,
        ' so the text assigned below is never empty.
        If String.IsNullOrEmpty(MyName) Then
            MyName = MyPivotHierarchy.Hierarchy.ToString
        End If

        If String.IsNullOrEmpty(MyName) Then
            MyName = "Unknown"
        End If

        ' Captions longer than 20 characters are cut to their first 20 and followed by three dots.
        ' A 26-character caption becomes 20 characters plus the ellipsis, while a caption of
        ' exactly 20 is shown whole.
        If MyName.Length > 20 Then
            MyRibbonSplitButton.Text = MyName.Substring(0, Math.Min(20, MyName.Length)) & "..."
        Else
            MyRibbonSplitButton.Text = MyName
        End If

        ' Measures get no View section. Other hierarchies always get the View heading, but when
        ' they have no levels it is followed directly by the Design heading.
        If Not MyPivotHierarchy.Hierarchy.IsMeasures Then

            MyRibbonSplitButton.Items.Add(New RibbonLabel("View"))

            If MyPivotHierarchy.Levels.Count > 0 Then

                MyRibbonRegionView = New RibbonToggleGroup

                MyRibbonButtonRegionViewSingle = New RibbonToggleButton

                MyRibbonButtonRegionViewPivot = New RibbonToggleButton

                MyRibbonButtonRegionViewHierarchy = New RibbonToggleButton

                MyRibbonButtonRegionViewSingle.Text = "Members (Single Row/Column)"
                MyRibbonButtonRegionViewPivot.Text = "Pivot (Full Structure)"
                MyRibbonButtonRegionViewHierarchy.Text = "VisualTotals"

                ' Every view item carries the Hierarchy object, not the PivotHierarchy, in Tag;
                ' only the section labels further down carry the PivotHierarchy.
                MyRibbonButtonRegionViewSingle.Tag = MyPivotHierarchy.Hierarchy
                MyRibbonButtonRegionViewPivot.Tag = MyPivotHierarchy.Hierarchy
                MyRibbonButtonRegionViewHierarchy.Tag = MyPivotHierarchy.Hierarchy

                AddHandler MyRibbonButtonRegionViewSingle.Click, AddressOf OnMenuViewHierarchyMembers
                AddHandler MyRibbonButtonRegionViewPivot.Click, AddressOf OnMenuViewHierarchyPivot
                AddHandler MyRibbonButtonRegionViewHierarchy.Click, AddressOf OnMenuViewHierarchyVisualTotals

                ' Only the VisualTotals toggle gets an initial pressed state, copied from the
                ' pivot hierarchy; Single and Pivot are left in their default state here.
                MyRibbonButtonRegionViewHierarchy.Pressed = MyPivotHierarchy.VisualTotals

                ' Single and Pivot share the toggle group, while VisualTotals is added after a
                ' separator outside the group, so its pressed state does not depend on the other
                ' two.
                MyRibbonRegionView.Items.Add(MyRibbonButtonRegionViewSingle)
                MyRibbonRegionView.Items.Add(MyRibbonButtonRegionViewPivot)

                MyRibbonSplitButton.Items.Add(MyRibbonRegionView)
                MyRibbonSplitButton.Items.Add(New RibbonSeparator())
                MyRibbonSplitButton.Items.Add(MyRibbonButtonRegionViewHierarchy)

            End If

        End If

        MyRibbonSplitButton.Items.Add(New RibbonLabel("Design"))

        MyButtonOrganize.SmallImage = Me.ImageList16.Images(43)

        AddHandler MyButtonOrganize.Click, AddressOf OnMenuOrganizeHierarchy

        ' Measures and other hierarchies use the same organize handler and Tag; only the caption
        ' differs.
        If MyPivotHierarchy.Hierarchy.IsMeasures Then
            MyButtonOrganize.Text = "Organize Measures..."
        Else
            MyButtonOrganize.Text = "Organize Members..."
        End If

        MyButtonOrganize.Tag = MyPivotHierarchy.Hierarchy

        MyRibbonSplitButton.Items.Add(MyButtonOrganize)

        MyLabel = New RibbonLabel
        MyLabel.Text = "Calculated"
        MyLabel.Tag = MyPivotHierarchy

        MyRibbonSplitButton.Items.Add(MyLabel)

        MyButtonNewMember = New CVRibbonButton

        MyMenuEditMember = New RibbonMenu

        MyMenuDeleteMember = New RibbonMenu

        ' The image and the heading text depend on whether the hierarchy holds measures. The New
        ' button text is the same in both branches.
        If MyPivotHierarchy.Hierarchy.IsMeasures Then
            MyLabel.SmallImage = Me.ImageList16.Images(76)
            MyLabel.Text = "Calculated Measure"
            MyButtonNewMember.Text = "New..."
        Else
            MyLabel.SmallImage = Me.ImageList16.Images(82)
            MyLabel.Text = "Calculated Member"
            MyButtonNewMember.Text = "New..."
        End If

        MyMenuEditMember.Text = "Edit"
        MyMenuDeleteMember.Text = "Remove"

        ' Edit and Remove start disabled and are enabled again only after filling, so a hierarchy
        ' with no calculated members still shows both menus, greyed out.
        MyMenuEditMember.Enabled = False
        MyMenuDeleteMember.Enabled = False

        MyButtonNewMember.Tag = MyPivotHierarchy.Hierarchy

        AddHandler MyButtonNewMember.Click, AddressOf OnCreateCalculatedMember

        ' Both are reset so that the page axis, a Nothing builder, or a hierarchy the parser does
        ' not return all leave the menus empty.
        MyParserHierarchy = Nothing

        MyCalculatedMembers = Nothing

        If MyParserBuilder IsNot Nothing Then

            Select Case MyPivotAxisIndex

                ' Data and column axes both read the column parser. The lookup is keyed by the
                ' hierarchy's UniqueName, and the result is checked for Nothing before it is used.
                Case PivotAxisIndex.DataTree, PivotAxisIndex.ColumnTree

                    MyParserHierarchy = MyParserBuilder.ColumnParser.Hierarchies(MyPivotHierarchy.Hierarchy.UniqueName)

                    If MyParserHierarchy IsNot Nothing Then
                        MyCalculatedMembers = MyParserBuilder.ColumnParser.GetCalculatedMembers(MyParserHierarchy)
                    End If

                ' Page-axis hierarchies get no parser lookup, so their calculated member and set
                ' menus remain empty and disabled.
                Case PivotAxisIndex.PageTree

                Case PivotAxisIndex.RowTree

                    MyParserHierarchy = MyParserBuilder.RowParser.Hierarchies(MyPivotHierarchy.Hierarchy.UniqueName)

                    If MyParserHierarchy IsNot Nothing Then
                        MyCalculatedMembers = MyParserBuilder.RowParser.GetCalculatedMembers(MyParserHierarchy)
                    End If

            End Select

        End If

        If MyCalculatedMembers IsNot Nothing Then

            If MyCalculatedMembers.Count > 0 Then

                ' Each calculated member yields two buttons with the same caption, one under Edit
                ' and one under Remove. Both are tagged with the member object itself rather than
                ' the hierarchy.
                For Each MyCalculatedMember In MyCalculatedMembers

                    MyButtonChildEdit = New CVRibbonButton

                    MyButtonChildRemove = New CVRibbonButton

                    MyButtonChildEdit.Text = MyCalculatedMember.ToString
                    MyButtonChildRemove.Text = MyCalculatedMember.ToString

                    MyButtonChildEdit.Tag = MyCalculatedMember
                    MyButtonChildRemove.Tag = MyCalculatedMember

                    AddHandler MyButtonChildEdit.Click, AddressOf OnEditCalculatedMember
                    AddHandler MyButtonChildRemove.Click, AddressOf OnRemoveCalculatedMember

                    MyMenuEditMember.Items.Add(MyButtonChildEdit)
                    MyMenuDeleteMember.Items.Add(MyButtonChildRemove)

                Next MyCalculatedMember

            End If

        End If

        ' Worked example: with three calculated members, each menu holds three buttons and is
        ' enabled; with none, both stay disabled but are still added.
        MyMenuEditMember.Enabled = (MyMenuEditMember.Items.Count > 0)
        MyMenuDeleteMember.Enabled = (MyMenuDeleteMember.Items.Count > 0)

        MyRibbonSplitButton.Items.Add(MyButtonNewMember)
        MyRibbonSplitButton.Items.Add(MyMenuEditMember)
        MyRibbonSplitButton.Items.Add(MyMenuDeleteMember)

        MyLabelSet = New RibbonLabel
        MyLabelSet.Text = "Calculated Set"
        MyLabelSet.Tag = MyPivotHierarchy

        MyRibbonSplitButton.Items.Add(MyLabelSet)

        MyCreateNewButton = New CVRibbonButton

        MyMenuEdit = New RibbonMenu

        MyMenuDelete = New RibbonMenu

        MyCreateNewButton.Text = "New.."
        MyMenuEdit.Text = "Edit"
        MyMenuDelete.Text = "Remove"

        MyMenuEdit.Enabled = False
        MyMenuDelete.Enabled = False

        MyCreateNewButton.Tag = MyPivotHierarchy.Hierarchy

        AddHandler MyCreateNewButton.Click, AddressOf OnCreateCalculatedSet

        ' The calculated-set section follows the same pattern as the member section but does no
        ' lookup of its own.
        MyCalculatedSets = Nothing

        If MyParserBuilder IsNot Nothing Then

            Select Case MyPivotAxisIndex

                Case PivotAxisIndex.DataTree, PivotAxisIndex.ColumnTree

                    ' This reuses MyParserHierarchy from the member lookup above, so it must stay
                    ' after that lookup. Without that lookup the variable would still be Nothing
                    ' from its reset, and no sets would be found.
                    If MyParserHierarchy IsNot Nothing Then
                        MyCalculatedSets = MyParserBuilder.ColumnParser.GetCalculatedSets(MyParserHierarchy)
                    End If

                Case PivotAxisIndex.PageTree

                Case PivotAxisIndex.RowTree

                    If MyParserHierarchy IsNot Nothing Then
                        MyCalculatedSets = MyParserBuilder.RowParser.GetCalculatedSets(MyParserHierarchy)
                    End If

            End Select

        End If

        ' Each set gets a matching Edit and Remove button pair, tagged with the CalculatedSet
        ' object.
        If MyCalculatedSets IsNot Nothing Then

            If MyCalculatedSets.Count > 0 Then

                For Each MyCalculatedSet In MyCalculatedSets

                    MyButtonChildEditSet = New CVRibbonButton

                    MyButtonChildRemoveSet = New CVRibbonButton

                    MyButtonChildEditSet.Text = MyCalculatedSet.ToString
                    MyButtonChildRemoveSet.Text = MyCalculatedSet.ToString

                    MyButtonChildEditSet.Tag = MyCalculatedSet
                    MyButtonChildRemoveSet.Tag = MyCalculatedSet

                    AddHandler MyButtonChildEditSet.Click, AddressOf OnEditCalculatedSet
                    AddHandler MyButtonChildRemoveSet.Click, AddressOf OnRemoveCalculatedSet

                    MyMenuEdit.Items.Add(MyButtonChildEditSet)
                    MyMenuDelete.Items.Add(MyButtonChildRemoveSet)

                Next MyCalculatedSet

            End If

        End If

        MyMenuEdit.Enabled = (MyMenuEdit.Items.Count > 0)
        MyMenuDelete.Enabled = (MyMenuDelete.Items.Count > 0)

        MyRibbonSplitButton.Items.Add(MyCreateNewButton)
        MyRibbonSplitButton.Items.Add(MyMenuEdit)
        MyRibbonSplitButton.Items.Add(MyMenuDelete)

        ' Measures hierarchies get no Functions section. For other hierarchies the New button is
        ' tagged with the Hierarchy.
        If Not MyPivotHierarchy.Hierarchy.IsMeasures Then

            MyCaption = New RibbonLabel
            MyCaption.Text = "Functions"
            MyCaption.Tag = MyPivotHierarchy

            MyRibbonSplitButton.Items.Add(MyCaption)

            MyButtonNewFunction = New CVRibbonButton
            MyButtonNewFunction.Text = "New.."
            MyButtonNewFunction.Tag = MyPivotHierarchy.Hierarchy

            AddHandler MyButtonNewFunction.Click, AddressOf OnCreateHierarchyFunction

            MyRibbonSplitButton.Items.Add(MyButtonNewFunction)

        End If

        ' The data axis gets no Miscellaneous heading, and the Select below adds nothing for it
        ' either, because only the column and row cases add items.
        If MyPivotAxisIndex <> PivotAxisIndex.DataTree Then
            MyRibbonSplitButton.Items.Add(New RibbonLabel("Miscelleaneous"))
        End If

        ' Column hierarchies always get both Remove and Isolate. Row hierarchies always get Remove
        ' and get Isolate only when MyCount exceeds one. Page and data hierarchies get neither.
        ' Both axes share OnMenuRemoveHierarchy and OnMenuIsolateHierarchy, with the Hierarchy in
        ' Tag.
        Select Case MyPivotAxisIndex

            Case PivotAxisIndex.ColumnTree

                MyButtonRemoveColumn = New CVRibbonButton

                MyButtonIsolateColumn = New CVRibbonButton

                MyButtonRemoveColumn.SmallImage = Me.ImageList16.Images(7)
                AddHandler MyButtonRemoveColumn.Click, AddressOf OnMenuRemoveHierarchy
                MyButtonRemoveColumn.Text = "Remove"
                MyButtonRemoveColumn.Tag = MyPivotHierarchy.Hierarchy

                MyButtonIsolateColumn.SmallImage = Me.ImageList16.Images(51)
                AddHandler MyButtonIsolateColumn.Click, AddressOf OnMenuIsolateHierarchy
                MyButtonIsolateColumn.Text = "Isolate"
                MyButtonIsolateColumn.Tag = MyPivotHierarchy.Hierarchy

                MyRibbonSplitButton.Items.Add(MyButtonRemoveColumn)
                MyRibbonSplitButton.Items.Add(MyButtonIsolateColumn)

            Case PivotAxisIndex.RowTree

                MyButtonRemoveRow = New CVRibbonButton

                MyButtonRemoveRow.SmallImage = Me.ImageList16.Images(7)
                AddHandler MyButtonRemoveRow.Click, AddressOf OnMenuRemoveHierarchy
                MyButtonRemoveRow.Text = "Remove"
                MyButtonRemoveRow.Tag = MyPivotHierarchy.Hierarchy

                MyRibbonSplitButton.Items.Add(MyButtonRemoveRow)

                ' Example: with MyCount of 1 the row items end with Remove only; with 2 or more,
                ' Isolate follows it.
                If MyCount > 1 Then

                    MyButtonIsolateRow = New CVRibbonButton

                    MyButtonIsolateRow.SmallImage = Me.ImageList16.Images(51)
                    AddHandler MyButtonIsolateRow.Click, AddressOf OnMenuIsolateHierarchy
                    MyButtonIsolateRow.Text = "Isolate"
                    MyButtonIsolateRow.Tag = MyPivotHierarchy.Hierarchy

                    MyRibbonSplitButton.Items.Add(MyButtonIsolateRow)

                End If

        End Select

        ' Positioning items depend on the axis parser's hierarchy order, so they appear only when
        ' a builder exists and never for the page axis.
        If MyParserBuilder IsNot Nothing Then

            Select Case MyPivotAxisIndex

                Case PivotAxisIndex.DataTree, PivotAxisIndex.ColumnTree

                    MyParserHierarchy = MyParserBuilder.ColumnParser.Hierarchies(MyPivotHierarchy.Hierarchy.UniqueName)

                    If MyParserHierarchy IsNot Nothing Then
                        MyCalculatedMembers = MyParserBuilder.ColumnParser.GetCalculatedMembers(MyParserHierarchy)
                    End If

                    ' A lone hierarchy on the axis has nowhere to move, so the heading and buttons
                    ' are added only when the parser holds two or more.
                    If MyParserBuilder.ColumnParser.Hierarchies.Count > 1 Then

                        MyRibbonSplitButton.Items.Add(New RibbonLabel("Dimension Positioning"))

                        ' MyCountVisibleReferences becomes the 1-based position of this hierarchy
                        ' in the column parser's order. It starts at 1 and is incremented for each
                        ' entry before the match. The match compares each entry's UniqueName with
                        ' the pivot hierarchy's Fullname.
                        MyCountVisibleReferences = 1

                        MyTotalVisibleReferences = MyParserBuilder.ColumnParser.Hierarchies.Count

                        For Each MyParserHierarchy In MyParserBuilder.ColumnParser.Hierarchies

                            If String.Equals(MyParserHierarchy.Hierarchy.UniqueName, MyPivotHierarchy.Fullname) Then
                                Exit For
                            End If

                            MyCountVisibleReferences += 1

                        Next MyParserHierarchy

                        ' Trace with three column hierarchies: the first gives position 1 and only
                        ' Move Down. The second gives 2, strictly between 1 and 3, so Move Down
                        ' and Move Up. The third gives 3, equal to the total, so only Move Up. If
                        ' no entry matches, the position ends at 4 and no button is added after
                        ' the heading.
                        If MyCountVisibleReferences = 1 Then

                            MyButtonMoveDownOnly = New CVRibbonButton("Move Down")
                            MyButtonMoveDownOnly.Tag = MyPivotHierarchy.Hierarchy
                            AddHandler MyButtonMoveDownOnly.Click, AddressOf OnMenuHierarchyPositionBottomRight
                            MyRibbonSplitButton.Items.Add(MyButtonMoveDownOnly)

                        ElseIf MyCountVisibleReferences > 1 AndAlso MyCountVisibleReferences < MyTotalVisibleReferences Then

                            ' Down is wired to OnMenuHierarchyPositionBottomRight and Up to
                            ' OnMenuHierarchyPositionTopLeft. The row branch reuses the same two
                            ' handlers for Right and Left.
                            MyButtonMoveDown = New CVRibbonButton("Move Down")
                            MyButtonMoveUp = New CVRibbonButton("Move Up")
                            MyButtonMoveDown.Tag = MyPivotHierarchy.Hierarchy
                            MyButtonMoveUp.Tag = MyPivotHierarchy.Hierarchy
                            AddHandler MyButtonMoveDown.Click, AddressOf OnMenuHierarchyPositionBottomRight
                            AddHandler MyButtonMoveUp.Click, AddressOf OnMenuHierarchyPositionTopLeft
                            MyRibbonSplitButton.Items.Add(MyButtonMoveDown)
                            MyRibbonSplitButton.Items.Add(MyButtonMoveUp)

                        ElseIf MyCountVisibleReferences > 1 AndAlso MyCountVisibleReferences = MyTotalVisibleReferences Then

                            MyButtonMoveUpOnly = New CVRibbonButton("Move Up")
                            AddHandler MyButtonMoveUpOnly.Click, AddressOf OnMenuHierarchyPositionTopLeft
                            MyButtonMoveUpOnly.Tag = MyPivotHierarchy.Hierarchy
                            MyRibbonSplitButton.Items.Add(MyButtonMoveUpOnly)

                        End If

                    End If

                Case PivotAxisIndex.PageTree

                Case PivotAxisIndex.RowTree

                    ' The row branch repeats the column logic against the row parser with
                    ' horizontal captions: the first position gets Move Right, middle positions
                    ' get both buttons, and the last gets Move Left.
                    MyParserHierarchy = MyParserBuilder.RowParser.Hierarchies(MyPivotHierarchy.Hierarchy.UniqueName)

                    If MyParserHierarchy IsNot Nothing Then
                        MyCalculatedMembers = MyParserBuilder.RowParser.GetCalculatedMembers(MyParserHierarchy)
                    End If

                    If MyParserBuilder.RowParser.Hierarchies.Count > 1 Then

                        MyRibbonSplitButton.Items.Add(New RibbonLabel("Dimension Positioning"))

                        ' This is the same 1-based position count as in the column branch. With
                        ' exactly two row hierarchies the middle range is empty, so the first gets
                        ' only Move Right and the second only Move Left.
                        MyCountReferences = 1

                        MyTotalReferences = MyParserBuilder.RowParser.Hierarchies.Count

                        For Each MyParserHierarchy In MyParserBuilder.RowParser.Hierarchies

                            If String.Equals(MyParserHierarchy.Hierarchy.UniqueName, MyPivotHierarchy.Fullname) Then
                                Exit For
                            End If

                            MyCountReferences += 1

                        Next MyParserHierarchy

                        ' Position 1 can only move toward the bottom-right, which on the row axis
                        ' is labelled Right.
                        If MyCountReferences = 1 Then

                            MyButtonMoveRightOnly = New CVRibbonButton("Move Right")
                            MyButtonMoveRightOnly.Tag = MyPivotHierarchy.Hierarchy
                            AddHandler MyButtonMoveRightOnly.Click, AddressOf OnMenuHierarchyPositionBottomRight
                            MyRibbonSplitButton.Items.Add(MyButtonMoveRightOnly)

                        ElseIf MyCountReferences > 1 AndAlso MyCountReferences < MyTotalReferences Then

                            MyButtonMoveRight = New CVRibbonButton("Move Right")
                            MyButtonMoveLeft = New CVRibbonButton("Move Left")
                            MyButtonMoveRight.Tag = MyPivotHierarchy.Hierarchy
                            MyButtonMoveLeft.Tag = MyPivotHierarchy.Hierarchy
                            AddHandler MyButtonMoveRight.Click, AddressOf OnMenuHierarchyPositionBottomRight
                            AddHandler MyButtonMoveLeft.Click, AddressOf OnMenuHierarchyPositionTopLeft
                            MyRibbonSplitButton.Items.Add(MyButtonMoveRight)
                            MyRibbonSplitButton.Items.Add(MyButtonMoveLeft)

                        ElseIf MyCountReferences > 1 AndAlso MyCountReferences = MyTotalReferences Then

                            MyButtonMoveLeftOnly = New CVRibbonButton("Move Left")
                            AddHandler MyButtonMoveLeftOnly.Click, AddressOf OnMenuHierarchyPositionTopLeft
                            MyButtonMoveLeftOnly.Tag = MyPivotHierarchy.Hierarchy
                            MyRibbonSplitButton.Items.Add(MyButtonMoveLeftOnly)

                        End If

                    End If

            End Select

        End If

        ' The button is returned without being placed anywhere; adding it to a ribbon group is
        ' left to the caller, and each call builds a fresh button and handler set.
        Return MyRibbonSplitButton

    End Function

#End Region

#End Region

End Class
