' Part of a ribbon form that disconnects a report server, publishes the current document to the
' general repository and connects that repository. Disconnect asks the user first, then walks the
' docking tab pages that implement IBaseDocumentHelper, clears the panels using that server, and
' finally disconnects and disposes the server itself. Publishing shows a modal repository dialog
' filled with the document's name and command. It adds the chosen report to its group only when
' the dialog returns both.
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Repository
Imports Cydalio.ReportingServices.ObjectModel
Imports C1.Win.C1Command

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents

#Region "Rankings"



#End Region

#Region "Disconnect Report Server Option"

    ''' <summary>
    ''' A null server returns with no prompt and no change to the UI. Errors while clearing panels
    ''' are swallowed, so the server is still disconnected afterwards.
    ''' </summary>
    Friend Overloads Sub Disconnect(ByVal MyServer As ReportServer) Implements IReportingServices.Disconnect
        Dim mvarMyPage As C1DockingTabPage, mvarType As Type
        Dim mvarBaseDocument As IBaseDocumentHelper
        Dim mvarMyMessage As String, mvarMyResult As System.Windows.Forms.DialogResult


        If MyServer Is Nothing Then
            Exit Sub
        End If

        Try
            mvarMyMessage = "'" & MyServer.RegisteredUrl & "'"
            mvarMyMessage = mvarMyMessage & " will be disconnected."
            mvarMyMessage = mvarMyMessage & vbNewLine
            mvarMyMessage = mvarMyMessage & " All Panels that are using the server reports will be cleared."
            mvarMyResult = MessageBox.Show(mvarMyMessage, "Disconnect", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
            ' Choosing No returns before the cursor or progress text change, so there is nothing
            ' to reset.
            If (mvarMyResult = System.Windows.Forms.DialogResult.No) Then Exit Sub
            ' With no tabs or no selected tab, Exit Try skips clearing panels but still falls
            ' through to disconnect the server below.
            If Me.DockingTabFill.TabPages.Count <= 0 Then Exit Try
            If Me.DockingTabFill.SelectedTab Is Nothing Then Exit Try
            Me.Cursor = Cursors.WaitCursor
            Me.SetPanelProgress("Disconnecting from the Report Server '" & MyServer.RegisteredUrl & "'")
            For Each mvarMyPage In Me.DockingTabFill.TabPages
                ' Looks the interface up by its full type name. Pages that lack it give Nothing
                ' and are skipped.
                mvarType = mvarMyPage.GetType.GetInterface(GetType(IBaseDocumentHelper).ToString)
                If Not mvarType Is Nothing AndAlso mvarType.IsInterface Then
                    mvarBaseDocument = CType(mvarMyPage, IBaseDocumentHelper)
                    ' An exception here, including a failed cast to CVMultiReport, ends the loop,
                    ' and later pages are not visited.
                    CType(mvarBaseDocument, CVMultiReport).ClearPanelWithThisReportServer(MyServer)
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            ' The server stays registered: disconnected, it offers Connect again.
            Call MyServer.Disconnect()
            ' Dispose follows Disconnect in the same Try. A failure in either is ignored, and the
            ' progress text and cursor are reset below in every case.
            Call MyServer.Dispose()
        Catch ex As Exception
        End Try

        Me.SetPanelProgress("", False)
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Setting the RepositoryReport to be the General repository"

    ''' <summary>
    ''' Exits silently when there is no current document or its Control text is blank. The document
    ''' must be a Control, or the cast throws.
    ''' </summary>
    Friend Sub OnPublishPowerPanelsRepository(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarDocumentName As String, mvarMyDocument As IBaseDocument
        Dim mvarMyReport As Global.PowerPanels.Repositories.Report, mvarReportGroup As Global.PowerPanels.Repositories.ReportGroup
        Dim mvarRepositoryConnection As FormRepositoryReport, mvarCount As Boolean
        mvarMyDocument = Me.CurrentDocument
        mvarCount = Not mvarMyDocument Is Nothing
        If Not mvarCount Then Exit Sub
        mvarDocumentName = CType(mvarMyDocument, System.Windows.Forms.Control).Text
        mvarCount = Not (String.IsNullOrWhiteSpace(mvarDocumentName))
        If Not mvarCount Then Exit Sub

        mvarMyReport = Nothing
        mvarReportGroup = Nothing

        'Connecting to the general repository
        mvarRepositoryConnection = New FormRepositoryReport(Me.SolutionClient.PowerPanelsRepositories, Me.ImageList16, Me.ColorSchema)
        Try
            'Selecting the report group
            mvarRepositoryConnection.DocumentName = mvarDocumentName
            mvarRepositoryConnection.Command = Me.GetRepositoryCommand(mvarMyDocument)
            ' The dialog is modal. DialogOk decides whether Report and ParentGroup are read.
            Call mvarRepositoryConnection.ShowDialog()
            mvarCount = mvarRepositoryConnection.DialogOk
            If mvarCount Then
                mvarMyReport = mvarRepositoryConnection.Report
                mvarReportGroup = mvarRepositoryConnection.ParentGroup
            End If
        Finally
            'Cleaning up
            mvarCount = (Not mvarRepositoryConnection Is Nothing)
            ' The dialog was built before the Try, so it is disposed here even if ShowDialog
            ' throws.
            If mvarCount Then
                Call mvarRepositoryConnection.Dispose()
            End If
        End Try

        ' Both values are needed. A cancelled dialog leaves them Nothing, so nothing is added.
        mvarCount = Not mvarMyReport Is Nothing AndAlso Not mvarReportGroup Is Nothing
        If Not mvarCount Then Exit Sub
        Call Me.RepositoriesSource.AddReport(mvarReportGroup, mvarMyReport)
    End Sub

#End Region

#Region "User Interface Events"


    ''' <summary>
    ''' Registers the repository first, then refreshes RepositoriesSource.
    ''' </summary>
    Private Sub RBRepositoryConnect_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        Call Me.RepositoriesSource.RegisterPowerPanelsRepository()
        Call Me.RepositoriesSource.Refresh()
    End Sub

#End Region


End Class
