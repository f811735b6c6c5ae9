' Turns the row-axis part of a saved pivot query from XML into parser objects, then sets up and
' builds the row axis of the shared query parser. ParseRowAxis reads each AxisMember entry and
' looks up its unique names in Cube. The results can be plain cube objects (dimensions,
' hierarchies, levels, members, measures, KPI members) or derived ones (MDX members, calculated
' members and sets, ranges, time members). Those reporting HasItem are collected and handed to
' mvarParserBuilder.Parser through ExtractParserObjects. The parser must then hold root functions,
' or the method stops. Axis and per-hierarchy inner functions, member properties, display mode and
' totals flags are applied to the parser. Connection, catalog and cube name are set on it before
' BuildAxis runs for the row axis.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns False when the row axis has no member entries or the parser has no root functions
    ''' afterwards; returns True only after BuildAxis has run. XML entries whose names do not
    ''' resolve in Cube are skipped without any error.
    ''' </summary>
    Private Function ParseRowAxis(ByVal MyPivotQuery As PivotQuery) As Boolean

        Dim axisLevelNode As Xml.XmlNode
        Dim rowAxisNode As Xml.XmlNode
        Dim hierarchizeAxisNode As Xml.XmlNode

        Dim MyParser As Parser
        ' Objects built from the AxisMember entries, in document order; they are passed to the
        ' parser in one batch once the loop ends.
        Dim cbvMembersFunctionObjects As ParserObjects

        Dim axisMemberNode As Xml.XmlNode
        Dim memberunique As Xml.XmlElement
        Dim dim1 As Dimension
        Dim pm1 As ParserObject
        Dim hierarchyItem As Hierarchy
        Dim ph1 As ParserObject
        Dim levelItem As Level
        Dim pl1 As ParserObject
        Dim memberItem As Member
        Dim mea As Measure
        Dim pms As ParserObject
        Dim kpimem1 As KPIMember
        Dim pk1 As ParserObject
        Dim hierarchiesnode As Xml.XmlNode
        Dim cbvInstance As CVMember
        Dim pcbv As ParserObject
        Dim mdxmemberhierarchy As Hierarchy
        Dim mme As CVMdxMember
        Dim mmemberexpression As String
        Dim pmeasure As ParserObject
        Dim mdxnode As Xml.XmlNode
        Dim calcmemberoud As CalculatedMember
        Dim calcMemberParentNode As Xml.XmlNode
        Dim calcMemberParentUniqueNode As Xml.XmlNode
        Dim namedsethierarchy As Hierarchy
        Dim calculatedset1 As CalculatedSet
        Dim tempm1 As Member
        Dim tempm2 As Member
        Dim mbr As CVRangeMember
        Dim startunique As Xml.XmlElement
        Dim endunique As Xml.XmlElement
        Dim cbvTimeMember1 As CVTimeMember
        Dim timember3 As Member
        Dim pTime1 As ParserObject
        Dim ptimesunique As Xml.XmlElement
        Dim cbvParallelPeriods1 As CVParallelPeriod
        Dim cbvParallelPeriods2 As CVParallelPeriod
        Dim ParallelPeriodsElement1 As Xml.XmlElement
        Dim ParallelPeriodsElement2 As Xml.XmlElement
        Dim cbvperiodstodate1 As CVPeriodsToDate
        Dim periodstodateselement As Xml.XmlElement
        Dim attributeselement As Xml.XmlNode
        Dim displaymodeelement As Xml.XmlNode
        Dim innerFunctionNode As Xml.XmlNode
        Dim rootInnerFunction As ParserFunction

        ' The member list of the row axis; its AxisMember children describe what the axis shows.
        axisLevelNode = MyPivotQuery.GetAxisMembersNode(PivotAxisIndex.AxisIndexRow)

        ' A missing or empty member list ends the call before the parser is touched.
        If axisLevelNode Is Nothing Then
            Return False
        End If

        If axisLevelNode.ChildNodes Is Nothing Then
            Return False
        End If

        If axisLevelNode.ChildNodes.Count = 0 Then
            Return False
        End If

        ' A new collection on every call, so objects from an earlier parse are never handed to the
        ' parser again.
        cbvMembersFunctionObjects = New ParserObjects

        ' Children with any name other than AxisMember, and AxisMember nodes with no children, are
        ' ignored.
        For Each axisMemberNode In axisLevelNode.ChildNodes

            ' Only the first child of an AxisMember is read; its element name picks the kind of
            ' object to build.
            If axisMemberNode.Name = "AxisMember" AndAlso axisMemberNode.ChildNodes IsNot Nothing AndAlso axisMemberNode.ChildNodes.Count > 0 Then

                ' Element names are compared with GetType(...).ToString, which is the
                ' namespace-qualified type name, so the XML must carry full type names for a case
                ' to match.
                Select Case CStr(axisMemberNode.ChildNodes.Item(0).Name)

                    Case GetType(Dimension).ToString
                        ' The XmlNode string indexer returns the first child element with that
                        ' name, or Nothing when there is none.
                        memberunique = CType(axisMemberNode.ChildNodes.Item(0), Xml.XmlElement)("UniqueName")
                        dim1 = Nothing

                        ' The empty Then branch leaves dim1 as Nothing when the unique name is
                        ' missing or blank, so the entry is skipped.
                        If memberunique Is Nothing OrElse String.IsNullOrEmpty(memberunique.InnerText) Then
                        Else
                            dim1 = Me.Cube.Dimension(memberunique.InnerText)
                        End If

                        If Not dim1 Is Nothing Then
                            pm1 = New ParserObject(dim1)
                            ' Objects whose HasItem is False are dropped, so only usable objects
                            ' reach the parser.
                            If (pm1.HasItem) Then
                                cbvMembersFunctionObjects.Add(pm1)
                            End If
                        End If

                    ' Same lookup pattern as the dimension case, resolved through Cube.Hierarchy.
                    Case GetType(Hierarchy).ToString
                        memberunique = CType(axisMemberNode.ChildNodes.Item(0), Xml.XmlElement)("UniqueName")

                        hierarchyItem = Nothing

                        If memberunique Is Nothing OrElse String.IsNullOrEmpty(memberunique.InnerText) Then
                        Else
                            hierarchyItem = Me.Cube.Hierarchy(memberunique.InnerText)
                        End If

                        If Not hierarchyItem Is Nothing Then
                            ph1 = New ParserObject(hierarchyItem)
                            If (ph1.HasItem) Then
                                cbvMembersFunctionObjects.Add(ph1)
                            End If
                        End If


                    ' Same lookup pattern, resolved through Cube.Level.
                    Case GetType(Level).ToString
                        memberunique = CType(axisMemberNode.ChildNodes.Item(0), Xml.XmlElement)("UniqueName")

                        levelItem = Nothing

                        If memberunique Is Nothing OrElse String.IsNullOrEmpty(memberunique.InnerText) Then
                        Else
                            levelItem = Me.Cube.Level(memberunique.InnerText)
                        End If

                        If Not levelItem Is Nothing Then
                            pl1 = New ParserObject(levelItem)
                            If (pl1.HasItem) Then
                                cbvMembersFunctionObjects.Add(pl1)
                            End If
                        End If

                    ' Resolves a plain member by its unique name through Cube.Member; an
                    ' unresolved name adds nothing.
                    Case GetType(Member).ToString
                        Dim MemberUniqueName As String
                        memberunique = CType(axisMemberNode.ChildNodes.Item(0), Xml.XmlElement)("UniqueName")

                        memberItem = Nothing

                        If memberunique Is Nothing OrElse String.IsNullOrEmpty(memberunique.InnerText) Then
                        Else
                            MemberUniqueName = memberunique.InnerText
                            memberItem = Me.Cube.Member(MemberUniqueName)
                        End If

                        If Not memberItem Is Nothing Then
                            pm1 = New ParserObject(memberItem)
                            If (pm1.HasItem) Then
                                cbvMembersFunctionObjects.Add(pm1)
                            End If
                        End If


                    ' Measures are looked up in Cube.Measures; mea is only read inside the branch
                    ' that assigns it, so it needs no reset between iterations.
                    Case GetType(Measure).ToString

                        memberunique = CType(axisMemberNode.ChildNodes.Item(0), Xml.XmlElement)("UniqueName")

                        If memberunique Is Nothing OrElse String.IsNullOrEmpty(memberunique.InnerText) Then
                        Else
                            mea = Me.Cube.Measures(memberunique.InnerText)
                            If Not mea Is Nothing Then
                                pms = New ParserObject(mea)
                                If (pms.HasItem) Then
                                    cbvMembersFunctionObjects.Add(pms)
                                End If
                            End If
                        End If

                    ' KPI members resolve through Cube.KPIMember with the same skip-on-miss rule.
                    Case GetType(KPIMember).ToString

                        memberunique = CType(axisMemberNode.ChildNodes.Item(0), Xml.XmlElement)("UniqueName")

                        If memberunique Is Nothing OrElse String.IsNullOrEmpty(memberunique.InnerText) Then
                        Else
                            kpimem1 = Me.Cube.KPIMember(memberunique.InnerText)
                            If Not kpimem1 Is Nothing Then
                                pk1 = New ParserObject(kpimem1)
                                If (pk1.HasItem) Then
                                    cbvMembersFunctionObjects.Add(pk1)
                                End If
                            End If
                        End If
                    Case GetType(NamedSet).ToString

                        hierarchiesnode = axisMemberNode.ChildNodes.Item(0)(GetType(Hierarchies).ToString)

                        If hierarchiesnode IsNot Nothing AndAlso hierarchiesnode.ChildNodes.Count > 0 Then
                            For Each itemnode As Xml.XmlNode In hierarchiesnode.ChildNodes
                                hierarchyItem = Nothing
                                If itemnode.Name = GetType(Hierarchy).ToString Then
                                    hierarchyItem = Me.Cube.Hierarchy(itemnode.InnerText)
                                End If
                            Next
                        End If

                    ' The CVMember is built by CBVMemberNode from the whole AxisMember node, not
                    ' from its first child like the other cases.
                    Case GetType(CVMember).ToString
                        cbvInstance = Me.CBVMemberNode(axisMemberNode)
                        If Not cbvInstance Is Nothing Then
                            pcbv = New ParserObject(cbvInstance)
                            If (pcbv.HasItem) Then
                                cbvMembersFunctionObjects.Add(pcbv)
                            End If
                        End If
                    ' A pivot member is resolved exactly like a plain member, through Cube.Member,
                    ' and produces a member ParserObject.
                    Case GetType(PivotMember).ToString
                        memberunique = CType(axisMemberNode.ChildNodes.Item(0), Xml.XmlElement)("UniqueName")

                        memberItem = Nothing

                        If memberunique Is Nothing OrElse String.IsNullOrEmpty(memberunique.InnerText) Then
                        Else
                            Dim MemberUniqueName As String
                            MemberUniqueName = memberunique.InnerText
                            memberItem = Me.Cube.Member(MemberUniqueName)
                        End If

                        If Not memberItem Is Nothing Then
                            pm1 = New ParserObject(memberItem)
                            If (pm1.HasItem) Then
                                cbvMembersFunctionObjects.Add(pm1)
                            End If
                        End If


                    Case GetType(PivotMeasure).ToString
                    ' An MDX member needs both a Hierarchy that resolves in the cube and non-empty
                    ' Mdx text; if either is missing, nothing is added.
                    Case GetType(CVMdxMember).ToString
                        mdxmemberhierarchy = Nothing
                        ' Reset so an expression read for an earlier entry cannot carry over to
                        ' this one.
                        mmemberexpression = String.Empty
                        mdxnode = axisMemberNode.ChildNodes.Item(0)("Hierarchy")

                        If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                            mdxmemberhierarchy = Me.Cube.Hierarchy(mdxnode.InnerText)
                        End If

                        If Not mdxmemberhierarchy Is Nothing Then
                            mdxnode = axisMemberNode.ChildNodes.Item(0)("Mdx")
                            If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                mmemberexpression = mdxnode.InnerText
                            End If
                            If Not String.IsNullOrEmpty(mmemberexpression) Then
                                mme = New CVMdxMember(mdxmemberhierarchy, mmemberexpression)
                                pmeasure = New ParserObject(mme)

                                If (pmeasure.HasItem) Then
                                    cbvMembersFunctionObjects.Add(pmeasure)
                                End If
                            End If
                        End If
                    ' The Hierarchy element must resolve before anything else is read, but the
                    ' object is built from its Parent and ParentUniqueName instead.
                    Case GetType(CalculatedMember).ToString
                        mdxmemberhierarchy = Nothing
                        mdxnode = axisMemberNode.ChildNodes.Item(0)("Hierarchy")

                        If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                            mdxmemberhierarchy = Me.Cube.Hierarchy(mdxnode.InnerText)
                        End If

                        If Not mdxmemberhierarchy Is Nothing Then
                            ' Parent holds a type name (Level or Member) saying how
                            ' ParentUniqueName is looked up.
                            calcMemberParentNode = axisMemberNode.ChildNodes.Item(0)("Parent")
                            If calcMemberParentNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(calcMemberParentNode.InnerText) Then

                                calcMemberParentUniqueNode = axisMemberNode.ChildNodes.Item(0)("ParentUniqueName")

                                If calcMemberParentUniqueNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(calcMemberParentUniqueNode.InnerText) Then
                                    ' Reset on every entry so a calculated member from an earlier
                                    ' iteration is never re-added.
                                    calcmemberoud = Nothing
                                    ' With a Level or Member parent, that unique name must
                                    ' resolve to a level or member of that kind. Any other
                                    ' parent kind, or an unresolved level or member, drops this
                                    ' calculated member.
                                    Select Case (CStr(calcMemberParentNode.InnerText))
                                        Case GetType(Level).ToString
                                            levelItem = Me.Cube.Level(calcMemberParentUniqueNode.InnerText)
                                            If Not levelItem Is Nothing Then
                                                calcmemberoud = New CalculatedMember(levelItem)
                                            End If
                                        Case GetType(Member).ToString
                                            memberItem = Me.Cube.Member(calcMemberParentUniqueNode.InnerText)
                                            If Not memberItem Is Nothing Then
                                                calcmemberoud = New CalculatedMember(memberItem)
                                            End If
                                    End Select


                                    If Not calcmemberoud Is Nothing Then
                                        ' Each optional field is copied only when its element
                                        ' exists and has text, so absent fields keep whatever
                                        ' value CalculatedMember gives them.
                                        mdxnode = axisMemberNode.ChildNodes.Item(0)("Name")
                                        If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                            calcmemberoud.Name = mdxnode.InnerText
                                        End If
                                        mdxnode = axisMemberNode.ChildNodes.Item(0)("UniqueName")
                                        If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                            calcmemberoud.Uniquename = mdxnode.InnerText
                                        End If
                                        mdxnode = axisMemberNode.ChildNodes.Item(0)("Expression")
                                        If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                            calcmemberoud.Expression = mdxnode.InnerText
                                        End If
                                        mdxnode = axisMemberNode.ChildNodes.Item(0)("FormatString")
                                        If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                            calcmemberoud.FormatString = mdxnode.InnerText
                                        End If
                                        mdxnode = axisMemberNode.ChildNodes.Item(0)("SolveOrder")
                                        If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                            ' SolveOrder is assigned straight from the element
                                            ' text.
                                            calcmemberoud.SolveOrder = mdxnode.InnerText
                                        End If
                                        mdxnode = axisMemberNode.ChildNodes.Item(0)("Type")
                                        If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                            ' Type text is parsed as an Int32 and cast to
                                            ' CalculatedMemberType, so "2" becomes the enum value
                                            ' 2; non-numeric text makes Convert.ToInt32 throw a
                                            ' FormatException, which ends the whole parse.
                                            calcmemberoud.Mode = CType(Convert.ToInt32(mdxnode.InnerText), CalculatedMemberType)
                                        End If
                                        pcbv = New ParserObject(calcmemberoud)

                                        If (pcbv.HasItem) Then
                                            cbvMembersFunctionObjects.Add(pcbv)
                                        End If

                                    End If
                                End If
                            End If
                        End If
                    ' A calculated set needs its Hierarchy to resolve; Name, UniqueName and
                    ' Expression are then copied only when present and non-empty.
                    Case GetType(CalculatedSet).ToString
                        mdxnode = axisMemberNode.ChildNodes.Item(0)("Hierarchy")
                        namedsethierarchy = Nothing

                        If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                            namedsethierarchy = Me.Cube.Hierarchy(mdxnode.InnerText)
                        End If

                        If Not namedsethierarchy Is Nothing Then
                            calculatedset1 = New CalculatedSet(namedsethierarchy)
                            mdxnode = axisMemberNode.ChildNodes.Item(0)("Name")
                            If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                calculatedset1.Name = mdxnode.InnerText
                            End If
                            mdxnode = axisMemberNode.ChildNodes.Item(0)("UniqueName")

                            If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                calculatedset1.Uniquename = mdxnode.InnerText
                            End If

                            mdxnode = axisMemberNode.ChildNodes.Item(0)("Expression")
                            If mdxnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mdxnode.InnerText) Then
                                calculatedset1.Expression = mdxnode.InnerText
                            End If

                            pcbv = New ParserObject(calculatedset1)

                            If (pcbv.HasItem) Then
                                cbvMembersFunctionObjects.Add(pcbv)
                            End If
                        End If
                    ' A range needs both StartUniqueName and EndUniqueName to resolve to cube
                    ' members; with either missing, no range is built.
                    Case GetType(CVRangeMember).ToString

                        ' Reset so members found for an earlier range entry cannot pair with this
                        ' one.
                        tempm1 = Nothing
                        tempm2 = Nothing

                        startunique = axisMemberNode.ChildNodes.Item(0)("StartUniqueName")
                        If startunique IsNot Nothing AndAlso Not String.IsNullOrEmpty(startunique.InnerText) Then
                            tempm1 = Me.Cube.Member(startunique.InnerText)
                        End If

                        endunique = axisMemberNode.ChildNodes.Item(0)("EndUniqueName")
                        If endunique IsNot Nothing AndAlso Not String.IsNullOrEmpty(endunique.InnerText) Then
                            tempm2 = Me.Cube.Member(endunique.InnerText)
                        End If
                        If Not tempm1 Is Nothing AndAlso Not tempm2 Is Nothing Then

                            mbr = New CVRangeMember(tempm1, tempm2)

                            ' The range is used only if HasMember is True after construction;
                            ' otherwise its parallel periods and flags are never read.
                            If mbr.HasMember Then

                                ' startunique is reused for the CVParallelPeriods container; each
                                ' child named with the full CVParallelPeriod type name is built
                                ' against the range and kept if CreateInstance returns an object.
                                startunique = axisMemberNode.ChildNodes.Item(0)(GetType(CVParallelPeriods).ToString)
                                If startunique IsNot Nothing AndAlso startunique.ChildNodes IsNot Nothing AndAlso startunique.ChildNodes.Count > 0 Then
                                    For Each ParallelPeriodsElement1 In startunique.ChildNodes
                                        If ParallelPeriodsElement1.Name = GetType(CVParallelPeriod).ToString Then
                                            cbvParallelPeriods1 = CVParallelPeriod.CreateInstance(ParallelPeriodsElement1, mbr)
                                            If cbvParallelPeriods1 IsNot Nothing Then
                                                mbr.ParallelPeriods.Add(cbvParallelPeriods1)
                                            End If
                                        End If
                                    Next
                                End If

                                startunique = axisMemberNode.ChildNodes.Item(0)("UseGenerate")
                                If (startunique IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(startunique.InnerText)) Then
                                    ' Convert.ToBoolean accepts "True" or "False" in any letter
                                    ' case; other text throws a FormatException and ends the
                                    ' parse.
                                    mbr.UseGenerate = Convert.ToBoolean(startunique.InnerText)
                                End If


                                pTime1 = New ParserObject(mbr)

                                If (pTime1.HasItem) Then
                                    cbvMembersFunctionObjects.Add(pTime1)
                                End If

                            End If

                        End If

                    ' A time member wraps the cube member named by UniqueName; parallel periods
                    ' and periods-to-date entries hang off it.
                    Case GetType(CVTimeMember).ToString

                        ptimesunique = axisMemberNode.ChildNodes.Item(0)("UniqueName")
                        timember3 = Nothing

                        If ptimesunique IsNot Nothing AndAlso Not String.IsNullOrEmpty(ptimesunique.InnerText) Then
                            Dim timeUniqueName As String
                            timeUniqueName = ptimesunique.InnerText
                            timember3 = Me.Cube.Member(timeUniqueName)
                        End If
                        If timember3 IsNot Nothing Then


                            ' Built before its child collections are filled, so the
                            ' ParallelPeriods and PeriodsToDates lists below attach to this
                            ' instance.
                            cbvTimeMember1 = New CVTimeMember(timember3)

                            ptimesunique = axisMemberNode.ChildNodes.Item(0)(GetType(CVParallelPeriods).ToString)

                            If ptimesunique IsNot Nothing AndAlso ptimesunique.ChildNodes IsNot Nothing AndAlso ptimesunique.ChildNodes.Count > 0 Then

                                For Each ParallelPeriodsElement2 In ptimesunique.ChildNodes
                                    If ParallelPeriodsElement2.Name = GetType(CVParallelPeriod).ToString Then
                                        ' Unlike the range case, each parallel period is created
                                        ' against the underlying cube member timember3, not the
                                        ' CVTimeMember wrapper.
                                        cbvParallelPeriods2 = CVParallelPeriod.CreateInstance(ParallelPeriodsElement2, timember3)

                                        If cbvParallelPeriods2 IsNot Nothing Then
                                            cbvTimeMember1.ParallelPeriods.Add(cbvParallelPeriods2)
                                        End If

                                    End If
                                Next
                            End If


                            ' Periods-to-date entries sit under a CVPeriodsToDates container and
                            ' each must be named with the full CVPeriodsToDate type name.
                            ptimesunique = axisMemberNode.ChildNodes.Item(0)(GetType(CVPeriodsToDates).ToString)

                            If ptimesunique IsNot Nothing AndAlso ptimesunique.ChildNodes IsNot Nothing AndAlso ptimesunique.ChildNodes.Count > 0 Then

                                For Each periodstodateselement In ptimesunique.ChildNodes
                                    If periodstodateselement.Name = GetType(CVPeriodsToDate).ToString Then
                                        ' Created against the underlying cube member, the same as
                                        ' the parallel periods above.
                                        cbvperiodstodate1 = CVPeriodsToDate.CreateInstance(periodstodateselement, timember3)

                                        If cbvperiodstodate1 IsNot Nothing Then
                                            cbvTimeMember1.PeriodsToDates.Add(cbvperiodstodate1)
                                        End If


                                    End If
                                Next
                            End If

                            pTime1 = New ParserObject(cbvTimeMember1)

                            If (pTime1.HasItem) Then
                                cbvMembersFunctionObjects.Add(pTime1)
                            End If
                        End If
                End Select
            End If
        Next

        ' With nothing collected the call is skipped, and the RootFunctions check below judges the
        ' parser as it already stands.
        If cbvMembersFunctionObjects.Count > 0 Then
            Call mvarParserBuilder.Parser.ExtractParserObjects(cbvMembersFunctionObjects)
        End If

        ' The same parser instance is used from here on, for its root functions, inner functions
        ' and the final BuildAxis call.
        MyParser = mvarParserBuilder.Parser

        ' Returning False here does not undo the ExtractParserObjects call above; the parser keeps
        ' what it was given.
        If MyParser.RootFunctions Is Nothing Then
            Return False
        End If

        If Not MyParser.RootFunctions.Count > 0 Then
            Return False
        End If

        ' The functions node holds InnerFunction entries that apply to the row axis as a whole
        ' rather than to a single hierarchy.
        rowAxisNode = MyPivotQuery.GetAxisFunctionsNode(PivotAxisIndex.AxisIndexRow)

        If rowAxisNode IsNot Nothing AndAlso rowAxisNode.ChildNodes IsNot Nothing AndAlso rowAxisNode.ChildNodes.Count > 0 Then
            For Each innerFunctionNode In rowAxisNode.ChildNodes
                If innerFunctionNode.Name = "InnerFunction" Then
                    ' Each entry is built for the row axis against this Cube; entries for which
                    ' CreateInstance returns Nothing are dropped.
                    rootInnerFunction = ParserFunction.CreateInstance(innerFunctionNode, Me.Cube, PivotAxisIndex.AxisIndexRow)
                    If Not rootInnerFunction Is Nothing Then
                        MyParser.InnerFunctions.Add(rootInnerFunction)
                    End If
                End If
            Next
        End If

        ' Per-hierarchy settings for the row axis, one AxisHierarchy element for each hierarchy.
        hierarchizeAxisNode = MyPivotQuery.GetAxisHierarchiesNode(PivotAxisIndex.AxisIndexRow)

        If hierarchizeAxisNode IsNot Nothing AndAlso hierarchizeAxisNode.ChildNodes IsNot Nothing AndAlso hierarchizeAxisNode.ChildNodes.Count > 0 Then
            Dim parserhierarchy As ParserHierarchy
            Dim properties As Xml.XmlNodeList
            Dim propertiesnode As Xml.XmlNode
            Dim focusmember As Xml.XmlNode
            Dim child As Xml.XmlNode
            Dim listnode As Xml.XmlNode
            Dim ifn As ParserFunction

            For Each child In hierarchizeAxisNode.ChildNodes
                If child.Name = "AxisHierarchy" Then

                    listnode = child("UniqueName")

                    If listnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(listnode.InnerText) Then

                        ' The XML name is first resolved in the cube, and the resolved hierarchy's
                        ' own UniqueName is then used as the key into RootFunctions.
                        hierarchyItem = Me.Cube.Hierarchy(listnode.InnerText)

                        If hierarchyItem IsNot Nothing Then

                            ' Settings only apply to hierarchies already present among the root
                            ' functions; an AxisHierarchy for any other hierarchy is ignored.
                            parserhierarchy = MyParser.RootFunctions.Item(hierarchyItem.UniqueName)

                            If Not parserhierarchy Is Nothing Then
                                ' The relative XPath "InnerFunction" picks the direct
                                ' InnerFunction children of this AxisHierarchy element.
                                properties = child.SelectNodes("InnerFunction")

                                If properties IsNot Nothing AndAlso properties.Count > 0 Then
                                    For Each focusmember In properties
                                        ifn = ParserFunction.CreateInstance(focusmember, Me.Cube, PivotAxisIndex.AxisIndexRow)
                                        If Not ifn Is Nothing Then
                                            parserhierarchy.InnerFunctions.Add(ifn)
                                        End If
                                    Next
                                End If

                                ' Member properties sit in a container named with the full
                                ' ParserMemberProperties type name; only children named with the
                                ' full ParserMemberProperty type name are passed to
                                ' AddMemberProperty.
                                propertiesnode = child(GetType(ParserMemberProperties).ToString)
                                If (propertiesnode IsNot Nothing) AndAlso (propertiesnode.ChildNodes IsNot Nothing) AndAlso (propertiesnode.ChildNodes.Count > 0) Then
                                    For Each itemnode As Xml.XmlElement In propertiesnode.ChildNodes
                                        If itemnode.Name = GetType(ParserMemberProperty).ToString Then
                                            parserhierarchy.AddMemberProperty(itemnode)
                                        End If
                                    Next
                                End If

                                displaymodeelement = child("DisplayMode")
                                If displaymodeelement IsNot Nothing AndAlso Not String.IsNullOrEmpty(displaymodeelement.InnerText) Then
                                    ' Matching ignores case through UCase, so "displayproperty"
                                    ' selects DisplayProperty. Unrecognised text falls back to
                                    ' DisplayMember, and a missing element leaves the current
                                    ' display mode as it is.
                                    Select Case UCase(displaymodeelement.InnerText)
                                        Case UCase(PivotDisplayMode.DisplayMember.ToString)
                                            parserhierarchy.DisplayMode = PivotDisplayMode.DisplayMember
                                        Case UCase(PivotDisplayMode.DisplayProperty.ToString)
                                            parserhierarchy.DisplayMode = PivotDisplayMode.DisplayProperty
                                        Case Else
                                            parserhierarchy.DisplayMode = PivotDisplayMode.DisplayMember
                                    End Select

                                End If

                                ' IncludeTotals is read with Convert.ToBoolean, so only "True" or
                                ' "False" in any case is accepted; a missing or empty element
                                ' leaves the value unchanged.
                                attributeselement = child("IncludeTotals")
                                If (attributeselement IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(attributeselement.InnerText)) Then
                                    parserhierarchy.IncludeTotals = Convert.ToBoolean(attributeselement.InnerText)

                                End If

                                ' displaymodeelement is reused here for the VisualTotals element,
                                ' with the same Boolean rules as IncludeTotals.
                                displaymodeelement = child("VisualTotals")
                                If (displaymodeelement IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(displaymodeelement.InnerText)) Then
                                    parserhierarchy.VisualTotals = Convert.ToBoolean(displaymodeelement.InnerText)
                                End If

                            End If

                        End If
                    End If
                End If
            Next

        End If

        ' Connection, catalog and cube name are given to the parser before BuildAxis, which comes
        ' last once all row-axis settings are in place.
        mvarParserBuilder.Parser.SetConnection(Me.Connection)
        mvarParserBuilder.Parser.SetCatalog(Me.Catalog)
        mvarParserBuilder.Parser.SetCubeName(Me.CubeName)
        mvarParserBuilder.Parser.BuildAxis(PivotAxisIndex.AxisIndexRow, False)

        Return True

    End Function
End Class
