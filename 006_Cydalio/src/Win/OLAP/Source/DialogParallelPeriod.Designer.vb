Imports System.ComponentModel
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Common.IColorSchema

#Region "My Code"
#Region " Component Definitions "
#Region "Elements Definitions"
    Friend WithEvents LabelAddFilter As InputButton
    Friend WithEvents LabelRemoveFilter As InputButton
    Friend WithEvents LabelClearAllFilters As InputButton

    Friend WithEvents InputGroupHeader3 As InputGroupHeader
    Friend WithEvents txtAggregateName As InputTextBox

    Private WithEvents C1FlexMemberFilter As C1FlexGrid
#End Region
#End Region

#End Region
End Class
End Namespace
