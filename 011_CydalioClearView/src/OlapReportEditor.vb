' Left out (README): an older MDX editor (PowerMDXEditor is the built one): nothing that builds creates it.
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Imports System

Imports Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements Cydalio.Common.ISuperToolTip
    Implements IStatusBar
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, meaning an explicit Dispose
        ' call, and not during finalization.
        If disposing Then
            ' The components field stays Nothing when the designer added nothing to the container,
            ' so this check avoids a null reference.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form's cleanup always runs last, whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets these tab pages' events be bound through Handles clauses.
    ''' </summary>
    Friend WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage

#End Region

    ''' <summary>
    ''' Like the other Boolean fields here, this starts as False until code assigns it.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarPivotData As Olap.Data.PivotData
    Private mvarParserBuilder As OlapParser.ParserBuilder
    Private mvarIsNew As Boolean
    Private mvarIsSave As Boolean
    Private mvarFirstPass As Boolean

    ''' <summary>
    ''' These reference fields start as Nothing until assigned.
    ''' </summary>
    Private mvarDataSource As Cydalio.Solutions.DataSource
    Private mvarPivotStyles As Olap.Data.PivotStyles
    Private mvarSolutionFile As Cydalio.Solutions.SolutionFile
    Private mvarPivotFunctionSource As Cydalio.Win.OLAP.PivotFunctionSource
    Private mvarCaller As IPowerPanel
    Private mvarDragItem As String
End Class
