' These handlers drive the dimension tree's search-and-add menu and its focus loss. Leaving the
' dimension source hides the selected-members list. A search menu item whose Tag holds a Member,
' Level or Hierarchy opens a modal search dialog for that object. The outcome is turned either
' into a CVMember that carries the search conditions or into the bare Level/Hierarchy. It is then
' raised as a property-changed event whose kind (rows, columns, editor or subcube) is chosen by
' which parent menu owns the clicked item.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common

Partial Public Class DimOlapReport
    Inherits CubeObjectsSource


#Region "Dimension Layer Events Region"


    Private Sub PrepareKPIMenus(ByRef MyKPI As KPI)
        Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When focus leaves the dimension source, the selected-members popup is hidden, but only if
    ''' that list has been created.
    ''' </summary>
    Protected Overrides Sub OnDimensionSourceLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        If MySelectedMembers IsNot Nothing Then
            MySelectedMembers.HideMembersList(Me)
        End If
    End Sub

    ''' <summary>
    ''' Runs when a search menu item is clicked and only raises an event when the dialog was
    ''' accepted and produced something to add.
    ''' </summary>
    Private Sub OnMenuSearchMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Return

        ' The comparison is on the exact runtime type, so a class derived from ToolStripMenuItem
        ' is rejected here as well.
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Return

        Dim MySelectedMenu As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)

        ' Ensure has a tag
        If MySelectedMenu.Tag Is Nothing Then Return

        ' At most one of these is used: MyDimension wraps search conditions, while
        ' MyDimensionObject passes a bare Level or Hierarchy; MyDimension wins if both were
        ' somehow set.
        Dim MyDimension As CVMember = Nothing
        Dim MyDimensionObject As Object = Nothing

        ' Branches on the Tag's exact type; a Tag of any other type, including a subclass of
        ' Member, Level or Hierarchy, leaves both results empty and nothing is raised.
        Select Case True
            Case MySelectedMenu.Tag.GetType Is GetType(Member)
                Dim MyMember As Member = CType(MySelectedMenu.Tag, Member)
                Dim MySearchState As New DialogSearchMembersComplex(MyMember, CurrentCubeObjectsSource, False)
                Try
                    ' Nothing gives the enum's zero value, so a cancelled dialog leaves it at 0,
                    ' no Case below matches, and no result is built.
                    Dim MyFilterOption As FilterOptionEnum = Nothing
                    MySearchState.ShowDialog(Me)
                    If MySearchState.SearchAccepted Then
                        MyFilterOption = MySearchState.MultipleConditionsOption
                    End If

                    ' Option 1 always yields something to add; options 2, 3 and 4 only do so when
                    ' at least one condition was entered.
                    Select Case MyFilterOption
                        Case 1
                            Dim MyConditions As SearchConditions = MySearchState.MySearchConditions
                            If MyConditions IsNot Nothing AndAlso MyConditions.Count > 0 Then
                                MyDimension = New CVMember(MyMember, MemberOption.SearchResult)
                                MyDimension.SearchConditions = MyConditions
                            Else
                                MyDimension = New CVMember(MyMember, MemberOption.Self)
                            End If
                        Case 2, 3, 4
                            Dim MyConditions As SearchConditions = MySearchState.MySearchConditions
                            If MyConditions IsNot Nothing AndAlso MyConditions.Count > 0 Then
                                MyDimension = New CVMember(MyMember, MemberOption.SearchResult)
                                MyDimension.SearchConditions = MyConditions
                            End If
                    End Select
                Finally
                    ' Disposing in Finally releases the dialog even when ShowDialog or the result
                    ' handling throws.
                    If MySearchState IsNot Nothing Then
                        MySearchState.Dispose()
                    End If
                End Try

            Case MySelectedMenu.Tag.GetType Is GetType(Level)
                Dim MyLevel As Level = CType(MySelectedMenu.Tag, Level)
                Dim MySearchState As New DialogSearchMembersComplex(MyLevel, CurrentCubeObjectsSource, False)
                Try
                    Dim MyFilterOption As FilterOptionEnum = Nothing
                    MySearchState.ShowDialog(Me)
                    If MySearchState.SearchAccepted Then
                        MyFilterOption = MySearchState.MultipleConditionsOption
                    End If

                    Select Case MyFilterOption
                        Case 1
                            Dim MyConditions As SearchConditions = MySearchState.MySearchConditions
                            If MyConditions IsNot Nothing AndAlso MyConditions.Count > 0 Then
                                ' Unlike the Member branch, the Level is wrapped without a
                                ' MemberOption.
                                MyDimension = New CVMember(MyLevel)
                                MyDimension.SearchConditions = MyConditions
                            Else
                                ' With option 1 and no conditions, the Level itself is forwarded
                                ' rather than a CVMember.
                                MyDimensionObject = MyLevel
                            End If
                        Case 2, 3, 4
                            Dim MyConditions As SearchConditions = MySearchState.MySearchConditions
                            If MyConditions IsNot Nothing AndAlso MyConditions.Count > 0 Then
                                MyDimension = New CVMember(MyLevel)
                                MyDimension.SearchConditions = MyConditions
                            End If
                    End Select
                Finally
                    If MySearchState IsNot Nothing Then
                        MySearchState.Dispose()
                    End If
                End Try

            Case MySelectedMenu.Tag.GetType Is GetType(Hierarchy)
                Dim MyHierarchy As Hierarchy = CType(MySelectedMenu.Tag, Hierarchy)
                Dim MySearchState As New DialogSearchMembersComplex(MyHierarchy, CurrentCubeObjectsSource, False)
                Try
                    Dim MyFilterOption As FilterOptionEnum = Nothing
                    MySearchState.ShowDialog(Me)
                    If MySearchState.SearchAccepted Then
                        MyFilterOption = MySearchState.MultipleConditionsOption
                    End If

                    Select Case MyFilterOption
                        Case 1
                            Dim MyConditions As SearchConditions = MySearchState.MySearchConditions
                            If MyConditions IsNot Nothing AndAlso MyConditions.Count > 0 Then
                                MyDimension = New CVMember(MyHierarchy)
                                MyDimension.SearchConditions = MyConditions
                            Else
                                ' Same fallback as for Level: the Hierarchy object is forwarded
                                ' unwrapped.
                                MyDimensionObject = MyHierarchy
                            End If
                        Case 2, 3, 4
                            Dim MyConditions As SearchConditions = MySearchState.MySearchConditions
                            If MyConditions IsNot Nothing AndAlso MyConditions.Count > 0 Then
                                MyDimension = New CVMember(MyHierarchy)
                                MyDimension.SearchConditions = MyConditions
                            End If
                    End Select
                Finally
                    If MySearchState IsNot Nothing Then
                        MySearchState.Dispose()
                    End If
                End Try
        End Select

        ' The event kind comes from the clicked item's parent menu, compared by reference; for
        ' example, an item under MenuAddToColumns raises AddToColumns.
        If MyDimension IsNot Nothing Then
            ' A top-level item with no owner, or one whose owner is none of the four add menus,
            ' raises nothing, and the built result is dropped.
            If MySelectedMenu.OwnerItem IsNot Nothing Then
                Select Case True
                    Case MySelectedMenu.OwnerItem Is MenuAddToRows
                        OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToRows, CObj(MyDimension))
                    Case MySelectedMenu.OwnerItem Is MenuAddToColumns
                        OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToColumns, CObj(MyDimension))
                    Case MySelectedMenu.OwnerItem Is MenuAddToEditor
                        OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToEditor, CObj(MyDimension))
                    Case MySelectedMenu.OwnerItem Is MenuAddToSubcube
                        OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToSubcube, CObj(MyDimension))
                End Select
            End If
        ElseIf MyDimensionObject IsNot Nothing Then
            ' This mirrors the routing above but passes the raw Level or Hierarchy as the event
            ' value.
            If MySelectedMenu.OwnerItem IsNot Nothing Then
                Select Case True
                    Case MySelectedMenu.OwnerItem Is MenuAddToRows
                        OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToRows, MyDimensionObject)
                    Case MySelectedMenu.OwnerItem Is MenuAddToColumns
                        OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToColumns, MyDimensionObject)
                    Case MySelectedMenu.OwnerItem Is MenuAddToEditor
                        OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToEditor, MyDimensionObject)
                    Case MySelectedMenu.OwnerItem Is MenuAddToSubcube
                        OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToSubcube, MyDimensionObject)
                End Select
            End If
        End If

    End Sub

#End Region


End Class
