Imports Cydalio.Common.ErrorInfo

Namespace Connectors.Olap
#Region "Interface"
    ''' <summary>
    ''' Server Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IServer
        Inherits IBaseObject

#Region "Methods"
        ''' <summary>
        ''' Connect to server
        ''' </summary>
        ''' <remarks></remarks>
        Sub Connect(ByRef MyErrorInfo As ApplicationError)
        ''' <summary>
        ''' Connect to server
        ''' </summary>
        ''' <remarks></remarks>
        Sub Connect(ByVal MyConnectionString As String, ByRef MyErrorInfo As ApplicationError)
        ''' <summary>
        ''' Disconnect from server
        ''' </summary>
        ''' <remarks></remarks>
        Sub Disconnect(Optional ByVal MyClear As Boolean = False)
#End Region

    End Interface

#End Region
End Namespace
