' Rebuilds the pivot's parser state from the filter axis of a saved pivot query. ParseFilterAxis
' reads each AxisMember node on that axis and looks it up in the cube by its element name, or
' rebuilds it from its XML for calculated and CV members. Each valid result is wrapped as a
' ParserObject and the whole batch is handed to the parser from mvarParserBuilder. The method then
' walks the AxisHierarchy nodes selected with the rows index and attaches their InnerFunction
' children to hierarchies the parser already holds, then refreshes the parser.
#Region "Imports"
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports System.Xml
Imports System.Data.OleDb
Imports Cydalio.Connectors
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.OlapParser
#End Region ' Imports

Partial Public Class AdomdPivotTable : Inherits PivotTable

    ''' <summary>
    ''' Returns False when the filter axis is absent or has no children, or when the parser ends
    ''' with no hierarchies; otherwise returns True after the parser refresh. Nothing in this method
    ''' catches exceptions, so a failed lookup or conversion propagates to the caller.
    ''' </summary>
    Private Function ParseFilterAxis(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery) As Boolean
        ' Stays Nothing until the filter pass is done and the parser has been checked for
        ' hierarchies.
        Dim SetNodes As XmlNode = Nothing

        ' The three guards below reject a missing axis node, a node whose ChildNodes is Nothing,
        ' and a node with zero children. All of them return before the parser is touched.
        Dim FilterNodes As XmlNode = MyPivotQuery.SelectAxis(PivotAxisIndex.AxisFilter)
        If FilterNodes Is Nothing Then
            Return False
        End If
        If FilterNodes.ChildNodes Is Nothing Then
            Return False
        End If
        If FilterNodes.ChildNodes.Count = 0 Then
            Return False
        End If

        ' Collects objects from every filter entry so the parser receives them in a single
        ' ExtractParserObjects call.
        Dim MyParserObjects = New OlapParser.ParserObjects

        ' Children not named AxisMember are skipped without error. For each AxisMember, only its
        ' first child is examined below.
        For Each XMLMemberAxis As XmlNode In FilterNodes
            If XMLMemberAxis.LocalName = "AxisMember" Then
                If XMLMemberAxis.ChildNodes IsNot Nothing AndAlso XMLMemberAxis.ChildNodes.Count > 0 Then
                    ' Case labels are .NET type names compared against the XML element name. For
                    ' example, a first child element named Hierarchy matches
                    ' GetType(Hierarchy).Name and is looked up in Cube.Hierarchies.
                    Select Case XMLMemberAxis.ChildNodes(0).LocalName
                        Case GetType(Cydalio.Connectors.Olap.Dimension).Name
                            ' The cube is only queried when the UniqueName child exists and has
                            ' text. A missing name and an unresolved name both drop the entry
                            ' silently.
                            Dim DimensionNode As XmlElement = XMLMemberAxis.ChildNodes(0).Item("UniqueName")
                            Dim MyDimension As Cydalio.Connectors.Olap.Dimension = Nothing
                            If DimensionNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(DimensionNode.InnerText) Then
                                MyDimension = Me.Cube.Dimensions(DimensionNode.InnerText)
                            End If
                            If MyDimension IsNot Nothing Then
                                Dim DimensionObject As New OlapParser.ParserObject(MyDimension)
                                ' The same IsValid gate appears in every branch, so an invalid
                                ' ParserObject is dropped rather than reported.
                                If DimensionObject.IsValid Then
                                    MyParserObjects.Add(DimensionObject)
                                End If
                            End If

                        Case GetType(Cydalio.Connectors.Olap.Hierarchy).Name
                            Dim HierarchyElement As XmlElement = XMLMemberAxis.ChildNodes(0).Item("UniqueName")
                            Dim FilterHierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing
                            If HierarchyElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(HierarchyElement.InnerText) Then
                                FilterHierarchy = Me.Cube.Hierarchies(HierarchyElement.InnerText)
                            End If
                            If FilterHierarchy IsNot Nothing Then
                                Dim HierarchyObject As New OlapParser.ParserObject(FilterHierarchy)
                                If HierarchyObject.IsValid Then
                                    MyParserObjects.Add(HierarchyObject)
                                End If
                            End If

                        Case GetType(Cydalio.Connectors.Olap.Level).Name
                            Dim LevelNode As XmlElement = XMLMemberAxis.ChildNodes(0).Item("UniqueName")
                            Dim MyLevel As Cydalio.Connectors.Olap.Level = Nothing
                            If LevelNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(LevelNode.InnerText) Then
                                MyLevel = Me.Cube.Levels(LevelNode.InnerText)
                            End If
                            If MyLevel IsNot Nothing Then
                                Dim LevelObject As New OlapParser.ParserObject(MyLevel)
                                If LevelObject.IsValid Then
                                    MyParserObjects.Add(LevelObject)
                                End If
                            End If

                        ' Member, Hierarchy, Level and Measure entries follow the same pattern as
                        ' Dimension, each against its own cube collection.
                        Case GetType(Cydalio.Connectors.Olap.Member).Name
                            Dim MemberNode As XmlElement = XMLMemberAxis.ChildNodes(0).Item("UniqueName")
                            Dim MyMember As Cydalio.Connectors.Olap.Member = Nothing
                            If MemberNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MemberNode.InnerText) Then
                                Dim MemberName As String = MemberNode.InnerText
                                MyMember = Me.Cube.Members(MemberName)
                            End If
                            If MyMember IsNot Nothing Then
                                Dim MemberObject As New OlapParser.ParserObject(MyMember)
                                If MemberObject.IsValid Then
                                    MyParserObjects.Add(MemberObject)
                                End If
                            End If

                        Case GetType(Cydalio.Connectors.Olap.Measure).Name
                            Dim MeasureNode As XmlElement = XMLMemberAxis.ChildNodes(0).Item("UniqueName")
                            If MeasureNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(MeasureNode.InnerText) Then
                                Dim MyMeasure As Cydalio.Connectors.Olap.Measure = Me.Cube.Measures(MeasureNode.InnerText)
                                If MyMeasure IsNot Nothing Then
                                    Dim MeasureObject As New OlapParser.ParserObject(MyMeasure)
                                    If MeasureObject.IsValid Then
                                        MyParserObjects.Add(MeasureObject)
                                    End If
                                End If
                            End If

                        ' NamedSet entries match this case but add nothing, so named sets on the
                        ' filter axis never reach the parser.
                        Case GetType(Cydalio.Connectors.Olap.NamedSet).Name

                        Case GetType(Cydalio.Connectors.Olap.CVMember).Name
                            ' Unlike the other branches, CreateCVMember receives the whole
                            ' AxisMember node rather than its first child.
                            Dim MyCVMember As Cydalio.Connectors.Olap.CVMember = Me.CreateCVMember(XMLMemberAxis)
                            If MyCVMember IsNot Nothing Then
                                Dim CVMemberObject As New OlapParser.ParserObject(MyCVMember)
                                If CVMemberObject.IsValid Then
                                    MyParserObjects.Add(CVMemberObject)
                                End If
                            End If

                        ' PivotMember entries resolve through Cube.Members exactly like Member
                        ' entries, so what reaches the parser is a plain cube member.
                        Case GetType(PivotMember).Name
                            Dim PivotMemberNode As XmlElement = XMLMemberAxis.ChildNodes(0).Item("UniqueName")
                            Dim MyPivotMember As Cydalio.Connectors.Olap.Member = Nothing
                            If PivotMemberNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PivotMemberNode.InnerText) Then
                                Dim PivotMemberName As String = PivotMemberNode.InnerText
                                MyPivotMember = Me.Cube.Members(PivotMemberName)
                            End If
                            If MyPivotMember IsNot Nothing Then
                                Dim PivotMemberObject As New OlapParser.ParserObject(MyPivotMember)
                                If PivotMemberObject.IsValid Then
                                    MyParserObjects.Add(PivotMemberObject)
                                End If
                            End If

                        ' A calculated member is rebuilt only when Hierarchy, Parent and
                        ' ParentUniqueName all have text. For example, Parent "Level" plus a
                        ' ParentUniqueName that resolves in Cube.Levels yields
                        ' CalculatedMember(level).
                        Case GetType(Cydalio.Connectors.Olap.CalculatedMember).Name
                            Dim PropertyNode As XmlNode = XMLMemberAxis.ChildNodes(0).Item("Hierarchy")
                            Dim CalculatedHierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing
                            If PropertyNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PropertyNode.InnerText) Then
                                ' The resolved hierarchy only gates creation; it is not passed to
                                ' either constructor.
                                CalculatedHierarchy = Me.Cube.Hierarchies(PropertyNode.InnerText)
                            End If
                            If CalculatedHierarchy IsNot Nothing Then
                                Dim ParentNode As XmlNode = XMLMemberAxis.ChildNodes(0).Item("Parent")
                                If ParentNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(ParentNode.InnerText) Then
                                    Dim ParentUniqueNameNode As XmlNode = XMLMemberAxis.ChildNodes(0).Item("ParentUniqueName")
                                    If ParentUniqueNameNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(ParentUniqueNameNode.InnerText) Then
                                        Dim MyCalculatedMember As Cydalio.Connectors.Olap.CalculatedMember = Nothing
                                        ' Parent text other than the Level or Member type names
                                        ' leaves MyCalculatedMember as Nothing, so the entry is
                                        ' dropped.
                                        Select Case ParentNode.InnerText
                                            Case GetType(Cydalio.Connectors.Olap.Level).Name
                                                Dim ParentLevel As Cydalio.Connectors.Olap.Level = Me.Cube.Levels(ParentUniqueNameNode.InnerText)
                                                If ParentLevel IsNot Nothing Then
                                                    MyCalculatedMember = New Cydalio.Connectors.Olap.CalculatedMember(ParentLevel)
                                                End If
                                            Case GetType(Cydalio.Connectors.Olap.Member).Name
                                                Dim ParentMember As Cydalio.Connectors.Olap.Member = Me.Cube.Members(ParentUniqueNameNode.InnerText)
                                                If ParentMember IsNot Nothing Then
                                                    MyCalculatedMember = New Cydalio.Connectors.Olap.CalculatedMember(ParentMember)
                                                End If
                                        End Select
                                        If MyCalculatedMember IsNot Nothing Then
                                            ' PropertyNode is reused for each optional property. A
                                            ' missing or empty element leaves that property at
                                            ' whatever the constructor set.
                                            PropertyNode = XMLMemberAxis.ChildNodes(0).Item("Name")
                                            If PropertyNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PropertyNode.InnerText) Then
                                                MyCalculatedMember.Name = PropertyNode.InnerText
                                            End If
                                            PropertyNode = XMLMemberAxis.ChildNodes(0).Item("UniqueName")
                                            If PropertyNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PropertyNode.InnerText) Then
                                                MyCalculatedMember.UniqueName = PropertyNode.InnerText
                                            End If
                                            PropertyNode = XMLMemberAxis.ChildNodes(0).Item("Expression")
                                            If PropertyNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PropertyNode.InnerText) Then
                                                MyCalculatedMember.Expression = PropertyNode.InnerText
                                            End If
                                            PropertyNode = XMLMemberAxis.ChildNodes(0).Item("FormatString")
                                            If PropertyNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PropertyNode.InnerText) Then
                                                MyCalculatedMember.FormatString = PropertyNode.InnerText
                                            End If
                                            PropertyNode = XMLMemberAxis.ChildNodes(0).Item("SolveOrder")
                                            If PropertyNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PropertyNode.InnerText) Then
                                                ' SolveOrder is assigned the element's text
                                                ' directly, while Type below goes through CInt.
                                                MyCalculatedMember.SolveOrder = PropertyNode.InnerText
                                            End If
                                            PropertyNode = XMLMemberAxis.ChildNodes(0).Item("Type")
                                            If PropertyNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PropertyNode.InnerText) Then
                                                ' CInt throws InvalidCastException on non-numeric
                                                ' text such as "abc". That exception aborts the
                                                ' whole parse, including entries not yet processed.
                                                MyCalculatedMember.Type = CInt(PropertyNode.InnerText)
                                            End If
                                            Dim CalculatedMemberObject As New OlapParser.ParserObject(MyCalculatedMember)
                                            If CalculatedMemberObject.IsValid Then
                                                MyParserObjects.Add(CalculatedMemberObject)
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        ' PivotMeasure entries are matched but add nothing.
                        Case "PivotMeasure"

                    End Select
                End If
            End If
        Next

        ' When no entry resolved, ExtractParserObjects is not called. The hierarchy check below
        ' then sees whatever the parser already held.
        If MyParserObjects.Count > 0 Then
            mvarParserBuilder.GetParser().ExtractParserObjects(MyParserObjects)
        End If

        ' The parser is read back so the function can tell whether any hierarchies exist to attach
        ' functions to.
        Dim MyParser As OlapParser.Parser = mvarParserBuilder.GetParser()

        If MyParser.ParserHierarchies Is Nothing Then
            Return False
        End If

        ' A non-empty filter axis whose entries all failed to resolve can still end here with
        ' False.
        If MyParser.ParserHierarchies.Count <= 0 Then
            Return False
        End If

        ' The same guard pattern as the filter axis applies here. A missing or empty node just
        ' skips the function pass, and the method still refreshes and returns True.
        SetNodes = MyPivotQuery.SelectNodes(PivotAxisIndex.AxisRows)
        If Not SetNodes Is Nothing AndAlso SetNodes.ChildNodes IsNot Nothing AndAlso SetNodes.ChildNodes.Count > 0 Then
            For Each XMLTupleAxis As XmlNode In SetNodes
                ' Only AxisHierarchy children carry hierarchy references. Other node types are
                ' passed over.
                If XMLTupleAxis.LocalName() = "AxisHierarchy" Then
                    ' SelectSingleNode with a relative path finds only a direct UniqueName child
                    ' of this node.
                    Dim HierarchyNode As XmlNode = XMLTupleAxis.SelectSingleNode("UniqueName")
                    If Not HierarchyNode Is Nothing Then
                        If Not HierarchyNode.InnerText = "" Then
                            Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = Me.Cube.Hierarchies(HierarchyNode.InnerText)
                            If Not MyHierarchy Is Nothing Then
                                ' The key is the cube hierarchy's own UniqueName rather than the
                                ' raw XML text. Functions attach only to hierarchies the parser
                                ' registered earlier, usually from the filter objects above.
                                Dim ParserHierarchy As Cydalio.OlapParser.ParserHierarchy = MyParser.ParserHierarchies(MyHierarchy.UniqueName)
                                If Not ParserHierarchy Is Nothing Then
                                    ' Look for special functions
                                    Dim InnerFunctionNodes As System.Xml.XmlNodeList = XMLTupleAxis.SelectNodes("InnerFunction")
                                    ' A hierarchy with no InnerFunction children is left
                                    ' unchanged.
                                    If Not InnerFunctionNodes Is Nothing AndAlso InnerFunctionNodes.Count > 0 Then
                                        For Each InnerFunctionNode As XmlNode In InnerFunctionNodes
                                            ' Create is passed AxisFilter even though the nodes
                                            ' come from the rows selection. Nodes for which Create
                                            ' returns Nothing are skipped.
                                            Dim MyParserFunction As OlapParser.ParserFunction = Create(InnerFunctionNode, Me.Cube, PivotAxisIndex.AxisFilter)
                                            If Not MyParserFunction Is Nothing Then
                                                ParserHierarchy.ParserFunctions().Add(MyParserFunction)
                                            End If
                                        Next
                                    End If
                                End If
                            Else
                                ' These Continue For branches sit at the end of the loop body.
                                ' They only move on to the next node when the cube lookup, the
                                ' empty-text check or the node lookup fails.
                                Continue For
                            End If
                        Else
                            Continue For
                        End If
                    Else
                        Continue For
                    End If
                End If
            Next
        End If
        ' Refresh runs whenever the parser has hierarchies, even if no functions were added. It
        ' goes through the ParserBuilder property rather than the mvarParserBuilder field used
        ' above.
        Me.ParserBuilder.GetParser().Refresh(True)
        ' True means the parser holds at least one hierarchy and has been refreshed. It does not
        ' mean every filter entry resolved.
        Return True
    End Function
End Class
