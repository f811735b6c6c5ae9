' Turns the XML of a rank quadrant query into an RSData description for the ADOMD rank trend
' table. It reads the columns axis, then the rows axis, then the filter axis, each in its own Try
' block whose exceptions are swallowed. A failure inside a section leaves that part of RSData
' unassigned, and the final validation then rejects it. Columns, measures, rows and row-derived
' filters must all end up non-empty, while filter-axis members are optional. Only when every check
' passes is the result stored in mvarRSData and the query's properties, formats and layout parsed.
#Region " Imports "

Imports C1.Win.C1Chart
Imports Microsoft.AnalysisServices.AdomdClient

Imports System
Imports System.Xml

Imports Cydalio
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Analysis
Imports Cydalio.MathFunctions

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Functions
Imports Cydalio.Win.Common
Imports Cydalio.Win.Common.Functions
Imports Cydalio.Win.Common.SecurityHelper
Imports Cydalio.Win.OLAP.Analysis
Imports Cydalio.Win.Controls

Imports Cydalio.Olap.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.DataExtractor

Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions
Imports Cydalio.Solutions.Enumerations

#End Region

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

#Region " Protected & Private Methods "

    ''' <summary>
    ''' Returns True only when the query yields at least one column, measure, row and row-derived
    ''' filter. Any False return happens before mvarRSData is assigned, so a rejected query leaves
    ''' the previously stored RSData in place.
    ''' </summary>
    Private Function ParseQuery(ByVal MyPivotQuery As RankQuadrantQuery) As Boolean

        ' Holds the result and stays False until every check has passed; each early Return hands
        ' back False.
        Dim MethodAns As Boolean = False
        Dim MyRSData As RSData

        ' Holds whichever condition is tested next. In the guard checks True means the guard
        ' tripped and the method returns, while in the parsing branches True means the node
        ' matched or the object is usable.
        Dim bIsValid As Boolean

        ' Built fresh against the current DataSource and filled section by section; it only
        ' replaces mvarRSData at the very end.
        MyRSData = New RSData(Me.DataSource)

        ' //
        ' //+ VALIDATION
        ' //
        Try

            ' A missing server, cube collection or empty cube list ends parsing, since every
            ' member, level and hierarchy below is resolved through Me.Server. An exception raised
            ' by these checks is caught and parsing simply continues with the columns.
            bIsValid = (Me.Server Is Nothing)
            If (bIsValid) Then

                Return MethodAns

            End If

            bIsValid = (Me.Server.Cubes Is Nothing)
            If (bIsValid) Then

                Return MethodAns

            End If

            bIsValid = (Me.Server.Cubes.Count <= 0)
            If (bIsValid) Then

                Return MethodAns

            End If

        Catch ex As Exception

        End Try

        ' //
        ' //+ COLLECT COLUMN MEMBERS
        ' //
        Try

            ' The columns axis is required: a missing node or one with no children returns False
            ' at once, because Return inside the Try still leaves the method.
            Dim CNodes As Xml.XmlNode = MyPivotQuery.SelectSingleNode(PivotAxisIndex.Columns)

            bIsValid = (CNodes Is Nothing)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (CNodes.ChildNodes Is Nothing)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (CNodes.ChildNodes.Count = 0)
            If (bIsValid) Then

                Return False

            End If

            ' Collects one ParserObject per recognised column entry, in document order.
            Dim MyColumnOpParserObjects As New ParserObjects

            For Each MyColumnNode As Xml.XmlNode In CNodes

                ' Only children named AxisMember that have at least one child are considered; any
                ' other node is skipped without error.
                bIsValid = (String.Equals(XmlNodeHelper.GetName(MyColumnNode), "AxisMember") AndAlso
                                MyColumnNode.ChildNodes IsNot Nothing AndAlso
                                MyColumnNode.ChildNodes.Count > 0)

                If (bIsValid) Then

                    ' Only the first child of an AxisMember is examined. Its element name picks
                    ' the branch by a case-sensitive comparison with the Connectors.Olap class
                    ' names, and a name matching none of the five branches drops the entry
                    ' silently.
                    Dim strCaption As String = CType(XmlNodeHelper.GetName(MyColumnNode.ChildNodes(0)), String)

                    bIsValid = (String.Compare(strCaption, GetType(Connectors.Olap.Member).Name) = 0)
                    If (bIsValid) Then

                        ' //
                        ' //+ MEMBER
                        ' //
                        Dim MemberNameXSE As System.Xml.XmlElement = CType(XmlNodeHelper.GetByXPath(MyColumnNode.ChildNodes(0), "UniqueName"), System.Xml.XmlElement)
                        Dim mymember As Connectors.Olap.Member = Nothing

                        ' The member is created only when a UniqueName element exists and carries
                        ' a value; otherwise mymember stays Nothing and the entry is dropped.
                        bIsValid = (Not MemberNameXSE Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(MemberNameXSE)))
                        If (bIsValid) Then
                            Dim strMemberName As String = CType(XmlNodeHelper.GetValue(MemberNameXSE), String)
                            mymember = Me.Server.CreateMember(strMemberName)
                        End If

                        bIsValid = (Not mymember Is Nothing)
                        If (bIsValid) Then

                            Dim MyParserObject As New ParserObject(mymember)

                            ' A ParserObject that reports itself invalid is discarded, so an entry
                            ' can resolve on the server and still not reach the column list.
                            bIsValid = (MyParserObject.IsValidObject = True)
                            If (bIsValid) Then
                                MyColumnOpParserObjects.Add(MyParserObject)
                            End If

                        End If

                    Else

                        ' A level column follows the same pattern as a member: its UniqueName is
                        ' resolved through Me.Server.CreateLevel, and the entry is dropped if that
                        ' yields Nothing.
                        bIsValid = (String.Compare(strCaption, GetType(Connectors.Olap.Level).Name) = 0)
                        If (bIsValid) Then

                            ' //
                            ' //+ LEVEL
                            ' //
                            Dim LevelNameXSE As System.Xml.XmlElement = CType(XmlNodeHelper.GetByXPath(MyColumnNode.ChildNodes(0), "UniqueName"), System.Xml.XmlElement)
                            Dim mylevel As Connectors.Olap.Level = Nothing

                            bIsValid = (Not LevelNameXSE Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(LevelNameXSE)))
                            If (bIsValid) Then

                                mylevel = Me.Server.CreateLevel(CType(XmlNodeHelper.GetValue(LevelNameXSE), String))

                            End If

                            bIsValid = (Not mylevel Is Nothing)
                            If (bIsValid) Then
                                Dim MyParserObject As New ParserObject(mylevel)

                                bIsValid = (MyParserObject.IsValidObject = True)
                                If (bIsValid) Then
                                    MyColumnOpParserObjects.Add(MyParserObject)
                                End If

                            End If

                        Else

                            ' CVMember parsing is delegated to ParseNode_CVMember, which receives
                            ' the whole AxisMember node rather than its first child.
                            bIsValid = (String.Compare(strCaption, GetType(Connectors.Olap.CVMember).Name) = 0)
                            If (bIsValid) Then

                                ' //
                                ' //+ CVMEMBER
                                ' //
                                Dim MyCVMember As Connectors.Olap.CVMember = Me.ParseNode_CVMember(MyColumnNode)

                                bIsValid = (Not MyCVMember Is Nothing)
                                If (bIsValid) Then

                                    Dim MyParserObject As New ParserObject(MyCVMember)

                                    bIsValid = (MyParserObject.IsValidObject = True)
                                    If (bIsValid) Then
                                        MyColumnOpParserObjects.Add(MyParserObject)
                                    End If

                                End If

                            Else

                                ' An MDX-defined column needs its Hierarchy resolved first;
                                ' without a hierarchy the Mdx element is never read and the entry
                                ' is dropped.
                                bIsValid = (String.Compare(strCaption, GetType(Connectors.Olap.CVMdxMember).Name) = 0)
                                If (bIsValid) Then

                                    ' //
                                    ' //+ CVMDXMEMBER
                                    ' //
                                    Dim HierachyNameXSE As System.Xml.XmlNode = CType(XmlNodeHelper.GetByXPath(MyColumnNode.ChildNodes(0), "Hierarchy"), System.Xml.XmlNode)
                                    Dim MyHierarchy As Connectors.Olap.Hierarchy = Nothing
                                    Dim strMdxMemberName As String = String.Empty

                                    bIsValid = (Not HierachyNameXSE Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(HierachyNameXSE)))
                                    If (bIsValid) Then
                                        MyHierarchy = Me.Server.CreateHierarchy(CType(XmlNodeHelper.GetValue(HierachyNameXSE), String))
                                    End If

                                    bIsValid = (Not MyHierarchy Is Nothing)
                                    If (bIsValid) Then

                                        ' HierachyNameXSE is reused here to hold the Mdx element
                                        ' of the same first child.
                                        HierachyNameXSE = CType(XmlNodeHelper.GetByXPath(MyColumnNode.ChildNodes(0), "Mdx"), System.Xml.XmlNode)

                                        bIsValid = (Not HierachyNameXSE Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(HierachyNameXSE)))
                                        If (bIsValid) Then
                                            strMdxMemberName = CType(XmlNodeHelper.GetValue(HierachyNameXSE), String)
                                        End If

                                        bIsValid = (IsNothing(strMdxMemberName) = False)
                                        If (bIsValid) Then

                                            Dim MyCVMdxMember As Connectors.Olap.CVMdxMember = New Connectors.Olap.CVMdxMember(MyHierarchy, strMdxMemberName)
                                            Dim MyParserObject As New ParserObject(MyCVMdxMember)

                                            bIsValid = (MyParserObject.IsValidObject = True)
                                            If (bIsValid) Then
                                                MyColumnOpParserObjects.Add(MyParserObject)
                                            End If

                                        End If

                                    End If

                                Else

                                    ' A range column needs both StartUniqueName and EndUniqueName
                                    ' to resolve to members; if either is missing, no range is
                                    ' built.
                                    bIsValid = (String.Compare(strCaption, GetType(Connectors.Olap.CVRangeMember).Name) = 0)
                                    If (bIsValid) Then

                                        ' //
                                        ' //+ CVRANGEMEMBER
                                        ' //
                                        Dim MyStartMember As Connectors.Olap.Member = Nothing
                                        Dim MyEndMember As Connectors.Olap.Member = Nothing
                                        Dim StartEndUniqueNameXSE As System.Xml.XmlElement = Nothing

                                        ' -----------------------------
                                        '  START_MEMBER
                                        ' -----------------------------
                                        StartEndUniqueNameXSE = CType(XmlNodeHelper.GetByXPath(MyColumnNode.ChildNodes(0), "StartUniqueName"), System.Xml.XmlElement)

                                        bIsValid = (Not StartEndUniqueNameXSE Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(StartEndUniqueNameXSE)))
                                        If (bIsValid) Then

                                            MyStartMember = Me.Server.CreateMember(XmlNodeHelper.GetValue(StartEndUniqueNameXSE))

                                        End If

                                        ' -----------------------------
                                        '  END_MEMBER
                                        ' -----------------------------
                                        StartEndUniqueNameXSE = CType(XmlNodeHelper.GetByXPath(MyColumnNode.ChildNodes(0), "EndUniqueName"), System.Xml.XmlElement)

                                        bIsValid = (Not StartEndUniqueNameXSE Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(StartEndUniqueNameXSE)))
                                        If (bIsValid) Then

                                            MyEndMember = Me.Server.CreateMember(XmlNodeHelper.GetValue(StartEndUniqueNameXSE))

                                        End If

                                        bIsValid = (Not MyStartMember Is Nothing AndAlso
                                                        Not MyEndMember Is Nothing)
                                        If (bIsValid) Then

                                            Dim MyCVRangeMember As New Connectors.Olap.CVRangeMember(MyStartMember, MyEndMember)

                                            ' Parallel periods and UseGenerate are read only for a
                                            ' range that reports IsValid; an invalid range is
                                            ' dropped before them.
                                            bIsValid = MyCVRangeMember.IsValid

                                            If (bIsValid) Then

                                                ' -----------------------------
                                                '  PARALLEL_PERIOD
                                                ' -----------------------------
                                                StartEndUniqueNameXSE = CType(XmlNodeHelper.GetByXPath(MyColumnNode.ChildNodes(0), GetType(Connectors.Olap.CVParallelPeriods).Name), System.Xml.XmlElement)

                                                ' Parallel periods sit under a container element
                                                ' named after CVParallelPeriods. A container that is
                                                ' absent or has no children leaves the range without
                                                ' parallel periods.
                                                bIsValid = (Not StartEndUniqueNameXSE Is Nothing AndAlso
                                                                Not StartEndUniqueNameXSE.ChildNodes Is Nothing AndAlso
                                                                StartEndUniqueNameXSE.ChildNodes.Count > 0)
                                                If (bIsValid) Then

                                                    Dim MyCVParallelPeriod As Connectors.Olap.CVParallelPeriod = Nothing
                                                    For Each MyNode As Xml.XmlElement In StartEndUniqueNameXSE.ChildNodes

                                                        ' Only children whose local name is CVParallelPeriod
                                                        ' are used. Each is built with the owning range
                                                        ' passed in, and any that CreateInstance returns as
                                                        ' Nothing is skipped.
                                                        bIsValid = String.Equals(MyNode.LocalName, GetType(Connectors.Olap.CVParallelPeriod).Name)
                                                        If (bIsValid) Then

                                                            MyCVParallelPeriod = Connectors.Olap.CVParallelPeriod.CreateInstance(MyNode, MyCVRangeMember)

                                                            bIsValid = Not MyCVParallelPeriod Is Nothing
                                                            If (bIsValid) Then

                                                                MyCVRangeMember.ParallelPeriods.Add(MyCVParallelPeriod)

                                                            End If

                                                        End If

                                                    Next

                                                End If

                                                ' -----------------------------
                                                '  USEGENERATE
                                                ' -----------------------------
                                                StartEndUniqueNameXSE = CType(XmlNodeHelper.GetByXPath(MyColumnNode.ChildNodes(0), "UseGenerate"), System.Xml.XmlElement)
                                                ' UseGenerate is optional; when present its text
                                                ' goes through CBool. Text that CBool cannot convert
                                                ' throws, the section's Catch absorbs it before
                                                ' Columns is set, and the final validation then
                                                ' returns False.
                                                bIsValid = (Not StartEndUniqueNameXSE Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(StartEndUniqueNameXSE)))

                                                If (bIsValid) Then
                                                    MyCVRangeMember.UseGenerate = CBool(XmlNodeHelper.GetValue(StartEndUniqueNameXSE))
                                                End If

                                                Dim MyParserObject As New ParserObject(MyCVRangeMember)

                                                bIsValid = (MyParserObject.IsValidObject = True)
                                                If (bIsValid) Then
                                                    MyColumnOpParserObjects.Add(MyParserObject)
                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            Next

            ' After the loop, an empty list means no column entry survived parsing, so the method
            ' returns False instead of storing an empty axis.
            bIsValid = (MyColumnOpParserObjects Is Nothing)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (MyColumnOpParserObjects.Count <= 0)
            If (bIsValid) Then

                Return False

            End If

            ' Columns is assigned only here, after the list is known to be non-empty; an exception
            ' earlier in the section leaves it unset.
            MyRSData.Columns = MyColumnOpParserObjects

        Catch ex As Exception

        End Try

        ' //
        ' //+ COLLECTING MEASURES AND ROW MEMBERS
        ' //
        Try

            ' The rows axis is required as well and feeds three lists at once: measures, row
            ' members and filters.
            Dim RNodes As Xml.XmlNode = MyPivotQuery.SelectSingleNode(PivotAxisIndex.Rows)

            bIsValid = (RNodes Is Nothing)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (RNodes.ChildNodes Is Nothing)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (RNodes.ChildNodes.Count = 0)
            If (bIsValid) Then

                Return False

            End If

            ' These three lists are filled together by the loop below and must all be non-empty
            ' before any of them is stored.
            Dim MyMeasuresOpParserObjects As New ParserObjects
            Dim MyRowsOpParserObjects As New ParserObjects
            Dim MyFiltersOpParserObjects As New ParserObjects

            For Each MyRowNode As Xml.XmlNode In RNodes

                bIsValid = (String.Equals(XmlNodeHelper.GetName(MyRowNode), "AxisMember") AndAlso
                                MyRowNode.ChildNodes IsNot Nothing AndAlso
                                MyRowNode.ChildNodes.Count > 0)
                If (bIsValid) Then

                    Dim Caption As String = CType(XmlNodeHelper.GetName(MyRowNode.ChildNodes(0)), String)

                    ' On the rows axis only Measure and CVRangeMember entries are recognised;
                    ' plain members, levels and other kinds placed here are ignored.
                    bIsValid = String.Compare(Caption, GetType(Connectors.Olap.Measure).Name) = 0
                    If (bIsValid) Then

                        ' //
                        ' //+ MEASURE
                        ' //
                        Dim UniqueNameXSE As System.Xml.XmlElement = CType(XmlNodeHelper.GetByXPath(MyRowNode.ChildNodes(0), "UniqueName"), System.Xml.XmlElement)

                        bIsValid = (Not UniqueNameXSE Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(UniqueNameXSE)))
                        If (bIsValid) Then

                            ' Measures are looked up in Me.Server.CurrentCube by unique name
                            ' rather than created through the server, so a name unknown to the
                            ' current cube yields Nothing and is dropped.
                            Dim MyMeasure As Connectors.Olap.Measure = Me.Server.CurrentCube.GetMeasure(CType(XmlNodeHelper.GetValue(UniqueNameXSE), String))

                            bIsValid = (Not MyMeasure Is Nothing)
                            If (bIsValid) Then

                                Dim MyMeasureParserObject As New ParserObject(MyMeasure)

                                bIsValid = (MyMeasureParserObject.IsValidObject = True)
                                If (bIsValid) Then
                                    MyMeasuresOpParserObjects.Add(MyMeasureParserObject)
                                End If

                            End If

                        End If

                    Else

                        ' A range on the rows axis is not stored as a range. Its start member
                        ' becomes a row entry and its end member becomes a filter entry, and
                        ' parallel periods and UseGenerate are not read here.
                        bIsValid = String.Compare(Caption, GetType(Connectors.Olap.CVRangeMember).Name) = 0
                        If (bIsValid) Then

                            ' //
                            ' //+ CVRANGEMEMBER
                            ' //
                            Dim MyStartMember As Connectors.Olap.Member = Nothing
                            Dim MyEndMember As Connectors.Olap.Member = Nothing
                            Dim MyStartEndUniqueName As System.Xml.XmlElement = Nothing

                            ' -----------------------------
                            '  START_MEMBER
                            ' -----------------------------
                            MyStartEndUniqueName = CType(XmlNodeHelper.GetByXPath(MyRowNode.ChildNodes(0), "StartUniqueName"), System.Xml.XmlElement)

                            bIsValid = (Not MyStartEndUniqueName Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(MyStartEndUniqueName)))
                            If (bIsValid) Then

                                MyStartMember = Me.Server.CreateMember(XmlNodeHelper.GetValue(MyStartEndUniqueName))

                            End If

                            ' -----------------------------
                            '  END_MEMBER
                            ' -----------------------------
                            MyStartEndUniqueName = CType(XmlNodeHelper.GetByXPath(MyRowNode.ChildNodes(0), "EndUniqueName"), System.Xml.XmlElement)

                            bIsValid = (Not MyStartEndUniqueName Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(MyStartEndUniqueName)))
                            If (bIsValid) Then

                                MyEndMember = Me.Server.CreateMember(XmlNodeHelper.GetValue(MyStartEndUniqueName))

                            End If

                            bIsValid = (Not MyStartMember Is Nothing AndAlso
                                            Not MyEndMember Is Nothing)
                            If (bIsValid) Then

                                Dim MyCVRangeMember As New Connectors.Olap.CVRangeMember(MyStartMember, MyEndMember)

                                bIsValid = MyCVRangeMember.IsValid
                                ' For example, one Measure and one CVRangeMember with valid start
                                ' and end names give one measure, one row (the start) and one
                                ' filter (the end). A rows axis without a valid range therefore
                                ' fails the checks below.
                                If (bIsValid) Then

                                    ' < ROW
                                    '/-----------------------------------------------------
                                    Dim MyRowParserObject As New ParserObject(MyStartMember)

                                    bIsValid = (MyRowParserObject.IsValidObject = True)
                                    If (bIsValid) Then
                                        MyRowsOpParserObjects.Add(MyRowParserObject)
                                    End If

                                    ' < FILTER
                                    '/-----------------------------------------------------
                                    Dim MyFilerParserObject As New ParserObject(MyEndMember)

                                    ' The end member goes to MyFiltersOpParserObjects, which
                                    ' becomes RSData.Filters. This list is separate from the
                                    ' filter-axis members stored later in RSDataFilters.
                                    bIsValid = (MyFilerParserObject.IsValidObject = True)
                                    If (bIsValid) Then
                                        MyFiltersOpParserObjects.Add(MyFilerParserObject)
                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            Next

            ' Any of the three lists being empty returns False before anything from this section
            ' is stored, so Measures, Rows and Filters are either all assigned or all left unset.
            bIsValid = (MyMeasuresOpParserObjects Is Nothing)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (MyMeasuresOpParserObjects.Count <= 0)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (MyRowsOpParserObjects Is Nothing)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (MyRowsOpParserObjects.Count <= 0)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (MyFiltersOpParserObjects Is Nothing)
            If (bIsValid) Then

                Return False

            End If

            bIsValid = (MyFiltersOpParserObjects.Count <= 0)
            If (bIsValid) Then

                Return False

            End If

            ' The three lists are assigned together, only after all three have passed their
            ' checks.
            MyRSData.Measures = MyMeasuresOpParserObjects
            MyRSData.Rows = MyRowsOpParserObjects
            MyRSData.Filters = MyFiltersOpParserObjects

        Catch ex As Exception

        End Try

        ' //
        ' //+ COLLECT FILTER MEMBERS
        ' //
        Try

            ' The filter axis is optional: a missing node, no children or no usable members leave
            ' the section through Exit Try without failing the parse.
            Dim FilteNodes As Xml.XmlNode = MyPivotQuery.SelectSingleNode(PivotAxisIndex.AxisIndexFilter)

            If FilteNodes Is Nothing Then

                Exit Try

            End If

            If FilteNodes.ChildNodes Is Nothing Then

                Exit Try

            End If

            If FilteNodes.ChildNodes.Count = 0 Then

                Exit Try

            End If

            Dim FilterMembersParserObjects As New ParserObjects

            For Each MyFilterNode As Xml.XmlNode In FilteNodes

                bIsValid = (String.Equals(XmlNodeHelper.GetName(MyFilterNode), "AxisMember") AndAlso
                                MyFilterNode.ChildNodes IsNot Nothing AndAlso
                                MyFilterNode.ChildNodes.Count > 0)
                If (bIsValid) Then

                    Dim strFilterCaption As String = CType(XmlNodeHelper.GetName(MyFilterNode.ChildNodes(0)), String)

                    ' Only plain Member entries are accepted on the filter axis; any other kind is
                    ' ignored.
                    bIsValid = (String.Compare(strFilterCaption, GetType(Connectors.Olap.Member).Name) = 0)
                    If (bIsValid) Then

                        Dim FilterNameXSE As System.Xml.XmlElement = CType(XmlNodeHelper.GetByXPath(MyFilterNode.ChildNodes(0), "UniqueName"), System.Xml.XmlElement)
                        Dim MyFilterMember As Connectors.Olap.Member = Nothing

                        bIsValid = (Not FilterNameXSE Is Nothing AndAlso Not IsNothing(XmlNodeHelper.GetValue(FilterNameXSE)))
                        If (bIsValid) Then

                            Dim MemberMField As String = CType(XmlNodeHelper.GetValue(FilterNameXSE), String)
                            MyFilterMember = Me.Server.CreateMember(MemberMField)

                        End If

                        ' The entry is kept only when CreateMember produced a member; an absent or
                        ' empty UniqueName leaves MyFilterMember as Nothing and drops it.
                        bIsValid = (MyFilterMember Is Nothing = False)
                        If (bIsValid) Then

                            Dim MyParserObject As New ParserObject(MyFilterMember)

                            bIsValid = (MyParserObject.IsValidObject = True)
                            If (bIsValid) Then
                                FilterMembersParserObjects.Add(MyParserObject)
                            End If

                        End If

                    End If

                End If

            Next

            ' An empty result leaves RSDataFilters unassigned rather than set to an empty list.
            If FilterMembersParserObjects Is Nothing Then

                Exit Try

            End If

            If FilterMembersParserObjects.Count <= 0 Then

                Exit Try

            End If

            ' Filter-axis members go to RSDataFilters. The final validation does not check this
            ' list, so a query without them can still succeed.
            MyRSData.RSDataFilters = FilterMembersParserObjects

        Catch ex As Exception

        End Try

        ' //
        ' //+ FINAL VALIDATION
        ' //
        bIsValid = (MyRSData.Columns Is Nothing)
        ' The final checks catch sections that failed through swallowed exceptions. Those sections
        ' never assigned Columns, Measures, Rows or Filters, so each required list is re-checked
        ' for Nothing and for being empty.
        If (bIsValid) Then

            Return False

        End If

        bIsValid = (MyRSData.Columns.Count <= 0)
        If (bIsValid) Then

            Return False

        End If

        bIsValid = (MyRSData.Measures Is Nothing)
        If (bIsValid) Then

            Return False

        End If

        bIsValid = (MyRSData.Measures.Count <= 0)
        If (bIsValid) Then

            Return False

        End If

        bIsValid = (MyRSData.Rows Is Nothing)
        If (bIsValid) Then

            Return False

        End If

        bIsValid = (MyRSData.Rows.Count <= 0)
        If (bIsValid) Then

            Return False

        End If

        ' Filters here means the end members taken from range entries on the rows axis, not the
        ' filter-axis members.
        bIsValid = (MyRSData.Filters Is Nothing)
        If (bIsValid) Then

            Return False

        End If

        bIsValid = (MyRSData.Filters.Count <= 0)
        If (bIsValid) Then

            Return False

        End If

        ' mvarRSData is replaced only after every required list has been confirmed non-empty.
        mvarRSData = MyRSData
        MethodAns = True

        ' Properties, formats and layout are parsed after the data is stored and the result is
        ' already True. An exception in any of them is swallowed, and the calls after it in this
        ' block are skipped.
        Try

            Me.ParseQueryProperties(MyPivotQuery)
            Me.ParseQueryFormats(MyPivotQuery)
            Me.ParseQueryLayout(MyPivotQuery)

        Catch ex As Exception

        End Try

        ' Only this final Return can yield True; every earlier Return yields False.
        Return MethodAns

    End Function

#End Region

End Class
