' Holds timing figures for the parse, execution, prepare and display stages of a query. Each
' figure is a settable Double, and there is a ResetStatistics method.
Imports Cydalio.Common.Strings

Public Interface IQueryStatistics

    '*****************************************************************
    '' MDXQuery Properties
    '*****************************************************************

    Property ParseTime() As Double
    Property ExecutionTime() As Double
    Property PrepareTime() As Double
    Property DisplayTime() As Double

    '*****************************************************************
    '' MDXQuery Methods
    '*****************************************************************

    Sub ResetStatistics()

End Interface
