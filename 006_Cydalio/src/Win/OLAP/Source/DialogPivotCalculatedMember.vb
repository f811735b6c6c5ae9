' Declares part of a ribbon-styled dialog form that keeps three separate cube object sources, one
' per field, and can receive each one's events.
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new source detaches any Handles-clause
    ''' handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Private WithEvents mvarDimensionSource As CubeObjectsSource
    Private WithEvents mvarMeasureSource As CubeObjectsSource
    Private WithEvents mvarNamedSetSource As CubeObjectsSource


End Class
End Namespace
