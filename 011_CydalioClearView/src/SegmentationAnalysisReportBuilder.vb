' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP
Imports Cydalio.Helpers
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports System.ComponentModel
Imports Lormetro.Client.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SegmentationAnalysisReportBuilder
    Inherits C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements IDesignOlapReport
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private mvarFirstPass As Boolean
    Private mvarDialogOk As Boolean

    Private mvarParserBuilder As Cydalio.OlapParser.ParserBuilder

    ''' <summary>
    ''' Declared WithEvents, so the class can bind handlers to these report sources' events with
    ''' Handles clauses; assigning a new object to a field moves those bindings from the old object
    ''' to the new one.
    ''' </summary>
    Private WithEvents mvarDimensionsSource As DimOlapReport
    Private WithEvents mvarMeasureSource As DimOlapReport
    Private WithEvents mvarNamedSetSource As DimOlapReport

    Private mvarDataSource As Cydalio.Solutions.DataSource


    ''' <summary>
    ''' WithEvents lets the form handle the segmentation control's events through Handles clauses;
    ''' setting the field to Nothing detaches those handlers.
    ''' </summary>
    Private WithEvents mvarSegmentationControl As BIAnalysis.Segmentation.SegmentationControl
    Private mvarCaller As IPowerPanel
    ''' <summary>
    ''' The ribbon items for node size and limits are WithEvents fields, so their click or
    ''' value-change events can be wired with Handles; assigning a new instance rebinds them.
    ''' </summary>
    Private WithEvents RMSegmentationAnalysisNodeSize As C1.Win.C1Ribbon.RibbonMenu
    Private WithEvents RTGSegAnalysisNodeSize As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBSegAnalysisNodeSizeSmall As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBSegAnalysisNodeSizeMedium As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBSegAnalysisNodeSizeLarge As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RNBSegmentationMaxNodes As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBSegmentationmaxMembers As C1.Win.C1Ribbon.RibbonNumericBox

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call (disposing True),
        ' because on the finalizer path they must not be touched. The Nothing check covers a form
        ' whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths, so the base form always frees its own handles and resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
