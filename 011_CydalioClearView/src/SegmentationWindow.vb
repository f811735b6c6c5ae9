' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Security
Imports Cydalio.Common.Win
Imports Cydalio.Common.Windows


Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Exception
Imports Cydalio.Connectors.ConnectionsManagerOlap
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SearchGrid
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Connectors.ConnectionsManagerSQL
Imports Cydalio.Connectors
Imports PowerPanels.Repositories
Imports PowerPanels.Exceptions
Imports PowerPanels.Facades

Imports PowerPanels.Graphs
Imports System.Windows.Forms
Imports C1.C1Excel
Imports System.Drawing.Printing
Imports C1.Win.C1Command
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Solutions


Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls.Properties


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements IDesignOlapReport
    Implements IImageList
    Implements BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IColorSchema
    Implements Common.ISuperToolTip
    Implements ILocalization

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components in the designer container are disposed only when disposing is True,
        ' meaning the call came from Dispose and not from a finalizer; the Nothing check covers a
        ' form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base ribbon form is disposed on both paths, so its own resources are released
        ' whether or not components exists.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' None of these ribbon items is declared WithEvents, so any event wiring for them has to go
    ''' through AddHandler, not a Handles clause.
    ''' </summary>
    Private RSBSegSelectedMeasure As C1.Win.C1Ribbon.RibbonSplitButton
    ''' <summary>
    ''' Three type toggles named Simple, Contribution and Members; the same three names recur in the
    ''' view buttons and in both connect menus below.
    ''' </summary>
    Private RTBSegTypeSimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegTypeContribution As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegTypeMembers As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBSegViewSimulationSource As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewDefault As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewContribution As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewMembers As C1.Win.C1Ribbon.RibbonButton
    Private RTSegViewSelected As C1.Win.C1Ribbon.RibbonToolBar
    Private RLSegViewSegments As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' Ten toggle buttons suffixed A through J, each a separate field, so code that treats them as
    ''' a set must name all ten.
    ''' </summary>
    Private RTBSegViewSelectedA As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedB As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedC As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedD As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedE As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedF As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedG As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedH As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedI As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedJ As C1.Win.C1Ribbon.RibbonToggleButton

    ''' <summary>
    ''' Three node-size toggles: Small, Medium and Large.
    ''' </summary>
    Private RTBSegAnalysisNodeSizeSmall As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegAnalysisNodeSizeMedium As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegAnalysisNodeSizeLarge As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Numeric boxes for the node and member limits; the second is spelled
    ''' RBSegmentationmaxMembers, with a lowercase m, and code must use that exact name.
    ''' </summary>
    Private RBSegmentationMaxNodes As C1.Win.C1Ribbon.RibbonNumericBox
    Private RBSegmentationmaxMembers As C1.Win.C1Ribbon.RibbonNumericBox
    ''' <summary>
    ''' Each connect menu is declared with its own label and the same Default, Members and
    ''' Contribution buttons, so the two menus have matching item sets.
    ''' </summary>
    Private RMSegmentationConnectToSheets As C1.Win.C1Ribbon.RibbonMenu
    Private RibbonLabel30 As C1.Win.C1Ribbon.RibbonLabel
    Private RBSEGConnectToSheetsDefault As C1.Win.C1Ribbon.RibbonButton
    Private RBSEGConnectToSheetsMembers As C1.Win.C1Ribbon.RibbonButton
    Private RBSEGConnectToSheetsContribution As C1.Win.C1Ribbon.RibbonButton
    Private RMSegmentationConnectToDashboard As C1.Win.C1Ribbon.RibbonMenu
    Private RibbonLabel31 As C1.Win.C1Ribbon.RibbonLabel
    Private RBSEGConnectToDashboardDefault As C1.Win.C1Ribbon.RibbonButton
    Private RBSEGConnectToDashboardMembers As C1.Win.C1Ribbon.RibbonButton
    Private RBSEGConnectToDashboardContribution As C1.Win.C1Ribbon.RibbonButton


    ''' <summary>
    ''' Like any unassigned Boolean in Visual Basic, this flag starts False, and the object fields
    ''' below start as Nothing until they are assigned.
    ''' </summary>
    Private mvarFirstPass As Boolean
    Private mvarCube As Cube
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' Three fields share the DataRankAnalysis type, and only their names tell the row, measure and
    ''' filter instances apart.
    ''' </summary>
    Private mvarRowData As DataRankAnalysis
    Private mvarMeasureData As DataRankAnalysis
    Private mvarFilterData As DataRankAnalysis
    Private mvarDataSource As DataSource
    Private mvarSAData As SAData

    ''' <summary>
    ''' A second Boolean flag that starts False, separate from mvarFirstPass.
    ''' </summary>
    Private mvarIsShown As Boolean


    'Produce Graph Segments Explorer

    Private mvarCaller As IPowerPanel

End Class
