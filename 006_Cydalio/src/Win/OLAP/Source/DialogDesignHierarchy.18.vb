' Handles a click on a function entry in a context menu of the hierarchy design dialog. The
' clicked item's text names the function. Its parent item's Tag holds the target: a hierarchy,
' level, member, range member or existing CVMember. After the user accepts a function in a
' FormFunctions dialog, the target is wrapped in a CVMember carrying the function name. That
' CVMember is either appended to listMembers as a new ListViewItem or written into the item held
' in mvarSelectedListMember.
Imports Cydalio.DBServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart.Extended
Imports Cydalio.Logic.Source
Imports Cydalio.Common.Utils
Imports Cydalio.Win.Controls
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source

    Partial Public Class DialogDesignHierarchy
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip

#Region "Default Events"

        ''' <summary>
        ''' Running a function by selecting an item.
        ''' </summary>
        Private Sub OnMenuRunSetFunction(ByVal MySender As System.Object, _
                                         ByVal e As System.EventArgs)
            Dim ListFunctions As Cydalio.OlapParser.ParserFunction
            Dim mnuItem As ToolStripMenuItem
            Dim newMember As CVMember
            Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy
            Dim newHier4 As ListViewItem
            Dim levelMember As CVMember
            Dim minilist4 As ListViewItem
            Dim DimenLevel As Level
            Dim newMember2 As CVMember
            Dim minilist As ListViewItem
            Dim memberItem As Member
            Dim rangeCVMember As CVMember
            Dim rangemember As CVRangeMember
            Dim minilist3 As ListViewItem
            Dim selectedMember As CVMember

            ' The sender must be a ToolStripMenuItem with non-empty text and a parent item whose
            ' Tag is set. The text picks the function and the parent's Tag picks the branch below.
            ' Any failed check exits without changes.
            If MySender Is Nothing Then Exit Sub
            If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub
            mnuItem = DirectCast(MySender, ToolStripMenuItem)
            If mnuItem Is Nothing Then Exit Sub
            If mnuItem.Text = "" Then Exit Sub
            If mnuItem.OwnerItem Is Nothing Then Exit Sub
            If mnuItem.OwnerItem.Tag Is Nothing Then Exit Sub
            ListFunctions = Nothing
            ' The menu text is passed to the dialog as the initial function, together with the
            ' current cube, hierarchy and pivot measures.
            Dim frmFunctions As New FormFunctions(Me.Cube, Me.Hierarchy, _
                                                  CType(Me.PivotEngine.PivotMeasures, PivotMeasures), _
                                                  mnuItem.Text, "", "")
            Try
                frmFunctions.ImageList = ImageList16
                frmFunctions.ShowDialog(Me)
                ' ListFunctions stays Nothing when the dialog is cancelled, so the Exit Sub below
                ' skips all changes. Finally still runs and disposes the dialog.
                If frmFunctions.IsAccepted Then
                    ListFunctions = CType(frmFunctions.SelectedFunction, Cydalio.OlapParser.ParserFunction)
                End If
                If ListFunctions Is Nothing Then Exit Sub

                ' GetType() Is GetType(...) matches the exact runtime type only. A subclass of
                ' these types falls through every branch, and at most one branch runs per click.
                If mnuItem.OwnerItem.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                    MyHierarchy = DirectCast(mnuItem.OwnerItem.Tag, Cydalio.Connectors.Olap.Hierarchy)
                    newMember = New CVMember(MyHierarchy)
                    newMember.FunctionName = ListFunctions.FunctionName
                    ' Each CVMember built here ends with MemberOption.All, whatever option its
                    ' constructor set, before it is stored in the item's Tag.
                    newMember.options = MemberOption.All
                    newHier4 = New ListViewItem
                    newHier4.ImageIndex = 58
                    ' The display text combines the target's unique name with the chosen function
                    ' expression. The CVMember in Tag keeps only the function name.
                    newHier4.Text = UtilsParser.FormatFunction(MyHierarchy.UniqueName, ",", ListFunctions.FunctionExpression)
                    newHier4.Tag = newMember
                    newHier4.Selected = True
                    Me.listMembers.Members.Add(newHier4)
                End If

                If mnuItem.OwnerItem.Tag.GetType() Is GetType(Level) Then
                    DimenLevel = DirectCast(mnuItem.OwnerItem.Tag, Level)
                    levelMember = New CVMember(DimenLevel)
                    levelMember.FunctionName = ListFunctions.FunctionName
                    levelMember.options = MemberOption.All
                    minilist4 = New ListViewItem
                    ' Level items take their image index from the level's type value, unlike the
                    ' fixed indexes used in the other branches.
                    minilist4.ImageIndex = CInt(DimenLevel.LevelType)
                    minilist4.Text = UtilsParser.FormatFunction(DimenLevel.UniqueName, ",", ListFunctions.FunctionExpression)
                    minilist4.Tag = levelMember
                    minilist4.Selected = True
                    Me.listMembers.Members.Add(minilist4)
                End If

                If mnuItem.OwnerItem.Tag.GetType() Is GetType(Member) Then
                    memberItem = DirectCast(mnuItem.OwnerItem.Tag, Member)
                    ' Level is copied from the source member explicitly after construction.
                    newMember2 = New CVMember(memberItem, MemberOption.ZeroValue)
                    newMember2.Level = memberItem.Level
                    newMember2.FunctionName = ListFunctions.FunctionName
                    newMember2.options = MemberOption.All
                    minilist = New ListViewItem
                    minilist.ImageIndex = 87
                    minilist.Text = UtilsParser.FormatFunction(newMember2.UniqueName, ",", ListFunctions.FunctionExpression)
                    minilist.Tag = newMember2
                    minilist.Selected = True
                    Me.listMembers.Members.Add(minilist)
                End If

                If mnuItem.OwnerItem.Tag.GetType() Is GetType(CVRangeMember) Then
                    rangemember = DirectCast(mnuItem.OwnerItem.Tag, CVRangeMember)
                    rangeCVMember = New CVMember(rangemember, MemberOption.ZeroValue)
                    rangeCVMember.Level = rangemember.Level
                    rangeCVMember.FunctionName = ListFunctions.FunctionName
                    rangeCVMember.options = MemberOption.All
                    ' The current selection is reused only while it still belongs to a ListView.
                    ' If the selection is missing or detached, a new item is appended instead, so
                    ' a range member always yields a visible entry.
                    If Me.mvarSelectedListMember IsNot Nothing AndAlso _
                       Me.mvarSelectedListMember.ListView IsNot Nothing Then
                        Me.mvarSelectedListMember.ImageIndex = 87
                        Me.mvarSelectedListMember.Text = UtilsParser.FormatFunction(rangeCVMember.UniqueName, ",", ListFunctions.FunctionExpression)
                        Me.mvarSelectedListMember.Tag = rangeCVMember
                        Me.mvarSelectedListMember.Selected = True
                    Else
                        minilist3 = New ListViewItem
                        minilist3.ImageIndex = 87
                        minilist3.Text = UtilsParser.FormatFunction(rangeCVMember.UniqueName, ",", ListFunctions.FunctionExpression)
                        minilist3.Tag = rangeCVMember
                        minilist3.Selected = True
                        Me.listMembers.Members.Add(minilist3)
                    End If
                End If

                ' Here an existing CVMember is changed in place through ApplyFunction. This
                ' happens only when a selection still inside a ListView exists; otherwise no
                ' change is made.
                If mnuItem.OwnerItem.Tag.GetType() Is GetType(CVMember) Then
                    selectedMember = DirectCast(mnuItem.OwnerItem.Tag, CVMember)
                    If Me.mvarSelectedListMember IsNot Nothing AndAlso _
                       Me.mvarSelectedListMember.ListView IsNot Nothing Then
                        selectedMember.ApplyFunction(ListFunctions.FunctionName)
                        Me.mvarSelectedListMember.ImageIndex = 87
                        Me.mvarSelectedListMember.Text = UtilsParser.FormatFunction(selectedMember.UniqueName, ",", ListFunctions.FunctionExpression)
                        Me.mvarSelectedListMember.Tag = selectedMember
                        Me.mvarSelectedListMember.Selected = True
                    End If
                End If
            Finally
                ' Runs on every exit from the Try block, including the early Exit Sub on cancel.
                If frmFunctions IsNot Nothing Then frmFunctions.Dispose()
            End Try
        End Sub

#End Region

    End Class

End Namespace
