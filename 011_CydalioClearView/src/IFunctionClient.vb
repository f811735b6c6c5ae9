Option Compare Binary
Option Explicit On
Option Strict On
Imports Cydalio.Connectors.Olap
''' <summary>
''' Exposes both function clients read-only. The implementer owns and creates them; callers only
''' use what it returns.
''' </summary>
Public Interface IFunctionClient
    ''' <summary>
    ''' Get PivotQueryFunctionClient
    ''' </summary>
    ReadOnly Property PivotQueryFunctionClient() As PivotQueryFunctionClient

    ''' <summary>
    ''' Get  DAXFunctionsClient
    ''' </summary>
    ReadOnly Property DAXFunctionsClient() As DAXFunctionsClient
End Interface
