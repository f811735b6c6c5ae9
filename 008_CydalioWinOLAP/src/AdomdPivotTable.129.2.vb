' Handles a cube object sent to the pivot table's row, column or filter area. It turns the object
' into parser objects, adds them to the matching QueryBuilder axis and runs the MDX that the
' parser builder then produces. DoDimensionSourceRequest picks its path first from the target area
' and then from the exact runtime type of the object. Hierarchies with fixed members are expanded
' through GetSourceFixedMembers, and parser levels through GetLevel1Members. A filter target that
' does not carry its own member goes through a member selection dialog. Every path that changes an
' axis reads mvarParserBuilder.MDX only after refreshing or updating that axis, and calls
' ExecuteQuery only when that text is non-empty.
Imports Cydalio.Connectors


Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

#Region " DYNAMIC MODELING "

    ''' <summary>
    ''' MyProperty chooses the target area and MyDataObject carries the object; although passed
    ''' ByRef, MyDataObject is only read here. MyObj is shared by all areas: the row and column
    ''' paths fill it with one parser object, while the filter path reuses it as the loop variable
    ''' over the chosen members. An object whose type matches no case leaves MyObj Nothing, so
    ''' nothing is added and no query runs.
    ''' </summary>
    Public Overrides Sub DoDimensionSourceRequest(ByVal MyProperty As Cydalio.OLAP.Common.CubeObjectsSourceEnum, ByRef MyDataObject As Object)

        ' Starts as Nothing so the check after each axis Select can tell whether any case produced
        ' a single object to add.
        Dim MyObj As Cydalio.OlapParser.ParserObject = Nothing
        Dim MyMDX As String
        Dim MyHier As Cydalio.Connectors.Olap.Hierarchy
        Dim MyObjs As Cydalio.OlapParser.ParserObjects
        Dim MyFixedMDX As String
        Dim MyLevel As Cydalio.Connectors.Olap.Level
        Dim MyParsedHier As Cydalio.Connectors.Olap.Hierarchy
        Dim MyParsedObjs As Cydalio.OlapParser.ParserObjects
        Dim MyParsedMDX As String
        Dim MySource As Object
        Dim MyPl As Cydalio.OlapParser.ParserLevel
        Dim MyColMDX As String
        Dim MyColHier As Cydalio.Connectors.Olap.Hierarchy
        Dim MyColObjs As Cydalio.OlapParser.ParserObjects
        Dim MyColFixedMDX As String
        Dim MyColLevel As Cydalio.Connectors.Olap.Level
        Dim MyColParsedHier As Cydalio.Connectors.Olap.Hierarchy
        Dim MyColParsedObjs As Cydalio.OlapParser.ParserObjects
        Dim MyColParsedMDX As String
        Dim MyColSource As Object
        Dim MyColPl As Cydalio.OlapParser.ParserLevel
        Dim MyFilterHier As Cydalio.Connectors.Olap.Hierarchy
        Dim MyFilterMDX As String
        Dim MyXList As Cydalio.OlapParser.ParserObjects
        Dim MyFilterPl As Cydalio.OlapParser.ParserLevel
        Dim fx As Source.DialogSelectFilterMembers

        Select Case MyProperty

            Case Cydalio.OLAP.Common.CubeObjectsSourceEnum.RowItems

                ' Needed before the type tests below, since calling GetType on Nothing would
                ' throw; a Nothing object leaves the row axis unchanged.
                If MyDataObject Is Nothing Then

                    Exit Sub

                End If

                ' Select Case True runs the first case whose condition is True. GetType Is GetType
                ' compares exact runtime types, so a subclass of a listed type matches no case and
                ' is ignored. The row list has no KPIMember case, so a KPI member sent to rows
                ' does nothing.
                Select Case True

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)

                        MyHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)
                        ' Fixed members take the place of the level choice. A non-empty fixed list
                        ' is added as a whole and the method returns. A Nothing or empty list
                        ' leaves MyObj Nothing, so the row axis stays unchanged and no query runs.
                        If MyHier.HasFixedMembers Then

                            MyObjs = GetSourceFixedMembers(MyHier)
                            If Not MyObjs Is Nothing Then

                                If MyObjs.Count > 0 Then

                                    ' AddRange and Refresh come before the MDX is read, so the
                                    ' text is taken only after the axis holds the new members.
                                    Me.QueryBuilder.RowAxis.AddRange(MyObjs)
                                    Me.QueryBuilder.RowAxis.Refresh(Cydalio.Olap.Data.PivotAxisIndex.Rows, False)
                                    MyFixedMDX = mvarParserBuilder.MDX
                                    If Not String.IsNullOrEmpty(MyFixedMDX) Then

                                        ExecuteQuery(MyFixedMDX, False)

                                    End If
                                    ' Returns so the shared single-object tail after the Select is
                                    ' skipped; these members are already added and queried.
                                    Exit Sub

                                End If

                            End If

                        Else

                            ' Defaults to the first level. Level 1 is used instead only when the
                            ' hierarchy has at least two levels and level 1 has fewer than 100
                            ' members. For example, 12 members in level 1 picks level 1, while 100
                            ' or 5000 members keeps level 0. A one-level hierarchy always keeps
                            ' level 0.
                            MyLevel = MyHier.Levels(0)
                            If MyHier.Levels.Count > 1 Then

                                If MyHier.Levels(1).MemberCount < 100 Then

                                    MyLevel = MyHier.Levels(1)

                                End If

                            End If
                            MyObj = New Cydalio.OlapParser.ParserObject(MyLevel)

                        End If

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Level)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Member)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Measure)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet).Hierarchies(0)
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet))

                    Case MyDataObject.GetType Is GetType(Cydalio.OlapParser.ParserHierarchy)

                        ' A parser hierarchy is expanded through its underlying hierarchy's fixed
                        ' members without checking HasFixedMembers and without the level fallback
                        ' used for a plain hierarchy. A Nothing or empty result leaves the row
                        ' axis unchanged.
                        MyParsedHier = DirectCast(MyDataObject, Cydalio.OlapParser.ParserHierarchy).Hierarchy
                        MyParsedObjs = New Cydalio.OlapParser.ParserObjects
                        MyParsedObjs = GetSourceFixedMembers(MyParsedHier)
                        If Not MyParsedObjs Is Nothing Then

                            If MyParsedObjs.Count > 0 Then

                                Me.QueryBuilder.RowAxis.AddRange(MyParsedObjs)
                                Me.QueryBuilder.RowAxis.Refresh(Cydalio.Olap.Data.PivotAxisIndex.Rows, False)
                                MyParsedMDX = mvarParserBuilder.MDX
                                If Not String.IsNullOrEmpty(MyParsedMDX) Then

                                    ExecuteQuery(MyParsedMDX, False)

                                End If
                                Exit Sub

                            End If

                        End If

                    Case MyDataObject.GetType Is GetType(Cydalio.OlapParser.ParserLevel)

                        MyPl = DirectCast(MyDataObject, Cydalio.OlapParser.ParserLevel)
                        ' The source object of GetLevel1Members' result becomes the object added
                        ' to the axis. When it is Nothing, the method returns before the shared
                        ' tail, so nothing is added or queried.
                        MySource = GetLevel1Members(MyPl).SourceObject
                        If MySource Is Nothing Then

                            Exit Sub

                        End If
                        MyObj = New Cydalio.OlapParser.ParserObject(MySource)

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CVMember)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember))

                End Select

                ' Shared tail for every single-object row case: add the object, refresh the row
                ' axis, then read the MDX and run it only if non-empty.
                If Not MyObj Is Nothing Then

                    Me.QueryBuilder.RowAxis.Add(MyObj)
                    Me.QueryBuilder.RowAxis.Refresh(Cydalio.Olap.Data.PivotAxisIndex.Rows, False)
                    MyMDX = mvarParserBuilder.MDX
                    If Not String.IsNullOrEmpty(MyMDX) Then

                        ExecuteQuery(MyMDX, False)

                    End If

                End If

            ' Mirrors the rows case against ColumnAxis and PivotAxisIndex.Columns, so a change to
            ' one path usually needs the same change in the other. The only type handled here and
            ' not for rows is KPIMember.
            Case Cydalio.OLAP.Common.CubeObjectsSourceEnum.ColumnItems

                ' Same Nothing guard as rows, needed before any GetType call.
                If MyDataObject Is Nothing Then

                    Exit Sub

                End If

                Select Case True

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)

                        MyColHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)
                        ' Same fixed-member rule as rows: a non-empty list is added and queried
                        ' and the method returns. An empty or Nothing list changes nothing on the
                        ' column axis.
                        If MyColHier.HasFixedMembers Then

                            MyColObjs = GetSourceFixedMembers(MyColHier)
                            If Not MyColObjs Is Nothing Then

                                If MyColObjs.Count > 0 Then

                                    Me.QueryBuilder.ColumnAxis.AddRange(MyColObjs)
                                    Me.QueryBuilder.ColumnAxis.Refresh(Cydalio.Olap.Data.PivotAxisIndex.Columns, False)
                                    MyColFixedMDX = mvarParserBuilder.MDX
                                    If Not String.IsNullOrEmpty(MyColFixedMDX) Then

                                        ExecuteQuery(MyColFixedMDX, False)

                                    End If
                                    ' Returns so the shared column tail is skipped after the fixed
                                    ' members are queried.
                                    Exit Sub

                                End If

                            End If

                        Else

                            ' Same level choice as rows: level 1 when it exists and has fewer than
                            ' 100 members, otherwise level 0. For example, 40 members picks level
                            ' 1 and 250 keeps level 0.
                            MyColLevel = MyColHier.Levels(0)
                            If MyColHier.Levels.Count > 1 Then

                                If MyColHier.Levels(1).MemberCount < 100 Then

                                    MyColLevel = MyColHier.Levels(1)

                                End If

                            End If
                            MyObj = New Cydalio.OlapParser.ParserObject(MyColLevel)

                        End If

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Level)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Member)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Measure)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet).Hierarchies(0)
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet))

                    ' Only the column list accepts KPI members; each is wrapped in one parser
                    ' object like the other single-object cases.
                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.KPIMember)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = Me.Cube.MeasuresHierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.KPIMember))

                    Case MyDataObject.GetType Is GetType(Cydalio.OlapParser.ParserHierarchy)

                        ' Same parser hierarchy handling as rows, adding the fixed members to the
                        ' column axis instead.
                        MyColParsedHier = DirectCast(MyDataObject, Cydalio.OlapParser.ParserHierarchy).Hierarchy
                        MyColParsedObjs = New Cydalio.OlapParser.ParserObjects
                        MyColParsedObjs = GetSourceFixedMembers(MyColParsedHier)
                        If Not MyColParsedObjs Is Nothing Then

                            If MyColParsedObjs.Count > 0 Then

                                Me.QueryBuilder.ColumnAxis.AddRange(MyColParsedObjs)
                                Me.QueryBuilder.ColumnAxis.Refresh(Cydalio.Olap.Data.PivotAxisIndex.Columns, False)
                                MyColParsedMDX = mvarParserBuilder.MDX
                                If Not String.IsNullOrEmpty(MyColParsedMDX) Then

                                    ExecuteQuery(MyColParsedMDX, False)

                                End If
                                Exit Sub

                            End If

                        End If

                    Case MyDataObject.GetType Is GetType(Cydalio.OlapParser.ParserLevel)

                        MyColPl = DirectCast(MyDataObject, Cydalio.OlapParser.ParserLevel)
                        ' When the source object from GetLevel1Members is Nothing, the method
                        ' returns without touching the column axis.
                        MyColSource = GetLevel1Members(MyColPl).SourceObject
                        If MyColSource Is Nothing Then

                            Exit Sub

                        End If
                        MyObj = New Cydalio.OlapParser.ParserObject(MyColSource)

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CVMember)

                        Dim MyFixH As Cydalio.Connectors.Olap.Hierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember).Hierarchy
                        MyObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember))

                End Select

                ' Shared column tail, in the same order as the rows tail: add, refresh, read MDX,
                ' then run it only if non-empty.
                If Not MyObj Is Nothing Then

                    Me.QueryBuilder.ColumnAxis.Add(MyObj)
                    Me.QueryBuilder.ColumnAxis.Refresh(Cydalio.Olap.Data.PivotAxisIndex.Columns, False)
                    MyColMDX = mvarParserBuilder.MDX
                    If Not String.IsNullOrEmpty(MyColMDX) Then

                        ExecuteQuery(MyColMDX, False)

                    End If

                End If

            ' Filter targets resolve to one hierarchy plus a member list. Member, Measure and
            ' CalculatedMember objects fill the list with themselves, so no dialog appears.
            ' Hierarchy, Level, ParserHierarchy and ParserLevel leave the list empty, so the user
            ' picks members. CVMember, KPIMember, NamedSet and CalculatedSet match no case here,
            ' leave the hierarchy Nothing and end the method.
            Case Cydalio.OLAP.Common.CubeObjectsSourceEnum.FilterItems

                ' Filter Members
                If MyDataObject Is Nothing Then

                    Exit Sub

                End If

                ' Reset so the Nothing check below can catch objects that matched no case.
                MyFilterHier = Nothing
                ' Starts empty rather than Nothing, because Count = 0 below is what opens the
                ' dialog.
                MyXList = New Cydalio.OlapParser.ParserObjects

                Select Case True

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)

                        MyFilterHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Level)

                        MyFilterHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Member)

                        MyFilterHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member).Hierarchy
                        ' The object itself becomes the only filter member. This makes the list
                        ' non-empty, so the dialog is skipped.
                        MyXList.Add(New Cydalio.OlapParser.ParserObject(MyDataObject))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Measure)

                        MyFilterHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure).Hierarchy
                        MyXList.Add(New Cydalio.OlapParser.ParserObject(MyDataObject))

                    Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)

                        MyFilterHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                        MyXList.Add(New Cydalio.OlapParser.ParserObject(MyDataObject))

                    Case MyDataObject.GetType Is GetType(Cydalio.OlapParser.ParserHierarchy)

                        ' A parser hierarchy filters on its underlying hierarchy, and the user
                        ' picks members in the dialog.
                        MyFilterHier = DirectCast(MyDataObject, Cydalio.OlapParser.ParserHierarchy).Hierarchy

                    Case MyDataObject.GetType Is GetType(Cydalio.OlapParser.ParserLevel)

                        MyFilterPl = DirectCast(MyDataObject, Cydalio.OlapParser.ParserLevel)
                        If MyFilterPl Is Nothing Then

                            Exit Sub

                        End If
                        ' A parser level without a Level gives no hierarchy to filter on, so the
                        ' method stops with the filter axis unchanged.
                        If MyFilterPl.Level Is Nothing Then

                            Exit Sub

                        End If
                        MyFilterHier = MyFilterPl.Level.Hierarchy

                End Select

                ' Reached for types that no filter case handles, and for handled types whose
                ' hierarchy property returned Nothing.
                If MyFilterHier Is Nothing Then

                    Exit Sub

                End If

                ' Only an empty list opens the dialog. It is created with the hierarchy, the
                ' project and True, owned by the parent form, and set to multi-select before
                ' AcquireMembers runs. The list is replaced only when the dialog is accepted. On
                ' cancel the empty list stays, so the count check below ends the method without
                ' change.
                If MyXList.Count = 0 Then

                    fx = New Source.DialogSelectFilterMembers(MyFilterHier, Me.Project, True)
                    Try
                        fx.Owner = Me.ParentForm
                        fx.MultiSelect = True
                        fx.AcquireMembers()
                        If fx.IsAccepted Then

                            MyXList = fx.SelectedMembers

                        End If
                    Finally
                        ' Runs in Finally so the dialog is disposed even when AcquireMembers or
                        ' reading SelectedMembers throws.
                        If (Not fx Is Nothing) Then

                            fx.Dispose()

                        End If

                    End Try

                End If

                ' Guards against a Nothing list taken from SelectedMembers before Count is read.
                If MyXList Is Nothing Then

                    Exit Sub

                End If

                If MyXList.Count > 0 Then

                    ' The hierarchy is set first, then each member is added in list order, then
                    ' Update(True) is applied. Only after that is the MDX read and run, if it is
                    ' non-empty.
                    Me.QueryBuilder.FilterAxis.SetHierarchy(MyFilterHier)
                    For Each MyObj In MyXList

                        Me.QueryBuilder.FilterAxis.Members.Add(MyObj)

                    Next
                    Me.QueryBuilder.FilterAxis.Update(True)
                    MyFilterMDX = mvarParserBuilder.MDX
                    If Not String.IsNullOrEmpty(MyFilterMDX) Then

                        ExecuteQuery(MyFilterMDX, False)

                    End If

                End If

            Case Cydalio.OLAP.Common.CubeObjectsSourceEnum.MeasureItems

        End Select

    End Sub
#End Region
  
End Class
