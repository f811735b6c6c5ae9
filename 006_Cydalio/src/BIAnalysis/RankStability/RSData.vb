' Holds the selections of a rank-stability analysis and turns them into MDX command text for three
' queries: a linear-regression trend, a per-period rank distribution and a set of rank statistics.
' The selections are row items, start and end time members, a measure and filters, each kept as a
' parser-object collection. Typed accessors read item 0 of each collection and accept it only when
' the server object's exact type matches. Each query builder joins the measure's WITH expressions,
' the filter parser's output and the row-based sets from RankSet and ReferenceItem. It then passes
' the WITH part through GetWithMdx and the whole command through OptimizeMdxCommand, and returns
' "" on any exception.
Namespace BIAnalysis.RankStability
    ''' <summary>
    ''' Implementation of IRSData interface
    ''' </summary>
    Public Class RSData
        Implements IRSData

#Region "Members"
        ''' <summary>
        ''' Row-axis items. ReferenceItem and RankSet act only on the first item that has a server
        ''' object, while TrendMdx and ReferenceParser hand the whole collection to a row parser.
        ''' </summary>
        Private mvarRowData As Cydalio.OlapParser.ParserObjects
        ''' <summary>
        ''' Only item 0 is read, by StartMember, and only when its server object is exactly a
        ''' Connectors.Olap.Member.
        ''' </summary>
        Private mvarStartMemberData As Cydalio.OlapParser.ParserObjects
        ''' <summary>
        ''' Only item 0 is read, by EndMember. That member's hierarchy also supplies the time
        ''' dimension that the rank and forecast expressions walk with CurrentMember.
        ''' </summary>
        Private mvarEndMemberData As Cydalio.OlapParser.ParserObjects
        ''' <summary>
        ''' Only item 0 is read, by Measure, which reads this field directly rather than through the
        ''' MeasureData getter.
        ''' </summary>
        Private mvarMeasureData As Cydalio.OlapParser.ParserObjects
        ''' <summary>
        ''' When this collection is non-empty, each query builder turns it into WHERE text with a
        ''' filter-axis parser and appends that text after the FROM clause.
        ''' </summary>
        Private mvarFilterData As Cydalio.OlapParser.ParserObjects

        Private mvarTag As Object

        ''' <summary>
        ''' Overwritten on every read of ReferenceParser, so it only caches the most recently built
        ''' parser.
        ''' </summary>
        Private mvarReferenceParser As Cydalio.OlapParser.Parser
        ''' <summary>
        ''' Created on first read of RSMembers and emptied by Reset.
        ''' </summary>
        Private mvarRSMembers As RSMembers
        ''' <summary>
        ''' Created on first read of RSPeriodMembers. Its Count sets both how many forecast members
        ''' TrendMdx builds and the LastPeriods window they use.
        ''' </summary>
        Private mvarRSPeriodMembers As RSPeriodMembers

        ''' <summary>
        ''' Set only by the data-source constructor or by Clone. Cube reads through it, so with the
        ''' parameterless constructor reading Cube throws. Inside the MDX builders that exception is
        ''' caught and the result becomes "".
        ''' </summary>
        Private mvarDataSource As Cydalio.Solutions.DataSource
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Creating all five collections up front means the query builders can read Count on them
        ''' without null checks.
        ''' </summary>
        Public Sub New()
            mvarRowData = New Cydalio.OlapParser.ParserObjects
            mvarStartMemberData = New Cydalio.OlapParser.ParserObjects
            mvarEndMemberData = New Cydalio.OlapParser.ParserObjects
            mvarFilterData = New Cydalio.OlapParser.ParserObjects
            mvarMeasureData = New Cydalio.OlapParser.ParserObjects
        End Sub
        ''' <summary>
        ''' Chains to the parameterless constructor first, so the collections exist before the data
        ''' source is stored.
        ''' </summary>
        Public Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource)
            Me.New()
            mvarDataSource = MyDataSource
        End Sub
#End Region

        ''' <summary>
        ''' Gives a new instance with a Clone of each of the five parser collections and the same
        ''' data source reference. The RS member collections and Tag are not carried over, so the
        ''' copy starts with empty ones on first read.
        ''' </summary>
        Public Function Clone() As RSData
            Dim loResults As RSData = Nothing
            Dim loClones As RSData = Nothing

            loClones = New RSData()
            loClones.RowData = RowData.Clone
            loClones.MeasureData = MeasureData.Clone
            loClones.StartMemberData = StartMemberData.Clone
            loClones.EndMemberData = EndMemberData.Clone
            loClones.FilterData = FilterData.Clone
            loClones.mvarDataSource = mvarDataSource

            loResults = loClones

            Return loResults
        End Function

        ''' <summary>
        ''' Works the same as the parameterless Clone, except the copy is bound to the given data
        ''' source, so the copy's Cube, and every cube name in its MDX, comes from that data source.
        ''' </summary>
        Public Function Clone(ByVal MyDataSource As Cydalio.Solutions.DataSource) As RSData
            Dim loResults As RSData = Nothing
            Dim loClones As RSData = Nothing

            loClones = New RSData()
            loClones.RowData = RowData.Clone
            loClones.MeasureData = MeasureData.Clone
            loClones.StartMemberData = StartMemberData.Clone
            loClones.EndMemberData = EndMemberData.Clone
            loClones.FilterData = FilterData.Clone
            loClones.mvarDataSource = MyDataSource

            loResults = loClones

            Return loResults
        End Function

#Region "Properties"
        ''' <summary>
        ''' Nothing when the instance was built with the parameterless constructor and never cloned
        ''' with a data source.
        ''' </summary>
        Public ReadOnly Property DataSource() As Cydalio.Solutions.DataSource Implements IRSData.DataSource
            Get
                Return mvarDataSource
            End Get
        End Property
        ''' <summary>
        ''' Used by the query builders for the cube name in the FROM clause and by GetWithMdx for
        ''' member extraction.
        ''' </summary>
        Public ReadOnly Property Cube() As Connectors.Olap.Cube
            Get
                Return DataSource.Cube
            End Get
        End Property
        ''' <summary>
        ''' The getter replaces a Nothing field with an empty collection, so a Nothing assigned
        ''' through the setter reads back as empty and never as Nothing.
        ''' </summary>
        Public Property EndMemberData() As OlapParser.ParserObjects Implements IRSData.EndMemberData
            Get
                If mvarEndMemberData Is Nothing Then
                    mvarEndMemberData = New Cydalio.OlapParser.ParserObjects()
                End If

                Return mvarEndMemberData
            End Get
            Set(ByVal Value As OlapParser.ParserObjects)
                mvarEndMemberData = Value
            End Set
        End Property
        ''' <summary>
        ''' Lazily replaced when Nothing. Each query builder checks Count &gt; 0 before building a
        ''' filter parser, which is safe only because this getter never yields Nothing.
        ''' </summary>
        Public Property FilterData() As OlapParser.ParserObjects Implements IRSData.FilterData
            Get
                If mvarFilterData Is Nothing Then
                    mvarFilterData = New Cydalio.OlapParser.ParserObjects()
                End If

                Return mvarFilterData
            End Get
            Set(ByVal Value As OlapParser.ParserObjects)
                mvarFilterData = Value
            End Set
        End Property
        ''' <summary>
        ''' Measure reads mvarMeasureData directly, so a Nothing assigned here makes Measure return
        ''' Nothing until this getter is read again and installs an empty collection.
        ''' </summary>
        Public Property MeasureData() As OlapParser.ParserObjects Implements IRSData.MeasureData
            Get
                If mvarMeasureData Is Nothing Then
                    mvarMeasureData = New Cydalio.OlapParser.ParserObjects()
                End If

                Return mvarMeasureData
            End Get
            Set(ByVal Value As OlapParser.ParserObjects)
                mvarMeasureData = Value
            End Set
        End Property
        ''' <summary>
        ''' ReferenceParser, ReferenceItem, RankSet and the row parser in TrendMdx all read this
        ''' getter. An empty collection makes ReferenceItem and RankSet return "".
        ''' </summary>
        Public Property RowData() As OlapParser.ParserObjects Implements IRSData.RowData
            Get
                If mvarRowData Is Nothing Then
                    mvarRowData = New Cydalio.OlapParser.ParserObjects()
                End If

                Return mvarRowData
            End Get
            Set(ByVal Value As OlapParser.ParserObjects)
                mvarRowData = Value
            End Set
        End Property
        ''' <summary>
        ''' Also lazily recreated, so StartMember's check for Nothing on it cannot succeed, and an
        ''' empty collection falls through to the Count test instead.
        ''' </summary>
        Public Property StartMemberData() As OlapParser.ParserObjects Implements IRSData.StartMemberData
            Get
                If mvarStartMemberData Is Nothing Then
                    mvarStartMemberData = New Cydalio.OlapParser.ParserObjects()
                End If

                Return mvarStartMemberData
            End Get
            Set(ByVal Value As OlapParser.ParserObjects)
                mvarStartMemberData = Value
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing for an empty collection, for a missing server object or for any server
        ''' object whose runtime type is not exactly Member. A subclass of Member is therefore
        ''' rejected as well.
        ''' </summary>
        Public ReadOnly Property StartMember() As Connectors.Olap.Member Implements IRSData.StartMember
            Get
                Dim llNotValid As Boolean

                If StartMemberData Is Nothing Then
                    Return Nothing
                ElseIf StartMemberData.Count <= 0 Then
                    Return Nothing
                ElseIf StartMemberData.Item(0).ServerObject Is Nothing Then
                    Return Nothing
                Else
                    ' Compares with GetType and Is rather than TypeOf, so only an exact type match
                    ' passes.
                    llNotValid = Not (StartMemberData.Item(0).ServerObject.GetType Is GetType(Connectors.Olap.Member))

                    If llNotValid Then
                        Return Nothing
                    End If

                    Return CType(StartMemberData.Item(0).ServerObject, Connectors.Olap.Member)
                End If
            End Get
        End Property
        ''' <summary>
        ''' Uses the same rules as StartMember, applied to item 0 of EndMemberData.
        ''' </summary>
        Public ReadOnly Property EndMember() As Connectors.Olap.Member Implements IRSData.EndMember
            Get
                Dim llNotValid As Boolean

                If EndMemberData Is Nothing Then
                    Return Nothing
                ElseIf EndMemberData.Count <= 0 Then
                    Return Nothing
                ElseIf EndMemberData.Item(0).ServerObject Is Nothing Then
                    Return Nothing
                Else
                    llNotValid = Not (EndMemberData.Item(0).ServerObject.GetType Is GetType(Connectors.Olap.Member))

                    If llNotValid Then
                        Return Nothing
                    End If

                    Return CType(EndMemberData.Item(0).ServerObject, Connectors.Olap.Member)
                End If
            End Get
        End Property
        ''' <summary>
        ''' Non-Nothing only when both end members resolve and the CVRangeMember built from them
        ''' reports IsValid.
        ''' </summary>
        Public ReadOnly Property RangeMember() As Connectors.Olap.CVRangeMember
            Get
                Dim lmRangeMember As Cydalio.Connectors.Olap.CVRangeMember
                Dim lmStartMember As Cydalio.Connectors.Olap.Member
                Dim lmEndMember As Cydalio.Connectors.Olap.Member
                Dim llIsValid As Boolean

                ' Each reference to StartMember or EndMember re-runs its lookup against item 0.
                ' The values are checked here and then read again into locals for the constructor.
                llIsValid = (Not StartMember Is Nothing) AndAlso (Not EndMember Is Nothing)

                If Not llIsValid Then
                    Return Nothing
                End If

                lmStartMember = StartMember
                lmEndMember = EndMember

                ' Start and end are passed in that order. An invalid pair yields Nothing instead
                ' of a range.
                lmRangeMember = New Cydalio.Connectors.Olap.CVRangeMember(lmStartMember, lmEndMember)
                llIsValid = lmRangeMember.IsValid

                If llIsValid Then
                    Return lmRangeMember
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Requires item 0's server object to be exactly a Connectors.Olap.Measure. Every MDX
        ''' builder returns "" at once when this is Nothing.
        ''' </summary>
        Public ReadOnly Property Measure() As Connectors.Olap.Measure Implements IRSData.Measure
            Get
                Dim lmResults As Connectors.Olap.Measure
                Dim llNotValid As Boolean

                If mvarMeasureData Is Nothing Then
                    Return Nothing
                ElseIf mvarMeasureData.Count <= 0 Then
                    Return Nothing
                ElseIf mvarMeasureData.Item(0).ServerObject Is Nothing Then
                    Return Nothing
                Else
                    ' Uses the same exact-type test as StartMember, so a subclass of Measure is
                    ' not accepted.
                    llNotValid = Not (mvarMeasureData.Item(0).ServerObject.GetType Is GetType(Connectors.Olap.Measure))

                    If llNotValid Then
                        Return Nothing
                    End If

                    lmResults = CType(mvarMeasureData.Item(0).ServerObject, Connectors.Olap.Measure)
                    Return lmResults
                End If
            End Get
        End Property
        ''' <summary>
        ''' Falls back to "" when there is no start member. The distribution and statistics queries
        ''' put this value straight into the TimePeriodsSet range.
        ''' </summary>
        Public ReadOnly Property StartMemberUniqueName() As String Implements IRSData.StartMemberUniqueName
            Get
                Dim llNotNothing As Boolean

                llNotNothing = Not StartMember Is Nothing

                If llNotNothing Then
                    Return CType(StartMember.UniqueName, String)
                Else
                    Return ""
                End If
            End Get
        End Property
        ''' <summary>
        ''' Falls back to "" when there is no end member. TrendMdx substitutes it for every
        ''' TimeMember placeholder.
        ''' </summary>
        Public ReadOnly Property EndMemberUniqueName() As String Implements IRSData.EndMemberUniqueName
            Get
                Dim llNotNothing As Boolean

                llNotNothing = Not EndMember Is Nothing

                If llNotNothing Then
                    Return CType(EndMember.UniqueName, String)
                Else
                    Return ""
                End If
            End Get
        End Property
        ''' <summary>
        ''' Always contains the " : " separator. A start caption of Jan and an end caption of Mar
        ''' give "Jan : Mar", and with neither member the result is " : ".
        ''' </summary>
        Public ReadOnly Property TimeCaption() As String Implements IRSData.TimeCaption
            Get
                Dim lsResults As String = String.Empty
                Dim llNotNothing As Boolean

                llNotNothing = Not StartMember Is Nothing

                If llNotNothing Then
                    lsResults = CType(lsResults + StartMember.Caption, String)
                End If

                lsResults = CType(lsResults + " : ", String)

                llNotNothing = Not EndMember Is Nothing

                If llNotNothing Then
                    lsResults = CType(lsResults + EndMember.Caption, String)
                End If

                Return lsResults
            End Get
        End Property
        ''' <summary>
        ''' Lazily created, so callers always get a collection. Reset clears it through this getter,
        ''' which creates it if needed.
        ''' </summary>
        Public Overloads ReadOnly Property RSMembers() As RSMembers Implements IRSData.RSMembers
            Get
                Dim llNotValid As Boolean

                llNotValid = mvarRSMembers Is Nothing

                If llNotValid Then
                    mvarRSMembers = New RSMembers()
                End If

                Return mvarRSMembers
            End Get
        End Property
        ''' <summary>
        ''' Lazily created. Its Count is read several times inside TrendMdx's loop, so changing the
        ''' collection during a build would change the query.
        ''' </summary>
        Public ReadOnly Property RSPeriodMembers() As RSPeriodMembers Implements IRSData.RSPeriodMembers
            Get
                Dim llNotValid As Boolean

                llNotValid = mvarRSPeriodMembers Is Nothing

                If llNotValid Then
                    mvarRSPeriodMembers = New RSPeriodMembers()
                End If

                Return mvarRSPeriodMembers
            End Get
        End Property
        ''' <summary>
        ''' Reads both collections through their getters before clearing, so it works even when
        ''' neither has been created yet.
        ''' </summary>
        Public Sub Reset() Implements IRSData.Reset
            RSMembers.Clear()
            RSPeriodMembers.Clear()
        End Sub
        ''' <summary>
        ''' The check on RowData always passes because that getter never returns Nothing, so every
        ''' read builds a new row-axis parser and stores it in mvarReferenceParser.
        ''' </summary>
        Public ReadOnly Property ReferenceParser() As OlapParser.Parser
            Get
                Dim llNotNothing As Boolean

                llNotNothing = Not RowData Is Nothing

                If llNotNothing Then
                    ' The parser is built over the row axis from the current RowData, so later
                    ' edits to RowData show up on the next read.
                    mvarReferenceParser = Cydalio.OlapParser.Parser.CreateInstance(Olap.Data.PivotAxisIndex.AxisRow, Me.RowData, True)
                End If

                Return mvarReferenceParser
            End Get
        End Property
        ''' <summary>
        ''' Reads ReferenceParser up to three times and builds a parser each time. The first parser
        ''' hierarchy becomes the hierarchy that Extract and the rank tuples are keyed on.
        ''' </summary>
        Public ReadOnly Property ReferenceHierarchy() As Cydalio.Connectors.Olap.Hierarchy
            Get
                Dim lmResults As Cydalio.Connectors.Olap.Hierarchy

                If ReferenceParser Is Nothing Then
                    Return Nothing
                ElseIf ReferenceParser.ParserHierarchies.Count <= 0 Then
                    Return Nothing
                Else
                    lmResults = CType(ReferenceParser.ParserHierarchies(0).Hierarchy, Connectors.Olap.Hierarchy)
                    Return lmResults
                End If
            End Get
        End Property
        ''' <summary>
        ''' Builds a forecast query with one LinRegPoint calculated member per period member,
        ''' selected on axis 0, plus the row parser's selection when it has one. It returns "" when
        ''' there is no measure, when RSPeriodMembers is empty, or when any step throws.
        ''' </summary>
        Public ReadOnly Property TrendMdx() As String
            Get
                Dim loResults As String
                Dim lsMeasureName As String = ""
                Dim lsHorizon As String = ""
                Dim lsMeasureWithName As String = ""
                Dim lsRankWithMdx As String = ""
                Dim lsWithMdxes As String = ""
                Dim lsWhereMdx As String = ""
                Dim lsRelatedWith As String
                Dim lmRefParser As Cydalio.OlapParser.Parser
                Dim lsCalcMemberWith As String

                Try
                    If Measure Is Nothing Then
                        Return lsRankWithMdx
                    End If

                    ' A calculated measure's own WITH expression is needed so the server can
                    ' resolve it. A stored measure adds nothing here.
                    If Measure.Scope = Cydalio.Connectors.Olap.MeasureScopeEnum.CalculatedMember AndAlso Not (Measure.WithMemberExpression = "") Then
                        lsWithMdxes = lsWithMdxes + Measure.WithMemberExpression
                        lsRelatedWith = CType(Measure.ExtractRelatedWithExpression, String)

                        ' Any related WITH expression is placed ahead of the measure's own
                        ' expression, with a pipe between them.
                        If Not String.IsNullOrEmpty(lsRelatedWith) Then
                            lsWithMdxes = CType(lsRelatedWith + "|" + lsWithMdxes, String)
                        End If
                    End If

                    ' The filter parser gives both the WHERE text, kept apart until after FROM,
                    ' and any WITH definitions the filter items need.
                    If Me.FilterData.Count > 0 Then
                        lmRefParser = Cydalio.OlapParser.Parser.CreateInstance(Olap.Data.PivotAxisIndex.AxisFilter, Me.FilterData, True)

                        lmRefParser.PrepareWhereMdx(True)
                        lsWhereMdx = lmRefParser.SelectMdx

                        lsWithMdxes = CType(lsWithMdxes + lmRefParser.WithMdx, String)
                    End If

                    ' Template with placeholders that the loop replaces per forecast member. One
                    ' member becomes a LinRegPoint whose x-values are ranks of the time member's
                    ' position within the trailing window of periods.
                    lsCalcMemberWith = "MEMBER" + vbNewLine + "<<CalculatedMember>>" + vbNewLine + "AS" + vbNewLine

                    lsCalcMemberWith = lsCalcMemberWith + "'LinRegPoint(<<Horizon>>, LastPeriods(<<TimePeriods>>, <<TimeMember>>), <<MeasureName>>, "
                    lsCalcMemberWith = lsCalcMemberWith + "RANK(<<TimeDimension>>.CurrentMember, LastPeriods(<<TimePeriods>>, <<TimeMember>>)))'"

                    Dim lsbMeasureWith As New System.Text.StringBuilder("")
                    Dim lsCalcMemberNames As New List(Of String)

                    ' With three period members, this builds FORECAST 1, FORECAST 2 and FORECAST 3
                    ' with horizons 1, 2 and 3. Each one regresses over LastPeriods(3, end
                    ' member).
                    For liCount = 1 To RSPeriodMembers.Count
                        ' The name carries a trailing vbNewLine, which then sits both inside the
                        ' member definition and in the comma-joined axis list.
                        lsMeasureName = "[Measures].[FORECAST " + CType(liCount, String) + "]" + vbNewLine

                        lsCalcMemberNames.Add(lsMeasureName)

                        lsHorizon = CType(liCount, String)

                        lsMeasureWithName = lsCalcMemberWith
                        lsMeasureWithName = Replace(lsMeasureWithName, "<<MeasureName>>", CType(Measure.UniqueName, String))
                        lsMeasureWithName = Replace(lsMeasureWithName, "<<CalculatedMember>>", lsMeasureName)
                        ' The time dimension is taken from the end member's hierarchy, so
                        ' EndMember must resolve. If it doesn't, this line throws and the whole
                        ' result becomes "".
                        lsMeasureWithName = Replace(lsMeasureWithName, "<<TimeDimension>>", CType(EndMember.Hierarchy.UniqueName, String))
                        lsMeasureWithName = Replace(lsMeasureWithName, "<<TimeMember>>", EndMemberUniqueName)
                        ' The window length equals the number of period members, not the number of
                        ' members between start and end.
                        lsMeasureWithName = Replace(lsMeasureWithName, "<<TimePeriods>>", CType(RSPeriodMembers.Count, String))
                        lsMeasureWithName = Replace(lsMeasureWithName, "<<Horizon>>", lsHorizon)

                        ' Each definition ends with a pipe, which is also the separator GetWithMdx
                        ' puts between definitions.
                        lsMeasureWithName = CType(lsMeasureWithName + "|", String)

                        lsbMeasureWith.Append(lsMeasureWithName)
                    Next

                    ' Without period members no definitions exist, the SELECT is never built and
                    ' the property keeps its initial "".
                    If lsbMeasureWith.Length > 0 Then
                        lsMeasureName = String.Empty

                        ' Joins the forecast names with commas for axis 0. For three members this
                        ' gives FORECAST 1, FORECAST 2 and FORECAST 3 in that order, each followed
                        ' by its newline.
                        For Each lsForecast In lsCalcMemberNames
                            If Not String.IsNullOrEmpty(lsMeasureName) Then
                                lsMeasureName = CType(lsMeasureName + ",", String)
                            End If

                            lsMeasureName = CType(lsMeasureName + lsForecast, String)
                        Next

                        lsMeasureWithName = lsbMeasureWith.ToString

                        lsRankWithMdx = ""
                        lsRankWithMdx = CType(lsMeasureWithName + vbNewLine, String)
                        lsRankWithMdx = CType(lsRankWithMdx + vbNewLine + "SELECT" + vbNewLine, String)
                        lsRankWithMdx = CType(lsRankWithMdx + "{" + vbNewLine, String)
                        lsRankWithMdx = CType(lsRankWithMdx + lsMeasureName + vbNewLine, String)
                        lsRankWithMdx = CType(lsRankWithMdx + "}" + vbNewLine, String)
                        lsRankWithMdx = CType(lsRankWithMdx + "ON AXIS(0)" + vbNewLine, String)

                        Dim lmRowParser As Cydalio.OlapParser.Parser

                        ' A second row parser is built here, separate from ReferenceParser, and
                        ' prepared for the row axis to supply both the row selection and its WITH
                        ' definitions.
                        lmRowParser = Cydalio.OlapParser.Parser.CreateInstance(Olap.Data.PivotAxisIndex.AxisRow, Me.RowData, True)
                        lmRowParser.PrepareMdx(Olap.Data.PivotAxisIndex.AxisRow, True)

                        ' A row selection is appended after a comma following the axis 0 clause.
                        ' With no row selection the query has only the forecast axis.
                        If Not String.IsNullOrEmpty(lmRowParser.SelectMdx) Then
                            lsRankWithMdx = CType(lsRankWithMdx + "," + vbNewLine, String)
                            lsRankWithMdx = CType(lsRankWithMdx + lmRowParser.SelectMdx, String)

                            lsWithMdxes = CType(lsWithMdxes + lmRowParser.WithMdx, String)
                        End If

                        ' The cube name comes from the data source, so a missing data source
                        ' throws here and ends in "".
                        lsRankWithMdx = CType(lsRankWithMdx + vbNewLine + "FROM" + vbNewLine, String)
                        lsRankWithMdx = CType(lsRankWithMdx + "[" + Me.Cube.Name + "]", String)

                        ' GetWithMdx returns text that already starts with "WITH|", or "" when
                        ' extraction finds nothing.
                        If (Not lsWithMdxes = "") Then
                            lsWithMdxes = GetWithMdx(lsWithMdxes)
                        End If

                        ' Tested again because GetWithMdx can turn non-empty input into "". Either
                        ' way a WITH prefix is needed, since the forecast definitions always
                        ' precede SELECT.
                        If (Not lsWithMdxes = "") Then
                            lsRankWithMdx = lsWithMdxes + "|" + lsRankWithMdx
                        Else
                            lsRankWithMdx = CType("WITH|" + lsRankWithMdx, String)
                        End If

                        ' The filter's WHERE text goes last, after the FROM clause.
                        If (Not lsWhereMdx = "") Then
                            lsRankWithMdx = CType(lsRankWithMdx + lsWhereMdx, String)
                        End If

                        ' The whole assembled command, WITH part included, goes through
                        ' OptimizeMdxCommand, and its output is what the property returns.
                        lsRankWithMdx = Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(lsRankWithMdx)
                    End If
                Catch ex As Exception
                    lsRankWithMdx = ""
                End Try

                ' An exception while building is swallowed, and the result is then the empty string.
                loResults = lsRankWithMdx

                Return loResults
            End Get
        End Property
        ''' <summary>
        ''' This builds periods on axis 0 by ranked items on axis 1, with absolute rank, relative
        ''' rank and the measure value on axis 2. The result is "" without a measure or when an
        ''' exception occurs while building.
        ''' </summary>
        Public ReadOnly Property DistributionMdx() As String
            Get
                Dim loResults As String
                Dim lsResults As String = ""
                Dim lsSpreadRankSet As String = ""
                Dim lsMeasureWithName As String = ""
                Dim lsWithMdxes As String = ""
                Dim lsRankWithMdx As String = ""
                Dim lsRankName As String = ""
                Dim lsPeriodMember As String = ""
                Dim lsRelatedWith As String

                Try
                    If Measure Is Nothing Then
                        Return lsResults
                    Else
                        ' Only calculated members, named sets, calculated sets and range members
                        ' on the row axis add WITH text. Each must have a server object of exactly
                        ' the matching type, and other item types add nothing.
                        For Each loParams In RowData
                            Select Case loParams.Type
                                Case OlapParser.ParserObjectEnum.CalculatedMember
                                    If (Not loParams.ServerObject Is Nothing) AndAlso (loParams.ServerObject.GetType Is GetType(Connectors.Olap.CalculatedMember)) Then
                                        lsWithMdxes = CType(lsWithMdxes + CType(loParams.ServerObject, Connectors.Olap.CalculatedMember).WithMemberExpression(Nothing, "", "", Olap.Data.PivotAxisIndex.AxisNone), String)
                                    End If
                                Case OlapParser.ParserObjectEnum.NamedSet
                                    If (Not loParams.ServerObject Is Nothing) AndAlso (loParams.ServerObject.GetType Is GetType(Connectors.Olap.NamedSet)) Then
                                        ' A named set whose scope is Temporary adds no WITH SET
                                        ' expression.
                                        If Not (CType(loParams.ServerObject, Connectors.Olap.NamedSet).SetScope = Connectors.Olap.NamedSetScopeType.Temporary) Then
                                            lsWithMdxes = CType(lsWithMdxes + CType(loParams.ServerObject, Connectors.Olap.NamedSet).WithSetExpression, String)
                                        End If
                                    End If
                                Case OlapParser.ParserObjectEnum.CalculatedSet
                                    If (Not loParams.ServerObject Is Nothing) AndAlso (loParams.ServerObject.GetType Is GetType(Connectors.Olap.CalculatedSet)) Then
                                        lsWithMdxes = CType(lsWithMdxes + CType(loParams.ServerObject, Connectors.Olap.CalculatedSet).WithMemberExpression, String)
                                    End If
                                Case OlapParser.ParserObjectEnum.RangeMember
                                    If (Not loParams.ServerObject Is Nothing) AndAlso (loParams.ServerObject.GetType Is GetType(Connectors.Olap.CVRangeMember)) Then
                                        lsWithMdxes = CType(lsWithMdxes + CType(loParams.ServerObject, Connectors.Olap.CVRangeMember).WithMember, String)
                                    End If
                            End Select
                        Next

                        ' Adds the same calculated-measure WITH text as TrendMdx, but after the
                        ' row items' definitions, with any related expression moved to the very
                        ' front.
                        If Me.Measure.Scope = Connectors.Olap.MeasureScopeEnum.CalculatedMember AndAlso Not (Me.Measure.WithMemberExpression = "") Then
                            lsWithMdxes = CType(lsWithMdxes + Me.Measure.WithMemberExpression, String)

                            lsRelatedWith = CType(Me.Measure.ExtractRelatedWithExpression, String)

                            If Not String.IsNullOrEmpty(lsRelatedWith) Then
                                lsWithMdxes = CType(lsRelatedWith + "|" + lsWithMdxes, String)
                            End If
                        End If

                        ' Unlike TrendMdx, the filter's WHERE text is kept in lsRankWithMdx and
                        ' appended after FROM further down.
                        If Me.FilterData.Count > 0 Then
                            Dim lmRefParser As Cydalio.OlapParser.Parser

                            lmRefParser = Cydalio.OlapParser.Parser.CreateInstance(Olap.Data.PivotAxisIndex.AxisFilter, Me.FilterData, True)

                            lmRefParser.PrepareWhereMdx(True)
                            lsRankWithMdx = lmRefParser.SelectMdx

                            lsWithMdxes = CType(lsWithMdxes + lmRefParser.WithMdx, String)
                        End If

                        ' Gets the TopNRankSet definition built over TempRankSet. It is "" when no
                        ' row item has a recognized type.
                        lsRankName = Me.RankSet("TopNRankSet", "TempRankSet")

                        lsMeasureWithName = "[Measures].[Absolute rank for " + CType(Me.Measure.Caption, String) + "]"
                        lsSpreadRankSet = "[Measures].[Relative rank for " + CType(Me.Measure.Caption, String) + "]"
                        ' The aggregate member is placed on the start member's hierarchy.
                        ' StatisticsMdx uses the end member's hierarchy for the same member.
                        lsPeriodMember = CType(Me.StartMember.Hierarchy.UniqueName, String) + ".[Aggregate member]"

                        ' TimePeriodsSet is the range from start member to end member. The
                        ' aggregate member sums over that range, so TempRankSet orders row items
                        ' by the measure totalled across all selected periods.
                        lsResults = ""
                        lsResults = CType(lsResults + "SET TimePeriodsSet AS " + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + Me.StartMemberUniqueName + vbNewLine, String)
                        lsResults = CType(lsResults + ":" + vbNewLine, String)
                        lsResults = CType(lsResults + Me.EndMemberUniqueName + vbNewLine, String)
                        lsResults = CType(lsResults + "}" + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        lsResults = CType(lsResults + "MEMBER " + lsPeriodMember + " AS " + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        lsResults = CType(lsResults + "Aggregate" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)
                        lsResults = CType(lsResults + "TimePeriodsSet" + vbNewLine, String)
                        lsResults = CType(lsResults + ")" + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        ' Pairs the aggregate time member with ReferenceItem's set and orders the
                        ' pairs by the measure descending with BDESC, which ignores hierarchy, so
                        ' the largest total comes first.
                        lsResults = CType(lsResults + "SET TempRankSet AS " + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        lsResults = CType(lsResults + "Order" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)

                        lsResults = CType(lsResults + "CrossJoin" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + lsPeriodMember + vbNewLine, String)
                        lsResults = CType(lsResults + "}," + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + Me.ReferenceItem + vbNewLine, String)
                        lsResults = CType(lsResults + "}" + vbNewLine, String)
                        lsResults = CType(lsResults + ")," + vbNewLine, String)

                        lsResults = CType(lsResults + Me.Measure.UniqueName + "," + vbNewLine, String)
                        lsResults = CType(lsResults + "BDESC" + vbNewLine, String)
                        lsResults = CType(lsResults + ")" + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        ' Extract keeps only the reference hierarchy's part of each tuple, which
                        ' leaves the ordered row members without the time member.
                        lsResults = CType(lsResults + "SET CompleteRankSet AS " + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        lsResults = CType(lsResults + "Extract" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + "TempRankSet" + vbNewLine, String)
                        lsResults = CType(lsResults + "}," + vbNewLine, String)
                        lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + vbNewLine, String)
                        lsResults = CType(lsResults + ")" + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        ' The TopNRankSet definition from RankSet is inserted here, after the sets
                        ' it depends on.
                        lsResults = CType(lsResults + lsRankName + vbNewLine, String)
                        ' Absolute rank is the position of the row member, paired with the current
                        ' time member, in CompleteRankSet ordered by the measure descending for
                        ' that period. A value of 1 means the largest value in that period.
                        lsResults = CType(lsResults + "MEMBER " + lsMeasureWithName + " AS " + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        lsResults = CType(lsResults + "Rank" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)
                        lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + ".CurrentMember," + vbNewLine, String)
                        lsResults = CType(lsResults + Me.EndMember.Hierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                        lsResults = CType(lsResults + ")," + vbNewLine, String)
                        lsResults = CType(lsResults + "Order" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)

                        lsResults = CType(lsResults + "CrossJoin" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + "CompleteRankSet" + vbNewLine, String)
                        lsResults = CType(lsResults + "}," + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + Me.EndMember.Hierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                        lsResults = CType(lsResults + "}" + vbNewLine, String)
                        lsResults = CType(lsResults + ")," + vbNewLine, String)
                        lsResults = CType(lsResults + Me.Measure.UniqueName + "," + vbNewLine, String)
                        lsResults = CType(lsResults + "BDESC" + vbNewLine, String)
                        lsResults = CType(lsResults + ")," + vbNewLine, String)

                        lsResults = CType(lsResults + Me.Measure.UniqueName + vbNewLine, String)
                        lsResults = CType(lsResults + ")" + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        ' Relative rank has the same form as absolute rank but ranks within
                        ' TopNRankSet instead of CompleteRankSet.
                        lsResults = CType(lsResults + "MEMBER " + lsSpreadRankSet + " AS " + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        lsResults = CType(lsResults + "Rank" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)
                        lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + ".CurrentMember," + vbNewLine, String)
                        lsResults = CType(lsResults + Me.EndMember.Hierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                        lsResults = CType(lsResults + ")," + vbNewLine, String)
                        lsResults = CType(lsResults + "Order" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)

                        lsResults = CType(lsResults + "CrossJoin" + vbNewLine, String)
                        lsResults = CType(lsResults + "(" + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + "TopNRankSet" + vbNewLine, String)
                        lsResults = CType(lsResults + "}," + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + Me.EndMember.Hierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                        lsResults = CType(lsResults + "}" + vbNewLine, String)
                        lsResults = CType(lsResults + ")," + vbNewLine, String)
                        lsResults = CType(lsResults + Me.Measure.UniqueName + "," + vbNewLine, String)
                        lsResults = CType(lsResults + "BDESC" + vbNewLine, String)
                        lsResults = CType(lsResults + ")," + vbNewLine, String)

                        lsResults = CType(lsResults + Me.Measure.UniqueName + vbNewLine, String)
                        lsResults = CType(lsResults + ")" + vbNewLine, String)
                        lsResults = CType(lsResults + "'" + vbNewLine, String)
                        ' The query has three axes: periods on axis 0, ranked row members on axis
                        ' 1, and the two ranks plus the measure on axis 2. NON EMPTY applies to
                        ' axis 0.
                        lsResults = CType(lsResults + "SELECT NON EMPTY" + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + "TimePeriodsSet" + vbNewLine, String)
                        lsResults = CType(lsResults + "}" + vbNewLine, String)
                        lsResults = CType(lsResults + "ON AXIS(0)," + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + "TopNRankSet" + vbNewLine, String)
                        lsResults = CType(lsResults + "}" + vbNewLine, String)
                        lsResults = CType(lsResults + "ON AXIS(1)," + vbNewLine, String)
                        lsResults = CType(lsResults + "{" + vbNewLine, String)
                        lsResults = CType(lsResults + lsMeasureWithName + "," + vbNewLine, String)
                        lsResults = CType(lsResults + lsSpreadRankSet + "," + vbNewLine, String)
                        lsResults = CType(lsResults + Me.Measure.UniqueName + vbNewLine, String)
                        lsResults = CType(lsResults + "}" + vbNewLine, String)
                        lsResults = CType(lsResults + "ON AXIS(2)" + vbNewLine, String)
                        lsResults = CType(lsResults + vbNewLine + "FROM" + vbNewLine, String)
                        lsResults = CType(lsResults + "[" + Me.Cube.Name + "]", String)

                        ' The order follows TrendMdx: WITH text is collapsed by GetWithMdx, with a
                        ' bare "WITH|" prefix when nothing remains, since the sets and members
                        ' above must still sit in a WITH clause.
                        If Not String.IsNullOrEmpty(lsWithMdxes) Then
                            lsWithMdxes = GetWithMdx(lsWithMdxes)
                        End If

                        If Not String.IsNullOrEmpty(lsWithMdxes) Then
                            lsResults = lsWithMdxes + "|" + lsResults
                        Else
                            lsResults = CType("WITH|" + lsResults, String)
                        End If

                        ' The filter's WHERE text, when present, goes after FROM.
                        If Not String.IsNullOrEmpty(lsRankWithMdx) Then
                            lsResults = CType(lsResults + lsRankWithMdx, String)
                        End If

                        lsResults = Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(lsResults)
                    End If
                Catch ex As Exception
                    lsResults = ""
                End Try

                loResults = lsResults

                Return loResults
            End Get
        End Property
        ''' <summary>
        ''' Returns "" for empty input. Otherwise it asks ExtractWithMembers to parse the
        ''' definitions against the cube and rebuilds them as "WITH|", then each expression with a
        ''' leading space and a trailing pipe, then one more pipe.
        ''' </summary>
        Public Overloads Function GetWithMdx(ByVal MyWithMdx As String) As String
            Dim lmWithMembers As Cydalio.Olap.Data.PivotWithMembers
            Dim loCommon As New Cydalio.Common.Strings.CVStrings
            Dim lsWithMdxes As String = ""

            Try
                If (MyWithMdx = "") Then
                    Return lsWithMdxes
                End If

                lmWithMembers = New Cydalio.Olap.Data.PivotWithMembers()

                ' Parsing needs Cube, so without a data source this throws and the catch below
                ' returns the raw input instead.
                Cydalio.Common.Constants.CommonRoutines.ExtractWithMembers(Me.Cube, lmWithMembers, MyWithMdx)

                If Not lmWithMembers Is Nothing Then
                    If lmWithMembers.Count > 0 Then
                        lsWithMdxes = ""

                        ' Two extracted expressions A and B give " A| B|", which is then wrapped
                        ' as "WITH| A| B||".
                        For Each lmWithMdx In lmWithMembers
                            lsWithMdxes = lsWithMdxes + " " + lmWithMdx.Expression + "|"
                        Next

                        If (Not lsWithMdxes = "") Then
                            ' When extraction yields no members, the result stays "" and callers
                            ' fall back to a bare "WITH|" prefix.
                            lsWithMdxes = CType("WITH|" + lsWithMdxes + "|", String)
                        End If
                    End If
                End If
            Catch ex As Exception
                ' If extraction throws, the input comes back as is behind the "WITH|" prefix.
                lsWithMdxes = "WITH|" + MyWithMdx + "|"
            End Try

            Return lsWithMdxes
        End Function
        ''' <summary>
        ''' Returns the MDX set for the first row item that has a server object. Hierarchies and
        ''' levels give UniqueName.MEMBERS, a member gives UniqueName.CHILDREN, and named sets,
        ''' calculated sets and set items give the item's UniqueName.
        ''' </summary>
        Public ReadOnly Property ReferenceItem() As String
            Get
                Dim lsResults As String = String.Empty
                Dim loParams As OlapParser.ParserObject

                If RowData Is Nothing Then
                    Return lsResults
                ElseIf RowData.Count <= 0 Then
                    Return lsResults
                End If

                ' Items without a server object, and items of any other type, are skipped, so the
                ' loop moves on to the next item. The result is "" when nothing matches.
                For Each loParams In RowData
                    If (Not loParams Is Nothing) AndAlso (Not loParams.ServerObject Is Nothing) Then
                        If Not String.IsNullOrEmpty(lsResults) Then
                            Return lsResults
                        End If

                        Select Case loParams.Type
                            Case OlapParser.ParserObjectEnum.Hierarchy
                                ' The cast assumes the server object matches the item type. A
                                ' mismatch throws InvalidCastException, which the calling query
                                ' builder turns into "".
                                Return CType(CType(loParams.ServerObject, Connectors.Olap.Hierarchy).UniqueName + ".MEMBERS", String)
                            Case OlapParser.ParserObjectEnum.Level
                                Return CType(CType(loParams.ServerObject, Connectors.Olap.Level).UniqueName + ".MEMBERS", String)
                            Case OlapParser.ParserObjectEnum.Member
                                ' For a member with unique name [Product].[All], this returns
                                ' [Product].[All].CHILDREN, so the children are ranked rather than
                                ' the member itself.
                                Return CType(CType(loParams.ServerObject, Connectors.Olap.Member).UniqueName + ".CHILDREN", String)
                            Case OlapParser.ParserObjectEnum.NamedSet
                                Return loParams.UniqueName
                            Case OlapParser.ParserObjectEnum.CalculatedSet
                                Return loParams.UniqueName
                            Case OlapParser.ParserObjectEnum.SetItem
                                Return loParams.UniqueName
                        End Select
                    End If
                Next

                Return lsResults
            End Get
        End Property
        ''' <summary>
        ''' Default indexed property that builds "SET &lt;MySetName&gt; AS
        ''' 'Extract(&lt;MyInnerSetName&gt;, &lt;reference hierarchy&gt;)'" once the first row item
        ''' with a server object has a recognized type. Every recognized type produces the same
        ''' text, and unrecognized types give "".
        ''' </summary>
        Public Default ReadOnly Property RankSet(ByVal MySetName As String, ByVal MyInnerSetName As String) As String
            Get
                Dim lsResults As String = String.Empty
                Dim loParams As OlapParser.ParserObject

                If Me.RowData Is Nothing Then
                    Return lsResults
                ElseIf Me.RowData.Count <= 0 Then
                    Return lsResults
                Else
                    ' After one item has built the text, the next item with a server object
                    ' returns it at once, so later items never change the result.
                    For Each loParams In RowData
                        If (Not loParams Is Nothing) AndAlso (Not loParams.ServerObject Is Nothing) Then
                            If Not String.IsNullOrEmpty(lsResults) Then
                                Return lsResults
                            End If

                            Select Case loParams.Type
                                Case OlapParser.ParserObjectEnum.Hierarchy
                                    lsResults = ""
                                    lsResults = CType(lsResults + "SET " + MySetName + " AS " + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                    lsResults = CType(lsResults + "Extract" + vbNewLine, String)
                                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                                    lsResults = CType(lsResults + MyInnerSetName + "," + vbNewLine, String)
                                    ' ReferenceHierarchy is read for each build, which means a new
                                    ' reference parser is created each time.
                                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + vbNewLine, String)
                                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                Case OlapParser.ParserObjectEnum.Level
                                    lsResults = ""
                                    lsResults = CType(lsResults + "SET " + MySetName + " AS " + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                    lsResults = CType(lsResults + "Extract" + vbNewLine, String)
                                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                                    lsResults = CType(lsResults + MyInnerSetName + "," + vbNewLine, String)
                                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + vbNewLine, String)
                                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                Case OlapParser.ParserObjectEnum.Member
                                    lsResults = ""
                                    lsResults = CType(lsResults + "SET " + MySetName + " AS " + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                    lsResults = CType(lsResults + "Extract" + vbNewLine, String)
                                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                                    lsResults = CType(lsResults + MyInnerSetName + "," + vbNewLine, String)
                                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + vbNewLine, String)
                                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                Case OlapParser.ParserObjectEnum.NamedSet
                                    lsResults = ""
                                    lsResults = CType(lsResults + "SET " + MySetName + " AS " + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                    lsResults = CType(lsResults + "Extract" + vbNewLine, String)
                                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                                    lsResults = CType(lsResults + MyInnerSetName + "," + vbNewLine, String)
                                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + vbNewLine, String)
                                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                Case OlapParser.ParserObjectEnum.CalculatedSet
                                    lsResults = ""
                                    lsResults = CType(lsResults + "SET " + MySetName + " AS " + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                    lsResults = CType(lsResults + "Extract" + vbNewLine, String)
                                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                                    lsResults = CType(lsResults + MyInnerSetName + "," + vbNewLine, String)
                                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + vbNewLine, String)
                                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                Case OlapParser.ParserObjectEnum.SetItem
                                    lsResults = ""
                                    lsResults = CType(lsResults + "SET " + MySetName + " AS " + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                                    lsResults = CType(lsResults + "Extract" + vbNewLine, String)
                                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                                    lsResults = CType(lsResults + MyInnerSetName + "," + vbNewLine, String)
                                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + vbNewLine, String)
                                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                            End Select
                        End If
                    Next
                End If

                Return lsResults
            End Get
        End Property
        ''' <summary>
        ''' Builds a rank statistics query for each row member in TopNRankSet: relative rank, plus
        ''' the maximum, minimum, average, standard-deviation-adjusted average, fluctuation and
        ''' stability of that rank across TimePeriodsSet. MyPeriodMembersCount is the divisor for
        ''' the stability measure.
        ''' </summary>
        Public ReadOnly Property StatisticsMdx(ByVal MyPeriodMembersCount As Integer) As String
            Get
                Dim lsRankName As String = ""
                Dim lsResults As String = ""
                Dim lsPeriodMember As String = ""
                Dim lsSpreadRankSet As String = ""
                Dim lsWithMdxes As String = ""
                Dim lsRankWithMdx As String = ""
                Dim lsRelatedWith As String
                Dim lmRefParser As Cydalio.OlapParser.Parser

                Try
                    If Measure Is Nothing Then
                        Return lsResults
                    End If

                    If Me.Measure.Scope = Connectors.Olap.MeasureScopeEnum.CalculatedMember AndAlso Not (Me.Measure.WithMemberExpression = "") Then
                        lsWithMdxes = CType(lsWithMdxes + Me.Measure.WithMemberExpression, String)

                        lsRelatedWith = CType(Me.Measure.ExtractRelatedWithExpression, String)

                        If Not String.IsNullOrEmpty(lsRelatedWith) Then
                            lsWithMdxes = CType(lsRelatedWith + "|" + lsWithMdxes, String)
                        End If
                    End If

                    If Me.FilterData.Count > 0 Then
                        lmRefParser = Cydalio.OlapParser.Parser.CreateInstance(Olap.Data.PivotAxisIndex.AxisFilter, Me.FilterData, True)

                        lmRefParser.PrepareWhereMdx(True)
                        lsRankWithMdx = lmRefParser.SelectMdx

                        lsWithMdxes = CType(lsWithMdxes + lmRefParser.WithMdx, String)
                    End If

                    ' Uses the same TopNRankSet definition as DistributionMdx. Only the relative
                    ' rank is defined here, not the absolute rank.
                    lsRankName = Me.RankSet("TopNRankSet", "TempRankSet")

                    ' Here the aggregate member sits on the end member's hierarchy, which is the
                    ' hierarchy the rank tuples use for CurrentMember.
                    lsPeriodMember = CType(Me.EndMember.Hierarchy.UniqueName, String) + ".[Aggregate member]"
                    lsSpreadRankSet = "[Measures].[Relative rank for " + CType(Me.Measure.Caption, String) + "]"

                    lsResults = ""
                    lsResults = CType(lsResults + "SET TimePeriodsSet AS " + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + Me.StartMemberUniqueName + vbNewLine, String)
                    lsResults = CType(lsResults + ":" + vbNewLine, String)
                    lsResults = CType(lsResults + Me.EndMemberUniqueName + vbNewLine, String)
                    lsResults = CType(lsResults + "}" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "MEMBER " + lsPeriodMember + " AS " + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "Aggregate" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "TimePeriodsSet" + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "SET TempRankSet AS " + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "Order" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)

                    lsResults = CType(lsResults + "CrossJoin" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + lsPeriodMember + vbNewLine, String)
                    lsResults = CType(lsResults + "}," + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + Me.ReferenceItem + vbNewLine, String)
                    lsResults = CType(lsResults + "}" + vbNewLine, String)
                    lsResults = CType(lsResults + ")," + vbNewLine, String)

                    lsResults = CType(lsResults + Me.Measure.UniqueName + "," + vbNewLine, String)
                    lsResults = CType(lsResults + "BDESC" + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "SET CompleteRankSet AS " + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "Extract" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + "TempRankSet" + vbNewLine, String)
                    lsResults = CType(lsResults + "}," + vbNewLine, String)
                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + lsRankName + vbNewLine, String)
                    lsResults = CType(lsResults + "MEMBER " + lsSpreadRankSet + " AS " + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "Rank" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + ".CurrentMember," + vbNewLine, String)
                    lsResults = CType(lsResults + Me.EndMember.Hierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                    lsResults = CType(lsResults + ")," + vbNewLine, String)
                    lsResults = CType(lsResults + "Order" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)

                    lsResults = CType(lsResults + "CrossJoin" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + "TopNRankSet" + vbNewLine, String)
                    lsResults = CType(lsResults + "}," + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + Me.EndMember.Hierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                    lsResults = CType(lsResults + "}" + vbNewLine, String)
                    lsResults = CType(lsResults + ")," + vbNewLine, String)
                    lsResults = CType(lsResults + Me.Measure.UniqueName + "," + vbNewLine, String)
                    lsResults = CType(lsResults + "BDESC" + vbNewLine, String)
                    lsResults = CType(lsResults + ")," + vbNewLine, String)

                    lsResults = CType(lsResults + Me.Measure.UniqueName + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)

                    ' Maximum, minimum and average evaluate relative rank over every period in
                    ' TimePeriodsSet for the current row member. Ranks 2, 5 and 3 over three
                    ' periods give a maximum of 5, a minimum of 2 and an average of about 3.33.
                    lsResults = CType(lsResults + "MEMBER" + vbNewLine + "[Measures].[Maximum Rank]" + vbNewLine + "AS" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "Max" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "CrossJoin" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + "TimePeriodsSet" + vbNewLine, String)
                    lsResults = CType(lsResults + "}," + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                    lsResults = CType(lsResults + "}" + vbNewLine, String)
                    lsResults = CType(lsResults + ")," + vbNewLine, String)
                    lsResults = CType(lsResults + lsSpreadRankSet + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)

                    lsResults = CType(lsResults + "MEMBER" + vbNewLine + "[Measures].[Minimum Rank]" + vbNewLine + "AS" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "Min" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "CrossJoin" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + "TimePeriodsSet" + vbNewLine, String)
                    lsResults = CType(lsResults + "}," + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                    lsResults = CType(lsResults + "}" + vbNewLine, String)
                    lsResults = CType(lsResults + ")," + vbNewLine, String)
                    lsResults = CType(lsResults + lsSpreadRankSet + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)

                    lsResults = CType(lsResults + "MEMBER" + vbNewLine + "[Measures].[Average Rank]" + vbNewLine + "AS" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "Avg" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "CrossJoin" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + "TimePeriodsSet" + vbNewLine, String)
                    lsResults = CType(lsResults + "}," + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                    lsResults = CType(lsResults + "}" + vbNewLine, String)
                    lsResults = CType(lsResults + ")," + vbNewLine, String)
                    lsResults = CType(lsResults + lsSpreadRankSet + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)

                    ' Despite its name, this member is the average rank minus the standard
                    ' deviation of the ranks across the periods, not the standard deviation alone.
                    lsResults = CType(lsResults + "MEMBER" + vbNewLine + "[Measures].[Rank StdDev]" + vbNewLine + "AS" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)
                    lsResults = CType(lsResults + "[Measures].[Average Rank]" + vbNewLine, String)
                    lsResults = CType(lsResults + "-" + vbNewLine, String)
                    lsResults = CType(lsResults + "StdDev" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "CrossJoin" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + "TimePeriodsSet" + vbNewLine, String)
                    lsResults = CType(lsResults + "}," + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + Me.ReferenceHierarchy.UniqueName + ".CurrentMember" + vbNewLine, String)
                    lsResults = CType(lsResults + "}" + vbNewLine, String)
                    lsResults = CType(lsResults + ")," + vbNewLine, String)
                    lsResults = CType(lsResults + lsSpreadRankSet + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)

                    ' Sums the average-minus-deviation value over TimePeriodsSet and divides by
                    ' MyPeriodMembersCount as written into the text. A count of 0 therefore writes
                    ' a division by zero into the expression.
                    lsResults = CType(lsResults + "MEMBER" + vbNewLine + "[Measures].[Rank Stability]" + vbNewLine + "AS" + vbNewLine, String)
                    lsResults = CType(lsResults + "'", String)
                    lsResults = CType(lsResults + "Sum" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + "TimePeriodsSet" + vbNewLine, String)
                    lsResults = CType(lsResults + "}," + vbNewLine, String)
                    lsResults = CType(lsResults + "[Measures].[Average Rank] - [Measures].[Rank StdDev]" + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "/" + vbNewLine, String)
                    lsResults = CType(lsResults + CStr(MyPeriodMembersCount) + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)

                    ' Maximum minus minimum plus one, so ranks 2 to 5 give 4, and a row member
                    ' whose rank never changes gives 1.
                    lsResults = CType(lsResults + "MEMBER" + vbNewLine + "[Measures].[Rank Fluctuation]" + vbNewLine + "AS" + vbNewLine, String)
                    lsResults = CType(lsResults + "'", String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "[Measures].[Maximum Rank] - [Measures].[Minimum Rank] + 1" + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "'" + vbNewLine, String)

                    ' The statistic measures go on axis 0 and the row members on axis 1. NON EMPTY
                    ' applies to axis 0.
                    lsResults = CType(lsResults + "SELECT NON EMPTY" + vbNewLine, String)
                    lsResults = CType(lsResults + "{" + vbNewLine, String)
                    lsResults = CType(lsResults + lsSpreadRankSet + "," + vbNewLine, String)
                    lsResults = CType(lsResults + "[Measures].[Maximum Rank]," + vbNewLine, String)
                    lsResults = CType(lsResults + "[Measures].[Minimum Rank]," + vbNewLine, String)
                    lsResults = CType(lsResults + "[Measures].[Average Rank]," + vbNewLine, String)
                    lsResults = CType(lsResults + "[Measures].[Rank Fluctuation]," + vbNewLine, String)
                    lsResults = CType(lsResults + "[Measures].[Rank Stability]" + vbNewLine, String)
                    lsResults = CType(lsResults + "}" + vbNewLine, String)
                    lsResults = CType(lsResults + "ON AXIS(0)," + vbNewLine, String)
                    ' BASC orders rows by relative rank ascending, ignoring hierarchy, so rank 1
                    ' comes first.
                    lsResults = CType(lsResults + "Order" + vbNewLine, String)
                    lsResults = CType(lsResults + "(" + vbNewLine, String)
                    lsResults = CType(lsResults + "TopNRankSet," + vbNewLine, String)
                    lsResults = CType(lsResults + lsSpreadRankSet + "," + vbNewLine, String)
                    lsResults = CType(lsResults + "BASC" + vbNewLine, String)
                    lsResults = CType(lsResults + ")" + vbNewLine, String)
                    lsResults = CType(lsResults + "ON AXIS(1)" + vbNewLine, String)
                    lsResults = CType(lsResults + vbNewLine + "FROM" + vbNewLine, String)
                    lsResults = CType(lsResults + "[" + Me.Cube.Name + "]", String)

                    ' Uses the same WITH handling as the other builders: GetWithMdx output when it
                    ' is non-empty, otherwise a bare "WITH|" so the sets and members above still
                    ' sit inside a WITH clause.
                    If (Not lsWithMdxes = "") Then
                        lsWithMdxes = GetWithMdx(lsWithMdxes)
                    End If

                    If (Not lsWithMdxes = "") Then
                        lsResults = lsWithMdxes + "|" + lsResults
                    Else
                        lsResults = CType("WITH|" + lsResults, String)
                    End If

                    ' The filter's WHERE text, kept from the filter parser, goes after FROM before
                    ' the whole command is optimized.
                    If (Not lsRankWithMdx = "") Then
                        lsResults = CType(lsResults + lsRankWithMdx, String)
                    End If

                    lsResults = Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(lsResults)
                Catch ex As Exception
                    lsResults = ""
                End Try

                Return lsResults
            End Get
        End Property
#End Region


        ''' <summary>
        ''' Holds any caller value. Clone does not copy it, so a clone starts with Nothing.
        ''' </summary>
        Public Property Tag() As Object Implements IRSData.Tag

    End Class

End Namespace
