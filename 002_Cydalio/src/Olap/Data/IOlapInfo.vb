Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IOlapInfo Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IOlapInfo

        ''' <summary>
        ''' Returns Olap information
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property OlapInfo() As String

    End Interface
#End Region
End Namespace
