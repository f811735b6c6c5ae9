' Part of the main ribbon form. It routes .Cydalio files to the first solution through
' ExternalCall, which loads and runs them; the files come from the command line, from a drop on
' the window, or from a repository report written to disk. When the form is shown outside startup,
' it restores the saved options, logs out of every repository, runs the start page's startup
' objects and only then opens the command-line files. Closing asks for confirmation and saves the
' options whether or not the close goes ahead. A chain of read-only properties derives the current
' document, sheet and panel parts from the selected docking tab, and each gives Nothing when a
' link is missing.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Solutions

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents
#Region "Local Variables"

#End Region
#Region "External Call"
    ''' <summary>
    ''' For each path that exists and ends in ".Cydalio", the first solution builds a SolutionFile
    ''' from it, and a non-Nothing result goes to ExecuteExternalReport. A Nothing or empty array
    ''' returns at once. The empty Catch means callers learn nothing about a failure.
    ''' </summary>
    Friend Sub ExternalCall(ByVal MyCmdArgs As String())
        Try
            Dim MyFile As String
            Dim MyUIsValid As Boolean

            If MyCmdArgs Is Nothing Then Return
            If MyCmdArgs.Length <= 0 Then Return

            ' Each path is handled independently. Empty, missing or non-".Cydalio" paths are
            ' skipped, but any exception ends the whole loop.
            For Each MyFile In MyCmdArgs
                MyUIsValid = Not System.String.IsNullOrEmpty(MyFile)

                If MyUIsValid Then
                    MyUIsValid = System.IO.File.Exists(MyFile)
                    If MyUIsValid Then
                        Dim FI As System.IO.FileInfo = New System.IO.FileInfo(MyFile)
                        Dim Ext As String = FI.Extension
                        ' Under the default Option Compare Binary this comparison is
                        ' case-sensitive, so a file ending in ".cydalio" or ".CYDALIO" is skipped.
                        If Ext = ".Cydalio" Then
                            Dim MySolution As Solutions.SolutionFile = Nothing
                            ' This always uses the first solution, the same one the Solution
                            ' property returns.
                            MySolution = SolutionSource.SolutionClient.Solutions(0).GetExternalSolutionFile(MyFile)
                            If MySolution IsNot Nothing Then
                                SolutionSource.ExecuteExternalReport(MySolution)
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As System.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens a report of the repository: its text is written to a .Cydalio file in the temporary
    ''' folder, which then opens like a file named on the command line.
    ''' </summary>
    Friend Sub OpenReport(ByVal MyReport As Global.PowerPanels.Repositories.Report)
        ' The report's ObjectName becomes the file name, so two reports with the same name write
        ' to the same temporary file. The suffix is what lets ExternalCall accept the file.
        Dim MyFile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), MyReport.ObjectName & ".Cydalio")
        ' Encoding.Unicode writes UTF-16 little-endian with a byte-order mark, and this file is
        ' what GetExternalSolutionFile then reads.
        System.IO.File.WriteAllText(MyFile, MyReport.Command, System.Text.Encoding.Unicode)
        Me.ExternalCall(New String() {MyFile})
    End Sub
    ''' <summary>
    ''' Opens the path that OnMeDragOver stored in mvarFormatString during the drag. When the
    ''' drag-over found nothing usable, the field is empty and the drop does nothing.
    ''' </summary>
    Private Sub OnMeDragDrop(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim MyObject(0) As String
        Dim MyUIsValid As Boolean

        MyUIsValid = Not System.String.IsNullOrEmpty(Me.mvarFormatString)
        If MyUIsValid = False Then Exit Sub

        MyObject(0) = Me.mvarFormatString
        Me.ExternalCall(MyObject)
    End Sub
    Private Sub OnMeDragOver(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim MyObject As Object
        ' GetFormats returns the names of the data formats the drag source offers, not file paths.
        Dim MyFiles() As String = e.Data.GetFormats()
        Dim MyUIsValid As Boolean

        ' Cleared first, so a failed or unusable drag never leaves a path from an earlier drag for
        ' OnMeDragDrop.
        Me.mvarFormatString = ""
        Try
            MyUIsValid = MyFiles IsNot Nothing AndAlso MyFiles.Length > 0
            If MyUIsValid Then
                ' Reads the data of the format at index 5 and casts it to a string array, keeping
                ' its first element. A list with fewer than six formats, or data of another type,
                ' throws. The Catch then empties mvarFormatString and leaves the drag effect
                ' unchanged.
                MyObject = e.Data.GetData(MyFiles(5))
                Me.mvarFormatString = DirectCast(MyObject, String())(0)

                MyUIsValid = Not System.String.IsNullOrEmpty(Me.mvarFormatString)
                If MyUIsValid Then
                    ' Only a non-empty first string allows the drop. Otherwise Effect keeps the
                    ' value it arrived with.
                    e.Effect = DragDropEffects.Copy
                End If
            End If
        Catch ex As System.Exception
            Me.mvarFormatString = ""
        End Try
    End Sub
#End Region
#Region "Form Load/Closing"
    ''' <summary>
    ''' Executes each start-page object whose CanOpen is True and that IsSolutionFileOpened does not
    ''' report as open. A missing start page or an empty list does nothing, and any exception stops
    ''' the objects that remain.
    ''' </summary>
    Private Sub OnRunStartupObjects()
        Try
            If Me.DCStartPage IsNot Nothing Then
                Dim MyObjects As List(Of Solutions.SolutionFile) = Me.DCStartPage.GetStartupObjects
                If Not (MyObjects Is Nothing) AndAlso MyObjects.Count > 0 Then
                    Dim mySolutionFile As Solutions.SolutionFile
                    For Each mySolutionFile In MyObjects
                        Dim MyIsSourceFile As Boolean = mySolutionFile.CanOpen
                        If MyIsSourceFile Then
                            If Not IsSolutionFileOpened(mySolutionFile) Then
                                Me.SolutionSource.Execute(mySolutionFile)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As System.Exception
        End Try
    End Sub
#End Region
#Region "Form Shown/Closing"
    ''' <summary>
    ''' The sequence runs only when mvarIsStartup is False. DoEvents first lets pending window
    ''' messages be processed. Options are then restored before the navigation panel is chosen, the
    ''' logout happens before the startup objects run, and command-line files are executed last.
    ''' </summary>
    Private Sub OnMeShown(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyLogOut As Boolean
        MyLogOut = Not Me.mvarIsStartup
        If MyLogOut Then
            Application.DoEvents()
            Me.OnMeLoadingPerspectives()
            Me.OnSuitePanelOptions()
            Me.PerformLogout(True)
            Me.OnRunStartupObjects()

            ' MyLogOut is reused here to hold whether any command-line arguments exist.
            MyLogOut = Me.mvarCmdArgs IsNot Nothing AndAlso Me.mvarCmdArgs.Length > 0
            If MyLogOut Then
                Me.ExternalCall(Me.mvarCmdArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only DialogOk from FormClose lets the close go ahead; closing the dialog any other way
    ''' cancels it. The empty Catch leaves e.Cancel as it was if any step throws.
    ''' </summary>
    Protected Overridable Sub OnMeClosing(ByVal MySender As Object, ByVal e As CancelEventArgs)
        Try
            Dim MyDiagResult As DialogResult
            ' A minimized window is restored first, so the modal dialog is shown with its owner on
            ' screen.
            If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
            MyDiagResult = DialogResult.No
            Using MyFormClose As New FormClose(Me.ColorSchema)
                MyFormClose.ShowDialog(Me)
                If MyFormClose.DialogOk Then
                    MyDiagResult = DialogResult.Yes
                End If
            End Using
            Select Case MyDiagResult
                Case System.Windows.Forms.DialogResult.No
                    e.Cancel = True
                Case System.Windows.Forms.DialogResult.Yes
                    e.Cancel = False
            End Select
            ' This runs before the cancel check, so the options are kept even when the user stays
            ' in the application.
            Me.OnMeSavingPerspectives()
            If Not e.Cancel Then
                ' These steps run only for a confirmed close. The flag is set and the window
                ' minimized before the page settings are copied and the SQL editors closed.
                Me.mvarIsApplicationClosing = True
                Me.WindowState = FormWindowState.Minimized
                ' The page layout is read from the ribbon now, while the form still exists. This
                ' step is skipped when mvarCVPageSettings is Nothing.
                If Not (Me.mvarCVPageSettings Is Nothing) Then Me.mvarCVPageSettings.ReportSettings = Me.ReportSettings
                Me.OnClosingSQLTreeView()
            End If
        Catch ex As System.Exception
        End Try
    End Sub
#End Region
#Region "Default Objects"
    ''' <summary>
    ''' Returns the selected docking tab as an IBaseDocument when GetInterface finds that interface,
    ''' by its full name, on the tab's type. No selected tab, or a tab of another type, gives
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property CurrentDocument() As IBaseDocument Implements IPowerPanel.CurrentDocument
        Get
            Dim MyCurrentDocument As Win.OLAP.Source.IBaseDocument
            Dim Tmp As System.Type
            Dim IsNull As Boolean
            Dim MyUIsValid As Boolean
            IsNull = Me.DockingTabFill.SelectedTab Is Nothing
            If IsNull Then GoTo NoTypeImplemented
            Tmp = Me.DockingTabFill.SelectedTab.GetType().GetInterface(GetType(IBaseDocument).ToString)
            MyUIsValid = Tmp IsNot Nothing AndAlso Tmp.IsInterface
            If Not MyUIsValid Then GoTo NoTypeImplemented
            MyCurrentDocument = CType(Me.DockingTabFill.SelectedTab, IBaseDocument)
            GoTo ExitProcess
NoTypeImplemented:
            MyCurrentDocument = Nothing
            GoTo ExitProcess
ExitProcess:
            Return MyCurrentDocument
        End Get
    End Property
    ''' <summary>
    ''' The properties from here down each build on the one before: document, then sheet, then a
    ''' part of the sheet. A Nothing at any step comes back as Nothing.
    ''' </summary>
    Public ReadOnly Property CurrentSheet() As Win.OLAP.Source.CVReportSheet Implements IPowerPanel.CurrentSheet
        Get
            Dim MySheet As Win.OLAP.Source.CVReportSheet
            Dim MyCurrentDocument As Win.OLAP.Source.IBaseDocument
            Dim IsNull As Boolean
            MyCurrentDocument = Me.CurrentDocument
            IsNull = MyCurrentDocument Is Nothing
            If IsNull Then GoTo NoCurrentDocument
            MySheet = MyCurrentDocument.CurrentSheet
            GoTo ExitProcess
NoCurrentDocument:
            MySheet = Nothing
            GoTo ExitProcess
ExitProcess:
            Return MySheet
        End Get
    End Property

    ''' <summary>
    ''' The sheet's MainPanel is the grouper. CurrentPanelViewer and CurrentPanel below read
    ''' CurrentGroup and CurrentPanel from the same sheet.
    ''' </summary>
    Public ReadOnly Property CurrentPanelGrouper() As Win.Controls.SmartPanelGrouper Implements IPowerPanel.CurrentPanelGrouper
        Get
            Dim MySmartPanelGrouper As Win.Controls.SmartPanelGrouper
            Dim MyCurrentSheet As Win.OLAP.Source.CVReportSheet
            Dim IsNull As Boolean
            MyCurrentSheet = Me.CurrentSheet
            IsNull = MyCurrentSheet Is Nothing
            If IsNull Then GoTo NoCurrentSheet
            MySmartPanelGrouper = MyCurrentSheet.MainPanel
            GoTo ExitProcess
NoCurrentSheet:
            MySmartPanelGrouper = Nothing
            GoTo ExitProcess
ExitProcess:
            Return MySmartPanelGrouper
        End Get
    End Property
    Public ReadOnly Property CurrentPanelViewer() As Win.Controls.SmartPanelViewer Implements IPowerPanel.CurrentPanelViewer
        Get
            Dim MySmartPanelViewer As Win.Controls.SmartPanelViewer
            Dim MyCurrentSheet As Win.OLAP.Source.CVReportSheet
            Dim IsNull As Boolean
            MyCurrentSheet = Me.CurrentSheet
            IsNull = MyCurrentSheet Is Nothing
            If IsNull Then GoTo NoCurrentSheet
            MySmartPanelViewer = MyCurrentSheet.CurrentGroup
            GoTo ExitProcess
NoCurrentSheet:
            MySmartPanelViewer = Nothing
            GoTo ExitProcess
ExitProcess:
            Return MySmartPanelViewer
        End Get
    End Property
    Public ReadOnly Property CurrentPanel() As Win.Controls.SmartPanel Implements IPowerPanel.CurrentPanel
        Get
            Dim MySmartPanel As Win.Controls.SmartPanel
            Dim MyCurrentSheet As Win.OLAP.Source.CVReportSheet
            Dim IsNull As Boolean
            MyCurrentSheet = Me.CurrentSheet
            IsNull = MyCurrentSheet Is Nothing
            If IsNull Then GoTo NoCurrentSheet
            MySmartPanel = MyCurrentSheet.CurrentPanel
            GoTo ExitProcess
NoCurrentSheet:
            MySmartPanel = Nothing
            GoTo ExitProcess
ExitProcess:
            Return MySmartPanel
        End Get
    End Property
#End Region
#Region "Properties"
    Public ReadOnly Property SolutionSource() As SolutionSource Implements IPowerPanel.SolutionSource
        Get
            Return Me.SolutionsSource
        End Get
    End Property
    Public ReadOnly Property SolutionClient As SolutionClient Implements IPowerPanel.SolutionClient
        Get
            ' No null check here, unlike Solution. Callers need SolutionsSource to be set.
            Return Me.SolutionsSource.SolutionClient
        End Get
    End Property
    ''' <summary>
    ''' Nothing when there is no SolutionSource or no solution is loaded yet.
    ''' SolutionSource.SolutionClient itself is not checked for Nothing.
    ''' </summary>
    Public ReadOnly Property Solution As Solutions.Solution Implements IPowerPanel.Solution
        Get
            Dim MySolution As Solutions.Solution
            Dim IsNull As Boolean
            IsNull = Me.SolutionSource Is Nothing
            If Not IsNull Then IsNull = Me.SolutionSource.SolutionClient.Solutions.Count <= 0
            If IsNull Then GoTo NoSolutionInstantiated
            MySolution = Me.SolutionSource.SolutionClient.Solutions(0)
            GoTo ExitProcess
NoSolutionInstantiated:
            MySolution = Nothing
            GoTo ExitProcess
ExitProcess:
            Return MySolution
        End Get
    End Property
#End Region

#Region "Shown/Closing steps"
    ''' <summary>
    ''' The navigation bar opens on the solutions panel when nothing is selected yet.
    ''' </summary>
    Private Sub OnSuitePanelOptions()
        If Me.ObjectExplorer.SelectedPanel Is Nothing Then Me.ObjectExplorer.SelectedPanel = Me.C1PanelSolutions
    End Sub

    ''' <summary>
    ''' Ends every repository session, so each repository asks for its login again; MyRefresh
    ''' redraws the repository explorer.
    ''' </summary>
    Private Sub PerformLogout(ByVal MyRefresh As Boolean)
        ' Goes through SolutionClient, so SolutionsSource must already be set. An empty repository
        ' list skips straight to the refresh.
        For Each MyRepository As Global.PowerPanels.Repositories.PowerPanelsRepository In Me.SolutionClient.PowerPanelsRepositories
            MyRepository.Disconnect()
        Next
        ' The refresh is skipped when RepositoriesSource is Nothing.
        If MyRefresh AndAlso Me.RepositoriesSource IsNot Nothing Then Me.RepositoriesSource.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps the user's settings (recent documents, page layout and the options of DialogOptions) for the next start.
    ''' </summary>
    Private Sub OnMeSavingPerspectives()
        ' Each setting mirrors one form property that OnMeLoadingPerspectives reads back. Save
        ' writes them to the user settings store, so they survive the application closing.
        My.Settings.VisualStyle = Me.ColorSchema
        My.Settings.Language = Me.Languages
        My.Settings.MainTabAlignment = Me.MainTabAlignment
        My.Settings.ShowTabs = Me.ShowTabs
        My.Settings.ShowToolTips = Me.ShowToolTips
        My.Settings.SaveAsExcel = Me.SaveAsExcel
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Applies the options OnMeSavingPerspectives kept, once the window is shown (the tooltips need its handle).
    ''' </summary>
    Private Sub OnMeLoadingPerspectives()
        ' Runs on each non-startup showing, before the logout, so the saved options apply before
        ' the startup objects and command-line files open.
        Me.ColorSchema = My.Settings.VisualStyle
        Me.Languages = My.Settings.Language
        Me.MainTabAlignment = My.Settings.MainTabAlignment
        Me.ShowTabs = My.Settings.ShowTabs
        Me.ShowToolTips = My.Settings.ShowToolTips
        Me.SaveAsExcel = My.Settings.SaveAsExcel
    End Sub

    ''' <summary>
    ''' Closes the SQL editors, each with its SQL tree view and server connection.
    ''' </summary>
    Private Sub OnClosingSQLTreeView()
        ' ToList copies the open editors first, because closing an editor removes it from
        ' OpenForms, and changing that collection while enumerating it would throw.
        For Each MyEditor As PowerSQLEditor In Application.OpenForms.OfType(Of PowerSQLEditor)().ToList()
            MyEditor.Close()
        Next
    End Sub

    ''' <summary>
    ''' The page layout as the ribbon shows it (GetCVPageSettings), kept on closing.
    ''' </summary>
    Friend ReadOnly Property ReportSettings() As CVPageSettings
        Get
            ' Computed on each read through GetCVPageSettings rather than cached, so OnMeClosing
            ' gets the layout as it is at that moment.
            Return Me.GetCVPageSettings()
        End Get
    End Property
#End Region
End Class
