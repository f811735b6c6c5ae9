Namespace Olap.Data

#Region "Interfaces"
    ''' <summary>
    ''' ISmartColumn Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface ISmartColumn
        ''' <summary>
        ''' Colmun caption
        ''' </summary>
        ''' <remarks></remarks>
        Property ColumnName As String

        ''' <summary>
        ''' Holds the System.Type of the column values. The contract does not exclude Nothing.
        ''' </summary>
        Property DataType As Type

        ''' <summary>
        ''' Gets or sets tag
        ''' </summary>
        ''' <remarks></remarks>
        Property Tag() As Object

    End Interface

#End Region
End Namespace
