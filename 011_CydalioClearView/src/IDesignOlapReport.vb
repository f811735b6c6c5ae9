Option Compare Binary
Option Explicit On
Option Strict On
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
''' <summary>
''' Contract a designer uses to read and change the report it edits. UpdateData records nothing
''' unless Myrecord is True. GetParserFunction with no name passes an empty string. The Edit
''' methods return an object, so callers should keep the returned value rather than assume the
''' argument was changed in place.
''' </summary>
Public Interface IDesignOlapReport

    ''' <summary>
    ''' Update Data
    ''' </summary>
    ''' <remarks></remarks>
    Sub UpdateData(Optional ByVal Myrecord As Boolean = False)

    ''' <summary>
    ''' Get ParserFunction
    ''' </summary>
    ''' <param name="MyFunctionName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As ParserFunction


    ''' <summary>
    ''' Edit ParserFunction
    '''  </summary>
    ''' <param name="MyParserFunction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function EditParserFunction(ByVal MyParserFunction As ParserFunction) As ParserFunction


    ''' <summary>
    ''' Get ParserBuilder
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetParserBuilder() As ParserBuilder


    ''' <summary>
    ''' Edit ParserBuilder
    ''' </summary>
    ''' <param name="MyParserFunction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function EditParserBuilder(ByVal MyParserFunction As ParserBuilder) As ParserBuilder

    ''' <summary>
    ''' Get sender of action
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Caller() As IPowerPanel

    ''' <summary>
    ''' Set Cube Pivot Table
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Cube() As Cube

End Interface
