Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' Pivot Exception interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotException
        ''' <summary>
        ''' Gets or sets Pivot Exception Name
        ''' </summary>
        ''' <remarks></remarks>
        Property Name() As String ' Get or set name of the Exceptions

        ''' <summary>
        ''' Gets or sets if Pivot Exception condition has to be checked
        ''' </summary>
        ''' <remarks></remarks>
        Property IsEnabled() As Boolean

        ''' <summary>
        ''' Gets or sets if Pivot Exception should exclude empty cell
        ''' </summary>
        ''' <remarks></remarks>
        Property ExcludeEmptyCells() As Boolean
        ''' <summary>
        ''' Gets or sets Pivot Exception BackColor 
        ''' </summary>
        ''' <remarks></remarks>
        Property BackColor() As Object
        ''' <summary>
        ''' Gets or sets Pivot Exception ForeColor 
        ''' </summary>
        ''' <remarks></remarks>
        Property ForeColor() As Object

        ''' <summary>
        ''' Gets or sets Pivot Exception Font 
        ''' </summary>
        ''' <remarks></remarks>
        Property Font() As Object

        ''' <summary>
        ''' Gets or Pivot Exception Value
        ''' </summary>
        ''' <remarks></remarks>
        Property Value() As Object

        ''' <summary>
        ''' Gets or sets Pivot Exception BackColor2 
        ''' </summary>
        ''' <remarks></remarks>
        Property BackColor2() As Object
        ''' <summary>
        ''' Gets or sets Pivot Exception ForeColor2 
        ''' </summary>
        ''' <remarks></remarks>
        Property ForeColor2() As Object

        ''' <summary>
        ''' Gets or sets Pivot Exception Font2 
        ''' </summary>
        ''' <remarks></remarks>
        Property Font2() As Object

        ''' <summary>
        ''' Gets or Pivot Exception Value2 
        ''' </summary>
        ''' <remarks></remarks>
        Property Value2() As Object

        ''' <summary>
        ''' Gets or sets condition connector  
        ''' </summary>
        ''' <remarks></remarks>
        Property Connector() As PivotExceptionConnector

        ''' <summary>
        ''' Gets ID of pivot Exception 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property ID() As String

        ''' <summary>
        ''' Gets or sets style 1 name of  Exception 
        ''' </summary>
        ''' <remarks></remarks>
        Property Style1() As String

        ''' <summary>
        ''' Gets or sets style 2 name of  Exception 
        ''' </summary>
        ''' <remarks></remarks>
        Property Style2() As String

        ''' <summary>
        ''' Holds the cells this exception collected. Value, Value2, the colors and the fonts are
        ''' all typed As Object, so the interface enforces no type and any object can be stored; the
        ''' implementation must convert it. Connector selects the comparison. PEC_None is 0, so an
        ''' unset connector reads as PEC_None. PEC_Top through PEC_BelowAverage take the implicit
        ''' values 10 to 15 after PEC_Outside (9).
        ''' </summary>
        ReadOnly Property ExceptionCells() As ExceptionCells

    End Interface


#End Region
End Namespace
