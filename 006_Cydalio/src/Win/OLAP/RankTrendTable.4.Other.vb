' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Transformations.Actions
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.DB

Namespace Win.OLAP
    Partial Public MustInherit Class RankTrendTable

' Moved out of RankTrendTable.4.vb: OnPropertyChanged as first written, for a transformations design (TransformationsHistory, a Query,
' Template/ThemeCollection events, NearestForm, Transformed) that exists nowhere in this program; RankTrendTable.Gaps.vb passes the events on to the form.

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Handles a property change and passes it on to the parent form.
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Protected Sub OnPropertyChanged(ByRef MySender As RankTrendTable, ByVal MyProperty As RankTrendTableEvents, ByRef MyData As Object)
            ' The two graph-adding events reach the form whatever Transformed holds, so they are
            ' forwarded even when no transformation has run; every other event reaches the form
            ' only while Transformed is True.
            Dim myParent As System.Windows.Forms.Form
            Dim myNewHistory As PivotHistory
            Dim myNewHistory2 As PivotHistory
            Dim myNewHistory3 As PivotHistory
            Dim bHasGraphs As Boolean
            Dim myNewGraph As Cydalio.BIAnalysis.RankStability.RankQuadrantGraph
            Dim myNewGraph2 As PivotGraph
            Dim cInterface As Type
            Dim cCurrentInterface As Type
            Dim cParentInterface As Type

            ' The Select Case reacts to the event on the table itself, redrawing graphs or
            ' recording history. The code from the form lookup on then hands the event to the
            ' form, whichever branch ran here.
            Select Case MyProperty
                Case RankTrendTableEvents.AddGraph
                    bHasGraphs = False
                    ' Graphs are present when either list holds at least one entry. Each
                    ' RankQuadrantGraph then gets AddGraphs and each PivotGraph is rendered; the
                    ' update calls below run only when both lists are empty.
                    bHasGraphs = Me.RankQuadrantGraphs.Count > 0 OrElse Me.PivotGraphs.Count > 0
                    If bHasGraphs Then
                        If Me.RankQuadrantGraphs.Count > 0 Then
                            For Each myNewGraph In Me.RankQuadrantGraphs
                                myNewGraph.AddGraphs()
                            Next
                        End If
                        If Me.PivotGraphs.Count > 0 Then
                            For Each myNewGraph2 In Me.PivotGraphs
                                myNewGraph2.Render()
                            Next
                        End If
                    Else
                        ' With no graphs to redraw, the table refreshes its graphs first and its
                        ' control after.
                        Me.UpdateGraphs()
                        Me.UpdateControl()
                    End If

                Case RankTrendTableEvents.DataSource
                    ' A history entry pairs a clone of the current Query with the current data
                    ' source, so later edits to Query leave the stored entry as it was. The entry
                    ' is added when history already has entries or a Query is set, whether or not
                    ' history is on.
                    If Me.TransformationsHistory.Count <> 0 OrElse Me.Query IsNot Nothing Then
                        myNewHistory = New PivotHistory
                        myNewHistory.Query = Me.Query.Clone
                        myNewHistory.DataSource = Me.mvarDataSource
                        Me.TransformationsHistory.Add(myNewHistory)
                        ' The index is set to the new count rather than count minus one: the first
                        ' entry added to an empty list sets it to 1.
                        Me.mvarCurrentHistoryIndex = Me.TransformationsHistory.Count
                    End If

                Case RankTrendTableEvents.Template
                    ' A Template change is recorded only when history is on, already holds an
                    ' entry and a Query exists. TruncateHistory runs before the new entry is
                    ' added.
                    If Me.TransformationsHistory.Count > 0 AndAlso Me.IsHistoryOn AndAlso Me.Query IsNot Nothing Then
                        Me.TruncateHistory()
                        myNewHistory3 = New PivotHistory
                        myNewHistory3.Query = Me.Query.Clone
                        myNewHistory3.DataSource = Me.mvarDataSource
                        Me.TransformationsHistory.Add(myNewHistory3)
                        Me.mvarCurrentHistoryIndex = Me.TransformationsHistory.Count
                    End If

                ' These appearance events record no history and go straight on to the forwarding
                ' below.
                Case RankTrendTableEvents.VerticalLines, RankTrendTableEvents.ToColumn, RankTrendTableEvents.BackColor, RankTrendTableEvents.ForeColor

                Case RankTrendTableEvents.ThemeCollection
                    ' A theme change needs no earlier entry, only history on and a Query.
                    If Me.IsHistoryOn AndAlso Me.Query IsNot Nothing Then
                        Me.TruncateHistory()
                        myNewHistory2 = New PivotHistory
                        myNewHistory2.Query = Me.Query.Clone
                        myNewHistory2.DataSource = Me.mvarDataSource
                        Me.TransformationsHistory.Add(myNewHistory2)
                        Me.mvarCurrentHistoryIndex = Me.TransformationsHistory.Count
                    End If
                    ' History is switched on after every theme change, whether or not an entry was
                    ' recorded, so the next Template or theme change can record one.
                    Me.mvarHistoryOn = True
            End Select

            ' Forwarding needs a form; without one the event goes no further than the branch
            ' above.
            myParent = Me.NearestForm

            If myParent Is Nothing = False Then
                If MyProperty = RankTrendTableEvents.AddRankQuadrantGraph Then
                    ' The form must implement IRankTrendTableEvents, found by the interface's full
                    ' type name. The table passes itself as sender when none was given.
                    cInterface = myParent.GetType.GetInterface(GetType(IRankTrendTableEvents).ToString)
                    If cInterface Is Nothing = False AndAlso cInterface.IsInterface Then
                        If MySender Is Nothing Then
                            CType(myParent, IRankTrendTableEvents).OnRankTrendTableEvents(Me, MyProperty, MyData)
                        Else
                            CType(myParent, IRankTrendTableEvents).OnRankTrendTableEvents(MySender, MyProperty, MyData)
                        End If
                    End If
                ElseIf MyProperty = RankTrendTableEvents.AddCurrentMemberGraph Then
                    cCurrentInterface = myParent.GetType.GetInterface(GetType(IRankTrendTableEvents).ToString)
                    If cCurrentInterface Is Nothing = False AndAlso cCurrentInterface.IsInterface Then
                        If MySender Is Nothing Then
                            CType(myParent, IRankTrendTableEvents).OnRankTrendTableEvents(Me, MyProperty, MyData)
                        Else
                            CType(myParent, IRankTrendTableEvents).OnRankTrendTableEvents(MySender, MyProperty, MyData)
                        End If
                    End If
                Else
                    ' Leaving here skips only the forwarding; any history or graph work above has
                    ' already run.
                    If Me.Transformed = False Then
                        Exit Sub
                    End If
                    cParentInterface = myParent.GetType.GetInterface(GetType(IRankTrendTableEvents).ToString)
                    If cParentInterface Is Nothing = False AndAlso cParentInterface.IsInterface Then
                        If MySender Is Nothing Then
                            CType(myParent, IRankTrendTableEvents).OnRankTrendTableEvents(Me, MyProperty, MyData)
                        Else
                            CType(myParent, IRankTrendTableEvents).OnRankTrendTableEvents(MySender, MyProperty, MyData)
                        End If
                    End If
                End If
            End If
        End Sub
End Class
End Namespace
