' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors.EditorStore
Imports Cydalio.Win.OLAP.Utils
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors
Imports Cydalio.Common.Constants
Imports Cydalio.OLAPServer
Imports Cydalio.Common
Imports Cydalio.Win.OLAP

Namespace Win.OLAP.Source
Partial Public Class DialogParameterCurrentValue

' Moved out of DialogParameterCurrentValue.4.vb: InitialiseControlState; nothing calls or wires them; written for another designer of the dialog (TreeCurrentValue, ComboCurrentValueType, ValueDynamicListMember,
' lvSelectedMembers, ParameterItem...) and another OLAP model (Cube.GetChildren/GetDescendants, Level.LevelNumber, FilterOptionEnum.Complex...).

    ''' <summary>
    ''' Rebuilds every control from the Last* fields and ParameterSelectedLevel. The order matters:
    ''' the level is found, members are loaded and filtered, then check states are restored.
    ''' </summary>
    Public Sub InitialiseControlState()


        ' Both radios start disabled. Only the one matching LastParameterMode is enabled below, so
        ' the user cannot switch mode here, and any other mode leaves both disabled.
        Me.RadioSingleMember.Enabled = False
        Me.RadioMemberRange.Enabled = False

        Select Case LastParameterMode
            Case PivotParameterItemModeEnum.SingleMember
                Me.RadioSingleMember.Enabled = True
                Me.RadioMemberRange.Enabled = False

            Case PivotParameterItemModeEnum.MemberRange

                Me.RadioSingleMember.Enabled = False
                Me.RadioMemberRange.Enabled = True
        End Select

        ' This is cleared before the members are loaded and set back to LastfilterString after
        ' filtering.
        Me.TextFilterString.Text = String.Empty


        Select Case LastParameterMode
            Case PivotParameterItemModeEnum.SingleMember
                Me.RadioSingleMember.Checked = True


            Case PivotParameterItemModeEnum.MemberRange
                Me.RadioMemberRange.Checked = True
        End Select

        ' A predefined parameter that does not come from a custom hierarchy stores the members it
        ' leaves out. For it, check states are inverted below.
        Dim bln_IsExcluded As Boolean =
        (LastHierarchy IsNot Nothing _
        AndAlso LastHierarchy.MetaCategory = MetaCategoryEnum.PredefinedParameter _
        AndAlso LastHierarchy.Origin <> HierarchyOriginEnum.CustomHierarchy)


        Me.ListLevels.Items.Clear()
        If LastCube IsNot Nothing Then
            'Check to see if this dimension has properties defined.
            Dim bln_dimhasproperties As Boolean = False
            '*************
            'Add a user defined level first if we are dealing wih a custom hierarchy
            If LastHierarchy IsNot Nothing AndAlso LastHierarchy.Origin = HierarchyOriginEnum.CustomHierarchy Then
                'Find the dimension
                Dim objDim As Connectors.Olap.Dimension = Nothing
                ' The loop does not exit early, so the last dimension whose hierarchies contain
                ' LastHierarchy is the one kept.
                For Each objDimension In LastDimensionList
                    If objDimension.Hierarchies.Contains(LastHierarchy) Then
                        objDim = objDimension
                    End If

                Next

                Dim objItem As ListViewItem
                objItem = New ListViewItem
                objItem.ImageIndex = IconList16.UserDefinedLevel
                objItem.Text = objDim.Name
                ' The Tag holds the Dimension, not a Level. The selection step below relies on
                ' this to leave that entry unselected.
                objItem.Tag = objDim
                Me.ListLevels.Items.Add(objItem)

            End If

            '*************

            Dim objCube As Cube = LastCube
            Dim objHier As Hierarchy
            ' Every hierarchy of every dimension is searched. The Exit For below leaves only the
            ' level loop.
            For Each objDim As Connectors.Olap.Dimension In objCube.Dimensions
                For Each objHier In objDim.Hierarchies
                    If objHier.Levels.Count > 0 Then

                        For Each objLevel As Connectors.Olap.Level In objHier.Levels

                            ' A level is matched only by BaseFullName. ListLevelItem is not reset
                            ' here, so if no level matches, it keeps its earlier value.
                            Dim bln_IsLevelSelected As Boolean _
                            = (objLevel.BaseFullName = ParameterSelectedLevel)


                            If bln_IsLevelSelected = True Then

                                bln_dimhasproperties = objDim.HasProperties

                                ListLevelItem = objLevel
                                Exit For
                            End If

                        Next

                        If LastHierarchy IsNot Nothing _
                                AndAlso bln_dimhasproperties = False AndAlso LastHierarchyName = objHier.Name Then
                            bln_dimhasproperties = objDim.HasProperties
                        End If
                    End If
                Next
            Next

        End If


        ' The found level is listed only when no custom-hierarchy dimension entry was added above.
        If Me.ListLevels.Items.Count = 0 AndAlso ListLevelItem IsNot Nothing Then
            Dim objitem As ListViewItem = New ListViewItem()
            'Field this level in the list.
            objitem.ImageIndex = IconList16.Level

            objitem.Text = ListLevelItem.Name

            objitem.Tag = ListLevelItem

            Me.ListLevels.Items.Add(objitem)
        End If


        'Select the selected level in the list of levels
        If Me.ListLevels.Items IsNot Nothing _
        AndAlso Me.ListLevels.Items.Count > 0 Then

            ' The first entry is selected only when it is a level, never the dimension entry of a
            ' custom hierarchy.
            If Me.ListLevels.Items.Count > 0 AndAlso
                ListLevelItem IsNot Nothing AndAlso
                (Me.ListLevels.Items(0).Tag Is Nothing OrElse
                TypeOf Me.ListLevels.Items(0).Tag IsNot Cydalio.Connectors.Olap.Dimension) Then

                If ListLevelItem IsNot Nothing Then
                    Me.ListLevels.Items(0).Selected = True

                End If

            End If

        End If


        ' ParameterSelectedLevel is normalised to the matched level's BaseFullName before the
        ' members are loaded.
        If ListLevelItem IsNot Nothing Then
            'Set the base name
            ParameterSelectedLevel = ListLevelItem.BaseFullName


            'Field members 
            FieldAllMembers()
        End If

        ' An empty filter keeps the full member list from FieldAllMembers.
        If LastfilterString <> String.Empty Then
            FieldFilteredMembers(LastfilterString)
        End If

        Me.TextFilterString.Text = LastfilterString

        If ListFilteredMembers IsNot Nothing _
        AndAlso ListFilteredMembers.Items IsNot Nothing _
        AndAlso ListFilteredMembers.Items.Count > 0 Then

            'Select members in the Filtered member list
            If Me.LastParameterMode = PivotParameterItemModeEnum.SingleMember _
           AndAlso Me.LastMemberSet IsNot Nothing _
           AndAlso Me.LastMemberSet.Count > 0 Then

                For Each objitem As ListViewItem In ListFilteredMembers.Items
                    Dim bln_objitemfound As Boolean = False
                    'Check to see if the item was previously selected.                  
                    If objitem.Tag IsNot Nothing AndAlso TypeOf objitem.Tag Is Cydalio.Connectors.Olap.Member Then

                        Dim objmember As Connectors.Olap.Member = objitem.Tag

                        'Check to see if the member was selected previously.
                        Dim bln_isMemberSelected As Boolean = MemberListIsSelectedMember_V2(objmember, Me.LastMemberSet)

                        If bln_isMemberSelected Then
                            bln_objitemfound = True
                        End If

                        ' When bln_IsExcluded is set, a stored member appears unticked and every
                        ' other member ticked.
                        If bln_IsExcluded Then
                            objitem.Checked = Not bln_isMemberSelected
                        Else
                            objitem.Checked = bln_isMemberSelected
                        End If
                    Else
                        OtherwiseCheck(objitem, bln_objitemfound, bln_IsExcluded)

                    End If

                Next
            Else


                ' This handles member range mode, or single member mode with an empty member set.
                SelectMembersRange()
            End If

        End If


        'Set members in the Selected members list
        If Me.LastMemberSet IsNot Nothing Then

            'Empty the list
            ListSelectedMembers.Items.Clear()

            Dim i As Integer = 0
            'Check if mode is single member
            If LastParameterMode = PivotParameterItemModeEnum.SingleMember Then
                'Populate the list of selected members.

                For Each objmember As Connectors.Olap.Member In Me.LastMemberSet
                    Dim objItem As ListViewItem = New ListViewItem

                    objItem.Text = objmember.Label
                    objItem.Tag = objmember
                    objItem.SubItems.Add(objmember.Path)
                    ' The icon is taken by position, so ListFilteredMembers must hold at least as
                    ' many items as LastMemberSet. Otherwise Items(i) throws
                    ' ArgumentOutOfRangeException.
                    objItem.ImageIndex = ListFilteredMembers.Items(i).ImageIndex

                    Me.ListSelectedMembers.Items.Add(objItem)
                    i = i + 1
                Next

                'Check the member from the selected list

                If Me.ListFilteredMembers IsNot Nothing _
                AndAlso Me.ListFilteredMembers.Items IsNot Nothing _
                AndAlso Me.ListFilteredMembers.Items.Count > 0 Then

                    For Each objVisibleMember As ListViewItem In Me.ListFilteredMembers.Items
                        If objVisibleMember.Tag IsNot Nothing _
                        AndAlso TypeOf objVisibleMember.Tag Is Cydalio.Connectors.Olap.Member Then

                            Dim bln_Contains As Boolean = False
                            For Each objBaseMember As Cydalio.Connectors.Olap.Member In LastMemberSet
                                If objBaseMember.Compare_V2(objVisibleMember.Tag) Then
                                    bln_Contains = True
                                    Exit For
                                End If
                            Next


                            ' This pass only adds ticks. Items not found in LastMemberSet keep the
                            ' state they were given above.
                            If bln_Contains = True Then
                                objVisibleMember.Checked = bln_Contains
                            End If
                        End If
                    Next

                End If
                '****************


            Else
                'Mode is member range
                'Note: member range mode shouldn't have a member set. 
                'IF the member set is populated, 
                'then we are dealing with a parameter which stores properties

                'Check the first member and the last member in the 
                'filtered list, IF they exist.

                'Check first and last member from filtered members
                If Me.LastMemberSet IsNot Nothing _
                AndAlso Me.LastMemberSet.Count > 0 Then

                    If Me.ListFilteredMembers IsNot Nothing _
                       AndAlso Me.ListFilteredMembers.Items IsNot Nothing _
                       AndAlso Me.ListFilteredMembers.Items.Count > 0 Then
                        'Remove checks for all items in the list (members might have been replaced)

                        For Each objitem As ListViewItem In ListFilteredMembers.Items
                            ' All ticks are cleared first because the members may have been
                            ' replaced, so only one end of the range stays ticked.
                            objitem.Checked = False

                        Next
                        'Set the first and last member based on properties defined.
                        ListFilteredMembers.MultiSelect = False


                        If ListLevelItem IsNot Nothing Then
                            ' The list is put in level order first, so item 0 and the last item
                            ' are the ends of the level.
                            OrderMembersBasedOnLevel()

                            ' Example: if the saved set starts at the level's first member, the
                            ' first item is ticked. Otherwise the last item is ticked.
                            Dim bln_LastMemberSetIsFirstLevelMember As Boolean = LastMemberSet(0).Compare_V2(ListLevelItem.Members(0))

                            If bln_LastMemberSetIsFirstLevelMember = True Then
                                ListFilteredMembers.Items(0).Checked = True
                            Else
                                ListFilteredMembers.Items(ListFilteredMembers.Items.Count - 1).Checked = True
                            End If
                            ' MultiSelect is restored only on this path. When ListLevelItem is
                            ' Nothing, it stays False.
                            ListFilteredMembers.MultiSelect = True

                        End If


                        'Populate the selected members list  with the values in ListFilteredMembers
                        Me.ListSelectedMembers.Items.Clear()

                        ' The selected list is rebuilt from ListFilteredMembers after the range
                        ' end has been ticked.
                        PopulateSelectedMemberList()

                    End If


                End If
            End If
        End If

        '*******************************************
        'Populate controls in the level rank panel
        '*******************************************

        Me.CheckLevelRank.Checked = (LastParameterMode = PivotParameterItemModeEnum.MemberRange)

        ' NumericUpDown throws ArgumentOutOfRangeException if LastLevelRank lies outside its
        ' Minimum and Maximum.
        Me.UpDownLevelRank.Value = LastLevelRank

        Me.ch_ExcludeLevels.Checked = LastExcludeLevels


        Me.CheckListMembersSeparately.Checked = LastIndependentQueries
        '*********************************
        Me.RadioLimitUp.Checked = (RankDirection = Solutions.PivotParameterLevelRankEnum.TopBy)

        ' If RankDirection is neither TopBy nor BottomBy, both radios are left unchecked.
        Me.RadioLimitDown.Checked = (RankDirection = Solutions.PivotParameterLevelRankEnum.BottomBy)

        'Populate the dialog with values from the dimensions.
        FieldModelDimensions()

    End Sub

End Class
End Namespace
