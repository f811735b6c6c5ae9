' Hosts a report viewer in the current panel and exposes typed views of whatever control sits in
' that panel's first slot. DropItemOnCurrentPanel wraps a report in a ReportViewerSource, links it
' to mvarCurrentPanel and adds it as the panel's only control. It then runs ExecuteSmartPanel
' through BeginInvoke, raising the Executing and Executed document events around that call. The
' read-only properties read CurrentPanel.Controls(0) and return Nothing when the panel is missing,
' empty or holds a type they do not match. PivotTable also accepts 2D and 3D pivot graphs, turning
' them into a pivot table through SsTools.
Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage

    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Protected Overridable Sub DropItemOnCurrentPanel(ByVal MyReport As ReportingServices.ObjectModel.Report)
        ' Only an empty panel receives a report. A panel that already holds content is left
        ' untouched and nothing is executed.
        If Me.mvarCurrentPanel.Controls.Count > 0 Then
            Return
        End If
        ' A missing report is checked after the occupied-panel test, so in either case no viewer
        ' is created, nothing is added and no document events are raised.
        If (MyReport Is Nothing) Then
            Return
        End If
        Dim tAsReportViewerSource As ReportViewerSource = New ReportViewerSource()
        ' The report is assigned before RefreshReport so that the refresh below works on this
        ' report.
        tAsReportViewerSource.Report = MyReport
        ' The report is refreshed before the viewer is attached to the panel.
        tAsReportViewerSource.RefreshReport()
        ' The report name becomes the caption of the first panel item. With no items, the caption
        ' is not set.
        If Me.mvarCurrentPanel.Items IsNot Nothing AndAlso Me.mvarCurrentPanel.Items.Count > 0 Then
            Me.mvarCurrentPanel.Items(0).Text = MyReport.Name
        End If
        ' The link to the host panel is set before the control is added and before
        ' ExecuteSmartPanel is queued with that same panel as its argument.
        tAsReportViewerSource.SmartPanel = Me.mvarCurrentPanel
        Me.mvarCurrentPanel.Controls.Add(tAsReportViewerSource)
        ' The panel was empty before the add, so index 0 is the viewer just created. Executing and
        ' Executed are raised only when it is there.
        If Me.mvarCurrentPanel.Controls.Count > 0 AndAlso Me.mvarCurrentPanel.Controls(0).GetType Is GetType(ReportViewerSource) Then
            Me.OnDocumentEvent(CVDocumentEvents.Executing, Nothing)
            ' BeginInvoke only queues ExecuteSmartPanel on this control's thread, so the loop
            ' keeps pumping messages with DoEvents to let the queued call run. Executed is raised
            ' only after it has completed.
            Dim tsheetrefresh As IAsyncResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), New Object() {Me.mvarCurrentPanel})
            While Not tsheetrefresh.IsCompleted
                Application.DoEvents()
                ' WaitOne with a zero timeout returns at once, so each pass only polls and the UI
                ' thread never blocks. Because the viewer is already in Controls, a re-entrant
                ' drop during DoEvents stops at the first check of this method.
                tsheetrefresh.AsyncWaitHandle.WaitOne(0, False)
            End While
            Me.OnDocumentEvent(CVDocumentEvents.Executed, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no current panel, when the panel is empty, or when its first
    ''' control is another type. Only Controls(0) is inspected.
    ''' </summary>
    Public Overridable ReadOnly Property SQLTable() As SQLTable
        Get
            Dim tSQLTable As SQLTable
            If Me.CurrentPanel Is Nothing Then
                tSQLTable = Nothing
            ElseIf Me.CurrentPanel.Controls.Count > 0 Then
                ' The type must match exactly. A subclass of SQLTable returns Nothing.
                If Me.CurrentPanel.Controls(0).GetType Is GetType(SQLTable) Then
                    tSQLTable = CType(Me.CurrentPanel.Controls(0), SQLTable)
                Else
                    tSQLTable = Nothing
                End If
            Else
                tSQLTable = Nothing
            End If
            Return tSQLTable
        End Get
    End Property

    ''' <summary>
    ''' A control whose type is exactly AdomdDAXTable matches. Any other control matches only if its
    ''' direct base type is DAXTable. For example, a class C deriving from B, where B derives from
    ''' DAXTable, has BaseType B and yields Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property DAXTable() As DAXTable
        Get
            Dim tdaxtable As DAXTable
            If Me.CurrentPanel Is Nothing Then
                tdaxtable = Nothing
            ElseIf Me.CurrentPanel.Controls.Count > 0 Then
                If Me.CurrentPanel.Controls(0).GetType Is GetType(AdomdDAXTable) Then
                    tdaxtable = CType(Me.CurrentPanel.Controls(0), AdomdDAXTable)
                ElseIf Me.CurrentPanel.Controls(0).GetType.BaseType Is GetType(DAXTable) Then
                    tdaxtable = CType(Me.CurrentPanel.Controls(0), DAXTable)
                Else
                    tdaxtable = Nothing
                End If
            Else
                tdaxtable = Nothing
            End If
            Return tdaxtable
        End Get
    End Property

    ''' <summary>
    ''' Covers six cases in a fixed order: exact Adomd type first, then the one-level BaseType test,
    ''' for tables, 2D graphs and 3D graphs. A graph in the slot still yields a PivotTable, so
    ''' callers can read pivot data from a graph panel.
    ''' </summary>
    Public Overridable ReadOnly Property PivotTable() As PivotTable
        Get
            Dim tCrossjoinPivotTable As PivotTable
            If Me.CurrentPanel Is Nothing Then
                tCrossjoinPivotTable = Nothing
            ElseIf Me.CurrentPanel.Controls.Count > 0 Then
                If Me.CurrentPanel.Controls(0).GetType Is GetType(AdomdPivotTable) Then
                    tCrossjoinPivotTable = CType(Me.CurrentPanel.Controls(0), AdomdPivotTable)
                ElseIf Me.CurrentPanel.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                    tCrossjoinPivotTable = CType(Me.CurrentPanel.Controls(0), PivotTable)
                ElseIf Me.CurrentPanel.Controls(0).GetType Is GetType(AdomdPivotGraph) Then
                    ' For graphs the returned object comes from SsTools and is not Controls(0).
                    ' CType passes a Nothing result through unchanged, but a result of an
                    ' unrelated type would throw InvalidCastException.
                    tCrossjoinPivotTable = CType(ReportingServices.ObjectModel.SsTools.GetPivotTableFromPivotGraph(CType(Me.CurrentPanel.Controls(0), AdomdPivotGraph)), PivotTable)
                ElseIf Me.CurrentPanel.Controls(0).GetType.BaseType Is GetType(PivotGraph) Then
                    tCrossjoinPivotTable = CType(ReportingServices.ObjectModel.SsTools.GetPivotTableFromPivotGraph(CType(Me.CurrentPanel.Controls(0), PivotGraph)), PivotTable)
                ElseIf Me.CurrentPanel.Controls(0).GetType Is GetType(AdomdPivotGraph3D) Then
                    ' 3D graphs use the separate GetPivotTableFromPivotGraph3D helper; the 2D
                    ' helper is not used for them.
                    tCrossjoinPivotTable = CType(ReportingServices.ObjectModel.SsTools.GetPivotTableFromPivotGraph3D(CType(Me.CurrentPanel.Controls(0), AdomdPivotGraph3D)), PivotTable)
                ElseIf Me.CurrentPanel.Controls(0).GetType.BaseType Is GetType(PivotGraph3D) Then
                    tCrossjoinPivotTable = CType(ReportingServices.ObjectModel.SsTools.GetPivotTableFromPivotGraph3D(CType(Me.CurrentPanel.Controls(0), PivotGraph3D)), PivotTable)
                Else
                    tCrossjoinPivotTable = Nothing
                End If
            Else
                tCrossjoinPivotTable = Nothing
            End If
            Return tCrossjoinPivotTable
        End Get
    End Property

    ''' <summary>
    ''' Returns the graph control itself and never converts it. A 3D graph or a pivot table in the
    ''' slot gives Nothing unless its direct base type is PivotGraph.
    ''' </summary>
    Public Overridable ReadOnly Property PivotGraph2D() As PivotGraph
        Get
            Dim tCrossJoinPivotGraph As PivotGraph
            If Me.CurrentPanel Is Nothing Then
                tCrossJoinPivotGraph = Nothing
            ElseIf Me.CurrentPanel.Controls.Count > 0 Then
                If Me.CurrentPanel.Controls(0).GetType Is GetType(AdomdPivotGraph) Then
                    tCrossJoinPivotGraph = CType(Me.CurrentPanel.Controls(0), AdomdPivotGraph)
                ElseIf Me.CurrentPanel.Controls(0).GetType.BaseType Is GetType(PivotGraph) Then
                    tCrossJoinPivotGraph = CType(Me.CurrentPanel.Controls(0), PivotGraph)
                Else
                    tCrossJoinPivotGraph = Nothing
                End If
            Else
                tCrossJoinPivotGraph = Nothing
            End If
            Return tCrossJoinPivotGraph
        End Get
    End Property

    ''' <summary>
    ''' Same rule as PivotGraph2D for the 3D family: exact AdomdPivotGraph3D, or a type whose direct
    ''' base is PivotGraph3D; anything else gives Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property PivotGraph3D() As PivotGraph3D
        Get
            Dim tCrossJoinPivotGraph3D As PivotGraph3D
            If Me.CurrentPanel Is Nothing Then
                tCrossJoinPivotGraph3D = Nothing
            ElseIf Me.CurrentPanel.Controls.Count > 0 Then
                If Me.CurrentPanel.Controls(0).GetType Is GetType(AdomdPivotGraph3D) Then
                    tCrossJoinPivotGraph3D = CType(Me.CurrentPanel.Controls(0), AdomdPivotGraph3D)
                ElseIf Me.CurrentPanel.Controls(0).GetType.BaseType Is GetType(PivotGraph3D) Then
                    tCrossJoinPivotGraph3D = CType(Me.CurrentPanel.Controls(0), PivotGraph3D)
                Else
                    tCrossJoinPivotGraph3D = Nothing
                End If
            Else
                tCrossJoinPivotGraph3D = Nothing
            End If
            Return tCrossJoinPivotGraph3D
        End Get
    End Property

    ''' <summary>
    ''' Only an exact RankQuadrantGraph type matches, with no BaseType fallback, so a subclass
    ''' placed in the panel returns Nothing, as in SQLTable.
    ''' </summary>
    Public Overridable ReadOnly Property RankQuadrantGraph() As BIAnalysis.RankStability.RankQuadrantGraph
        Get
            Dim tRankQuadrantGraph As BIAnalysis.RankStability.RankQuadrantGraph
            If Me.CurrentPanel Is Nothing Then
                tRankQuadrantGraph = Nothing
            ElseIf Me.CurrentPanel.Controls.Count > 0 Then
                If Me.CurrentPanel.Controls(0).GetType Is GetType(BIAnalysis.RankStability.RankQuadrantGraph) Then
                    tRankQuadrantGraph = CType(Me.CurrentPanel.Controls(0), BIAnalysis.RankStability.RankQuadrantGraph)
                Else
                    tRankQuadrantGraph = Nothing
                End If
            Else
                tRankQuadrantGraph = Nothing
            End If
            Return tRankQuadrantGraph
        End Get
    End Property

#Region "IContentForm Members"



#End Region
End Class
