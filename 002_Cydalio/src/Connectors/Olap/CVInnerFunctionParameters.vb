' Holds CVInnerFunctionParameter items, adding nothing to the generic list it inherits.
Imports System.Collections.Generic
Imports Cydalio.Connectors.Olap

Namespace Connectors.Olap
Public Class CVInnerFunctionParameters
    Inherits List(Of CVInnerFunctionParameter)

End Class

End Namespace
