Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IDAX Command Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IDAXCommand
        ''' <summary>
        ''' DAX Command
        ''' </summary>
        ''' <remarks></remarks>
        Property DAXCommand As String
    End Interface
#End Region
End Namespace
