' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors
Imports Cydalio.Common
Imports Cydalio.Common.Extensions.ExtensionsDatabaseUtils
Imports Cydalio.Win.Controls.ExtensionsControls
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex

' Moved out of the piece: written for another designer of the dialog (controls, enum values and helpers its
' InitializeComponent does not create: tab pages, rpcb*/cbo*Operator boxes, lvwSearch, nudMaxSearchMembers, FilterOptionEnum
' None/All/KEEP/IsEqualTo/SearchOwner...) and wired to nothing; DialogSearchMembersComplex.Gaps.vb holds what callers use.

    Private Sub InitialiseControls()

        Dim lvarOption As C1.Win.C1InputPanel.InputOption
        Dim lvarLevel As Cydalio.Connectors.Olap.Level

        ' Not-find mode hides the find group and its label. The next block covers find mode, so
        ' exactly one of the two runs on each call.
        If Not mvarIsFind Then
            Me.grpFind.Visible = False
            Me.lblFind.Visible = False
        End If

        ' Find mode hides the replace-related controls (add missing, replace by, preserve
        ' hierarchy) and shows the Find button instead.
        If mvarIsFind Then
            Me.chkAddMissing.Visible = False
            Me.cmdReplaceBy.Visible = False
            Me.chkPreserveHierarchy.Visible = False
            Me.cmdFind.Visible = True
        End If

        ' The depth range is 0 to Integer.MaxValue (2147483647), and the value starts at the
        ' maximum, so depth is effectively unlimited unless the user lowers it.
        Me.numDepth.Minimum = 0D
        Me.numDepth.Maximum = 2147483647D
        Me.numDepth.Value = 2147483647D

        ' Clearing the option lists and texts first means calling this again rebuilds the combos
        ' instead of appending duplicate entries.
        cmbOwnerHierarchyLevel.Options.Clear()
        cmbPropertyName.Options.Clear()
        cmbPropertyOperator.Options.Clear()
        cmbPropertyValue.Options.Clear()

        cmbPropertyName.Text = String.Empty
        cmbPropertyOperator.Text = String.Empty
        cmbPropertyValue.Text = String.Empty

        ' With no owner, every combo stays empty and no properties are loaded.
        If mvarOwner Is Nothing Then Return

        'Added support for selecting a level.
        '------------------------------------
        Select Case True

            ' Select Case True runs the first case whose test is True. GetType Is matches the
            ' exact runtime type only, so an owner of any other type, including a subclass, falls
            ' through with nothing added.
            Case mvarOwner.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)

                ' A hierarchy with no levels, or a null Levels list, leaves the level combo empty
                ' and the property list unfilled.
                If mvarHierarchy Is Nothing = False Then
                    If mvarHierarchy.Levels IsNot Nothing AndAlso mvarHierarchy.Levels.Count > 0 Then

                        ' "All Levels" is tagged with the hierarchy itself, so OnOptionSelected
                        ' sees a Hierarchy tag and makes the whole hierarchy the owner. It is
                        ' option 0, and index 0 is selected before the levels are appended.
                        lvarOption = New C1.Win.C1InputPanel.InputOption("All Levels")
                        lvarOption.Tag = mvarHierarchy
                        AddHandler lvarOption.Selected, AddressOf OnOptionSelected
                        cmbOwnerHierarchyLevel.Options.Add(lvarOption)

                        cmbOwnerHierarchyLevel.SelectedIndex = 0

                        ' Each level becomes an option tagged with its Level object. When one is
                        ' picked, OnOptionSelected sets both mvarOwner and mvarLevel to it.
                        For Each itmLevel As Cydalio.Connectors.Olap.Level In mvarHierarchy.Levels
                            lvarOption = New C1.Win.C1InputPanel.InputOption(itmLevel.Name)
                            lvarOption.Tag = itmLevel
                            AddHandler lvarOption.Selected, AddressOf OnOptionSelected
                            cmbOwnerHierarchyLevel.Options.Add(lvarOption)
                        Next

                        PopulateProperties(Me.cmbPropertyName)

                    End If
                End If

            ' A Level owner gets one fixed option and a disabled combo. No Selected handler is
            ' attached here, so the owner cannot change from this box.
            Case mvarOwner.GetType Is GetType(Cydalio.Connectors.Olap.Level)

                If mvarLevel Is Nothing Then Return

                lvarOption = New C1.Win.C1InputPanel.InputOption(mvarLevel.Name)
                lvarOption.Tag = mvarLevel
                cmbOwnerHierarchyLevel.Options.Add(lvarOption)
                cmbOwnerHierarchyLevel.SelectedIndex = 0
                cmbOwnerHierarchyLevel.Enabled = False

                PopulateProperties(Me.cmbPropertyName)

            ' A Member owner needs both mvarMember and mvarLevel. The only option offered is the
            ' level below mvarLevel, and if that child level is null nothing is added and
            ' properties stay unloaded.
            Case mvarOwner.GetType Is GetType(Cydalio.Connectors.Olap.Member)

                If mvarMember Is Nothing Then Return
                If mvarLevel Is Nothing Then Return

                If mvarLevel.ChildLevel Is Nothing = False Then

                    lvarLevel = mvarLevel.ChildLevel

                    lvarOption = New C1.Win.C1InputPanel.InputOption(lvarLevel.Name)
                    lvarOption.Tag = lvarLevel
                    cmbOwnerHierarchyLevel.Options.Add(lvarOption)
                    cmbOwnerHierarchyLevel.SelectedIndex = 0
                    cmbOwnerHierarchyLevel.Enabled = False

                    PopulateProperties(Me.cmbPropertyName)

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Builds a new collection on every read. It comes back empty when the owner is null, when the
    ''' typed field matching the owner's type is null, or when the owner is not a Member, Level or
    ''' Hierarchy.
    ''' </summary>
    Public ReadOnly Property SearchConditions() As Cydalio.Connectors.Olap.SearchConditions
        Get

            Dim lvarSearchCondition As Cydalio.Connectors.Olap.SearchCondition
            Dim lvarPropertySC As Cydalio.Connectors.Olap.MemberPropertySearchConditions

            Dim lvarReturnObj As New Cydalio.Connectors.Olap.SearchConditions

            If mvarOwner Is Nothing Then Return lvarReturnObj

            Select Case True

                Case mvarOwner.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                    If mvarMember Is Nothing Then Return lvarReturnObj

                Case mvarOwner.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                    If mvarLevel Is Nothing Then Return lvarReturnObj

                Case mvarOwner.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                    If mvarHierarchy Is Nothing Then Return lvarReturnObj

                Case Else
                    Return lvarReturnObj

            End Select

            With lvarReturnObj

                ' mvarFilterOption decides the shape of the result. Filter options not listed here
                ' leave the collection empty.
                Select Case mvarFilterOption

                    ' SearchOwner adds a condition only when property search is checked and at
                    ' least one property condition exists; otherwise the collection returned is
                    ' empty. Its depth is Integer.MaxValue whatever numDepth says.
                    Case FilterOptionEnum.SearchOwner

                        lvarSearchCondition = Nothing

                        If Me.chkUseProperties.Checked Then

                            lvarPropertySC = Me.MemberPropertySearchConditions

                            If lvarPropertySC Is Nothing = False AndAlso lvarPropertySC.Count > 0 Then

                                ' The Like operator is given an empty value here, so the filtering
                                ' comes from the attached property conditions.
                                lvarSearchCondition = New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Like, SearchConditionTypeEnum.SearchWholeHierarchy, String.Empty)

                                If lvarSearchCondition Is Nothing = False Then
                                    lvarSearchCondition.Depth = Integer.MaxValue
                                    lvarSearchCondition.PropertySearchConditions = lvarPropertySC
                                End If

                            End If

                        End If

                        If lvarSearchCondition Is Nothing = False Then
                            .Add(lvarSearchCondition)
                        End If

                    ' The whole-hierarchy search always produces one condition with the user's
                    ' SearchDepth. Property conditions are attached only when the box is checked
                    ' and the list is non-empty.
                    Case FilterOptionEnum.SearchWholeHierarchy

                        lvarSearchCondition = New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Like, SearchConditionTypeEnum.SearchWholeHierarchy, String.Empty)

                        If lvarSearchCondition Is Nothing = False Then

                            lvarSearchCondition.Depth = Me.SearchDepth

                            If Me.chkUseProperties.Checked Then
                                lvarPropertySC = Me.MemberPropertySearchConditions
                                If lvarPropertySC Is Nothing = False AndAlso lvarPropertySC.Count > 0 Then
                                    lvarSearchCondition.PropertySearchConditions = lvarPropertySC
                                End If
                            End If

                            .Add(lvarSearchCondition)

                        End If

                    ' Same as the hierarchy case, but built with SearchWholeLevel.
                    Case FilterOptionEnum.SearchWholeLevel

                        lvarSearchCondition = New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Like, SearchConditionTypeEnum.SearchWholeLevel, String.Empty)

                        If lvarSearchCondition Is Nothing = False Then

                            lvarSearchCondition.Depth = Me.SearchDepth

                            If Me.chkUseProperties.Checked Then
                                lvarPropertySC = Me.MemberPropertySearchConditions
                                If lvarPropertySC Is Nothing = False AndAlso lvarPropertySC.Count > 0 Then
                                    lvarSearchCondition.PropertySearchConditions = lvarPropertySC
                                End If
                            End If

                            .Add(lvarSearchCondition)

                        End If

                    Case FilterOptionEnum.SearchMember

                        ' The member search returns the collection from
                        ' CreateMemberSearchConditions directly, and lvarReturnObj built above is
                        ' discarded.
                        Return Me.CreateMemberSearchConditions()

                End Select

            End With

            Return lvarReturnObj

        End Get
    End Property

End Class
End Namespace
