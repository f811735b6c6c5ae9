Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Repository
Imports Cydalio.ReportingServices.ObjectModel
Imports C1.Win.C1Command

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents

#Region "Rankings"

    ''' <summary>
    ''' Handles three kinds of sender. Either colour picker writes its colour to the chart part
    ''' chosen in RCBQuadrantColors, and any other button loads that part's current colours into
    ''' both pickers. The Tag must be a QuadrantColors value whose integer is 0 to 4; any other
    ''' value changes nothing.
    ''' </summary>
    Private Sub OnQuadrantMenuClick(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mvarRankQuadrantGraph As Cydalio.BIAnalysis.RankStability.RankQuadrantGraph
        Dim mvarMyButton As C1.Win.C1Ribbon.RibbonButton
        Dim mvarMyTheme As Integer

        ' While mvarStyleFieldChanged is set, no chart or picker colour is changed.
        If mvarStyleFieldChanged Then Exit Sub
        If MySender Is Nothing Then Exit Sub
        mvarRankQuadrantGraph = RankQuadrantGraph
        If mvarRankQuadrantGraph Is Nothing Then Exit Sub

        ' Select Case True takes the first case that matches, so the two picker checks must stay
        ' ahead of the Case Else button branch.
        Select Case True

            Case MySender Is RCBQuadrantColor
                mvarMyButton = CType(RCBQuadrantColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
                If mvarMyButton Is Nothing Then Exit Select
                If mvarMyButton.Tag Is Nothing Then Exit Select
                ' The Tag type is checked first so that CInt only runs on a QuadrantColors value
                ' and never converts some other object.
                If Not (mvarMyButton.Tag.GetType Is GetType(Cydalio.BIAnalysis.RankStability.QuadrantColors)) Then Exit Select
                mvarMyTheme = CInt(mvarMyButton.Tag)
                Select Case mvarMyTheme
                    Case 0
                        mvarRankQuadrantGraph.LowHighColor = RCBQuadrantColor.Color
                    Case 1
                        mvarRankQuadrantGraph.HighHighColor = RCBQuadrantColor.Color
                    Case 2
                        mvarRankQuadrantGraph.LowLowColor = RCBQuadrantColor.Color
                    Case 3
                        mvarRankQuadrantGraph.HighLowColor = RCBQuadrantColor.Color
                    Case 4
                        mvarRankQuadrantGraph.AxisColor = RCBQuadrantColor.Color
                End Select

            Case MySender Is RCBQuadrantColor2
                mvarMyButton = CType(RCBQuadrantColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
                If mvarMyButton Is Nothing Then Exit Select
                If mvarMyButton.Tag Is Nothing Then Exit Select
                If Not (mvarMyButton.Tag.GetType Is GetType(Cydalio.BIAnalysis.RankStability.QuadrantColors)) Then Exit Select
                mvarMyTheme = CInt(mvarMyButton.Tag)
                Select Case mvarMyTheme
                    Case 0
                        mvarRankQuadrantGraph.LowHighColor2 = RCBQuadrantColor2.Color
                    Case 1
                        mvarRankQuadrantGraph.HighHighColor2 = RCBQuadrantColor2.Color
                    Case 2
                        mvarRankQuadrantGraph.LowLowColor2 = RCBQuadrantColor2.Color
                    Case 3
                        mvarRankQuadrantGraph.HighLowColor2 = RCBQuadrantColor2.Color
                    Case 4
                        mvarRankQuadrantGraph.AxisColor2 = RCBQuadrantColor2.Color
                End Select

            ' This branch only copies colours from the chart into the pickers. The chart changes
            ' only when a picker itself raises this handler.
            Case Else
                mvarMyButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
                If mvarMyButton Is Nothing Then Exit Select
                If mvarMyButton.Tag Is Nothing Then Exit Select
                If Not (mvarMyButton.Tag.GetType Is GetType(Cydalio.BIAnalysis.RankStability.QuadrantColors)) Then Exit Select
                mvarMyTheme = CInt(mvarMyButton.Tag)
                Select Case mvarMyTheme
                    Case 0
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.LowHighColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.LowHighColor2
                    Case 1
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.HighHighColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.HighHighColor2
                    Case 2
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.LowLowColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.LowLowColor2
                    Case 3
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.HighLowColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.HighLowColor2
                    Case 4
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.AxisColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.AxisColor2
                End Select
        End Select
    End Sub


#End Region

#Region "Disconnect Report Server Option"

    ''' <summary>
    ''' Asks for confirmation, clears every open panel that uses the server, then disposes the
    ''' server.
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
            ' No is the default button, so pressing Enter keeps the server connected.
            mvarMyResult = MessageBox.Show(mvarMyMessage, "Disconnect", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
            ' Answering No leaves before the cursor or progress text is changed and before the
            ' server is disposed.
            If (mvarMyResult = System.Windows.Forms.DialogResult.No) Then Exit Sub
            ' With no tab pages or no selected tab, the panels are not touched, but the server is
            ' still disposed below.
            If Me.DockingTabFill.TabPages.Count <= 0 Then Exit Try
            If Me.DockingTabFill.SelectedTab Is Nothing Then Exit Try
            Me.Cursor = Cursors.WaitCursor
            Me.SetPanelProgress("Disconnecting from the Report Server '" & MyServer.RegisteredUrl & "'")
            For Each mvarMyPage In Me.DockingTabFill.TabPages
                ' Pages that do not implement IBaseDocumentHelper are skipped.
                mvarType = mvarMyPage.GetType.GetInterface(GetType(IBaseDocumentHelper).ToString)
                If Not mvarType Is Nothing AndAlso mvarType.IsInterface Then
                    mvarBaseDocument = CType(mvarMyPage, IBaseDocumentHelper)
                    CType(mvarBaseDocument, CVMultiReport).ClearPanelWithThisReportServer(MyServer)
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            Call MyServer.Dispose()
        Catch ex As Exception
        End Try

        Me.SetPanelProgress("", False)
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Setting the RepositoryReport to be the General repository"

    ''' <summary>
    ''' Publishing needs an open document with a name that is not blank; otherwise nothing happens.
    ''' </summary>
    Friend Sub OnPublishPowerPanelsRepository(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarDocumentName As String, mvarMyDocument As IBaseDocument
        Dim mvarMyReport As Global.PowerPanels.Repositories.Report, mvarReportGroup As Global.PowerPanels.Repositories.ReportGroup
        Dim mvarRepositoryConnection As FormRepositoryReport, mvarCount As Boolean
        mvarMyDocument = CType(Me.CurrentDocument, IBaseDocument)
        mvarCount = Not mvarMyDocument Is Nothing
        If Not mvarCount Then Exit Sub
        mvarDocumentName = CType(mvarMyDocument, System.Windows.Forms.Control).Text
        mvarCount = Not (String.IsNullOrWhiteSpace(mvarDocumentName))
        If Not mvarCount Then Exit Sub

        mvarMyReport = Nothing
        mvarReportGroup = Nothing

        'Connecting to the general repository
        mvarRepositoryConnection = New FormRepositoryReport(CType(Me.SolutionClient.PowerPanelsRepositories, Global.PowerPanels.Repositories.PowerPanelsRepositories), Me.ImageList16, Me.ColorSchema)
        ' The dialog is disposed in Finally, even if ShowDialog throws.
        Try
            'Selecting the report group
            mvarRepositoryConnection.DocumentName = mvarDocumentName
            Call mvarRepositoryConnection.ShowDialog()
            mvarCount = mvarRepositoryConnection.DialogOk
            If mvarCount Then
                mvarMyReport = CType(mvarRepositoryConnection.Report, Global.PowerPanels.Repositories.Report)
                mvarReportGroup = CType(mvarRepositoryConnection.ParentGroup, Global.PowerPanels.Repositories.ReportGroup)
            End If
        Finally
            'Cleaning up
            mvarCount = (Not mvarRepositoryConnection Is Nothing)
            If mvarCount Then
                Call mvarRepositoryConnection.Dispose()
            End If
        End Try

        ' The report is added to the explorer only when the dialog reported it as published and
        ' returned both a report and a group.
        mvarCount = Not mvarMyReport Is Nothing AndAlso Not mvarReportGroup Is Nothing
        If Not mvarCount Then Exit Sub
        Call Me.RepositoriesSource.AddReport(mvarReportGroup, mvarMyReport)
    End Sub

#End Region

#Region "User Interface Events"


    Private Sub RBRepositoryConnect_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        Call Me.RepositoriesSource.RegisterPowerPanelsRepository()
        ' The explorer is refreshed after the connect attempt so it shows the current repository
        ' state.
        Call Me.RepositoriesSource.Refresh()
    End Sub

#End Region


End Class
