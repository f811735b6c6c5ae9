Imports Cydalio.Common.Data

Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' ISmartTable Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface ISmartTable

        ''' <summary>
        ''' DataTable's TableName
        ''' </summary>
        ''' <remarks></remarks>
        Property TableName() As String

        ''' <summary>
        ''' Gets SmartStaticRows collection 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property SmartRows As SmartRows


        ''' <summary>
        ''' Gets SmartColumns collection 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property SmartColumns As SmartColumns

        ''' <summary>
        ''' Gets StaticAxes collection 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property StaticAxes As StaticAxes

        ''' <summary>
        ''' Gets or sets tag
        ''' </summary>
        ''' <remarks></remarks>
        Property Tag() As Object

    End Interface

#End Region
End Namespace
