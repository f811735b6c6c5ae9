Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Common.Connectors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Rows Axis Function "
#End Region
#Region " ColumnAxis Function "
#End Region
#Region " LocalRepository Set "
#End Region

    ''' <summary>
    ''' Returns Nothing when there is no current sheet or the sheet holds no pivot table.
    ''' </summary>
    Public ReadOnly Property PivotTable As Cydalio.Win.OLAP.PivotTable Implements Cydalio.Win.OLAP.IPivotTableEvents.PivotTable
        Get
            Dim Sheet As Cydalio.Win.OLAP.Source.CVReportSheet = Me.CurrentSheet
            If Sheet Is Nothing Then Return Nothing
            ' The sheet's table of that kind (005 CVReportSheet.PivotTable).
            Return Sheet.PivotTable
        End Get
    End Property
End Class
