' Declares the display settings and query access of a pivot. Covered are its start row and column,
' its display mode, its PivotData and its ParserBuilder. Several options come in Rows, Columns and
' RowsColumns forms: showing empty values, showing distinct members and using Generate. Cross
' product is offered for rows and columns only, and server formatting and row indent are single
' flags.
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Common.ErrorInfo

Public Interface IQueryPivot

    Property StartRow As Integer
    Property StartColumn As Integer
    Property DisplayMode As PivotDisplayMode
    ReadOnly Property PivotData() As PivotData
    ReadOnly Property ParserBuilder() As ParserBuilder
    Property ShowEmptyValuesInRows() As Boolean
    Property ShowEmptyValuesInColumns() As Boolean
    Property ShowEmptyValuesInRowsColumns() As Boolean
    Property ShowDistinctMembersInRows() As Boolean
    Property ShowDistinctMembersInColumns() As Boolean
    Property ShowDistinctMembersInRowsColumns() As Boolean
    Property UseGenerateInRows() As Boolean
    Property UseGenerateInColumns() As Boolean
    Property UseGenerateInRowsColumns() As Boolean
    Property UseCrossProductInRows() As Boolean
    Property UseCrossProductInColumns() As Boolean
    Property UseServerFormatting() As Boolean
    Property ShowIndentInRows() As Boolean

    ''' <summary>
    ''' Here Query is typed IPivotCommand. The members after it repeat IQuery's type, usage mode,
    ''' command text and parameter members.
    ''' </summary>
    ReadOnly Property Query() As IPivotCommand
    ReadOnly Property QueryType As QueryTypeEnum
    Property QueryUsageMode As QueryUsageMode
    ReadOnly Property CommandText As String
    ReadOnly Property PivotParameters() As PivotParameters
    Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean
    Sub ExecuteParameters()

End Interface
