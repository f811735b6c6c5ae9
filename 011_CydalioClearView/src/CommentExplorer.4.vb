' Gives this partial docking tab page class one private field of type Object.
Partial Class CommentExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    ''' <summary>
    ''' Typed as Object, so any value can be stored here.
    ''' </summary>
    Private Caller As Object

End Class
