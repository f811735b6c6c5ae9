' Gives the pivot grid its snapshot, measure-group and sparkline state, mostly created lazily on
' first read, plus overridable hooks that return Nothing or do nothing here so derived grids can
' supply them. Changing the snapshot view redraws snapshot icons only in pivot mode, inside one
' update batch. A sparkline lookup creates and registers a missing entry, so later reads with the
' same position and key return that same object.
Option Explicit On
Option Strict On

Imports C1.Win.C1FlexGrid

Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1FlexGrid
    Implements ISparklineInfo


#Region "Snapshot"
    Public Property SnapshotView As SnapshotViews
        Get
            Return mvarSnapshotView
        End Get
        Set(ByVal value As SnapshotViews)
            ' Returning early on an unchanged value skips a redundant redraw.
            If mvarSnapshotView = value Then Exit Property
            mvarSnapshotView = value
            ' Outside pivot usage the new view is only stored and no image is redrawn.
            If Me.QueryUsageMode = QueryUsageMode.Pivot Then
                ' The BeginUpdate/EndUpdate pair batches the redraw so the grid repaints once.
                BeginUpdate()
                ' Reading the field instead of the SnapShotSetter property avoids creating a
                ' setter just to test it, and images are redrawn only for the Icons type.
                If mvarSnapShotSetter IsNot Nothing AndAlso Me.mvarSnapShotSetter.Type = SnapShotSetterType.Icons Then
                    DisplaySnapshotImage()
                End If
                EndUpdate()
            End If
        End Set
    End Property

    Public ReadOnly Property SnapShotSetter As SnapShotSetter
        Get
            ' Created on first read and bound to this grid, so callers never get Nothing.
            If mvarSnapShotSetter Is Nothing Then _
                mvarSnapShotSetter = New SnapShotSetter(Me)
            Return mvarSnapShotSetter
        End Get
    End Property
    Public Overridable Sub DisplaySnapshotImage()
    End Sub
    Public Overridable ReadOnly Property IsSnapshotConnected() As Boolean
        Get
            ' The local is never assigned, so the base result is always False.
            Dim ReturnValue As Boolean
            Return ReturnValue
        End Get
    End Property
#End Region

    Public Property MeasureGroups() As Cydalio.Connectors.Olap.MeasureGroups
        Get
            ' Built lazily, empty and without a level, until it is set.
            ' Setting Nothing makes the next read rebuild it.
            If mvarMeasureGroups Is Nothing Then Me.mvarMeasureGroups = New Cydalio.Connectors.Olap.MeasureGroups(Nothing)
            Return mvarMeasureGroups
        End Get
        Set(ByVal value As Cydalio.Connectors.Olap.MeasureGroups)
            mvarMeasureGroups = value
        End Set
    End Property

    ''' <summary>
    ''' The base versions of these hooks return Nothing or do nothing, so callers must cope with a
    ''' Nothing result unless a derived grid overrides them.
    ''' </summary>
    Public Overridable Function CopyPanelMambers() As ParserBuilder
        Return Nothing
    End Function
    Public Overridable Function GetPivotSelectedCellInfo(myRowIndex As Integer, myColIndex As Integer) As PivotSelectedCellInfo
        Return Nothing
    End Function
    Public Overridable Sub SetPivotCellInfosColumn(myRowIndex As Integer, ByRef myPivotSelectedCellInfo As PivotSelectedCellInfo)
    End Sub
    Public Overridable Sub SetPivotCellInfosRow(myColIndex As Integer, ByRef myPivotSelectedCellInfo As PivotSelectedCellInfo)
    End Sub
    Public Overridable Function GetSnapshotCells(ByVal MyPivotMeasure As PivotMeasure, MySnapshotSimpleColors As SnapshotSimpleColors) As SnapshotCells
        Return Nothing
    End Function

    Public Sub UpdateControl() Implements ISparklineInfo.UpdateControl
        ' The empty update pair is used only to make the grid refresh.
        Me.BeginUpdate()
        Me.EndUpdate()
    End Sub


#Region "Sparklines"
    Public ReadOnly Property SparklineInfo(ByVal MyPosition As SparklinePosition) As SparklineInfo Implements ISparklineInfo.SparklineInfo
        Get
            ' The base version returns Nothing for every position; SparklineGraph is the member
            ' that gets or creates an entry.
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property SparklineInfos() As SparklineInfos Implements ISparklineInfo.SparklineInfos
        Get
            If mvarSparklineInfos Is Nothing Then
                mvarSparklineInfos = New SparklineInfos()
            End If
            Return mvarSparklineInfos
        End Get
    End Property
    Public ReadOnly Property SparklineGraph(ByVal MyPosition As SparklinePosition, ByVal MyKey As String) As SparklineInfo Implements ISparklineInfo.SparklineGraph
        Get
            Dim ReturnSparkline As SparklineInfo
            Dim MySpacklineInfo As SparklineInfo = Nothing
            ' A missing or empty key falls back to the position's enum name, giving one default
            ' sparkline per position.
            If MyKey Is Nothing OrElse MyKey.Length = 0 Then
                MyKey = MyPosition.ToString()
            End If
            ' Entries are looked up by both position and key.
            MySpacklineInfo = CType(Me.SparklineInfos.Item(MyPosition, MyKey), SparklineInfo)
            ' A missing entry is created with this key and position and added, so a second call
            ' with the same arguments returns the same instance.
            If MySpacklineInfo Is Nothing Then
                MySpacklineInfo = New SparklineInfo()
                MySpacklineInfo.UniqueName = MyKey
                MySpacklineInfo.Position = MyPosition
                Me.SparklineInfos.Add(MySpacklineInfo)
            End If
            ReturnSparkline = MySpacklineInfo
            Return ReturnSparkline
        End Get
    End Property
#End Region


End Class

End Namespace
