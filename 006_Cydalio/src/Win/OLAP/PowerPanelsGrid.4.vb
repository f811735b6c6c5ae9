' Declares interface-driven operations for an abstract pivot grid built on C1FlexGrid: removing
' the grid from its owner and displaying a pivot measure with snapshot colours.
#Region "Imports"


Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Olap
Imports Cydalio.Win.Database

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Input


Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Segmentation
#End Region

Namespace Win.OLAP
Partial Public MustInherit Class PowerPanelsGrid
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Solutions.IQuery
    Implements Cydalio.Olap.Data.IPivotStyle
    Implements Cydalio.Common.IColorSchema
    Implements IRemoveFromOwner


#Region "Operations"

    ''' <summary>
    ''' Satisfies IRemoveFromOwner; calling it has no effect, because the body is empty and the
    ''' method is not Overridable.
    ''' </summary>
    Public Sub Remove() Implements IRemoveFromOwner.Remove

    End Sub

    ''' <summary>
    ''' The base body is empty, so neither argument is read or checked for Nothing here; any display
    ''' behaviour comes from a derived grid's override.
    ''' </summary>
    Public Overridable Sub DisplayGrid(ByVal MyPivotMeasure As PivotMeasure, ByVal MySnapshotSimpleColors As SnapshotSimpleColors)

    End Sub


#End Region

End Class
End Namespace
