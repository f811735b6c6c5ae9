' Builds the column axis of an OLAP parser from a saved pivot query's XML. ParseColumnAxis walks
' the column-axis AxisMember entries and resolves each one against the cube metadata by unique
' name. It wraps every resolved item in a ParserObject and hands the whole batch to the parser
' held by the mvarParserBuilder field. It then adds axis-wide functions and per-hierarchy settings
' (functions, member properties, display mode, totals) to that parser's column objects. Last, it
' copies this pivot table's calculated members, named sets and subcube filters into the parser,
' returning False when the query has no column members or the parser ends up with no column
' objects.
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Common.LogManager
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Fills the shared parser with the column axis described by MyPivotQuery and reports whether
    ''' any column objects resulted. The steps run in a fixed order: members come first, because the
    ''' hierarchy settings read later attach to ParserHierarchy entries in ColumnParserObjects. The
    ''' final Set calls run only on the success path, so an early False leaves calculated members,
    ''' named sets and filters unset for this call.
    ''' </summary>
    Private Function ParseColumnAxis(ByVal MyPivotQuery As Solutions.PivotQuery) As Boolean
        Dim mvarAxisMemberList As XmlNode = MyPivotQuery.GetAxisMembersNode(PivotAxisIndex.ColumnAxis)
        ' A query with no column-axis members node yields False before anything touches the
        ' parser.
        If mvarAxisMemberList Is Nothing Then
            Return False
        End If
        ' An empty members node is treated the same way as a missing one.
        If mvarAxisMemberList.ChildNodes Is Nothing OrElse mvarAxisMemberList.ChildNodes.Count = 0 Then
            Return False
        End If
        Dim MyElement As XmlElement, mvardata As XmlNode
        ' Collects the resolved column items; nothing reaches the parser until the loop ends, so
        ' items are handed over in one batch, in XML order.
        Dim mvarParserObjects As New ParserObjects
        ' Only children named AxisMember count; any other child element, comment or text node is
        ' passed over.
        For Each MyHirearchyNode As XmlNode In mvarAxisMemberList
            If String.Equals(MyHirearchyNode.LocalName, "AxisMember") Then
                If Not MyHirearchyNode.ChildNodes Is Nothing AndAlso MyHirearchyNode.ChildNodes.Count > 0 Then
                    ' The kind of item is chosen by comparing the local name of the entry's first
                    ' child with a class name. For example, a child element named Hierarchy
                    ' selects the Hierarchy case. Later children of the same AxisMember are never
                    ' read.
                    Select Case MyHirearchyNode.ChildNodes.Item(0).LocalName
                        Case GetType(Dimension).Name
                            ' The DirectCast expects the first child to be an element;
                            ' SelectSingleNode with UniqueName looks only at its direct children
                            ' of that name.
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes(0), XmlElement).SelectSingleNode("UniqueName")
                            Dim mvarDimension As Dimension
                            mvarDimension = Nothing
                            ' Blank or whitespace-only names skip the lookup, leaving the
                            ' dimension Nothing so the entry is dropped.
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                ' Resolution goes through the cube metadata; when the lookup
                                ' yields Nothing the entry is dropped without failing the rest of
                                ' the axis.
                                mvarDimension = Me.Cube.CubeMetadata.Dimensions.Item(CType(MyElement.InnerText, String))
                            End If
                            If mvarDimension IsNot Nothing Then
                                Dim mvarParserObject As New ParserObject(mvarDimension)
                                ' A resolved item is kept only if its ParserObject passes
                                ' CheckValues; the same gate is applied in every case below.
                                If mvarParserObject.CheckValues Then
                                    mvarParserObjects.Add(mvarParserObject)
                                End If
                            End If
                        ' Hierarchy entries follow the same lookup-and-validate pattern against
                        ' the metadata Hierarchies collection.
                        Case GetType(Hierarchy).Name
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                            Dim mvarHierarchy As Hierarchy
                            mvarHierarchy = Nothing
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                mvarHierarchy = Me.Cube.CubeMetadata.Hierarchies.Item(CType(MyElement.InnerText, String))
                            End If
                            If mvarHierarchy IsNot Nothing Then
                                Dim mvarParserObject As New ParserObject(mvarHierarchy)
                                If mvarParserObject.CheckValues Then
                                    mvarParserObjects.Add(mvarParserObject)
                                End If
                            End If
                        ' Levels resolve through the Levels collection of the same cube metadata.
                        Case GetType(Level).Name
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                            Dim mvarLevel As Cydalio.Connectors.Olap.Level
                            mvarLevel = Nothing
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                mvarLevel = Me.Cube.CubeMetadata.Levels.Item(CType(MyElement.InnerText, String))
                            End If
                            If mvarLevel IsNot Nothing Then
                                Dim mvarParserObject As New ParserObject(mvarLevel)
                                If mvarParserObject.CheckValues Then
                                    mvarParserObjects.Add(mvarParserObject)
                                End If
                            End If
                        ' Plain members are looked up by unique name in the metadata Members
                        ' collection.
                        Case GetType(Member).Name
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                            Dim mvarMember As Member
                            mvarMember = Nothing
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                Dim mvarMemberUniqueName As String
                                mvarMemberUniqueName = CType(MyElement.InnerText, String)
                                mvarMember = Me.Cube.CubeMetadata.Members.Item(mvarMemberUniqueName)
                            End If
                            If mvarMember IsNot Nothing Then
                                Dim mvarParserObject As New ParserObject(mvarMember)
                                If mvarParserObject.CheckValues Then
                                    mvarParserObjects.Add(mvarParserObject)
                                End If
                            End If
                        ' Measures nest the null check inside the name check, which gives the same
                        ' outcome as the other cases: any missing piece drops the entry.
                        Case GetType(Measure).Name
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                Dim mvarMeasure As Measure = Me.Cube.CubeMetadata.Measures.Item(CType(MyElement.InnerText, String))
                                If mvarMeasure IsNot Nothing Then
                                    Dim mvarParserObject As New ParserObject(mvarMeasure)
                                    If mvarParserObject.CheckValues Then
                                        mvarParserObjects.Add(mvarParserObject)
                                    End If
                                End If
                            End If
                        Case GetType(KPIMember).Name
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                ' KPI entries resolve through the metadata KPIs collection under
                                ' the KPIMember class name.
                                Dim mvarKPIMember As KPIMember = Me.Cube.CubeMetadata.KPIs.Item(CType(MyElement.InnerText, String))
                                If mvarKPIMember IsNot Nothing Then
                                    Dim mvarParserObject As New ParserObject(mvarKPIMember)
                                    If mvarParserObject.CheckValues Then
                                        mvarParserObjects.Add(mvarParserObject)
                                    End If
                                End If
                            End If
                        ' Named-set entries add nothing here; named sets reach the parser only
                        ' through SetNamedSets at the end of the method.
                        Case GetType(NamedSet).Name
                            Continue For
                        Case GetType(CVMember).Name
                            ' Unlike the other cases, the whole AxisMember node is handed to
                            ' CreateCVMember rather than its first child, and a Nothing result
                            ' drops the entry.
                            Dim mvarCVMember As CVMember = Me.CreateCVMember(MyHirearchyNode)
                            If mvarCVMember IsNot Nothing Then
                                Dim mvarParserObject As New ParserObject(mvarCVMember)
                                If mvarParserObject.CheckValues Then
                                    mvarParserObjects.Add(mvarParserObject)
                                End If
                            End If
                        ' PivotMember entries resolve to an ordinary metadata Member, the same way
                        ' as the Member case, so the resulting ParserObject is built from the same
                        ' kind of object.
                        Case GetType(PivotMember).Name
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                            Dim mvarMember As Member
                            mvarMember = Nothing
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                Dim mvarMemberUniqueName As String = CType(MyElement.InnerText, String)
                                mvarMember = Me.Cube.CubeMetadata.Members.Item(mvarMemberUniqueName)
                            End If
                            If mvarMember IsNot Nothing Then
                                Dim mvarParserObject As New ParserObject(mvarMember)
                                If mvarParserObject.CheckValues Then
                                    mvarParserObjects.Add(mvarParserObject)
                                End If
                            End If
                        ' PivotMeasure entries are left out of the batch; only Measure entries
                        ' bring measures in through this loop.
                        Case GetType(PivotMeasure).Name
                            Continue For
                        Case GetType(CVMdxMember).Name
                            ' A CVMdxMember needs two children: Hierarchy, the unique name of a
                            ' metadata hierarchy, and Mdx, the member expression text.
                            mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("Hierarchy")
                            Dim mvarHierarchy As Hierarchy
                            Dim mvarMembrExpression As String = String.Empty
                            mvarHierarchy = Nothing
                            If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                mvarHierarchy = Me.Cube.CubeMetadata.Hierarchies.Item(CType(mvardata.InnerText, String))
                            End If
                            ' The Mdx text is read only once the hierarchy has resolved. A blank
                            ' expression keeps mvarMembrExpression empty, so no member is built.
                            If mvarHierarchy IsNot Nothing Then
                                mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("Mdx")
                                If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                    mvarMembrExpression = mvardata.InnerText
                                End If
                                If Not String.IsNullOrWhiteSpace(mvarMembrExpression) Then
                                    ' Unlike the cases above, a new CVMdxMember is built from the
                                    ' XML rather than fetched from metadata.
                                    Dim mvarMember As New CVMdxMember(mvarHierarchy, mvarMembrExpression)
                                    Dim mvarParserObject As New ParserObject(mvarMember)
                                    If mvarParserObject.CheckValues Then
                                        mvarParserObjects.Add(mvarParserObject)
                                    End If
                                End If
                            End If
                        Case GetType(CalculatedMember).Name
                            ' A CalculatedMember entry is rebuilt from its fields, and its
                            ' Hierarchy child must name a hierarchy in the metadata before
                            ' anything else is read.
                            mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("Hierarchy")
                            Dim mvarHierarchy As Hierarchy
                            mvarHierarchy = Nothing
                            If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                mvarHierarchy = Me.Cube.CubeMetadata.Hierarchies.Item(CType(mvardata.InnerText, String))
                            End If
                            If mvarHierarchy IsNot Nothing Then
                                ' Parent holds a class name, Level or Member, which tells which
                                ' metadata collection ParentUniqueName is looked up in.
                                mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("Parent")
                                If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                    Dim mvarParentUniqueName As XmlNode
                                    mvarParentUniqueName = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("ParentUniqueName")
                                    If mvarParentUniqueName IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvarParentUniqueName.InnerText) Then
                                        Dim mvarParent As CalculatedMember
                                        mvarParent = Nothing
                                        ' Any Parent text other than the Level or Member class
                                        ' name leaves mvarParent Nothing, so the entry is dropped.
                                        ' For example, Parent = Hierarchy matches neither case.
                                        Select Case CType(mvardata.InnerText, String)
                                            Case GetType(Level).Name
                                                Dim mvarMember As Cydalio.Connectors.Olap.Level
                                                mvarMember = Me.Cube.CubeMetadata.Levels.Item(CType(mvarParentUniqueName.InnerText, String))
                                                If mvarMember IsNot Nothing Then
                                                    ' The CalculatedMember is constructed around its
                                                    ' parent level or member and then filled from the
                                                    ' XML below.
                                                    mvarParent = New CalculatedMember(mvarMember)
                                                End If
                                            Case GetType(Member).Name
                                                Dim mvarMember As Member
                                                mvarMember = Me.Cube.CubeMetadata.Members.Item(CType(mvarParentUniqueName.InnerText, String))
                                                If mvarMember IsNot Nothing Then
                                                    mvarParent = New CalculatedMember(mvarMember)
                                                End If
                                        End Select

                                        If mvarParent IsNot Nothing Then
                                            ' Each field is copied only when its child is present
                                            ' and not blank, so a missing field keeps whatever
                                            ' value the constructor set.
                                            mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("Name")
                                            If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                                mvarParent.Name = mvardata.InnerText
                                            End If
                                            mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                                            If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                                mvarParent.UniqueName = mvardata.InnerText
                                            End If
                                            mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("Expression")
                                            If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                                mvarParent.Expression = mvardata.InnerText
                                            End If
                                            mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("FormatString")
                                            If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                                mvarParent.FormatString = mvardata.InnerText
                                            End If
                                            mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("SolveOrder")
                                            If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                                ' SolveOrder and Type are assigned straight from the
                                                ' element text.
                                                mvarParent.SolveOrder = mvardata.InnerText
                                            End If
                                            mvardata = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("Type")
                                            If mvardata IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(mvardata.InnerText) Then
                                                mvarParent.CalculatedMemberType = mvardata.InnerText
                                            End If
                                            ' Validation happens after all fields are set, so
                                            ' CheckValues sees the finished member.
                                            Dim mvarParserObject As New ParserObject(mvarParent)
                                            If mvarParserObject.CheckValues Then
                                                mvarParserObjects.Add(mvarParserObject)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Case GetType(CVRangeMember).Name
                            ' A range needs both StartUniqueName and EndUniqueName to resolve as
                            ' metadata members; if either is missing or unknown, the entry is
                            ' dropped.
                            Dim mvarEndMember As Member = Nothing
                            Dim mvarStartMember As Member = Nothing
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("StartUniqueName")
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                mvarStartMember = Me.Cube.CubeMetadata.Members.Item(MyElement.InnerText)
                            End If
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("EndUniqueName")
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                mvarEndMember = Me.Cube.CubeMetadata.Members.Item(MyElement.InnerText)
                            End If
                            If mvarStartMember IsNot Nothing AndAlso mvarEndMember IsNot Nothing Then
                                Dim mvarRangeMember As New CVRangeMember(mvarStartMember, mvarEndMember)
                                ' The range is validated on its own first, so parallel periods are
                                ' read only for a range that passes.
                                If mvarRangeMember.CheckValues Then
                                    Dim mvarParallelPeriods As CVParallelPeriod
                                    ' The child element named like the CVParallelPeriods class
                                    ' holds the period list, and only its children named like
                                    ' CVParallelPeriod are turned into periods.
                                    MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode(GetType(CVParallelPeriods).Name)
                                    If MyElement IsNot Nothing AndAlso MyElement.ChildNodes IsNot Nothing AndAlso MyElement.ChildNodes.Count > 0 Then
                                        ' The loop variable is typed XmlElement, so this list is
                                        ' expected to hold element children only; a text or
                                        ' comment child would raise InvalidCastException at the
                                        ' cast.
                                        For Each MyNode As XmlElement In MyElement.ChildNodes
                                            If String.Equals(MyNode.LocalName, GetType(CVParallelPeriod).Name) Then
                                                ' Here each period is created against the range
                                                ' member itself, whereas the CVTimeMember case below
                                                ' passes the underlying metadata member.
                                                mvarParallelPeriods = CVParallelPeriod.CreateInstance(MyNode, mvarRangeMember)
                                                If mvarParallelPeriods IsNot Nothing Then
                                                    mvarRangeMember.Periods.Add(mvarParallelPeriods)
                                                End If
                                            End If
                                        Next
                                    End If
                                    MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("UseGenerate")
                                    If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                        ' Boolean.Parse accepts True or False in any letter case,
                                        ' with surrounding spaces. It throws FormatException on
                                        ' other text such as 1 or yes, which ends the whole
                                        ' method.
                                        mvarRangeMember.UseGenerate = Boolean.Parse(MyElement.InnerText)
                                    End If
                                    ' The finished range then passes through the same ParserObject
                                    ' gate as every other item.
                                    Dim mvarParserObject As New ParserObject(mvarRangeMember)
                                    If mvarParserObject.CheckValues Then
                                        mvarParserObjects.Add(mvarParserObject)
                                    End If
                                End If
                            End If
                        Case GetType(CVTimeMember).Name
                            ' A time member wraps one metadata member named by UniqueName and then
                            ' gathers parallel periods and periods-to-date from two optional child
                            ' lists.
                            MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                            Dim mvarMember As Member
                            mvarMember = Nothing
                            If MyElement IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MyElement.InnerText) Then
                                Dim mvarMemberUniqueName As String
                                mvarMemberUniqueName = CType(MyElement.InnerText, String)
                                mvarMember = Me.Cube.CubeMetadata.Members.Item(mvarMemberUniqueName)
                            End If
                            If mvarMember IsNot Nothing Then
                                Dim mvarTimeMember As CVTimeMember = New CVTimeMember(mvarMember)
                                Dim mvarParallelPeriods As CVParallelPeriod
                                MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode(GetType(CVParallelPeriods).Name)
                                If MyElement IsNot Nothing AndAlso MyElement.ChildNodes IsNot Nothing AndAlso MyElement.ChildNodes.Count > 0 Then
                                    For Each MyNode As XmlElement In MyElement.ChildNodes
                                        If String.Equals(MyNode.LocalName, GetType(CVParallelPeriod).Name) Then
                                            ' Periods are created against mvarMember, the metadata
                                            ' member, not against the wrapping CVTimeMember.
                                            mvarParallelPeriods = CVParallelPeriod.CreateInstance(MyNode, mvarMember)
                                            If mvarParallelPeriods IsNot Nothing Then
                                                mvarTimeMember.Periods.Add(mvarParallelPeriods)
                                            End If
                                        End If
                                    Next
                                End If

                                Dim mvarPeriodsToDates As CVPeriodsToDate
                                ' Periods-to-date come from the child named like CVPeriodsToDates
                                ' and are read the same way as the parallel periods above; either
                                ' list may be absent or empty.
                                MyElement = DirectCast(MyHirearchyNode.ChildNodes.Item(0), XmlElement).SelectSingleNode(GetType(CVPeriodsToDates).Name)
                                If MyElement IsNot Nothing AndAlso MyElement.ChildNodes IsNot Nothing AndAlso MyElement.ChildNodes.Count > 0 Then
                                    For Each MyNode As XmlElement In MyElement.ChildNodes
                                        If String.Equals(MyNode.LocalName, GetType(CVPeriodsToDate).Name) Then
                                            mvarPeriodsToDates = CVPeriodsToDate.CreateInstance(MyNode, mvarMember)
                                            If mvarPeriodsToDates IsNot Nothing Then
                                                mvarTimeMember.PeriodsToDates.Add(mvarPeriodsToDates)
                                            End If
                                        End If
                                    Next
                                End If

                                Dim mvarParserObject As New ParserObject(mvarTimeMember)
                                If mvarParserObject.CheckValues Then
                                    mvarParserObjects.Add(mvarParserObject)
                                End If
                            End If
                        ' Kinds with no case here are ignored, so they add nothing to the column
                        ' axis.
                        Case Else
                            Continue For
                    End Select
                End If
            End If
        Next

        ' An empty batch is not passed on, which leaves the parser's column objects as they
        ' already were.
        If mvarParserObjects.TotalCount > 0 Then
            mvarParserBuilder.Parser.ExtractParserObjects(mvarParserObjects)
        End If

        Dim mvarParser As Parser = mvarParserBuilder.Parser
        ' Success rests on the parser's ColumnParserObjects after extraction, not on the local
        ' batch. If that collection is missing or empty, the method returns False and none of the
        ' steps below run.
        If mvarParser.ColumnParserObjects Is Nothing Then
            Return False
        End If
        If mvarParser.ColumnParserObjects.Count <= 0 Then
            Return False
        End If

        Dim mvarMembers As XmlNodeList
        ' Axis-wide functions are read from a separate node of the query; they go into
        ' ColumnParserFunctions, not onto any one hierarchy.
        Dim mvarAxisFunctionList As XmlNode = MyPivotQuery.GetAxisFunctionsNode(PivotAxisIndex.ColumnAxis)
        If mvarAxisFunctionList IsNot Nothing AndAlso mvarAxisFunctionList.ChildNodes IsNot Nothing AndAlso mvarAxisFunctionList.ChildNodes.Count > 0 Then
            Dim mvarParserObjectFunction As ParserFunction
            For Each MyMember As XmlNode In mvarAxisFunctionList
                If String.Equals(MyMember.LocalName, "InnerFunction") Then
                    ' ConvertToParserFunction receives the metadata and the column-axis index, and
                    ' a Nothing result is dropped without error.
                    mvarParserObjectFunction = ConvertToParserFunction(MyMember, Me.Cube.CubeMetadata, PivotAxisIndex.ColumnAxis)
                    If mvarParserObjectFunction IsNot Nothing Then
                        mvarParser.ColumnParserFunctions.Add(mvarParserObjectFunction)
                    End If
                End If
            Next
        End If

        ' Per-hierarchy settings are read from the column axis's hierarchies node, and each one
        ' applies to a ParserHierarchy keyed by unique name.
        Dim mvarRowAxisElementList As XmlNode = MyPivotQuery.GetAxisHierarchiesNode(PivotAxisIndex.ColumnAxis)
        If mvarRowAxisElementList IsNot Nothing AndAlso mvarRowAxisElementList.ChildNodes IsNot Nothing AndAlso mvarRowAxisElementList.ChildNodes.Count > 0 Then
            Dim mvarNode1 As XmlNode, mvarNode2 As XmlNode
            For Each MyHirearchyNode As XmlNode In mvarRowAxisElementList
                If String.Equals(MyHirearchyNode.LocalName, "AxisHierarchy") Then
                    mvarNode1 = MyHirearchyNode.SelectSingleNode("UniqueName")
                    If mvarNode1 IsNot Nothing Then
                        If Not String.IsNullOrWhiteSpace(mvarNode1.InnerText) Then
                            Dim mvarHierarchy As Hierarchy
                            mvarHierarchy = Me.Cube.CubeMetadata.Hierarchies.Item(CType(mvarNode1.InnerText, String))
                            If mvarHierarchy IsNot Nothing Then
                                Dim mvarParserColumnAxisHierarchy As ParserHierarchy
                                ' The key is the UniqueName of the resolved metadata hierarchy
                                ' rather than the raw XML text. A Nothing result from AddHierarchy
                                ' skips every setting for that entry.
                                mvarParserColumnAxisHierarchy = mvarParser.ColumnParserObjects.AddHierarchy(mvarHierarchy.UniqueName)
                                If mvarParserColumnAxisHierarchy IsNot Nothing Then
                                    ' Functions that sit directly under this AxisHierarchy attach
                                    ' to this hierarchy only.
                                    mvarMembers = MyHirearchyNode.SelectNodes("InnerFunction")
                                    If mvarMembers IsNot Nothing AndAlso mvarMembers.Count > 0 Then
                                        Dim mvarParserObjectFunction As ParserFunction
                                        For Each MyMember As XmlNode In mvarMembers
                                            mvarParserObjectFunction = ConvertToParserFunction(MyMember, Me.Cube.CubeMetadata, PivotAxisIndex.ColumnAxis)
                                            If mvarParserObjectFunction IsNot Nothing Then
                                                mvarParserColumnAxisHierarchy.ParserFunctions.Add(mvarParserObjectFunction)
                                            End If
                                        Next

                                    End If
                                    mvarNode2 = MyHirearchyNode.SelectSingleNode(GetType(ParserMemberProperties).Name)
                                    If Not mvarNode2 Is Nothing Then
                                        If mvarNode2.ChildNodes IsNot Nothing AndAlso mvarNode2.ChildNodes.Count > 0 Then
                                            For Each MyItem As XmlElement In mvarNode2.ChildNodes
                                                If String.Equals(MyItem.LocalName, GetType(Cydalio.OlapParser.ParserMemberProperty).Name) Then
                                                    ' Member property elements are handed over as raw
                                                    ' XmlElement nodes, and the typed loop again expects
                                                    ' element children only.
                                                    mvarParserColumnAxisHierarchy.ParserMemberProperties.Add(MyItem)
                                                End If
                                            Next
                                        End If
                                    End If

                                    mvarNode2 = MyHirearchyNode.SelectSingleNode("DisplayMode")
                                    If Not mvarNode2 Is Nothing Then
                                        If Not String.IsNullOrWhiteSpace(mvarNode2.InnerText) Then
                                            Dim mvarStr As String
                                            ' The text is trimmed and compared with the enum
                                            ' names. For example, ' HierarchicalMode ' picks
                                            ' HierarchicalMode, while any unrecognized text falls
                                            ' back to FlattenMode. A blank value leaves
                                            ' DisplayMode unchanged.
                                            mvarStr = Trim(mvarNode2.InnerText)
                                            If mvarStr = Trim(PivotDisplayMode.FlattenMode.ToString) Then
                                                mvarParserColumnAxisHierarchy.DisplayMode = PivotDisplayMode.FlattenMode
                                            ElseIf mvarStr = Trim(PivotDisplayMode.HierarchicalMode.ToString) Then
                                                mvarParserColumnAxisHierarchy.DisplayMode = PivotDisplayMode.HierarchicalMode
                                            Else
                                                mvarParserColumnAxisHierarchy.DisplayMode = PivotDisplayMode.FlattenMode
                                            End If
                                        End If
                                    End If
                                    mvarNode1 = MyHirearchyNode.SelectSingleNode("IncludeTotals")
                                    If Not mvarNode1 Is Nothing Then
                                        If Not String.IsNullOrWhiteSpace(mvarNode1.InnerText) Then
                                            ' IncludeTotals and VisualTotals use Boolean.Parse, so
                                            ' only True or False text in any case is accepted, and
                                            ' anything else throws.
                                            mvarParserColumnAxisHierarchy.IncludeTotals = Boolean.Parse(mvarNode1.InnerText)
                                        End If
                                    End If

                                    mvarNode1 = MyHirearchyNode.SelectSingleNode("VisualTotals")
                                    If Not mvarNode1 Is Nothing Then
                                        If Not String.IsNullOrWhiteSpace(mvarNode1.InnerText) Then
                                            mvarParserColumnAxisHierarchy.VisualTotals = Boolean.Parse(mvarNode1.InnerText)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' These calls run only when the method reaches success; they copy this pivot table's
        ' calculated members, named sets and subcube filters into the shared parser.
        mvarParserBuilder.Parser.SetCalculatedMembers(Me.CalculatedMembers)
        mvarParserBuilder.Parser.SetNamedSets(Me.NamedSets)
        mvarParserBuilder.Parser.SetSubCubeFilters(Me.SubCubeFilters)
        mvarParserBuilder.Parser.SetCalculatedMeasures(PivotAxisIndex.ColumnAxis, False)
        Return True
    End Function
End Class
