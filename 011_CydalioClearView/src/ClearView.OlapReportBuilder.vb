' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
#Region " Imports "

Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports C1.C1Report

Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Reflection
Imports System.Xml
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Xml.Serialization

Imports Cydalio.Common
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Cube
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports Cydalio.Solutions.SSO
Imports Cydalio.Solutions.Accounting

Imports PowerPanels.Repositories


#End Region

#Region " End Of File "

' *************************************************************************************
' Module Name   : ClearView.OlapReportBuilder.vb
' Custom Code   : *
' *************************************************************************************

#End Region

Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Common.ISuperToolTip, Cydalio.Solutions.IQueryHistory, Cydalio.Common.IColorSchema, Cydalio.Common.IImageList
    Implements IDesignOlapReport


#Region " C1 Grid Events "

#End Region

#Region " Methods "

#Region " Status Bar Functions "

    ''' <summary>
    ''' Shows which cube the open pivot report uses: each status label is first reset to a
    ''' placeholder with an empty tooltip, and is then filled with the server, database and cube
    ''' names of PivotTableReport.Cube. If there is no report or no cube, the method returns early
    ''' and the placeholders stay. The cube label gets image 32 of imgMain16 only when it has no
    ''' image yet, so an image set elsewhere is kept. The rest of the class passes the tooltip
    ''' control, image lists, license and colour schema through to the ribbon and to
    ''' MainApplication. It also builds the pivot-options ribbon gallery once and sends every option
    ''' click to OnPivotOptions.
    ''' </summary>
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        Me.rlblStatusServer.Text = "(Server)"
        Me.rlblStatusDatabase.Text = "(Database)"
        Me.rlblStatusCube.Text = "(Cube)"

        Me.rlblStatusServer.ToolTip = String.Empty
        Me.rlblStatusDatabase.ToolTip = String.Empty
        Me.rlblStatusCube.ToolTip = String.Empty

        If Me.rlblStatusCube.SmallImage Is Nothing Then
            Me.rlblStatusCube.SmallImage = Me.imgMain16.Images(32)
        End If

        If Me.PivotTableReport Is Nothing Then
            Return
        End If
        If Me.PivotTableReport.Cube Is Nothing Then
            Return
        End If

        Me.rlblStatusServer.Text = Me.PivotTableReport.Cube.Server.ServerName
        Me.rlblStatusDatabase.Text = Me.PivotTableReport.Cube.Database.Name
        Me.rlblStatusCube.Text = Me.PivotTableReport.Cube.Name
    End Sub


    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers
    End Sub


#Region " Methods Docking "


#End Region

#Region " Methods Initialize "

    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
    End Sub

    ''' <summary>
    ''' Hands out the form's own C1SuperTooltipMain instance, so callers attach tips to the same
    ''' tooltip component the form uses.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            Return Me.C1SuperTooltipMain
        End Get
    End Property

    ''' <summary>
    ''' The getter reads MainApplication.ShowToolTips each time, so the value follows the main
    ''' application and this form keeps no copy of its own.
    ''' </summary>
    Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Return Me.MainApplication.ShowToolTips
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Read straight from MainApplication on every access. This property belongs to none of the
    ''' listed interfaces.
    ''' </summary>
    Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum
        Get
            Return Me.MainApplication.License
        End Get
    End Property

    ''' <summary>
    ''' Like ShowToolTips, the getter reads the schema from MainApplication each time it is
    ''' accessed.
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return Me.MainApplication.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        End Set
    End Property

    Public ReadOnly Property ImageList32() As ImageList Implements Cydalio.Common.IImageList.ImageList32
        Get
            Return Me.imgMain32
        End Get
    End Property

    ''' <summary>
    ''' SetStatusBarMenus reads index 32 from this list, so imgMain16 must hold at least 33 images;
    ''' otherwise the ImageList indexer throws.
    ''' </summary>
    Public ReadOnly Property ImageList16() As ImageList Implements Cydalio.Common.IImageList.ImageList16
        Get
            Return Me.imgMain16
        End Get
    End Property

    ''' <summary>
    ''' The 16, 24 and 32 pixel lists are separate form fields, so each size is looked up by its own
    ''' index.
    ''' </summary>
    Public ReadOnly Property ImageList24() As ImageList Implements Cydalio.Common.IImageList.ImageList24
        Get
            Return Me.imgMain24
        End Get
    End Property

    ''' <summary>
    ''' Builds the pivot-options gallery in code: four section labels, each followed by its toggle
    ''' buttons, for empty values, distinct members, the Generate function and server formatting.
    ''' The method is safe to call again because of the guard below.
    ''' </summary>
    Private Sub PreparePivotOptionsMenus()
        ' A gallery that already has items has been built before, so returning here stops a second
        ' call from adding duplicate items and attaching the click handlers twice.
        If RibbonGalleryGroupPivotOptions.Items.Count > 0 Then
            Return
        End If

        ' Fresh label and toggle instances are assigned to the form fields before they are added,
        ' so the fields and the gallery items refer to the same objects.
        RLPivotOptionsEmptyValues = New C1.Win.C1Ribbon.RibbonLabel()
        MenuEmptyValuesRow = New C1.Win.C1Ribbon.RibbonToggleButton()
        MenuEmptyValuesColumn = New C1.Win.C1Ribbon.RibbonToggleButton()
        RLPivotOptionsDistinctMembers = New C1.Win.C1Ribbon.RibbonLabel()
        MenuDistinctRows = New C1.Win.C1Ribbon.RibbonToggleButton()
        MenuDistinctColumns = New C1.Win.C1Ribbon.RibbonToggleButton()
        RLPivotOptionsUseGenerate = New C1.Win.C1Ribbon.RibbonLabel()
        MenuGenerateRows = New C1.Win.C1Ribbon.RibbonToggleButton()
        MenuGenerateColumns = New C1.Win.C1Ribbon.RibbonToggleButton()
        RLPivotOptionsFormatting = New C1.Win.C1Ribbon.RibbonLabel()
        MenuShowServerFormatting = New C1.Win.C1Ribbon.RibbonToggleButton()

        ' The order of Add calls sets the display order. Each label comes first, followed by its
        ' Rows/Columns toggles, and Formatting has a single toggle.
        RibbonGalleryGroupPivotOptions.Items.Add(Me.RLPivotOptionsEmptyValues)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.MenuEmptyValuesRow)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.MenuEmptyValuesColumn)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.RLPivotOptionsDistinctMembers)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.MenuDistinctRows)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.MenuDistinctColumns)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.RLPivotOptionsUseGenerate)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.MenuGenerateRows)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.MenuGenerateColumns)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.RLPivotOptionsFormatting)
        RibbonGalleryGroupPivotOptions.Items.Add(Me.MenuShowServerFormatting)

        ' These Name values identify the items. The English Text set beside them is only interim,
        ' because the LIT_ assignments below replace every caption.
        RLPivotOptionsEmptyValues.Name = "RLPivotOptionsEmptyValues"
        RLPivotOptionsEmptyValues.Text = "Empty Values"
        MenuEmptyValuesRow.Name = "RTBEmpyValuesRow"
        MenuEmptyValuesRow.Text = "Show items with no data on Rows"
        MenuEmptyValuesColumn.Name = "RTBEmpyValuesColumns"
        MenuEmptyValuesColumn.Text = "Show items with no data on Columns"

        RLPivotOptionsDistinctMembers.Name = "RLPivotOptionsDistinctMembers"
        RLPivotOptionsDistinctMembers.Text = "Distinct members"
        MenuDistinctRows.Name = "RTBDistinctmembersRows"
        MenuDistinctRows.Text = "Show distinct members in Rows"
        MenuDistinctColumns.Name = "RTBDistinctmembersColumns"
        MenuDistinctColumns.Text = "Show distinct members in Columns"

        RLPivotOptionsUseGenerate.Name = "RLPivotOptionsUseGenerate"
        RLPivotOptionsUseGenerate.Text = "Use Generate function"
        MenuGenerateRows.Name = "RTBUseGenerateOnRows"
        MenuGenerateRows.Text = "Use Generate on Rows"
        MenuGenerateColumns.Name = "RTBUseGenerateOnColumns"
        MenuGenerateColumns.Text = "Use Generate on Columns"

        RLPivotOptionsFormatting.Name = "RLPivotOptionsFormatting"
        RLPivotOptionsFormatting.Text = "Formatting"
        MenuShowServerFormatting.Name = "RTBUseServerFormatting"
        MenuShowServerFormatting.Text = "Use server defined formatting for data cells"

        ' The final captions come from the LIT_ values, so changing the wording there is what
        ' changes the displayed text.
        RLPivotOptionsEmptyValues.Text = LIT_RLPivotOptionsEmptyValues
        MenuEmptyValuesRow.Text = LIT_RTBEmpyValuesRow
        MenuEmptyValuesColumn.Text = LIT_RTBEmpyValuesColumns
        RLPivotOptionsDistinctMembers.Text = LIT_RLPivotOptionsDistinctMembers
        MenuDistinctRows.Text = LIT_RTBDistinctmembersRows
        MenuDistinctColumns.Text = LIT_RTBDistinctmembersColumns
        RLPivotOptionsUseGenerate.Text = LIT_RLPivotOptionsUseGenerate
        MenuGenerateRows.Text = LIT_RTBUseGenerateOnRows
        MenuGenerateColumns.Text = LIT_RTBUseGenerateOnColumns
        RLPivotOptionsFormatting.Text = LIT_RLPivotOptionsFormatting
        MenuShowServerFormatting.Text = LIT_RTBUseServerFormatting

        ' All seven toggles share OnPivotOptions, which receives the clicked toggle as its sender
        ' argument.
        AddHandler MenuEmptyValuesRow.Click, AddressOf OnPivotOptions
        AddHandler MenuEmptyValuesColumn.Click, AddressOf OnPivotOptions

        AddHandler MenuDistinctRows.Click, AddressOf OnPivotOptions
        AddHandler MenuDistinctColumns.Click, AddressOf OnPivotOptions

        AddHandler MenuGenerateRows.Click, AddressOf OnPivotOptions
        AddHandler MenuGenerateColumns.Click, AddressOf OnPivotOptions

        AddHandler MenuShowServerFormatting.Click, AddressOf OnPivotOptions

        ' The main Reports toolstrip item is routed to the same handler. Because this line is past
        ' the guard, it is only attached on a run that builds the gallery.
        AddHandler ToolStripMainReportsPivotTable.Click, AddressOf OnPivotOptions

        ' Indexes 40 to 43 of imgMain32 give the four option groups their images in the same order
        ' as the sections above, so imgMain32 must hold at least 44 images.
        RibbonGalleryGroupPivotShowHideEmpty.Image = Me.imgMain32.Images(40)
        RibbonGalleryGroupPivotShowHideDistinctMembers.Image = Me.imgMain32.Images(41)
        RibbonGalleryGroupPivotShowHideGenerate.Image = Me.imgMain32.Images(42)
        RibbonGalleryGroupPivotOptionsServerFormatting.Image = Me.imgMain32.Images(43)
    End Sub


#End Region

#End Region

#End Region

End Class
