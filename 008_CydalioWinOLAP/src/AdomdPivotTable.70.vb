' Turns the filter axis of a pivot request template into parser objects for the shared parser
' builder, then attaches inner functions found on hierarchy nodes of a second template axis. For
' each AxisMember node, the element name of its first child selects the kind of OLAP object. That
' object is resolved by unique name against the collections of mvarPivottable, or built in the
' case of a calculated member. It is then wrapped in a ParserObject and kept only if valid. The
' collected set goes to ExtractParserObjects on mvarParserBuilder, and the same builder is then
' read back as a Parser whose hierarchies receive the inner functions. The method returns True
' only when that parser holds at least one hierarchy, and only then is the filter control flagged
' to reload.
Imports System.Xml
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.SolutionObjects
Imports Cydalio.Common
Imports Cydalio.OlapUtilities
Imports Cydalio.OlapSolutionObjects
Imports OlapConnector = Cydalio.Connectors.Olap


Partial Public Class AdomdPivotTable
    Inherits PivotTable



    '------------------------------------------------------------
    'Parse FILTER AXIS
    '------------------------------------------------------------
    Private Function ParseFilterAxis(ByVal MyPivotQuery As PivotQuery) As Boolean

        Dim FilterAxis As XmlNode = Nothing
        Dim ColumnAxis As XmlNode = Nothing
        Dim Parser As OlapParser.Parser = Nothing
        Dim MyParserObjects As ParserObjects
        ' Starts as False and is set to True in one place only, at the end of the branch where the
        ' parser has hierarchies, so every early exit reports failure.
        Dim ParsingSuccessFlag As Boolean
        Dim FilterNode As XmlNode
        Dim ASDimension As XmlElement
        Dim CurrentDimension As OlapConnector.Dimension
        Dim ParserObject As OlapParser.ParserObject
        Dim ASHierarchy As XmlElement
        Dim CurrentHierarchy As OlapConnector.Hierarchy
        Dim ParserObjectHierarchy As OlapParser.ParserObject
        Dim ASLevel As XmlElement
        Dim CurrentLevel As OlapConnector.Level
        Dim ParserObjectLevel As OlapParser.ParserObject
        Dim ASMember As XmlElement
        Dim CurrentMember As OlapConnector.Member
        Dim MemberName As String
        Dim ParserObjectMember As OlapParser.ParserObject
        Dim ASMeasure As XmlElement
        Dim CurrentMeasure As OlapConnector.Measure
        Dim ParserObjectMeasure As OlapParser.ParserObject
        Dim ParserObjectCVMember As OlapParser.ParserObject
        Dim CurrentCVMember As OlapConnector.CVMember
        Dim ASDimensionMember As XmlElement
        Dim CurrentDimensionMember As OlapConnector.Member
        Dim DimensionMemberName As String
        Dim ParserObjectDimensionMember As OlapParser.ParserObject
        Dim ASHierarchyNode As XmlNode
        Dim ASParent As XmlNode
        Dim ParentName As XmlNode
        Dim NodeName As XmlNode
        Dim CurrentCalculatedMeasure As OlapConnector.CalculatedMember
        ' These two are reused across loop iterations; the calculated-member branch resets
        ' varHierarchy to Nothing before each lookup so an earlier node's hierarchy cannot leak
        ' into a later one.
        Dim varHierarchy As OlapConnector.Hierarchy = Nothing
        Dim varMember As OlapConnector.Member = Nothing
        Dim ParserObjectCalcM As OlapParser.ParserObject
        Dim CurrentParserFunction As OlapParser.ParserFunction
        Dim varName As String
        Dim ParentType As String
        Dim CurrentLevelC As OlapConnector.Level



        'Get Filter Axis from Request Template
        FilterAxis = MyPivotQuery.GetPivotAxis(PivotAxisIndex.FilterAxis)
        ' A missing axis, a missing child list or an empty axis all fail at once: the parser
        ' builder is not touched and ForceReload is not set.
        If FilterAxis Is Nothing Then
            ParsingSuccessFlag = False
        ElseIf FilterAxis.ChildNodes Is Nothing Then
            ParsingSuccessFlag = False
        ElseIf FilterAxis.ChildNodes.Count = 0 Then
            ParsingSuccessFlag = False
        Else

            'Create a set of Parser objects object and fill it with objects parsed from the query
            MyParserObjects = New ParserObjects

            'Go through filter axis children
            For Each FilterNode In FilterAxis

                ' Iterating an XmlNode yields every child node, so anything that is not an
                ' AxisMember element with at least one child is skipped. Only the first child is
                ' read; it carries both the type tag and the properties used below.
                If FilterNode.Name.Equals("AxisMember") AndAlso Not FilterNode.ChildNodes Is Nothing AndAlso FilterNode.ChildNodes.Count > 0 Then

                    'Get Type of object
                    varName = FilterNode.ChildNodes(0).Name
                    ' Case labels use Type.Name, the short class name without namespace, so a
                    ' first child element named Dimension matches
                    ' GetType(OlapConnector.Dimension).Name, which is "Dimension". A tag with no
                    ' matching case adds nothing.
                    Select Case varName

                        Case GetType(OlapConnector.Dimension).Name

                            ' The relative XPath selects a child element called UniqueName, so the
                            ' cast gives Nothing only when that child is absent.
                            ASDimension = CType(FilterNode.ChildNodes(0).SelectSingleNode("UniqueName"), XmlElement)
                            ' Cleared before the lookup so a dimension found for an earlier filter
                            ' node is not wrapped again when this node's UniqueName is missing or
                            ' empty.
                            CurrentDimension = Nothing
                            If Not ASDimension Is Nothing AndAlso Not String.IsNullOrEmpty(ASDimension.InnerText) Then
                                ' Resolved by unique name in the pivot table's dimension
                                ' collection; an unresolved name leaves the variable Nothing and
                                ' the node is dropped without error.
                                CurrentDimension = mvarPivottable.Dimensions(ASDimension.InnerText)
                            End If
                            If Not CurrentDimension Is Nothing Then
                                ParserObject = New OlapParser.ParserObject(CurrentDimension)
                                ' Objects that resolve but fail IsValidObject are dropped
                                ' silently, so a filter node can be accepted by the template yet
                                ' contribute nothing to the parser.
                                If ParserObject.IsValidObject Then
                                    MyParserObjects.Add(ParserObject)
                                End If
                            End If

                        ' Same resolve, wrap and validate sequence as the dimension case, against
                        ' the Hierarchies collection.
                        Case GetType(OlapConnector.Hierarchy).Name

                            ASHierarchy = CType(FilterNode.ChildNodes(0).SelectSingleNode("UniqueName"), XmlElement)
                            CurrentHierarchy = Nothing
                            If Not ASHierarchy Is Nothing AndAlso Not String.IsNullOrEmpty(ASHierarchy.InnerText) Then
                                CurrentHierarchy = mvarPivottable.Hierarchies(ASHierarchy.InnerText)
                            End If
                            If Not CurrentHierarchy Is Nothing Then
                                ParserObjectHierarchy = New OlapParser.ParserObject(CurrentHierarchy)
                                If ParserObjectHierarchy.IsValidObject Then
                                    MyParserObjects.Add(ParserObjectHierarchy)
                                End If
                            End If

                        ' Same sequence against the Levels collection.
                        Case GetType(OlapConnector.Level).Name

                            ASLevel = CType(FilterNode.ChildNodes(0).SelectSingleNode("UniqueName"), XmlElement)
                            CurrentLevel = Nothing
                            If Not ASLevel Is Nothing AndAlso Not String.IsNullOrEmpty(ASLevel.InnerText) Then
                                CurrentLevel = mvarPivottable.Levels(ASLevel.InnerText)
                            End If
                            If Not CurrentLevel Is Nothing Then
                                ParserObjectLevel = New OlapParser.ParserObject(CurrentLevel)
                                If ParserObjectLevel.IsValidObject Then
                                    MyParserObjects.Add(ParserObjectLevel)
                                End If
                            End If

                        ' Same sequence against the Members collection, keyed by the UniqueName
                        ' text.
                        Case GetType(OlapConnector.Member).Name

                            ASMember = CType(FilterNode.ChildNodes(0).SelectSingleNode("UniqueName"), XmlElement)
                            CurrentMember = Nothing
                            If Not ASMember Is Nothing AndAlso Not String.IsNullOrEmpty(ASMember.InnerText) Then
                                MemberName = ASMember.InnerText
                                CurrentMember = mvarPivottable.Members(MemberName)
                            End If
                            If Not CurrentMember Is Nothing Then
                                ParserObjectMember = New OlapParser.ParserObject(CurrentMember)
                                If ParserObjectMember.IsValidObject Then
                                    MyParserObjects.Add(ParserObjectMember)
                                End If
                            End If

                        Case GetType(OlapConnector.Measure).Name

                            ' Measures follow the same lookup by unique name; nothing is added
                            ' unless the measure is found and its ParserObject is valid.
                            ASMeasure = CType(FilterNode.ChildNodes(0).SelectSingleNode("UniqueName"), XmlElement)
                            If Not ASMeasure Is Nothing AndAlso Not String.IsNullOrEmpty(ASMeasure.InnerText) Then
                                CurrentMeasure = mvarPivottable.Measures(ASMeasure.InnerText)
                                If Not CurrentMeasure Is Nothing Then
                                    ParserObjectMeasure = New OlapParser.ParserObject(CurrentMeasure)
                                    If ParserObjectMeasure.IsValidObject Then
                                        MyParserObjects.Add(ParserObjectMeasure)
                                    End If
                                End If
                            End If

                        Case GetType(OlapConnector.NamedSet).Name

                        Case GetType(OlapConnector.CVMember).Name

                            ' Unlike the other cases, the whole AxisMember node is passed to
                            ' GetCVMember, so how a CV member is identified is decided by that
                            ' method rather than by a UniqueName child here.
                            CurrentCVMember = GetCVMember(FilterNode)
                            If Not CurrentCVMember Is Nothing Then
                                ParserObjectCVMember = New OlapParser.ParserObject(CurrentCVMember)
                                If ParserObjectCVMember.IsValidObject Then
                                    MyParserObjects.Add(ParserObjectCVMember)
                                End If
                            End If

                        ' A PivotMember tag resolves through the same Members collection as a
                        ' Member tag, so both produce a ParserObject built from a connector
                        ' Member.
                        Case GetType(PivotMember).Name

                            ASDimensionMember = CType(FilterNode.ChildNodes(0).SelectSingleNode("UniqueName"), XmlElement)
                            CurrentDimensionMember = Nothing
                            If Not ASDimensionMember Is Nothing AndAlso Not String.IsNullOrEmpty(ASDimensionMember.InnerText) Then
                                DimensionMemberName = ASDimensionMember.InnerText
                                CurrentDimensionMember = mvarPivottable.Members(DimensionMemberName)
                            End If
                            If Not CurrentDimensionMember Is Nothing Then
                                ParserObjectDimensionMember = New OlapParser.ParserObject(CurrentDimensionMember)
                                If ParserObjectDimensionMember.IsValidObject Then
                                    MyParserObjects.Add(ParserObjectDimensionMember)
                                End If
                            End If

                        ' A calculated member is constructed here rather than looked up. It needs
                        ' a Hierarchy child that resolves, a non-empty Parent type tag and a
                        ' non-empty ParentUniqueName; if any of these is missing, the node is
                        ' skipped.
                        Case GetType(OlapConnector.CalculatedMember).Name

                            NodeName = FilterNode.ChildNodes(0).SelectSingleNode("Hierarchy")
                            varHierarchy = Nothing
                            If Not NodeName Is Nothing AndAlso Not String.IsNullOrEmpty(NodeName.InnerText) Then
                                ' The resolved hierarchy only gates the branch; it is not passed
                                ' to the CalculatedMember constructor.
                                varHierarchy = mvarPivottable.Hierarchies(NodeName.InnerText)
                            End If

                            If Not varHierarchy Is Nothing Then

                                ASParent = FilterNode.ChildNodes(0).SelectSingleNode("Parent")
                                If Not ASParent Is Nothing AndAlso Not String.IsNullOrEmpty(ASParent.InnerText) Then

                                    ParentName = FilterNode.ChildNodes(0).SelectSingleNode("ParentUniqueName")
                                    If Not ParentName Is Nothing AndAlso Not String.IsNullOrEmpty(ParentName.InnerText) Then

                                        CurrentCalculatedMeasure = Nothing
                                        ParentType = ASParent.InnerText
                                        ' The Parent text is compared with the short type names,
                                        ' so only "Level" or "Member" produce a calculated member.
                                        ' Any other value leaves CurrentCalculatedMeasure Nothing,
                                        ' and the node is dropped.
                                        Select Case ParentType
                                            Case GetType(OlapConnector.Level).Name
                                                ' A Level parent is looked up by ParentUniqueName,
                                                ' the same way as a Member parent.
                                                CurrentLevelC = mvarPivottable.Levels(ParentName.InnerText)
                                                If Not CurrentLevelC Is Nothing Then
                                                    CurrentCalculatedMeasure = New OlapConnector.CalculatedMember(CurrentLevelC)
                                                End If
                                            Case GetType(OlapConnector.Member).Name
                                                ' The parent member is looked up by ParentUniqueName
                                                ' in the pivot table's Members collection; if it is
                                                ' not found, nothing is built.
                                                varMember = mvarPivottable.Members(ParentName.InnerText)
                                                If Not varMember Is Nothing Then
                                                    CurrentCalculatedMeasure = New OlapConnector.CalculatedMember(varMember)
                                                End If
                                        End Select

                                        ' Everything below copies optional properties from child
                                        ' elements of the same first child, reusing NodeName for
                                        ' each. A property whose element is missing or empty keeps
                                        ' whatever value the constructor gave it.
                                        If Not CurrentCalculatedMeasure Is Nothing Then

                                            NodeName = FilterNode.ChildNodes(0).SelectSingleNode("Name")
                                            If Not NodeName Is Nothing AndAlso Not String.IsNullOrEmpty(NodeName.InnerText) Then
                                                CurrentCalculatedMeasure.Name = NodeName.InnerText
                                            End If

                                            ' UniqueName is taken from the template as given and
                                            ' is not derived from the parent's unique name.
                                            NodeName = FilterNode.ChildNodes(0).SelectSingleNode("UniqueName")
                                            If Not NodeName Is Nothing AndAlso Not String.IsNullOrEmpty(NodeName.InnerText) Then
                                                CurrentCalculatedMeasure.UniqueName = NodeName.InnerText
                                            End If

                                            NodeName = FilterNode.ChildNodes(0).SelectSingleNode("Expression")
                                            If Not NodeName Is Nothing AndAlso Not String.IsNullOrEmpty(NodeName.InnerText) Then
                                                CurrentCalculatedMeasure.Expression = NodeName.InnerText
                                            End If

                                            NodeName = FilterNode.ChildNodes(0).SelectSingleNode("FormatString")
                                            If Not NodeName Is Nothing AndAlso Not String.IsNullOrEmpty(NodeName.InnerText) Then
                                                CurrentCalculatedMeasure.FormatString = NodeName.InnerText
                                            End If

                                            NodeName = FilterNode.ChildNodes(0).SelectSingleNode("SolveOrder")
                                            If Not NodeName Is Nothing AndAlso Not String.IsNullOrEmpty(NodeName.InnerText) Then
                                                CurrentCalculatedMeasure.SolveOrder = NodeName.InnerText
                                            End If

                                            NodeName = FilterNode.ChildNodes(0).SelectSingleNode("Type")
                                            If Not NodeName Is Nothing AndAlso Not String.IsNullOrEmpty(NodeName.InnerText) Then
                                                CurrentCalculatedMeasure.Type = NodeName.InnerText
                                            End If

                                            ' Validity is checked only after all optional
                                            ' properties are assigned, so IsValidObject sees the
                                            ' fully populated calculated member.
                                            ParserObjectCalcM = New OlapParser.ParserObject(CurrentCalculatedMeasure)
                                            If ParserObjectCalcM.IsValidObject Then
                                                MyParserObjects.Add(ParserObjectCalcM)
                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        Case "PivotMeasure"

                    End Select

                End If

            Next FilterNode

            'Hand the parsed objects over to the parser
            If MyParserObjects.Count > 0 Then
                ' The builder is cast to Parser, so it must be a Parser at runtime or the cast
                ' throws InvalidCastException. Extraction runs only when at least one object
                ' survived validation.
                CType(mvarParserBuilder, OlapParser.Parser).ExtractParserObjects(MyParserObjects)
            End If

            'Get the parser in order to do context parsing
            Parser = mvarParserBuilder

            ' Success depends on the parser's hierarchy collection after extraction, not on
            ' MyParserObjects.Count. When no objects were collected, extraction was skipped and
            ' this check sees the parser as it already was.
            If Parser.ParserHierarchies Is Nothing Then
                ParsingSuccessFlag = False
            ElseIf Parser.ParserHierarchies.Count <= 0 Then
                ParsingSuccessFlag = False
            Else

                'Get Column Axis from Request Template
                ColumnAxis = MyPivotQuery.GetPivotAxis(PivotAxisIndex.RowAxis Or PivotAxisIndex.ColumnAxis)
                ' Inner functions are attached only when this second axis exists and has children.
                ' A missing or empty axis here still leads to success, because the hierarchy check
                ' above already passed.
                If Not ColumnAxis Is Nothing AndAlso Not ColumnAxis.ChildNodes Is Nothing AndAlso ColumnAxis.ChildNodes.Count > 0 Then

                    For Each AxisNode As XmlNode In ColumnAxis

                        ' Only AxisHierarchy elements count, and each must carry a non-empty
                        ' UniqueName that resolves in the pivot table's Hierarchies collection.
                        If AxisNode.Name.Equals("AxisHierarchy") Then

                            'Get the UniqueName node
                            Dim slicerNode As XmlNode = AxisNode.SelectSingleNode("UniqueName")

                            'Verify if the current UniqueName is not empty
                            If Not slicerNode Is Nothing AndAlso Not String.IsNullOrEmpty(slicerNode.InnerText) Then

                                'Check if we can find a Hierarchy based on the UniqueName
                                Dim currentDim As OlapConnector.Hierarchy = mvarPivottable.Hierarchies(slicerNode.InnerText)

                                'Check if a Hierarchy with the same UniqueName was found
                                If Not currentDim Is Nothing Then

                                    ' The parser hierarchy is added under the unique name of the
                                    ' resolved connector hierarchy rather than the raw XML text. A
                                    ' Nothing result skips this node's inner functions.
                                    Dim parserDim As ParserHierarchy = Parser.ParserHierarchies.Add(currentDim.UniqueName)

                                    If Not parserDim Is Nothing Then

                                        'Check if the hierarchy has inner functions
                                        Dim ASHierarchyNodes As XmlNodeList = AxisNode.SelectNodes("InnerFunction")

                                        ' Each InnerFunction child is converted with the
                                        ' FilterAxis index, so these functions are built in
                                        ' filter-axis context even though they sit on hierarchy
                                        ' nodes of the other template axis. Results of Nothing are
                                        ' skipped, and the rest are appended in document order.
                                        If Not ASHierarchyNodes Is Nothing AndAlso ASHierarchyNodes.Count > 0 Then

                                            'Go through nodes
                                            For Each ASHierarchyNode In ASHierarchyNodes

                                                'Get Inner Function
                                                CurrentParserFunction = AddParserFunctionContext(ASHierarchyNode, mvarPivottable, PivotAxisIndex.FilterAxis)
                                                If Not CurrentParserFunction Is Nothing Then
                                                    parserDim.ParserFunctions.Add(CurrentParserFunction)
                                                End If

                                            Next ASHierarchyNode

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    Next AxisNode

                End If

                ' Set only on the success path; every failure path leaves the filter control's
                ' reload flag unchanged.
                PivotFilterControl1.ForceReload = True

                'Success
                ParsingSuccessFlag = True

            End If

        End If

        ' Single exit point: the flag is False unless the parser ended with hierarchies and the
        ' success branch completed.
        Return ParsingSuccessFlag

    End Function

End Class
