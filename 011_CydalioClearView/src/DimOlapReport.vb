' Adds a private IPowerPanel reference to DimOlapReport, a CubeObjectsSource subclass; Option
' Strict Off permits late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On

Imports Cydalio.Logging
Imports ppln = PowerPanels.PowerPanelsNames
Imports Cydalio.Win.OLAP.Documents
Imports Cydalio.Connectors.Olap

Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap.Constants.DefaultValue
Imports PowerPanels
Imports Cydalio.CustomException
Imports Cydalio.Common

Partial Public Class DimOlapReport
    Inherits CubeObjectsSource

    ''' <summary>
    ''' Holds an IPowerPanel reference; it stays Nothing until some code assigns it.
    ''' </summary>
    Private mvarCaller As IPowerPanel


End Class
