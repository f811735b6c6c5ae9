' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Data
Imports Cydalio.OLAP
Imports Cydalio.OlapParser
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Imports PowerPanels.Commands

Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip

Partial Public Class OlapReportBuilder
   Inherits C1RibbonForm
   Implements Cydalio.Win.OLAP.IPivotTableEvents, IDesignOlapReport, Cydalio.Common.ISuperToolTip, Cydalio.Solutions.IQueryHistory, Cydalio.Common.IColorSchema, Cydalio.Common.IImageList
   Implements IStatusBar

#Region " Private Members "

#End Region

#Region " Events "

   ''' <summary>
   ''' Connects the report builder's ribbon, cube-object sources, report targets and pivot table.
   ''' Ribbon measure-group buttons filter the three object sources. Commands from a cube-object
   ''' source either route items into the rows, columns and filter reports, or build a one-panel
   ''' report and pass it to the owner form for execution. Pivot table events drive the status text
   ''' and progress bar through SetPanelProgress. OK and Cancel hide the form and record the outcome
   ''' in mvarDialogOk, and Enter, Escape and F1 call the same handlers.
   ''' </summary>
   Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As EventArgs)

      Dim xItem As C1.Win.C1Ribbon.RibbonButton

      If MySender Is Nothing Then
         Exit Sub
      End If

      xItem = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)

      If xItem Is Nothing Then
         Exit Sub
      End If

      If xItem.Tag Is Nothing Then
         Exit Sub
      End If

      ' The exact Tag type decides the action: a MeasureGroups collection clears the filter on all
      ' three sources, while a single MeasureGroup applies it to all three. Any other Tag type
      ' does nothing, and subclasses do not match because the test compares types with Is.
      If xItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroups) Then

         Try

            ' A failure while clearing is swallowed, so the tree below is still refilled.
            Me.CubeObjectsSource.ClearMeasureGroupFilter()
            Me.MeasuresSource.ClearMeasureGroupFilter()
            Me.DimensionsSource.ClearMeasureGroupFilter()

         Catch ex As Exception

         End Try

         ' Both branches refill OlapTreeRibbon from the clicked button once the filters have
         ' changed.
         DoFillMeasureGroupNodes(Me.OlapTreeRibbon, xItem)

      ElseIf xItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroup) Then

         Try

            ' All three sources receive the same group, so the cube objects, measures and
            ' dimensions lists stay in step.
            Me.CubeObjectsSource.SetMeasureGroupFilter(CType(xItem.Tag, Cydalio.Connectors.Olap.MeasureGroup))
            Me.MeasuresSource.SetMeasureGroupFilter(CType(xItem.Tag, Cydalio.Connectors.Olap.MeasureGroup))
            Me.DimensionsSource.SetMeasureGroupFilter(CType(xItem.Tag, Cydalio.Connectors.Olap.MeasureGroup))

         Catch ex As Exception

         End Try

         DoFillMeasureGroupNodes(Me.OlapTreeRibbon, xItem)

      End If

   End Sub

   Protected Overloads Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)
      ' The query's refresh time is updated before hiding. A failure there is ignored, so the
      ' dialog still closes with mvarDialogOk set to True.
      If Me.mvarPivotQuery IsNot Nothing Then
         Try
            Me.PivotTable.DoUpdateRefreshTime(Me.mvarPivotQuery)
         Catch ex As Exception
         End Try
      End If

      ' Hide, not Close, leaves the form undisposed, so its state is still there after the dialog
      ' ends.
      Me.Hide()
      mvarDialogOk = True
   End Sub

   Protected Overloads Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs)
      Me.Hide()
      mvarDialogOk = False
   End Sub

   Protected Overloads Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)

   End Sub

   Private Sub OnDimPropertyChanged(ByRef MySender As Cydalio.Win.OLAP.CubeObjectsSource, ByVal MyProperty As Cydalio.Win.OLAP.CubeObjectsSourceEnum, ByRef MyDataObject As Object)

      Dim xGroup As Cydalio.Solutions.ReportGroupType
      Dim xPanel As Cydalio.Solutions.ReportPanelType
      Dim xSheet As Cydalio.Solutions.ReportSheetType
      Dim xSheets As Cydalio.Solutions.ReportSheetTypes

      Select Case MyProperty

         Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.OnBeforeContextMenu
            ' The three targets start disabled. They take the enabled state of the matching menu
            ' items only after PrepareContextMenu has judged MyDataObject against ParserBuilder.
            ' If that call throws, they stay disabled.
            Me.RowsReport.Enabled = False
            Me.ColumnsReport.Enabled = False
            Me.FilterReport.Enabled = False

            MySender.PrepareContextMenu(Me.ParserBuilder, MyDataObject)

            Me.RowsReport.Enabled = MySender.MenuAddToRows.Enabled
            Me.ColumnsReport.Enabled = MySender.MenuAddToColumns.Enabled
            Me.FilterReport.Enabled = MySender.MenuAddToFilter.Enabled

         Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.OnAddToRows
            ' The cast to DataOlapReport throws if RowsReport is of another type. The same applies
            ' to the columns and filter targets below.
            CType(Me.RowsReport, DataOlapReport).AddPivotItem(MyDataObject)

         Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.OnAddToColumns
            CType(Me.ColumnsReport, DataOlapReport).AddPivotItem(MyDataObject)

         Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.OnAddToFilter
            CType(Me.FilterReport, DataOlapReport).AddPivotItem(MyDataObject)

         Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.OnCreateReport

            ' A report is only built when there is a data source whose cube has at least one
            ' dimension and one measure. Any missing part exits silently, without a message.
            If Me.mvarDataSource Is Nothing Then
               Exit Sub
            End If

            Try

               Dim xCube As Cydalio.Connectors.Olap.Cube = CType(Me.mvarDataSource.Cube, Cydalio.Connectors.Olap.Cube)

               If xCube Is Nothing Then
                  Exit Sub
               End If

               If xCube.Dimensions Is Nothing Then
                  Exit Sub
               End If

               If Not xCube.Dimensions.Count > 0 Then
                  Exit Sub
               End If

               If xCube.Measures Is Nothing Then
                  Exit Sub
               End If

               If Not xCube.Measures.Count > 0 Then
                  Exit Sub
               End If

               ' Builds the smallest hierarchy: one sheet named after the connection, holding one
               ' group, which holds one PowerPanel over the current data source in Normal usage
               ' mode.
               xSheets = New Cydalio.Solutions.ReportSheetTypes()
               xSheet = New Cydalio.Solutions.ReportSheetType("Sheet 1", Me.mvarDataSource.Connection.Name)
               xGroup = New Cydalio.Solutions.ReportGroupType("Group 1")
               xPanel = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PowerPanel, Me.mvarDataSource, "PowerPanel 1", Cydalio.Solutions.QueryUsageMode.Normal)

               xGroup.Panels.Add(xPanel)
               xSheet.Groups.Add(xGroup)
               xSheets.Add(xSheet)

               ' Owner must implement IExecuteDocuments; otherwise the cast throws and the
               ' Catch shows the error, leaving the report unexecuted.
               CType(Me.Owner, IExecuteDocuments).Execute(xSheets, True)

            Catch ex As Exception

               ' Errors from building the sheet or executing it appear in a modal box owned by
               ' this form and titled with its caption.
               MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try

      End Select

   End Sub

   ''' <summary>
   ''' Enter confirms only while ButtonOk is enabled, so the key cannot get past whatever disables
   ''' the button. Escape and F1 always call their handlers, and every handler receives Nothing as
   ''' sender.
   ''' </summary>
   Private Sub OlapReportBuilder_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

      Dim xKey As System.Windows.Forms.Keys

      xKey = e.KeyCode

      Select Case xKey

         Case Keys.Enter
            If Me.ButtonOk.Enabled Then
               Me.OnButtonOkClick(Nothing, EventArgs.Empty)
            End If

         Case Keys.Escape
            Me.OnButtonCancelClick(Nothing, EventArgs.Empty)

         Case Keys.F1
            Me.OnButtonHelpClick(Nothing, EventArgs.Empty)

      End Select

   End Sub

   Private Sub PivotTableWindow_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs)

      ' The flag makes start-up run only on the first Shown. It is set before the PivotTable
      ' check, so a pivot table that is missing at first showing is never started on a later
      ' showing.
      If Not Me.mvarIsShown Then
         Me.mvarIsShown = True
      Else
         Exit Sub
      End If

      If Me.PivotTable Is Nothing Then
         Exit Sub
      End If

      Me.OlapReportPanel.DoStartUp()

   End Sub

#End Region

#Region " Pivot Events "

   Public Overloads Sub OnPivotTableEvents(ByRef MySender As Cydalio.Win.OLAP.PivotTable, ByVal MyProperty As Cydalio.Win.OLAP.PivotTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.IPivotTableEvents.OnPivotTableEvents

      Dim progressPanel As Cydalio.Win.Controls.SmartPanel
      Dim progressText As String

      Select Case MyProperty

         ' Each busy event shows its text with the bar at 50. The finished events below reset to
         ' Ready with the bar at 0.
         Case Cydalio.Win.OLAP.PivotTableEvents.OnAnalyzeFinished
            Me.SetPanelProgress("Analyzing query...")

         Case Cydalio.Win.OLAP.PivotTableEvents.OnRemovingSegmentationAnalysis
            Me.SetPanelProgress("Removing Segmentation Analysis...")

         Case Cydalio.Win.OLAP.PivotTableEvents.OnRunningSegmentationAnalysis
            Me.SetPanelProgress("Running Segmentation Analysis...")

         Case Cydalio.Win.OLAP.PivotTableEvents.OnClosed
         Case Cydalio.Win.OLAP.PivotTableEvents.OnActivated
         Case Cydalio.Win.OLAP.PivotTableEvents.OnParseFinished
         Case Cydalio.Win.OLAP.PivotTableEvents.OnSchemaChecked
            ' Visual Basic cases do not fall through, so only OnSchemaChecked shows Ready here.
            ' The three empty cases above it do nothing.
            Me.SetPanelProgress("Ready", False)
         Case Cydalio.Win.OLAP.PivotTableEvents.OnDisplaying
            Me.SetPanelProgress("Displaying...")

         Case Cydalio.Win.OLAP.PivotTableEvents.OnDisplayingFinished
            Me.SetPanelProgress("Ready", False)

         Case Cydalio.Win.OLAP.PivotTableEvents.OnExecuteFinished
            Me.SetPanelProgress("Ready", False)

         Case Cydalio.Win.OLAP.PivotTableEvents.OnExecuting
            Me.SetPanelProgress("Executing query...")

         Case Cydalio.Win.OLAP.PivotTableEvents.OnStartUpFinished
            Me.SetPanelProgress("Ready", False)

         Case Cydalio.Win.OLAP.PivotTableEvents.OnBeforeCellContextMenu, _
               Cydalio.Win.OLAP.PivotTableEvents.OnBeforeColumnContextMenu, _
               Cydalio.Win.OLAP.PivotTableEvents.OnBeforeRowContextMenu

            If MyData Is Nothing Then
               Exit Sub
            End If

            If MyData.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then

            End If

         Case Cydalio.Win.OLAP.PivotTableEvents.OnRunningDistributionAnalysis
            Me.SetPanelProgress("Running Distribution Analysis...")

         Case Cydalio.Win.OLAP.PivotTableEvents.OnCancelQueryFinished
            ' OnCancelQueryFinished shows a busy "Cancelling query..." text with the bar at 50,
            ' not Ready.
            Me.SetPanelProgress("Cancelling query...")

         Case Else

      End Select

      If MySender Is Nothing Then
         Exit Sub
      End If

      If MySender.Parent IsNot Nothing Then
         If MySender.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel) Then
            progressPanel = CType(MySender.Parent, Win.Controls.SmartPanel)

            If progressPanel Is Nothing Then
               progressText = ""
            Else
               progressText = CType(progressPanel.Text, String)
            End If
         End If
      End If

   End Sub

#End Region

#Region " Other Methods "

   ''' <summary>
   ''' Progress is coarse: the bar sits at 50 only when MySetProgressBar is True and the text is not
   ''' empty, and at 0 otherwise. For example, SetPanelProgress("Executing query...") gives 50,
   ''' SetPanelProgress("Ready", False) gives 0, and SetPanelProgress() with its empty default text
   ''' also gives 0.
   ''' </summary>
   Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True)

      Me.PanelProgress.Text = MyText

      If MySetProgressBar Then
         If Me.PanelProgress.Text <> "" Then
            Me.ProgressBar.Value = 50
         Else
            Me.ProgressBar.Value = 0
         End If
      Else
         Me.ProgressBar.Value = 0
      End If

      ' Update paints the new text and bar at once instead of waiting for the next message-loop
      ' pass, which matters when the caller keeps the UI thread busy.
      Me.StatusBar.Update()

   End Sub

#End Region

End Class
