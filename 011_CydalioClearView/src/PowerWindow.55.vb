' Event handlers of the ribbon form that act on the form's current report sheet, current panel and
' pivot table. Menu and ribbon senders are told apart by reference identity, and graph queries
' travel to the sheet through the sender's Tag. Each handler reads CurrentSheet and CurrentPanel
' afresh and stops quietly when either is missing. Content is only added to an empty panel, while
' clearing a panel or opening a new window needs a panel that already holds a control.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.ClearView.PowerPanels
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Local Events Handlers for Controls and Panels "

    ''' <summary>
    ''' Builds the designer from mvarCaller and the pivot table's query data source, then loads the
    ''' table into it. The table is switched to the designer's DataSource only when the dialog
    ''' returns OK, so cancelling leaves the table unchanged. The Finally block disposes the
    ''' designer even if initialising or showing it throws.
    ''' </summary>
    Private Sub OnMenuEdit(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyPivotTable As PivotTable
        Dim MyMDXDesigner As PowerMDXDesigner
        Dim MyPowerPanel As IPowerPanel

        MyPivotTable = Me.PivotTable
        If MyPivotTable Is Nothing Then Exit Sub
        MyPowerPanel = mvarCaller
        MyMDXDesigner = New PowerMDXDesigner(MyPowerPanel, MyPivotTable.QueryDataSource)
        Try
            MyMDXDesigner.InitialisePivotTable(MyPivotTable)
            If MyMDXDesigner.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                MyPivotTable.ChangeDataSource(MyMDXDesigner.DataSource)
            End If
        Finally
            If MyMDXDesigner IsNot Nothing Then MyMDXDesigner.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Select Case True runs the first Case whose expression is True, so the sender is matched by
    ''' reference against the three known menu items. Any other sender falls through to Case Else.
    ''' </summary>
    Private Sub OnPanelHeaderMenuClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub

        Select Case True

            Case MySender Is MenuInsertWebUrl

                Dim clsReportSheet As CVReportSheet = Me.CurrentSheet

                If clsReportSheet Is Nothing Then Exit Sub
                Dim strWebUrl As String = ""
                Dim winUrl As New DialogWebPageURL(Me.ColorSchema)

                Try
                    ' The dialog result is not used; DialogOk alone decides whether to go on.
                    winUrl.ShowDialog(Me)
                    If Not winUrl.DialogOk Then Exit Sub
                    strWebUrl = winUrl.URL
                Finally
                    If winUrl IsNot Nothing Then winUrl.Dispose()
                End Try

                ' An empty or missing URL stops the handler here, before a Uri is built.
                If String.IsNullOrEmpty(strWebUrl) Then Exit Sub

                ' The Uri constructor throws on a malformed string. The error goes to
                ' NotifyErrors, and the sheet's WebPageURL keeps its previous value.
                Try
                    Dim uriWebPage As New Uri(strWebUrl)
                    clsReportSheet.WebPageURL = uriWebPage
                Catch ex As Exception
                    NotifyErrors(ex)
                End Try

            Case MySender Is MenuInsertRSReport

                Dim clsReportSheet As CVReportSheet = Me.CurrentSheet

                If clsReportSheet Is Nothing Then Exit Sub
                Dim strReportUrl As String = ""
                Dim strReportName As String = ""
                Dim winUrl As New DialogReportPageURL(Me.ColorSchema)

                Try
                    winUrl.ShowDialog(Me)
                    If Not winUrl.DialogOk Then Exit Sub
                    strReportUrl = winUrl.ServerURL
                    strReportName = winUrl.ReportPath
                Finally
                    If winUrl IsNot Nothing Then winUrl.Dispose()
                End Try

                ' The report is added only when the dialog supplied both a server URL and a report
                ' path.
                If String.IsNullOrEmpty(strReportUrl) Then Exit Sub
                If String.IsNullOrEmpty(strReportName) Then Exit Sub

                clsReportSheet.AddReportingServicesReport(strReportUrl, strReportName)

            Case MySender Is MenuRankQuadrantGraph

                Dim objResult As Object = Nothing
                Dim bIsRibbon As Boolean = False

                ' The type test is an exact GetType comparison, so a subclass of these control
                ' types does not match. In that case objResult stays Nothing and the handler exits
                ' below.
                If MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
                    objResult = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag
                    bIsRibbon = True
                ElseIf MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonSplitButton) Then
                    objResult = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton).Tag
                    bIsRibbon = True
                ElseIf MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
                    objResult = CType(MySender, System.Windows.Forms.ToolStripMenuItem).Tag
                    bIsRibbon = False
                End If

                If objResult Is Nothing Then Exit Sub

                Dim clsReportSheet As CVReportSheet = Me.CurrentSheet
                If clsReportSheet Is Nothing Then Exit Sub

                Dim clsPanelHeader As SmartPanel = Me.CurrentPanel
                If clsPanelHeader Is Nothing Then Exit Sub
                ' A graph is placed only into an empty panel. A panel that already holds a control
                ' must be cleared first, otherwise the click does nothing.
                If clsPanelHeader.Controls.Count > 0 Then Exit Sub

                ' A Tag of any type other than RankQuadrantGraphQuery is ignored without an error.
                If objResult.GetType Is GetType(RankQuadrantGraphQuery) Then
                    clsReportSheet.AddRankQuadrantGraph(CType(objResult, RankQuadrantGraphQuery))
                End If

            ' Any sender not matched above, ribbon or menu item alike, is treated as a request for
            ' a 2D pivot graph described by its Tag.
            Case Else

                Dim objResult As Object = Nothing
                Dim bIsRibbon As Boolean = False

                If MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
                    objResult = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag
                    bIsRibbon = True
                ElseIf MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonSplitButton) Then
                    objResult = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton).Tag
                    bIsRibbon = True
                ElseIf MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
                    objResult = CType(MySender, System.Windows.Forms.ToolStripMenuItem).Tag
                    bIsRibbon = False
                End If

                If objResult Is Nothing Then Exit Sub

                Dim clsReportSheet As CVReportSheet = Me.CurrentSheet
                If clsReportSheet Is Nothing Then Exit Sub

                Dim clsPanelHeader As SmartPanel = Me.CurrentPanel
                If clsPanelHeader Is Nothing Then Exit Sub
                If clsPanelHeader.Controls.Count > 0 Then Exit Sub

                ' Only a PivotGraphQuery Tag adds a graph; every other Tag is ignored here.
                If objResult.GetType Is GetType(PivotGraphQuery) Then
                    clsReportSheet.AddPivotGraph2d(CType(objResult, PivotGraphQuery))
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Clears the current panel through its sheet. The panel must hold at least one control, and
    ''' the sheet must have an owner document, or nothing happens.
    ''' </summary>
    Private Sub OnMenuClear(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim clsPanelHeader As SmartPanel
        Dim clsReportSheet As CVReportSheet
        Dim objMultiReport As CVMultiReport

        clsPanelHeader = Me.CurrentPanel
        clsReportSheet = Me.CurrentSheet

        If clsPanelHeader Is Nothing Then Exit Sub
        If clsReportSheet Is Nothing Then Exit Sub

        objMultiReport = clsReportSheet.OwnerDocument
        If objMultiReport Is Nothing Then Exit Sub

        If clsPanelHeader.Controls.Count <= 0 Then Exit Sub

        clsReportSheet.ClearPanel(clsPanelHeader, True)

    End Sub

    ''' <summary>
    ''' Asks the sheet's owner document to open a new sheet window for the first control in the
    ''' current panel by raising NewSheetWindow. Nothing is raised for an empty panel.
    ''' </summary>
    Private Sub OnMenuNewWindowInSheet(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim clsPanelHeader As SmartPanel
        Dim clsReportSheet As CVReportSheet
        Dim objMultiReport As CVMultiReport

        clsPanelHeader = Me.CurrentPanel
        clsReportSheet = Me.CurrentSheet

        If clsPanelHeader Is Nothing Then Exit Sub
        If clsReportSheet Is Nothing Then Exit Sub

        objMultiReport = clsReportSheet.OwnerDocument
        If objMultiReport Is Nothing Then Exit Sub

        If clsPanelHeader.Controls.Count = 0 Then Exit Sub

        ' Only Controls(0) is passed, so any further controls in the panel are not part of the
        ' event.
        objMultiReport.OnRaiseCurrentEvent(CVDocumentEvents.NewSheetWindow, clsPanelHeader.Controls(0))

    End Sub

    ''' <summary>
    ''' Works the same way as OnMenuNewWindowInSheet but raises NewReportWindow, handing the owner
    ''' document the panel's first control.
    ''' </summary>
    Private Sub OnMenuNewWindowInReport(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim clsPanelHeader As SmartPanel
        Dim clsReportSheet As CVReportSheet
        Dim objMultiReport As CVMultiReport

        clsPanelHeader = Me.CurrentPanel
        clsReportSheet = Me.CurrentSheet

        If clsPanelHeader Is Nothing Then Exit Sub
        If clsReportSheet Is Nothing Then Exit Sub

        objMultiReport = clsReportSheet.OwnerDocument
        If objMultiReport Is Nothing Then Exit Sub

        If clsPanelHeader.Controls.Count = 0 Then Exit Sub

        objMultiReport.OnRaiseCurrentEvent(CVDocumentEvents.NewReportWindow, clsPanelHeader.Controls(0))

    End Sub

#End Region

End Class
