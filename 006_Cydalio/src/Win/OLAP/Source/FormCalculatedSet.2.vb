' Holds three cube-object sources for the calculated-set form, declared WithEvents so the form can
' handle their events through Handles clauses.
Option Explicit On
Option Strict On

Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema
    Implements Cydalio.Common.ISuperToolTip

#Region "Controls"
#End Region

#Region "Attributes"
    ''' <summary>
    ''' Assigning a new source to any of these fields moves its Handles bindings from the old object
    ''' to the new one.
    ''' </summary>
    Private WithEvents mvarDimensionsSource As CubeObjectsSource
    Private WithEvents mvarMeasureSource As CubeObjectsSource
    Private WithEvents mvarNamedSetSource As CubeObjectsSource

#End Region

#Region "Constructors"


#End Region

End Class
End Namespace
