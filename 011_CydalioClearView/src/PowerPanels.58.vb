' Opens report content as new tabs in the DockingTabFill area of this ribbon form. Each entry
' point either receives or builds a ReportSheetTypes layout and wraps it in a DockMultiReport. It
' then adds that tab, selects it and leaves IsDocumentChanged False. Titles longer than 35
' characters are cut to 35 and followed by "...". RunAction picks a branch by the runtime type of
' its argument, and DisplayError shows error objects in a message box.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
	Inherits C1RibbonForm
	Implements IPivotTableEvents
	Implements IDistributionAnalysisEvents
	Implements IDAXTableEvents
	Implements IRankTrendTableEvents
	Implements IPowerPanel
	Implements ISegmentationControlEvents
	Implements ISQLTableEvents

	''' <summary>
	''' Matches on the exact runtime type with GetType Is, so subclasses of Action or Report fall
	''' through. Nothing, or any other type, returns without effect.
	''' </summary>
	Friend Sub RunAction(ByRef MyValue As Object) Implements IPowerPanel.RunAction
		If MyValue Is Nothing = True Then Exit Sub

		If MyValue.GetType() Is GetType(Cydalio.Connectors.Olap.Action) Then
			Dim X As Cydalio.Connectors.Olap.Action
			X = CType(MyValue, Cydalio.Connectors.Olap.Action)
			' Only URL and DrillThrough run code here. The other listed action types leave the
			' form unchanged.
			Select Case X.Type
				Case ActionTypeEnum.URL
					Dim mySheet As Cydalio.Solutions.ReportSheetType
					Dim myGroup As Cydalio.Solutions.ReportGroupType
					Dim myPanel As Cydalio.Solutions.ReportPanelType
					Dim myReportSheetTypes As Cydalio.Solutions.ReportSheetTypes
					Dim dr As DockMultiReport

					' Builds the smallest layout a DockMultiReport takes: one sheet holding one
					' group holding one WebBrowser panel. The Action itself rides along in the
					' panel's Tag.
					myReportSheetTypes = New Cydalio.Solutions.ReportSheetTypes
					mySheet = New Cydalio.Solutions.ReportSheetType("Sheet 1", Solution)
					myGroup = New Cydalio.Solutions.ReportGroupType("Group 1")
					myPanel = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.WebBrowser, Nothing, "PowerPanel 1", Cydalio.Solutions.QueryUsageMode.Normal)
					myGroup.ReportPanelTypes.Add(myPanel)
					mySheet.ReportGroupTypes.Add(myGroup)
					myReportSheetTypes.Add(mySheet)

					' An empty or missing action name keeps the panel's default text "PowerPanel
					' 1".
					If Not String.IsNullOrEmpty(X.Name) Then
						myPanel.Text = X.Name
					End If
					myPanel.Tag = X

					dr = New DockMultiReport(Me, myReportSheetTypes)
					dr.Text = "Web Action"
					DockingTabFill.TabPages.Add(dr)
					DockingTabFill.SelectedTab = dr
					IsDocumentChanged = False
					dr.Focus()
				Case ActionTypeEnum.HTML
				Case ActionTypeEnum.Statement
				Case ActionTypeEnum.Dataset
				Case ActionTypeEnum.Rowset
				Case ActionTypeEnum.CommandLine
				Case ActionTypeEnum.Proprietary
				Case ActionTypeEnum.Report
				Case ActionTypeEnum.DrillThrough
					Dim FrmDrillThrough As FormDrillThrough
					Dim P As Cydalio.Win.OLAP.PivotTable
					' The drill-through runs on the active pivot table; without one nothing opens.
					P = Me.PivotTable
					' Without an active pivot table the method returns before any dialog is
					' created.
					If P Is Nothing = True Then Exit Sub
					FrmDrillThrough = New FormDrillThrough(P, X)
					' The dialog is modal to this form's owner. It is disposed explicitly because
					' a form shown with ShowDialog is not disposed when it closes.
					FrmDrillThrough.ShowDialog(Me.Owner)
					FrmDrillThrough.Dispose()
			End Select
		ElseIf MyValue.GetType() Is GetType(Cydalio.ReportingServices.ObjectModel.Report) Then
			Dim MyReport As Cydalio.ReportingServices.ObjectModel.Report
			Dim mySheet As Cydalio.Solutions.ReportSheetType
			Dim myGroup As Cydalio.Solutions.ReportGroupType
			Dim myPanel As Cydalio.Solutions.ReportPanelType
			Dim myReportSheetTypes As Cydalio.Solutions.ReportSheetTypes
			Dim dr As DockMultiReport

			MyReport = CType(MyValue, Cydalio.ReportingServices.ObjectModel.Report)
			myReportSheetTypes = New Cydalio.Solutions.ReportSheetTypes
			mySheet = New Cydalio.Solutions.ReportSheetType("Sheet 1", Solution)
			myGroup = New Cydalio.Solutions.ReportGroupType("Group 1")
			' Uses the same one-sheet, one-group, one-panel layout as the URL branch, but with a
			' ReportViewer panel.
			myPanel = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.ReportViewer, Nothing, "PowerPanel 1", Cydalio.Solutions.QueryUsageMode.Normal)
			myGroup.ReportPanelTypes.Add(myPanel)
			mySheet.ReportGroupTypes.Add(myGroup)
			myReportSheetTypes.Add(mySheet)

			If Not String.IsNullOrEmpty(MyReport.Name) Then
				myPanel.Text = MyReport.Name
			End If
			myPanel.Tag = MyReport

			dr = New DockMultiReport(Me, myReportSheetTypes)
			' For example, a 40-character name becomes its first 35 characters plus "...", which
			' is 38 characters. A Nothing name leaves the tab text Nothing.
			If MyReport.Name IsNot Nothing AndAlso MyReport.Name.Length > 35 Then
				dr.Text = MyReport.Name.Substring(0, Math.Min(35, MyReport.Name.Length)) & "..."
			Else
				dr.Text = MyReport.Name
			End If
			DockingTabFill.TabPages.Add(dr)
			DockingTabFill.SelectedTab = dr
			IsDocumentChanged = False
			dr.Focus()
		End If
	End Sub

	Friend Sub DisplayError(ByRef MyData As Object)

		If MyData Is Nothing = True Then Exit Sub
		Try
			Dim InterfaceType As System.Type
			' Looks up IErrorInfoBase by full name on the object's type. Objects that don't
			' implement it, and any exception raised here, end the method silently.
			InterfaceType = MyData.GetType().GetInterface(GetType(Cydalio.Common.ErrorInfo.IErrorInfoBase).FullName)
			If InterfaceType IsNot Nothing AndAlso InterfaceType.IsInterface Then
				Dim Data As Cydalio.Common.ErrorInfo.IErrorInfoBase
				Data = CType(MyData, Cydalio.Common.ErrorInfo.IErrorInfoBase)
				MessageBox.Show(Data.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Exit Sub
			End If
		Catch ex As Exception
		End Try

	End Sub

	Friend Overloads Sub Execute(ByVal MySolutionFile As Cydalio.Solutions.SolutionFile) Implements IExecuteDocuments.Execute

		' Needs a solution file with at least one report sheet. DockMultiReport.CreateInstance may
		' still return Nothing, and then no tab is added.
		If MySolutionFile Is Nothing = True Then Exit Sub
		If MySolutionFile.ReportSheetTypes Is Nothing = True Then Exit Sub
		If MySolutionFile.ReportSheetTypes.Count <= 0 Then Exit Sub

		Dim DockMultiControl As DockMultiReport
		DockMultiControl = DockMultiReport.CreateInstance(Me, MySolutionFile)
		If Not DockMultiControl Is Nothing Then
			' The flag stays True while the tab is added and the file is recorded in the
			' recent-document list, then goes back to False.
			IsDocumentChanged = True

			If MySolutionFile.Name.Length > 35 Then
				DockMultiControl.Text = MySolutionFile.Name.Substring(0, Math.Min(35, MySolutionFile.Name.Length)) & "..."
			Else
				DockMultiControl.Text = MySolutionFile.Name
			End If

			DockingTabFill.TabPages.Add(DockMultiControl)
			DockingTabFill.SelectedTab = DockMultiControl
			Me.UpdateRecentDocumentList(MySolutionFile.FullName)
			IsDocumentChanged = False
			DockMultiControl.Focus()
		End If

	End Sub

	''' <summary>
	''' Always adds a tab titled "New Report". MyExecute only decides whether the tab receives
	''' focus.
	''' </summary>
	Friend Overloads Sub Execute(ByVal MyReportSheetTypes As Cydalio.Solutions.ReportSheetTypes, Optional ByVal MyExecute As Boolean = True) Implements IExecuteDocuments.Execute

		IsDocumentChanged = True
		Dim DockMultiControl As DockMultiReport
		DockMultiControl = New DockMultiReport(Me, MyReportSheetTypes)
		DockMultiControl.Text = "New Report"
		DockingTabFill.TabPages.Add(DockMultiControl)
		DockingTabFill.SelectedTab = DockMultiControl
		IsDocumentChanged = False
		If MyExecute = True Then
			DockMultiControl.Focus()
		End If
	End Sub

	Friend Overloads Sub Execute(ByVal MyReportSheetTypes As Cydalio.Solutions.ReportSheetTypes, ByVal MyFileName As String, Optional ByVal MyExecute As Boolean = True) Implements IExecuteDocuments.Execute
		' Here MyExecute also decides whether the flag is raised while the tab is built. Either
		' way it ends False.
		If MyExecute = True Then
			IsDocumentChanged = True
		End If

		Dim MyActiveControl As DockMultiReport
		MyActiveControl = New DockMultiReport(Me, MyReportSheetTypes)

		' The file name, cut to 35 characters plus "..." when longer, becomes the title. An empty
		' or Nothing name falls back to "New Report".
		If Not String.IsNullOrEmpty(MyFileName) Then
			If MyFileName.Length > 35 Then
				MyActiveControl.Text = MyFileName.Substring(0, Math.Min(35, MyFileName.Length)) & "..."
			Else
				MyActiveControl.Text = MyFileName
			End If
		Else
			MyActiveControl.Text = "New Report"
		End If

		DockingTabFill.TabPages.Add(MyActiveControl)
		DockingTabFill.SelectedTab = MyActiveControl
		IsDocumentChanged = False
		If MyExecute = True Then
			MyActiveControl.Focus()
		End If

	End Sub


End Class
