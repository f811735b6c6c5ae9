' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Imports C1.Report
Imports C1.Win
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.CryptographyEx
Imports Cydalio.Common.Http
Imports Cydalio.Common.Utility
Imports Cydalio.Common.Win
Imports Cydalio.Common.Xml
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions.Controls.Win
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.DataSource
Imports Cydalio.Win.SQL
Imports System.Data.SqlClient



Partial Public Class SegmentationAnalysisReportBuilder
    Inherits C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, IDesignOlapReport, ISuperToolTip, ILocalization, IColorSchema, IImageList




    ''' <summary>
    ''' Wires a segmentation control into this ribbon form: the control's events drive the status
    ''' bar's progress text and fold or unfold the hosting panel's first collapsible group, and the
    ''' status bar shows the server, database and cube of the control's current cube. Ribbon
    ''' node-size buttons and run requests are forwarded to the control found by
    ''' GetSegmentationControl. When the segmentation snapshot changes, a copy of the control's data
    ''' is stored in mvarSAData. Tooltip, image list, licence and color-schema members read through
    ''' to m_C1SuperToolKit, and ResetLanguage reloads the visible captions from resources.
    ''' </summary>
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus

        StatusBarServer.Text = "(Server)"
        StatusBarDatabase.Text = "(Database)"
        StatusBarCube.Text = "(Cube)"
        StatusBarServer.ToolTipText = String.Empty
        StatusBarDatabase.ToolTipText = String.Empty
        StatusBarCube.ToolTipText = String.Empty

        ' The image is only assigned when none is set, so repeated calls keep whatever image is
        ' already there; the index 32 must exist in ImageList1 or the lookup throws.
        If StatusBarCube.Image Is Nothing Then
            StatusBarCube.Image = Me.ImageList1.Images(32)
        End If

        ' With no control or no cube, the "(Server)", "(Database)" and "(Cube)" placeholders set
        ' above stay visible; otherwise the names come from the cube, its Parent and its
        ' ParentServer.
        If Me.SegmentationControl IsNot Nothing Then
            If Me.SegmentationControl.Cube IsNot Nothing Then
                StatusBarServer.Text = Me.SegmentationControl.Cube.ParentServer.Name
                StatusBarDatabase.Text = Me.SegmentationControl.Cube.Parent.Name
                StatusBarCube.Text = Me.SegmentationControl.Cube.Name
            End If
        End If
    End Sub


    ''' <summary>
    ''' Both IStatusBar members have empty bodies, so calling them through the interface has no
    ''' effect.
    ''' </summary>
    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers

    End Sub
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon

    End Sub

    ''' <summary>
    ''' Handled in two passes: the first Select folds or unfolds the host panel, the second sets the
    ''' progress text, so one event can do both.
    ''' </summary>
    Public Sub OnSegmentationControlEvents(ByVal MySender As BIAnalysis.Segmentation.SegmentationControl,
                                           ByVal MyProperty As BIAnalysis.Segmentation.SegmentationEvents,
                                           ByRef MyData As Object) Implements BIAnalysis.Segmentation.ISegmentationControlEvents.OnSegmentationControlEvents

        Dim pnlQuery As SmartPanel
        Dim pnl As SmartPanel

        Select Case MyProperty
            Case BIAnalysis.Segmentation.SegmentationEvents.RefreshQueryBegin
                SetPanelProgress("Executing query...", True)
                If MySender.Parent IsNot Nothing Then
                    ' The type test is exact, so a panel derived from SmartPanel is not matched
                    ' and is left as it is.
                    If MySender.Parent.GetType Is GetType(SmartPanel) Then
                        pnlQuery = CType(MySender.Parent, SmartPanel)
                        ' Folds group 0 while the query runs, guarded by the count check so a
                        ' panel with no groups is skipped.
                        If pnlQuery.CollapsibleGroups.Count > 0 AndAlso Not pnlQuery.CollapsibleGroups(0).Collapsed Then
                            pnlQuery.CollapsibleGroups(0).Collapsed = True
                        End If
                    End If
                End If

            ' Finish, cancel, error and Filter_OK all unfold group 0 again; Filter_OK only does
            ' this and leaves the progress text unchanged.
            Case BIAnalysis.Segmentation.SegmentationEvents.RefreshQueryFinish, BIAnalysis.Segmentation.SegmentationEvents.RefreshQueryCancel, BIAnalysis.Segmentation.SegmentationEvents.RefreshQueryError, BIAnalysis.Segmentation.SegmentationEvents.Filter_OK
                If MySender.Parent IsNot Nothing Then
                    If MySender.Parent.GetType Is GetType(SmartPanel) Then
                        pnl = CType(MySender.Parent, SmartPanel)
                        If pnl.CollapsibleGroups.Count > 0 AndAlso pnl.CollapsibleGroups(0).Collapsed Then
                            pnl.CollapsibleGroups(0).Collapsed = False
                        End If
                    End If
                End If
        End Select

        ' Events with no case here, such as RefreshQueryBegin (already handled above) and
        ' Filter_OK, leave the progress text as it was.
        Select Case MyProperty
            Case BIAnalysis.Segmentation.SegmentationEvents.RefreshQueryFinish
                SetPanelProgress("Ready", False)

            ' Cancel keeps the busy flag on with "Cancelling query..."; only a later event that
            ' sets "Ready" clears it.
            Case BIAnalysis.Segmentation.SegmentationEvents.RefreshQueryCancel
                SetPanelProgress("Cancelling query...", True)

            Case BIAnalysis.Segmentation.SegmentationEvents.RefreshQueryError
                SetPanelProgress("Ready", False)

            Case BIAnalysis.Segmentation.SegmentationEvents.SASnapshot_Changing
                SetPanelProgress("Displaying data...", True)

            Case BIAnalysis.Segmentation.SegmentationEvents.SASnapshot_Changed
                SetPanelProgress("Ready", False)
                ' With one snapshot or none, mvarSAData keeps its earlier value; with two or more,
                ' a clone of the control's SAData is overlaid with the current snapshot and that
                ' copy replaces mvarSAData, leaving the control's own SAData unchanged.
                If MySender.SASnapshots.Count > 1 Then
                    Dim SnapShot = CType(MySender.SASnapshot, BIAnalysis.Segmentation.SASnapshot)
                    Dim SAData = CType(MySender.SAData.Clone(), BIAnalysis.Segmentation.SAData)
                    SAData.CopyFrom(SnapShot)
                    mvarSAData = SAData
                End If

            Case BIAnalysis.Segmentation.SegmentationEvents.PrepareQueryBegin
                SetPanelProgress("Preparing data...", True)

            Case BIAnalysis.Segmentation.SegmentationEvents.PrepareQueryFinish
                SetPanelProgress("Ready", False)

            Case BIAnalysis.Segmentation.SegmentationEvents.RunSegmentationBegin
                SetPanelProgress("Running Segmentation Analysis...", True)

            Case BIAnalysis.Segmentation.SegmentationEvents.RemoveTab
                SetPanelProgress("Removing Segmentation Analysis...", True)

            Case BIAnalysis.Segmentation.SegmentationEvents.RunSegmentationFinish
                SetPanelProgress("Ready", False)

            Case BIAnalysis.Segmentation.SegmentationEvents.RemoveTabFinish
                SetPanelProgress("Ready", False)

            Case BIAnalysis.Segmentation.SegmentationEvents.ResetSegmentationFinish
                SetPanelProgress("Ready", False)
        End Select
    End Sub




    ''' <summary>
    ''' Select Case True runs only the first true case, so while Me.Control is set nothing happens
    ''' even if a segmentation control exists; RunSegmentation is reached only when Control is
    ''' Nothing and GetSegmentationControl returns an object.
    ''' </summary>
    Public Sub OnRunSegmentation(ByRef MySegmentation As Olap.Data.Segmentation) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnRunSegmentation

        Select Case True
            Case Me.Control IsNot Nothing

            Case Me.GetSegmentationControl() IsNot Nothing
                CType(Me.GetSegmentationControl(), BIAnalysis.Segmentation.SegmentationControl).RunSegmentation(MySegmentation)
        End Select
    End Sub


    ''' <summary>
    ''' Reset requests are accepted but nothing is done with them.
    ''' </summary>
    Public Sub OnResetSegmentation(ByRef MySegmentation As Olap.Data.Segmentation) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnResetSegmentation

    End Sub

    ''' <summary>
    ''' Always returns Nothing, whatever the control holds.
    ''' </summary>
    Public ReadOnly Property SegmentationMeasure() As Olap.Data.PivotMeasure Implements BIAnalysis.Segmentation.ISegmentationControlEvents.SegmentationMeasure
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Shared handler for the three node-size buttons; the sender is matched by reference, so any
    ''' other sender, or a missing segmentation control, leaves NodeSize unchanged.
    ''' </summary>
    Private Sub RTBSegAnalysisNodeSize(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mySegmentation As BIAnalysis.Segmentation.SegmentationControl
        If MySender Is Nothing Then Exit Sub

        mySegmentation = CType(Me.GetSegmentationControl(), BIAnalysis.Segmentation.SegmentationControl)
        If mySegmentation Is Nothing Then Exit Sub

        Select Case True
            Case MySender Is xNodeSmall
                mySegmentation.NodeSize = BIAnalysis.Segmentation.SANodeSizeEnum.Small
            Case MySender Is xNodeNormal
                mySegmentation.NodeSize = BIAnalysis.Segmentation.SANodeSizeEnum.Normal
            Case MySender Is xNodeLarge
                mySegmentation.NodeSize = BIAnalysis.Segmentation.SANodeSizeEnum.Large
        End Select

    End Sub

    ''' <summary>
    ''' Returns the toolkit's tooltip component cast to the C1 type; a cast failure throws here.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1superToolTip
        Get
            Return CType(m_C1SuperToolKit.C1SuperTooltip1, C1.Win.C1SuperTooltip.C1SuperTooltip)
        End Get
    End Property

    ''' <summary>
    ''' The setter discards the value, so ShowToolTips always reports the toolkit's setting.
    ''' </summary>
    Public Property ShowToolTips As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Return m_C1SuperToolKit.ShowTooltips
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public ReadOnly Property License As LicenseEnum
        Get
            Return m_C1SuperToolKit.LicenseType
        End Get
    End Property

    Public ReadOnly Property ImageList32 As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList32
        Get
            Return m_C1SuperToolKit.ImageList32
        End Get
    End Property

    Public ReadOnly Property ImageList16 As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList16
        Get
            Return m_C1SuperToolKit.ImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24 As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList24
        Get
            Return m_C1SuperToolKit.ImageList24
        End Get
    End Property

    ''' <summary>
    ''' As with ShowToolTips, assignments are ignored and the getter reads the toolkit's
    ''' ColorSchemaEnum.
    ''' </summary>
    Public Property ColorSchema As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return m_C1SuperToolKit.ColorSchemaEnum
        End Get
        Set(MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        End Set
    End Property

    ''' <summary>
    ''' Auto-implemented and only stores the value; ResetLanguage below does not read it.
    ''' </summary>
    Public Property Languages As Cydalio.Common.Constants.LanguageEnum Implements Cydalio.Common.ILocalization.Languages
    ''' <summary>
    ''' Reloads every caption and tooltip from My.Resources; the three node-size items are
    ''' null-checked before use, while the other controls are assumed to exist.
    ''' </summary>
    Public Sub ResetLanguage() Implements Cydalio.Common.ILocalization.ResetLanguage
        StatusBarProgress.Text = My.Resources.String_2000000
        StatusBarProgress.ToolTipText = My.Resources.String_2000000
        C1StatusBar1Variance.ToolTipText = My.Resources.String_2000005
        c1statusbar1Levels.ToolTipText = My.Resources.String_2000006
        C1StatusBar1ShowLegends.ToolTipText = My.Resources.String_2000007
        C1StatusBar1DesignReport.Text = My.Resources.String_2000017
        RibbonGroupView.Text = My.Resources.String_2160030
        RibbonGroupNodeSize.Text = My.Resources.String_2160031
        RibbonGroupOptions.Text = My.Resources.String_2160032
        RibbonButtonRun.Text = My.Resources.String_2160033
        RibbonButtonReset.Text = My.Resources.String_2160034
        StatusBarMenu.ToolTipText = My.Resources.String_2000004
        If xNodeSmall IsNot Nothing Then
            xNodeSmall.Text = My.Resources.String_2160041
        End If
        If xNodeNormal IsNot Nothing Then
            xNodeNormal.Text = My.Resources.String_2160042
        End If
        If xNodeLarge IsNot Nothing Then
            xNodeLarge.Text = My.Resources.String_2160043
        End If

    End Sub

End Class
