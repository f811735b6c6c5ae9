' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.C1Report
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Misc
Imports Cydalio.Win.Controls
Imports Cydalio.Common

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList

#Region " Private Variables "

#End Region

#Region " On Pivot Table Events "
    ''' <summary>
    ''' Handles each notification raised by a pivot table that sits in a SmartPanel on this window.
    ''' The event passes through three Select Case blocks in turn, so one event can act in more than
    ''' one of them. For example, ekError first clears the panel's busy indicator and sets "Ready"
    ''' in the second block. The third block then shows the error text, resets the undo, redo and
    ''' drill buttons, and leaves "Error" as the final status. The type of MyData depends on the
    ''' event, so each case checks it before casting.
    ''' </summary>
    Public Sub OnPivotTableEvents(ByRef MySender As Cydalio.Win.OLAP.PivotTable, ByVal MyProperty As Cydalio.Win.OLAP.PivotTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.IPivotTableEvents.OnPivotTableEvents
        Dim MyKey As String
        Dim MyPanel As Cydalio.Win.Controls.SmartPanel
        Dim MyPowerPanel As IPowerPanel
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError

        ' Only tables whose direct parent is exactly a SmartPanel, and whose panel Tag is a
        ' non-empty string, are handled. The GetType comparison rejects derived panel types.
        ' Anything else returns before any status text changes.
        If MySender Is Nothing Then Exit Sub
        If MySender.Parent Is Nothing Then Exit Sub
        If MySender.Parent.GetType IsNot GetType(Cydalio.Win.Controls.SmartPanel) Then Exit Sub

        MyPanel = DirectCast(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
        ' DirectCast throws if Tag holds a non-String value. A Nothing Tag becomes Nothing here
        ' and exits on the next line.
        MyKey = DirectCast(MyPanel.Tag, String)
        If String.IsNullOrEmpty(MyKey) Then Exit Sub

        Select Case MyProperty
            ' Adding and editing a note follow the same steps. The note's current comments are
            ' loaded into the dialog, which opens modally over the pivot table. They are written
            ' back only if the dialog's Result is True, so cancelling leaves the note unchanged. A
            ' payload that is not exactly a PivotCellNote ends the whole handler, so the later
            ' blocks never run.
            Case Cydalio.Win.OLAP.PivotTableEvents.ekAddCellNote
                If MyData Is Nothing Then Exit Sub
                If MyData.GetType IsNot GetType(Cydalio.Olap.Data.PivotCellNote) Then Exit Sub
                MyPowerPanel = DirectCast(GetPowerPanel(), IPowerPanel)
                ' Using disposes the dialog after the edited comments have been copied back to the
                ' note.
                Using Comments As New DialogComments(MyPowerPanel)
                    Comments.Comments = DirectCast(MyData, Cydalio.Olap.Data.PivotCellNote).Comments
                    Comments.ShowDialog(MySender)
                    If Comments.Result Then
                        DirectCast(MyData, Cydalio.Olap.Data.PivotCellNote).Comments = Comments.Comments
                    End If
                End Using

            Case Cydalio.Win.OLAP.PivotTableEvents.ekEditCellNote
                If MyData Is Nothing Then Exit Sub
                If MyData.GetType IsNot GetType(Cydalio.Olap.Data.PivotCellNote) Then Exit Sub
                MyPowerPanel = DirectCast(GetPowerPanel(), IPowerPanel)
                Using Comments As New DialogComments(MyPowerPanel)
                    Comments.Comments = DirectCast(MyData, Cydalio.Olap.Data.PivotCellNote).Comments
                    Comments.ShowDialog(MySender)
                    If Comments.Result Then
                        DirectCast(MyData, Cydalio.Olap.Data.PivotCellNote).Comments = Comments.Comments
                    End If
                End Using
        End Select

        ' This block drives the panel's first busy indicator. It is set when a query starts and
        ' cleared on completion, undo completion, error, cube ready or done. The flag changes only
        ' when its state differs, and panels with no busy indicators are skipped.
        Select Case MyProperty
            Case Cydalio.Win.OLAP.PivotTableEvents.ekExecuteQuery
                SetPanelProgress("Executing query...", True)
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    MyPanel = DirectCast(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
                    If MyPanel.BusyIndicators.Count > 0 AndAlso Not MyPanel.BusyIndicators(0).IsBusy Then
                        MyPanel.BusyIndicators(0).IsBusy = True
                    End If
                End If

            Case Cydalio.Win.OLAP.PivotTableEvents.ekUndoExecuteQueryComplete, Cydalio.Win.OLAP.PivotTableEvents.ekError, Cydalio.Win.OLAP.PivotTableEvents.ekCubeReady, Cydalio.Win.OLAP.PivotTableEvents.ekDone
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    MyPanel = DirectCast(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
                    If MyPanel.BusyIndicators.Count > 0 AndAlso MyPanel.BusyIndicators(0).IsBusy Then
                        MyPanel.BusyIndicators(0).IsBusy = False
                    End If
                End If
                SetPanelProgress("Ready", False)
        End Select

        ' This block mostly maps events to status-bar text through SetPanelProgress. The Boolean
        ' is True while work is running and False once it settles.
        Select Case MyProperty
            Case Cydalio.Win.OLAP.PivotTableEvents.ekExecutingQuery
                SetPanelProgress("Analyzing query...", True)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekDisplaying
                SetPanelProgress("Displaying...", True)

            ' The ribbon buttons are updated before the table refreshes its layout, so both
            ' reflect the newly completed query.
            Case Cydalio.Win.OLAP.PivotTableEvents.ekExecuteQueryComplete
                SetPanelProgress("Ready", False)
                Call UpdateRibbonButtons()
                MySender.RefreshLayout()
                If MySender.IsDirty Then
                End If

            Case Cydalio.Win.OLAP.PivotTableEvents.ekError
                ' TryCast gives Nothing for any other payload type. Only an ApplicationError with
                ' a non-empty message shows a box, but the status still ends as "Error" either
                ' way.
                If MyData IsNot Nothing Then
                    MyError = TryCast(MyData, Cydalio.Common.ErrorInfo.ApplicationError)
                    If MyError IsNot Nothing Then
                        If Not String.IsNullOrEmpty(MyError.Message) Then
                            MessageBox.Show(MyError.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        End If
                    End If
                End If
                ' Button states are refreshed only when the table still has a cellset. Without
                ' one, the four buttons keep their previous enabled states.
                If MySender.Cellset IsNot Nothing Then
                    Me.RBUndo.Enabled = MySender.CanUndo
                    Me.RBRedo.Enabled = MySender.CanRedo
                    Me.RBDrillUp.Enabled = MySender.CanDrillUp
                    Me.RBDrillDown.Enabled = MySender.CanDrillDown
                End If
                SetPanelProgress("Error", False)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekUpdateCellset, Cydalio.Win.OLAP.PivotTableEvents.ekUpdateFilters
                SetPanelProgress("Extracting Cellset info...", True)

            ' Selection and unselection both go to one handler, which receives the raw event
            ' payload.
            Case Cydalio.Win.OLAP.PivotTableEvents.ekTableCellSelected, Cydalio.Win.OLAP.PivotTableEvents.ekTableCellUnselected
                OnTableCellSelected(MyData)

            ' Focus events are forwarded only when the payload is exactly a PivotMeasure and the
            ' table has a grid. Other payloads are ignored. The data-bar and formatting cases
            ' below repeat the same check.
            Case Cydalio.Win.OLAP.PivotTableEvents.ekFate, Cydalio.Win.OLAP.PivotTableEvents.ekSetSegmentationAttributeFocus, Cydalio.Win.OLAP.PivotTableEvents.ekSetMeasureFocus
                If MyData Is Nothing Then Exit Sub
                If MyData.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
                    If MySender.Grid Is Nothing Then Exit Sub
                    Call SetSegmentationAttributeFocus(Me, DirectCast(MyData, Cydalio.Olap.Data.PivotMeasure))
                End If

            Case Cydalio.Win.OLAP.PivotTableEvents.ekExpandSegmentationAnalysis
                SetPanelProgress("Running Segmentation Analysis...", True)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekRunSegmentationAnalysis
                SetPanelProgress("Running Segmentation Analysis...", True)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekCollapseSegmentationAnalysis
                SetPanelProgress("Removing Segmentation Analysis...", True)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekOpenCubeStart
                SetPanelProgress("Ready", False)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekDistributionAnalysisCompleted
                SetPanelProgress("Ready", False)
                Call RefreshDistributionPanel()

            Case Cydalio.Win.OLAP.PivotTableEvents.ekOpenSchemaStart
                SetPanelProgress("Ready", False)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekRemoveDistributionAnalysis
                SetPanelProgress("Ready", False)
                Call RefreshDistributionPanel()

            Case Cydalio.Win.OLAP.PivotTableEvents.ekRunDistributionAnalysis
                SetPanelProgress("Running Distribution Analysis...", True)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekCancelled
                SetPanelProgress("Ready", False)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekCompleted
                SetPanelProgress("Ready", False)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekRunAction
                ' The action payload is passed on without any check. DirectCast throws if
                ' GetPowerPanel returns something that does not implement IPowerPanel.
                DirectCast(GetPowerPanel(), IPowerPanel).RunAction(MyData)

            Case Cydalio.Win.OLAP.PivotTableEvents.ekRunDataBars
                ' The status text is set before the payload check. So "Running Data Bars..." stays
                ' shown even when a missing payload makes the handler exit.
                SetPanelProgress("Running Data Bars...", True)
                If MyData Is Nothing Then Exit Sub
                If MyData.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
                    If MySender.Grid Is Nothing Then Exit Sub
                    Call SetSegmentationAttributeFocus(Me, DirectCast(MyData, Cydalio.Olap.Data.PivotMeasure))
                End If

            Case Cydalio.Win.OLAP.PivotTableEvents.ekDataBarsCompleted
                ' "Ready" is set first, so the status settles even when the payload is missing or
                ' not a measure.
                SetPanelProgress("Ready", False)
                If MyData Is Nothing Then Exit Sub
                If MyData.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
                    If MySender.Grid Is Nothing Then Exit Sub
                    Call SetSegmentationAttributeFocus(Me, DirectCast(MyData, Cydalio.Olap.Data.PivotMeasure))
                End If

            Case Cydalio.Win.OLAP.PivotTableEvents.ekClearFormatting
                SetPanelProgress("Ready", False)

            ' Both the heat-map and icon-set events show the same progress text.
            Case Cydalio.Win.OLAP.PivotTableEvents.ekRunHeatMap, Cydalio.Win.OLAP.PivotTableEvents.ekRunIconSets
                SetPanelProgress("Running Icon Sets...", True)

            ' When formatting finishes, focus is restored to the formatted measure under the same
            ' PivotMeasure and grid checks as above.
            Case Cydalio.Win.OLAP.PivotTableEvents.ekFormattingCompleted
                SetPanelProgress("Ready", False)
                If MyData Is Nothing Then Exit Sub
                If MyData.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
                    If MySender.Grid Is Nothing Then Exit Sub
                    Call SetSegmentationAttributeFocus(Me, DirectCast(MyData, Cydalio.Olap.Data.PivotMeasure))
                End If

            Case Cydalio.Win.OLAP.PivotTableEvents.ekReady
                SetPanelProgress("Ready", False)

        End Select
    End Sub
#End Region

#Region " On Segmentation Events "

    ''' <summary>
    ''' Ribbon click handler that brings the cube explorer pane into view. It acts only when the
    ''' window's current pivot table exists and has a segmentation analysis.
    ''' </summary>
    Private Sub OnRBDataExplorer(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable

        ' While mvarFirstPass is True the click does nothing.
        If mvarFirstPass Then Exit Sub

        ' DirectCast throws if PivotTable holds some other type, and a Nothing table exits on the
        ' next line.
        MyPivotTable = DirectCast(Me.PivotTable, Cydalio.Win.OLAP.PivotTable)
        If MyPivotTable Is Nothing Then Exit Sub
        If MyPivotTable.SegmentationAnalysis Is Nothing Then Exit Sub

        ' The wait cursor and progress text surround the show and activate steps. Both are reset
        ' to Default and "Ready" once the pane is active.
        Me.Cursor = Cursors.WaitCursor
        SetPanelProgress("Initialising cube explorer...", True)
        ' If the pane is hidden it is made visible first, then activated in the command dock.
        If Not Me.CubeExplorer.Visible Then
            Me.CubeExplorer.Visible = True
        End If
        Me.CommandDock.Activate(Me.CubeExplorer)
        SetPanelProgress("Ready", False)
        Me.Cursor = Cursors.Default

    End Sub

#End Region

End Class
