Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports Cydalio.Common.Utility
Imports Cydalio.Common.Convertor
Imports Cydalio.Common.Constants
Imports Cydalio.DBServer.Utility
Imports Cydalio.Solutions.Query
Imports Cydalio.Olap.Constants
Imports Cydalio.Olap.EventArguments
Imports Cydalio.Olap.Server
Imports Cydalio.Olap.ObjectFinder
Imports Cydalio.Win.Visual.Controls
Imports Cydalio.Win.Visual.OlapConstants
Imports Cydalio.Win.Visual.EventArguments
Imports Cydalio.Win.Visual.Controls.Editors
Imports Cydalio.Solutions.Constants
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports System.Drawing

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

' Moved out of PivotTable.Properties.vb: SavePivotCommand was written against another design of
' the query (a PivotQuery with IsDesignMode, IsTreeView, ShowColumnFooter, ShowRowFooter,
' ShopSliceGenerator, GrandTotalCalculator and ShowEmptyCells, which Solutions.PivotQuery does
' not have); nothing calls it, so it stays out of the build (README).

    ''' <summary>
    ''' Copies only these seven display settings. Every other part of MyMdxQuery keeps its own
    ''' values.
    ''' </summary>
    Protected Overridable Sub SavePivotCommand(ByVal MyMdxQuery As Cydalio.Solutions.PivotQuery)
        ' With no PivotQuery the target is left untouched. MyMdxQuery is only dereferenced past
        ' this check, so it must not be Nothing once a PivotQuery exists.
        If PivotQuery Is Nothing Then
            Exit Sub
        End If

        MyMdxQuery.IsDesignMode = PivotQuery.IsDesignMode
        MyMdxQuery.IsTreeView = PivotQuery.IsTreeView
        MyMdxQuery.ShowColumnFooter = PivotQuery.ShowColumnFooter
        MyMdxQuery.ShowRowFooter = PivotQuery.ShowRowFooter
        MyMdxQuery.ShopSliceGenerator = PivotQuery.ShopSliceGenerator
        MyMdxQuery.GrandTotalCalculator = PivotQuery.GrandTotalCalculator
        MyMdxQuery.ShowEmptyCells = PivotQuery.ShowEmptyCells
    End Sub


' Moved out of PivotTable.Properties.vb: SortColor is written against another design of the class
' (names that exist nowhere in this program); nothing calls them, so they stay out of the build (README).

    Public ReadOnly Property SortColor() As System.Drawing.Brush
        Get
            Const MORE_BIT As Short = 2
            Const LESS_BIT As Short = 32
            Const A2Z_BIT As Short = 4
            Const Z2A_BIT As Short = 64

            ' SortFlag is matched as a whole value, not bit by bit. Only 2+4=6 and 2+64=66 give
            ' Tomato, and only 32+4=36 and 32+64=96 give Blue. Zero, or any other combination,
            ' falls through to the scheme colour.
            Select Case SortFlag
                Case (MORE_BIT + A2Z_BIT), (MORE_BIT + Z2A_BIT)
                    Return Brushes.Tomato
                Case (LESS_BIT + A2Z_BIT), (LESS_BIT + Z2A_BIT)
                    Return Brushes.Blue
                Case Else
                    ' With no sort marker set, the brush follows the scheme. Unlisted schemes get
                    ' Black, as Blue does.
                    Select Case ColorSchema
                        Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                            Return Brushes.Black
                        Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                            Return Brushes.DimGray
                        Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                            Return Brushes.White
                        Case Else
                            Return Brushes.Black
                    End Select
            End Select
        End Get
    End Property

' Moved out of PivotTable.Properties.vb: PivotCommand as first written picks a report, chart or pivot query through a QueryToolBar
' that exists nowhere in this program; PivotTable.Gaps.vb answers IQueryPivot.Query with the pivot's data (an IPivotCommand).
    ''' <summary>
    ''' Returns Nothing when there is no QueryToolBar or the mode is not Report, Chart or Pivot,
    ''' because the getter then ends without a Return.
    ''' </summary>
    Public ReadOnly Property PivotCommand() As Cydalio.Olap.Data.IPivotCommand Implements Cydalio.Solutions.IQueryPivot.Query
        Get
            Dim HasCommand As Boolean
            If QueryToolBar IsNot Nothing Then
                Select Case QueryToolBar.QueryUsageMode
                    Case Cydalio.Solutions.QueryUsageMode.Report
                        HasCommand = (Me.ReportQuery IsNot Nothing)
                        If HasCommand Then
                            Return ReportQuery
                        Else
                            Return Nothing
                        End If

                    Case Cydalio.Solutions.QueryUsageMode.Chart
                        HasCommand = (Me.ChartQuery IsNot Nothing)
                        If HasCommand Then
                            Return ChartQuery
                        Else
                            Return Nothing
                        End If

                    ' Pivot mode hands back PivotQuery as it is, so callers still get Nothing when
                    ' no pivot query exists.
                    Case Cydalio.Solutions.QueryUsageMode.Pivot
                        Return PivotQuery
                End Select
            End If
        End Get
    End Property

End Class
End Namespace
