#Region " Imports "

Imports Cydalio.Common
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis.RankStability

#End Region

''' <summary>
''' Inherits the <see cref="C1DockingTabPage"/> class and represents a report sheet.
''' </summary>
Partial Public MustInherit Class CVReportSheet
    Inherits C1DockingTabPage
    Implements ILocalization
    Implements IColorSchema

    ''' <summary>
    ''' With WithEvents, reassigning this field moves any Handles-clause handlers to the new
    ''' panel.
    ''' </summary>
    Public WithEvents CurrentPanel As SmartPanel

    Public WithEvents SQLTable As SQLTable

    ''' <summary>
    ''' The PivotTable component.
    ''' </summary>
    Public WithEvents PivotTable As PivotTable

    Public WithEvents PivotGraph3D As PivotGraph3D

    ''' <summary>
    ''' The RankQuadrantGraph component.
    ''' </summary>
    Public WithEvents RankQuadrantGraph As RankQuadrantGraph

End Class

''' <summary>
''' Adds nothing to List(Of SmartPanel), so it keeps insertion order and accepts duplicates and
''' Nothing.
''' </summary>
Public Class CascadePanels
    Inherits List(Of SmartPanel)
End Class
