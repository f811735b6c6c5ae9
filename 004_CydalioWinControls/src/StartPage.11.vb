' Declares, nested in StartPage, the delegate signatures and property codes for property-change
' notices and node click, mouse and drag events; it holds no state or logic.
Partial Public Class StartPage
    Inherits ScrollableControl

#Region "Color Schemae Methods"
#Region "Node Creation"

    ''' <summary>
    ''' Because MyData is ByRef, a handler can replace it and the raiser then sees the new
    ''' object.
    ''' </summary>
    Public Delegate Sub PropertyChangeHandler(ByVal MySender As Object, ByVal MyProperty As PropertyEnum, ByRef MyData As Object)

    ''' <summary>
    ''' Tells a PropertyChangeHandler which property changed, so one handler signature can serve all
    ''' three named cases.
    ''' </summary>
    Public Enum PropertyEnum
        ItemDropped
        PropText
        Value
    End Enum

#End Region
#End Region

#Region "Events"
    Public Delegate Sub SuperNodeClickEventHandler(ByVal MySender As Object, ByVal e As NodeClickEventArgs)
    ''' <summary>
    ''' The down, up and move handlers share NodeMouseEventArgs and differ only in name.
    ''' </summary>
    Public Delegate Sub SuperNodeMouseDownEventHandler(ByVal MySender As Object, ByVal e As NodeMouseEventArgs)
    Public Delegate Sub SuperNodeMouseUpEventHandler(ByVal MySender As Object, ByVal e As NodeMouseEventArgs)
    Public Delegate Sub SuperNodeMouseMoveEventHandler(ByVal MySender As Object, ByVal e As NodeMouseEventArgs)
    ''' <summary>
    ''' Drag-over and drop share NodeDragEventArgs, unlike clicks, which use NodeClickEventArgs.
    ''' </summary>
    Public Delegate Sub SuperNodeDragOverEventHandler(ByVal MySender As Object, ByVal e As NodeDragEventArgs)
    Public Delegate Sub SuperNodeDragDropEventHandler(ByVal MySender As Object, ByVal e As NodeDragEventArgs)

#End Region

End Class
