' Declares the segmentation ribbon form's designer-managed ribbon and panel controls, its Dispose
' override, and the private state the form keeps. That state is an OLAP cube, a parser builder,
' two event-raising report sources, three rank-analysis holders, a data source, segmentation data,
' an event-raising segmentation control and the calling panel. The fields declared WithEvents let
' Handles clauses in other parts of this partial class receive their events.
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls

Imports Cydalio.Common
Imports Cydalio.Common.Constants

Imports Cydalio.Capital
Imports Cydalio.Capital.Constants

Imports Cydalio.ClearView.Utilities


Imports Cydalio.OlapParser

Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Solutions


Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap.Datastructures

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PowerSegmentation
    Inherits C1RibbonForm
    Implements ISegmentationControlEvents
    Implements ISuperToolTip
    Implements IDesignOlapReport
    Implements IStatusBar
    Implements ILocalization
    Implements ILicense
    Implements IImageList
    Implements IColorSchema

#Region "1. Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, not during
        ' finalization, and only if a container was ever created.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed after the components container so that the controls it holds
        ' are released before the form's own handles.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in this partial class react to ribbon button
    ''' clicks.
    ''' </summary>
    Friend WithEvents MenuClearFilterData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuClearRowFunctions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuClearColumnFunctions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuExecute As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents SPTable As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderSegAnalysis As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents SBSeperator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RGSettings As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGMeasureGroup As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCBMeasureGroup As C1.Win.C1Ribbon.RibbonComboBox
#End Region
    ''' <summary>
    ''' These Boolean fields start as False until code assigns them.
    ''' </summary>
    Dim mvarFirstPass As Boolean

    Dim mvarCube As Cube
    Dim mvarDialogOk As Boolean

    Dim mvarParserBuilder As ParserBuilder



    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new report detaches handlers from the old
    ''' object and attaches them to the new one.
    ''' </summary>
    Private WithEvents mvarMeasureSource As DimOlapReport
    Private WithEvents mvarNamedSetSource As DimOlapReport
    Private mvarRowData As DataRankAnalysis
    Private mvarMeasureData As DataRankAnalysis
    Private mvarFilterData As DataRankAnalysis

    Private mvarDataSource As DataSource

    Private mvarSAData As SAData

    ''' <summary>
    ''' Events from the segmentation control reach Handles methods of this form through this
    ''' WithEvents field.
    ''' </summary>
    Private WithEvents mvarSegmentationControl As SegmentationControl
    Private mvarCaller As IPowerPanel
    Friend WithEvents RMSegmentationAnalysisNodeSize As RibbonMenu
    ''' <summary>
    ''' Grouping the three size buttons in a toggle group lets at most one of them be pressed at a
    ''' time.
    ''' </summary>
    Friend WithEvents RTGSegAnalysisNodeSize As RibbonToggleGroup
    Friend WithEvents RTBSegAnalysisNodeSizeSmall As RibbonToggleButton
    Friend WithEvents RTBSegAnalysisNodeSizeMedium As RibbonToggleButton
    Friend WithEvents RTBSegAnalysisNodeSizeLarge As RibbonToggleButton
    Friend WithEvents RNBSegmentationMaxNodes As RibbonNumericBox
    Friend WithEvents RNBSegmentationmaxMembers As RibbonNumericBox

End Class
