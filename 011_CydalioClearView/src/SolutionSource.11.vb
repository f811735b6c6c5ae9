' Menu handlers for the solution tree that turn a clicked menu item into a new report window. Each
' handler accepts only a sender whose exact type is ToolStripMenuItem and reads its Tag to decide
' what to do. A SolutionFolder tag opens a data source picker built from the solution's
' DataSourceClient, while a DataSource tag is used directly. The SQL handler then collects query
' text and builds a one-sheet, one-group, one-panel report that the Caller panel executes. The
' other two analysis handlers hand the chosen source to their creation routines, and the last
' opens a stored SolutionFile in its own PowerWindow.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection

#Region "SolutionSource"
Partial Public Class SolutionSource
   Inherits System.Windows.Forms.TreeView


#Region "OnMenuNewSQLEditor"
   Friend Sub OnMenuNewSQLEditor(ByVal MySender As Object, ByVal e As System.EventArgs)
      Dim myDataSource As DataSource
      Dim items As ToolStripMenuItem
      Dim dataSourceClient As DataSourceClient
      Dim solutionFolder As SolutionFolder
      Dim dialogSelect As DialogSelectDataSource
      Dim help As String
      Dim panel As IPowerPanel
      Dim query As String
      Dim dataSourceEditor As PowerSQLEditor
      Dim groupType As ReportGroupType
      Dim panelType As ReportPanelType
      Dim sheetType As ReportSheetType
      Dim sheetTypes As ReportSheetTypes
      Dim sqlData As SQLData

      If MySender Is Nothing Then Exit Sub
      ' The type comparison is exact, so a class derived from ToolStripMenuItem is ignored rather
      ' than handled.
      If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub
      items = CType(MySender, ToolStripMenuItem)
      If items Is Nothing Then Exit Sub
      If items.Tag Is Nothing Then Exit Sub

      myDataSource = Nothing
      ' Select Case True runs the first branch whose test is true; a Tag of any other type,
      ' including subclasses of these two, leaves myDataSource as Nothing and the handler stops
      ' below.
      Select Case True
         Case items.Tag.GetType Is GetType(SolutionFolder)
            solutionFolder = CType(items.Tag, SolutionFolder)
            dataSourceClient = solutionFolder.Solution.DataSourceClient
            ' The "MSSQL" argument is what sets this picker apart from the segmentation and rank
            ' handlers, which pass "MSOLAP".
            dialogSelect = New DialogSelectDataSource(dataSourceClient, Me.Caller.ImageList16, _
               "MSSQL", ColorSchema, Me)
            Try
               With dialogSelect
                  .Font = Me.Font
                  .ShowDialog(Me)
                  ' A cancelled dialog, or one closed without a selection, leaves myDataSource as
                  ' Nothing.
                  If .DialogOk AndAlso Not .DataSource Is Nothing Then
                     myDataSource = .DataSource
                  End If
               End With

            Finally
               ' Disposing in Finally releases the modal form even when showing it throws.
               If Not dialogSelect Is Nothing Then dialogSelect.Dispose()
            End Try
         Case items.Tag.GetType Is GetType(DataSource)
            myDataSource = CType(items.Tag, DataSource)
      End Select

      If myDataSource Is Nothing Then Exit Sub

      ' The same Caller panel owns the SQL editor and later executes the report, so a missing
      ' panel ends the handler before any UI opens.
      panel = Me.Caller
      If panel Is Nothing Then Exit Sub

      query = String.Empty
      help = String.Empty

      dataSourceEditor = New PowerSQLEditor(panel, myDataSource)
      Try
         'set SQL text
         dataSourceEditor.ShowDialog(Me)
         If dataSourceEditor.DialogOk Then
            ' Query text is taken from the editor only when the user confirms; cancelling leaves
            ' query empty, and the check below then ends the handler.
            query = dataSourceEditor.MdxEditor.Text
         End If
      Finally
         If Not dataSourceEditor Is Nothing Then dataSourceEditor.Dispose()
      End Try

      If String.IsNullOrEmpty(query) Then
         Exit Sub
      End If

      'with the datasource, execute the new report
      sqlData = New SQLData
      sqlData.DataSource = myDataSource
      sqlData.QueryHelp = help
      sqlData.QueryText = query

      sheetTypes = New ReportSheetTypes
      ' The sheet carries the chosen source's connection string, while the panel below carries the
      ' SQLData holding the source and query.
      sheetType = New ReportSheetType("Sheet 1", myDataSource.ConnectionString)
      groupType = New ReportGroupType("Group 1")
      ' The report built here is one nested chain: sheetTypes holds "Sheet 1", which holds "Group
      ' 1", which holds "PowerPanel 1", an SQL query in pivot usage mode.
      panelType = New ReportPanelType(QueryTypeEnum.SQL, sqlData, "PowerPanel 1", QueryUsageMode.Pivot)

      groupType.ReportPanelTypes.Add(panelType)
      sheetType.ReportGroupTypes.Add(groupType)
      sheetTypes.Add(sheetType)

      ' The cast throws InvalidCastException if Caller does not implement IExecuteDocuments.
      CType(panel, IExecuteDocuments).Execute(sheetTypes, True)

   End Sub
#End Region
#Region "OnMenuNewSegmentationAnalysis"
   ''' <summary>
   ''' Selects a data source the same way as the SQL handler, but offers the "MSOLAP" picker, and
   ''' passes the result to CreateSegmentationAnalysis.
   ''' </summary>
   Friend Sub OnMenuNewSegmentationAnalysis(ByVal MySender As Object, ByVal e As System.EventArgs)
      Dim dataSource As DataSource
      Dim items As ToolStripMenuItem
      Dim dataSourceClient As DataSourceClient
      Dim solutionFolder As SolutionFolder
      Dim dialogSelect As DialogSelectDataSource

      If MySender Is Nothing Then Exit Sub
      If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub
      items = CType(MySender, ToolStripMenuItem)
      If items Is Nothing Then Exit Sub
      If items.Tag Is Nothing Then Exit Sub

      dataSource = Nothing
      Select Case True
         Case items.Tag.GetType Is GetType(SolutionFolder)
            solutionFolder = CType(items.Tag, SolutionFolder)
            dataSourceClient = solutionFolder.Solution.DataSourceClient
            dialogSelect = New DialogSelectDataSource(dataSourceClient, Me.Caller.ImageList16, _
               "MSOLAP", ColorSchema, Me)
            Try
               With dialogSelect
                  .Font = Me.Font
                  .ShowDialog(Me)
                  If .DialogOk AndAlso Not .DataSource Is Nothing Then
                     dataSource = .DataSource
                  End If
               End With

            Finally
               If Not dialogSelect Is Nothing Then dialogSelect.Dispose()
            End Try
         Case items.Tag.GetType Is GetType(DataSource)
            dataSource = CType(items.Tag, DataSource)
      End Select

      If dataSource Is Nothing Then Exit Sub
      ' Reached only with a source chosen in the picker or taken straight from the Tag.
      CreateSegmentationAnalysis(dataSource)
   End Sub
#End Region
#Region "OnMenuNewRankAnalysis"
   ''' <summary>
   ''' Same selection flow and "MSOLAP" picker as the segmentation handler, ending in
   ''' CreateRankAnalysis instead.
   ''' </summary>
   Friend Sub OnMenuNewRankAnalysis(ByVal MySender As Object, ByVal e As System.EventArgs)
      Dim dataSource As DataSource
      Dim items As ToolStripMenuItem
      Dim dataSourceClient As DataSourceClient
      Dim solutionFolder As SolutionFolder
      Dim dialogSelect As DialogSelectDataSource

      If MySender Is Nothing Then Exit Sub
      If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub
      items = CType(MySender, ToolStripMenuItem)
      If items Is Nothing Then Exit Sub
      If items.Tag Is Nothing Then Exit Sub

      dataSource = Nothing
      Select Case True
         Case items.Tag.GetType Is GetType(SolutionFolder)
            solutionFolder = CType(items.Tag, SolutionFolder)
            dataSourceClient = solutionFolder.Solution.DataSourceClient
            dialogSelect = New DialogSelectDataSource(dataSourceClient, Me.Caller.ImageList16, _
              "MSOLAP", ColorSchema, Me)
            Try
               With dialogSelect
                  .Font = Me.Font
                  .ShowDialog(Me)
                  If .DialogOk AndAlso Not .DataSource Is Nothing Then
                     dataSource = .DataSource
                  End If
               End With

            Finally
               If Not dialogSelect Is Nothing Then dialogSelect.Dispose()
            End Try
         Case items.Tag.GetType Is GetType(DataSource)
            dataSource = CType(items.Tag, DataSource)
      End Select

      If dataSource Is Nothing Then Exit Sub
      ' As above, a cancelled picker or an unsupported Tag never reaches this call.
      CreateRankAnalysis(dataSource)

   End Sub
#End Region
#Region "OnMenuExecuteAsNewWindow"
   ''' <summary>
   ''' Opens a saved SolutionFile's report sheets in a separate non-modal PowerWindow.
   ''' </summary>
   Private Sub OnMenuExecuteAsNewWindow(ByVal MySender As Object, ByVal e As System.EventArgs)
      Dim items As ToolStripMenuItem
      Dim sheetTypes As ReportSheetTypes
      Dim window As PowerWindow
      Dim panel As IPowerPanel

      If MySender Is Nothing Then Exit Sub
      If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub
      items = CType(MySender, ToolStripMenuItem)
      If items Is Nothing Then Exit Sub
      If items.Tag Is Nothing Then Exit Sub
      ' Only a SolutionFile tag carries the ReportSheetTypes needed to build the window.
      If Not items.Tag.GetType Is GetType(SolutionFile) Then Exit Sub

      ' A file the Caller already reports as open is skipped, so a second click does not open a
      ' duplicate window.
      If Not Me.Caller.IsSolutionFileOpened(CType(items.Tag, SolutionFile)) Then
         sheetTypes = CType(items.Tag, SolutionFile).ReportSheetTypes
         ' A file without sheet types opens nothing.
         If Not sheetTypes Is Nothing Then
            panel = Me.Caller
            window = New PowerWindow(panel, sheetTypes)
            ' The window title is the solution file's name, and Show returns at once because the
            ' window is not modal.
            window.Text = CType(items.Tag, SolutionFile).Name
            window.Show()
         End If
      End If

   End Sub
#End Region


End Class
#End Region
