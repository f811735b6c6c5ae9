Partial Public Class StartPage
    Inherits ScrollableControl

#Region "Color Schemae Methods"
#Region "Node Creation"

    ''' <summary>
    ''' Because MyData is ByRef, a handler can replace it and the raiser then sees the new
    ''' object.
    ''' </summary>
    Public Delegate Sub PropertyChangeHandler(ByVal MySender As Object, ByVal MyProperty As PropertyEnum, ByRef MyData As Object)

    Public Enum PropertyEnum
        ItemDropped
    End Enum

#End Region
#End Region

#Region "Events"
    Public Delegate Sub SuperNodeClickEventHandler(ByVal MySender As Object, ByVal e As NodeClickEventArgs)

#End Region

End Class
