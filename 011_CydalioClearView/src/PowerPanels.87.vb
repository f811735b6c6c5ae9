' Handles three hooks on the PowerPanels form: opening a repository report, showing SQL query
' progress, and exposing the current sheet's SQL table. Execute writes the report's XML command to
' the first solution's repository report file. It then reads that file back as a query file and
' opens it as a new docked multi-report tab. OnSQLTableEvents turns each query stage into a
' progress message through SetPanelProgress, but only for tables placed directly in a SmartPanel
' with a non-empty ID. The SQLTable property hands back the SQL table of the current sheet.
#Region " Imports "

Imports PowerPanels.Repositories
Imports Cydalio.Solutions
Imports Cydalio.ClearView.Design
Imports Cydalio.Common
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Command
Imports C1.C1Report
Imports Cydalio.ClearView.Classes
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports System.Xml
Imports System.ComponentModel

Imports Cydalio.Common.ErrorInfo

#End Region

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region " Implements "

#Region " IExecuteDocuments "

    ''' <summary>
    ''' Each missing piece ends the method quietly: no report, no command, no file name, no query
    ''' file, or no sheet types. Only an exception reaches the user, as a message box.
    ''' </summary>
    Friend Overloads Sub Execute(ByVal MyReport As Global.PowerPanels.Repositories.Report) Implements IExecuteDocuments.Execute

        Dim MyXmlDocument As XmlDocument
        Dim ReportFileName As String
        Dim mySP As DockMultiReport
        Dim MySolutionFile As SolutionFile
        Dim fRoot As Form

        If MyReport Is Nothing Then
            Return
        End If

        If String.IsNullOrEmpty(MyReport.Command) Then
            Return
        End If

        Try

            ' Only the first solution in SolutionClient is used, both for the target file name and
            ' for reading the query file back.
            ReportFileName = Me.SolutionClient.Solutions(0).GetRepositoryReportFileName()

            If String.IsNullOrEmpty(ReportFileName) Then
                Return
            End If

            MyXmlDocument = New XmlDocument()
            ' With no resolver, LoadXml does not fetch external resources such as DTDs that the
            ' command's XML refers to.
            MyXmlDocument.XmlResolver = Nothing
            MyXmlDocument.LoadXml(MyReport.Command)
            ' The command is saved to disk first because GetQueryFile is given the file path, not
            ' the in-memory document.
            MyXmlDocument.Save(ReportFileName)

            MySolutionFile = Me.SolutionClient.Solutions(0).ExternalReports.GetQueryFile(ReportFileName)

            If MySolutionFile Is Nothing Then
                Return
            End If

            If MySolutionFile.ReportSheetTypes Is Nothing Then
                Return
            End If

            If MySolutionFile.ReportSheetTypes.Count <= 0 Then
                Return
            End If

            ' The flag is raised while the tab is built and added. It is cleared once the tab is
            ' selected, and it is also cleared on any exception.
            IsDocumentChanged = True

            fRoot = Me
            mySP = New DockMultiReport(fRoot, MySolutionFile.ReportSheetTypes)

            mySP.CVDocumentSource = CVDocumentSourceEnum.Dashboard

            If Not String.IsNullOrEmpty(MyReport.FullName) Then
                ' Long titles are cut to 35 characters plus "...". For example, a 40-character
                ' name becomes 35 characters followed by "...", 38 in all.
                If MyReport.FullName.Length > 35 Then
                    mySP.Text = MyReport.FullName.Substring(0, System.Math.Min(35, MyReport.FullName.Length)) & "..."
                Else
                    mySP.Text = MyReport.FullName
                End If
            Else
                ' When the report has no full name, the solution file's name is used under the
                ' same 35-character rule.
                If MySolutionFile.Name.Length > 35 Then
                    mySP.Text = MySolutionFile.Name.Substring(0, System.Math.Min(35, MySolutionFile.Name.Length)) & "..."
                Else
                    mySP.Text = MySolutionFile.Name
                End If
            End If

            DockingTabFill.TabPages.Add(mySP)
            DockingTabFill.SelectedTab = mySP

            IsDocumentChanged = False
            mySP.SetDocumentChanged()

        Catch ex As System.Exception
            IsDocumentChanged = False
            MessageBox.Show(ex.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

#Region " ISQLTableEvents "

    Public Sub OnSQLTableEvents(ByRef MySender As Cydalio.Win.OLAP.SQLTable, ByVal MyProperty As Cydalio.Win.OLAP.SQLTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.ISQLTableEvents.OnSQLTableEvents

        Dim ControlName As String
        Dim MyPanel As SmartPanel
        Dim myerror As ApplicationError

        If MySender Is Nothing Then
            Return
        End If

        If MySender.Parent Is Nothing Then
            Return
        End If

        ' The exact type is compared, so a parent derived from SmartPanel is ignored as well.
        If MySender.Parent.GetType() IsNot GetType(SmartPanel) Then
            Return
        End If

        MyPanel = CType(MySender.Parent, SmartPanel)
        ControlName = MyPanel.ID

        ' The panel ID is used only as a gate here. A panel without an ID gets no progress
        ' updates.
        If String.IsNullOrEmpty(ControlName) Then
            Return
        End If

        ' Stages that start work show text with the busy flag True. Completion, display, error and
        ' cancellation clear the text with False.
        Select Case MyProperty

            Case Cydalio.Win.OLAP.SQLTableEvents.AnalysingQuery
                SetPanelProgress("Analyzing query...", True)

            Case Cydalio.Win.OLAP.SQLTableEvents.ExecutingQuery
                SetPanelProgress("Executing query...", True)

            Case Cydalio.Win.OLAP.SQLTableEvents.DisplayingCellset
                SetPanelProgress("Displaying...", True)

            Case Cydalio.Win.OLAP.SQLTableEvents.ExecutionCompleted
                SetPanelProgress("", False)

            Case Cydalio.Win.OLAP.SQLTableEvents.DisplayedCellset
                SetPanelProgress("", False)

            Case Cydalio.Win.OLAP.SQLTableEvents.ExecutionError
                ' The error description is shown before progress is cleared. An empty description
                ' shows nothing.
                If Not MyData Is Nothing Then
                    myerror = TryCast(MyData, ApplicationError)
                    If Not String.IsNullOrEmpty(myerror.Description) Then
                        MessageBox.Show(myerror.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
                SetPanelProgress("", False)

            Case Cydalio.Win.OLAP.SQLTableEvents.ExecutionCancelled
                SetPanelProgress("", False)

            Case Cydalio.Win.OLAP.SQLTableEvents.ExecutionCancelling
                SetPanelProgress("Cancelling query...", True)

        End Select

    End Sub

#End Region

#Region " IPivotTableEvents "

    ''' <summary>
    ''' Returns Nothing when there is no current sheet or when that sheet has no SQL table.
    ''' </summary>
    Public ReadOnly Property SQLTable As Cydalio.Win.OLAP.SQLTable Implements Cydalio.Win.OLAP.ISQLTableEvents.SQLTable
        Get
            Dim r As CVReportSheet = Me.CurrentSheet
            If r Is Nothing Then
                Return Nothing
            End If
            If r.SQLTable Is Nothing Then
                Return Nothing
            End If
            Return r.SQLTable
        End Get
    End Property

#End Region

#End Region

End Class
