' Part of a ribbon form that holds three cube object sources declared WithEvents, so the class can
' handle their events through Handles clauses.
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls

Imports ICSharpCode.TextEditor
Imports ICSharpCode.TextEditor.Document

Namespace Win.OLAP.Source

    Partial Public Class FormNamedSet
        Inherits C1.Win.C1Ribbon.C1RibbonForm

        ''' <summary>
        ''' With WithEvents, assigning a new object to any of these fields moves its Handles
        ''' subscriptions to that object.
        ''' </summary>
        Private WithEvents mvarDimensionsSource As CubeObjectsSource
        Private WithEvents mvarMeasureSource As CubeObjectsSource
        Private WithEvents mvarNamedSetSource As CubeObjectsSource

    End Class

End Namespace
