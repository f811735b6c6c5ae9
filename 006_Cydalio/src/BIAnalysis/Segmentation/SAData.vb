' SAData holds the inputs of a segmentation analysis as three parser-object lists (members,
' measures and filters) and derives an MDX query and several cached views from them. MDXCommand
' turns the lists into a single-axis query and stores the WITH and WHERE parts it produced, so
' WithClause and WhereClause reflect only the most recent MDXCommand read. SAMembers,
' SAFilterMembers, SAMeasure and Segmentation are built lazily on first read and then kept.
' Changing the data lists afterwards does not refresh views that were already filled. ActiveMember
' reads through SAMembers, and Segmentation reads through SAMeasure, so each depends on the other
' view's cache.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Interfaces
Imports Cydalio.Common.Analysis
Imports Cydalio.OlapParser
Imports Cydalio.Common.Constants

Namespace BIAnalysis.Segmentation
Public Class SAData
    Implements ISAData

    ''' <summary>
    ''' Defaults for the two limits; within this class they are only stored, exposed and copied by
    ''' Clone.
    ''' </summary>
    Sub New()
        mvarMaxNodes = 6
        mvarMaxMembers = 500
    End Sub

    ''' <summary>
    ''' Copies the limits and clones of the three data lists. The getters run first, so a missing
    ''' list is created empty before it is cloned. Cached views, clauses, item strings, PivotFilters
    ''' and Tag are not carried over, so the copy rebuilds its views from its own lists on first
    ''' read.
    ''' </summary>
    Public Function Clone(Optional ByVal MyIncludeSnapshot As Boolean = False) As SAData
        Dim mySAData As SAData

        mySAData = New SAData

        mySAData.MaxMembers = Me.MaxMembers
        mySAData.MaxNodes = Me.MaxNodes
        mySAData.MemberData = Me.MemberData.Clone
        mySAData.MeasureData = Me.MeasureData.Clone
        mySAData.FilterData = Me.FilterData.Clone

        ' When the flag is False, the copy gets a fresh empty snapshot from its own getter on
        ' first access. When True, it is given whatever this instance's getter returns, which is
        ' created first if none existed.
        If MyIncludeSnapshot Then
            mySAData.SASnapshot = Me.SASnapshot
        End If

        Clone = mySAData
    End Function


    ''' <summary>
    ''' These three lists are the only inputs to MDXCommand and to the lazily built member, filter
    ''' and measure views.
    ''' </summary>
    Private mvarMemberData As Cydalio.OlapParser.ParserObjects
    Private mvarFilterData As Cydalio.OlapParser.ParserObjects
    Private mvarMeasureData As Cydalio.OlapParser.ParserObjects
    ''' <summary>
    ''' Written only by MDXCommand, which resets them at the start of every call.
    ''' </summary>
    Private mvarWithClause As String
    Private mvarFilterWithClause As String
    Private mvarWhereClause As String
    Private mvarItemBody As String
    Private mvarItemDataNode As String
    Private mvarItemParentNode As String
    Private mvarItemRootNode As String
    Private mvarItemSummaryNode As String
    Private mvarMaxMembers As Integer
    Private mvarMaxNodes As Integer
    Private mvarPivotFilters As Cydalio.Olap.Data.PivotFilters
    ''' <summary>
    ''' Caches for the derived views; each is filled from the data lists the first time its property
    ''' is read.
    ''' </summary>
    Private mvarMeasure As SAMeasure
    Private mvarSAMembers As SAMembers
    Private mvarSAFilterMembers As SAFilterMembers
    Private mvarSASnapshot As SASnapshot
    Private mvarTag As Object

    ''' <summary>
    ''' Taken from the first measure's pivot measure and kept once it is non-null.
    ''' </summary>
    Private mvarSegmentation As Cydalio.Olap.Data.Segmentation

    ''' <summary>
    ''' The first entry of SAMembers, or Nothing when no Member-typed entry exists in MemberData.
    ''' </summary>
    Public ReadOnly Property ActiveMember As Cydalio.BIAnalysis.Segmentation.SAMember Implements ISAData.ActiveMember
        Get
            Dim bIsEmpty As Boolean

            If Me.SAMembers Is Nothing Then
                ActiveMember = Nothing
            Else
                bIsEmpty = Me.SAMembers.Count <= 0
                If Not bIsEmpty Then
                    ActiveMember = Me.SAMembers(0)
                Else
                    ActiveMember = Nothing
                End If
            End If

        End Get
    End Property

    ''' <summary>
    ''' Created on demand, so readers never get Nothing. Assigning Nothing just makes the next read
    ''' create a new empty list. A new list does not clear an already-filled SAFilterMembers.
    ''' </summary>
    Public Property FilterData As Cydalio.OlapParser.ParserObjects Implements ISAData.FilterData
        Get
            If mvarFilterData Is Nothing Then mvarFilterData = New ParserObjects
            FilterData = mvarFilterData
        End Get
        Set(ByVal value As Cydalio.OlapParser.ParserObjects)
            mvarFilterData = value
        End Set
    End Property

    Public ReadOnly Property FilterWithClause As String Implements ISAData.FilterWithClause
        Get
            FilterWithClause = mvarFilterWithClause
        End Get
    End Property

    ''' <summary>
    ''' This getter and the other Item node getters turn a Nothing field into String.Empty, so
    ''' callers always receive a string.
    ''' </summary>
    Public Property ItemBody As String Implements ISAData.ItemBody
        Get
            If String.IsNullOrEmpty(mvarItemBody) Then
                mvarItemBody = String.Empty
            End If
            ItemBody = mvarItemBody
        End Get
        Set(ByVal value As String)
            mvarItemBody = value
        End Set
    End Property

    Public Property ItemDataNode As String Implements ISAData.ItemDataNode
        Get
            If String.IsNullOrEmpty(mvarItemDataNode) Then
                mvarItemDataNode = String.Empty
            End If
            ItemDataNode = mvarItemDataNode
        End Get
        Set(ByVal value As String)
            mvarItemDataNode = value
        End Set
    End Property

    Public Property ItemParentNode As String Implements ISAData.ItemParentNode
        Get
            If String.IsNullOrEmpty(mvarItemParentNode) Then
                mvarItemParentNode = String.Empty
            End If
            ItemParentNode = mvarItemParentNode
        End Get
        Set(ByVal value As String)
            mvarItemParentNode = value
        End Set
    End Property

    Public Property ItemRootNode As String Implements ISAData.ItemRootNode
        Get
            If String.IsNullOrEmpty(mvarItemRootNode) Then
                mvarItemRootNode = String.Empty
            End If
            ItemRootNode = mvarItemRootNode
        End Get
        Set(ByVal value As String)
            mvarItemRootNode = value
        End Set
    End Property

    Public Property ItemSummaryNode As String Implements ISAData.ItemSummaryNode
        Get
            If String.IsNullOrEmpty(mvarItemSummaryNode) Then
                mvarItemSummaryNode = String.Empty
            End If
            ItemSummaryNode = mvarItemSummaryNode
        End Get
        Set(ByVal value As String)
            mvarItemSummaryNode = value
        End Set
    End Property

    Public Property MaxMembers As Integer Implements ISAData.MaxMembers
        Get
            MaxMembers = mvarMaxMembers
        End Get
        Set(ByVal value As Integer)
            mvarMaxMembers = value
        End Set
    End Property

    Public Property MaxNodes As Integer Implements ISAData.MaxNodes
        Get
            MaxNodes = mvarMaxNodes
        End Get
        Set(ByVal value As Integer)
            mvarMaxNodes = value
        End Set
    End Property

    ''' <summary>
    ''' Splits the WITH text into its calculated members and rebuilds it with one member per "|"
    ''' segment. For members A and B the result is "WITH| A| B||". Empty input gives an empty
    ''' result. If no members can be extracted, the result is also empty and no WITH clause is used.
    ''' If extraction throws, the input text is returned as is behind the "WITH|" prefix.
    ''' </summary>
    Private Function GetWithMdx(ByVal MyWithMdx As String, ByVal MyCube As Cydalio.Connectors.Olap.Cube) As String
        Dim sWithMdx As String

        Dim cvResult As Cydalio.Common.Strings.CVStrings

        cvResult = New Cydalio.Common.Strings.CVStrings
        sWithMdx = ""

        Try
            If MyWithMdx = "" Then Exit Try
            Dim pvWithInfo As New Cydalio.Olap.Data.PivotWithMembers

            ' The call fills pvWithInfo in place with the calculated members it recognises in the
            ' text.
            Cydalio.Common.Constants.CommonRoutines.ExtractWithMembers(MyCube, pvWithInfo, MyWithMdx)
            If pvWithInfo Is Nothing Then Exit Try
            If pvWithInfo.Count <= 0 Then Exit Try

            sWithMdx = ""
            For Each MyWithMember As Cydalio.Olap.Data.PivotWithMember In pvWithInfo
                ' Each expression gets a leading space and a trailing "|", the separator the whole
                ' query uses between fragments.
                sWithMdx = sWithMdx & " " & MyWithMember.Expression & "|"
            Next

            If sWithMdx <> "" Then
                sWithMdx = "WITH|" & sWithMdx & "|"
            End If
        Catch ex As Exception
            ' The fallback keeps the raw text with the "|" separators that MDXCommand placed
            ' between the WITH fragments.
            sWithMdx = "WITH|" & MyWithMdx & "|"
        End Try

        GetWithMdx = sWithMdx
    End Function


    ''' <summary>
    ''' Builds the query text for the given cube and, as a side effect, records the WITH and WHERE
    ''' parts. It returns an empty string when MemberData or MeasureData is empty, or when
    ''' MemberData holds no Member or Level. After such an early return, WithClause and WhereClause
    ''' are empty.
    ''' </summary>
    Public ReadOnly Property MDXCommand(ByVal MyCube As Cydalio.Connectors.Olap.Cube) As String
        Get
            Dim myWithMdx As String
            Dim mySelectMdx As String
            Dim myAxisMdx As String
            Dim myWhereMdx As String
            Dim myMdx As String
            Dim myPivotParser As Cydalio.OlapParser.Parser

            myWithMdx = ""
            mySelectMdx = ""
            myAxisMdx = ""
            myWhereMdx = ""
            myMdx = ""

            ' Clearing the fields first ensures that an early return does not leave clauses from a
            ' previous query.
            mvarFilterWithClause = ""
            mvarWithClause = ""
            mvarWhereClause = ""

            If Me.MemberData.Count <= 0 Then
                Return myMdx
            End If

            If Me.MeasureData.Count <= 0 Then
                Return myMdx
            End If

            ' Entries are taken only when the runtime type is exactly Member or Level (whose members
            ' are segmented), so other server objects are skipped. The chosen members are
            ' cross-joined, for example "{m1}| * |{m2}|".
            For Each Data As ParserObject In Me.MemberData
                If Data.ServerObject IsNot Nothing AndAlso Data.ServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                    ' The first entry has no cross-join prefix; each later one is joined to it
                    ' with " * |".
                    If myAxisMdx <> "" Then
                        myAxisMdx = myAxisMdx & " * |"
                    End If
                    myAxisMdx = myAxisMdx & "{" & CType(Data.ServerObject, Cydalio.Connectors.Olap.Member).UniqueName & "}|"
                ElseIf Data.ServerObject IsNot Nothing AndAlso Data.ServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Level) Then
                    myAxisMdx = myAxisMdx & If(myAxisMdx <> "", " * |", "") & "{" & CType(Data.ServerObject, Cydalio.Connectors.Olap.Level).UniqueName & ".Members}|"
                End If
            Next

            If myAxisMdx.Equals(String.Empty) Then
                Return myMdx
            End If

            ' Each Measure-typed entry is appended to the same cross join. For member [D].[A] and
            ' measure [M].[X], the axis text becomes "{[D].[A]}| * |{[M].[X]}|". If no entry is a
            ' Measure, the query is still built from the members alone.
            For Each Data As ParserObject In Me.MeasureData
                If Data.ServerObject IsNot Nothing AndAlso Data.ServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                    myAxisMdx = myAxisMdx & " * |{" & CType(Data.ServerObject, Cydalio.Connectors.Olap.Measure).UniqueName & "}|"

                    ' A calculated measure adds its definition to the WITH text, with fragments
                    ' separated by "|".
                    If CType(Data.ServerObject, Cydalio.Connectors.Olap.Measure).WithMemberExpression <> "" Then
                        If myWithMdx <> "" Then
                            myWithMdx = myWithMdx & "|"
                        End If
                        myWithMdx = myWithMdx & CType(Data.ServerObject, Cydalio.Connectors.Olap.Measure).WithMemberExpression

                        ' For slicer-scoped measures, the related expression is put in front of
                        ' everything gathered so far, so it precedes the measure's own definition.
                        If CType(Data.ServerObject, Cydalio.Connectors.Olap.Measure).Scope = Cydalio.Connectors.Olap.MeasureScopeEnum.OnSlicer Then
                            Dim myMeasure As String = ""
                            myMeasure = CType(Data.ServerObject, Cydalio.Connectors.Olap.Measure).ExtractRelatedWithExpression()

                            If myMeasure <> "" Then
                                myWithMdx = myMeasure & "|" & myWithMdx
                            End If
                        End If
                    End If
                End If
            Next

            If Right(myAxisMdx, Len(",|")) = "|" Then
                myAxisMdx = Left(myAxisMdx, Len(myAxisMdx) - Len("|"))
            End If

            mySelectMdx = ""
            ' Produces, for example, "SELECT|NON EMPTY|(axis)|ON COLUMNS|FROM|[Sales]|" for a cube
            ' named Sales.
            mySelectMdx = "SELECT|NON EMPTY|"
            mySelectMdx = mySelectMdx & "(" & myAxisMdx & ")|"
            mySelectMdx = mySelectMdx & "ON COLUMNS|"
            mySelectMdx = mySelectMdx & "FROM|[" & MyCube.Name & "]|"

            myWhereMdx = ""
            ' Filters are turned into MDX by a parser created for the segmentation axis. Its
            ' SelectMdx after PrepareWhereMdx supplies the WHERE part, and its filter WITH command
            ' is appended to the calculated-member text.
            If Me.FilterData.Count > 0 Then
                myPivotParser = Cydalio.OlapParser.Parser.CreateInstance(Cydalio.Olap.Data.PivotAxisIndex.Segmentation, Me.FilterData, True)
                myPivotParser.PrepareWhereMdx(True)
                myWhereMdx = myPivotParser.SelectMdx
                If myWithMdx <> "" Then
                    myWithMdx = myWithMdx & "|"
                End If
                myWithMdx = myWithMdx & myPivotParser.GetFilterWithCommand

                ' WhereClause is set only when the filters actually produced WHERE text; otherwise
                ' it stays empty.
                If Not String.IsNullOrEmpty(myWhereMdx) Then
                    mvarWhereClause = myWhereMdx
                    mySelectMdx = mySelectMdx & myWhereMdx
                End If
            End If

            ' The combined WITH text is re-split into individual members by GetWithMdx. If that
            ' yields nothing, the query is sent without a WITH section.
            If myWithMdx <> "" Then
                myWithMdx = GetWithMdx(myWithMdx, MyCube)
            End If

            If myWithMdx <> "" Then
                ' WithClause keeps the rebuilt form, including its "WITH|" prefix, as it was
                ' placed before the SELECT.
                mvarWithClause = myWithMdx
                mySelectMdx = myWithMdx & "|" & mySelectMdx
            End If

            ' The assembled "|"-separated text is passed through OptimizeMdxCommand, and its
            ' output is what the caller receives.
            myMdx = Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(mySelectMdx)
            Return myMdx
        End Get
    End Property

    ''' <summary>
    ''' Created on demand like FilterData. Replacing the list does not reset a measure already
    ''' cached by SAMeasure.
    ''' </summary>
    Public Property MeasureData As Cydalio.OlapParser.ParserObjects Implements ISAData.MeasureData
        Get
            If mvarMeasureData Is Nothing Then mvarMeasureData = New ParserObjects
            MeasureData = mvarMeasureData
        End Get
        Set(ByVal value As Cydalio.OlapParser.ParserObjects)
            mvarMeasureData = value
        End Set
    End Property

    ''' <summary>
    ''' Created on demand. Replacing the list does not reset SAMembers once it holds entries.
    ''' </summary>
    Public Property MemberData As Cydalio.OlapParser.ParserObjects Implements ISAData.MemberData
        Get
            Dim bIsEmpty As Boolean

            bIsEmpty = mvarMemberData Is Nothing
            If bIsEmpty Then
                mvarMemberData = New ParserObjects
            End If

            MemberData = mvarMemberData
        End Get
        Set(ByVal value As Cydalio.OlapParser.ParserObjects)
            mvarMemberData = value
        End Set
    End Property

    ''' <summary>
    ''' Built once from the Member-typed entries of FilterData; Level and other objects are skipped.
    ''' The list is returned as is once it has entries. If FilterData has no members, it stays empty
    ''' and the loop runs again on each read.
    ''' </summary>
    Public ReadOnly Property SAFilterMembers As Cydalio.BIAnalysis.Segmentation.SAFilterMembers Implements ISAData.SAFilterMembers
        Get
            If mvarSAFilterMembers Is Nothing Then
                mvarSAFilterMembers = New SAFilterMembers
            End If

            If mvarSAFilterMembers.Count > 0 Then
                Return mvarSAFilterMembers
            End If

            For Each Memb As Cydalio.OlapParser.ParserObject In Me.FilterData
                Dim oFilter As SAFilterMember

                If Memb.ServerObject IsNot Nothing AndAlso Memb.ServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                    ' The member's level is passed to the constructor and also assigned to Level.
                    oFilter = New SAFilterMember(CType(Memb.ServerObject, Cydalio.Connectors.Olap.Member).Level)
                    oFilter.Level = CType(Memb.ServerObject, Cydalio.Connectors.Olap.Member).Level
                    oFilter.Name = CType(Memb.ServerObject, Cydalio.Connectors.Olap.Member).Name
                    oFilter.UniqueName = CType(Memb.ServerObject, Cydalio.Connectors.Olap.Member).UniqueName
                    oFilter.Caption = CType(Memb.ServerObject, Cydalio.Connectors.Olap.Member).Caption

                    mvarSAFilterMembers.Add(oFilter)
                End If
            Next

            SAFilterMembers = mvarSAFilterMembers
        End Get
    End Property

    ''' <summary>
    ''' Always returns an object. Its Measure is the first Measure-typed entry in MeasureData, or
    ''' Nothing when there is none, in which case the search repeats on the next read.
    ''' </summary>
    Public ReadOnly Property SAMeasure As Cydalio.BIAnalysis.Segmentation.SAMeasure Implements ISAData.SAMeasure
        Get
            If mvarMeasure Is Nothing Then
                mvarMeasure = New SAMeasure
            End If

            If mvarMeasure.Measure IsNot Nothing Then
                Return mvarMeasure
            End If

            For Each Meas As ParserObject In Me.MeasureData
                If Meas.ServerObject IsNot Nothing AndAlso Meas.ServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                    If mvarMeasure.Measure Is Nothing Then
                        mvarMeasure.Measure = CType(Meas.ServerObject, Cydalio.Connectors.Olap.Measure)
                        Return mvarMeasure
                    End If
                End If
            Next

            SAMeasure = mvarMeasure
        End Get
    End Property

    ''' <summary>
    ''' Built from the Member-typed entries of MemberData only. A selection made solely of levels
    ''' therefore leaves this empty and ActiveMember Nothing, even though MDXCommand still queries
    ''' those levels' members. Once filled, the list is returned unchanged.
    ''' </summary>
    Public ReadOnly Property SAMembers As Cydalio.BIAnalysis.Segmentation.SAMembers Implements ISAData.SAMembers
        Get
            If mvarSAMembers Is Nothing Then
                mvarSAMembers = New SAMembers
            End If

            If mvarSAMembers.Count > 0 Then
                Return mvarSAMembers
            End If

            For Each Memb As Cydalio.OlapParser.ParserObject In Me.MemberData
                Dim oSAMember As SAMember

                If Memb.ServerObject IsNot Nothing AndAlso Memb.ServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                    oSAMember = New SAMember
                    oSAMember.Level = CType(Memb.ServerObject, Cydalio.Connectors.Olap.Member).Level
                    oSAMember.Name = CType(Memb.ServerObject, Cydalio.Connectors.Olap.Member).Name
                    oSAMember.UniqueName = CType(Memb.ServerObject, Cydalio.Connectors.Olap.Member).UniqueName
                    oSAMember.Caption = CType(Memb.ServerObject, Cydalio.Connectors.Olap.Member).Caption

                    mvarSAMembers.Add(oSAMember)
                End If
            Next

            SAMembers = mvarSAMembers
        End Get
    End Property

    ''' <summary>
    ''' The getter assigns no value, so it returns the enum's default, zero.
    ''' </summary>
    Public ReadOnly Property Simulation As Cydalio.Common.Analysis.SimulationeEnum Implements ISAData.Simulation
        Get

        End Get
    End Property

    ''' <summary>
    ''' This property and SimulationMembersXML always return an empty string.
    ''' </summary>
    Public ReadOnly Property SimulationContributionsXML As String Implements ISAData.SimulationContributionsXML
        Get
            SimulationContributionsXML = String.Empty
        End Get
    End Property

    Public ReadOnly Property SimulationMembersXML As String Implements ISAData.SimulationMembersXML
        Get
            SimulationMembersXML = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Holds the WHERE text from the last MDXCommand read, or Nothing before the first read.
    ''' </summary>
    Public ReadOnly Property WhereClause As String Implements ISAData.WhereClause
        Get
            WhereClause = mvarWhereClause
        End Get
    End Property

    ''' <summary>
    ''' Holds the "WITH|"-prefixed text from the last MDXCommand read, or Nothing before the first
    ''' read.
    ''' </summary>
    Public ReadOnly Property WithClause As String Implements ISAData.WithClause
        Get
            WithClause = mvarWithClause
        End Get
    End Property

    ''' <summary>
    ''' Created empty on first read; nothing in this class adds entries to it.
    ''' </summary>
    Public ReadOnly Property PivotFilters As Cydalio.Olap.Data.PivotFilters Implements ISAData.PivotFilters
        Get
            If mvarPivotFilters Is Nothing Then mvarPivotFilters = New Cydalio.Olap.Data.PivotFilters
            PivotFilters = mvarPivotFilters
        End Get
    End Property

    ''' <summary>
    ''' Not copied by Clone.
    ''' </summary>
    Public Property Tag() As Object Implements ISAData.Tag
        Get
            Tag = mvarTag
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first read if unset, so assigning Nothing leads to a new empty snapshot on the
    ''' next read.
    ''' </summary>
    Public Property SASnapshot As Cydalio.BIAnalysis.Segmentation.SASnapshot
        Get
            Dim bIsEmpty As Boolean

            bIsEmpty = mvarSASnapshot Is Nothing
            If bIsEmpty Then mvarSASnapshot = New SASnapshot

            SASnapshot = mvarSASnapshot

        End Get
        Set(ByVal value As Cydalio.BIAnalysis.Segmentation.SASnapshot)
            mvarSASnapshot = value
        End Set
    End Property

    ''' <summary>
    ''' SAMeasure never returns Nothing, so the PivotMeasure check decides whether a segmentation
    ''' exists. Once found, it is kept even if the measure data changes later. A Nothing result is
    ''' not cached and is looked up again on the next read.
    ''' </summary>
    Public ReadOnly Property Segmentation As Cydalio.Olap.Data.Segmentation Implements ISAData.Segmentation
        Get
            If Me.mvarSegmentation Is Nothing Then
                If Me.SAMeasure Is Nothing Then
                    Return Nothing
                End If

                If Me.SAMeasure.PivotMeasure Is Nothing Then
                    Return Nothing
                End If

                mvarSegmentation = Me.SAMeasure.PivotMeasure.Segmentation
            End If

            Segmentation = Me.mvarSegmentation

        End Get
    End Property


End Class
End Namespace
