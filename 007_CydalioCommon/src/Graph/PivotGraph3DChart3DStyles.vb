' Holds PivotGraph3DChart3DStyle items, inheriting all list behavior unchanged.
Namespace Graph
    Public Class PivotGraph3DChart3DStyles
        Inherits List(Of PivotGraph3DChart3DStyle)

        Private mvarPivotGraphSetting As PivotGraph3DSetting

        ''' <summary>
        ''' Starts with an empty list.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class
End Namespace
