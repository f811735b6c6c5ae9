' Answers questions about a report sheet by walking its main panel: each SmartPanelViewer group
' and the SmartPanels inside it. It counts panels to decide whether the sheet is a dashboard, and
' asks each hosted pivot table's parser which axis holds a hierarchy. It also checks whether any
' hosted query carries pivot parameters, and rebuilds the lazily created cascade list from every
' panel. Each walk skips a null or empty group list and any group without panels. The graph-adding
' methods here have empty bodies, so they do nothing unless a subclass overrides them.
Imports Cydalio.Common.VB
Imports Cydalio.Win.OLAP.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage
    ''' <summary>
    ''' True only when all groups together hold more than one panel and no group with panels has a
    ''' name ending in GRAPH_PANEL_VIEWER. For example, two groups of two panels give a total of 4
    ''' and True, but False if either group is the graph viewer. A single panel always gives False.
    ''' </summary>
    Protected Function IsDashBoardType() As Boolean
        Dim _ret As Boolean = False
        Dim _total As Integer = 0
        Dim _found As Boolean = False
        If Me.MainPanel.SmartPanelGroups Is Nothing = False AndAlso Me.MainPanel.SmartPanelGroups.Count > 0 Then
            For Each p As Cydalio.Win.Controls.SmartPanelViewer In Me.MainPanel.SmartPanelGroups
                If p.SmartPanels Is Nothing = False AndAlso p.SmartPanels.Count > 0 Then
                    _total += p.SmartPanels.Count
                    ' The name test sits inside the panel-count test, so a graph viewer group that
                    ' has no panels does not block a dashboard result.
                    If String.IsNullOrEmpty(p.Name) = False AndAlso p.Name.EndsWith(GRAPH_PANEL_VIEWER) Then
                        _found = True
                    End If
                End If
            Next
        End If
        If _found Then
            _ret = False
        ElseIf _total > 1 Then
            _ret = True
        Else
            _ret = False
        End If
        Return _ret
    End Function
    ''' <summary>
    ''' Returns the axis as soon as any pivot reports Column or Rows for the hierarchy. Any other
    ''' non-None axis is kept but the search continues, so a later pivot can replace it. If no
    ''' parser finds the hierarchy, the result is None.
    ''' </summary>
    Public Function IsItemPresent(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy) As Cydalio.Olap.Data.PivotAxisIndex
        Dim _ret As Cydalio.Olap.Data.PivotAxisIndex = PivotAxisIndex.None
        If Me.MainPanel.SmartPanelGroups Is Nothing = False AndAlso Me.MainPanel.SmartPanelGroups.Count > 0 Then
            For Each p As Cydalio.Win.Controls.SmartPanelViewer In Me.MainPanel.SmartPanelGroups
                If p.SmartPanels Is Nothing = False AndAlso p.SmartPanels.Count > 0 Then
                    Dim _pivot As PivotTable
                    For Each c As Cydalio.Win.Controls.SmartPanel In p.SmartPanels
                        ' Only a panel's first child control is examined, and only when its
                        ' immediate base type is PivotTable. A PivotTable instance itself, or a
                        ' deeper subclass, fails this test.
                        If c.Controls.Count > 0 AndAlso c.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                            _pivot = CType(c.Controls(0), PivotTable)
                            Dim _parser As Cydalio.OlapParser.ParserBuilder = _pivot.ParserBuilder
                            If _parser Is Nothing = False Then
                                Dim _axis As Cydalio.Olap.Data.PivotAxisIndex = _parser.IsItemPresent(MyHierarchy)
                                ' A None answer does not overwrite _ret, so an axis found in an
                                ' earlier panel survives later misses.
                                If _axis <> PivotAxisIndex.None Then _ret = _axis
                            End If
                            Select Case _ret
                                Case PivotAxisIndex.Column
                                    Return _ret
                                Case PivotAxisIndex.Rows
                                    Return _ret
                            End Select
                        End If
                    Next
                End If
            Next
        End If
        Return _ret
    End Function
    Public Sub DeleteActiveSheet()
    End Sub
    Public Sub DeleteNonActiveSheet()
    End Sub
    ''' <summary>
    ''' True at the first panel whose first child control implements IQuery and has at least one
    ''' pivot parameter; otherwise False.
    ''' </summary>
    Public Overridable ReadOnly Property IsParametersAvailable() As Boolean
        Get
            Dim _paramsType As System.Type
            If Me.MainPanel.SmartPanelGroups Is Nothing = False AndAlso Me.MainPanel.SmartPanelGroups.Count > 0 Then
                For Each p As Cydalio.Win.Controls.SmartPanelViewer In Me.MainPanel.SmartPanelGroups
                    If p.SmartPanels Is Nothing = False AndAlso p.SmartPanels.Count > 0 Then
                        For Each c As Cydalio.Win.Controls.SmartPanel In p.SmartPanels
                            If c.Controls.Count > 0 Then
                                ' GetInterface with the interface's full name returns Nothing when
                                ' the control does not implement it, which guards the cast below.
                                _paramsType = c.Controls(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).ToString)
                                If _paramsType Is Nothing = False AndAlso _paramsType.IsInterface Then
                                    If CType(c.Controls(0), Cydalio.Solutions.IQuery).PivotParameters.Count > 0 Then
                                        Return True
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If
            Return False
        End Get
    End Property
    Public Overridable Sub AddPivotGraph2d(ByVal MyPivotGraphQuery As Cydalio.Solutions.PivotGraphQuery)
    End Sub
    Public Overridable Sub AddPivotGraph2dMore(ByVal MyPivotGraphQuery As Cydalio.Solutions.PivotGraphQuery, Optional ByVal MyCreatePanel As Boolean = False)
    End Sub
    Public Overridable Sub AddPivotGraph3d(ByVal MyPivotGraphQuery As Cydalio.Solutions.PivotGraph3DQuery)
    End Sub
    Public Overridable Sub AddPivotGraph3dMore(ByVal MyPivotGraphQuery As Cydalio.Solutions.PivotGraph3DQuery, Optional ByVal MyCreatePanel As Boolean = False)
    End Sub
    Public Overridable Sub AddRankQuadrantGraph(ByVal MyPivotGraphQuery As Cydalio.BIAnalysis.RankStability.RankQuadrantGraphQuery)
    End Sub
    ''' <summary>
    ''' The list is created on first read, so this never returns Nothing and later reads share the
    ''' same instance.
    ''' </summary>
    Public ReadOnly Property CascadePanels() As CascadePanels
        Get
            If Me.mvarCascadePanels Is Nothing Then
                Me.mvarCascadePanels = New CascadePanels
            End If
            Return Me.mvarCascadePanels
        End Get
    End Property
    ''' <summary>
    ''' Clears the list first so repeated calls do not duplicate entries, then adds panels in group
    ''' order and, within each group, panel order. With no groups, the list stays empty.
    ''' </summary>
    Public Sub PrepareCascadePanels()
        Me.CascadePanels.Clear()
        If Me.MainPanel.SmartPanelGroups Is Nothing = False AndAlso Me.MainPanel.SmartPanelGroups.Count > 0 Then
            For Each p As Cydalio.Win.Controls.SmartPanelViewer In Me.MainPanel.SmartPanelGroups
                If p.SmartPanels Is Nothing = False AndAlso p.SmartPanels.Count > 0 Then
                    For Each c As Cydalio.Win.Controls.SmartPanel In p.SmartPanels
                        Me.CascadePanels.Add(c)
                    Next
                End If
            Next
        End If
    End Sub
End Class
