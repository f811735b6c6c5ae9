' Wraps one OLAP hierarchy placed on a pivot table axis, together with its display mode, visual
' totals flag, the levels chosen for it and a lazily created set of inner functions.
' PivotLevelsAll expands the chosen levels into an unbroken run of the hierarchy's levels that
' ends at the last chosen one. ResetPivotLevels stores that run and then calls ArrangeLevels,
' which orders the levels by depth and links each one to its neighbours through Parent and Child.
' IsPivotEnabled combines the display mode with the level count to decide whether the hierarchy
' can be expanded.
Imports Cydalio.Connectors.Olap

Namespace Olap.Data
Public Class PivotHierarchy
    Private mvarHierarchy As Cydalio.Connectors.Olap.Hierarchy
    ''' <summary>
    ''' Created on the first read of PivotLevels and Nothing until then; ArrangeLevels and
    ''' PivotLevelsAll treat Nothing as having no levels.
    ''' </summary>
    Private mvarPivotLevels As PivotLevels
    Private mvarTableAxis As PivotAxisIndex
    ''' <summary>
    ''' Written only from inside the assembly through the Friend setter.
    ''' </summary>
    Private mvarIndex As Integer
    Private mvarCVInnerFunctions As Cydalio.Connectors.Olap.CVInnerFunctions
    Private mvarDisplayMode As PivotDisplayMode
    Private mvarVisualTotals As Boolean
    Public Sub New(ByRef MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, ByVal MyPivotAxisIndex As PivotAxisIndex)
        mvarHierarchy = MyHierarchy
        mvarTableAxis = MyPivotAxisIndex
        mvarDisplayMode = PivotDisplayMode.Simple
        mvarVisualTotals = False
    End Sub
    Public Function Clone() As PivotHierarchy
        Dim ph As PivotHierarchy
        ' The clone gets the same Hierarchy object and axis. Index is not copied, so it starts at
        ' 0, and CVInnerFunctions is created again on its first read.
        ph = New PivotHierarchy(mvarHierarchy, mvarTableAxis)
        ph.DisplayMode = mvarDisplayMode
        ph.VisualTotals = mvarVisualTotals
        ' Assigning the result before the levels are copied still works because ph is an object
        ' reference, so the levels end up on the returned instance.
        Clone = ph
        'clone PivotLevels
        If mvarPivotLevels IsNot Nothing Then ph.mvarPivotLevels = mvarPivotLevels.Clone
    End Function
    Public Property DisplayMode() As PivotDisplayMode
        Get
            DisplayMode = mvarDisplayMode
        End Get
        Set(ByVal Value As PivotDisplayMode)
            Dim oldValue As Boolean
            ' True only when the mode differs, and the field is written only then; the end state
            ' matches a plain assignment.
            oldValue = (mvarDisplayMode <> Value)
            If oldValue Then
                mvarDisplayMode = Value
            End If
        End Set
    End Property
    Public Property VisualTotals() As Boolean
        Get
            VisualTotals = mvarVisualTotals
        End Get
        Set(ByVal Value As Boolean)
            mvarVisualTotals = Value
        End Set
    End Property
    Public ReadOnly Property Hierarchy() As Cydalio.Connectors.Olap.Hierarchy
        Get
            Hierarchy = mvarHierarchy
        End Get
    End Property
    Public ReadOnly Property UniqueName() As String
        Get
            UniqueName = mvarHierarchy.UniqueName
        End Get
    End Property
    Public ReadOnly Property PivotLevels() As PivotLevels
        Get
            ' Because of this lazy creation the property never returns Nothing, and IsPivotEnabled
            ' relies on that.
            If mvarPivotLevels Is Nothing Then
                mvarPivotLevels = New PivotLevels()
            End If
            PivotLevels = mvarPivotLevels
        End Get
    End Property
    Public Property Index() As Integer
        Get
            Index = mvarIndex
        End Get
        Friend Set(ByVal Value As Integer)
            mvarIndex = Value
        End Set
    End Property
    Public ReadOnly Property TableAxis() As PivotAxisIndex
        Get
            TableAxis = mvarTableAxis
        End Get
    End Property
#Region "  member functions            "

    Public Sub ArrangeLevels()
        Dim i As Integer, j As Integer, tmp As Integer
        Dim levEndInd() As Integer, lev As PivotLevel, pvLevs As PivotLevels
        If mvarPivotLevels Is Nothing Then Exit Sub
        If mvarPivotLevels.Count <= 0 Then Exit Sub
        ' Zero or one level needs no ordering or linking, so the collection is left untouched.
        If mvarPivotLevels.Count <= 1 Then Exit Sub

        ' The depths are copied into an array so they can be sorted apart from the collection's
        ' order.
        ReDim levEndInd(mvarPivotLevels.Count - 1)
        For i = 0 To mvarPivotLevels.Count - 1
            levEndInd(i) = mvarPivotLevels(i).Depth
        Next

        'sort depths ascending
        For i = levEndInd.GetLowerBound(0) To levEndInd.GetUpperBound(0) - 1
            For j = i + 1 To levEndInd.GetUpperBound(0)
                ' Exchange sort: each outer pass leaves the smallest remaining depth at position
                ' i, so depths 3,1,2 become 1,2,3.
                If levEndInd(i) > levEndInd(j) Then
                    tmp = levEndInd(i)
                    levEndInd(i) = levEndInd(j)
                    levEndInd(j) = tmp
                End If
            Next j
        Next i

        pvLevs = New PivotLevels()
        For i = levEndInd.GetLowerBound(0) To levEndInd.GetUpperBound(0)
            ' Levels are fetched again by depth in ascending order, and a depth with no matching
            ' level is skipped. Each added level takes the previously added one as Parent, so with
            ' depths 1,2,3 the depth-2 level gets the depth-1 level as its Parent.
            lev = mvarPivotLevels.GetLevelByDepth(levEndInd(i))
            If lev IsNot Nothing Then
                If pvLevs.Count > 0 Then
                    lev.Parent = pvLevs(pvLevs.Count - 1)
                End If
                pvLevs.Add(lev)
            End If
        Next i

        If pvLevs.Count > 1 Then
            For i = 0 To pvLevs.Count - 2
                ' This second pass sets the forward links, giving every level except the last the
                ' next deeper level as Child.
                pvLevs(i).Child = pvLevs(i + 1)
            Next i
        End If

        If pvLevs IsNot Nothing Then
            ' The sorted collection replaces the old one as a whole.
            mvarPivotLevels = pvLevs
        End If
    End Sub

    Public ReadOnly Property IsPivotEnabled() As Boolean
        Get
            ' Simple mode never enables pivoting. Every other mode needs at least two levels to
            ' expand between.
            Select Case mvarDisplayMode
                Case PivotDisplayMode.Simple
                    IsPivotEnabled = False
                Case PivotDisplayMode.Detail
                    IsPivotEnabled = PivotLevels.Count > 1
                Case Else
                    ' treat all other modes as detail expanded
                    IsPivotEnabled = PivotLevels.Count > 1
            End Select
        End Get
    End Property
#End Region

    Public ReadOnly Property PivotLevelsAll() As PivotLevels
        Get
            Dim pvls As PivotLevels
            Dim pSlctedLevel As PivotLevel
            Dim pvHierarchy As Cydalio.Connectors.Olap.Hierarchy
            Dim i As Integer
            Dim slctedLevel As Cydalio.Connectors.Olap.Level
            Dim pvl_1 As PivotLevel, pvl_2 As PivotLevel, pvl_3 As PivotLevel, pvl_4 As PivotLevel
            pvls = New PivotLevels()
            ' With no chosen levels the result is a new empty collection.
            If mvarPivotLevels IsNot Nothing AndAlso mvarPivotLevels.Count > 0 Then
                'the last user defined level ends the span
                pSlctedLevel = mvarPivotLevels(mvarPivotLevels.Count - 1)
                ' When the last chosen level is at depth 0 there is nothing to fill in, so the
                ' stored collection itself is returned rather than a copy.
                If pSlctedLevel.Level.Depth = 0 Then
                    PivotLevelsAll = mvarPivotLevels
                    Exit Property
                ElseIf pSlctedLevel.Level.Depth > 0 Then
                    pvHierarchy = pSlctedLevel.Level.Hierarchy
                    i = 0
                    ' loop thru all levels of the hierarchy
                    For Each slctedLevel In pvHierarchy.Levels
                        ' A depth-0 level of LevelType 1 is included only when it is among the
                        ' chosen levels, looked up by unique name. Otherwise it is skipped and i
                        ' does not advance.
                        If slctedLevel.Depth = 0 AndAlso slctedLevel.LevelType = 1 Then
                            pvl_1 = mvarPivotLevels(slctedLevel.UniqueName)
                            If pvl_1 IsNot Nothing Then
                                pvl_2 = New PivotLevel(slctedLevel)
                                pvl_2.PivotHierarchy = Me
                                pvl_2.Index = i
                                pvl_2.MemberCount = pvl_1.MemberCount
                                pvls.Add(pvl_2)
                                If pSlctedLevel.Level.UniqueName.Equals(slctedLevel.UniqueName) Then
                                    Exit For
                                End If
                                i = i + 1
                            End If
                        Else
                            ' Any other level is always included, which fills the gaps between
                            ' chosen levels. Its MemberCount is copied only when the same level
                            ' was chosen.
                            pvl_3 = New PivotLevel(slctedLevel)
                            pvl_4 = mvarPivotLevels(slctedLevel.UniqueName)
                            If pvl_4 IsNot Nothing Then
                                pvl_3.MemberCount = pvl_4.MemberCount
                            End If
                            pvl_3.PivotHierarchy = Me
                            ' i counts the added levels, so Index runs 0,1,2 in result order.
                            ' Example: with levels A (depth 0, type 1), B and C, where C is chosen
                            ' last and A is not chosen, the result is B at 0 and C at 1.
                            pvl_3.Index = i
                            pvls.Add(pvl_3)
                            If pSlctedLevel.Level.UniqueName.Equals(slctedLevel.UniqueName) Then
                                Exit For
                            End If
                            i = i + 1
                        End If
                    Next
                End If
            End If
            ' A negative depth on the last chosen level also ends here, with an empty collection.
            PivotLevelsAll = pvls
        End Get
    End Property
    Public ReadOnly Property CVInnerFunctions() As Cydalio.Connectors.Olap.CVInnerFunctions
        Get
            If mvarCVInnerFunctions Is Nothing Then
                mvarCVInnerFunctions = New Cydalio.Connectors.Olap.CVInnerFunctions()
            End If
            CVInnerFunctions = mvarCVInnerFunctions
        End Get
    End Property

    ''' <summary>
    ''' rebuilds the pivot levels from the hierarchy
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ResetPivotLevels()
        ' Replaces the chosen levels with the run built by PivotLevelsAll, then sorts and links
        ' them so that Parent and Child match the new set.
        mvarPivotLevels = PivotLevelsAll
        If mvarPivotLevels.Count > 1 Then
            ArrangeLevels()
        End If
    End Sub

End Class
End Namespace
