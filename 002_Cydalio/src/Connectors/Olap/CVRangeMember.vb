' Describes a range between two members of an OLAP hierarchy and turns it into MDX set and
' calculated-member text, a caption, an HTML tooltip and an XML fragment. Parallel periods and
' periods-to-date entries held in two lazily created collections add extra sets to that text.
' GetParallelPeriodsMdx records the option it meets in mvarCPOption, and the PP* aggregate
' builders read that field, so they depend on it having been called first; the UniqueName getter
' does this and also sets the WITH MEMBER text that WithMember returns. Many pieces are joined
' with "|" tokens, which this class keeps and does not remove.
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports System.Xml

Namespace Connectors.Olap

    ''' <summary>
    ''' A from–to member range with optional parallel-period and periods-to-date extensions that
    ''' produces the MDX needed to query it.
    ''' </summary>
    Public Class CVRangeMember
        Inherits BaseObject
        ''' <summary>
        ''' First member of the range; Dimension, Level, Hierarchy and the aggregate names are all
        ''' taken from this member rather than from the end member.
        ''' </summary>
        Private mvarStartMember As Member
        Private mvarEndMember As Member
        ''' <summary>
        ''' Created on first read through CVParallelPeriods, so code that reads this field directly
        ''' must check for Nothing itself.
        ''' </summary>
        Private mvarParallelPeriods As CVParallelPeriods
        Private mvarPeriodsToDates As CVPeriodsToDates

        ''' <summary>
        ''' Written only by the non-Generate branch of GetParallelPeriodsMdx, which sets it to the
        ''' option of the last Single or Aggregate period it sees. The PP* builders and UniqueName
        ''' read it to choose between single and aggregate output.
        ''' </summary>
        Private mvarCPOption As ParallelPeriodOption
        Private mvarDefaultAction As ParallelPeriodOption
        ''' <summary>
        ''' Together with a PP_Single option already recorded in mvarCPOption, makes
        ''' GetParallelPeriodsMdx wrap the periods in an MDX Generate over the range.
        ''' </summary>
        Private mvarUseGenerate As Boolean
        ''' <summary>
        ''' Filled by the UniqueName getter with the WITH MEMBER definition that matches the name it
        ''' returned, and cleared at the start of each such read.
        ''' </summary>
        Private mvarWithMember As String

        ''' <summary>
        ''' Neither member is checked here; IsValid reports whether the pair forms a usable range,
        ''' and several properties dereference both members without their own checks.
        ''' </summary>
        Public Sub New(ByVal MyStartMember As Member, ByVal MyEndMember As Member)
            MyBase.New()
            mvarStartMember = MyStartMember
            mvarEndMember = MyEndMember
        End Sub


        Property UseGenerate() As Boolean
            Get
                Return mvarUseGenerate
            End Get
            Set(ByVal Value As Boolean)
                mvarUseGenerate = Value
            End Set
        End Property

        ''' <summary>
        ''' Taken from the start member alone; IsValid is what confirms that the end member shares
        ''' it.
        ''' </summary>
        ReadOnly Property Dimension() As Cydalio.Connectors.Olap.Dimension
            Get
                Return mvarStartMember.Dimension
            End Get
        End Property

        ''' <summary>
        ''' Strips the hierarchy prefix and closing bracket from DefaultAggregateName. For example,
        ''' "[Time].[Cal].[PP_Jan_Mar]" with hierarchy "[Time].[Cal]" becomes "PP_Jan_Mar".
        ''' </summary>
        Public ReadOnly Property DefaultAggregateCaption() As String
            Get
                Dim mvardescription As String = Me.DefaultAggregateName
                ' An empty name is returned as it is, with no replacements applied.
                If mvardescription <> "" Then
                    mvardescription = Replace(mvardescription, Me.StartMember.Hierarchy.UniqueName & ".[", "")
                    mvardescription = Replace(mvardescription, "]", "")
                End If
                Return mvardescription
            End Get
        End Property

        ''' <summary>
        ''' Prefers a name set on the parallel-period collection; with no collection, an empty one,
        ''' or an empty name there, falls back to the generated PPAggregateName.
        ''' </summary>
        ReadOnly Property DefaultAggregateName() As String
            Get
                ' Reading the property creates an empty collection when none exists, so this
                ' branch is never taken; the Count test below covers that case.
                If Me.CVParallelPeriods Is Nothing Then
                    Return Me.PPAggregateName
                ElseIf Me.CVParallelPeriods.Count <= 0 Then
                    Return Me.PPAggregateName
                ElseIf Me.CVParallelPeriods.DefaultAggregateName <> "" Then
                    Return Me.CVParallelPeriods.DefaultAggregateName
                Else
                    Return Me.PPAggregateName
                End If
            End Get
        End Property

        'Used to set the default action for Parallel Period.  This Property is applied only for situation when no
        'Expression is defined for Parallle Period

        Property DefaultAction() As Cydalio.Olap.Data.ParallelPeriodOption
            Get
                Return mvarDefaultAction
            End Get
            Set(ByVal Value As Cydalio.Olap.Data.ParallelPeriodOption)
                mvarDefaultAction = Value
            End Set
        End Property

        ''' <summary>
        ''' Reflects only the last call to GetParallelPeriodsMdx that took its non-Generate branch.
        ''' </summary>
        ReadOnly Property CVParallelPeriodOption() As ParallelPeriodOption
            Get
                Return mvarCPOption
            End Get
        End Property

        ''' <summary>
        ''' The getter never returns Nothing: it creates and keeps an empty collection on first use.
        ''' </summary>
        Property CVPeriodsToDates() As CVPeriodsToDates
            Get
                If mvarPeriodsToDates Is Nothing Then mvarPeriodsToDates = New CVPeriodsToDates
                Return mvarPeriodsToDates
            End Get
            Set(ByVal Value As CVPeriodsToDates)
                mvarPeriodsToDates = Value
            End Set
        End Property

        ''' <summary>
        ''' The getter never returns Nothing: it creates and keeps an empty collection on first use,
        ''' so Count checks through this property are always safe to make.
        ''' </summary>
        Property CVParallelPeriods() As CVParallelPeriods
            Get
                If mvarParallelPeriods Is Nothing Then mvarParallelPeriods = New CVParallelPeriods
                Return mvarParallelPeriods
            End Get
            Set(ByVal value As CVParallelPeriods)
                mvarParallelPeriods = value
            End Set
        End Property


        ''' <summary>
        ''' Default (indexer) property that joins the single MDX of every periods-to-date entry with
        ''' commas and can add the range itself at the end. With entries a and b and
        ''' MyIncludeMemberMdx set, the result is "a,b , " followed by a line break and "[start] :
        ''' [end]".
        ''' </summary>
        Default ReadOnly Property GetPeriodsToDateMdx(ByVal MyIncludeMemberMdx As Boolean, ByVal MyUniqueName As String) As String
            Get
                Dim strPDPA As String
                Dim myPDPA As CVPeriodsToDate

                strPDPA = ""

                ' With no entries the caller's MyUniqueName is returned unchanged, and
                ' MyIncludeMemberMdx is then ignored.
                If mvarPeriodsToDates Is Nothing Then Return MyUniqueName
                If mvarPeriodsToDates.Count <= 0 Then Return MyUniqueName

                For Each myPDPA In mvarPeriodsToDates
                    If strPDPA <> "" Then
                        strPDPA = strPDPA & ","
                    End If
                    strPDPA = strPDPA & myPDPA.GetSingleMDX()
                Next

                ' The separator before the range is added only when at least one entry produced
                ' text, so the result never starts with a comma.
                If MyIncludeMemberMdx Then
                    If strPDPA <> "" Then
                        strPDPA = strPDPA & " , " & vbCrLf
                    End If
                    strPDPA = strPDPA & mvarStartMember.UniqueName & " : " & mvarEndMember.UniqueName
                End If

                Return strPDPA
            End Get
        End Property


        ''' <summary>
        ''' Builds the set text for the parallel periods. With none, it returns just "start : end".
        ''' Otherwise it either wraps them in a Generate or lists them one by one, optionally ending
        ''' with the range. It can also reorder the collection and update mvarCPOption.
        ''' </summary>
        ReadOnly Property GetParallelPeriodsMdx(ByVal MyIncludeMemberMdx As Boolean, ByVal MyArrangeParallePeriods As Boolean) As String
            Get
                Dim strPP As String
                Dim strGenerate As String
                Dim mvarMember As CVParallelPeriod

                ' The plain range text is used as the result when no parallel periods exist.
                strPP = mvarStartMember.UniqueName & " : " & mvarEndMember.UniqueName

                If mvarParallelPeriods Is Nothing Then Return strPP
                If mvarParallelPeriods.Count <= 0 Then Return strPP

                ' Cleared so the loops below can use an empty string to detect the first item.
                strPP = String.Empty

                ' Reorders the stored collection itself by descending Lag; callers that want the
                ' original order back must keep a copy, as UniqueName does.
                If MyArrangeParallePeriods Then Me.ArrangeParallelPeriods()

                ' Reads mvarCPOption as left by an earlier call, so the Generate form is used only
                ' after a previous non-Generate pass has recorded PP_Single.
                If Me.CVParallelPeriodOption = ParallelPeriodOption.PP_Single AndAlso Me.UseGenerate Then
                    strGenerate = String.Empty
                    ' Each period contributes its Generate-form MDX. With two periods p1 and p2
                    ' the list is "p1,|p2,|[H].CurrentMember|", and the final text is "Generate
                    ' (|{s : e},|{" plus that list plus "}|)".
                    For Each mvarMember In mvarParallelPeriods
                        If strPP <> "" Then
                            strPP = strPP & ",|"
                        End If
                        strPP = strPP & mvarMember.GetSingleMDX(True)
                    Next

                    ' After the loop the list is not empty, and the hierarchy's CurrentMember is
                    ' appended so the generated set keeps the member being iterated as well as its
                    ' parallel periods.
                    If Not String.IsNullOrEmpty(strPP) Then
                        strPP = strPP & ",|"
                    End If
                    strPP = strPP & Me.Hierarchy.UniqueName & ".CurrentMember|"

                    ' This test always passes after the append above, so the Generate text is
                    ' returned and the plain list return below is not reached.
                    If Not String.IsNullOrEmpty(strPP) Then
                        strGenerate = "Generate (|"
                        strGenerate = strGenerate & "{" & mvarStartMember.UniqueName & " : " & mvarEndMember.UniqueName & "},|"
                        strGenerate = strGenerate & "{" & strPP & "}|"
                        strGenerate = strGenerate & ")"
                        Return strGenerate
                    End If
                    Return strPP
                Else
                    ' Periods whose option is neither Single nor Aggregate fall through the Select
                    ' Case and add nothing.
                    For Each mvarMember In mvarParallelPeriods
                        Select Case mvarMember.ParallelPeriodOption
                            Case ParallelPeriodOption.PP_Single
                                If strPP <> "" Then
                                    strPP = strPP & ","
                                End If
                                strPP = strPP & mvarMember.GetSingleMDX(False)
                                ' Records the option so later builders (PPAggregateName1,
                                ' PPWithMemberExpression1 and similar) know which form to produce;
                                ' the last matching period sets the final value.
                                mvarCPOption = ParallelPeriodOption.PP_Single
                            Case ParallelPeriodOption.PP_Aggregate
                                If strPP <> "" Then
                                    ' Aggregate items are separated by a comma and a line break,
                                    ' while Single items get a bare comma.
                                    strPP = strPP & "," & vbCrLf
                                End If
                                strPP = strPP & mvarMember.GetSingleMDX(False)
                                mvarCPOption = ParallelPeriodOption.PP_Aggregate
                        End Select
                    Next

                    ' The range is appended last, after a " , " and line-break separator when any
                    ' period text came before it.
                    If MyIncludeMemberMdx Then
                        If strPP <> "" Then
                            strPP = strPP & " , " & vbCrLf
                        End If
                        strPP = strPP & mvarStartMember.UniqueName & " : " & mvarEndMember.UniqueName
                    End If

                    Return strPP
                End If
            End Get
        End Property


        ''' <summary>
        ''' Works like ArrangeParallelPeriods but returns a new collection instead of replacing the
        ''' stored one, and does not copy DefaultAggregateName. With zero or one period it returns
        ''' an empty collection rather than the original.
        ''' </summary>
        Private Function SortParallelPeriods() As CVParallelPeriods
            Dim i As Integer
            Dim j As Integer
            Dim myParallelPeriodPosition() As Integer
            Dim mySwap As Integer
            Dim mvarMember As CVParallelPeriod
            Dim myTempCV As CVParallelPeriods

            myTempCV = New CVParallelPeriods

            If mvarParallelPeriods Is Nothing Then Return myTempCV
            If mvarParallelPeriods.Count <= 1 Then Return myTempCV

            ' One slot for each period, holding its Lag.
            ReDim myParallelPeriodPosition(mvarParallelPeriods.Count - 1)

            For i = 0 To mvarParallelPeriods.Count - 1
                myParallelPeriodPosition(i) = mvarParallelPeriods(i).Lag
            Next

            ' Exchange sort into descending order. For example, lags 1, 3, 2 become 3, 2, 1.
            For i = myParallelPeriodPosition.GetLowerBound(0) To myParallelPeriodPosition.GetUpperBound(0) - 1
                For j = i + 1 To myParallelPeriodPosition.GetUpperBound(0)
                    If myParallelPeriodPosition(i) < myParallelPeriodPosition(j) Then
                        mySwap = myParallelPeriodPosition(i)
                        myParallelPeriodPosition(i) = myParallelPeriodPosition(j)
                        myParallelPeriodPosition(j) = mySwap
                    End If
                Next
            Next

            myTempCV = New CVParallelPeriods
            For i = myParallelPeriodPosition.GetLowerBound(0) To myParallelPeriodPosition.GetUpperBound(0)
                ' Each sorted Lag value is passed to GetLevelByDepth, and only non-Nothing results
                ' are kept.
                mvarMember = mvarParallelPeriods.GetLevelByDepth(myParallelPeriodPosition(i))
                If Not mvarMember Is Nothing Then
                    myTempCV.Add(mvarMember)
                End If
            Next

            ' The new order is used only when every period was found again; otherwise the stored
            ' collection is returned unchanged.
            If myTempCV.Count > 0 AndAlso myTempCV.Count = mvarParallelPeriods.Count Then
                Return myTempCV
            End If
            Return mvarParallelPeriods
        End Function

        ''' <summary>
        ''' Replaces the stored parallel-period collection with one ordered by descending Lag,
        ''' keeping its DefaultAggregateName. With zero or one period, nothing changes.
        ''' </summary>
        Sub ArrangeParallelPeriods()
            Dim i As Integer
            Dim j As Integer
            Dim myParallelPeriodPosition() As Integer
            Dim mySwap As Integer
            Dim mvarMember As CVParallelPeriod
            Dim myTempCV As CVParallelPeriods

            If mvarParallelPeriods Is Nothing Then Exit Sub
            If mvarParallelPeriods.Count <= 1 Then Exit Sub

            ReDim myParallelPeriodPosition(mvarParallelPeriods.Count - 1)

            ' Collects the Lag of each period by index so that it can be sorted on its own.
            For i = 0 To mvarParallelPeriods.Count - 1
                myParallelPeriodPosition(i) = mvarParallelPeriods(i).Lag
            Next

            ' Exchange sort into descending order. For example, lags 2, 5, 1 become 5, 2, 1.
            For i = myParallelPeriodPosition.GetLowerBound(0) To myParallelPeriodPosition.GetUpperBound(0) - 1
                For j = i + 1 To myParallelPeriodPosition.GetUpperBound(0)
                    If myParallelPeriodPosition(i) < myParallelPeriodPosition(j) Then
                        mySwap = myParallelPeriodPosition(i)
                        myParallelPeriodPosition(i) = myParallelPeriodPosition(j)
                        myParallelPeriodPosition(j) = mySwap
                    End If
                Next
            Next

            myTempCV = New CVParallelPeriods
            ' Carries the aggregate name over so DefaultAggregateName gives the same result after
            ' the collection is replaced.
            myTempCV.DefaultAggregateName = mvarParallelPeriods.DefaultAggregateName
            For i = myParallelPeriodPosition.GetLowerBound(0) To myParallelPeriodPosition.GetUpperBound(0)
                ' The sorted Lag value is used as the lookup key in GetLevelByDepth; a Nothing
                ' result is skipped.
                mvarMember = mvarParallelPeriods.GetLevelByDepth(myParallelPeriodPosition(i))
                If Not mvarMember Is Nothing Then
                    myTempCV.Add(mvarMember)
                End If
            Next

            ' The swap happens only if the lookup found as many periods as there were before, so
            ' repeated or unmatched lags leave the original order in place.
            If Not myTempCV Is Nothing AndAlso myTempCV.Count = mvarParallelPeriods.Count Then
                mvarParallelPeriods = myTempCV
            End If
        End Sub


        ReadOnly Property StartMember() As Member
            Get
                Return mvarStartMember
            End Get
        End Property

        ReadOnly Property EndMember() As Member
            Get
                Return mvarEndMember
            End Get
        End Property

        ''' <summary>
        ''' True only when both members and their levels exist, the members differ by unique name,
        ''' and they share dimension, hierarchy and level unique names.
        ''' </summary>
        ReadOnly Property IsValid() As Boolean
            Get
                Try
                    If mvarStartMember Is Nothing Then
                        Return False
                    End If
                    If mvarEndMember Is Nothing Then
                        Return False
                    End If
                    If mvarStartMember.Level Is Nothing Then
                        Return False
                    End If
                    If mvarEndMember.Level Is Nothing Then
                        Return False
                    End If
                    ' A range whose start and end are the same member is treated as invalid.
                    If mvarStartMember.UniqueName.Equals(mvarEndMember.UniqueName) Then
                        Return False
                    End If
                    If mvarStartMember.Dimension.UniqueName <> mvarEndMember.Dimension.UniqueName Then
                        Return False
                    End If
                    If mvarStartMember.Hierarchy.UniqueName <> mvarEndMember.Hierarchy.UniqueName Then
                        Return False
                    End If
                    If mvarStartMember.Level.UniqueName <> mvarEndMember.Level.UniqueName Then
                        Return False
                    End If
                    Return True
                Catch ex As Exception

                End Try
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Returns the MDX for this range and sets mvarWithMember as a side effect, so WithMember
        ''' is meaningful only after this getter has been read. Writing the property throws.
        ''' </summary>
        Public Overrides Property UniqueName() As String
            Get
                Dim mvardescription As String
                Dim myPP As CVParallelPeriods

                ' Cleared first so a path that defines no calculated member leaves WithMember
                ' empty.
                mvarWithMember = String.Empty

                ' Without both members the result is an empty string.
                If mvarStartMember Is Nothing Then Return ""
                If mvarEndMember Is Nothing Then Return ""

                mvardescription = mvarStartMember.UniqueName & " : " & mvarEndMember.UniqueName

                If Me.CVParallelPeriods.Count > 0 Then
                    ' A copy taken before GetParallelPeriodsMdx rearranges the collection, so the
                    ' caller's order can be put back afterwards.
                    myPP = CType(Me.CVParallelPeriods.Clone(), CVParallelPeriods)
                    ' Lists the periods plus the range in descending-Lag order and records
                    ' mvarCPOption, which the test below relies on.
                    mvardescription = Me.GetParallelPeriodsMdx(True, True)
                    ' In aggregate mode the names of the calculated members replace the raw sets,
                    ' and their definitions go into mvarWithMember.
                    If Me.CVParallelPeriodOption = ParallelPeriodOption.PP_Aggregate Then
                        mvardescription = Me.PPAggregateName1(True)
                        mvarWithMember = Me.PPWithMemberExpression1
                    End If
                    ' Restores the order that existed before the call, as long as the count still
                    ' matches the copy.
                    If Me.CVParallelPeriods.Count = myPP.Count Then
                        Me.CVParallelPeriods = myPP
                    End If
                ElseIf Me.DefaultAction = ParallelPeriodOption.PP_Aggregate Then
                    mvardescription = Me.AggregateUniqueName
                    mvarWithMember = Me.WithMemberExpression
                End If

                Return mvardescription
            End Get
            Set(ByVal Value As String)
                ' The name is always computed from the members and periods, so it cannot be
                ' assigned.
                Throw New Exception("Set on CVRangeMember.UniqueName is not supported.")
            End Set
        End Property

        ''' <summary>
        ''' Holds the value left by the last read of UniqueName; before any read it is an empty
        ''' string, never Nothing.
        ''' </summary>
        ReadOnly Property WithMember() As String
            Get
                If String.IsNullOrEmpty(mvarWithMember) Then mvarWithMember = String.Empty
                Return mvarWithMember
            End Get
        End Property

        ''' <summary>
        ''' Shows "StartCaption : EndCaption", followed by " ,ParallelPeriod" when periods exist and
        ''' " , Aggregate" when the default action is aggregate. For example: "Jan : Mar
        ''' ,ParallelPeriod , Aggregate". Writing the property throws.
        ''' </summary>
        Public Overrides Property Caption() As String
            Get
                Dim mvardescription As String

                mvardescription = ""

                If mvarStartMember Is Nothing Then Return mvardescription
                If mvarEndMember Is Nothing Then Return mvardescription

                mvardescription = mvarStartMember.Caption & " : " & mvarEndMember.Caption

                ' Reading CVParallelPeriods here can create an empty collection as a side effect.
                If Me.CVParallelPeriods.Count > 0 Then
                    mvardescription = mvardescription & " ,ParallelPeriod"
                End If
                If mvarDefaultAction = ParallelPeriodOption.PP_Aggregate Then
                    mvardescription = mvardescription & " , Aggregate"
                End If
                Return mvardescription
            End Get
            Set(ByVal Value As String)
                Throw New Exception("Can't set Caption on CVRangeMember.")
            End Set
        End Property


        ''' <summary>
        ''' Uses the start member's level; IsSameLevel or IsValid confirm that the end member has
        ''' the same one.
        ''' </summary>
        ReadOnly Property Level() As Level
            Get
                Return mvarStartMember.Level
            End Get
        End Property

        ''' <summary>
        ''' Compares level unique names after null checks; unlike IsValid, it does not catch
        ''' exceptions and ignores dimension and hierarchy.
        ''' </summary>
        ReadOnly Property IsSameLevel() As Boolean
            Get
                If mvarStartMember Is Nothing Then
                    Return False
                ElseIf mvarEndMember Is Nothing Then
                    Return False
                ElseIf mvarStartMember.Level Is Nothing Then
                    Return False
                ElseIf mvarEndMember.Level Is Nothing Then
                    Return False
                Else
                    Return mvarStartMember.Level.UniqueName.Equals(mvarEndMember.Level.UniqueName)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reached through the start member's level, whereas the name builders use
        ''' StartMember.Hierarchy directly.
        ''' </summary>
        ReadOnly Property Hierarchy() As Hierarchy
            Get
                Return mvarStartMember.Level.Hierarchy
            End Get
        End Property

        ''' <summary>
        ''' Stores an empty string under the same property key that ShortTooltip writes.
        ''' </summary>
        Public Sub ResetToolTip()
            Me.SetProperty("ShortTooltip", GetType(String), String.Empty)
        End Sub

        ''' <summary>
        ''' Builds an HTML table with the caption as title, then rows for the type (Aggregate or
        ''' Simple), the period counts and the expression used. It stores the result under
        ''' "ShortTooltip" and returns the base class value. Reading it also reads UniqueName or the
        ''' PP* builders, with their side effects.
        ''' </summary>
        Public Overrides ReadOnly Property ShortTooltip() As String
            Get
                ' One table row; @PropertyName and @PropertyValue are replaced for each row.
                Const StrPropertyTemplate As String = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"

                Dim myTooltip As String
                Dim blnAggregate As Boolean

                Dim strAggBothRow As String
                Dim strAggBothExpr As String
                Dim strAggPPRow As String
                Dim strAggPPExpr As String
                Dim strAggPTDRow As String
                Dim strAggPTDExpr As String
                Dim strSimpleBothRow As String
                Dim strSimpleBothExpr As String
                Dim strSimplePPRow As String
                Dim strSimplePPExpr As String
                Dim strSimplePTDRow As String
                Dim strSimplePTDExpr As String

                myTooltip = String.Empty
                myTooltip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                myTooltip = Replace(myTooltip, "@Title", Me.Caption)
                myTooltip = myTooltip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                myTooltip = myTooltip & "<table>"

                ' The aggregate choice comes from DefaultAction, not from the recorded
                ' parallel-period option.
                blnAggregate = (Me.DefaultAction = ParallelPeriodOption.PP_Aggregate)

                If blnAggregate Then
                    ' With both kinds of periods, the expression shown is the parallel-period WITH
                    ' MEMBER text, so it depends on mvarCPOption having been set by an earlier
                    ' GetParallelPeriodsMdx.
                    If Me.CVParallelPeriods.Count > 0 AndAlso Me.CVPeriodsToDates.Count > 0 Then
                        strAggBothRow = StrPropertyTemplate
                        strAggBothRow = Replace(strAggBothRow, "@PropertyName", "Type")
                        strAggBothRow = Replace(strAggBothRow, "@PropertyValue", "Aggregate")
                        myTooltip = myTooltip & strAggBothRow

                        strAggBothRow = StrPropertyTemplate
                        strAggBothRow = Replace(strAggBothRow, "@PropertyName", "ParallelPeriods")
                        strAggBothRow = Replace(strAggBothRow, "@PropertyValue", Me.CVParallelPeriods.Count.ToString())
                        myTooltip = myTooltip & strAggBothRow

                        strAggBothRow = StrPropertyTemplate
                        strAggBothRow = Replace(strAggBothRow, "@PropertyName", "PeriodsToDate")
                        strAggBothRow = Replace(strAggBothRow, "@PropertyValue", Me.CVPeriodsToDates.Count.ToString())
                        myTooltip = myTooltip & strAggBothRow

                        ' Expressions longer than 500 characters are cut to 500 and followed by
                        ' "..."; line breaks in the tooltip are then turned into "<br/>".
                        strAggBothExpr = CommonRoutines.OptimizeMdxCommand(Me.PPWithMemberExpression1)
                        strAggBothRow = StrPropertyTemplate
                        strAggBothRow = Replace(strAggBothRow, "@PropertyName", "Expression")
                        If strAggBothExpr.Length > 500 Then
                            strAggBothRow = Replace(strAggBothRow, "@PropertyValue", strAggBothExpr.Substring(0, Math.Min(500, strAggBothExpr.Length)) & "...")
                        Else
                            strAggBothRow = Replace(strAggBothRow, "@PropertyValue", strAggBothExpr)
                        End If
                        myTooltip = myTooltip & strAggBothRow
                        myTooltip = Replace(myTooltip, vbCrLf, "<br/>")

                    ElseIf Me.CVParallelPeriods.Count > 0 Then
                        strAggPPRow = StrPropertyTemplate
                        strAggPPRow = Replace(strAggPPRow, "@PropertyName", "Type")
                        strAggPPRow = Replace(strAggPPRow, "@PropertyValue", "Aggregate")
                        myTooltip = myTooltip & strAggPPRow

                        strAggPPRow = StrPropertyTemplate
                        strAggPPRow = Replace(strAggPPRow, "@PropertyName", "ParallelPeriods")
                        strAggPPRow = Replace(strAggPPRow, "@PropertyValue", Me.CVParallelPeriods.Count.ToString())
                        myTooltip = myTooltip & strAggPPRow

                        strAggPPExpr = CommonRoutines.OptimizeMdxCommand(Me.PPWithMemberExpression1)
                        strAggPPRow = StrPropertyTemplate
                        strAggPPRow = Replace(strAggPPRow, "@PropertyName", "Expression")
                        If strAggPPExpr.Length > 500 Then
                            strAggPPRow = Replace(strAggPPRow, "@PropertyValue", strAggPPExpr.Substring(0, Math.Min(500, strAggPPExpr.Length)) & "...")
                        Else
                            strAggPPRow = Replace(strAggPPRow, "@PropertyValue", strAggPPExpr)
                        End If
                        myTooltip = myTooltip & strAggPPRow
                        myTooltip = Replace(myTooltip, vbCrLf, "<br/>")

                    Else
                        strAggPTDRow = StrPropertyTemplate
                        strAggPTDRow = Replace(strAggPTDRow, "@PropertyName", "Type")
                        strAggPTDRow = Replace(strAggPTDRow, "@PropertyValue", "Aggregate")
                        myTooltip = myTooltip & strAggPTDRow

                        strAggPTDRow = StrPropertyTemplate
                        strAggPTDRow = Replace(strAggPTDRow, "@PropertyName", "PeriodsToDate")
                        strAggPTDRow = Replace(strAggPTDRow, "@PropertyValue", Me.CVPeriodsToDates.Count.ToString())
                        myTooltip = myTooltip & strAggPTDRow

                        strAggPTDExpr = CommonRoutines.OptimizeMdxCommand(Me.WithMemberExpression)
                        strAggPTDRow = StrPropertyTemplate
                        strAggPTDRow = Replace(strAggPTDRow, "@PropertyName", "Expression")
                        If strAggPTDExpr.Length > 500 Then
                            strAggPTDRow = Replace(strAggPTDRow, "@PropertyValue", strAggPTDExpr.Substring(0, Math.Min(500, strAggPTDExpr.Length)) & "...")
                        Else
                            strAggPTDRow = Replace(strAggPTDRow, "@PropertyValue", strAggPTDExpr)
                        End If
                        myTooltip = myTooltip & strAggPTDRow
                        myTooltip = Replace(myTooltip, vbCrLf, "<br/>")
                    End If
                Else
                    ' In the simple case with both kinds of periods, the expression shown is the
                    ' full UniqueName text.
                    If Me.CVParallelPeriods.Count > 0 AndAlso Me.CVPeriodsToDates.Count > 0 Then
                        strSimpleBothRow = StrPropertyTemplate
                        strSimpleBothRow = Replace(strSimpleBothRow, "@PropertyName", "Type")
                        strSimpleBothRow = Replace(strSimpleBothRow, "@PropertyValue", "Simple")
                        myTooltip = myTooltip & strSimpleBothRow

                        strSimpleBothRow = StrPropertyTemplate
                        strSimpleBothRow = Replace(strSimpleBothRow, "@PropertyName", "ParallelPeriods")
                        strSimpleBothRow = Replace(strSimpleBothRow, "@PropertyValue", Me.CVParallelPeriods.Count.ToString())
                        myTooltip = myTooltip & strSimpleBothRow

                        strSimpleBothRow = StrPropertyTemplate
                        strSimpleBothRow = Replace(strSimpleBothRow, "@PropertyName", "PeriodsToDate")
                        strSimpleBothRow = Replace(strSimpleBothRow, "@PropertyValue", Me.CVPeriodsToDates.Count.ToString())
                        myTooltip = myTooltip & strSimpleBothRow

                        strSimpleBothExpr = CommonRoutines.OptimizeMdxCommand(Me.UniqueName)
                        strSimpleBothRow = StrPropertyTemplate
                        strSimpleBothRow = Replace(strSimpleBothRow, "@PropertyName", "Expression")
                        If strSimpleBothExpr.Length > 500 Then
                            strSimpleBothRow = Replace(strSimpleBothRow, "@PropertyValue", strSimpleBothExpr.Substring(0, Math.Min(500, strSimpleBothExpr.Length)) & "...")
                        Else
                            strSimpleBothRow = Replace(strSimpleBothRow, "@PropertyValue", strSimpleBothExpr)
                        End If
                        myTooltip = myTooltip & strSimpleBothRow
                        myTooltip = Replace(myTooltip, vbCrLf, "<br/>")
                    Else
                        ' This branch runs only when at most one of the two collections has
                        ' entries, so at most one of the two sections below is added; with
                        ' neither, the table has no rows.
                        If Me.CVParallelPeriods.Count > 0 Then
                            strSimplePPRow = StrPropertyTemplate
                            strSimplePPRow = Replace(strSimplePPRow, "@PropertyName", "Type")
                            strSimplePPRow = Replace(strSimplePPRow, "@PropertyValue", "Simple")
                            myTooltip = myTooltip & strSimplePPRow

                            strSimplePPRow = StrPropertyTemplate
                            strSimplePPRow = Replace(strSimplePPRow, "@PropertyName", "ParallelPeriods")
                            strSimplePPRow = Replace(strSimplePPRow, "@PropertyValue", Me.CVParallelPeriods.Count.ToString())
                            myTooltip = myTooltip & strSimplePPRow

                            strSimplePPExpr = CommonRoutines.OptimizeMdxCommand(Me.UniqueName)
                            strSimplePPRow = StrPropertyTemplate
                            strSimplePPRow = Replace(strSimplePPRow, "@PropertyName", "Expression")
                            If strSimplePPExpr.Length > 500 Then
                                strSimplePPRow = Replace(strSimplePPRow, "@PropertyValue", strSimplePPExpr.Substring(0, Math.Min(500, strSimplePPExpr.Length)) & "...")
                            Else
                                strSimplePPRow = Replace(strSimplePPRow, "@PropertyValue", strSimplePPExpr)
                            End If
                            myTooltip = myTooltip & strSimplePPRow
                            myTooltip = Replace(myTooltip, vbCrLf, "<br/>")
                        End If

                        If Me.CVPeriodsToDates.Count > 0 Then
                            strSimplePTDRow = StrPropertyTemplate
                            strSimplePTDRow = Replace(strSimplePTDRow, "@PropertyName", "Type")
                            strSimplePTDRow = Replace(strSimplePTDRow, "@PropertyValue", "Simple")
                            myTooltip = myTooltip & strSimplePTDRow

                            strSimplePTDRow = StrPropertyTemplate
                            strSimplePTDRow = Replace(strSimplePTDRow, "@PropertyName", "PeriodsToDate")
                            strSimplePTDRow = Replace(strSimplePTDRow, "@PropertyValue", Me.CVPeriodsToDates.Count.ToString())
                            myTooltip = myTooltip & strSimplePTDRow

                            ' Commas get a line break after them so each periods-to-date set
                            ' appears on its own line in the tooltip.
                            strSimplePTDExpr = CommonRoutines.OptimizeMdxCommand(Me.UniqueName)
                            strSimplePTDExpr = Replace(strSimplePTDExpr, ",", ",<br/>")
                            strSimplePTDRow = StrPropertyTemplate
                            strSimplePTDRow = Replace(strSimplePTDRow, "@PropertyName", "Expression")
                            ' The length checked here includes the inserted "<br/>" tags.
                            If strSimplePTDExpr.Length > 500 Then
                                ' A "<br/>" that the cut would split is left out whole.
                                strSimplePTDRow = Replace(strSimplePTDRow, "@PropertyValue", strSimplePTDExpr.CutBeforeTag(500) & "...")
                            Else
                                strSimplePTDRow = Replace(strSimplePTDRow, "@PropertyValue", strSimplePTDExpr)
                            End If
                            myTooltip = myTooltip & strSimplePTDRow
                            myTooltip = Replace(myTooltip, vbCrLf, "<br/>")
                        End If
                    End If
                End If

                myTooltip = myTooltip & "</table>"

                ' After the concatenation above the text is never empty, so it is always stored
                ' before the base value is returned.
                If Not String.IsNullOrEmpty(myTooltip) Then
                    Me.SetProperty("ShortTooltip", GetType(String), myTooltip)
                End If

                Return MyBase.ShortTooltip
            End Get
        End Property


        ''' <summary>
        ''' Joins the two members' object IDs with " : " and does not include the periods.
        ''' </summary>
        Public Overrides ReadOnly Property ObjectID() As String
            Get
                Return mvarStartMember.ObjectID & " : " & mvarEndMember.ObjectID
            End Get
        End Property

        ''' <summary>
        ''' Names the calculated members that PPWithMemberExpression1 defines, joined by a comma and
        ''' line break, and can end with DefaultAggregateName. Output is produced only when
        ''' mvarCPOption is PP_Aggregate.
        ''' </summary>
        Public ReadOnly Property PPAggregateName1(ByVal MyIncludeMemberMdx As Boolean) As String
            Get
                Dim lngCount As Integer
                Dim strMdx As String
                Dim mvarCVParallelPeriod As CVParallelPeriod

                strMdx = ""
                lngCount = 1

                If mvarCPOption = ParallelPeriodOption.PP_Aggregate Then
                    ' Unnamed periods are numbered down from the count. With three unnamed
                    ' periods, captions Jan and Mar, and hierarchy [H], the names are
                    ' [H].[PP_3_Jan_Mar], [H].[PP_2_Jan_Mar] and [H].[PP_1_Jan_Mar].
                    lngCount = mvarParallelPeriods.Count

                    For Each mvarCVParallelPeriod In mvarParallelPeriods
                        If Not String.IsNullOrEmpty(strMdx) Then
                            strMdx = strMdx & "," & vbCrLf
                        End If
                        strMdx = strMdx & Me.StartMember.Hierarchy.UniqueName
                        strMdx = strMdx & "."
                        strMdx = strMdx & "["
                        If Not String.IsNullOrEmpty(mvarCVParallelPeriod.Name) Then
                            strMdx = strMdx & mvarCVParallelPeriod.Name
                        Else
                            strMdx = strMdx & "PP_"
                            strMdx = strMdx & lngCount.ToString() & "_"
                            strMdx = strMdx & mvarStartMember.Caption & "_" & mvarEndMember.Caption
                        End If
                        strMdx = strMdx & "]"
                        lngCount = lngCount - 1
                    Next
                End If

                ' Without any aggregate names, only DefaultAggregateName is returned, with no
                ' leading separator.
                If MyIncludeMemberMdx Then
                    If Not String.IsNullOrEmpty(strMdx) Then
                        strMdx = strMdx & " , " & vbCrLf
                    End If
                    strMdx = strMdx & Me.DefaultAggregateName
                End If

                Return strMdx
            End Get
        End Property

        ''' <summary>
        ''' Defines one calculated member for each parallel period, aggregating that period's set,
        ''' and then one under DefaultAggregateName that aggregates the plain range. Each piece is
        ''' "|"-separated. The names match PPAggregateName1, which uses the same numbering.
        ''' </summary>
        Public ReadOnly Property PPWithMemberExpression1() As String
            Get
                Dim lngCount As Integer
                Dim mvarCVParallelPeriod As CVParallelPeriod
                Dim strPP As String
                Dim strPPMember As String

                strPP = String.Empty
                lngCount = 1
                strPPMember = mvarStartMember.UniqueName & " : " & mvarEndMember.UniqueName

                ' When the recorded option is not PP_Aggregate, no members are defined and the
                ' result is an empty string.
                If mvarCPOption = ParallelPeriodOption.PP_Aggregate Then
                    lngCount = mvarParallelPeriods.Count

                    For Each mvarCVParallelPeriod In mvarParallelPeriods
                        strPP = strPP & "MEMBER|"
                        strPP = strPP & Me.StartMember.Hierarchy.UniqueName
                        strPP = strPP & "."
                        strPP = strPP & "["
                        If mvarCVParallelPeriod.Name <> "" Then
                            strPP = strPP & mvarCVParallelPeriod.Name
                        Else
                            strPP = strPP & "PP_"
                            strPP = strPP & lngCount.ToString() & "_"
                            strPP = strPP & mvarStartMember.Caption & "_" & mvarEndMember.Caption
                        End If
                        strPP = strPP & "]|"
                        strPP = strPP & "AS|"
                        strPP = strPP & "'|"
                        strPP = strPP & "AGGREGATE|"
                        strPP = strPP & "(|"
                        strPP = strPP & "{|"
                        ' Each member aggregates only its own period's set, wrapped as "{|set|}|".
                        strPP = strPP & mvarCVParallelPeriod.GetSingleMDX(False) & "|"
                        strPP = strPP & "}|"
                        strPP = strPP & ")|"
                        strPP = strPP & "'|"
                        lngCount = lngCount - 1
                    Next
                End If

                ' The range member is added only when at least one period member was defined.
                If Not String.IsNullOrEmpty(strPP) Then
                    strPP = strPP & "MEMBER|"
                    strPP = strPP & Me.DefaultAggregateName & "|"
                    strPP = strPP & "AS|"
                    strPP = strPP & "'|"
                    strPP = strPP & "AGGREGATE|"
                    strPP = strPP & "(|"
                    strPP = strPP & "{" & strPPMember & "}|"
                    strPP = strPP & ")|"
                    strPP = strPP & "'|"
                End If

                Return strPP
            End Get
        End Property


        ''' <summary>
        ''' Builds hierarchy + ".[PP_" + start caption + "_" + end caption + "]". For example:
        ''' "[Time].[Cal].[PP_Jan_Mar]". It returns an empty string when either member is missing.
        ''' </summary>
        Public ReadOnly Property PPAggregateName() As String
            Get
                If mvarStartMember Is Nothing Then Return ""
                If mvarEndMember Is Nothing Then Return ""

                Dim myName(5) As String

                myName(0) = Me.StartMember.Hierarchy.UniqueName
                myName(1) = ".[PP_"
                myName(2) = mvarStartMember.Caption
                myName(3) = "_"
                myName(4) = mvarEndMember.Caption
                myName(5) = "]"

                Return String.Concat(myName)
            End Get
        End Property

        ''' <summary>
        ''' A single calculated member named PPAggregateName that aggregates the period sets plus
        ''' the range. It is empty for an invalid range, and reading it reorders the stored periods
        ''' and can update mvarCPOption.
        ''' </summary>
        Public ReadOnly Property PPWithMemberExpression() As String
            Get
                Dim mvardescription As String

                mvardescription = String.Empty

                If Not Me.IsValid Then Return mvardescription

                mvardescription = mvardescription & "MEMBER|"
                mvardescription = mvardescription & Me.PPAggregateName & "|"
                mvardescription = mvardescription & "AS|"
                mvardescription = mvardescription & "'|"
                mvardescription = mvardescription & "AGGREGATE|"
                mvardescription = mvardescription & "(|"
                mvardescription = mvardescription & "{" & Me.GetParallelPeriodsMdx(True, True) & "}|"
                mvardescription = mvardescription & ")|"
                mvardescription = mvardescription & "'|"

                Return mvardescription
            End Get
        End Property

        ''' <summary>
        ''' The bracketed member part only, for example "[Jan_Mar]", with no hierarchy prefix.
        ''' </summary>
        Public ReadOnly Property AggregateName() As String
            Get
                If mvarStartMember Is Nothing Then Return ""
                If mvarEndMember Is Nothing Then Return ""

                Dim myMembers(4) As String

                myMembers(0) = "["
                myMembers(1) = mvarStartMember.Caption
                myMembers(2) = "_"
                myMembers(3) = mvarEndMember.Caption
                myMembers(4) = "]"

                Return String.Concat(myMembers)
            End Get
        End Property

        ''' <summary>
        ''' The hierarchy-qualified aggregate name with a trailing "|", for example
        ''' "[Time].[Cal].[Jan_Mar]|", which matches the pipe-separated WITH text.
        ''' </summary>
        ReadOnly Property AggregateUniqueName() As String
            Get
                If mvarStartMember Is Nothing Then Return ""
                If mvarEndMember Is Nothing Then Return ""

                Return Me.StartMember.Hierarchy.UniqueName & "." & Me.AggregateName & "|"
            End Get
        End Property

        ''' <summary>
        ''' Defines the range aggregate without parallel periods, for example
        ''' "MEMBER|[H].[Jan_Mar]|AS|'|AGGREGATE|(|{|[..].[Jan] : [..].[Mar]|}|)|'|". It is empty
        ''' for an invalid range.
        ''' </summary>
        Public ReadOnly Property WithMemberExpression() As String
            Get
                Dim mvardescription As String
                Dim myRange As String
                Dim myMdx(4) As String

                mvardescription = String.Empty

                If Not Me.IsValid Then Return mvardescription

                myRange = mvarStartMember.UniqueName & " : " & mvarEndMember.UniqueName

                mvardescription = mvardescription & "MEMBER|"

                myMdx(0) = mvardescription
                myMdx(1) = Me.StartMember.Hierarchy.UniqueName
                myMdx(2) = "."
                myMdx(3) = Me.AggregateName
                myMdx(4) = "|"
                mvardescription = String.Concat(myMdx)

                mvardescription = mvardescription & "AS|"
                mvardescription = mvardescription & "'|"
                mvardescription = mvardescription & "AGGREGATE|"
                mvardescription = mvardescription & "(|"
                mvardescription = mvardescription & "{|" & myRange & "|}|"
                mvardescription = mvardescription & ")|"
                mvardescription = mvardescription & "'|"

                Return mvardescription
            End Get
        End Property

        ''' <summary>
        ''' Returns the aggregate-mode period sets followed by the range as one set, for example
        ''' "{|p1|,|p2|,|start : end|}|". When mvarCPOption is not PP_Aggregate, it returns an empty
        ''' string instead of the bare range.
        ''' </summary>
        ReadOnly Property PPWithMemberExpression1Only() As String
            Get
                Dim mvardescription As String
                Dim mvarCVParallelPeriod As CVParallelPeriod
                Dim myMemberExpression As String

                mvardescription = ""
                myMemberExpression = mvarStartMember.UniqueName & " : " & mvarEndMember.UniqueName

                If mvarCPOption = ParallelPeriodOption.PP_Aggregate Then
                    For Each mvarCVParallelPeriod In mvarParallelPeriods
                        If Not String.IsNullOrEmpty(mvardescription) Then
                            mvardescription = mvardescription & ",|"
                        End If
                        mvardescription = mvardescription & mvarCVParallelPeriod.GetSingleMDX(False) & "|"
                    Next
                End If

                If Not String.IsNullOrEmpty(mvardescription) Then
                    mvardescription = mvardescription & ",|"
                    mvardescription = mvardescription & myMemberExpression & "|"
                End If

                If Not String.IsNullOrEmpty(mvardescription) Then
                    mvardescription = "{|" & mvardescription & "}|"
                End If

                Return mvardescription
            End Get
        End Property

        ''' <summary>
        ''' Wraps the given name as "{|name|}|" for a valid range and returns an empty string
        ''' otherwise; the name itself is not checked.
        ''' </summary>
        ReadOnly Property WithMemberExpressionOnly(ByVal MyUniqueName As String) As String
            Get
                If Not Me.IsValid Then
                    Return String.Empty
                End If
                Return "{|" & MyUniqueName & "|}|"
            End Get
        End Property


        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.CVRangeMember
            End Get
        End Property

        ''' <summary>
        ''' Writes the start and end member names, captions, unique names and levels, plus the
        ''' dimension and hierarchy, each wrapped in CDATA. Parallel-period entries and the
        ''' UseGenerate flag are written only when periods exist. Periods-to-date entries are not
        ''' written.
        ''' </summary>
        Public ReadOnly Property XMLString() As String
            Get
                Const strTemplateStartName As String = "<StartName><![CDATA[XXX]]></StartName>"
                Const strTemplateStartCaption As String = "<StartCaption><![CDATA[XXX]]></StartCaption>"
                Const strTemplateStartUniqueName As String = "<StartUniqueName><![CDATA[XXX]]></StartUniqueName>"
                Const strTemplateStartLevel As String = "<StartLevel><![CDATA[XXX]]></StartLevel>"
                Const strTemplateEndName As String = "<EndName><![CDATA[XXX]]></EndName>"
                Const strTemplateEndCaption As String = "<EndCaption><![CDATA[XXX]]></EndCaption>"
                Const strTemplateEndUniqueName As String = "<EndUniqueName><![CDATA[XXX]]></EndUniqueName>"
                Const strTemplateEndLevel As String = "<EndLevel><![CDATA[XXX]]></EndLevel>"
                Const strTemplateDimension As String = "<Dimension><![CDATA[XXX]]></Dimension>"
                Const strTemplateHierarchy As String = "<Hierarchy><![CDATA[XXX]]></Hierarchy>"
                Const strTemplateUseGenerate As String = "<UseGenerate><![CDATA[XXX]]></UseGenerate>"
                Const strTemplateLevel As String = "<Level><![CDATA[XXX]]></Level>"
                Const strTemplateLag As String = "<Lag><![CDATA[XXX]]></Lag>"
                Const strTemplateParallelPeriodOption As String = "<ParallelPeriodOption><![CDATA[XXX]]></ParallelPeriodOption>"

                Dim mvarResult As New Text.StringBuilder("<CVRangeMember>")
                Dim myParallelPeriodMember As CVParallelPeriod

                mvarResult.Append(Replace(strTemplateStartName, "XXX", Me.StartMember.Name))
                mvarResult.Append(Replace(strTemplateStartCaption, "XXX", Me.StartMember.Caption))
                mvarResult.Append(Replace(strTemplateStartUniqueName, "XXX", Me.StartMember.UniqueName))
                ' Uses Me.Level, which is the start member's level.
                mvarResult.Append(Replace(strTemplateStartLevel, "XXX", Me.Level.UniqueName))

                mvarResult.Append(Replace(strTemplateEndName, "XXX", Me.EndMember.Name))
                mvarResult.Append(Replace(strTemplateEndCaption, "XXX", Me.EndMember.Caption))
                mvarResult.Append(Replace(strTemplateEndUniqueName, "XXX", Me.EndMember.UniqueName))
                mvarResult.Append(Replace(strTemplateEndLevel, "XXX", Me.EndMember.Level.UniqueName))

                mvarResult.Append(Replace(strTemplateDimension, "XXX", Me.Dimension.UniqueName))
                mvarResult.Append(Replace(strTemplateHierarchy, "XXX", Me.Hierarchy.UniqueName))

                ' Reading CVParallelPeriods creates an empty collection when none exists, so the
                ' count check itself never fails.
                If Me.CVParallelPeriods.Count > 0 Then
                    ' XmlConvert writes the flag as "true" or "false".
                    mvarResult.Append(Replace(strTemplateUseGenerate, "XXX", XmlConvert.ToString(Me.UseGenerate)))

                    mvarResult.Append("<CVParallelPeriods>")
                    For Each myParallelPeriodMember In Me.CVParallelPeriods
                        mvarResult.Append("<CVParallelPeriod>")
                        mvarResult.Append(Replace(strTemplateLevel, "XXX", myParallelPeriodMember.Level.UniqueName))
                        ' Lag is written in XML number form and the option as its enum name.
                        mvarResult.Append(Replace(strTemplateLag, "XXX", XmlConvert.ToString(myParallelPeriodMember.Lag)))
                        mvarResult.Append(Replace(strTemplateParallelPeriodOption, "XXX", myParallelPeriodMember.ParallelPeriodOption.ToString()))
                        mvarResult.Append("</CVParallelPeriod>")
                    Next
                    mvarResult.Append("</CVParallelPeriods>")
                End If

                mvarResult.Append("</CVRangeMember>")

                Return mvarResult.ToString
            End Get
        End Property

    End Class


End Namespace
