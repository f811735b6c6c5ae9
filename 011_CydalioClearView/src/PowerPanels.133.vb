' Builds and configures the form's shared super-tooltip and spreads its on/off state to the docked
' tab pages, and routes ribbon commands to helpers for the active document or sheet. The tooltip
' is created lazily on first access and cached in a field, and only once the window handle exists.
' ShowToolTips writes through that lazy property, then pushes the same value to every tab page
' that implements ISuperToolTip. The sheet handlers read CurrentDocument, while the window-layout
' handlers read CurrentSheet. Each returns quietly when nothing is active.
Option Strict Off
Option Explicit On

Imports C1.Win.C1Command

Imports Cydalio.Common
Imports Cydalio.Solutions

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection

Imports Cydalio.Win.OLAP.Source


Imports Cydalio.Win.Controls
Imports C1.Win.C1Chart

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Win.OLAP.IPivotTableEvents
    Implements Win.OLAP.IDistributionAnalysisEvents
    Implements Win.OLAP.IDAXTableEvents
    Implements Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Cached tooltip instance, built on demand by the C1SuperTooltip property. It stays Nothing
    ''' until then.
    ''' </summary>
    Private WithEvents mvarC1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip    'local copy

    Public Property ShowToolTips As Boolean Implements IPowerPanel.ShowToolTips
        Get
            ' Reads the live tooltip's Active flag, not the stored setting. Until the tooltip has
            ' been created, the getter keeps its default and reports False.
            If Not mvarC1SuperTooltip Is Nothing Then ShowToolTips = mvarC1SuperTooltip.Active
        End Get
        Set(ByVal MyValue As Boolean)
            ' A value equal to the stored setting is ignored, so repeated sets do not walk the tab
            ' pages again.
            If Not mvarToolTips = MyValue Then
                mvarToolTips = MyValue
                ' Going through the property rather than the field creates the tooltip on first
                ' use.
                Me.C1SuperTooltip.Active = MyValue
                If DockingTabFill.TabPages.Count > 0 Then
                    For Each myObj As C1.Win.C1Command.C1DockingTabPage In DockingTabFill.TabPages
                        ' Looks the interface up on each page's runtime type by full name. Pages
                        ' that do not implement ISuperToolTip are skipped rather than cast.
                        Dim myInterface As Type = myObj.GetType.GetInterface(GetType(Cydalio.Common.ISuperToolTip).FullName)
                        If Not myInterface Is Nothing AndAlso myInterface.IsInterface Then
                            CType(myObj, Cydalio.Common.ISuperToolTip).ShowToolTips = MyValue
                        End If
                    Next
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            ' No tooltip is built before the form has a window handle. Callers must allow for a
            ' Nothing result during early construction.
            If Not Me.IsHandleCreated Then Return Nothing
            ' Built once. Later calls return the same configured instance, so a ColorSchema change
            ' after this point does not restyle it.
            If mvarC1SuperTooltip Is Nothing Then
                mvarC1SuperTooltip = New C1.Win.C1SuperTooltip.C1SuperTooltip
                With mvarC1SuperTooltip
                    .Font = New System.Drawing.Font("Tahoma", 8)
                    .Opacity = 0.8
                    .SetToolTip(Me, String.Empty)
                    .AutomaticDelay = 500
                    .InitialDelay = 3000
                    .ReshowDelay = 500
                    .AutoPopDelay = 5000
                    ' The Office 2007 and 2010 variants map to the same colours: blue schemes get
                    ' AliceBlue with a blue gradient, silver gets WhiteSmoke, and black gets
                    ' Gainsboro with the silver gradient. Any schema not listed keeps the
                    ' tooltip's default colours.
                    Select Case ColorSchema
                        Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                            .BackColor = System.Drawing.Color.AliceBlue
                            .BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Blue
                        Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                            .BackColor = System.Drawing.Color.WhiteSmoke
                            .BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Silver
                        Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                            .BackColor = System.Drawing.Color.Gainsboro
                            .BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Silver
                        Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                            .BackColor = System.Drawing.Color.AliceBlue
                            .BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Blue
                        Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                            .BackColor = System.Drawing.Color.WhiteSmoke
                            .BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Silver
                        Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                            .BackColor = System.Drawing.Color.Gainsboro
                            .BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Silver
                    End Select
                    ' Clears first so the named keys are added exactly once. Tooltip content can
                    ' then refer to these images by key.
                    .Images.Clear()
                    .Images.Add("Repository", Me.ImageList16.Images(23))
                    .Images.Add("FolderClosed", Me.ImageList16.Images(9))
                    .Images.Add("CubeFile", Me.ImageList16.Images(36))
                    .Images.Add("DataSource", Me.ImageList16.Images(6))
                    .Images.Add("Member", Me.ImageList16.Images(82))
                    .Images.Add("Measure", Me.ImageList16.Images(77))
                    .Images.Add("MemberDefinition", Me.ImageList16.Images(85))
                    .Images.Add("Properties", Me.ImageList16.Images(18))
                End With
            End If
            Return mvarC1SuperTooltip
        End Get
    End Property

    ''' <summary>
    ''' Exposes the stored license value unchanged through IPowerPanel.
    ''' </summary>
    Public ReadOnly Property License As Cydalio.Common.Constants.LicenseEnum Implements IPowerPanel.License
        Get
            Return mvarLicense
        End Get
    End Property


    Private Sub RGReportProperties_DialogLauncherClick(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub



#Region " Tab Events "


    Private Sub OnRBNewSheetSingle(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myReportSheet As IBaseDocument = CurrentDocument
        If Not myReportSheet Is Nothing Then
            ' Asks for the sheet types allowed in a single-sheet layout for the active document's
            ' data source. Only the first returned type is added, and an empty result adds
            ' nothing.
            Dim mySpecialSheets As ReportSheetTypes = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.SingleSheet, myReportSheet.DataSource)
            If mySpecialSheets.Count > 0 Then
                ' The cast requires the active document to be a CVMultiReport.
                CType(myReportSheet, Cydalio.Win.OLAP.Source.CVMultiReport).AddSheet(mySpecialSheets(0), True)
            End If
        End If
    End Sub


    Private Sub OnRLDeleteActiveSheet(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myActiveSheet As IBaseDocument = CurrentDocument
        ' With no active document the command does nothing.
        If myActiveSheet Is Nothing Then Exit Sub
        DeleteCurrentReportSheet(myActiveSheet)
    End Sub

    Private Sub OnRLDeleteNonActiveSheet(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myActiveSheets As IBaseDocument = CurrentDocument
        If Not myActiveSheets Is Nothing Then
            DeleteNonActiveReportSheets(myActiveSheets)
        End If
    End Sub

    Private Sub OnRBDuplicateSheet(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myActiveSheet As IBaseDocument = CurrentDocument
        If Not myActiveSheet Is Nothing Then
            DuplicateCurrentSheet(myActiveSheet)
        End If
    End Sub

    Private Sub OnRBWindowChangeOrientation(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ' The window commands work on the active report sheet, not on CurrentDocument.
        Dim myActivePanel As CVReportSheet = CurrentSheet
        If Not myActivePanel Is Nothing Then
            ChangePanelOrientation(myActivePanel)
        End If
    End Sub


    Private Sub OnRBWindowNewGroup(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myActivePanel As CVReportSheet = CurrentSheet
        If Not myActivePanel Is Nothing Then
            NewGroupPanel(myActivePanel)
        End If
    End Sub

    Private Sub OnRBWindowNewPanel(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myActivePanel As CVReportSheet = CurrentSheet
        If Not myActivePanel Is Nothing Then
            ' Passes Nothing as the target, leaving the choice of group to AddPanelToGroup.
            AddPanelToGroup(myActivePanel, Nothing)
        End If
    End Sub

    Private Sub OnRBWindowRemoveGroup(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myActivePanel As CVReportSheet = CurrentSheet
        If Not myActivePanel Is Nothing Then
            ' Identical to removing a panel except for the trailing True, which is the only thing
            ' that separates the two ribbon commands.
            RemovePanelFromGroup(myActivePanel, Nothing, True)
        End If
    End Sub

    Private Sub OnRBWindowRemovePanel(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myActivePanel As CVReportSheet = CurrentSheet
        If Not myActivePanel Is Nothing Then
            RemovePanelFromGroup(myActivePanel, Nothing)
        End If
    End Sub

#End Region

End Class
