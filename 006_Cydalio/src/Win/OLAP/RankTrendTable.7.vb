' Partial abstract grid, built on C1FlexGrid, that handles its sparkline-interface refresh in two
' fixed steps: style preparation, then column visibility. Subclasses inherit this refresh sequence
' as it is, because UpdateControl is not marked Overridable.
Option Explicit On
Option Strict On


Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon

Imports Cydalio.Win.Controls
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Reports
Imports Cydalio.Common
Imports Cydalio.Common.Utilities
Imports Cydalio.Solutions.QueryHelper
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Charting

Imports System.Windows.Forms

Imports System.Resources
Imports System.Xml

Imports Cydalio.Common.Serialization.XmlStreaming
Imports Cydalio.DBServer


Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Olap.Data.IPivotProperty
    Implements ISparklineInfo
    Implements Cydalio.Solutions.IQuery
    Implements Cydalio.Olap.Data.IPivotStyle
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Olap.Data.IOlapInfo
    Implements INewWindow
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.ISuperToolTip
    Implements IPivotTableStyle
    Implements Cydalio.Common.ILocalization



    ''' <summary>
    ''' The table styles are applied before the columns are shown or hidden, so the column
    ''' settings are the last ones applied.
    ''' </summary>
    Public Overloads Sub UpdateControl() Implements ISparklineInfo.UpdateControl
        ' Runs on every refresh without any condition or change check, so the style step repeats
        ' even when nothing has changed since the last call.
        PrepareTableStyles()
        ' Moving this above the style call would let that call run afterwards and have the final
        ' word.
        ShowHideColumns()
    End Sub
End Class
End Namespace
