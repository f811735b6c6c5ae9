' Turns the slicer, column and row sections of a saved pivot query into parser input and then asks
' the parser to build a subcube. Each AxisMember on the slicer axis is resolved against OlapTree,
' or rebuilt from its XML, and wrapped in a ParserObject; the whole batch goes to the parser in
' one ExtractParserObjects call. Column InnerFunction entries become parser functions. Row
' AxisHierarchy entries only refine hierarchy parser objects the parser already holds. Cube name,
' catalog and connection are copied onto the parser last, just before CreateSubcube, and all of
' this work mutates the shared mvarParserBuilder.Parser.
Imports Cydalio.Solutions
Imports System.Xml
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports Cydalio.OlapParser
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.DataServer
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns False when the slicer axis is missing or has no children, or when the parser ends up
    ''' holding no objects at all; otherwise it configures and builds the subcube and returns True.
    ''' </summary>
    Private Function ParseSubcubeAxis(ByVal MyPivotQuery As PivotQuery) As Boolean
        Dim nodeAxis As XmlNode
        Dim nodeRows, nodeCols As XmlNode
        ' Only the slicer axis is required, and the guards below return False without touching the
        ' parser when it is absent. The column and row axes are optional and are each checked just
        ' before they are used.
        nodeAxis = MyPivotQuery.GetAxis(Olap.Data.PivotAxisIndex.Slicers)
        nodeCols = MyPivotQuery.GetAxis(Olap.Data.PivotAxisIndex.Columns)
        nodeRows = MyPivotQuery.GetAxis(Olap.Data.PivotAxisIndex.Rows)
        Dim oDimension As Dimension
        Dim oHierarchy As Hierarchy
        Dim oLevel As Level
        Dim oMember As Member
        Dim oMeasure As Measure
        Dim oKpiMember As KPIMember
        Dim oNamedSet As NamedSet = Nothing

        Dim oCalculatedSet As CalculatedSet

        If nodeAxis Is Nothing Then
            Return False
        End If
        If nodeAxis.ChildNodes Is Nothing Then
            Return False
        End If
        If nodeAxis.ChildNodes.Count = 0 Then
            Return False
        End If
        ' Collects the parser objects from the slicer axis in document order, so the parser
        ' receives them in the same order they appear in the XML.
        Dim MyTempMember As New ParserObjects()
        'Create functions parser object
        Dim oOlapParserObject As ParserObject
        ' Only children named AxisMember that have at least one child node are handled. For each
        ' of these, the name of its first child element picks the kind of OLAP object to rebuild,
        ' and any other children are skipped.
        For Each nodeRow As XmlNode In nodeAxis
            If nodeRow.Name = "AxisMember" AndAlso nodeRow.ChildNodes IsNot Nothing AndAlso nodeRow.ChildNodes.Count > 0 Then
                ' The first child must be an XmlElement: a comment or text node in that position
                ' makes this DirectCast throw. An element name that matches no case below adds
                ' nothing.
                Select Case DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).Name
                    Case GetType(Dimension).Name

                        ' XmlElement.IsEmpty is True only for the self-closing form <UniqueName/>.
                        ' An element written as <UniqueName></UniqueName> passes the check and
                        ' looks up an empty string.
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                        oDimension = Nothing
                        ' The object found in OlapTree must really be a Dimension. If the name
                        ' resolves to another kind of node, DirectCast throws instead of returning
                        ' Nothing.
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then oDimension = DirectCast(Me.OlapTree.SelectSingleNode(tempNode.InnerText), Dimension)
                        If oDimension IsNot Nothing Then
                            oOlapParserObject = New ParserObject(oDimension)
                            ' Any ParserObject that reports IsEmpty is dropped here, and the same
                            ' filter is applied in every case below.
                            If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                        End If
                    Case GetType(Hierarchy).Name
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                        oHierarchy = Nothing
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then oHierarchy = DirectCast(Me.OlapTree.SelectSingleNode(tempNode.InnerText), Hierarchy)
                        If oHierarchy IsNot Nothing Then
                            oOlapParserObject = New ParserObject(oHierarchy)
                            If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                        End If
                    Case GetType(Level).Name
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                        oLevel = Nothing
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then oLevel = DirectCast(Me.OlapTree.SelectSingleNode(tempNode.InnerText), Level)
                        If oLevel IsNot Nothing Then
                            oOlapParserObject = New ParserObject(oLevel)
                            If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                        End If
                    ' Plain members are resolved purely by UniqueName in OlapTree. If the member
                    ' is not found in the tree, the entry is silently skipped.
                    Case GetType(Member).Name
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                        oMember = Nothing
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then
                            Dim UniqueName As String = tempNode.InnerText
                            oMember = DirectCast(Me.OlapTree.SelectSingleNode(UniqueName), Member)
                        End If

                        If oMember IsNot Nothing Then
                            oOlapParserObject = New ParserObject(oMember)
                            If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                        End If
                    Case GetType(Measure).Name
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then
                            ' Unlike the cases above, oMeasure is not reset to Nothing first. It
                            ' is assigned from the lookup before its only use, though, so a value
                            ' from an earlier pass cannot leak into this one.
                            oMeasure = DirectCast(Me.OlapTree.SelectSingleNode(tempNode.InnerText), Measure)
                            If oMeasure IsNot Nothing Then
                                oOlapParserObject = New ParserObject(oMeasure)
                                If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                            End If

                        End If

                        'KPIMember
                    Case GetType(KPIMember).Name
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then
                            oKpiMember = DirectCast(Me.OlapTree.SelectSingleNode(tempNode.InnerText), KPIMember)
                            If oKpiMember IsNot Nothing Then
                                oOlapParserObject = New ParserObject(oKpiMember)
                                If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                            End If
                        End If


                        'NamedSet
                    Case GetType(NamedSet).Name
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then
                            ' Named sets use the two-argument SelectSingleNode overload with True,
                            ' unlike the other lookups in this method.
                            oNamedSet = DirectCast(Me.OlapTree.SelectSingleNode(tempNode.InnerText, True), NamedSet)
                            If oNamedSet IsNot Nothing Then
                                oOlapParserObject = New ParserObject(oNamedSet)
                                If oOlapParserObject.IsEmpty = False Then
                                    MyTempMember.Add(oOlapParserObject)
                                End If
                            End If
                        End If



                        'CVMember
                    Case GetType(CVMember).Name
                        ' Receives the whole AxisMember node rather than its first child, so it
                        ' reads its own structure from the outer element.
                        Dim oCVMember = DirectCast(GetMemberChartValueCVMember(nodeRow), CVMember)
                        If oCVMember IsNot Nothing Then
                            oOlapParserObject = New ParserObject(oCVMember)
                            If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                        End If

                    ' A PivotMember entry is treated exactly like Member: it is resolved as a
                    ' Member by UniqueName and wrapped the same way.
                    Case GetType(PivotMember).Name
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                        oMember = Nothing
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then
                            Dim UniqueName As String = tempNode.InnerText
                            oMember = DirectCast(Me.OlapTree.SelectSingleNode(UniqueName), Member)
                        End If

                        If oMember IsNot Nothing Then
                            oOlapParserObject = New ParserObject(oMember)
                            If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                        End If


                    ' An AxisMember whose first element is PivotMeasure is matched here but adds
                    ' nothing to the collection.
                    Case GetType(PivotMeasure).Name

                    Case GetType(CVMdxMember).Name
                        ' A CVMdxMember is never looked up in the tree. It is rebuilt from its
                        ' Hierarchy unique name plus a free MDX text, and both must be present.
                        ' For example, a known hierarchy with an empty <Mdx/> produces nothing.
                        Dim oHierarchyNode As XmlNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Hierarchy")
                        Dim oHierarchyCV As Hierarchy = Nothing
                        Dim MdxValueMember As String = String.Empty
                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then
                            oHierarchyCV = DirectCast(Me.OlapTree.SelectSingleNode(oHierarchyNode.InnerText), Hierarchy)
                        End If

                        If oHierarchyCV IsNot Nothing Then
                            oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Mdx")
                            If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then
                                MdxValueMember = oHierarchyNode.InnerText
                            End If

                            ' MdxValueMember starts as String.Empty, so this check also covers the
                            ' case where the Mdx element was missing.
                            If MdxValueMember.IsEmpty = False Then


                                Dim oCVNamedSet As New Connectors.Olap.CVMdxMember(oHierarchyCV, MdxValueMember)
                                Dim oParserCVNamedSet As New ParserObject(oCVNamedSet)
                                If oParserCVNamedSet.IsEmpty = False Then MyTempMember.Add(oParserCVNamedSet)
                            End If
                        End If


                    Case GetType(CalculatedSet).Name 'CalculatedNamedSet
                        ' Calculated sets are first looked up inside their hierarchy by Name. An
                        ' existing one is reused, and only when none is found is a new set built
                        ' from the XML.
                        Dim oHierarchyNode As XmlNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Hierarchy")
                        Dim oHierarchyCalc As Hierarchy = Nothing
                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then
                            oHierarchyCalc = DirectCast(Me.OlapTree.SelectSingleNode(oHierarchyNode.InnerText), Hierarchy)
                            If oHierarchyCalc IsNot Nothing Then
                                oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Name")
                                If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then 'Check the Existence of a CalculatedNamedSet in my Tree
                                    ' Find is called on the resolved hierarchy, not on OlapTree.
                                    ' The True argument is passed through as given.
                                    oCalculatedSet = DirectCast(oHierarchyCalc.Find(oHierarchyNode.InnerText, True), CalculatedSet)
                                    If oCalculatedSet IsNot Nothing Then 'Found a CalculatedNamedSet add new parser
                                        oOlapParserObject = New ParserObject(oCalculatedSet)
                                        If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                                    Else 'Didn't found a CalculatedNamedSet so create one
                                        ' The new set is attached to the resolved hierarchy, then
                                        ' takes Name, UniqueName and Expression from the XML. Any
                                        ' of the three that is missing or self-closing keeps
                                        ' whatever default the constructor gave it.
                                        oCalculatedSet = New CalculatedSet(oHierarchyCalc)
                                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then oCalculatedSet.Name = oHierarchyNode.InnerText
                                        oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("UniqueName")
                                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then oCalculatedSet.UniqueName = oHierarchyNode.InnerText
                                        oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Expression")
                                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then oCalculatedSet.Expression = oHierarchyNode.InnerText
                                        Dim oOlapSParserObject As New ParserObject(oCalculatedSet)
                                        If oOlapSParserObject.IsEmpty = False Then MyTempMember.Add(oOlapSParserObject)
                                    End If

                                End If

                            End If
                        End If


                        'CalculatedMember
                    Case GetType(CalculatedMember).Name
                        ' Calculated members need a resolvable Hierarchy. Without one, the entry
                        ' is dropped before either the lookup or the rebuild path runs.
                        Dim oHierarchyNode As XmlNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Hierarchy")
                        Dim oHierarchyCalc As Hierarchy = Nothing
                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then
                            oHierarchyCalc = DirectCast(Me.OlapTree.SelectSingleNode(oHierarchyNode.InnerText), Hierarchy)
                        End If
                        If oHierarchyCalc IsNot Nothing Then
                            oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("UniqueName")
                            If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then
                                ' Unlike calculated sets, which match by Name, calculated members
                                ' are matched inside the hierarchy by UniqueName.
                                Dim oCalculatedMemberList As CalculatedMember = CType(oHierarchyCalc.Find(oHierarchyNode.InnerText, True), CalculatedMember)
                                If oCalculatedMemberList IsNot Nothing Then
                                    oOlapParserObject = New ParserObject(oCalculatedMemberList)
                                    If oOlapParserObject.IsEmpty = False Then
                                        MyTempMember.Add(oOlapParserObject)
                                        ' Skips the rebuild path below, so a member already known
                                        ' to the hierarchy is added once and not also recreated
                                        ' from XML.
                                        Continue For
                                    End If
                                End If
                            End If
                            ' This point is also reached when the UniqueName lookup fails or
                            ' yields an empty ParserObject. The member is then rebuilt, but only
                            ' if both Parent and ParentUniqueName are present.
                            oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Parent")
                            If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then
                                Dim oHierarchyNodeTemp As XmlNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("ParentUniqueName")
                                If oHierarchyNodeTemp IsNot Nothing AndAlso oHierarchyNodeTemp.IsEmpty = False Then
                                    Dim oCalculatedMember As CalculatedMember = Nothing
                                    ' Parent holds a type name that chooses the parent. Any text
                                    ' other than the Level or Member type name leaves
                                    ' oCalculatedMember as Nothing, and nothing is added.
                                    Select Case oHierarchyNode.InnerText
                                        Case GetType(Level).Name
                                            ' For a Level parent, the parent is taken from
                                            ' OlapTree.TmpOlap, and ParentUniqueName is not used.
                                            ' It must still be non-empty to get this far.
                                            oCalculatedMember = New CalculatedMember(DirectCast(Me.OlapTree.TmpOlap, Level))

                                        Case GetType(Member).Name
                                            ' For a Member parent, ParentUniqueName is resolved in
                                            ' OlapTree. If it is not found, no calculated member
                                            ' is created.
                                            Dim ParentMember As Member = DirectCast(Me.OlapTree.SelectSingleNode(oHierarchyNodeTemp.InnerText), Member)
                                            If ParentMember IsNot Nothing Then
                                                oCalculatedMember = New CalculatedMember(ParentMember)
                                            End If
                                    End Select

                                    If oCalculatedMember IsNot Nothing Then
                                        oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Name")
                                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then oCalculatedMember.Name = oHierarchyNode.InnerText
                                        oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("UniqueName")
                                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then oCalculatedMember.UniqueName = oHierarchyNode.InnerText
                                        oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Expression")
                                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then oCalculatedMember.Expression = oHierarchyNode.InnerText
                                        oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("FormatString")
                                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then oCalculatedMember.FormatString = oHierarchyNode.InnerText
                                        oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("SolveOrder")
                                        ' CDbl converts using the current culture, so for example
                                        ' "1.5" and "1,5" can parse differently from one machine
                                        ' to another. Text that is not a number throws.
                                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then oCalculatedMember.SolveOrder = CDbl(oHierarchyNode.InnerText)
                                        oHierarchyNode = nodeRow.ChildNodes.Item(0).SelectSingleNode("Type")
                                        If oHierarchyNode IsNot Nothing AndAlso oHierarchyNode.IsEmpty = False Then oCalculatedMember.Type = CType(oHierarchyNode.InnerText, CalculatedMemberType)
                                        Dim oOlapPParserObject As New ParserObject(oCalculatedMember)
                                        If oOlapPParserObject.IsEmpty = False Then MyTempMember.Add(oOlapPParserObject)
                                    End If
                                End If

                            End If
                        End If


                    Case GetType(CVRangeMember).Name 'CVRangeMember
                        ' A range needs both StartUniqueName and EndUniqueName to resolve to
                        ' members. If either one is missing, the whole entry is dropped.
                        Dim oStartMember As Member = Nothing
                        Dim oEndMember As Member = Nothing
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("StartUniqueName")
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then
                            oStartMember = DirectCast(Me.OlapTree.SelectSingleNode(tempNode.InnerText), Member)
                        End If


                        tempNode = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("EndUniqueName")
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then
                            oEndMember = DirectCast(Me.OlapTree.SelectSingleNode(tempNode.InnerText), Member)
                        End If
                        If oStartMember IsNot Nothing AndAlso oEndMember IsNot Nothing Then

                            Dim oCVRangeMember As New CVRangeMember(oStartMember, oEndMember)
                            ' Parallel periods, UseGenerate and the final add all happen only when
                            ' AddCVElement reports True on the new range.
                            If oCVRangeMember.AddCVElement Then
                                'Add Parallelism
                                tempNode = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode(GetType(CVParallelPeriods).Name)
                                If tempNode IsNot Nothing AndAlso tempNode.ChildNodes IsNot Nothing AndAlso tempNode.ChildNodes.Count > 0 Then
                                    Dim oCVParallelPeriod As CVParallelPeriod = Nothing

                                    ' Each child of the CVParallelPeriods element is cast to
                                    ' XmlElement, so a comment among the children would throw.
                                    ' Elements with other names are ignored.
                                    For Each nodePeriod As XmlElement In tempNode.ChildNodes
                                        If nodePeriod.Name = GetType(CVParallelPeriod).Name Then
                                            ' For ranges, each parallel period is created against
                                            ' the range object itself. For time members below, it
                                            ' is created against the underlying member instead.
                                            oCVParallelPeriod = CVParallelPeriod.CreateInstance(nodePeriod, oCVRangeMember)
                                            If oCVParallelPeriod IsNot Nothing Then oCVRangeMember.AddParallelism(oCVParallelPeriod)
                                        End If
                                    Next
                                End If
                                tempNode = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UseGenerate")
                                If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then
                                    ' UseGenerate is set only when the element has content. When
                                    ' it is absent or self-closing, the range keeps its default.
                                    oCVRangeMember.UseGenerate = ConvertToBoolean(tempNode.InnerText)
                                End If
                                oOlapParserObject = New ParserObject(oCVRangeMember)
                                If oOlapParserObject.IsEmpty = False Then
                                    MyTempMember.Add(oOlapParserObject)
                                End If
                            End If
                        End If
                    Case GetType(CVTimeMember).Name
                        Dim oTempMember As Member = Nothing
                        ' A time member wraps the resolved base member. Its parallel periods and
                        ' period-to-date entries are optional and are added only when their
                        ' container elements have children.
                        Dim tempNode As XmlElement = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode("UniqueName")
                        If tempNode IsNot Nothing AndAlso tempNode.IsEmpty = False Then
                            Dim UniqueName As String = tempNode.InnerText
                            oTempMember = DirectCast(Me.OlapTree.SelectSingleNode(UniqueName), Member)
                        End If
                        If oTempMember IsNot Nothing Then
                            Dim oCVTimeMember As New CVTimeMember(oTempMember)
                            Dim oParallelism As CVParallelPeriod = Nothing
                            'Add Parallelism
                            tempNode = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode(GetType(CVParallelPeriods).Name)
                            If tempNode IsNot Nothing AndAlso tempNode.ChildNodes IsNot Nothing AndAlso tempNode.ChildNodes.Count > 0 Then
                                For Each nodePeriod As XmlElement In tempNode.ChildNodes
                                    If nodePeriod.Name = GetType(CVParallelPeriod).Name Then
                                        oParallelism = CVParallelPeriod.CreateInstance(nodePeriod, oTempMember)
                                        If oParallelism IsNot Nothing Then oCVTimeMember.AddParallelism(oParallelism)
                                    End If
                                Next
                            End If
                            tempNode = DirectCast(nodeRow.ChildNodes.Item(0), XmlElement).SelectSingleNode(GetType(CVPeriodsToDates).Name)
                            'Add ToDates
                            If tempNode IsNot Nothing AndAlso tempNode.ChildNodes IsNot Nothing AndAlso tempNode.ChildNodes.Count > 0 Then
                                Dim oTodate As CVPeriodsToDate = Nothing
                                For Each nodePeriod As XmlElement In tempNode.ChildNodes
                                    If nodePeriod.Name = GetType(CVPeriodsToDate).Name Then
                                        ' Period-to-date entries are built against the underlying
                                        ' member and added to the wrapper. CreateInstance
                                        ' returning Nothing simply skips that entry.
                                        oTodate = CVPeriodsToDate.CreateInstance(nodePeriod, oTempMember)
                                        If oTodate IsNot Nothing Then oCVTimeMember.AddPeriodsToDate(oTodate)
                                    End If
                                Next
                            End If
                            oOlapParserObject = New ParserObject(oCVTimeMember)
                            If oOlapParserObject.IsEmpty = False Then MyTempMember.Add(oOlapParserObject)
                        End If
                End Select
            End If
        Next

        ' The collected objects are handed over in one call. When nothing was collected, the
        ' parser is left as it was.
        If MyTempMember.Count > 0 Then
            mvarParserBuilder.Parser.ExtractParserObjects(MyTempMember)
        End If
        Dim oParser As Parser = mvarParserBuilder.Parser
        ' These checks test the parser's whole collection, not just the objects collected above.
        ' An empty slicer batch therefore still passes if the parser already held objects, while
        ' an unresolvable batch on a fresh parser returns False here.
        If oParser.ParserObjects Is Nothing Then
            Return False
        End If
        If oParser.ParserObjects.Count <= 0 Then
            Return False
        End If

        ' Each InnerFunction directly under the column axis becomes a parser-level function tagged
        ' with the Columns axis. Conversions that return Nothing are skipped.
        If nodeCols IsNot Nothing AndAlso nodeCols.ChildNodes IsNot Nothing AndAlso nodeCols.ChildNodes.Count > 0 Then
            For Each nodeFunction As XmlNode In nodeCols
                If nodeFunction.Name = "InnerFunction" Then
                    Dim oAxisFunction As ParserFunction = XmlToParserFunction(nodeFunction, Me.OlapTree, Olap.Data.PivotAxisIndex.Columns)
                    If oAxisFunction IsNot Nothing Then
                        oParser.ParserFunctions.Add(oAxisFunction)
                    End If
                End If
            Next
        End If

        'Create Functions for Subcube
        Dim xmlElement2 As XmlElement

        Dim oPropertyNode As XmlNode
        Dim oDisplayNode As XmlNode
        ' Row settings are applied only to hierarchies the parser already holds. For example, an
        ' AxisHierarchy naming a hierarchy that no slicer entry introduced resolves in OlapTree,
        ' but GetHierarchyParserObject returns Nothing and the entry is ignored.
        If nodeRows IsNot Nothing AndAlso nodeRows.ChildNodes IsNot Nothing AndAlso nodeRows.ChildNodes.Count > 0 Then
            For Each nodeRow As XmlNode In nodeRows
                If nodeRow.Name = "AxisHierarchy" Then
                    Dim nodeElement As XmlNode = nodeRow.SelectSingleNode("UniqueName")
                    If nodeElement IsNot Nothing AndAlso nodeElement.IsEmpty = False Then
                        oHierarchy = DirectCast(Me.OlapTree.SelectSingleNode(nodeElement.InnerText), Hierarchy)
                        If oHierarchy IsNot Nothing Then
                            ' The parser object is found by the hierarchy's own UniqueName from
                            ' the tree, not by the raw XML text, so both must resolve to the same
                            ' hierarchy.
                            Dim tempMemberProperty As ParserHierarchy = oParser.ParserObjects.GetHierarchyParserObject(oHierarchy.UniqueName)
                            If tempMemberProperty IsNot Nothing Then


                                Dim nodeInnerFunctionList As XmlNodeList = nodeRow.SelectNodes("InnerFunction")
                                If nodeInnerFunctionList IsNot Nothing AndAlso nodeInnerFunctionList.Count > 0 Then
                                    For Each node1 As XmlNode In nodeInnerFunctionList
                                        ' Row inner functions are attached to that hierarchy's
                                        ' parser object, not to the parser's global function list
                                        ' used for columns.
                                        Dim oFunction = XmlToParserFunction(node1, Me.OlapTree, Olap.Data.PivotAxisIndex.Rows)
                                        If oFunction IsNot Nothing Then
                                            tempMemberProperty.InnerFunctions.Add(oFunction)
                                        End If
                                    Next

                                End If


                                'Process head and expressions
                                oPropertyNode = nodeRow.SelectSingleNode(GetType(ParserMemberProperties).Name)
                                ' Only ParserMemberProperty children are passed on, and each is
                                ' given to the hierarchy object as raw XML. Every child node is
                                ' cast to XmlElement first, so a comment here would throw.
                                If oPropertyNode IsNot Nothing AndAlso oPropertyNode.ChildNodes IsNot Nothing AndAlso oPropertyNode.ChildNodes.Count > 0 Then
                                    For Each node1 As XmlNode In oPropertyNode.ChildNodes
                                        xmlElement2 = DirectCast(node1, XmlElement)
                                        If xmlElement2.Name = GetType(ParserMemberProperty).Name Then
                                            tempMemberProperty.Add(xmlElement2)
                                        End If
                                    Next
                                End If
                                oDisplayNode = nodeRow.SelectSingleNode("DisplayMode")
                                If oDisplayNode IsNot Nothing AndAlso oDisplayNode.IsEmpty = False Then
                                    ' The comparison ignores case because both sides are
                                    ' upper-cased. For example, "hierarchy" selects Hierarchy,
                                    ' while an unknown value such as "Tree" falls back to Cube. If
                                    ' the element is absent, the current mode is left alone.
                                    Dim DisplayModeText As String = oDisplayNode.InnerText.ToUpper()
                                    If DisplayModeText = PivotDisplayMode.Cube.ToString().ToUpper() Then
                                        tempMemberProperty.DisplayMode = PivotDisplayMode.Cube
                                    ElseIf DisplayModeText = PivotDisplayMode.Hierarchy.ToString().ToUpper() Then
                                        tempMemberProperty.DisplayMode = PivotDisplayMode.Hierarchy
                                    Else
                                        tempMemberProperty.DisplayMode = PivotDisplayMode.Cube
                                    End If
                                End If

                                Dim oTemporalTotalsNode As XmlNode = nodeRow.SelectSingleNode("IncludeTotals")
                                ' The IncludeTotals element drives the AllMember flag. It is
                                ' changed only when the element has content.
                                If oTemporalTotalsNode IsNot Nothing AndAlso oTemporalTotalsNode.IsEmpty = False Then tempMemberProperty.AllMember = ConvertToBoolean(oTemporalTotalsNode.InnerText)

                                oDisplayNode = nodeRow.SelectSingleNode("VisualTotals")
                                ' VisualTotals is applied the same way and is left unchanged when
                                ' the element is absent or self-closing.
                                If oDisplayNode IsNot Nothing AndAlso oDisplayNode.IsEmpty = False Then tempMemberProperty.VisualTotals = ConvertToBoolean(oDisplayNode.InnerText)

                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' Cube name, catalog and connection must be set on the parser before CreateSubcube runs,
        ' which is why they are copied here and not earlier.
        mvarParserBuilder.Parser.CubeName = Me.CubeName
        mvarParserBuilder.Parser.Catalog = Me.Catalog
        mvarParserBuilder.Parser.Connection = Me.Connection
        ' The subcube is built from the parser state assembled above and the same OlapTree that
        ' every lookup in this method used.
        mvarParserBuilder.Parser.CreateSubcube(Me.OlapTree, True)

        ' True is returned without checking any result from CreateSubcube. It means only that the
        ' slicer axis and parser objects passed the checks above.
        Return True

    End Function


End Class
