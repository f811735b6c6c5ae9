' Wraps one time-dimension member with two optional lists of time calculations, parallel periods
' and periods-to-date, and turns them into MDX text. That text takes the form of comma-separated
' set lists, calculated-member definitions whose tokens are separated by "|", aggregate member
' names, a caption, an HTML tooltip and an XML fragment. UniqueName is the central entry point: it
' picks a path by which lists have entries and delegates to GetMdx, GetParallelPeriodsMdx or
' GetPeriodsToDateMdx, and each of these calls back into UniqueName only when its own list is
' empty. GetMdx and GetParallelPeriodsMdx also reorder the parallel periods by lag and record the
' option of the last entry in a shared field. The aggregate-name and member-expression properties
' read that field, so they yield aggregate text only after one of those two has run. The list
' properties create empty lists on first read, so merely reading them changes what the null checks
' elsewhere see.
Imports Cydalio.Olap
Imports Cydalio.Common.Core
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports System.Xml
Imports System.Text

Namespace Connectors.Olap
    Public Class CVTimeMember
        Inherits BaseObject

        ''' <summary>
        ''' The wrapped member; every name, caption and identifier here derives from it, and most
        ''' members dereference it without a null check, so reading them while it is Nothing raises
        ''' a NullReferenceException.
        ''' </summary>
        Private mvarMember As Member
        ''' <summary>
        ''' Backing list for CVParallelPeriods; ArrangeParallelPeriods swaps a new, lag-sorted list
        ''' object into this field, so references taken earlier keep the old order.
        ''' </summary>
        Private mvarParallelPeriods As CVParallelPeriods
        ''' <summary>
        ''' Backing list for CVPeriodsToDates; several members use only its first entry (index 0) as
        ''' the PeriodsToDate level.
        ''' </summary>
        Private mvarPeriodsToDates As CVPeriodsToDates
        ''' <summary>
        ''' Option of the last parallel period processed by GetMdx or GetParallelPeriodsMdx; the
        ''' aggregate-name and member-expression properties produce their aggregate text only while
        ''' it is PP_Aggregate.
        ''' </summary>
        Private mvarCPOption As ParallelPeriodOption
        ''' <summary>
        ''' Caller-chosen action, read by UniqueName only when there are periods-to-date but no
        ''' parallel periods, and by Caption and ShortTooltip.
        ''' </summary>
        Private mvarDefaultAction As ParallelPeriodOption

        ''' <summary>
        ''' Strips the hierarchy prefix and every closing bracket from DefaultAggregateName to get a
        ''' bare label. For example, with hierarchy [Time].[Cal] and name [Time].[Cal].[PP_Q2],
        ''' removing "[Time].[Cal].[" leaves "PP_Q2]", and removing "]" leaves "PP_Q2". A null or
        ''' empty name is returned unchanged.
        ''' </summary>
        Public ReadOnly Property DefaultAggregateCaption() As String
            Get
                Dim myS As String
                Dim myDefaultAggregateName As String
                Dim myDefaultIsValid As Boolean

                myDefaultAggregateName = Me.DefaultAggregateName
                myDefaultIsValid = Not String.IsNullOrEmpty(myDefaultAggregateName)

                If myDefaultIsValid = True Then
                    ' Replace removes every occurrence, not only a leading one; a name lacking the
                    ' prefix just loses its closing brackets, and the next step also drops any "]"
                    ' that belongs to the label itself.
                    myDefaultAggregateName = Replace(myDefaultAggregateName, Me.Member.Hierarchy.UniqueName & ".[", "")
                    myDefaultAggregateName = Replace(myDefaultAggregateName, "]", "")
                End If
                myS = myDefaultAggregateName
                Return myS
            End Get
        End Property

        ''' <summary>
        ''' Uses the parallel-period list's own DefaultAggregateName when the list has entries and
        ''' that name is non-empty; otherwise it falls back to the generated PPAggregateName,
        ''' "[hierarchy].[PP_caption]". ArrangeParallelPeriods copies the custom name onto its
        ''' sorted list, so the name survives reordering.
        ''' </summary>
        Public ReadOnly Property DefaultAggregateName() As String
            Get
                Dim myS As String
                Dim myIsNothing As Boolean

                myIsNothing = (Me.CVParallelPeriods Is Nothing)
                If myIsNothing = True Then
                    myS = Me.PPAggregateName
                    Return myS
                End If
                myIsNothing = (Me.CVParallelPeriods.Count <= 0)
                If myIsNothing = True Then
                    myS = Me.PPAggregateName
                    Return myS
                End If
                ' The flag here is true when a custom name is set, not when one is missing.
                myIsNothing = (Me.CVParallelPeriods.DefaultAggregateName <> "")
                If myIsNothing = True Then
                    myS = Me.CVParallelPeriods.DefaultAggregateName
                Else
                    myS = Me.PPAggregateName
                End If
                Return myS
            End Get
        End Property

        ''' <summary>
        ''' Plain stored value; changing it switches UniqueName's periods-to-date path between the
        ''' PTD aggregate name and the PeriodsToDate list, and changes what Caption and ShortTooltip
        ''' show.
        ''' </summary>
        Public Property DefaultAction() As ParallelPeriodOption
            Get
                Return mvarDefaultAction
            End Get
            Set(ByVal value As ParallelPeriodOption)
                mvarDefaultAction = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes the option recorded by the last GetMdx or GetParallelPeriodsMdx call; UniqueName
        ''' reads it right after calling one of them, so it reflects the current lists only after
        ''' such a call.
        ''' </summary>
        Public ReadOnly Property CVParallelPeriodOption() As ParallelPeriodOption
            Get
                Return mvarCPOption
            End Get
        End Property

        ''' <summary>
        ''' Creates an empty list on first read so callers can always use Count; after that the
        ''' field is no longer Nothing, which is why GetMdx tests for both Nothing and empty.
        ''' </summary>
        Public Property CVPeriodsToDates() As CVPeriodsToDates
            Get
                If mvarPeriodsToDates Is Nothing Then
                    mvarPeriodsToDates = New CVPeriodsToDates()
                End If
                Return mvarPeriodsToDates
            End Get
            Set(ByVal Value As CVPeriodsToDates)
                mvarPeriodsToDates = Value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy creation as CVPeriodsToDates; assigning here replaces the list that the
        ''' ordering and aggregate-name code works on.
        ''' </summary>
        Public Property CVParallelPeriods() As CVParallelPeriods
            Get
                If mvarParallelPeriods Is Nothing Then
                    mvarParallelPeriods = New CVParallelPeriods
                End If
                Return mvarParallelPeriods
            End Get
            Set(ByVal Value As CVParallelPeriods)
                mvarParallelPeriods = Value
            End Set
        End Property

        Public ReadOnly Property Member() As Member
            Get
                Return mvarMember
            End Get
        End Property

        ''' <summary>
        ''' True only when a member is wrapped, it has a level, and its dimension reports itself as
        ''' a time dimension. PPWithMemberExpression, PTDWithMemberExpression and
        ''' PTDWithMemberExpressionOnly return an empty string when this is false.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                Dim myMemberNotFound As Boolean

                myMemberNotFound = (mvarMember Is Nothing)
                If myMemberNotFound = True Then
                    Return False
                Else
                    myMemberNotFound = (mvarMember.Level Is Nothing)
                    If myMemberNotFound = True Then
                        Return False
                    Else
                        ' The dimension check runs last, after both null checks, so it is reached
                        ' only when the member and its level exist.
                        myMemberNotFound = Not mvarMember.Dimension.IsTimeDimension
                        If myMemberNotFound = True Then
                            Return False
                        Else
                            Return True
                        End If
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the member's plain unique name when both lists are empty. Otherwise it returns
        ''' MDX for the configured calculations, taking the first matching case: both lists,
        ''' parallel periods only, or periods-to-date only.
        ''' </summary>
        Public Overrides Property UniqueName() As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myOldParallelPeriods As CVParallelPeriods
                Dim myNewParallelPeriods As CVParallelPeriods
                Dim myCheck As Boolean
                Dim myIsAggregate As Boolean

                ' The plain name is the result when neither list has entries and no case below
                ' matches.
                myS = mvarMember.UniqueName
                Select Case True
                    Case (Me.CVParallelPeriods.Count > 0) AndAlso (Me.CVPeriodsToDates.Count > 0)
                        ' Cloned before GetMdx because GetMdx's arrange step replaces the list
                        ' with a lag-sorted one; restoring the clone afterwards keeps the caller's
                        ' order, so reading UniqueName leaves the list as it was.
                        myOldParallelPeriods = CType(Me.CVParallelPeriods.Clone(), CVParallelPeriods)
                        myS = Me.GetMdx(False, True)
                        ' GetMdx had to run first because it records the option checked here. In
                        ' aggregate mode the crossed set is replaced by the aggregate member names
                        ' followed by DefaultAggregateName.
                        myCheck = (Me.CVParallelPeriodOption = ParallelPeriodOption.PP_Aggregate)
                        If myCheck = True Then
                            myS = Me.PPAggregateUniqueName1(True)
                        End If
                        myCheck = (Me.CVParallelPeriods.Count = myOldParallelPeriods.Count)
                        If myCheck = True Then
                            Me.CVParallelPeriods = myOldParallelPeriods
                        End If
                    ' Parallel periods only: the list text includes the member itself. In
                    ' aggregate mode it becomes the named aggregate members followed by the
                    ' member's unique name, via PPAggregateName1. Restoring the clone undoes the
                    ' lag sort, as in the case above.
                    Case Me.CVParallelPeriods.Count > 0
                        myNewParallelPeriods = CType(Me.CVParallelPeriods.Clone(), CVParallelPeriods)
                        myS = Me.GetParallelPeriodsMdx(True, True)
                        myCheck = (Me.CVParallelPeriodOption = ParallelPeriodOption.PP_Aggregate)
                        If myCheck = True Then
                            myS = Me.PPAggregateName1(True)
                        End If
                        myCheck = (Me.CVParallelPeriods.Count = myNewParallelPeriods.Count)
                        If myCheck = True Then
                            Me.CVParallelPeriods = myNewParallelPeriods
                        End If
                    ' Periods-to-date only: the choice follows DefaultAction rather than the
                    ' recorded option, which this path never updates. Aggregate mode yields the
                    ' single name from PTDAggregateName; otherwise the result is the PeriodsToDate
                    ' list without the member.
                    Case Me.CVPeriodsToDates.Count > 0
                        myIsAggregate = (Me.DefaultAction = ParallelPeriodOption.PP_Aggregate)
                        If myIsAggregate = True Then
                            myS = Me.PTDAggregateName
                        Else
                            myS = Me.GetPeriodsToDateMdx(False)
                        End If
                End Select
                myResult = myS
                Return myResult
            End Get
            Set(ByVal Value As String)
                ' The name is always derived, so assigning it throws.
                Throw New Exception("Set on TimeMember.UniqueName is not supported.")
            End Set
        End Property

        ''' <summary>
        ''' Default property that builds a comma-and-newline separated MDX set list. With no
        ''' calculations it returns UniqueName; with parallel periods only it delegates to
        ''' GetParallelPeriodsMdx; with both lists it crosses every periods-to-date level with every
        ''' parallel period. The flags append the member's unique name at the end and sort the
        ''' parallel periods by lag first.
        ''' </summary>
        Default Public ReadOnly Property GetMdx(ByVal MyIncludeMemberMdx As Boolean, ByVal MyArrangeParallePeriods As Boolean) As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myPTD As CVPeriodsToDate
                Dim myPP As CVParallelPeriod
                Dim myIsValid As Boolean
                Dim myCheck As Boolean

                myS = ""
                ' Both fields still Nothing means neither list property has been read or assigned
                ' yet.
                myIsValid = ((mvarPeriodsToDates Is Nothing) AndAlso (mvarParallelPeriods Is Nothing))
                If myIsValid = True Then
                    myResult = Me.UniqueName
                    Return myResult
                End If
                ' Lists created empty by their getters land here instead. This return and the one
                ' above cannot recurse, because UniqueName calls back into GetMdx only when both
                ' lists have entries.
                myIsValid = (((mvarPeriodsToDates Is Nothing) OrElse (mvarPeriodsToDates.Count <= 0)) AndAlso ((mvarParallelPeriods Is Nothing) OrElse (mvarParallelPeriods.Count <= 0)))
                If myIsValid = True Then
                    myResult = Me.UniqueName
                    Return myResult
                End If
                ' Periods-to-date absent or empty while parallel periods exist, so the
                ' parallel-period builder does the work and records the option.
                myIsValid = ((mvarPeriodsToDates Is Nothing) OrElse (mvarPeriodsToDates.Count = 0))
                If myIsValid = True Then
                    myResult = Me.GetParallelPeriodsMdx(MyIncludeMemberMdx, MyArrangeParallePeriods)
                    Return myResult
                End If

                ' Reset before the loop, so the recorded option ends up matching the last parallel
                ' period visited.
                mvarCPOption = ParallelPeriodOption.PP_Single
                ' Reaching here means periods-to-date are present; with no parallel periods this
                ' block is skipped, and the result is only the member name, or empty when it is
                ' not requested.
                myIsValid = ((mvarPeriodsToDates.Count > 0) AndAlso (mvarParallelPeriods IsNot Nothing) AndAlso (mvarParallelPeriods.Count > 0))
                If myIsValid = True Then
                    For Each myPTD In mvarPeriodsToDates
                        myCheck = (myS <> "")
                        If myCheck = True Then
                            myS = myS & "," & vbCrLf
                        End If
                        ' Sorting replaces the field before the inner loop enumerates it, so that
                        ' loop walks the periods in lag-descending order.
                        myCheck = MyArrangeParallePeriods
                        If myCheck = True Then
                            Me.ArrangeParallelPeriods()
                        End If
                        For Each myPP In mvarParallelPeriods
                            ' For level [Time].[Year] with single periods A and B, this adds
                            ' "PeriodsToDate ( [Time].[Year] ,  A )" and the same for B, joined by
                            ' a comma and newline. An aggregate period instead empties all text
                            ' gathered so far and flags aggregate mode; UniqueName then builds the
                            ' names through PPAggregateUniqueName1.
                            Select Case myPP.ParallelPeriodOption
                                Case ParallelPeriodOption.PP_Single
                                    myCheck = (myS <> "")
                                    If myCheck = True Then
                                        myS = myS & "," & vbCrLf
                                    End If
                                    myS = myS & "PeriodsToDate ( " & myPTD.Level.UniqueName & " ,  " & myPP.GetSingleMDX(False) & " )"
                                    mvarCPOption = ParallelPeriodOption.PP_Single
                                Case ParallelPeriodOption.PP_Aggregate
                                    myS = ""
                                    mvarCPOption = ParallelPeriodOption.PP_Aggregate
                            End Select
                        Next
                        ' The level's own periods-to-date expression follows the crossed entries,
                        ' but only when some text survived; a period that cleared the text also
                        ' drops this part.
                        myCheck = (myS <> "")
                        If myCheck = True Then
                            myS = myS & "," & vbCrLf
                            myS = myS & myPTD.GetSingleMDX()
                        End If
                    Next
                End If

                ' The member name goes last, after " , " and a newline; with empty text it is the
                ' whole result.
                myCheck = MyIncludeMemberMdx
                If myCheck = True Then
                    myIsValid = (myS <> "")
                    If myIsValid = True Then
                        myS = myS & " , " & vbCrLf
                    End If
                    myS = myS & mvarMember.UniqueName
                End If
                myResult = myS
                Return myResult
            End Get
        End Property


#Region "Parallel Periods"
        ''' <summary>
        ''' Lists the aggregate parallel-period members as [hierarchy].[name], numbering unnamed
        ''' ones downward. For example, three unnamed periods on caption Q2 give [H].[PP_3_Q2],
        ''' [H].[PP_2_Q2] and [H].[PP_1_Q2], the same names PPWithMemberExpression1 defines. The
        ''' names appear only while the recorded option is PP_Aggregate; the flag appends
        ''' DefaultAggregateName, so with any other option the result is that name alone or empty.
        ''' </summary>
        Public ReadOnly Property PPAggregateUniqueName1(ByVal MyIncludeMemberMdx As Boolean) As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myIsValid As Boolean
                Dim myHasText As Boolean
                Dim myValue As Integer
                Dim myPP As CVParallelPeriod

                myS = ""
                ' Overwritten with the list count inside the block; unnamed periods take Count,
                ' Count-1, down to 1 in list order, while named ones still consume a number.
                myValue = 1
                myIsValid = (mvarCPOption = ParallelPeriodOption.PP_Aggregate)
                If myIsValid = True Then
                    myValue = mvarParallelPeriods.Count
                    For Each myPP In mvarParallelPeriods
                        myIsValid = (myS <> "")
                        If myIsValid = True Then
                            myS = myS & "," & vbCrLf
                        End If
                        myS = myS & mvarMember.Hierarchy.UniqueName
                        myS = myS & "."
                        myS = myS & "["
                        myIsValid = (myPP.Name <> "")
                        If myIsValid = True Then
                            myS = myS & myPP.Name
                        Else
                            myS = myS & "PP_"
                            myS = myS & myValue.ToString & "_"
                            myS = myS & mvarMember.Caption
                        End If
                        myS = myS & "]"
                        myValue = myValue - 1
                    Next
                End If
                myIsValid = MyIncludeMemberMdx
                If myIsValid = True Then
                    myHasText = (myS <> "")
                    If myHasText = True Then
                        myS = myS & " , " & vbCrLf
                    End If
                    myS = myS & Me.DefaultAggregateName
                End If
                myResult = myS
                Return myResult
            End Get
        End Property

        ''' <summary>
        ''' Same aggregate member names and numbering as PPAggregateUniqueName1, but the flag
        ''' appends the member's own unique name instead of DefaultAggregateName. UniqueName uses it
        ''' when there are parallel periods but no periods-to-date.
        ''' </summary>
        Public ReadOnly Property PPAggregateName1(ByVal MyIncludeMemberMdx As Boolean) As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myIsValid As Boolean
                Dim myHasText As Boolean
                Dim myValue As Integer
                Dim myPP As CVParallelPeriod

                myS = ""
                myValue = 1
                myIsValid = (mvarCPOption = ParallelPeriodOption.PP_Aggregate)
                If myIsValid = True Then
                    myValue = mvarParallelPeriods.Count
                    For Each myPP In mvarParallelPeriods
                        myIsValid = (myS <> "")
                        If myIsValid = True Then
                            myS = myS & "," & vbCrLf
                        End If
                        myS = myS & mvarMember.Hierarchy.UniqueName
                        myS = myS & "."
                        myS = myS & "["
                        myIsValid = (myPP.Name <> "")
                        If myIsValid = True Then
                            myS = myS & myPP.Name
                        Else
                            myS = myS & "PP_"
                            myS = myS & myValue.ToString & "_"
                            myS = myS & mvarMember.Caption
                        End If
                        myS = myS & "]"
                        myValue = myValue - 1
                    Next
                End If
                myIsValid = MyIncludeMemberMdx
                If myIsValid = True Then
                    myHasText = (myS <> "")
                    If myHasText = True Then
                        myS = myS & " , " & vbCrLf
                    End If
                    myS = myS & mvarMember.UniqueName
                End If
                myResult = myS
                Return myResult
            End Get
        End Property

        ''' <summary>
        ''' Builds calculated-member definitions as tokens separated by "|": MEMBER, the name, AS, a
        ''' quote, AGGREGATE, then parentheses and braces around a set. There is one definition per
        ''' parallel period, named exactly as in PPAggregateUniqueName1. The result is empty unless
        ''' the recorded option is PP_Aggregate.
        ''' </summary>
        Public ReadOnly Property PPWithMemberExpression1() As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myIsAggregate As Boolean
                Dim myIsValid As Boolean
                Dim myValue As Integer
                Dim myPP As CVParallelPeriod

                myS = ""
                myValue = 1
                myIsAggregate = (mvarCPOption = ParallelPeriodOption.PP_Aggregate)
                If myIsAggregate = True Then
                    ' With periods-to-date, each member aggregates PeriodsToDate at the first
                    ' entry's level over its period. A final member named DefaultAggregateName
                    ' aggregates PeriodsToDate over UniqueName; evaluating UniqueName here reruns
                    ' GetMdx, which records the option again.
                    myIsValid = (mvarPeriodsToDates.Count > 0)
                    If myIsValid = True Then
                        myValue = mvarParallelPeriods.Count
                        For Each myPP In mvarParallelPeriods
                            myS = myS & "MEMBER|"
                            myS = myS & mvarMember.Hierarchy.UniqueName
                            myS = myS & "."
                            myS = myS & "["
                            myIsValid = (myPP.Name <> "")
                            If myIsValid = True Then
                                myS = myS & myPP.Name
                            Else
                                myS = myS & "PP_"
                                myS = myS & myValue.ToString & "_"
                                myS = myS & mvarMember.Caption
                            End If
                            myS = myS & "]|"
                            myS = myS & "AS|"
                            myS = myS & "'|"
                            myS = myS & "AGGREGATE|"
                            myS = myS & "(|"
                            myS = myS & "{|"
                            myS = myS & "PeriodsToDate ( " & mvarPeriodsToDates(0).Level.UniqueName & " ,  " & myPP.GetSingleMDX(False) & " )|"
                            myS = myS & "}|"
                            myS = myS & ")|"
                            myS = myS & "'|"
                            myValue = myValue - 1
                        Next
                        ' The default member is added only when at least one period member was
                        ' written.
                        myIsValid = (myS <> "")
                        If myIsValid = True Then
                            myS = myS & "MEMBER|"
                            myS = myS & Me.DefaultAggregateName & "|"
                            myS = myS & "AS|"
                            myS = myS & "'|"
                            myS = myS & "AGGREGATE|"
                            myS = myS & "(|"
                            myS = myS & "{|"
                            myS = myS & "PeriodsToDate ( " & mvarPeriodsToDates(0).Level.UniqueName & " ,  " & Me.UniqueName & " )|"
                            myS = myS & "}|"
                            myS = myS & ")|"
                            myS = myS & "'|"
                        End If
                    Else
                        ' Without periods-to-date, each member aggregates just that period's
                        ' single MDX.
                        myValue = mvarParallelPeriods.Count
                        For Each myPP In mvarParallelPeriods
                            myS = myS & "MEMBER|"
                            myS = myS & mvarMember.Hierarchy.UniqueName
                            myS = myS & "."
                            myS = myS & "["
                            myIsValid = (myPP.Name <> "")
                            If myIsValid = True Then
                                myS = myS & myPP.Name
                            Else
                                myS = myS & "PP_"
                                myS = myS & myValue.ToString & "_"
                                myS = myS & mvarMember.Caption
                            End If
                            myS = myS & "]|"
                            myS = myS & "AS|"
                            myS = myS & "'|"
                            myS = myS & "AGGREGATE|"
                            myS = myS & "(|"
                            myS = myS & "{|"
                            myS = myS & myPP.GetSingleMDX(False) & "|"
                            myS = myS & "}|"
                            myS = myS & ")|"
                            myS = myS & "'|"
                            myValue = myValue - 1
                        Next
                    End If
                End If
                myResult = myS
                Return myResult
            End Get
        End Property

        ''' <summary>
        ''' In aggregate mode, returns PeriodsToDate at the first periods-to-date level over the
        ''' fixed PPAggregateName, followed by that level's own expression. That mode needs at least
        ''' one periods-to-date entry, since index 0 is read. With any other option only the member
        ''' name, or nothing, is returned.
        ''' </summary>
        Public ReadOnly Property PPAggregateUniqueName(ByVal MyIncludeMemberMdx As Boolean) As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myIsValid As Boolean
                Dim myHasText As Boolean

                myS = ""
                myIsValid = (mvarCPOption = ParallelPeriodOption.PP_Aggregate)
                If myIsValid = True Then
                    myS = "PeriodsToDate ( " & Me.CVPeriodsToDates(0).Level.UniqueName & " ,  " & Me.PPAggregateName & " )"
                End If
                myIsValid = (myS <> "")
                If myIsValid = True Then
                    myS = myS & "," & vbCrLf
                    myS = myS & Me.CVPeriodsToDates(0).GetSingleMDX()
                End If
                myIsValid = MyIncludeMemberMdx
                If myIsValid = True Then
                    myHasText = (myS <> "")
                    If myHasText = True Then
                        myS = myS & " , " & vbCrLf
                    End If
                    myS = myS & mvarMember.UniqueName
                End If
                myResult = myS
                Return myResult
            End Get
        End Property

        ''' <summary>
        ''' Fixed name for the single parallel-period aggregate member: hierarchy [Time].[Cal] and
        ''' caption Q2 give [Time].[Cal].[PP_Q2]. It is empty when no member is wrapped, and it
        ''' serves as the fallback for DefaultAggregateName.
        ''' </summary>
        Public ReadOnly Property PPAggregateName() As String
            Get
                Dim myS As String
                Dim myIsNothing As Boolean

                myIsNothing = (mvarMember Is Nothing)
                If myIsNothing = True Then
                    myS = ""
                Else
                    myS = mvarMember.Hierarchy.UniqueName & ".[PP_" & mvarMember.Caption & "]"
                End If
                Return myS
            End Get
        End Property

        ''' <summary>
        ''' Defines that single aggregate member as "|"-separated tokens that aggregate the set from
        ''' GetParallelPeriodsMdx, with the member included; empty when IsValid fails. Building it
        ''' sorts the parallel periods and records the option as side effects.
        ''' </summary>
        Public ReadOnly Property PPWithMemberExpression() As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myIsNotValid As Boolean

                myS = String.Empty
                myIsNotValid = Not Me.IsValid
                If myIsNotValid = True Then
                    myResult = myS
                    Return myResult
                End If
                myS = myS & "MEMBER|"
                myS = myS & Me.PPAggregateName & "|"
                myS = myS & "AS|"
                myS = myS & "'|"
                myS = myS & "AGGREGATE|"
                myS = myS & "(|"
                myS = myS & "{" & Me.GetParallelPeriodsMdx(True, True) & "}|"
                myS = myS & ")|"
                myS = myS & "'|"
                myResult = myS
                Return myResult
            End Get
        End Property

        ''' <summary>
        ''' Joins every parallel period's GetSingleMDX(False) text with a comma and newline, in
        ''' lag-descending order when arranging is requested, then optionally appends the member's
        ''' unique name. Single and aggregate periods produce the same text; the option only decides
        ''' what is recorded, and the last entry's option wins.
        ''' </summary>
        Public ReadOnly Property GetParallelPeriodsMdx(ByVal MyIncludeMemberMdx As Boolean, ByVal MyArrangeParallePeriods As Boolean) As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myIsValid As Boolean
                Dim myCheck As Boolean
                Dim myPP As CVParallelPeriod

                myS = ""
                ' An absent or empty list falls back to UniqueName, which calls back here only
                ' when the list has entries, so the two never loop.
                myIsValid = (mvarParallelPeriods Is Nothing)
                If myIsValid = True Then
                    myResult = Me.UniqueName
                    Return myResult
                End If
                myIsValid = (mvarParallelPeriods.Count <= 0)
                If myIsValid = True Then
                    myResult = Me.UniqueName
                    Return myResult
                End If
                myCheck = MyArrangeParallePeriods
                If myCheck = True Then
                    Me.ArrangeParallelPeriods()
                End If
                ' For example, lags 1 and 3 are arranged as 3, then 1; if the lag-3 period is
                ' aggregate and the lag-1 period single, the recorded option ends as PP_Single.
                For Each myPP In mvarParallelPeriods
                    Select Case myPP.ParallelPeriodOption
                        Case ParallelPeriodOption.PP_Aggregate
                            myCheck = (myS <> "")
                            If myCheck = True Then
                                myS = myS & "," & vbCrLf
                            End If
                            myS = myS & myPP.GetSingleMDX(False)
                            mvarCPOption = ParallelPeriodOption.PP_Aggregate
                        Case ParallelPeriodOption.PP_Single
                            myCheck = (myS <> "")
                            If myCheck = True Then
                                myS = myS & "," & vbCrLf
                            End If
                            myS = myS & myPP.GetSingleMDX(False)
                            mvarCPOption = ParallelPeriodOption.PP_Single
                    End Select
                Next
                myCheck = MyIncludeMemberMdx
                If myCheck = True Then
                    myIsValid = (myS <> "")
                    If myIsValid = True Then
                        myS = myS & " , " & vbCrLf
                    End If
                    myS = myS & mvarMember.UniqueName
                End If
                myResult = myS
                Return myResult
            End Get
        End Property

        ''' <summary>
        ''' Returns a lag-sorted copy without touching the field. Fewer than two entries give a new
        ''' empty list rather than the original, and the copy does not carry DefaultAggregateName.
        ''' </summary>
        Private Function SortParallelPeriods() As CVParallelPeriods
            Dim myLag() As Integer
            Dim myFoundPP As CVParallelPeriod
            Dim myCounter As Integer
            Dim myInner As Integer
            Dim myTemp As Integer
            Dim myNewParallelPeriods As CVParallelPeriods
            Dim myResult As CVParallelPeriods
            Dim myCheck As Boolean

            myNewParallelPeriods = New CVParallelPeriods
            myCheck = (mvarParallelPeriods Is Nothing)
            If myCheck = True Then
                myResult = myNewParallelPeriods
                Return myResult
            End If
            myCheck = (mvarParallelPeriods.Count <= 1)
            If myCheck = True Then
                myResult = myNewParallelPeriods
                Return myResult
            End If

            ReDim myLag(mvarParallelPeriods.Count - 1)
            For myCounter = 0 To mvarParallelPeriods.Count - 1
                myLag(myCounter) = mvarParallelPeriods(myCounter).Lag
            Next

            ' Exchange sort into descending order: lags [1, 4, 2] become [4, 1, 2] after position
            ' 0 is compared with the rest, then [4, 2, 1] after position 1.
            For myCounter = myLag.GetLowerBound(0) To myLag.GetUpperBound(0) - 1
                For myInner = myCounter + 1 To myLag.GetUpperBound(0)
                    myCheck = (myLag(myCounter) < myLag(myInner))
                    If myCheck = True Then
                        myTemp = myLag(myCounter)
                        myLag(myCounter) = myLag(myInner)
                        myLag(myInner) = myTemp
                    End If
                Next
            Next

            myNewParallelPeriods = New CVParallelPeriods
            For myCounter = myLag.GetLowerBound(0) To myLag.GetUpperBound(0)
                ' Each sorted lag is resolved back to a period through GetLevelByDepth on the
                ' original list; Nothing results are skipped, and the count check below detects
                ' them.
                myFoundPP = CType(mvarParallelPeriods.GetLevelByDepth(myLag(myCounter)), CVParallelPeriod)
                myCheck = Not (myFoundPP Is Nothing)
                If myCheck = True Then
                    myNewParallelPeriods.Add(myFoundPP)
                End If
            Next

            ' A short copy means some lag did not resolve, so the original list is returned
            ' instead.
            myCheck = ((myNewParallelPeriods.Count > 0) AndAlso (myNewParallelPeriods.Count = mvarParallelPeriods.Count))
            If myCheck = True Then
                myResult = myNewParallelPeriods
            Else
                myResult = mvarParallelPeriods
            End If
            Return myResult
        End Function

        ''' <summary>
        ''' Same lag sort as SortParallelPeriods, but it assigns the sorted list to the field, and
        ''' it does nothing for a Nothing or single-entry list. The field is replaced only when
        ''' every lag resolved, so a failed lookup leaves the old order and list object in place.
        ''' </summary>
        Public Sub ArrangeParallelPeriods()
            Dim myLag() As Integer
            Dim myFoundPP As CVParallelPeriod
            Dim myCounter As Integer
            Dim myInner As Integer
            Dim myTemp As Integer
            Dim myNewParallelPeriods As CVParallelPeriods
            Dim myCheck As Boolean

            myCheck = (mvarParallelPeriods Is Nothing)
            If myCheck = True Then
                Return
            End If
            myCheck = (mvarParallelPeriods.Count <= 1)
            If myCheck = True Then
                Return
            End If

            ReDim myLag(mvarParallelPeriods.Count - 1)
            For myCounter = 0 To mvarParallelPeriods.Count - 1
                myLag(myCounter) = mvarParallelPeriods(myCounter).Lag
            Next

            For myCounter = myLag.GetLowerBound(0) To myLag.GetUpperBound(0) - 1
                For myInner = myCounter + 1 To myLag.GetUpperBound(0)
                    myCheck = (myLag(myCounter) < myLag(myInner))
                    If myCheck = True Then
                        myTemp = myLag(myCounter)
                        myLag(myCounter) = myLag(myInner)
                        myLag(myInner) = myTemp
                    End If
                Next
            Next

            myNewParallelPeriods = New CVParallelPeriods
            ' Copied so that DefaultAggregateName keeps returning the custom name after
            ' reordering.
            myNewParallelPeriods.DefaultAggregateName = mvarParallelPeriods.DefaultAggregateName
            For myCounter = myLag.GetLowerBound(0) To myLag.GetUpperBound(0)
                myFoundPP = CType(mvarParallelPeriods.GetLevelByDepth(myLag(myCounter)), CVParallelPeriod)
                myCheck = Not (myFoundPP Is Nothing)
                If myCheck = True Then
                    myNewParallelPeriods.Add(myFoundPP)
                End If
            Next

            myCheck = ((myNewParallelPeriods IsNot Nothing) AndAlso (myNewParallelPeriods.Count = mvarParallelPeriods.Count))
            If myCheck = True Then
                mvarParallelPeriods = myNewParallelPeriods
            End If
        End Sub

        ''' <summary>
        ''' Returns only the sets that PPWithMemberExpression1 aggregates, without the member
        ''' definitions. Each set is written as {|…}| and joined by ",|", and the whole is wrapped
        ''' in an outer {|…}|. The result is empty unless the recorded option is PP_Aggregate.
        ''' </summary>
        Public ReadOnly Property PPWithMemberExpression1Only() As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myIsAggregate As Boolean
                Dim myHasPTD As Boolean
                Dim myCheck As Boolean
                Dim myPP As CVParallelPeriod

                myS = ""
                myIsAggregate = (mvarCPOption = ParallelPeriodOption.PP_Aggregate)
                If myIsAggregate = True Then
                    ' With periods-to-date, each set is PeriodsToDate at the first entry's level
                    ' over one period, plus a last set over UniqueName; without periods-to-date,
                    ' each set is a period's single MDX.
                    myHasPTD = (mvarPeriodsToDates.Count > 0)
                    If myHasPTD = True Then
                        For Each myPP In mvarParallelPeriods
                            myCheck = (myS <> "")
                            If myCheck = True Then
                                myS = myS & ",|"
                            End If
                            myS = myS & "{|"
                            myS = myS & "PeriodsToDate ( " & mvarPeriodsToDates(0).Level.UniqueName & " ,  " & myPP.GetSingleMDX(False) & " )|"
                            myS = myS & "}|"
                        Next
                        myCheck = (myS <> "")
                        If myCheck = True Then
                            myS = myS & ",|"
                            myS = myS & "{|"
                            myS = myS & "PeriodsToDate ( " & mvarPeriodsToDates(0).Level.UniqueName & " ,  " & Me.UniqueName & " )|"
                            myS = myS & "}|"
                        End If
                    Else
                        For Each myPP In mvarParallelPeriods
                            myCheck = (myS <> "")
                            If myCheck = True Then
                                myS = myS & ",|"
                            End If
                            myS = myS & "{|"
                            myS = myS & myPP.GetSingleMDX(False) & "|"
                            myS = myS & "}|"
                        Next
                    End If
                End If
                myCheck = (myS <> "")
                If myCheck = True Then
                    myS = "{|" & myS & "}|"
                End If
                myResult = myS
                Return myResult
            End Get
        End Property
#End Region


#Region "Periods To Date"
        ''' <summary>
        ''' Name of the periods-to-date aggregate member, built from the first entry's level caption
        ''' and the member caption: level caption Year and member caption Q2 give
        ''' [Time].[Cal].[PTD_Year_Q2]. It is empty when no member is wrapped; otherwise at least
        ''' one entry must exist, since index 0 is read.
        ''' </summary>
        Public ReadOnly Property PTDAggregateName() As String
            Get
                Dim myS As String
                Dim myIsNothing As Boolean

                myIsNothing = (mvarMember Is Nothing)
                If myIsNothing = True Then
                    myS = ""
                Else
                    myS = mvarMember.Hierarchy.UniqueName & ".[PTD_" & Me.CVPeriodsToDates(0).Level.Caption & "_" & mvarMember.Caption & "]"
                End If
                Return myS
            End Get
        End Property

        ''' <summary>
        ''' Defines the member named by PTDAggregateName as "|"-separated tokens that aggregate only
        ''' the first entry's periods-to-date expression; later entries are not included. The result
        ''' is empty when IsValid fails.
        ''' </summary>
        Public ReadOnly Property PTDWithMemberExpression() As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myIsNotValid As Boolean

                myS = String.Empty
                myIsNotValid = Not Me.IsValid
                If myIsNotValid = True Then
                    myResult = myS
                    Return myResult
                End If
                myS = myS & "MEMBER|"
                myS = myS & Me.PTDAggregateName & "|"
                myS = myS & "AS|"
                myS = myS & "'|"
                myS = myS & "AGGREGATE|"
                myS = myS & "(|"
                myS = myS & "{|" & Me.CVPeriodsToDates(0).GetSingleMDX() & "|}|"
                myS = myS & ")|"
                myS = myS & "'|"
                myResult = myS
                Return myResult
            End Get
        End Property

        ''' <summary>
        ''' Joins each entry's GetSingleMDX() with a comma and newline and optionally appends the
        ''' member's unique name. An absent or empty list falls back to UniqueName, which calls here
        ''' only when the list has entries.
        ''' </summary>
        Public ReadOnly Property GetPeriodsToDateMdx(ByVal MyIncludeMemberMdx As Boolean) As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myPTD As CVPeriodsToDate
                Dim myCheck As Boolean
                Dim myHasText As Boolean

                myS = ""
                myCheck = (mvarPeriodsToDates Is Nothing)
                If myCheck = True Then
                    myResult = Me.UniqueName
                    Return myResult
                End If
                myCheck = (mvarPeriodsToDates.Count <= 0)
                If myCheck = True Then
                    myResult = Me.UniqueName
                    Return myResult
                End If
                For Each myPTD In mvarPeriodsToDates
                    myCheck = (myS <> "")
                    If myCheck = True Then
                        myS = myS & "," & vbCrLf
                    End If
                    myS = myS & myPTD.GetSingleMDX()
                Next
                myCheck = MyIncludeMemberMdx
                If myCheck = True Then
                    myHasText = (myS <> "")
                    If myHasText = True Then
                        myS = myS & " , " & vbCrLf
                    End If
                    myS = myS & mvarMember.UniqueName
                End If
                myResult = myS
                Return myResult
            End Get
        End Property

        ''' <summary>
        ''' Just the set part of PTDWithMemberExpression, {|first entry's expression|}|, or empty
        ''' when IsValid fails.
        ''' </summary>
        Public ReadOnly Property PTDWithMemberExpressionOnly() As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myIsNotValid As Boolean

                myS = String.Empty
                myIsNotValid = Not Me.IsValid
                If myIsNotValid = True Then
                    myResult = myS
                    Return myResult
                End If
                myS = myS & "{|" & Me.CVPeriodsToDates(0).GetSingleMDX() & "|}|"
                myResult = myS
                Return myResult
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Member caption followed by a marker for each active feature: with both lists and the
        ''' aggregate action, caption Q2 reads "Q2 ,ParallelPeriod ,PeriodsToDate , Aggregate".
        ''' Reading it creates the empty lists if they are absent.
        ''' </summary>
        Public Overrides Property Caption() As String
            Get
                Dim myS As String
                Dim myResult As String
                Dim myCheck As Boolean

                myS = mvarMember.Caption
                myCheck = (Me.CVParallelPeriods.Count > 0)
                If myCheck = True Then
                    myS = myS & " ,ParallelPeriod"
                End If
                myCheck = (Me.CVPeriodsToDates.Count > 0)
                If myCheck = True Then
                    myS = myS & " ,PeriodsToDate"
                End If
                myCheck = (mvarDefaultAction = ParallelPeriodOption.PP_Aggregate)
                If myCheck = True Then
                    myS = myS & " , Aggregate"
                End If
                myResult = myS
                Return myResult
            End Get
            Set(ByVal Value As String)
                ' The caption is derived, so assigning it throws.
                Throw New Exception("Can't set Caption on TimeMember.")
            End Set
        End Property

        Public ReadOnly Property Level() As Level
            Get
                Return mvarMember.Level
            End Get
        End Property

        ''' <summary>
        ''' Reached through the member's level, so it needs a level, unlike the code above that
        ''' reads the member's Hierarchy directly.
        ''' </summary>
        Public ReadOnly Property Hierarchy() As Hierarchy
            Get
                Return mvarMember.Level.Hierarchy
            End Get
        End Property

        ''' <summary>
        ''' Stores an empty string under the ShortTooltip key through BaseObject's SetProperty;
        ''' ShortTooltip builds and stores a fresh value each time it is read.
        ''' </summary>
        Public Sub ResetToolTip()
            Me.SetProperty("ShortTooltip", GetType(String), String.Empty)
        End Sub

        ''' <summary>
        ''' Builds an HTML tooltip: a title row with the member caption, a rule, then a table of
        ''' Type, list counts and Expression. The aggregate action shows the aggregate definitions:
        ''' PPWithMemberExpression1 when parallel periods exist, PTDWithMemberExpression for
        ''' periods-to-date alone. The simple action shows UniqueName.
        ''' </summary>
        Public Overrides ReadOnly Property ShortTooltip() As String
            Get
                ' Each row is this template with @PropertyName and @PropertyValue substituted.
                Const myTemplate As String = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                Dim myS As String
                Dim myRow As String
                Dim myExpression As String
                Dim myCheck As Boolean

                myS = String.Empty
                myS = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                myS = Replace(myS, "@Title", mvarMember.Caption)
                myS = myS & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

                ' PPWithMemberExpression1 is empty unless an earlier GetMdx or
                ' GetParallelPeriodsMdx call recorded aggregate mode, so the Expression row in
                ' this branch depends on what ran before the tooltip was read.
                myCheck = (Me.DefaultAction = ParallelPeriodOption.PP_Aggregate)
                If myCheck = True Then
                    myS = myS & "<table>"
                    myCheck = ((Me.CVParallelPeriods.Count > 0) AndAlso (Me.CVPeriodsToDates.Count > 0))
                    If myCheck = True Then
                        myRow = myTemplate
                        myRow = Replace(myRow, "@PropertyName", "Type")
                        myRow = Replace(myRow, "@PropertyValue", "Aggregate")
                        myS = myS & myRow
                        myRow = myTemplate
                        myRow = Replace(myRow, "@PropertyName", "ParallelPeriods")
                        myRow = Replace(myRow, "@PropertyValue", Me.CVParallelPeriods.Count.ToString)
                        myS = myS & myRow
                        myRow = myTemplate
                        myRow = Replace(myRow, "@PropertyName", "PeriodsToDate")
                        myRow = Replace(myRow, "@PropertyValue", Me.CVPeriodsToDates.Count.ToString)
                        myS = myS & myRow
                        myExpression = CommonRoutines.OptimizeMdxCommand(Me.PPWithMemberExpression1)
                        myRow = myTemplate
                        myRow = Replace(myRow, "@PropertyName", "Expression")
                        ' Expressions over 500 characters are cut to their first 500 and followed
                        ' by "..."; a 620-character expression shows 500 characters plus the
                        ' marker.
                        myCheck = (myExpression.Length > 500)
                        If myCheck = True Then
                            myRow = Replace(myRow, "@PropertyValue", myExpression.Substring(0, Math.Min(500, myExpression.Length)) & "...")
                        Else
                            myRow = Replace(myRow, "@PropertyValue", myExpression)
                        End If
                        myS = myS & myRow
                        ' Line breaks from the generated MDX become <br/> across the whole table
                        ' built so far.
                        myS = Replace(myS, vbCrLf, "<br/>")
                    Else
                        ' The combined case was handled above, so at most one of the two blocks
                        ' below runs.
                        myCheck = (Me.CVParallelPeriods.Count > 0)
                        If myCheck = True Then
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "Type")
                            myRow = Replace(myRow, "@PropertyValue", "Aggregate")
                            myS = myS & myRow
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "ParallelPeriods")
                            myRow = Replace(myRow, "@PropertyValue", Me.CVParallelPeriods.Count.ToString)
                            myS = myS & myRow
                            myExpression = CommonRoutines.OptimizeMdxCommand(Me.PPWithMemberExpression1)
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "Expression")
                            myCheck = (myExpression.Length > 500)
                            If myCheck = True Then
                                myRow = Replace(myRow, "@PropertyValue", myExpression.Substring(0, Math.Min(500, myExpression.Length)) & "...")
                            Else
                                myRow = Replace(myRow, "@PropertyValue", myExpression)
                            End If
                            myS = myS & myRow
                            myS = Replace(myS, vbCrLf, "<br/>")
                        End If
                        myCheck = (Me.CVPeriodsToDates.Count > 0)
                        If myCheck = True Then
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "Type")
                            myRow = Replace(myRow, "@PropertyValue", "Aggregate")
                            myS = myS & myRow
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "PeriodsToDate")
                            myRow = Replace(myRow, "@PropertyValue", Me.CVPeriodsToDates.Count.ToString)
                            myS = myS & myRow
                            myExpression = CommonRoutines.OptimizeMdxCommand(Me.PTDWithMemberExpression)
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "Expression")
                            myCheck = (myExpression.Length > 500)
                            If myCheck = True Then
                                myRow = Replace(myRow, "@PropertyValue", myExpression.Substring(0, Math.Min(500, myExpression.Length)) & "...")
                            Else
                                myRow = Replace(myRow, "@PropertyValue", myExpression)
                            End If
                            myS = myS & myRow
                            myS = Replace(myS, vbCrLf, "<br/>")
                        End If
                    End If
                Else
                    myS = myS & "<table>"
                    myCheck = ((Me.CVParallelPeriods.Count > 0) AndAlso (Me.CVPeriodsToDates.Count > 0))
                    If myCheck = True Then
                        myRow = myTemplate
                        myRow = Replace(myRow, "@PropertyName", "Type")
                        myRow = Replace(myRow, "@PropertyValue", "Simple")
                        myS = myS & myRow
                        myRow = myTemplate
                        myRow = Replace(myRow, "@PropertyName", "ParallelPeriods")
                        myRow = Replace(myRow, "@PropertyValue", Me.CVParallelPeriods.Count.ToString)
                        myS = myS & myRow
                        myRow = myTemplate
                        myRow = Replace(myRow, "@PropertyName", "PeriodsToDate")
                        myRow = Replace(myRow, "@PropertyValue", Me.CVPeriodsToDates.Count.ToString)
                        myS = myS & myRow
                        myExpression = CommonRoutines.OptimizeMdxCommand(Me.UniqueName)
                        myRow = myTemplate
                        myRow = Replace(myRow, "@PropertyName", "Expression")
                        myCheck = (myExpression.Length > 500)
                        If myCheck = True Then
                            myRow = Replace(myRow, "@PropertyValue", myExpression.Substring(0, Math.Min(500, myExpression.Length)) & "...")
                        Else
                            myRow = Replace(myRow, "@PropertyValue", myExpression)
                        End If
                        myS = myS & myRow
                        myS = Replace(myS, vbCrLf, "<br/>")
                    Else
                        myCheck = (Me.CVParallelPeriods.Count > 0)
                        If myCheck = True Then
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "Type")
                            myRow = Replace(myRow, "@PropertyValue", "Simple")
                            myS = myS & myRow
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "ParallelPeriods")
                            myRow = Replace(myRow, "@PropertyValue", Me.CVParallelPeriods.Count.ToString)
                            myS = myS & myRow
                            myExpression = CommonRoutines.OptimizeMdxCommand(Me.UniqueName)
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "Expression")
                            myCheck = (myExpression.Length > 500)
                            If myCheck = True Then
                                myRow = Replace(myRow, "@PropertyValue", myExpression.Substring(0, Math.Min(500, myExpression.Length)) & "...")
                            Else
                                myRow = Replace(myRow, "@PropertyValue", myExpression)
                            End If
                            myS = myS & myRow
                            myS = Replace(myS, vbCrLf, "<br/>")
                        End If
                        myCheck = (Me.CVPeriodsToDates.Count > 0)
                        If myCheck = True Then
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "Type")
                            myRow = Replace(myRow, "@PropertyValue", "Simple")
                            myS = myS & myRow
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "PeriodsToDate")
                            myRow = Replace(myRow, "@PropertyValue", Me.CVPeriodsToDates.Count.ToString)
                            myS = myS & myRow
                            myExpression = CommonRoutines.OptimizeMdxCommand(Me.UniqueName)
                            ' Here commas become ',<br/>' before the length check, so the inserted
                            ' tags count toward the 500-character limit; a tag the cut would split
                            ' is left out whole.
                            myExpression = Replace(myExpression, ",", ",<br/>")
                            myRow = myTemplate
                            myRow = Replace(myRow, "@PropertyName", "Expression")
                            myCheck = (myExpression.Length > 500)
                            If myCheck = True Then
                                myRow = Replace(myRow, "@PropertyValue", myExpression.CutBeforeTag(500) & "...")
                            Else
                                myRow = Replace(myRow, "@PropertyValue", myExpression)
                            End If
                            myS = myS & myRow
                            myS = Replace(myS, vbCrLf, "<br/>")
                        End If
                    End If
                End If
                ' With neither list filled, the table holds no rows.
                myS = myS & "</table>"

                ' The string always holds at least the title table here, so the fresh tooltip is
                ' always stored before the base value is returned.
                myCheck = Not String.IsNullOrEmpty(myS)
                If myCheck = True Then
                    Me.SetProperty("ShortTooltip", GetType(String), myS)
                End If
                Return MyBase.ShortTooltip
            End Get
        End Property

        Public Overrides ReadOnly Property ObjectID() As String
            Get
                ' A time member reports the same identifier as the member it wraps.
                Return mvarMember.ObjectID
            End Get
        End Property

        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.CVTimeMember
            End Get
        End Property


#Region "XML IO"
        ''' <summary>
        ''' Writes an element named after the runtime type that holds the member's name, caption,
        ''' unique name, level, dimension and hierarchy as CDATA. It then writes one entry per
        ''' parallel period (level, lag, option) and one per periods-to-date entry (level), each
        ''' list only when it is non-empty. Period names and the default aggregate name are not
        ''' written.
        ''' </summary>
        Public ReadOnly Property XMLString() As String
            Get
                Dim myXml As StringBuilder
                Dim myResult As String
                Dim myPP As CVParallelPeriod
                Dim myPTD As CVPeriodsToDate
                Dim myCheck As Boolean

                myXml = New StringBuilder(Replace("<XXX>", "XXX", Me.GetType().Name))
                myXml.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Me.Member.Name))
                myXml.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Me.Member.Caption))
                myXml.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Me.Member.UniqueName))
                myXml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", Me.Member.Level.UniqueName))
                myXml.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", Me.Member.Dimension.UniqueName))
                myXml.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", Me.Member.Hierarchy.UniqueName))

                myCheck = (Me.CVParallelPeriods.Count > 0)
                If myCheck = True Then
                    myXml.Append("<CVParallelPeriods>")
                    For Each myPP In Me.CVParallelPeriods
                        myXml.Append("<CVParallelPeriod>")
                        myXml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", myPP.Level.UniqueName))
                        ' XmlConvert writes the lag in XML's invariant number form, independent of
                        ' the current culture.
                        myXml.Append(Replace("<Lag><![CDATA[XXX]]></Lag>", "XXX", XmlConvert.ToString(myPP.Lag)))
                        myXml.Append(Replace("<ParallelPeriodOption><![CDATA[XXX]]></ParallelPeriodOption>", "XXX", myPP.ParallelPeriodOption.ToString()))
                        myXml.Append("</CVParallelPeriod>")
                    Next
                    myXml.Append("</CVParallelPeriods>")
                End If

                myCheck = (Me.CVPeriodsToDates.Count > 0)
                If myCheck = True Then
                    myXml.Append(Replace("<XXX>", "XXX", GetType(CVPeriodsToDates).Name))
                    For Each myPTD In Me.CVPeriodsToDates
                        myXml.Append(Replace("<XXX>", "XXX", GetType(CVPeriodsToDate).Name))
                        myXml.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", myPTD.Level.UniqueName))
                        myXml.Append(Replace("</XXX>", "XXX", GetType(CVPeriodsToDate).Name))
                    Next
                    myXml.Append(Replace("</XXX>", "XXX", GetType(CVPeriodsToDates).Name))
                End If

                myXml.Append(Replace("</XXX>", "XXX", Me.GetType().Name))
                myResult = myXml.ToString()
                Return myResult
            End Get
        End Property
#End Region

    End Class
End Namespace
