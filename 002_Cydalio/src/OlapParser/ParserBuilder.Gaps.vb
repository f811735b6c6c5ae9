Namespace OlapParser
    ' The id of the cube a builder's query was made on, which 011's copy of a panel's members sets
    ' on the builder it keeps; no file holds it.
    Partial Public Class ParserBuilder

        Private mvarCubeID As String
        Public Property CubeID() As String
            Get
                Return mvarCubeID
            End Get
            Set(ByVal Value As String)
                mvarCubeID = Value
            End Set
        End Property

    End Class
End Namespace
