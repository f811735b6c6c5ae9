' Opens reports as tabs in the form's DockingTabFill area, built from a solution file, from sheet
' types, or from a repository report's XML definition. Each overload that passes its guard checks
' builds a DockMultiReport, titles it, adds and selects it as a page, and runs its Execute unless
' told not to. IsDocumentChanged is raised before the page is added and reset to False once it is
' selected.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports C1.Win.C1FlexGrid
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Environment
Imports Cydalio.Win.OLAP.Source

Imports C1.Win.C1Input
Imports Cydalio.Win.Connection


Partial Public Class PowerWindow
	Inherits C1.Win.C1Ribbon.C1RibbonForm

	Implements Cydalio.Win.OLAP.IPivotTableEvents, _
				Cydalio.Win.OLAP.ISQLTableEvents, _
				Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, _
				IStatusBar, _
				Cydalio.Win.OLAP.IRankTrendTableEvents, _
				Cydalio.Win.OLAP.IDistributionAnalysisEvents, _
				Cydalio.Win.OLAP.IDAXTableEvents, _
				Cydalio.Win.OLAP.IPivotGraph3DEvents, _
				Cydalio.Win.OLAP.IPivotGraphEvents, _
				ISmartPanel, IExplorers, Cydalio.Common.ILicense, _
				IExecuteDocuments, _
			 	ICurrentObjects, Cydalio.Common.IImageList, Cydalio.Common.ISuperToolTip, _
				Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema


#Region "Executes"

	''' <summary>
	''' Returns without a tab when the file or its sheet types are missing; once a tab is added it
	''' is always run.
	''' </summary>
	Friend Overloads Sub Execute(ByVal MySolutionFile As Cydalio.Solutions.SolutionFile) Implements IExecuteDocuments.Execute

		Dim MySingleReport As DockMultiReport

		If MySolutionFile Is Nothing Then Exit Sub

		If MySolutionFile.ReportSheetTypes Is Nothing Then
			Exit Sub
		End If

		' A report file with no sheets gets no tab; nothing is
		' created.
		If MySolutionFile.ReportSheetTypes.Count <= 0 Then
			Exit Sub
		End If

		' CreateInstance may return Nothing; the flag is then never raised and no page is added.
		MySingleReport = DockMultiReport.CreateInstance(Me, MySolutionFile)

		If Not MySingleReport Is Nothing Then

			IsDocumentChanged = True

			' Titles longer than 35 characters are cut: a 40-character name keeps its first 35
			' characters and gains "...", giving 38.
			If MySolutionFile.Name.Length > 35 Then
				MySingleReport.Text = MySolutionFile.Name.Substring(0, System.Math.Min(35, MySolutionFile.Name.Length)) & "..."
			Else
				MySingleReport.Text = MySolutionFile.Name
			End If

			Me.DockingTabFill.TabPages.Add(MySingleReport)
			Me.DockingTabFill.SelectedTab = MySingleReport

			IsDocumentChanged = False

			MySingleReport.Execute()

		End If

	End Sub

	''' <summary>
	''' Wraps the given sheet types without checking them for Nothing or count; the title is always
	''' "New Report" and running is on by default.
	''' </summary>
	Friend Overloads Sub Execute(ByVal MyReportSheetTypes As Cydalio.Solutions.ReportSheetTypes, Optional ByVal MyExecute As Boolean = True) Implements IExecuteDocuments.Execute

		Dim MySingleReport As DockMultiReport

		IsDocumentChanged = True

		MySingleReport = New DockMultiReport(Me, MyReportSheetTypes)
		MySingleReport.Text = "New Report"

		Me.DockingTabFill.TabPages.Add(MySingleReport)
		Me.DockingTabFill.SelectedTab = MySingleReport

		IsDocumentChanged = False

		If MyExecute Then
			MySingleReport.Execute()
		End If

	End Sub

	''' <summary>
	''' Titles the tab from MyFileName with the same 35-character cut, falling back to "New Report"
	''' when it is Nothing or empty.
	''' </summary>
	Friend Overloads Sub Execute(ByVal MyReportSheetTypes As Cydalio.Solutions.ReportSheetTypes, ByVal MyFileName As String, Optional ByVal MyExecute As Boolean = True) Implements IExecuteDocuments.Execute

		Dim MySingleReport As DockMultiReport

		' The flag is raised only when the tab will run, yet it is reset to False below in both
		' cases.
		If MyExecute Then
			IsDocumentChanged = True
		End If

		MySingleReport = New DockMultiReport(Me, MyReportSheetTypes)

		If Not String.IsNullOrEmpty(MyFileName) Then
			If MyFileName.Length > 35 Then
				MySingleReport.Text = MyFileName.Substring(0, System.Math.Min(35, MyFileName.Length)) & "..."
			Else
				MySingleReport.Text = MyFileName
			End If
		Else
			MySingleReport.Text = "New Report"
		End If

		Me.DockingTabFill.TabPages.Add(MySingleReport)
		Me.DockingTabFill.SelectedTab = MySingleReport

		IsDocumentChanged = False

		If MyExecute Then
			MySingleReport.Execute()
		End If

	End Sub

	''' <summary>
	''' Needs a non-empty XML Command; a present ObjectName takes precedence over the solution
	''' file's name as the tab title.
	''' </summary>
	Friend Overloads Sub Execute(ByVal MyReport As Global.PowerPanels.Repositories.Report) Implements IExecuteDocuments.Execute

		Dim MyReportDefinition As System.Xml.XmlDocument
		Dim MySingleReport As DockMultiReport

		If MyReport Is Nothing Then
			Exit Sub
		End If

		If String.IsNullOrEmpty(MyReport.Command) Then
			Exit Sub
		End If

		' Any exception in this block ends the call with a message, so a bad definition leaves no
		' tab.
		Try

			Dim MySolutionFilename As String = mvarCaller.SolutionClient.Solutions(0).GetRepositoryReportFileName()
			Dim MySolutionFile As Cydalio.Solutions.SolutionFile

			If String.IsNullOrEmpty(MySolutionFilename) Then
				Exit Sub
			End If

			MyReportDefinition = New System.Xml.XmlDocument()
			' With no resolver, the loader resolves no external entities or DTDs named in the
			' definition.
			MyReportDefinition.XmlResolver = Nothing
			MyReportDefinition.LoadXml(MyReport.Command)
			' This overwrites the first solution's repository report file; the lookup below reads
			' that same file.
			MyReportDefinition.Save(MySolutionFilename)

			' Reads back the file just saved; a definition that yields no file or no sheets ends
			' the call quietly, with no message.
			MySolutionFile = mvarCaller.SolutionClient.Solutions(0).ExternalReports.GetQueryFile(MySolutionFilename)

			If MySolutionFile Is Nothing Then
				Exit Sub
			End If

			If MySolutionFile.ReportSheetTypes Is Nothing Then
				Exit Sub
			End If

			If MySolutionFile.ReportSheetTypes.Count <= 0 Then
				Exit Sub
			End If

			IsDocumentChanged = True

			MySingleReport = New DockMultiReport(Me, MySolutionFile.ReportSheetTypes)
			' Marks the tab as coming from the repository; the other overloads do not set this.
			MySingleReport.CVDocumentSource = Cydalio.Win.OLAP.Source.CVDocumentSourceEnum.Repository

			If Not String.IsNullOrEmpty(MyReport.ObjectName) Then
				If MyReport.ObjectName.Length > 35 Then
					MySingleReport.Text = MyReport.ObjectName.Substring(0, System.Math.Min(35, MyReport.ObjectName.Length)) & "..."
				Else
					MySingleReport.Text = MyReport.ObjectName
				End If
			Else
				If MySolutionFile.Name.Length > 35 Then
					MySingleReport.Text = MySolutionFile.Name.Substring(0, System.Math.Min(35, MySolutionFile.Name.Length)) & "..."
				Else
					MySingleReport.Text = MySolutionFile.Name
				End If
			End If

			Me.DockingTabFill.TabPages.Add(MySingleReport)
			Me.DockingTabFill.SelectedTab = MySingleReport

			IsDocumentChanged = False

			MySingleReport.Execute()

		Catch ex As Exception
			' Clears the flag in case the failure came after it was raised, then shows the
			' exception message under the form's caption.
			IsDocumentChanged = False
			System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
		End Try

	End Sub


#End Region

#Region "Quick Actions Handlers"


#End Region

End Class
