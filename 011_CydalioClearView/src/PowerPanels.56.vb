' Routes menu, ribbon and context-menu clicks to the current report sheet and panel. Most insert
' actions take a data or builder object from the form's own Get methods and pass it to the sheet's
' matching Add method, while the web-page and report-server inserts collect their input from a
' modal dialog first. Graph inserts read a query object from the clicked control's Tag and fill
' only an empty current panel. Clearing works the other way round, acting only on a non-empty
' panel whose sheet has an owner document.
Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements Cydalio.Win.OLAP.IPivotTableEvents
	Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
	Implements Cydalio.Win.OLAP.IDAXTableEvents
	Implements Cydalio.Win.OLAP.IRankTrendTableEvents
	Implements IPowerPanel
	Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
	Implements Cydalio.Win.OLAP.ISQLTableEvents

	Private Sub OnMenuCopy(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		' The menu's sender and args are not passed on. OnRBCopyPanel always receives Nothing
		' and EventArgs.Empty.
		OnRBCopyPanel(Nothing, System.EventArgs.Empty)
	End Sub



	''' <summary>
	''' Dispatches on the identity of the sender, compared by reference against the known menu
	''' fields. Any sender not listed falls to Case Else, which treats it as a pivot graph source.
	''' </summary>
	Private Sub OnPanelHeaderMenuClick(ByVal MySender As Object, ByVal e As System.EventArgs)
		Dim MyReportSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MyParser As Cydalio.OlapParser.ParserBuilder
		Dim MyRepSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MyPivot As Cydalio.Olap.Data.PivotData
		Dim MySegmentationSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MySAData As Cydalio.BIAnalysis.Segmentation.SAData
		Dim MyRankSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MyRankSA As Cydalio.BIAnalysis.RankStability.RSData
		Dim MySQLSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MySQLData As Cydalio.Win.OLAP.SQLData
		Dim MyDAXSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MyDAXData As Cydalio.Win.OLAP.DAXData
		Dim MyWebSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MyWebURL As String
		Dim MyEditorWebURL As DialogWebPageURL
		Dim MyWebUri As System.Uri
		Dim MyInsertSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MyImageURL As String
		Dim MyReportURL As String
		Dim MyEditorImageURL As DialogReportPageURL
		Dim MyScrollPanel As Cydalio.Win.Controls.SmartPanel
		Dim MyScrollSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MyData As Object
		Dim MyParsedFlag As Boolean
		Dim MyDesignPanel As Cydalio.Win.Controls.SmartPanel
		Dim MyDesignSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MyDesignData As Object
		Dim MyInitialParse As Boolean

		' Without this guard, a menu field that is Nothing would match a Nothing sender, and Case
		' Else would throw when it calls GetType on Nothing.
		If MySender Is Nothing Then
			Exit Sub
		End If
		' Select Case True runs only the first Case whose expression is True, so the order of the
		' cases decides which one wins.
		Select Case True
			Case MySender Is MenuInsertOlapReport
				MyReportSheet = Me.CurrentSheet
				If (MyReportSheet Is Nothing) Then
					Exit Sub
				End If
				MyParser = GetParserBuilder()
				MyReportSheet.AddOlapReport(MyParser)
			Case MySender Is MenuInsertOlapEditor
				MyRepSheet = Me.CurrentSheet
				If (MyRepSheet Is Nothing) Then
					Exit Sub
				End If
				MyPivot = GetPivotData()
				MyRepSheet.AddPivotData(MyPivot)
			Case MySender Is MenuInsertSegmentation
				MySegmentationSheet = Me.CurrentSheet
				If (MySegmentationSheet Is Nothing) Then
					Exit Sub
				End If
				MySAData = GetSegmentationData()
				MySegmentationSheet.AddSegmentation(MySAData)
			Case MySender Is MenuInsertRankTrend
				MyRankSheet = Me.CurrentSheet
				If (MyRankSheet Is Nothing) Then
					Exit Sub
				End If
				MyRankSA = GetRankTrendData()
				MyRankSheet.AddGraphData(MyRankSA)
			Case MySender Is MenuInsertSqlQuery
				MySQLSheet = Me.CurrentSheet
				If (MySQLSheet Is Nothing) Then
					Exit Sub
				End If
				MySQLData = GetSQLData()
				MySQLSheet.AddSQLData(MySQLData)
			Case MySender Is MenuInsertDAXQuery
				MyDAXSheet = Me.CurrentSheet
				If (MyDAXSheet Is Nothing) Then
					Exit Sub
				End If
				MyDAXData = GetDAXData()
				MyDAXSheet.AddDAXData(MyDAXData)
			Case MySender Is MenuInsertWebUrl
				MyWebSheet = Me.CurrentSheet
				If (MyWebSheet Is Nothing) Then
					Exit Sub
				End If
				' Starting empty means a cancelled dialog leaves the URL empty, so the sheet's
				' WebPageURL is not touched.
				MyWebURL = String.Empty
				MyEditorWebURL = New DialogWebPageURL(Me.ColorSchema)
				' The Finally block disposes the dialog even if ShowDialog throws. The URL is read
				' before disposal, so it stays usable afterwards.
				Try
					MyEditorWebURL.ShowDialog(Me)
					If MyEditorWebURL.DialogOk Then
						MyWebURL = MyEditorWebURL.URL
					End If
				Finally
					If Not (MyEditorWebURL Is Nothing) Then MyEditorWebURL.Dispose()
				End Try
				If Not String.IsNullOrEmpty(MyWebURL) Then
					' System.Uri throws for text that is not an absolute URI, such as "report
					' page". The catch shows that message as a warning, and the sheet keeps its
					' previous WebPageURL.
					Try
						MyWebUri = New System.Uri(MyWebURL)
						MyWebSheet.WebPageURL = MyWebUri
					Catch MyErr As System.Exception
						System.Windows.Forms.MessageBox.Show(Me, MyErr.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
					End Try
				End If
			Case MySender Is MenuInsertRSReport
				MyInsertSheet = Me.CurrentSheet
				If (MyInsertSheet Is Nothing) Then
					Exit Sub
				End If
				MyReportURL = String.Empty
				MyImageURL = String.Empty
				MyEditorImageURL = New DialogReportPageURL(Me.ColorSchema)
				Try
					MyEditorImageURL.ShowDialog(Me)
					If MyEditorImageURL.DialogOk Then
						MyReportURL = MyEditorImageURL.ServerURL
						MyImageURL = MyEditorImageURL.ReportPath
					End If
				Finally
					If Not (MyEditorImageURL Is Nothing) Then MyEditorImageURL.Dispose()
				End Try
				' Both the server URL and the report path must be non-empty. A cancelled dialog
				' leaves both empty, so no report is added.
				If String.IsNullOrEmpty(MyReportURL) Then
					Exit Sub
				End If
				If String.IsNullOrEmpty(MyImageURL) Then
					Exit Sub
				End If
				MyInsertSheet.AddReportingServicesReport(MyReportURL, MyImageURL)
			Case MySender Is MenuRankQuadrantGraph
				MyData = Nothing
				MyParsedFlag = False
				' The test uses exact type equality, so a subclass of these control types matches
				' no branch. MyData then stays Nothing and the handler exits.
				If MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
					MyData = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag
					MyParsedFlag = True
				ElseIf MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonSplitButton) Then
					MyData = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton).Tag
					MyParsedFlag = True
				ElseIf MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
					MyData = CType(MySender, System.Windows.Forms.ToolStripMenuItem).Tag
					MyParsedFlag = False
				End If
				' A control without a Tag carries no query, so there is nothing to insert.
				If MyData Is Nothing Then
					Exit Sub
				End If
				MyScrollSheet = Me.CurrentSheet
				If MyScrollSheet Is Nothing Then
					Exit Sub
				End If
				MyScrollPanel = Me.CurrentPanel
				If MyScrollPanel Is Nothing Then
					Exit Sub
				End If
				' A graph is only placed into an empty panel. A panel that already holds a control
				' is left unchanged and no message is shown.
				If MyScrollPanel.Controls.Count > 0 Then
					Exit Sub
				End If
				' Only a Tag of exactly RankQuadrantGraphQuery is acted on. Any other Tag object
				' is ignored silently.
				If MyData.GetType() Is GetType(Cydalio.BIAnalysis.RankStability.RankQuadrantGraphQuery) Then
					MyScrollSheet.AddRankQuadrantGraph(CType(MyData, Cydalio.BIAnalysis.RankStability.RankQuadrantGraphQuery))
				End If
			' Handles every sender not named above, for example buttons whose Tag holds a
			' PivotGraphQuery. It uses the same Tag, sheet, panel and empty-panel checks as the
			' rank quadrant case.
			Case Else
				MyDesignData = Nothing
				MyInitialParse = False
				If MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
					MyDesignData = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag
					MyInitialParse = True
				ElseIf MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonSplitButton) Then
					MyDesignData = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton).Tag
					MyInitialParse = True
				ElseIf MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
					MyDesignData = CType(MySender, System.Windows.Forms.ToolStripMenuItem).Tag
					MyInitialParse = False
				End If
				If MyDesignData Is Nothing Then
					Exit Sub
				End If
				MyDesignSheet = Me.CurrentSheet
				If MyDesignSheet Is Nothing Then
					Exit Sub
				End If
				MyDesignPanel = Me.CurrentPanel
				If MyDesignPanel Is Nothing Then
					Exit Sub
				End If
				If MyDesignPanel.Controls.Count > 0 Then
					Exit Sub
				End If
				' The exact type check means a Tag of any other type, including a subclass of
				' PivotGraphQuery, adds nothing.
				If MyDesignData.GetType() Is GetType(Cydalio.Solutions.PivotGraphQuery) Then
					MyDesignSheet.AddPivotGraph2d(CType(MyDesignData, Cydalio.Solutions.PivotGraphQuery))
				End If
		End Select
	End Sub

	''' <summary>
	''' Clears the current panel through its sheet, but only when the panel, the sheet and the
	''' sheet's owner document all exist. If any is missing, the handler returns quietly.
	''' </summary>
	Private Sub OnMenuClear(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		Dim MyPanel As Cydalio.Win.Controls.SmartPanel
		Dim MyReportSheet As Cydalio.Win.OLAP.Source.CVReportSheet
		Dim MyPivots As Cydalio.Win.OLAP.Source.CVMultiReport

		MyPanel = Me.CurrentPanel
		MyReportSheet = Me.CurrentSheet
		If MyPanel Is Nothing Then
			Exit Sub
		End If
		If MyReportSheet Is Nothing Then
			Exit Sub
		End If
		' A sheet with no owner document is not cleared, even when its panel holds controls.
		MyPivots = GetOLAPReportSheet(MyReportSheet)
		If MyPivots Is Nothing Then
			Exit Sub
		End If
		' An empty panel needs no clearing, so ClearPanel is only called when at least one control
		' is present.
		If MyPanel.Controls.Count <= 0 Then
			Exit Sub
		End If
		MyReportSheet.ClearPanel(MyPanel, True)
	End Sub
	''' <summary>
	''' The report document that holds the sheet (Nothing without a sheet).
	''' </summary>
	Private Function GetOLAPReportSheet(ByVal MyReportSheet As Cydalio.Win.OLAP.Source.CVReportSheet) As Cydalio.Win.OLAP.Source.CVMultiReport
		If MyReportSheet Is Nothing Then Return Nothing
		Return MyReportSheet.OwnerDocument
	End Function
End Class
