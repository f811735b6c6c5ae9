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
End Class
End Namespace
