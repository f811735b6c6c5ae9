' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.13.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

    Protected Overridable Sub AddNamedSetGroups(ByVal MyParentNode As TreeNode)
        Dim iNode As TreeNode
        Dim NSGs As NamedSetGroups
        Dim NSG As NamedSetGroup
        Dim MyNSG As NamedSetGroup
        Dim isRoot As Boolean

        ' A root node has no Tag and is left without group children.
        isRoot = (MyParentNode.Tag Is Nothing)
        If isRoot Then Exit Sub

        ' The exact type is compared, so a subclass of NamedSetGroups in Tag gets no children.
        If Not (MyParentNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.NamedSetGroups)) Then
            'Do nothing
            Exit Sub
        End If
        NSGs = MyParentNode.Tag
        If NSGs.Count > 0 Then
            For Each NSG In NSGs
                iNode = New TreeNode(NSG.Name, 91, 91)
                iNode.Tag = NSG
                SetNodeStyle(iNode)
                MyParentNode.Nodes.Add(iNode)
            Next
        End If

        'Add the named set groups of the cube.
        Try
            ' A Nothing or empty group list stops here without error. Any exception is swallowed,
            ' so nodes added before the failure stay in the tree.
            If mvarCube.NamedSetGroups(True) Is Nothing Then Exit Sub
            If mvarCube.NamedSetGroups(False).Count <= 0 Then Exit Sub

            For Each MyNSG In mvarCube.NamedSetGroups(False)
                iNode = New TreeNode(MyNSG.Name, 91, 91)
                iNode.Tag = MyNSG
                SetNodeStyle(iNode)
                MyParentNode.Nodes.Add(iNode)
            Next

        Catch ex As Exception
        End Try
    End Sub
' Moved out of CubeObjectsSource.13.vb: members that nothing reaches (no caller, handler or override in the built code),
' written against another object model (names that exist nowhere in this program).
    ''' <summary>
    ''' Same flow as SelectLevelMembers, but starting from a member and with no status-bar notices.
    ''' </summary>
    Protected Overridable Function SelectMemberMembers(ByRef MyStartMember As Cydalio.Connectors.Olap.Member) As Cydalio.Connectors.Olap.Members
        Dim MyMembers As Cydalio.Connectors.Olap.Members = Nothing
        Dim SearchType As FilterOptionEnum = FilterOptionEnum.None
        Dim EditVar As Cydalio.Win.OLAP.Source.DialogSearchMembersComplex
        Dim IncludeMode As Integer
        Dim MyConditions As SearchConditions
        Dim MyComplexConditions As SearchConditions

        EditVar = New Cydalio.Win.OLAP.Source.DialogSearchMembersComplex(MyStartMember, ConnectorName, False)
        Try
            EditVar.Designer = Me
            If EditVar.Execute() Then
                SearchType = CType(EditVar.SearchOption, FilterOptionEnum)
            End If
            IncludeMode = EditVar.IncludeMode

            Select Case SearchType
                Case FilterOptionEnum.None
                Case FilterOptionEnum.All
                    MyMembers = db.GetMembers(MyStartMember)
                Case FilterOptionEnum.Simple, FilterOptionEnum.Advanced
                    MyConditions = EditVar.SearchConditions
                    If Not (MyConditions Is Nothing) AndAlso MyConditions.Count > 0 Then
                        MyMembers = db.GetMembers(MyConditions)
                    End If
                Case FilterOptionEnum.Complex
                    MyComplexConditions = EditVar.SearchConditions
                    If Not (MyComplexConditions Is Nothing) AndAlso MyComplexConditions.Count > 0 Then
                        MyMembers = db.GetMembers(MyComplexConditions)
                    End If
            End Select

        Finally
            If Not (EditVar Is Nothing) Then EditVar.Dispose()
        End Try
        Return MyMembers
    End Function
    Protected Overridable Sub AddKPIs(ByVal MyNode As TreeNode)
        Dim MyKPI As KPI

        Try
            If mvarCube Is Nothing Then Exit Sub
            'It's ok, just don't waste time adding the groups.
            If mvarCube.KPIs Is Nothing Then Exit Sub
            If mvarCube.KPIs.Count <= 0 Then Exit Sub

            ' Group nodes are added before the root KPIs, so groups come first under MyNode.
            If Not (mvarCube.KPIGroups Is Nothing) AndAlso mvarCube.KPIGroups.Count > 0 Then
                AddKPIGroup(MyNode, CType(mvarCube.KPIGroups, KPIGroups))
            End If

            If Not (mvarCube.RootKPIs Is Nothing) AndAlso mvarCube.RootKPIs.Count > 0 Then
                For Each MyKPI In mvarCube.RootKPIs
                    ' Only KPIs with no parent go at the top level. Their children come in through
                    ' the KPI branch.
                    If MyKPI.ParentKPI Is Nothing Then
                        AddKPI(MyNode, MyKPI)
                    End If
                Next
            End If


        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds MyItem's child KPIs under MyNode, recursing one level per nesting depth.
    ''' </summary>
    Protected Overridable Sub AddKPIs(ByVal MyNode As TreeNode, ByRef MyItem As KPI)
        Dim MyKPI As KPI
        Dim ParentNode As TreeNode

        Try

            If Not (MyItem.KPIs Is Nothing) AndAlso MyItem.KPIs.Count > 0 Then
                For Each MyKPI In MyItem.KPIs
                    ParentNode = AddKPIParent(MyNode, MyKPI)
                    ' The recursion happens only when the child has KPIs of its own, so leaf KPIs
                    ' end the walk.
                    If Not (MyKPI.KPIs Is Nothing) AndAlso MyKPI.KPIs.Count > 0 Then
                        AddKPIs(ParentNode, MyKPI)
                    End If
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub
' Moved out of CubeObjectsSource.13.vb: SelectLevelMembers as written for another member search dialog (Designer, Execute, SearchOption,
' IncludeMode, a connector name) and member source (db.GetMembers, FilterOptionEnum All/Simple/Advanced/Complex); CubeObjectsSource.Gaps.vb
' writes it plainly over DialogSearchMembersComplex.
    ''' <summary>
    ''' Opens the member search dialog on the level. Returns Nothing when the dialog is cancelled or
    ''' gives no search conditions.
    ''' </summary>
    Protected Overridable Function SelectLevelMembers(ByRef MyStartLevel As Level) As Cydalio.Connectors.Olap.Members
        Dim MyMembers As Cydalio.Connectors.Olap.Members = Nothing
        Dim SearchType As FilterOptionEnum = FilterOptionEnum.None
        Dim EditVar As Cydalio.Win.OLAP.Source.DialogSearchMembersComplex
        Dim IncludeMode As Integer
        Dim MyConditions As SearchConditions
        Dim MyComplexConditions As SearchConditions

        EditVar = New Cydalio.Win.OLAP.Source.DialogSearchMembersComplex(MyStartLevel, ConnectorName, False)
        Try
            EditVar.Designer = Me
            ' SearchType stays None when Execute returns False, so a cancelled dialog fetches
            ' nothing.
            If EditVar.Execute() Then
                SearchType = CType(EditVar.SearchOption, FilterOptionEnum)
            End If
            IncludeMode = EditVar.IncludeMode

            Select Case SearchType
                Case FilterOptionEnum.None
                Case FilterOptionEnum.All
                    ' The wait and normal notices bracket only the fetch, so the status bar shows
                    ' busy while the members load.
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextWait, Nothing)
                    MyMembers = db.GetMembers(MyStartLevel)
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextNormal, Nothing)
                Case FilterOptionEnum.Simple, FilterOptionEnum.Advanced
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextWait, Nothing)
                    MyConditions = EditVar.SearchConditions
                    ' A Nothing or empty condition set fetches nothing and returns Nothing.
                    If Not (MyConditions Is Nothing) AndAlso MyConditions.Count > 0 Then
                        MyMembers = db.GetMembers(MyConditions)
                    End If
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextNormal, Nothing)
                Case FilterOptionEnum.Complex
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextWait, Nothing)
                    MyComplexConditions = EditVar.SearchConditions
                    If Not (MyComplexConditions Is Nothing) AndAlso MyComplexConditions.Count > 0 Then
                        MyMembers = db.GetMembers(MyComplexConditions)
                    End If
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextNormal, Nothing)
            End Select

        Finally
            ' The dialog is disposed even if the fetch throws.
            If Not (EditVar Is Nothing) Then EditVar.Dispose()
        End Try
        Return MyMembers

    End Function
End Class
End Namespace
