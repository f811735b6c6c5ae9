' Adds chart controls built from a table already shown in another panel of the owner document, and
' decides whether the sheet may close while queries are still running. Each Add method looks up
' the source panel by the query's PanelID, accepts it only when its first control is of the
' expected table kind, and asks that table to build the graph. The graph is then added to
' mvarCurrentPanel rather than to the source panel, and TraceSheetAction runs afterwards.
' CanCloseContent walks every panel group and cancels executing queries after a single
' confirmation.
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.SQL


Partial Public Class SheetSource
    Inherits Cydalio.Win.OLAP.Source.CVReportSheet

    Public Overrides Sub AddPivotGraph3d(ByVal MyPivotGraphQuery As Solutions.PivotGraph3DQuery)

        ' Any missing owner document, query, panel ID or unique name ends the call silently with
        ' no graph added.
        Select Case True
            Case mvarOwnerDocument Is Nothing
                Exit Sub
            Case MyPivotGraphQuery Is Nothing
                Exit Sub
            Case String.IsNullOrEmpty(MyPivotGraphQuery.PanelID)
                Exit Sub
            Case String.IsNullOrEmpty(MyPivotGraphQuery.UniqueName)
                Exit Sub
        End Select

        Dim mvarPanel As SmartPanel = mvarOwnerDocument.GetPanelByID(MyPivotGraphQuery.PanelID)

        Select Case True
            Case mvarPanel Is Nothing
                Exit Sub
            Case mvarPanel.Controls.Count <= 0
                Exit Sub
            ' This compares only the immediate base type of the control's class. A control whose
            ' class is PivotTable itself, or that derives from it through an intermediate class,
            ' goes to Case Else and is rejected.
            Case mvarPanel.Controls(0).GetType.BaseType Is GetType(PivotTable)
                'the panel holds a pivot table
            Case Else
                Exit Sub
        End Select

        Dim mvarPivotTable As PivotTable = CType(mvarPanel.Controls(0), PivotTable)
        ' The unique name picks the measure the graph plots. If the table has no measure with that
        ' name, nothing is added.
        Dim mvarPieMeasure As Olap.Data.PivotMeasure = GetMeasure(mvarPivotTable, MyPivotGraphQuery.UniqueName)
        If mvarPieMeasure Is Nothing Then Exit Sub

        Dim mvarSetting As New Common.Graph.PivotGraph3DSetting
        If mvarSetting Is Nothing Then Exit Sub
        mvarSetting = CType(mvarSetting.Clone, Common.Graph.PivotGraph3DSetting)

        ' The table builds the graph from the cloned setting and the chosen measure, so the new
        ' graph works on the source table's data.
        Dim mvarPivot As PivotGraph3D = mvarPivotTable.GetPivotGraph3D(mvarSetting, mvarPieMeasure)

        If mvarPivot IsNot Nothing Then
            mvarPivot.ImageList16 = Me.ImageList16
            ' Layout stays suspended while the graph is placed and runs its query. The panel then
            ' lays it out once, after ExecuteQuery, instead of after each step.
            mvarPivot.SuspendLayout()
            ' The owner panel is the current panel, not the panel the table came from, and it
            ' matches the panel the graph is added to on the next line.
            mvarPivot.SetOwnerPanel(mvarCurrentPanel)
            mvarCurrentPanel.Controls.Add(mvarPivot)
            mvarPivot.ExecuteQuery()
            mvarPivot.ResumeLayout()
            TraceSheetAction()
        End If

    End Sub
    Public Overrides Sub AddRankQuadrantGraph(ByVal MyPivotGraphQuery As RankQuadrantGraphQuery)
        Select Case True
            Case mvarOwnerDocument Is Nothing
                Exit Sub
            Case MyPivotGraphQuery Is Nothing
                Exit Sub
            Case String.IsNullOrEmpty(MyPivotGraphQuery.PanelID)
                Exit Sub
            Case String.IsNullOrEmpty(MyPivotGraphQuery.UniqueName)
                Exit Sub
        End Select

        Dim mvarPanel As SmartPanel = mvarOwnerDocument.GetPanelByID(MyPivotGraphQuery.PanelID)

        Select Case True
            Case mvarPanel Is Nothing
                Exit Sub
            Case mvarPanel.Controls.Count <= 0
                Exit Sub
            ' The rank trend table is accepted by the same immediate-base-type test used for pivot
            ' tables.
            Case mvarPanel.Controls(0).GetType.BaseType Is GetType(RankTrendTable)
                'the panel holds a rank trend table
            Case Else
                Exit Sub
        End Select

        Dim mvarPivotTable As RankTrendTable = CType(mvarPanel.Controls(0), RankTrendTable)

        ' No measure is chosen here. Unlike the 3D graph, this graph gets no image list or owner
        ' panel, and no query is run.
        Dim mvarPivot As RankQuadrantGraph = mvarPivotTable.GetRankQuadrantGraph()

        If mvarPivot IsNot Nothing Then
            mvarPivot.SuspendLayout()
            mvarCurrentPanel.Controls.Add(mvarPivot)
            mvarPivot.ResumeLayout()
            TraceSheetAction()
        End If
    End Sub
    Public Overrides Function CanCloseContent() As Boolean
        'returns false when the user keeps a running query

        Try
            If Me.MainPanel Is Nothing Then Return True
            If Me.MainPanel.SmartPanelGroups Is Nothing Then Return True
            If Me.MainPanel.SmartPanelGroups.Count <= 0 Then Return True

            Dim mvarConfirmed As Boolean = False
            ' Each panel group with panels is scanned. Within a group, only panels whose first
            ' control implements IQuery are checked for a running query.
            For Each mvarViewer As SmartPanelViewer In Me.MainPanel.SmartPanelGroups
                If mvarViewer.SmartPanels.Count > 0 Then
                    Dim mvarQueryType As Type
                    Dim mvarId As Solutions.IQuery
                    Dim mvarForm As System.Windows.Forms.Form
                    Dim mvarStatusBar As Type
                    For Each mvarPanel As SmartPanel In mvarViewer.SmartPanels
                        If mvarPanel.Controls.Count > 0 Then
                            mvarQueryType = mvarPanel.Controls(0).GetType.GetInterface(GetType(Solutions.IQuery).ToString)
                            If mvarQueryType IsNot Nothing AndAlso mvarQueryType.IsInterface Then
                                mvarId = CType(mvarPanel.Controls(0), Solutions.IQuery)
                                If mvarId.IsExecuting Then
                                    ' The user is asked only once. After one cancellation
                                    ' mvarConfirmed is set, so later running queries are cancelled
                                    ' without another prompt.
                                    If Not mvarConfirmed Then
                                        If MessageBox.Show("Do you want to cancel the running query ?", "PowerPanels" _
                                            , MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                            Return False
                                        End If
                                    End If

                                    mvarForm = Me.FindForm
                                    If mvarForm IsNot Nothing Then
                                        mvarForm.Cursor = Cursors.WaitCursor
                                        mvarStatusBar = mvarForm.GetType.GetInterface(GetType(IStatusBar).ToString)
                                        If mvarStatusBar IsNot Nothing AndAlso mvarStatusBar.IsInterface Then
                                            ' When the hosting form implements IStatusBar, it
                                            ' shows a progress message while the cancellation
                                            ' runs.
                                            CType(mvarForm, IStatusBar).SetPanelProgress _
                                                ("Cancelling the requested operation, please wait...", True)
                                        End If
                                    End If

                                    mvarId.CancelQuery()
                                    mvarConfirmed = True

                                    If mvarForm IsNot Nothing Then
                                        mvarForm.Cursor = Cursors.Default
                                    End If
                                    ' This leaves only the inner loop over panels. At most one
                                    ' query per group is cancelled, and the scan moves on to the
                                    ' next group.
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        End Try
        ' Because the Catch block above is empty, any exception raised during the scan also ends
        ' here, and the sheet is reported as closable.
        Return True
    End Function



End Class
