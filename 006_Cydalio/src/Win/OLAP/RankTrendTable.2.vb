' Replays saved queries for the grid: the four Move methods pick a PivotHistory entry (first, one
' back, one forward, last) and take that entry's Index as the current index. When the entry's Tag
' is an RSData, they restore the saved data source if one is present and re-run the query through
' ExecuteInternally using a clone of that RSData. Each method clears mvarHistoryOn before the
' lookup and sets it back only when the entry can't be used or an exception occurs. UpdateHistory
' drops every entry at or after position mvarCurrentHistoryIndex, so the index set by navigation
' decides how much history it keeps.
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.win.C1FlexGrid
Imports C1.Win.C1Input

Imports Cydalio.Data
Imports Cydalio.Olap.Data

Imports Olap = Cydalio.Olap
Imports Data = Cydalio.Data
Imports Controls = Cydalio.win.Controls

Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.RankStability.Constants
Imports Cydalio.BIAnalysis.RankStability.RSFunctions
Imports Cydalio.Solutions
Imports Cydalio.Common

Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Olap.Data.IPivotProperty, ISparklineInfo, IQuery, Cydalio.Olap.Data.IPivotStyle, IQueryHistory, IColorSchema, Cydalio.Olap.Data.IOlapInfo, INewWindow, ILicense, ISuperToolTip, IPivotTableStyle, ILocalization


    '------- Declare Variables & routines


#Region " Query Implementation "

#Region " History "

    Public Sub MoveFirst() Implements IQueryHistory.MoveFirst
        ' With zero or one entry there is nowhere to move, so state and history are left
        ' untouched.
        If Me.PivotHistories.Count <= 1 Then Exit Sub
        ' Every failure path below sets this back to True, but a successful replay leaves it
        ' False.
        mvarHistoryOn = False

        Try
            Dim mvarPivotHistory As PivotHistory = Me.PivotHistories(0)
            If mvarPivotHistory Is Nothing Then mvarHistoryOn = True : Exit Sub
            If mvarPivotHistory.Tag Is Nothing Then mvarHistoryOn = True : Exit Sub

            ' The entry's own Index becomes the current index, not list position 0; MovePrevious,
            ' MoveNext and UpdateHistory later read that value.
            mvarCurrentHistoryIndex = mvarPivotHistory.Index
            ' Only an exact RSData tag is replayed, because a derived type fails this check and
            ' the entry is skipped with the flag restored.
            If mvarPivotHistory.Tag.GetType Is GetType(RSData) Then
                ' When the entry has no data source, mvarDataSource keeps whatever it already
                ' held, so the replay runs against that source.
                If mvarPivotHistory.DataSource IsNot Nothing Then mvarDataSource = CType(mvarPivotHistory.DataSource, DataSource)
                mvarRSData = CType(mvarPivotHistory.Tag, RSData).Clone
                Me.ExecuteInternally()
            Else
                mvarHistoryOn = True
            End If
        Catch ex As Exception
            mvarHistoryOn = True
        End Try
    End Sub

    Public Sub MovePrevious() Implements IQueryHistory.MovePrevious
        If Me.PivotHistories.Count <= 1 Then Exit Sub
        mvarHistoryOn = False

        Try
            ' Position mvarCurrentHistoryIndex - 2 is one step back only if stored Index values
            ' equal list position plus one; e.g. Index 3 sits at position 2, so position 1 is
            ' read. Any exception, including one from a bad position, is caught below.
            Dim mvarPivotHistory As PivotHistory = Me.PivotHistories(mvarCurrentHistoryIndex - 2)
            If mvarPivotHistory Is Nothing Then mvarHistoryOn = True : Exit Sub
            If mvarPivotHistory.Tag Is Nothing Then mvarHistoryOn = True : Exit Sub
            mvarCurrentHistoryIndex = mvarPivotHistory.Index
            If mvarPivotHistory.Tag.GetType Is GetType(RSData) Then
                If mvarPivotHistory.DataSource IsNot Nothing Then mvarDataSource = CType(mvarPivotHistory.DataSource, DataSource)
                Dim mvarHistoryRSData As RSData = CType(mvarPivotHistory.Tag, RSData)
                mvarRSData = CType(mvarHistoryRSData.Clone, RSData)
                Me.ExecuteInternally()
            Else
                mvarHistoryOn = True
            End If
        Catch ex As Exception
            mvarHistoryOn = True
        End Try
    End Sub

    Public Sub MoveNext() Implements IQueryHistory.MoveNext
        If Me.PivotHistories.Count <= 1 Then Exit Sub
        mvarHistoryOn = False

        Try
            ' Under the same numbering, position mvarCurrentHistoryIndex is the entry after the
            ' current one: current Index 3 reads position 3.
            Dim mvarPivotHistory As PivotHistory = Me.PivotHistories(mvarCurrentHistoryIndex)
            If mvarPivotHistory Is Nothing Then mvarHistoryOn = True : Exit Sub
            If mvarPivotHistory.Tag Is Nothing Then mvarHistoryOn = True : Exit Sub
            mvarCurrentHistoryIndex = mvarPivotHistory.Index
            If mvarPivotHistory.Tag.GetType Is GetType(RSData) Then
                If mvarPivotHistory.DataSource IsNot Nothing Then mvarDataSource = CType(mvarPivotHistory.DataSource, DataSource)
                mvarRSData = CType(mvarPivotHistory.Tag, RSData).Clone
                Me.ExecuteInternally()
            Else
                mvarHistoryOn = True
            End If
        Catch ex As Exception
            mvarHistoryOn = True
        End Try
    End Sub

    Public Sub MoveLast() Implements IQueryHistory.MoveLast
        If Me.PivotHistories.Count <= 1 Then Exit Sub
        mvarHistoryOn = False

        Try
            ' The last list position, Count - 1, is used whatever mvarCurrentHistoryIndex holds.
            Dim mvarPivotHistory As PivotHistory = Me.PivotHistories(Me.PivotHistories.Count - 1)
            If mvarPivotHistory Is Nothing Then mvarHistoryOn = True : Exit Sub
            If mvarPivotHistory.Tag Is Nothing Then mvarHistoryOn = True : Exit Sub
            mvarCurrentHistoryIndex = mvarPivotHistory.Index
            If mvarPivotHistory.Tag.GetType Is GetType(RSData) Then
                If mvarPivotHistory.DataSource IsNot Nothing Then mvarDataSource = CType(mvarPivotHistory.DataSource, DataSource)
                mvarRSData = CType(mvarPivotHistory.Tag, RSData).Clone
                Me.ExecuteInternally()
            Else
                mvarHistoryOn = True
            End If
        Catch ex As Exception
            mvarHistoryOn = True
        End Try
    End Sub

    Private Sub UpdateHistory()
        Dim I As Integer
        Dim mvarHistoryTouristBus As ArrayList

        ' Nothing is trimmed when the current index already reaches the end of the list or there
        ' is at most one entry.
        If mvarCurrentHistoryIndex < Me.PivotHistories.Count AndAlso Me.PivotHistories.Count > 1 Then
            mvarHistoryTouristBus = New ArrayList
            ' Entries are gathered first and removed in a second loop, so removal never shifts the
            ' positions being read; e.g. with 5 entries and index 3, positions 3 and 4 are
            ' removed, leaving 3 entries.
            For I = mvarCurrentHistoryIndex To Me.PivotHistories.Count - 1
                mvarHistoryTouristBus.Add(Me.PivotHistories.Item(I))
            Next
            If mvarHistoryTouristBus.Count > 0 Then
                'History is Cleared
                Try
                    ' A failing Remove is swallowed and also ends the loop, so the list can be
                    ' left only partly trimmed.
                    For I = 0 To mvarHistoryTouristBus.Count - 1
                        Me.PivotHistories.Remove(mvarHistoryTouristBus.Item(I))
                    Next
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
#End Region '------- History

#End Region

End Class
End Namespace
