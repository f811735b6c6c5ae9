' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.Win.Pivot
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Constants
Imports Cydalio.BI
Imports Cydalio.Win.Explorers
Imports Cydalio.BI.UI.Forms
Imports Cydalio.BIAnalysis
Imports Cydalio.Win
Imports Cydalio.EDG
Imports Cydalio.Win.SQL
Imports Cydalio.OlapServer
Imports Cydalio.Win.EDG
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.BIData
Imports Cydalio.Win.Chart
Imports Cydalio.Win.BIChart
Imports Cydalio.Exceptions
Imports Cydalio.EDG.NetWebServices
Imports Cydalio.Win.Toolbars
Imports Cydalio.Win.Explorers.TaskPanels
Imports Cydalio.ClearView.UI.Explorers
Imports Cydalio.ClearView.UI.DataField
Imports Cydalio.ClearView.Controls
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Pivot.Operations
Imports Cydalio.OlapServer.Olap

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList
#Region " Properties "

#Region " Windows "


#End Region

#Region " Ribbons "

#Region " Report Ribbon "


#End Region

#Region " DataField Ribbon "


#End Region

#Region " Cell Ribbon "


#End Region

#End Region

#End Region

#Region " Events "

#Region " Ribbons "

#Region " ReportRibon "


#End Region

#Region " DataFieldRibbon "


#End Region

#Region " CellRibbon "


#End Region

#End Region

#End Region

#Region " Methods "

#Region " Docklets "

    ''' <summary>
    ''' Clears the catalog, server and cube status fields and then fills them from the active
    ''' content's pivot table, but only when the active window is a PivotTableWindow. Any exception
    ''' is passed to Application.OnException rather than raised to the caller.
    ''' </summary>
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        ' set menus
        Try
            ' All three fields are reset before the active window is read. If the lookup below
            ' throws, they show NoneSelected instead of values left from an earlier window.
            TextBoxCatalog.Text = Constants.NoneSelected

            LabelServer.Text = Constants.NoneSelected

            TextBoxCube.Text = Constants.NoneSelected

            ' Matching on GetType compares exact runtime types, so a window whose type only
            ' derives from PivotTableWindow goes to Case Else.
            Select Case Me.ContentManager.ActiveContent.Window.GetType

                Case GetType(PivotTableWindow)
                    ' populate fields
                    TextBoxCatalog.Text = Me.ContentManager.ActiveContent.Window.PivotTable.Olap.Database

                    LabelServer.Text = Me.ContentManager.ActiveContent.Window.PivotTable.ServerName

                    TextBoxCube.Text = Me.ContentManager.ActiveContent.Window.PivotTable.Olap.Cube

                ' Every other window type leaves all three fields at NoneSelected.
                Case Else
                    TextBoxCatalog.Text = Constants.NoneSelected
                    LabelServer.Text = Constants.NoneSelected
                    TextBoxCube.Text = Constants.NoneSelected

            End Select
        Catch ex As Exception
            Application.OnException(ex)
        End Try
    End Sub

    Public Sub InitialiseExplorers()

    End Sub

#End Region

#Region " Toolbars "

#Region " Connection Toolbar "


#End Region

#Region " Pivot Health Toolbar "


#End Region

#Region " Ribbon Bar "


    ''' <summary>
    ''' ContentManager.ActiveContent and its Window are read without Nothing checks, so both must
    ''' exist before this is called. Duplicate is enabled only while that window has a
    ''' ReportBinding.
    ''' </summary>
    Public Sub InitialiseRibbon()
        ' set properties
        buttonDuplicate.Enabled = (ContentManager.ActiveContent.Window.ReportBinding IsNot Nothing)
    End Sub

#End Region

#Region " Design Toolbar "


#End Region

#End Region

    ''' <summary>
    ''' The tooltip, license, image list and ColorSchema getters all read from _C1ToolTip, so they
    ''' report that component's state rather than state kept on this form.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            Return Me._C1ToolTip.C1SuperTooltip
        End Get
    End Property

    Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            ' Reports whether tooltips are on by reading the Active flag of _C1ToolTip.
            Return Me._C1ToolTip.Active
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property


    Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum
        Get
            Return Me._C1ToolTip.License
        End Get
    End Property

    ''' <summary>
    ''' The setter pushes the schema out in a fixed order: the form theme, the status bar, a repaint
    ''' of the three ribbons, then the filter source, the three toolbars and the pivot table. An
    ''' exception part way through is handled by Application.OnException, so controls earlier in the
    ''' order keep the new schema and later ones keep the old.
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return Me._C1ToolTip.ColorSchema
        End Get
        Set(ByVal value As Cydalio.Common.Constants.ColorSchemaEnum)
            Try
                ' The form theme is set before the ribbons are refreshed, so their repaint picks
                ' up the new visual style.
                Me.VisualStyle = GetThemeFromColorSchema(value)

                Me.statusbarMain.ColorSchema = value

                Me.RibbonReport.Refresh()
                Me.RibbonDataField.Refresh()
                Me.RibbonCell.Refresh()

                Me.FilterSource.ColorSchema = value
                Me.toolbarConnection.ColorSchema = value
                Me.toolbarPivotHealth.ColorSchema = value
                Me.toolbarDesign.ColorSchema = value

                ' PivotTable is the only target here that is checked for Nothing, so setting the
                ' schema works whether or not a table is attached.
                If Me.PivotTable IsNot Nothing Then
                    Me.PivotTable.ColorSchema = value
                End If

            Catch ex As Exception
                Application.OnException(ex)
            End Try
        End Set
    End Property

#Region " Images "

    ''' <summary>
    ''' The 16, 24 and 32 pixel image lists are all served from _C1ToolTip, so callers share those
    ''' lists rather than receiving copies held by this form.
    ''' </summary>
    Public ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements IImageList.ImageList32
        Get

            Return Me._C1ToolTip.ImageList32

        End Get
    End Property

    Public ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements IImageList.ImageList16
        Get
            Return Me._C1ToolTip.ImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements IImageList.ImageList24
        Get

            Return Me._C1ToolTip.ImageList24
        End Get
    End Property

#End Region

#End Region

End Class
