Imports Tinn

Imports Cydalio
Imports Cydalio.Common.Data
Imports Cydalio.SQL
Imports Cydalio.SQL.Common

Imports Cydalio.Win.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Analysis.Data
Imports Cydalio.Win.Controls
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connection

Imports PowerPanels.Repositories

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports Microsoft.Win32
Imports System.IO.Compression
Imports System.ComponentModel

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents


    ''' <summary>
    ''' The control is checked before the table. CType throws if the active object does not
    ''' implement IPivotTableStyle.
    ''' </summary>
    Public ReadOnly Property IPivotTableStyle() As Cydalio.Win.OLAP.IPivotTableStyle
        Get
            If Me.ActivePivotTableControl IsNot Nothing Then
                Return CType(Me.ActivePivotTableControl, Cydalio.Win.OLAP.IPivotTableStyle)
            ElseIf Me.PivotTable IsNot Nothing Then
                Return CType(Me.PivotTable, Cydalio.Win.OLAP.IPivotTableStyle)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Returns Nothing until a style has been picked or when no pivot is active. It reads the style
    ''' through the label's Tag.
    ''' </summary>
    Public ReadOnly Property SelectedStyle() As C1.Win.C1FlexGrid.CellStyle
        Get
            Dim pvObj As Cydalio.Win.OLAP.IPivotTableStyle
            Dim oStyle As C1.Win.C1FlexGrid.CellStyle
            Dim bPivotTable As Boolean

            If Me.lblPivotStyle.Tag Is Nothing Then
                Return Nothing
            End If

            pvObj = Me.IPivotTableStyle
            bPivotTable = pvObj IsNot Nothing

            If bPivotTable Then
                oStyle = pvObj.GetSelectedStyle(Me.lblPivotStyle.Tag)

                Return oStyle
            Else
                Return Nothing

            End If
        End Get
    End Property

End Class
