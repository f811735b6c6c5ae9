' Turns the column-axis part of a pivot query's XML into state on the shared parser held by
' mvarParserBuilder. Each AxisMember under the selected column hierarchy node is resolved against
' Me.Cube, or rebuilt from its XML fields, and wrapped in a ParserObject. The collected objects
' are handed to the parser in one ExtractParserObjects call. The axis-wide inner functions and the
' per-hierarchy functions, member properties, display mode and total flags are then applied, the
' NonEmpty and total flags are copied, and the column subset is created. The order is required
' because the per-hierarchy settings look up ParserHierarchies, which exist only after extraction.
Imports System.Xml
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer

Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    'Parsing
    Private Function ParseColumnAxis(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery) As Boolean
        ' The function returns False as soon as any precondition fails, and True only after
        ' CreateSubSet has run. Callers therefore get a plain yes or no with no error detail.
        Dim FunctionNode As XmlNode
        Dim ColNode As XmlNode
        Dim HierarchyNode As XmlNode
        Dim CurrentParser As Cydalio.OlapParser.Parser

        Dim CanParse As Boolean

        Dim ParserObjects As Cydalio.OlapParser.ParserObjects

        ' The column hierarchy node is expected to hold AxisMember elements, each with one child
        ' element that describes a single cube object.
        HierarchyNode = MyPivotQuery.GetSelectedHierarchyByPivotItemSource(Cydalio.Olap.Data.PivotAxisIndex.Column)

        ' The three guards below return before ParserObjects is built, so a missing, childless or
        ' empty hierarchy node leaves the parser untouched by this call.
        If HierarchyNode Is Nothing Then
            CanParse = False
            Return CanParse
        End If

        If HierarchyNode.ChildNodes Is Nothing Then
            CanParse = False
            Return CanParse
        End If

        If HierarchyNode.ChildNodes.Count = 0 Then
            CanParse = False
            Return CanParse
        End If

        ' This collects only the objects that resolve and pass IsValidObject. Unresolved or
        ' invalid entries are dropped silently rather than failing the whole parse.
        ParserObjects = New Cydalio.OlapParser.ParserObjects()

        ' For Each over an XmlNode walks its child nodes. Only AxisMember nodes that have at least
        ' one child are processed, and only their first child is read.
        For Each myHierarchyNode As XmlNode In HierarchyNode
            If myHierarchyNode.Name = "AxisMember" AndAlso myHierarchyNode.ChildNodes IsNot Nothing AndAlso myHierarchyNode.ChildNodes.Count > 0 Then
                ' The first child's element name is matched against short type names from
                ' GetType(...).Name, so <Level> selects the Cydalio.Connectors.Olap.Level case.
                ' Renaming one of these types changes the XML name it accepts. Names that match no
                ' case are ignored without error.
                Select Case myHierarchyNode.ChildNodes.Item(0).Name
                    Case GetType(Cydalio.Connectors.Olap.Dimension).Name
                        ' The XmlNode string indexer returns the first child element with that
                        ' name, or Nothing. When UniqueName is missing or empty, ColDim stays
                        ' Nothing and the dimension is skipped.
                        Dim DimId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                        Dim ColDim As Cydalio.Connectors.Olap.Dimension = Nothing
                        If DimId IsNot Nothing AndAlso Not DimId.InnerText = String.Empty Then
                            ColDim = Me.Cube.Dimensions(DimId.InnerText)
                        End If
                        If ColDim IsNot Nothing Then
                            Dim Pm As New Cydalio.OlapParser.ParserObject(ColDim)
                            If Pm.IsValidObject Then
                                ParserObjects.Add(Pm)
                            End If
                        End If
                    ' Hierarchies follow the same pattern as dimensions: UniqueName is looked up
                    ' in Cube.Hierarchies, and the result is kept only when it is found and valid.
                    Case GetType(Cydalio.Connectors.Olap.Hierarchy).Name
                        Dim HierarchyId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                        Dim Hierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing
                        If HierarchyId IsNot Nothing AndAlso Not HierarchyId.InnerText = String.Empty Then
                            Hierarchy = Me.Cube.Hierarchies(HierarchyId.InnerText)
                        End If
                        If Hierarchy IsNot Nothing Then
                            Dim Pm As New Cydalio.OlapParser.ParserObject(Hierarchy)
                            If Pm.IsValidObject Then
                                ParserObjects.Add(Pm)
                            End If
                        End If
                    ' Levels are resolved by UniqueName through Cube.Levels and are wrapped only
                    ' when the lookup returns an object.
                    Case GetType(Cydalio.Connectors.Olap.Level).Name
                        Dim LevelId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                        Dim Level As Cydalio.Connectors.Olap.Level = Nothing
                        If LevelId IsNot Nothing AndAlso Not LevelId.InnerText = String.Empty Then
                            Level = Me.Cube.Levels(LevelId.InnerText)
                        End If
                        If Level IsNot Nothing Then
                            Dim Pm As New Cydalio.OlapParser.ParserObject(Level)
                            If Pm.IsValidObject Then
                                ParserObjects.Add(Pm)
                            End If
                        End If
                    ' Plain members are looked up in Cube.Members by UniqueName. The PivotMember
                    ' case further down resolves the same way, so both XML forms produce an
                    ' ordinary Member object.
                    Case GetType(Cydalio.Connectors.Olap.Member).Name
                        Dim MemberId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                        Dim Member As Cydalio.Connectors.Olap.Member = Nothing
                        If MemberId IsNot Nothing AndAlso Not MemberId.InnerText = String.Empty Then
                            Dim MemberUniqueName As String = MemberId.InnerText
                            Member = Me.Cube.Members(MemberUniqueName)
                        End If
                        If Member IsNot Nothing Then
                            Dim Pm As New Cydalio.OlapParser.ParserObject(Member)
                            If Pm.IsValidObject Then
                                ParserObjects.Add(Pm)
                            End If
                        End If
                    ' For measures, the lookup and the Nothing check are nested inside the
                    ' UniqueName check, so an empty name never reaches Measures.Item.
                    Case GetType(Cydalio.Connectors.Olap.Measure).Name
                        Dim MeasureId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                        If MeasureId IsNot Nothing AndAlso Not MeasureId.InnerText = String.Empty Then
                            Dim Measure As Cydalio.Connectors.Olap.Measure = Me.Cube.Measures.Item(MeasureId.InnerText)
                            If Measure IsNot Nothing Then
                                Dim Pm As New Cydalio.OlapParser.ParserObject(Measure)
                                If Pm.IsValidObject Then
                                    ParserObjects.Add(Pm)
                                End If
                            End If
                        End If
                    ' KPI members are resolved through Cube.KPIMembers with the same
                    ' guard-then-lookup sequence.
                    Case GetType(Cydalio.Connectors.Olap.KPIMember).Name
                        Dim KPIMemberId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                        If KPIMemberId IsNot Nothing AndAlso Not KPIMemberId.InnerText = String.Empty Then
                            Dim KPIMember As Cydalio.Connectors.Olap.KPIMember = Me.Cube.KPIMembers(KPIMemberId.InnerText)
                            If KPIMember IsNot Nothing Then
                                Dim Pm As New Cydalio.OlapParser.ParserObject(KPIMember)
                                If Pm.IsValidObject Then
                                    ParserObjects.Add(Pm)
                                End If
                            End If
                        End If
                    Case GetType(Cydalio.Connectors.Olap.NamedSet).Name
                        Dim NamedSetId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                        If NamedSetId IsNot Nothing AndAlso Not NamedSetId.InnerText = String.Empty Then
                            ' Named sets are looked up in the collection returned by
                            ' NamedSets(True). An unknown name adds nothing to ParserObjects.
                            Dim NamedSet As Cydalio.Connectors.Olap.NamedSet = Me.Cube.NamedSets(True).Item(NamedSetId.InnerText)
                            If NamedSet IsNot Nothing Then
                                Dim Pm As New Cydalio.OlapParser.ParserObject(NamedSet)
                                If Pm.IsValidObject Then
                                    ParserObjects.Add(Pm)
                                End If
                            Else

                            End If
                        End If
                    ' Unlike the other cases, this passes the whole AxisMember node rather than
                    ' its first child, so GetTimeSerieCVMember reads the structure itself.
                    Case GetType(Cydalio.Connectors.Olap.CVMember).Name
                        Dim CVMem As Cydalio.Connectors.Olap.CVMember = Me.GetTimeSerieCVMember(myHierarchyNode)
                        If CVMem IsNot Nothing Then
                            Dim Pm As New Cydalio.OlapParser.ParserObject(CVMem)
                            If Pm.IsValidObject Then
                                ParserObjects.Add(Pm)
                            End If
                        End If
                    ' A PivotMember entry is reduced to the cube Member with the same UniqueName,
                    ' so anything else stored in that element is not carried over.
                    Case GetType(Cydalio.Olap.Data.PivotMember).Name
                        Dim MemberId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                        Dim Member As Cydalio.Connectors.Olap.Member = Nothing
                        If MemberId IsNot Nothing AndAlso Not MemberId.InnerText = String.Empty Then
                            Dim MemberUniqueName As String = MemberId.InnerText
                            Member = Me.Cube.Members(MemberUniqueName)
                        End If
                        If Member IsNot Nothing Then
                            Dim Pm As New Cydalio.OlapParser.ParserObject(Member)
                            If Pm.IsValidObject Then
                                ParserObjects.Add(Pm)
                            End If
                        End If
                    Case GetType(Cydalio.Olap.Data.PivotMeasure).Name

                    ' An MDX-based member is never looked up. It is built fresh on each parse from
                    ' the Hierarchy and Mdx elements, and both must be present and non-empty.
                    ' HierarchyNodeDimId is reused to hold each child element in turn.
                    Case GetType(Cydalio.Connectors.Olap.CVMdxMember).Name
                        Dim HierarchyNodeDimId As XmlNode = myHierarchyNode.ChildNodes.Item(0)("Hierarchy")
                        Dim Hierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing
                        Dim Mdx As String = String.Empty

                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                            Hierarchy = Me.Cube.Hierarchies(HierarchyNodeDimId.InnerText)
                        End If

                        If Hierarchy IsNot Nothing Then
                            ' Mdx is read only after the hierarchy resolves. With an unknown
                            ' hierarchy, the Mdx text is never examined.
                            HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Mdx")
                            If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                Mdx = HierarchyNodeDimId.InnerText
                            End If

                            If Not Mdx = String.Empty Then
                                Dim CVMdx As New Cydalio.Connectors.Olap.CVMdxMember(Hierarchy, Mdx)
                                Dim Pm As New Cydalio.OlapParser.ParserObject(CVMdx)
                                If Pm.IsValidObject Then
                                    ParserObjects.Add(Pm)
                                End If
                            End If
                        End If
                    ' Calculated sets are first searched by Name in the hierarchy's
                    ' CalculatedSets(True). When no set matches, one is rebuilt from the saved
                    ' XML, so a set defined in an earlier session still parses.
                    Case GetType(Cydalio.Connectors.Olap.CalculatedSet).Name
                        Dim HierarchyNodeDimId As XmlNode = myHierarchyNode.ChildNodes.Item(0)("Hierarchy")
                        Dim Hierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing

                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                            Hierarchy = Me.Cube.Hierarchies(HierarchyNodeDimId.InnerText)
                        End If

                        If Hierarchy IsNot Nothing Then
                            HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Name")
                            If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                ' The lookup key here is the Name element, whereas calculated
                                ' members further down are looked up by UniqueName.
                                Dim CalcSet As Cydalio.Connectors.Olap.CalculatedSet = Hierarchy.CalculatedSets(True).GetItem(HierarchyNodeDimId.InnerText)
                                If CalcSet IsNot Nothing Then
                                    Dim Pm As New Cydalio.OlapParser.ParserObject(CalcSet)
                                    If Pm.IsValidObject Then
                                        ParserObjects.Add(Pm)
                                    End If
                                Else
                                    ' The rebuilt set is only wrapped in a ParserObject. This
                                    ' method does not add it to Hierarchy.CalculatedSets, so the
                                    ' next parse rebuilds it again.
                                    CalcSet = New Cydalio.Connectors.Olap.CalculatedSet(Hierarchy)

                                    HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Name")
                                    If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                        CalcSet.Name = HierarchyNodeDimId.InnerText
                                    End If

                                    HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                                    If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                        CalcSet.UniqueName = HierarchyNodeDimId.InnerText
                                    End If

                                    HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Expression")
                                    If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                        CalcSet.Expression = HierarchyNodeDimId.InnerText
                                    End If

                                    HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Visible")
                                    If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                        ' CBool accepts text such as "True" or "false".
                                        ' Non-Boolean text raises InvalidCastException, which is
                                        ' not caught in this method.
                                        CalcSet.Visible = CBool(HierarchyNodeDimId.InnerText)
                                    End If

                                    Dim Pm As New Cydalio.OlapParser.ParserObject(CalcSet)
                                    If Pm.IsValidObject Then
                                        ParserObjects.Add(Pm)
                                    End If
                                End If
                            End If
                        End If
                    ' Calculated members are matched by UniqueName in the hierarchy's
                    ' CalculatedMembers(True). When no match is found, or the match fails
                    ' IsValidObject, the member is reconstructed from the XML below.
                    Case GetType(Cydalio.Connectors.Olap.CalculatedMember).Name
                        Dim HierarchyNodeDimId As XmlNode = myHierarchyNode.ChildNodes.Item(0)("Hierarchy")
                        Dim Hierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing

                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                            Hierarchy = Me.Cube.Hierarchies(HierarchyNodeDimId.InnerText)
                        End If

                        If Hierarchy IsNot Nothing Then
                            HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                            If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                Dim CalcMember As Cydalio.Connectors.Olap.CalculatedMember = Hierarchy.CalculatedMembers(True).GetItem(HierarchyNodeDimId.InnerText)
                                If CalcMember IsNot Nothing Then
                                    Dim Pm As New Cydalio.OlapParser.ParserObject(CalcMember)
                                    If Pm.IsValidObject Then
                                        ParserObjects.Add(Pm)
                                        ' The jump skips the reconstruction block. Without it, a
                                        ' member that already exists would also be rebuilt and
                                        ' added a second time.
                                        GoTo NextAxisDimension
                                    End If
                                End If
                            End If

                            ' Parent holds the parent's type name, Level or Member, and
                            ' ParentUniqueName holds its unique name. Both must be non-empty. Any
                            ' other Parent value leaves CalcMember as Nothing, and the entry is
                            ' dropped.
                            HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Parent")
                            If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                Dim ParentNode As XmlNode = myHierarchyNode.ChildNodes.Item(0)("ParentUniqueName")
                                If ParentNode IsNot Nothing AndAlso Not ParentNode.InnerText = String.Empty Then
                                    Dim CalcMember As Cydalio.Connectors.Olap.CalculatedMember = Nothing

                                    Select Case CStr(HierarchyNodeDimId.InnerText)
                                        Case GetType(Cydalio.Connectors.Olap.Level).Name
                                            Dim LevelObj As Cydalio.Connectors.Olap.Level
                                            LevelObj = Me.Cube.Levels(ParentNode.InnerText)
                                            ' A level-parented calculated member is constructed
                                            ' directly from whatever Cube.Levels returns for
                                            ' ParentUniqueName.
                                            CalcMember = New Cydalio.Connectors.Olap.CalculatedMember(LevelObj)

                                        Case GetType(Cydalio.Connectors.Olap.Member).Name
                                            Dim Member As Cydalio.Connectors.Olap.Member
                                            ' A member-parented calculated member is created only
                                            ' when the parent member resolves in the cube.
                                            Member = Me.Cube.Members(ParentNode.InnerText)
                                            If Member IsNot Nothing Then
                                                Dim X As New Cydalio.Connectors.Olap.CalculatedMember(Member)
                                                CalcMember = X
                                            End If

                                    End Select

                                    ' Each field below is copied only when its element exists and
                                    ' has text. Missing fields keep the values set by the
                                    ' CalculatedMember constructor.
                                    If CalcMember IsNot Nothing Then
                                        HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Name")
                                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                            CalcMember.Name = HierarchyNodeDimId.InnerText
                                        End If

                                        HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                            CalcMember.UniqueName = HierarchyNodeDimId.InnerText
                                        End If

                                        HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Expression")
                                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                            CalcMember.Expression = HierarchyNodeDimId.InnerText
                                        End If

                                        HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("FormatString")
                                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                            CalcMember.FormatString = HierarchyNodeDimId.InnerText
                                        End If

                                        HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("SolveOrder")
                                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                            CalcMember.SolveOrder = HierarchyNodeDimId.InnerText
                                        End If

                                        HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Visible")
                                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                            CalcMember.Visible = CBool(HierarchyNodeDimId.InnerText)
                                        End If

                                        HierarchyNodeDimId = myHierarchyNode.ChildNodes.Item(0)("Type")
                                        If HierarchyNodeDimId IsNot Nothing AndAlso Not HierarchyNodeDimId.InnerText = String.Empty Then
                                            ' Type is converted with CInt, so "2" becomes
                                            ' MemberType 2. Non-numeric text raises
                                            ' InvalidCastException here.
                                            CalcMember.MemberType = CInt(HierarchyNodeDimId.InnerText)
                                        End If

                                        Dim Pm As New Cydalio.OlapParser.ParserObject(CalcMember)
                                        If Pm.IsValidObject Then
                                            ParserObjects.Add(Pm)
                                        End If
                                    End If

                                End If
                            End If

                        End If
                    ' A range entry needs both StartUniqueName and EndUniqueName to resolve to
                    ' cube members. If either is missing, the whole range is skipped.
                    Case GetType(Cydalio.Connectors.Olap.CVRangeMember).Name
                        Dim StartMember As Cydalio.Connectors.Olap.Member = Nothing
                        Dim EndMember As Cydalio.Connectors.Olap.Member = Nothing

                        Dim TimeSerieId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("StartUniqueName")
                        If TimeSerieId IsNot Nothing AndAlso Not TimeSerieId.InnerText = String.Empty Then
                            StartMember = Me.Cube.Members(TimeSerieId.InnerText)
                        End If

                        TimeSerieId = myHierarchyNode.ChildNodes.Item(0)("EndUniqueName")
                        If TimeSerieId IsNot Nothing AndAlso Not TimeSerieId.InnerText = String.Empty Then
                            EndMember = Me.Cube.Members(TimeSerieId.InnerText)
                        End If

                        If StartMember IsNot Nothing AndAlso EndMember IsNot Nothing Then
                            Dim TimeSerie As New Cydalio.Connectors.Olap.CVRangeMember(StartMember, EndMember)
                            'Subs
                            If TimeSerie.RequireDateSubMember Then
                                ' Parallel periods and UseGenerate are read only when the range
                                ' reports RequireDateSubMember. Each CVParallelPeriod child is
                                ' built by CreateInstance with the range as context, and a Nothing
                                ' result is skipped.
                                TimeSerieId = myHierarchyNode.ChildNodes.Item(0)(GetType(Cydalio.Connectors.Olap.CVParallelPeriods).Name)
                                If TimeSerieId IsNot Nothing AndAlso TimeSerieId.ChildNodes IsNot Nothing AndAlso TimeSerieId.ChildNodes.Count > 0 Then
                                    For Each ParallelPeriodNode As XmlElement In TimeSerieId.ChildNodes
                                        If ParallelPeriodNode.Name = GetType(Cydalio.Connectors.Olap.CVParallelPeriod).Name Then
                                            Dim ParallelPeriod As Cydalio.Connectors.Olap.CVParallelPeriod = Cydalio.Connectors.Olap.CVParallelPeriod.CreateInstance(ParallelPeriodNode, TimeSerie)
                                            If ParallelPeriod IsNot Nothing Then
                                                TimeSerie.MeasuresParallelPeriod.Add(ParallelPeriod)
                                            End If
                                        End If
                                    Next
                                End If

                                ' UseGenerate is converted with CBool. When the element is absent,
                                ' the range keeps its constructed default.
                                TimeSerieId = myHierarchyNode.ChildNodes.Item(0)("UseGenerate")
                                If TimeSerieId IsNot Nothing AndAlso Not TimeSerieId.InnerText = String.Empty Then
                                    TimeSerie.UseGenerate = CBool(TimeSerieId.InnerText)
                                End If
                            End If

                            ' The range is added whether or not it requires date sub-members.
                            Dim Pm As New Cydalio.OlapParser.ParserObject(TimeSerie)
                            If Pm.IsValidObject Then
                                ParserObjects.Add(Pm)
                            End If
                        End If
                    ' A time member wraps one resolved cube member. Its parallel periods and
                    ' periods-to-date are optional, and each may have any number of entries.
                    Case GetType(Cydalio.Connectors.Olap.CVTimeMember).Name
                        Dim MemberId As XmlElement = myHierarchyNode.ChildNodes.Item(0)("UniqueName")
                        Dim Member As Cydalio.Connectors.Olap.Member = Nothing
                        If MemberId IsNot Nothing AndAlso Not MemberId.InnerText = String.Empty Then
                            Dim MemberUniqueName As String = MemberId.InnerText
                            Member = Me.Cube.Members(MemberUniqueName)
                        End If
                        If Member IsNot Nothing Then
                            Dim TimeSerie As New Cydalio.Connectors.Olap.CVTimeMember(Member)

                            MemberId = myHierarchyNode.ChildNodes.Item(0)(GetType(Cydalio.Connectors.Olap.CVParallelPeriods).Name)
                            If MemberId IsNot Nothing AndAlso MemberId.ChildNodes IsNot Nothing AndAlso MemberId.ChildNodes.Count > 0 Then
                                For Each ParallelPeriodNode As XmlElement In MemberId.ChildNodes
                                    If ParallelPeriodNode.Name = GetType(Cydalio.Connectors.Olap.CVParallelPeriod).Name Then
                                        ' The context passed here is the underlying Member, not
                                        ' the CVTimeMember. In the range case, the context is the
                                        ' CVRangeMember.
                                        Dim ParallelPeriod As Cydalio.Connectors.Olap.CVParallelPeriod = Cydalio.Connectors.Olap.CVParallelPeriod.CreateInstance(ParallelPeriodNode, Member)
                                        If ParallelPeriod IsNot Nothing Then
                                            TimeSerie.MeasuresParallelPeriod.Add(ParallelPeriod)
                                        End If
                                    End If
                                Next
                            End If

                            ' Periods-to-date entries are read from the element named after
                            ' CVPeriodsToDates. Only children named CVPeriodsToDate are built, and
                            ' each goes into MeasuresPeriods.
                            MemberId = myHierarchyNode.ChildNodes.Item(0)(GetType(Cydalio.Connectors.Olap.CVPeriodsToDates).Name)
                            If MemberId IsNot Nothing AndAlso MemberId.ChildNodes IsNot Nothing AndAlso MemberId.ChildNodes.Count > 0 Then
                                For Each PeriodsNode As XmlElement In MemberId.ChildNodes
                                    If PeriodsNode.Name = GetType(Cydalio.Connectors.Olap.CVPeriodsToDate).Name Then
                                        Dim Periods As Cydalio.Connectors.Olap.CVPeriodsToDate = Cydalio.Connectors.Olap.CVPeriodsToDate.CreateInstance(PeriodsNode, Member)
                                        If Periods IsNot Nothing Then
                                            TimeSerie.MeasuresPeriods.Add(Periods)
                                        End If
                                    End If
                                Next
                            End If

                            ' The time member is added even when it has no parallel periods and no
                            ' periods-to-date.
                            Dim Pm As New Cydalio.OlapParser.ParserObject(TimeSerie)
                            If Pm.IsValidObject Then
                                ParserObjects.Add(Pm)
                            End If
                        End If
                End Select
            End If
' This label sits just before Next, so the GoTo above moves straight on to the following
' AxisMember.
NextAxisDimension:
        Next

        ' An empty collection is not passed on. In that case the hierarchy check below sees only
        ' what the parser already held before this call.
        If ParserObjects.Count > 0 Then
            Me.mvarParserBuilder.Parser.ExtractParserObjects(ParserObjects)
        End If

        ' CurrentParser keeps the reference returned by Parser at this point. The function and
        ' hierarchy settings below are applied through it.
        CurrentParser = Me.mvarParserBuilder.Parser

        ' With no parser hierarchies, the function returns False before any functions, display
        ' settings, flags or subset are applied.
        If CurrentParser.ParserHierarchies Is Nothing Then
            CanParse = False
            Return CanParse
        End If

        If CurrentParser.ParserHierarchies.Count <= 0 Then
            CanParse = False
            Return CanParse
        End If

        ' Axis-wide functions come from InnerFunction children of the selected column function
        ' node. They are created against Me.Cube for the column axis and added to the parser-level
        ' ParserFunctions. Nothing results are skipped.
        FunctionNode = MyPivotQuery.GetSelectedFunctionByPivotItemSource(Cydalio.Olap.Data.PivotAxisIndex.Column)

        If FunctionNode IsNot Nothing AndAlso FunctionNode.ChildNodes IsNot Nothing AndAlso FunctionNode.ChildNodes.Count > 0 Then
            For Each FunctionItemNode As XmlNode In FunctionNode
                If FunctionItemNode.Name = "InnerFunction" Then
                    Dim InnerFunction As Cydalio.OlapParser.ParserFunction = Cydalio.OlapParser.ParserFunction.CreateInstance(FunctionItemNode, Me.Cube, Cydalio.Olap.Data.PivotAxisIndex.Column)
                    If InnerFunction IsNot Nothing Then
                        CurrentParser.ParserFunctions.Add(InnerFunction)
                    End If
                End If
            Next
        End If

        ' Per-hierarchy settings come from AxisHierarchy elements on the selected column axis
        ' node. Each element is applied only when its hierarchy exists in the cube and the parser
        ' holds a ParserHierarchy for it.
        ColNode = MyPivotQuery.GetSelectedAxisByPivotItemSource(Cydalio.Olap.Data.PivotAxisIndex.Column)

        If ColNode IsNot Nothing AndAlso ColNode.ChildNodes IsNot Nothing AndAlso ColNode.ChildNodes.Count > 0 Then
            For Each AxisHierarchyNode As XmlNode In ColNode
                If AxisHierarchyNode.Name = "AxisHierarchy" Then
                    ' SelectSingleNode with a bare name is a relative XPath, so it matches a
                    ' direct child element named UniqueName.
                    Dim HierarchyId As XmlNode = AxisHierarchyNode.SelectSingleNode("UniqueName")
                    If HierarchyId IsNot Nothing AndAlso Not HierarchyId.InnerText = String.Empty Then
                        Dim Hierarchy As Cydalio.Connectors.Olap.Hierarchy = Me.Cube.Hierarchies(HierarchyId.InnerText)
                        If Hierarchy IsNot Nothing Then
                            ' The key is the cube hierarchy's own UniqueName rather than the raw
                            ' XML text, so the lookup uses the cube's form of the name.
                            Dim ParserHierarchy As Cydalio.OlapParser.ParserHierarchy = CurrentParser.ParserHierarchies(Hierarchy.UniqueName)
                            If ParserHierarchy IsNot Nothing Then
                                ' These functions attach to the single ParserHierarchy, unlike the
                                ' axis-wide ones added to CurrentParser.ParserFunctions above.
                                Dim FunctionNodes As XmlNodeList = AxisHierarchyNode.SelectNodes("InnerFunction")
                                If FunctionNodes IsNot Nothing AndAlso FunctionNodes.Count > 0 Then
                                    For Each FunctionItemNode As XmlNode In FunctionNodes
                                        Dim InnerFunction As Cydalio.OlapParser.ParserFunction = Cydalio.OlapParser.ParserFunction.CreateInstance(FunctionItemNode, Me.Cube, Cydalio.Olap.Data.PivotAxisIndex.Column)
                                        If InnerFunction IsNot Nothing Then
                                            ParserHierarchy.ParserFunctions.Add(InnerFunction)
                                        End If
                                    Next
                                End If

                                ' The properties container is named after the
                                ' ParserMemberProperties type. Each child named
                                ' ParserMemberProperty is passed as a raw XmlElement to
                                ' AddMemberProperty, which does the interpretation.
                                Dim PropertiesNode As XmlNode = AxisHierarchyNode.SelectSingleNode(GetType(Cydalio.OlapParser.ParserMemberProperties).Name)
                                If PropertiesNode IsNot Nothing AndAlso PropertiesNode.ChildNodes IsNot Nothing AndAlso PropertiesNode.ChildNodes.Count > 0 Then
                                    For Each PropertyNode As XmlElement In PropertiesNode.ChildNodes
                                        If PropertyNode.Name = GetType(Cydalio.OlapParser.ParserMemberProperty).Name Then
                                            ParserHierarchy.AddMemberProperty(PropertyNode)
                                        End If
                                    Next
                                End If

                                Dim DisplayModeNode As XmlNode = AxisHierarchyNode.SelectSingleNode("DisplayMode")
                                If DisplayModeNode IsNot Nothing AndAlso Not DisplayModeNode.InnerText = String.Empty Then
                                    ' Both sides are upper-cased, so the comparison ignores case:
                                    ' "hierarchical" selects Hierarchical. Unrecognised text falls
                                    ' back to Normal. A missing DisplayMode element leaves the
                                    ' current value unchanged.
                                    Select Case DisplayModeNode.InnerText.ToUpper
                                        Case Cydalio.Olap.Data.PivotDisplayMode.Normal.ToString.ToUpper
                                            ParserHierarchy.DisplayMode = Cydalio.Olap.Data.PivotDisplayMode.Normal
                                        Case Cydalio.Olap.Data.PivotDisplayMode.Hierarchical.ToString.ToUpper
                                            ParserHierarchy.DisplayMode = Cydalio.Olap.Data.PivotDisplayMode.Hierarchical
                                        Case Else
                                            ParserHierarchy.DisplayMode = Cydalio.Olap.Data.PivotDisplayMode.Normal
                                    End Select
                                End If

                                ' IncludeTotals and VisualTotals are set only when their elements
                                ' have text. Otherwise each ParserHierarchy keeps its existing
                                ' value.
                                Dim IncludeTotalsNode As XmlNode = AxisHierarchyNode.SelectSingleNode("IncludeTotals")
                                If IncludeTotalsNode IsNot Nothing AndAlso Not IncludeTotalsNode.InnerText = String.Empty Then
                                    ParserHierarchy.IncludeTotals = CBool(IncludeTotalsNode.InnerText)
                                End If

                                Dim VisualTotalsNode As XmlNode = AxisHierarchyNode.SelectSingleNode("VisualTotals")
                                If VisualTotalsNode IsNot Nothing AndAlso Not VisualTotalsNode.InnerText = String.Empty Then
                                    ParserHierarchy.VisualTotals = CBool(VisualTotalsNode.InnerText)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' These pivot-table flags are copied after all axis processing and overwrite whatever the
        ' parser held. They are applied only on the success path.
        Me.mvarParserBuilder.Parser.NonEmpty = Me.NonEmpty
        Me.mvarParserBuilder.Parser.ShowTotals = Me.ShowTotals
        Me.mvarParserBuilder.Parser.ShowSubTotals = Me.ShowSubTotals

        'SubSet
        Me.mvarParserBuilder.Parser.CreateSubSet(Cydalio.Olap.Data.PivotAxisIndex.Column, False)

        ' Reaching this point means at least one parser hierarchy existed and the column subset
        ' has been requested, which is the only way the function returns True.
        CanParse = True
        Return CanParse
    End Function

End Class
