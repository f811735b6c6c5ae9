' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data

Namespace Win.OLAP.Source
	Partial Public Class DialogSelectFilterMembers

' Moved out of DialogSelectFilterMembers.8.vb: the filter handler nothing wires, written for another designer of the dialog (TreeViewMembers as a member, btnApply, chkExclude, tvTree, FilterMdx) and another OLAP
' model (Level.Members/Cardinality, Member.Children/ChildrenCount/Connection, FilterOptionEnum.IsChildOf/DoesEqual/BeginsWith..., DialogSearchMembersComplex.IsFilterSet).

		''' <summary>
		''' Allow user to Search for Members and Place them in the Tree
		''' </summary>
		Private Sub OnFilterMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
            ' One handler serves btnCancel, btnFunctions and btnSearch, told apart with Select
            ' Case True and a reference comparison against the sender; a Nothing sender, or one
            ' matching none of them, does nothing.
            Dim MyFunction As ParserFunction
            Dim MyOLAPMember As Connectors.Olap.CVMember
            Dim MyMembersCollection As Members

            If MySender Is Nothing Then Exit Sub

            Select Case True
                ' Cancelled is set before Close, so it is already true while the form closes and
                ' stays true for the caller afterwards.
                Case MySender Is Me.btnCancel
                    Me.Cancelled = True
                    Me.Close()

                Case MySender Is Me.btnFunctions
                    ' MyFunction is reset on each click and filled only when FormFunctions reports
                    ' IsAccepted, so a declined dialog skips the whole query step.
                    MyFunction = Nothing

                    ' FormFunctions is shown modally over this dialog for the hierarchy's cube;
                    ' the Using block disposes it once SelectedFunction has been copied out.
                    Using MyFunctionModule As New FormFunctions(mvarHierarchy.Cube, Me.ColorSchema, Nothing, "", "", "")
                        MyFunctionModule.Icon = Me.Icon
                        MyFunctionModule.ShowDialog(Me)
                        If MyFunctionModule.IsAccepted Then
                            MyFunction = MyFunctionModule.SelectedFunction
                        End If
                    End Using

                    If Not MyFunction Is Nothing Then

                        ' The chosen function's Expression goes into a CVMember for the hierarchy
                        ' with MemberOption.Calculated, and the CVMember's Expression becomes the
                        ' set inside the braces; an empty expression ends the branch with the tree
                        ' unchanged.
                        MyOLAPMember = New Connectors.Olap.CVMember(mvarHierarchy)
                        MyOLAPMember.FunctionExpression = MyFunction.Expression
                        MyOLAPMember.MemberOption = MemberOption.Calculated

                        Dim MemberExpression As String = String.Empty
                        MemberExpression = MyOLAPMember.Expression

                        If Not String.IsNullOrEmpty(MemberExpression) Then

                            Dim MyMemberSql As String = ""

                            MyMemberSql = MyMemberSql & "SELECT|"

                            MyMemberSql = MyMemberSql & "{|"

                            MyMemberSql = MyMemberSql & MemberExpression

                            MyMemberSql = MyMemberSql & "}|"
                            MyMemberSql = MyMemberSql & "ON AXIS(0)|"

                            MyMemberSql = MyMemberSql & "FROM|"
                            MyMemberSql = MyMemberSql & "[" & mvarHierarchy.Cube.Name & "]"

                            ' The query has the same shape as in the search branch below: SELECT,
                            ' the set in braces, ON AXIS(0) and the bracketed cube name, each
                            ' followed by '|'. It then goes through FormatQuery before
                            ' Cube.Members runs it.
                            MyMemberSql = FormatQuery(MyMemberSql)

                            MyMembersCollection = mvarHierarchy.Cube.Members(mvarHierarchy, MyMemberSql)

                            ' The tree is cleared and refilled only when at least one member comes
                            ' back; Nothing or an empty result keeps the current nodes.
                            If Not MyMembersCollection Is Nothing AndAlso MyMembersCollection.Count > 0 Then

                                ' BeginUpdate and EndUpdate bracket the clear and the refill, so
                                ' the control is not repainted for each added node.
                                Me.tvMembers.BeginUpdate()
                                Me.tvMembers.Nodes.Clear()

                                Dim mynode As TreeNode
                                For Each mymember As Member In MyMembersCollection
                                    ' Members with an empty ParentUniqueName get image index 82
                                    ' and all others get 84, used as both the normal and the
                                    ' selected image.
                                    If mymember.ParentUniqueName = "" Then
                                        mynode = New TreeNode(mymember.Caption, 82, 82)
                                    Else
                                        mynode = New TreeNode(mymember.Caption, 84, 84)
                                    End If
                                    ' The Member is kept in Tag, which is what Initialise in this
                                    ' class reads back when it compares nodes by UniqueName.
                                    mynode.Tag = mymember

                                    Me.tvMembers.Nodes.Add(mynode)

                                    ' A single "_node_Dummy_" child is added when ChildCount is
                                    ' above zero, so the node can be expanded; the real children
                                    ' are not fetched here. ExtractMemberInfo treats a lone child
                                    ' with that text as not yet loaded.
                                    If mymember.ChildCount > 0 Then
                                        mynode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                    End If
                                Next

                                Me.tvMembers.EndUpdate()

                            End If
                        End If
                    End If

                Case MySender Is Me.btnSearch

                    ' The search dialog is built for the hierarchy; FilterOption is read from it
                    ' only when IsAccepted is true, and otherwise MyFilterOption keeps the value
                    ' it was declared with.
                    Using MySearchDialog As New DialogSearchMembersComplex(mvarHierarchy, Me.ColorSchema, False)
                        Dim MyFilterOption As FilterOptionEnum = Nothing

                        MySearchDialog.ShowDialog(Me)
                        If MySearchDialog.IsAccepted Then
                            MyFilterOption = MySearchDialog.FilterOption
                        End If

                        Select Case MyFilterOption
                            ' Only Equal, Contains, BeginsWith and EndsWith run a search; every
                            ' other option sets Cancelled and exits, leaving the tree untouched.
                            Case FilterOptionEnum.Equal, FilterOptionEnum.Contains, FilterOptionEnum.BeginsWith, FilterOptionEnum.EndsWith
                                Dim MyConditions As SearchConditions = MySearchDialog.SearchConditions

                                If Not MyConditions Is Nothing AndAlso MyConditions.Count > 0 Then

                                    ' Here the conditions go in through the SearchConditions
                                    ' property, and the CVMember's Expression is the set; an empty
                                    ' expression ends the branch without a query.
                                    Dim MySearchMember As New Connectors.Olap.CVMember(mvarHierarchy)
                                    MySearchMember.SearchConditions = MyConditions

                                    Dim MySearchExpression As String = MySearchMember.Expression

                                    If Not String.IsNullOrEmpty(MySearchExpression) Then

                                        Dim MySearchSql As String = ""

                                        MySearchSql = MySearchSql & "SELECT|"
                                        MySearchSql = MySearchSql & "{|"
                                        MySearchSql = MySearchSql & MySearchExpression
                                        MySearchSql = MySearchSql & "}|"
                                        MySearchSql = MySearchSql & "ON AXIS(0)|"
                                        MySearchSql = MySearchSql & "FROM|"
                                        MySearchSql = MySearchSql & "[" & mvarHierarchy.Cube.Name & "]"

                                        MySearchSql = FormatQuery(MySearchSql)

                                        Dim MySearchMembers As Members = mvarHierarchy.Cube.Members(mvarHierarchy, MySearchSql)

                                        ' The refill mirrors the functions branch, with the same
                                        ' images, Tag and dummy child, so both branches leave
                                        ' nodes that later code handles alike.
                                        If Not MySearchMembers Is Nothing AndAlso MySearchMembers.Count > 0 Then

                                            Me.tvMembers.BeginUpdate()
                                            Me.tvMembers.Nodes.Clear()

                                            Dim MySearchNode As TreeNode
                                            For Each MyFoundMember As Member In MySearchMembers
                                                If MyFoundMember.ParentUniqueName = "" Then
                                                    MySearchNode = New TreeNode(MyFoundMember.Caption, 82, 82)
                                                Else
                                                    MySearchNode = New TreeNode(MyFoundMember.Caption, 84, 84)
                                                End If
                                                MySearchNode.Tag = MyFoundMember

                                                Me.tvMembers.Nodes.Add(MySearchNode)

                                                If MyFoundMember.ChildCount > 0 Then
                                                    MySearchNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                                End If
                                            Next

                                            Me.tvMembers.EndUpdate()

                                        End If
                                    End If
                                Else
                                    ' Nothing or empty conditions from an accepted search count as
                                    ' a cancel, not as an empty result.
                                    Me.Cancelled = True
                                    Exit Sub
                                End If

                            Case Else
                                Me.Cancelled = True
                                Exit Sub
                        End Select
                    End Using

            End Select

        End Sub

End Class
End Namespace
