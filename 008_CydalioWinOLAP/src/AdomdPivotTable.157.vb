Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable : Inherits PivotTable

    ''' <summary>
    ''' Lets the user pick new members for this filter's hierarchy in a dialog. The hierarchy's
    ''' filter objects are replaced and the rebuilt MDX is returned. Returns an empty string
    ''' when the filter or hierarchy is missing, or when nothing is selected.
    ''' </summary>
    Private Function ReplaceFilter(ByRef MyPivotFilter As PivotFilter) As String

        Dim hirFilter As Cydalio.Connectors.Olap.Hierarchy
        Dim newFilter As String
        Dim filterMember As Cydalio.Connectors.Olap.Member
        Dim members As List(Of Cydalio.Connectors.Olap.Member)
        Dim pvtFilter As PivotFilter
        Dim selObjects As Cydalio.OlapParser.ParserObjects
        Dim isMInHY As Boolean
        Dim memFilter As Cydalio.Connectors.Olap.Member
        Dim parsObject As Cydalio.OlapParser.ParserObject
        Dim member1 As Cydalio.Connectors.Olap.Member
        Dim calcMem As Cydalio.Connectors.Olap.CalculatedMember
        Dim menCalc As Cydalio.Connectors.Olap.Member
        Dim parObj As Cydalio.OlapParser.ParserObject
        Dim numActSets As Integer
        Dim isHYExists As Boolean
        Dim isMTHY As Boolean
        Dim hasFilter As Boolean
        Dim hasObjects As Boolean
        Dim isOk As Boolean

        newFilter = String.Empty
        If MyPivotFilter Is Nothing Then Return newFilter
        If MyPivotFilter.Hierarchy Is Nothing Then Return newFilter

        hirFilter = CType(MyPivotFilter.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
        If hirFilter Is Nothing Then Return newFilter

        selObjects = New Cydalio.OlapParser.ParserObjects()
        filterMember = Nothing
        ' The layout's filter is looked up by name so that its current member is read, not the
        ' member on the argument.
        pvtFilter = CType(Me.PivotLayout.PivotFilters.Item(MyPivotFilter.Name), PivotFilter)
        isMInHY = False

        If pvtFilter IsNot Nothing AndAlso pvtFilter.Member IsNot Nothing Then
            ' This is an exact type comparison, so types derived from Member do not count as a
            ' plain member here.
            isMTHY = pvtFilter.Member.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
            If isMTHY Then
                filterMember = CType(pvtFilter.Member, Cydalio.Connectors.Olap.Member)
            End If
            memFilter = CType(Me.Cube.GetMember(filterMember.UniqueName), Cydalio.Connectors.Olap.Member)
            ' A member that resolves in the cube is enough to seed the dialog, so the scan of
            ' existing parser objects below is skipped.
            isMInHY = memFilter IsNot Nothing
        End If

        members = New List(Of Cydalio.Connectors.Olap.Member)()

        ' Otherwise the dialog is seeded with the members already in the query filter for this
        ' same hierarchy.
        If Not isMInHY Then
            isHYExists = Me.PivotLayout IsNot Nothing AndAlso Not IsNothing(Me.PivotLayout.FilterNames)
            If isHYExists Then
                hasFilter = Me.PivotLayout.FilterNames.Contains(MyPivotFilter.Name)
                If hasFilter Then
                    hasObjects = mvarParserBuilder IsNot Nothing AndAlso mvarParserBuilder.Filter.ParserObjects IsNot Nothing AndAlso mvarParserBuilder.Filter.ParserObjects.Count > 0
                    If hasObjects Then
                        For Each parsObject In mvarParserBuilder.Filter.ParserObjects
                            isOk = String.Equals(parsObject.Hierarchy.UniqueName, hirFilter.UniqueName)
                            If isOk Then
                                member1 = CType(Me.Cube.GetMember(parsObject.UniqueName), Cydalio.Connectors.Olap.Member)
                                isOk = member1 IsNot Nothing
                                If isOk Then
                                    members.Add(member1)
                                    isMInHY = True
                                Else
                                    ' When an object does not resolve in the cube, a selected
                                    ' calculated member matching the filter member passes its
                                    ' expression to the filter member.
                                    isOk = filterMember IsNot Nothing AndAlso parsObject.OlapObject IsNot Nothing AndAlso parsObject.ParserObjectType = Cydalio.OlapParser.ParserObjectEnum.Select_Object
                                    If isOk Then
                                        calcMem = TryCast(parsObject.OlapObject, Cydalio.Connectors.Olap.CalculatedMember)
                                        isOk = calcMem IsNot Nothing AndAlso String.Equals(calcMem.UniqueName, filterMember.UniqueName)
                                        If isOk Then
                                            filterMember.Properties.Add("Expression", GetType(String), calcMem.Expression)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End If

        ' With no members collected, the dialog is seeded with the filter member alone.
        If members.Count = 0 Then members.Add(filterMember)

        numActSets = members.Count
        If numActSets = 1 Then
            Using dFilter As New DialogSelectFilterMembers(hirFilter, Me.Connection, True)
                dFilter.Settings = Me.Settings
                dFilter.MultipleSelection = True
                dFilter.Initialise(filterMember)
                dFilter.Execute()
                If dFilter.Selected = True Then selObjects = CType(dFilter.ParserBuilder, Cydalio.OlapParser.ParserObjects)
            End Using
        ElseIf numActSets > 1 Then
            Using filter As New DialogSelectFilterMembers(hirFilter, Me.Connection, True)
                filter.Settings = Me.Settings
                filter.MultipleSelection = True
                ' Each Initialise call seeds one member, so the earlier selection is shown in
                ' the dialog.
                For Each menCalc In members
                    filter.Initialise(menCalc)
                Next
                filter.Execute()
                If filter.Selected = True Then selObjects = CType(filter.ParserBuilder, Cydalio.OlapParser.ParserObjects)
            End Using
        End If

        ' selObjects starts as an empty collection, so a cancelled dialog ends here and the
        ' builder is left unchanged.
        If selObjects Is Nothing Then Return newFilter
        If selObjects.Count <= 0 Then Return newFilter

        ' The old objects for this hierarchy are removed first. Otherwise the previous and the
        ' new members would both stay in the filter.
        ParserBuilder.Filter.RemoveHierarchy(MyPivotFilter.Hierarchy)
        For Each parObj In selObjects
            ParserBuilder.Filter.ParserObjects.Add(parObj)
        Next
        ParserBuilder.Filter.KeepFilterMember = True

        newFilter = CStr(mvarParserBuilder.AsMdx)
        Return newFilter

    End Function

    ''' <summary>
    ''' This overload is for a hierarchy given directly. The dialog opens with no preselected
    ''' members.
    ''' </summary>
    Private Function ReplaceFilter(ByRef MyHierarchy As Cydalio.Connectors.Olap.Hierarchy) As String

        Dim selObjects As Cydalio.OlapParser.ParserObjects
        Dim newFilter As String
        Dim parObj As Cydalio.OlapParser.ParserObject

        newFilter = String.Empty
        If MyHierarchy Is Nothing Then Return newFilter

        selObjects = New Cydalio.OlapParser.ParserObjects()

        Using filter As New DialogSelectFilterMembers(MyHierarchy, Me.Connection, True)
            filter.Settings = Me.Settings
            filter.MultipleSelection = True
            filter.Execute()
            If filter.Selected = True Then selObjects = CType(filter.ParserBuilder, Cydalio.OlapParser.ParserObjects)
        End Using

        If selObjects Is Nothing Then Return newFilter
        If selObjects.Count <= 0 Then Return newFilter

        ' Same replacement as above: the hierarchy's objects are removed before the new
        ' selection is added.
        ParserBuilder.Filter.RemoveHierarchy(MyHierarchy)
        For Each parObj In selObjects
            ParserBuilder.Filter.ParserObjects.Add(parObj)
        Next
        ParserBuilder.Filter.KeepFilterMember = True

        newFilter = CStr(mvarParserBuilder.AsMdx)
        Return newFilter

    End Function

End Class
