' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports Cydalio.Solutions
Imports Cydalio.Common

Imports Cydalio.Olap.Data

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Connectors.Olap

Imports C1.Win.C1Ribbon

Imports System.ComponentModel

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Cydalio.Win.OLAP.IPivotTableEvents, IDesignOlapReport, Cydalio.Common.ISuperToolTip, Cydalio.Solutions.IQueryHistory, Cydalio.Common.IColorSchema, Cydalio.Common.IImageList

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call; on the finalizer path,
        ' disposing is False and components is left alone.
        If disposing Then
            ' The components container can be Nothing when the form holds no designer components,
            ' so it is checked before use.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form's Dispose runs in every case, whatever the value of disposing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    Friend WithEvents CPHeaderRow As Cydalio.Win.Controls.CPHeader
    ''' <summary>
    ''' Because these headers are declared WithEvents, Handles clauses on this form stay bound to
    ''' whichever CPHeader instance is currently assigned.
    ''' </summary>
    Friend WithEvents CPHeaderColumn As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHeaderFilter As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHeaderRowFunctions As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHeaderColumnFunctions As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CpHeader3 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CpHeader4 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CpHeader5 As Cydalio.Win.Controls.CPHeader

#Region " Class Variables "

    Private mvarCube As Cube

    Private mvarDialogOk As Boolean

    Private mvarParserBuilder As Cydalio.OlapParser.ParserBuilder

    ''' <summary>
    ''' Assigning a new DimOlapReport to any of these three WithEvents fields detaches
    ''' Handles-clause handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Private WithEvents mvarDimensionsSource As DimOlapReport
    Private WithEvents mvarMeasureSource As DimOlapReport
    Private WithEvents mvarNamedSetSource As DimOlapReport

    Private mvarRowData As DataOlapReport
    Private mvarColumnData As DataOlapReport
    Private mvarFilterData As DataOlapReport

    ''' <summary>
    ''' These three fields mirror the row, column and filter data fields above as a second, separate
    ''' set of the same type.
    ''' </summary>
    Private mvarRowData_Subcube As DataOlapReport
    Private mvarColumnData_Subcube As DataOlapReport
    Private mvarFilterData_Subcube As DataOlapReport

    Private mvarRowFunctionOlapReport As FunctionOlapReport
    Private mvarColumnFunctionOlapReport As FunctionOlapReport

    Private mvarDataSource As Cydalio.Solutions.DataSource
    ''' <summary>
    ''' Replacing this PivotTable instance moves the form's IPivotTableEvents-related Handles
    ''' handlers to the new object.
    ''' </summary>
    Private WithEvents mvarPivotTable As Cydalio.Win.OLAP.PivotTable
    Private mvarPivotQuery As Cydalio.Solutions.PivotQuery

#End Region

#Region " Private variables "

    Private mvarIsShown As Boolean

    Private mvarCaller As IPowerPanel

    ''' <summary>
    ''' These ribbon fields lack WithEvents, so their events can be handled only through AddHandler,
    ''' not Handles clauses.
    ''' </summary>
    Friend RLPivotOptionsEmptyValues As RibbonLabel
    ''' <summary>
    ''' Each option has a Row toggle and a Column toggle.
    ''' </summary>
    Friend MenuEmptyValuesRow As RibbonToggleButton
    Friend MenuEmptyValuesColumn As RibbonToggleButton

    Friend RLPivotOptionsDistinctMembers As RibbonLabel
    Friend MenuDistinctRows As RibbonToggleButton
    Friend MenuDistinctColumns As RibbonToggleButton

    Friend RLPivotOptionsUseGenerate As RibbonLabel
    Friend MenuGenerateRows As RibbonToggleButton
    Friend MenuGenerateColumns As RibbonToggleButton

    Friend RLPivotOptionsFormatting As RibbonLabel

    Friend MenuShowServerFormatting As RibbonToggleButton

    Private mvarPivotHistories As PivotHistories

#End Region

End Class
