' Keeps an ordered list of parallel-period entries, each identified by its level's unique name
' plus a lag, with names compared case-insensitively. Add uses CheckingExistingItem to keep that
' pair unique, and on a repeat it finds the existing position through the two-key Item lookup.
' GetLevelByDepth instead searches by lag alone. Clone rebuilds the list from each entry's own
' Clone and carries over the default aggregate name.
Namespace Connectors.Olap
Public Class CVParallelPeriods
    Inherits List(Of CVParallelPeriod)

#Region "Declarations"
    Private mvarDefaultAggregateName As String = ""
#End Region

#Region "Methods"

#Region "Add method"
    ''' <summary>
    ''' Returns the position of the entry for this name and lag. For example, adding level
    ''' "[Time].[Year]" with lag 1 when "[TIME].[YEAR]" with lag 1 already sits at index 3 returns 3
    ''' and leaves the list unchanged.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As CVParallelPeriod) As Integer

        Dim MyIndex As Integer
        Dim CheckExists As Boolean

        CheckExists = CheckingExistingItem(MyCategory)
        If CheckExists = False Then
            ' Inserting at Count appends, so the new entry's index is Count - 1.
            Me.Insert(Me.Count, MyCategory)
            MyIndex = Me.Count - 1
        Else
            MyIndex = Me.IndexOf(Me.Item(MyCategory.Level.UniqueName, MyCategory.Lag))
        End If

        Return MyIndex

    End Function
#End Region
#Region "Get Member for given lag"
    ''' <summary>
    ''' Scans from the start and returns the first entry whose uppercased level name equals the
    ''' uppercased key and whose lag matches, or Nothing if none does. A Nothing key or level name
    ''' throws at ToUpper.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String, ByVal myLag As Integer) As CVParallelPeriod
        Get
            Dim i As Integer
            Dim MyReturnItem As CVParallelPeriod
            Dim tmpItem As CVParallelPeriod
            Dim mvarcategory As Boolean

            mvarcategory = Me.Count <= 0
            If mvarcategory Then
                MyReturnItem = Nothing
                GoTo XMember
            End If

            For i = 0 To Me.Count - 1
                tmpItem = Me.Item(i)
                mvarcategory = tmpItem.Level.UniqueName.ToUpper.Equals(Mykey.ToUpper) AndAlso tmpItem.Lag = myLag
                If mvarcategory Then
                    MyReturnItem = tmpItem
                    GoTo XMember
                End If
            Next

            MyReturnItem = Nothing
XMember:
            Return MyReturnItem
        End Get
    End Property
#End Region
#Region "Check for existing Item"
    ''' <summary>
    ''' Uses the same name-and-lag rule as the two-key Item, so Add and that lookup agree on what
    ''' counts as a duplicate.
    ''' </summary>
    Private Function CheckingExistingItem(ByVal MyCategory As CVParallelPeriod) As Boolean

        Dim i As Integer
        Dim tmpItem As CVParallelPeriod
        Dim mvarcategory As Boolean

        mvarcategory = Me.Count <= 0
        If mvarcategory Then
            Return False
        End If

        For i = 0 To Me.Count - 1
            tmpItem = Me.Item(i)
            mvarcategory = tmpItem.Level.UniqueName.ToUpper.Equals(MyCategory.Level.UniqueName.ToUpper) AndAlso tmpItem.Lag = MyCategory.Lag
            If mvarcategory Then
                Return True
            End If
        Next

        Return False

    End Function
#End Region
#Region "Get Level item for given lag"
    ''' <summary>
    ''' Matches on lag only, ignoring the level, so when several levels share a lag the
    ''' earliest-added entry is returned.
    ''' </summary>
    Friend Function GetLevelByDepth(ByVal MyLag As Integer) As CVParallelPeriod

        Dim i As Integer
        Dim MyReturnItem As CVParallelPeriod
        Dim tmpItem As CVParallelPeriod
        Dim tmpLag As Integer
        Dim mvarcategory As Boolean

        mvarcategory = Me.Count <= 0
        If mvarcategory Then
            MyReturnItem = Nothing
            GoTo Gexit
        End If

        For i = 0 To Me.Count - 1
            tmpItem = Me.Item(i)
            tmpLag = tmpItem.Lag
            mvarcategory = tmpLag.Equals(MyLag)
            If mvarcategory Then
                MyReturnItem = tmpItem
                GoTo Gexit
            End If
        Next

        MyReturnItem = Nothing
Gexit:
        Return MyReturnItem

    End Function
#End Region


#End Region

#Region "Properties"
    Public Property DefaultAggregateName() As String
        Get
            DefaultAggregateName = mvarDefaultAggregateName
        End Get
        Set(ByVal Value As String)
            mvarDefaultAggregateName = Value
        End Set
    End Property
#End Region

#Region "Clone object"
    Public Function Clone() As CVParallelPeriods
        Dim MyCopy As New CVParallelPeriods
        Dim i As Integer

        If Me.Count <= 0 Then
            Return MyCopy
        End If

        For i = 0 To Me.Count - 1
            ' Adding to the copy re-runs the duplicate check on each cloned entry.
            MyCopy.Add(Me.Item(i).Clone)
        Next

        MyCopy.mvarDefaultAggregateName = mvarDefaultAggregateName

        Return MyCopy
    End Function
#End Region

End Class
End Namespace
