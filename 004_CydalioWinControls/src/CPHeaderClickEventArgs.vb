''' <summary>
''' A click on a panel header: the header and the point clicked, in the header control's
''' coordinates.
''' </summary>
Public Class CPHeaderClickEventArgs
    Inherits EventArgs

    Private mvarHeader As CPHeader
    Private mvarX As Integer
    Private mvarY As Integer

    Public Sub New(ByVal MyHeader As CPHeader, ByVal X As Integer, ByVal Y As Integer)
        mvarHeader = MyHeader
        mvarX = X
        mvarY = Y
    End Sub

    Public ReadOnly Property Header() As CPHeader
        Get
            Return mvarHeader
        End Get
    End Property

    Public ReadOnly Property X() As Integer
        Get
            Return mvarX
        End Get
    End Property

    Public ReadOnly Property Y() As Integer
        Get
            Return mvarY
        End Get
    End Property
End Class
