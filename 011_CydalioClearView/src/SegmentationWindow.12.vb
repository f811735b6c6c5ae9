' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports Cydalio.Analytics.Segmentation
Imports Cydalio.Analytics
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents
    Implements IStatusBar, IDesignOlapReport
    Implements ISuperToolTip
    Implements ILocalization
    Implements IImageList
    Implements IColorSchema

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Saves in two stages: first a solution file chosen through the save dialog, then a report
    ''' sheet built from templates that carries this segmentation's definition, and finally the
    ''' stored panel's key is copied back onto the segmentation. Any missing prerequisite or a
    ''' cancelled dialog ends the method without a message.
    ''' </summary>
    Private Sub MenuSave_Click(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mvarSolutionFile As SolutionFile
        Dim mvarDialogSave As DialogSave
        Dim mvarReportGroup As ReportGroup
        Dim mvarReportGroupType As ReportGroupType
        Dim mvarReportPanel As ReportPanel
        Dim mvarReportPanelType As ReportPanelType
        Dim mvarReportSheetType As ReportSheetType
        Dim mvarReportSheetTypes As ReportSheetTypes
        Dim mvarReportSheet As ReportSheet
        Dim mvarPanel As IPowerPanel

        ' Each link of the chain (segmentation, data source, solution manager, solution) is
        ' checked in turn because the dialog and the report stage dereference all of them.
        If Me.Segmentation Is Nothing Then
            Exit Sub
        End If

        If Me.DataSource Is Nothing Then
            Exit Sub
        End If

        If Me.DataSource.SolutionManager Is Nothing Then
            Exit Sub
        End If

        If Me.DataSource.SolutionManager.Solution Is Nothing Then
            Exit Sub
        End If

        mvarSolutionFile = Nothing
        ' The main ClearView object is handed to the dialog as the panel being saved.
        mvarPanel = _ClearView

        mvarDialogSave = New DialogSave(mvarPanel, Me.DataSource.SolutionManager.Solution)
        ' The dialog is disposed in Finally even when ShowDialog or SaveSolutionFile throws; this
        ' Try has no Catch, so such an exception leaves the method.
        Try
            With mvarDialogSave
                .Owner = Me
                mvarSolutionFile = .ShowDialog

                ' ShowDialog returns Nothing when the user cancels, so only a chosen file is
                ' written by Analytics.
                If Not mvarSolutionFile Is Nothing Then
                    _ClearView.Analytics.SaveSolutionFile(mvarSolutionFile)
                End If
            End With
        Finally
            If Not mvarDialogSave Is Nothing Then mvarDialogSave.Dispose()
        End Try

        ' The result is checked again after disposal so that a cancel skips the whole report
        ' stage.
        If mvarSolutionFile Is Nothing Then
            'Cancelled dialog
            Exit Sub
        End If

        'Saves the report to the report service database on the server 
        Try
            ' Asks for the sheet types of the vertical dashboard layout; these act as templates
            ' filled in below.
            mvarReportSheetTypes = GetReportSheetTypes(CVDashboardLayoutEnum.csCVDashboardVertical, mvarDataSource.SolutionManager.Solution)

            If mvarReportSheetTypes Is Nothing Then
                Exit Sub
            End If

            ' Only the first sheet type, its first group type and that group's first panel type
            ' are used; if any level is empty, nothing is saved to the report service and no
            ' message appears.
            If mvarReportSheetTypes.Count > 0 Then
                mvarReportSheetType = mvarReportSheetTypes(0)
                ' The sheet and the panel both take the solution file's name, so the stored report
                ' is found under the same name as the file.
                mvarReportSheetType.Name = mvarSolutionFile.Name

                If mvarReportSheetType.ReportGroupTypes.Count > 0 Then
                    mvarReportGroupType = mvarReportSheetType.ReportGroupTypes(0)

                    If mvarReportGroupType.ReportPanelTypes.Count > 0 Then
                        mvarReportPanelType = mvarReportGroupType.ReportPanelTypes(0)
                        mvarReportPanelType.Name = mvarSolutionFile.Name
                        mvarReportPanelType.Caption = Me.Segmentation.Caption
                        mvarReportPanelType.Description = Me.Segmentation.Description
                        mvarReportPanelType.Definition = Me.Segmentation.Definition

                        ' The segmentation's caption, description and definition are already on
                        ' the panel type, so this single call stores the whole report with new
                        ' empty linked parameters.
                        mvarSolutionFile.SaveReportSheets(mvarReportSheetTypes, New LinkedParameters, String.Empty, False)

                        ' Index 0 at each level reads back the one sheet, group and panel written
                        ' just above.
                        mvarReportSheet = mvarSolutionFile.ReportSheets(0)
                        mvarReportGroup = mvarReportSheet.ReportGroups(0)
                        mvarReportPanel = mvarReportGroup.ReportPanels(0)

                        ' The key is copied only when the saved panel has a Panel object, linking
                        ' the segmentation to its stored report panel.
                        If Not mvarReportPanel.Panel Is Nothing Then
                            Me.Segmentation.PanelKey = mvarReportPanel.Panel.Key
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors in the report stage are only shown; the solution file saved earlier is kept.
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The progress bar works as a two-state indicator. For example, SetPanelProgress("Loading")
    ''' sets it to 50, while SetPanelProgress("Ready", False) or an empty text sets it to 0.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        Me.StatusLabel.Text = MyText

        If MySetProgressBar = True Then
            If Me.StatusLabel.Text <> "" Then
                Me.StatusProgressBar.Value = 50
            Else
                Me.StatusProgressBar.Value = 0
            End If
        Else
            Me.StatusProgressBar.Value = 0
        End If

        ' Refresh repaints at once, so the text shows while long synchronous work runs on the UI
        ' thread, as in OnRibbonTabSelected.
        Me.C1StatusBar1.Refresh()
    End Sub

    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus

        ' Placeholders are written first, so names from an earlier data source do not remain when
        ' there is no solution now.
        Me.txtServerName.Text = "(Server)"
        Me.txtDatabaseName.Text = "(Database)"
        Me.txtCubeName.Text = "(Cube)"
        Me.txtServerName.ToolTip = String.Empty
        Me.txtDatabaseName.ToolTip = String.Empty
        Me.txtCubeName.ToolTip = String.Empty

        ' The cube icon, image 32 of the 16-pixel list, is assigned only the first time.
        If Me.txtCubeName.SmallImage Is Nothing Then
            Me.txtCubeName.SmallImage = Me.ImageList16.Images(32)
        End If

        ' Server, database and cube captions come from the solution's connection, its database and
        ' the solution's own name.
        If Not Me.DataSource Is Nothing AndAlso Not Me.DataSource.Solution Is Nothing Then
            Me.txtServerName.Text = Me.DataSource.Solution.Connection.ServerName
            Me.txtDatabaseName.Text = Me.DataSource.Solution.Database.Name
            Me.txtCubeName.Text = Me.DataSource.Solution.Name
        End If

    End Sub

    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers

    End Sub

    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon

    End Sub

    ''' <summary>
    ''' The getter reads the main ClearView's schema, while the setter applies the value to this
    ''' window and its panels.
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return _ClearView.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            Dim mvarForm As SmartPanel
            Dim mvarType As Type

            Try
                ' The visual style is set first, then the ribbon, explorers, tree nodes, panel
                ' manager, properties grid and segmentation control are updated to the same
                ' schema.
                Me.VisualStyle = GetVisualStyle(MyValue)

                Me.InitialiseRibbon() 'Initialise the Ribbon
                Me.InitialiseExplorers()
                Me.InitialiseTreeNodes()
                Me.PanelManager.ColorSchema = MyValue 'This is a simple call to moving the status of the windows to the same as this form
                Me.PropertiesGrid.ColorSchema = MyValue
                Me.SegmentationControl.ColorSchema = MyValue

                ' Each panel component is treated as a SmartPanel and given the schema; its first
                ' child control may also need it.
                For Each mvarForm In Me.PanelManager.Components
                    mvarForm.ColorSchema = MyValue

                    If mvarForm.Controls.Count > 0 Then
                        ' The interface is looked up by name before the cast, so a first child
                        ' that does not implement IColorSchema is skipped instead of causing an
                        ' invalid cast.
                        mvarType = mvarForm.Controls(0).GetType.GetInterface(GetType(IColorSchema).ToString)

                        If Not mvarType Is Nothing AndAlso mvarType.IsInterface Then
                            CType(mvarForm.Controls(0), IColorSchema).ColorSchema = MyValue
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        End Set
    End Property

    '!!!!!!!PANELS
    Private Sub OnRBExplorerSegmentation(ByVal MySender As Object, ByVal e As EventArgs)
        ' Shows the segmentation control if it is hidden, then brings its dock window forward.
        If Not Me.SegmentationControl.Visible Then
            Me.SegmentationControl.Visible = True
        End If

        Me.DockManager1.SelectWindowType(Me.SegmentationControl)
    End Sub

    Private Sub RTBSegAnalysisNodeSize(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mvarSegTree As SegmentationControl

        ' Select Case True compares the sender by reference with the three size buttons; any other
        ' sender leaves the node size unchanged.
        If MySender Is Nothing Then Exit Sub
        mvarSegTree = Me.ActiveSegmentationControl
        If mvarSegTree Is Nothing Then Exit Sub

        Select Case True
            Case MySender Is Me.RTBSegAnalysisNodeSizeSmall
                mvarSegTree.NodeSize = SANodeSizeEnum.csSmall
            Case MySender Is Me.RTBSegAnalysisNodeSizeMedium
                mvarSegTree.NodeSize = SANodeSizeEnum.csMedium
            Case MySender Is Me.RTBSegAnalysisNodeSizeLarge
                mvarSegTree.NodeSize = SANodeSizeEnum.csLarge
        End Select

    End Sub

    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            ' The tooltip, tooltip flag, license and image lists all come from the main ClearView,
            ' so this window shares its resources rather than holding its own.
            Return _ClearView.C1SuperTooltip
        End Get
    End Property

    Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Return _ClearView.ShowToolTips
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum
        Get
            Return _ClearView.License
        End Get
    End Property

    Public ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements IImageList.ImageList32
        Get
            Return _ClearView.ImageList32
        End Get
    End Property

    Public ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements IImageList.ImageList16
        Get
            Return _ClearView.ImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements IImageList.ImageList24
        Get
            Return _ClearView.ImageList24
        End Get
    End Property

    Private Sub OnRibbonTabSelected(ByVal MySender As Object, ByVal e As EventArgs)
        ' While mvarFirstPass is set, tab changes made during setup are ignored, so the menus are
        ' not built early.
        If mvarFirstPass Then
            Exit Sub
        End If

        Select Case True
            ' The segmentation analysis home tab needs no work when selected.
            Case MySender Is Me.RibbonTabSAHomeTab

            Case MySender Is Me.RibbonTabSDHomeTab
                ' A wait cursor and a status message cover the menu build; "Ready" with False then
                ' resets the progress bar to 0.
                Me.Cursor = Cursors.WaitCursor
                Me.SetPanelProgress("Initialising Segementation menus...")
                Call Me.InitialiseSegmentationBaseHomeRibbon()
                Me.SetPanelProgress("Ready", False)
                Me.Cursor = Cursors.Default
        End Select

    End Sub

End Class
