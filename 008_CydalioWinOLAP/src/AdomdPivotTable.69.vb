' Rebuilds the pivot's row axis from the XML of a saved PivotQuery. Each AxisMember entry is
' resolved against the current connection by unique name, or rebuilt from its XML fields for
' calculated and custom members, and wrapped in a ParserObject. Only valid ones are passed to the
' row-axis parser in mvarParserBuilder. Axis-level functions are then attached, followed by
' per-hierarchy functions, member properties, display mode and totals flags. Finally the pivot's
' cube name, HideEmpty and parser options are copied onto that parser and BuildAxis is called. The
' parser must already exist in mvarParserBuilder, because it is dereferenced without a check.
#Region "Imports directives"

Imports Cydalio.Solutions
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data


#End Region

Partial Class AdomdPivotTable
    Inherits PivotTable

#Region "ADOMD Implementation"

    ''' <summary>
    ''' Returns False when the query has no row members, or when the row parser has no hierarchies
    ''' after extraction. Functions and hierarchy settings are applied only after that second check,
    ''' so they attach to hierarchies that ExtractParserObjects already put in the parser. Returns
    ''' True once BuildAxis has run.
    ''' </summary>
    Private Function ParseRowAxis(ByVal MyPivotQuery As PivotQuery) As Boolean

        Dim _XMLNodeList1 As Xml.XmlNode
        Dim _XMLNodeList2 As Xml.XmlNode
        Dim _RowNodeList As Xml.XmlNode

        ' Despite its name, this is a single node whose children are the saved AxisMember entries
        ' for the row axis.
        _XMLNodeList1 = MyPivotQuery.GetAxisMembers(PivotAxisIndex.Rows)

        ' Each of these three guards returns False before anything touches the row parser, so an
        ' absent or empty member list never reaches ExtractParserObjects or BuildAxis.
        If _XMLNodeList1 Is Nothing Then Return False

        If _XMLNodeList1.ChildNodes Is Nothing Then Return False

        If _XMLNodeList1.ChildNodes.Count = 0 Then Return False

        'parse member
        'construct member list
        Dim _ParserObjects As New ParserObjects
        ' Only direct children are visited. Any child not named AxisMember, or with no children of
        ' its own, is skipped without error.
        For Each _XMLNodeList As Xml.XmlNode In _XMLNodeList1
            If _XMLNodeList.Name.Equals("AxisMember") AndAlso Not _XMLNodeList.ChildNodes Is Nothing AndAlso _XMLNodeList.ChildNodes.Count > 0 Then
                ' The first child's element name acts as the type tag. It is compared with
                ' GetType(...).ToString, which is the full type name including its namespace.
                ' Renaming or moving one of these classes means saved XML no longer matches any
                ' branch, and the entry is dropped silently.
                Dim _MemberType As String = _XMLNodeList.ChildNodes(0).Name
                ' Pattern shared by the lookup branches: read UniqueName, look it up on the
                ' connection, and wrap the result. A missing or empty UniqueName, a failed lookup,
                ' or a ParserObject that reports not IsValid each drops the entry without
                ' affecting the return value.
                If _MemberType = GetType(Dimension).ToString Then
                    Dim _UniqueName As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("UniqueName")
                    Dim _Dimension As Dimension = Nothing
                    If Not _UniqueName Is Nothing AndAlso Not _UniqueName.InnerText.Equals(String.Empty) Then _Dimension = GetCurrentConnection.Dimensions(_UniqueName.InnerText)

                    If Not _Dimension Is Nothing Then
                        Dim parserObj As New ParserObject(_Dimension)
                        If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                    End If

                ElseIf _MemberType = GetType(Hierarchy).ToString Then
                    Dim _UniqueName As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("UniqueName")
                    Dim _Hierarchy As Hierarchy = Nothing
                    ' Hierarchies are looked up in the connection's Hierarchies collection by the
                    ' stored unique name, using the same skip-on-miss rule.
                    If Not _UniqueName Is Nothing AndAlso Not _UniqueName.InnerText.Equals(String.Empty) Then _Hierarchy = GetCurrentConnection.Hierarchies(_UniqueName.InnerText)

                    If Not _Hierarchy Is Nothing Then
                        Dim parserObj As New ParserObject(_Hierarchy)
                        If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                    End If

                ElseIf _MemberType = GetType(Level).ToString Then
                    Dim _UniqueName As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("UniqueName")
                    Dim _Level As Level = Nothing
                    ' Levels are resolved through the connection's Levels collection, keyed by
                    ' unique name.
                    If Not _UniqueName Is Nothing AndAlso Not _UniqueName.InnerText.Equals(String.Empty) Then _Level = GetCurrentConnection.Levels(_UniqueName.InnerText)

                    If Not _Level Is Nothing Then
                        Dim parserObj As New ParserObject(_Level)
                        If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                    End If

                ElseIf _MemberType = GetType(Member).ToString Then
                    Dim _UniqueName As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("UniqueName")
                    Dim _Member As Member = Nothing
                    If Not _UniqueName Is Nothing AndAlso Not _UniqueName.InnerText.Equals(String.Empty) Then
                        Dim _InnerText As String = _UniqueName.InnerText
                        ' Plain members are looked up in the connection's Members collection by
                        ' the stored unique name.
                        _Member = GetCurrentConnection.Members(_InnerText)
                    End If

                    If Not _Member Is Nothing Then
                        Dim parserObj As New ParserObject(_Member)
                        If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                    End If

                ElseIf _MemberType = GetType(Measure).ToString Then
                    Dim _UniqueName As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("UniqueName")
                    If Not _UniqueName Is Nothing AndAlso Not _UniqueName.InnerText.Equals(String.Empty) Then
                        ' Measures are resolved through MDStore.Measures, not through a collection
                        ' directly on the connection as the other branches do.
                        Dim _Measure As Measure = Me.GetCurrentConnection.MDStore.Measures(_UniqueName.InnerText)
                        If Not _Measure Is Nothing Then
                            Dim parserObj As New ParserObject(_Measure)
                            If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                        End If
                    End If

                ElseIf _MemberType = GetType(KPIMember).ToString Then
                    Dim _UniqueName As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("UniqueName")
                    If Not _UniqueName Is Nothing AndAlso Not _UniqueName.InnerText.Equals(String.Empty) Then
                        ' KPI members are looked up on the connection's KPIMembers collection by
                        ' unique name.
                        Dim _KPIMember As KPIMember = Me.GetCurrentConnection.KPIMembers(_UniqueName.InnerText)
                        If Not _KPIMember Is Nothing Then
                            Dim parserObj As New ParserObject(_KPIMember)
                            If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                        End If
                    End If

                ElseIf _MemberType = GetType(NamedSet).ToString Then
                    Dim _UniqueName As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("UniqueName")
                    If Not _UniqueName Is Nothing AndAlso Not _UniqueName.InnerText.Equals(String.Empty) Then
                        ' Named sets are looked up in the collection returned by NamedSets(True),
                        ' keyed by unique name.
                        Dim _NamedSet As NamedSet = Me.GetCurrentConnection.NamedSets(True)(_UniqueName.InnerText)
                        If Not _NamedSet Is Nothing Then
                            Dim parserObj As New ParserObject(_NamedSet)
                            If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                        End If
                    End If

                ElseIf _MemberType = GetType(CVMember).ToString Then
                    ' Unlike the other branches, CreateViz_Member receives the whole AxisMember
                    ' node rather than its first child, and builds the CVMember from it.
                    Dim _Member As CVMember = CreateViz_Member(_XMLNodeList)
                    If Not _Member Is Nothing Then

                        Dim parserObj As New ParserObject(_Member)
                        If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                    End If

                ElseIf _MemberType = GetType(PivotMember).ToString Then
                    Dim _UniqueName As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("UniqueName")
                    Dim _Member As Member = Nothing
                    If Not _UniqueName Is Nothing AndAlso Not _UniqueName.InnerText.Equals(String.Empty) Then
                        Dim _InnerText As String = _UniqueName.InnerText
                        ' A saved PivotMember is resolved as an ordinary connection Member. The
                        ' parser therefore receives a Member object here, exactly as in the Member
                        ' branch.
                        _Member = Me.GetCurrentConnection.Members(_InnerText)
                    End If

                    If Not _Member Is Nothing Then
                        Dim parserObj As New ParserObject(_Member)
                        If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                    End If

                ElseIf _MemberType = GetType(PivotMeasure).ToString Then

                ElseIf _MemberType = GetType(CVMdxMember).ToString Then
                    ' A CVMdxMember needs two things: a Hierarchy element that resolves on the
                    ' connection, and a non-empty Mdx element. If either is missing, nothing is
                    ' added.
                    Dim _Hierarchy As Xml.XmlNode = _XMLNodeList.ChildNodes(0)("Hierarchy")
                    Dim _CHier As Hierarchy = Nothing
                    Dim _cmdxParent As String = String.Empty

                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CHier = GetCurrentConnection.Hierarchies(_Hierarchy.InnerText)

                    If Not _CHier Is Nothing Then
                        ' The _Hierarchy variable is reused to hold the Mdx element; its text
                        ' becomes the MDX passed to the new CVMdxMember.
                        _Hierarchy = _XMLNodeList.ChildNodes(0)("Mdx")
                        If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _cmdxParent = _Hierarchy.InnerText
                        If Not _cmdxParent = String.Empty Then
                            Dim _ParserObj As New CVMdxMember(_CHier, _cmdxParent)
                            Dim parserObj As New ParserObject(_ParserObj)
                            If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                        End If
                    End If

                ElseIf _MemberType = GetType(CalculatedMember).ToString Then

                    ' A calculated member is first sought among the hierarchy's existing
                    ' calculated members, using CalculatedMembers(True) keyed by UniqueName. Only
                    ' if that fails is it rebuilt from the saved fields.
                    Dim _Hierarchy As Xml.XmlNode = _XMLNodeList.ChildNodes(0)("Hierarchy")
                    Dim _CHier As Hierarchy = Nothing

                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CHier = GetCurrentConnection.Hierarchies(_Hierarchy.InnerText)


                    If Not _CHier Is Nothing Then
                        Dim _CalculatedMember As CalculatedMember
                        _Hierarchy = _XMLNodeList.ChildNodes(0)("UniqueName")
                        If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then
                            _CalculatedMember = _CHier.CalculatedMembers(True)(_Hierarchy.InnerText)
                            If Not _CalculatedMember Is Nothing Then
                                Dim parserObj As New ParserObject(_CalculatedMember)
                                If parserObj.IsValid Then
                                    _ParserObjects.Add(parserObj)
                                    ' Continue For moves on to the next AxisMember once an
                                    ' existing calculated member is accepted, so the rebuild below
                                    ' never runs for it. The rebuild path is reached only when the
                                    ' lookup misses or gives an invalid object.
                                    Continue For
                                End If
                            End If
                        End If

                        ' The Parent element holds a type name, either the Level type name or the
                        ' Member type name. ParentUniqueName must also be non-empty, but it is
                        ' only used in the Member case.
                        _Hierarchy = _XMLNodeList.ChildNodes(0)("Parent")
                        If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then
                            Dim _PUniqueName As Xml.XmlNode = _XMLNodeList.ChildNodes(0)("ParentUniqueName")
                            If Not _PUniqueName Is Nothing AndAlso Not _PUniqueName.InnerText.Equals(String.Empty) Then
                                Dim _CalculatedMember1 As CalculatedMember = Nothing
                                Dim _PType As String = _Hierarchy.InnerText

                                If _PType = GetType(Level).ToString Then
                                    ' For a Level parent, the new calculated member hangs off the
                                    ' connection's DefaultLevel, whatever ParentUniqueName says.
                                    Dim _DefaultLevel As Level = GetCurrentConnection.DefaultLevel
                                    _CalculatedMember1 = New CalculatedMember(_DefaultLevel)
                                ElseIf _PType = GetType(Member).ToString Then

                                    ' For a Member parent, the parent is resolved by
                                    ' ParentUniqueName. If it is not found, no calculated member
                                    ' is created. Any other Parent type name also yields nothing.
                                    Dim M As Member = GetCurrentConnection.Members(_PUniqueName.InnerText)

                                    If Not M Is Nothing Then
                                        _CalculatedMember1 = New CalculatedMember(M)
                                    End If
                                End If

                                If Not _CalculatedMember1 Is Nothing Then
                                    ' Each optional field is copied only when its element exists
                                    ' and is non-empty; absent fields keep the new object's
                                    ' defaults. Visible goes through CBool and Type through CInt,
                                    ' so text such as "yes" or "1.5x" throws out of this method
                                    ' instead of being skipped.
                                    _Hierarchy = _XMLNodeList.ChildNodes(0)("Name")
                                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedMember1.Name = _Hierarchy.InnerText
                                    _Hierarchy = _XMLNodeList.ChildNodes(0)("UniqueName")
                                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedMember1.UniqueName = _Hierarchy.InnerText
                                    _Hierarchy = _XMLNodeList.ChildNodes(0)("Expression")
                                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedMember1.Expression = _Hierarchy.InnerText
                                    _Hierarchy = _XMLNodeList.ChildNodes(0)("FormatString")
                                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedMember1.FormatString = _Hierarchy.InnerText
                                    _Hierarchy = _XMLNodeList.ChildNodes(0)("SolveOrder")
                                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedMember1.SolveOrder = _Hierarchy.InnerText
                                    _Hierarchy = _XMLNodeList.ChildNodes(0)("Visible")
                                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedMember1.Visible = CBool(_Hierarchy.InnerText)
                                    _Hierarchy = _XMLNodeList.ChildNodes(0)("Type")
                                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedMember1.Type = CInt(_Hierarchy.InnerText)
                                    Dim parserObj As New ParserObject(_CalculatedMember1)
                                    If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                                End If
                            End If
                        End If
                    End If

                ElseIf _MemberType = GetType(CalculatedSet).ToString Then
                    ' A calculated set also needs its Hierarchy element to resolve, then is looked
                    ' up by Name (not UniqueName) in CalculatedSets(True). This keying differs
                    ' from the calculated-member branch.
                    Dim _Hierarchy As Xml.XmlNode = _XMLNodeList.ChildNodes(0)("Hierarchy")
                    Dim _CHier As Hierarchy = Nothing

                    If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CHier = GetCurrentConnection.Hierarchies(_Hierarchy.InnerText)

                    If Not _CHier Is Nothing Then
                        _Hierarchy = _XMLNodeList.ChildNodes(0)("Name")
                        Dim _CalculatedSet As CalculatedSet
                        If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then
                            _CalculatedSet = _CHier.CalculatedSets(True)(_Hierarchy.InnerText)

                            If Not _CalculatedSet Is Nothing Then
                                Dim parserObj As New ParserObject(_CalculatedSet)
                                If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                            Else
                                ' When no existing set matches, a new CalculatedSet is built on
                                ' the hierarchy from the saved Name, UniqueName, Expression and
                                ' Visible fields. Visible is converted with CBool.
                                _CalculatedSet = New CalculatedSet(_CHier)
                                _Hierarchy = _XMLNodeList.ChildNodes(0)("Name")
                                If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedSet.Name = _Hierarchy.InnerText
                                _Hierarchy = _XMLNodeList.ChildNodes(0)("UniqueName")
                                If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedSet.UniqueName = _Hierarchy.InnerText
                                _Hierarchy = _XMLNodeList.ChildNodes(0)("Expression")
                                If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedSet.Expression = _Hierarchy.InnerText
                                _Hierarchy = _XMLNodeList.ChildNodes(0)("Visible")
                                If Not _Hierarchy Is Nothing AndAlso Not _Hierarchy.InnerText.Equals(String.Empty) Then _CalculatedSet.Visible = CBool(_Hierarchy.InnerText)
                                Dim parserObj As New ParserObject(_CalculatedSet)
                                If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                            End If
                        End If
                    End If
                ElseIf _MemberType = GetType(CVRangeMember).ToString Then
                    ' A range needs both StartUniqueName and EndUniqueName to resolve to
                    ' connection members. If either fails, the entry is dropped.
                    Dim _SMember As Member = Nothing
                    Dim _EMember As Member = Nothing
                    Dim _CVMemberElement As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("StartUniqueName")
                    If Not _CVMemberElement Is Nothing AndAlso Not _CVMemberElement.InnerText.Equals(String.Empty) Then
                        _SMember = GetCurrentConnection.Members(_CVMemberElement.InnerText)
                    End If
                    _CVMemberElement = _XMLNodeList.ChildNodes(0)("EndUniqueName")
                    If Not _CVMemberElement Is Nothing AndAlso Not _CVMemberElement.InnerText.Equals(String.Empty) Then
                        _EMember = GetCurrentConnection.Members(_CVMemberElement.InnerText)
                    End If

                    If Not _SMember Is Nothing AndAlso Not _EMember Is Nothing Then
                        Dim _CVRangeMemeber As New CVRangeMember(_SMember, _EMember)
                        ' The range's own IsValid is checked before parallel periods are read, so
                        ' an invalid range is dropped without parsing them.
                        If _CVRangeMemeber.IsValid Then

                            ' The parallel-period container is named after the CVParallelPeriods
                            ' type. Only children named after CVParallelPeriod are turned into
                            ' instances, here created against the range object. Other child names
                            ' are ignored.
                            _CVMemberElement = _XMLNodeList.ChildNodes(0)(GetType(CVParallelPeriods).ToString)
                            If Not _CVMemberElement Is Nothing AndAlso Not _CVMemberElement.ChildNodes Is Nothing AndAlso _CVMemberElement.ChildNodes.Count > 0 Then
                                For Each CVParallelPeriodElement As Xml.XmlElement In _CVMemberElement.ChildNodes
                                    Dim _CVParallelPeriod As CVParallelPeriod = Nothing
                                    'determine parallel period type
                                    If CVParallelPeriodElement.Name.Equals(GetType(CVParallelPeriod).ToString) Then
                                        _CVParallelPeriod = CVParallelPeriod.CreateInstance(CVParallelPeriodElement, _CVRangeMemeber)
                                    End If

                                    If Not _CVParallelPeriod Is Nothing Then _CVRangeMemeber.ParallelPeriods.Add(_CVParallelPeriod)
                                Next
                            End If

                            ' UseGenerate is a method call taking the CBool of the saved text. It
                            ' is skipped when the element is absent, leaving the range's default.
                            _CVMemberElement = _XMLNodeList.ChildNodes(0)("UseGenerate")
                            If Not _CVMemberElement Is Nothing AndAlso Not _CVMemberElement.InnerText.Equals(String.Empty) Then
                                _CVRangeMemeber.UseGenerate(CBool(_CVMemberElement.InnerText))
                            End If

                            Dim parserObj As New ParserObject(_CVRangeMemeber)
                            If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                        End If
                    End If

                ElseIf _MemberType = GetType(CVTimeMember).ToString Then
                    ' A time member wraps a single connection member resolved by UniqueName.
                    ' Without that member, neither the time member nor its periods are created.
                    Dim _CVTimeMember As CVTimeMember = Nothing
                    Dim _CVMemberElement As Xml.XmlElement = _XMLNodeList.ChildNodes(0)("UniqueName")
                    Dim _CMember As Member = Nothing
                    If Not _CVMemberElement Is Nothing AndAlso Not _CVMemberElement.InnerText.Equals(String.Empty) Then
                        Dim _InnerText As String = _CVMemberElement.InnerText
                        _CMember = GetCurrentConnection.Members(_InnerText)
                    End If

                    If Not _CMember Is Nothing Then
                        _CVTimeMember = New CVTimeMember(_CMember)
                        _CVMemberElement = _XMLNodeList.ChildNodes(0)(GetType(CVParallelPeriods).ToString)
                        If Not _CVMemberElement Is Nothing AndAlso Not _CVMemberElement.ChildNodes Is Nothing AndAlso _CVMemberElement.ChildNodes.Count > 0 Then
                            For Each _XMLElement2 As Xml.XmlElement In _CVMemberElement.ChildNodes
                                'determine parallel period type
                                If _XMLElement2.Name.Equals(GetType(CVParallelPeriod).ToString) Then
                                    ' Here parallel periods are created against the underlying
                                    ' connection member _CMember, not against the time-member
                                    ' wrapper. This differs from the range branch, which passes
                                    ' the range itself.
                                    Dim _CVParallelPeriod As CVParallelPeriod = CVParallelPeriod.CreateInstance(_XMLElement2, _CMember)

                                    If Not _CVParallelPeriod Is Nothing Then _CVTimeMember.ParallelPeriods.Add(_CVParallelPeriod)
                                End If
                            Next
                        End If

                        ' Periods-to-date use a container named after CVPeriodsToDates, whose
                        ' children are named after CVPeriodsToDate. Entries that CreateInstance
                        ' returns as Nothing are skipped.
                        _CVMemberElement = _XMLNodeList.ChildNodes(0)(GetType(CVPeriodsToDates).ToString)
                        If Not _CVMemberElement Is Nothing AndAlso Not _CVMemberElement.ChildNodes Is Nothing AndAlso _CVMemberElement.ChildNodes.Count > 0 Then
                            For Each _XMLElement2 As Xml.XmlElement In _CVMemberElement.ChildNodes
                                If _XMLElement2.Name.Equals(GetType(CVPeriodsToDate).ToString) Then
                                    Dim _CVPeriodsToDate As CVPeriodsToDate = CVPeriodsToDate.CreateInstance(_XMLElement2, _CMember)

                                    If Not _CVPeriodsToDate Is Nothing Then _CVTimeMember.PeriodsToDate.Add(_CVPeriodsToDate)
                                End If
                            Next
                        End If
                        ' The time member is added even when it has no parallel periods or
                        ' periods-to-date at all.
                        Dim parserObj As New ParserObject(_CVTimeMember)
                        If parserObj.IsValid Then _ParserObjects.Add(parserObj)
                    End If
                End If
            End If
        Next
        'set parser objects
        If _ParserObjects.Count > 0 Then
            ' ExtractParserObjects is called only when at least one object survived. With zero
            ' objects the row parser is left as it was, and the hierarchy check below decides the
            ' result.
            Me.mvarParserBuilder.RowAxisParser.ExtractParserObjects(_ParserObjects)
        End If

        ' This local names the same RowAxisParser instance, so functions and settings added
        ' through it land on the parser that BuildAxis uses.
        Dim _ParserBuilder As Parser = Me.mvarParserBuilder.RowAxisParser

        ' The hierarchy check reads whatever the row parser holds now. If none of the saved
        ' members produced a hierarchy, the method returns False here and BuildAxis is never
        ' called.
        If _ParserBuilder.Hierarchies Is Nothing Then Return False

        If _ParserBuilder.Hierarchies.Count <= 0 Then Return False

        'parse functions
        _RowNodeList = MyPivotQuery.GetAxisDefinition(PivotAxisIndex.Rows)

        ' Axis-wide InnerFunction children are turned into ParserFunction objects through
        ' Parser.GetFunction. They are added to the parser's own Functions list, not to any one
        ' hierarchy. Nodes that give Nothing are skipped.
        If Not _RowNodeList Is Nothing AndAlso Not _RowNodeList.ChildNodes Is Nothing AndAlso _RowNodeList.ChildNodes.Count > 0 Then
            For Each _FunctionNode As Xml.XmlNode In _RowNodeList
                If _FunctionNode.Name.Equals("InnerFunction") Then
                    Dim _PFunction As ParserFunction = Parser.GetFunction(_FunctionNode, Me.GetCurrentConnection, PivotAxisIndex.Rows)
                    If Not _PFunction Is Nothing Then _ParserBuilder.Functions.Add(_PFunction)
                End If
            Next
        End If

        ' This second pass only tunes hierarchies already in the parser. Each AxisHierarchy is
        ' resolved on the connection, then found in the parser by the connection hierarchy's
        ' UniqueName. Entries with no match are ignored, so saved settings can never add a
        ' hierarchy.
        _XMLNodeList2 = MyPivotQuery.GetAxisHierarchies(PivotAxisIndex.Rows)

        If Not _XMLNodeList2 Is Nothing AndAlso Not _XMLNodeList2.ChildNodes Is Nothing AndAlso _XMLNodeList2.ChildNodes.Count > 0 Then
            For Each rownode As Xml.XmlNode In _XMLNodeList2
                If rownode.Name.Equals("AxisHierarchy") Then
                    'create row parser hierarchy
                    Dim _UNode As Xml.XmlNode = rownode("UniqueName")
                    If Not _UNode Is Nothing AndAlso Not _UNode.InnerText.Equals(String.Empty) Then
                        Dim _Hierarchy As Hierarchy = GetCurrentConnection.Hierarchies(_UNode.InnerText)
                        If Not _Hierarchy Is Nothing Then
                            ' Keying by _Hierarchy.UniqueName instead of the raw saved text means
                            ' the parser is searched with the connection's own form of the name.
                            Dim _ParserHierarchy As ParserHierarchy = _ParserBuilder.Hierarchies(_Hierarchy.UniqueName)

                            If Not _ParserHierarchy Is Nothing Then
                                'extract functions
                                Dim _InnerNode As Xml.XmlNodeList = rownode.SelectNodes("InnerFunction")

                                ' SelectNodes("InnerFunction") is a relative XPath, so it matches
                                ' only direct InnerFunction children of this AxisHierarchy. Each
                                ' resulting function is attached to this hierarchy alone.
                                If Not _InnerNode Is Nothing AndAlso _InnerNode.Count > 0 Then
                                    Dim _XMLNode1 As Xml.XmlNode
                                    For Each _XMLNode1 In _InnerNode
                                        Dim _PFunction As ParserFunction = Parser.GetFunction(_XMLNode1, Me.GetCurrentConnection, PivotAxisIndex.Rows)
                                        If Not _PFunction Is Nothing Then _ParserHierarchy.Functions.Add(_PFunction)
                                    Next
                                End If

                                'extract properties
                                Dim node As Xml.XmlNode = rownode(GetType(ParserMemberProperties).ToString)
                                ' The member-property container is named after the
                                ' ParserMemberProperties type. Each child named after
                                ' ParserMemberProperty is passed as raw XML to AddProperty, which
                                ' does the parsing.
                                If Not node Is Nothing AndAlso Not node.ChildNodes Is Nothing AndAlso node.ChildNodes.Count > 0 Then
                                    For Each _XMLElement As Xml.XmlElement In node.ChildNodes
                                        If _XMLElement.Name.Equals(GetType(ParserMemberProperty).ToString) Then
                                            _ParserHierarchy.AddProperty(_XMLElement)
                                        End If
                                    Next
                                End If

                                'display mode
                                Dim _XMLElement2 As Xml.XmlNode = rownode("DisplayMode")
                                ' Matching ignores case because both sides are upper-cased; for
                                ' example "members" becomes "MEMBERS" and selects Members.
                                ' Unrecognised text falls back to All. A missing or empty element
                                ' leaves the hierarchy's current DisplayMode unchanged.
                                If Not _XMLElement2 Is Nothing AndAlso Not _XMLElement2.InnerText.Equals(String.Empty) Then
                                    Dim str As String = _XMLElement2.InnerText.ToUpper
                                    If str = PivotDisplayMode.All.ToString.ToUpper Then
                                        _ParserHierarchy.DisplayMode = PivotDisplayMode.All
                                    ElseIf str = PivotDisplayMode.Members.ToString.ToUpper Then
                                        _ParserHierarchy.DisplayMode = PivotDisplayMode.Members
                                    Else
                                        _ParserHierarchy.DisplayMode = PivotDisplayMode.All
                                    End If
                                End If

                                'include totals
                                _XMLElement2 = rownode("IncludeTotals")
                                ' IncludeTotals is set only when the element has text, converted
                                ' with CBool. "True" or "False" parse, and other text throws.
                                If Not _XMLElement2 Is Nothing AndAlso Not _XMLElement2.InnerText.Equals(String.Empty) Then
                                    _ParserHierarchy.IncludeTotals = CBool(_XMLElement2.InnerText)
                                End If

                                'Visual Totals
                                _XMLElement2 = rownode("VisualTotals")
                                ' VisualTotals follows the same rule: CBool on non-empty text,
                                ' otherwise the existing value stays.
                                If Not _XMLElement2 Is Nothing AndAlso Not _XMLElement2.InnerText.Equals(String.Empty) Then
                                    _ParserHierarchy.VisualTotals = CBool(_XMLElement2.InnerText)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' Cube name, HideEmpty and parser options are copied from the pivot onto the row parser
        ' just before BuildAxis, so the axis is built with the pivot's current settings.
        Me.mvarParserBuilder.RowAxisParser.CubeName = Me.CubeName
        Me.mvarParserBuilder.RowAxisParser.HideEmpty = Me.HideEmpty
        Me.mvarParserBuilder.RowAxisParser.Options = Me.ParserOptions
        ' BuildAxis runs last, after members, functions and per-hierarchy settings are all in
        ' place. Settings changed on the parser after this call are not part of the axis built
        ' here.
        Me.mvarParserBuilder.RowAxisParser.BuildAxis(PivotAxisIndex.Rows, False)

        Return True
    End Function

#End Region

End Class
