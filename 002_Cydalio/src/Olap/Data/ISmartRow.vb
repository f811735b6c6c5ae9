Namespace Olap.Data

#Region "Interfaces"
    ''' <summary>
    ''' ISmartRow Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface ISmartRow
        ''' <summary>
        ''' Owner table
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property SmartTable As SmartTable

        ''' <summary>
        ''' Gets or sets tag
        ''' </summary>
        ''' <remarks></remarks>
        Property Tag() As Object

        ''' <summary>
        ''' Gets or sets row values
        ''' </summary>
        ''' <remarks></remarks>
        Property ItemArray() As Object()

    End Interface

#End Region
End Namespace
