' Holds a measure's unique name and caption as strings that read back as empty rather than
' Nothing.
Namespace OlapParser
    Public Class ParserMeasure
        Private mvarName As String
        Private mvarCaption As String
        Property UniqueName As String
            Get
                ' A missing name is written back as an empty string, so callers such as
                ' ParserMeasures can call ToUpper on it without a null check.
                If String.IsNullOrEmpty(mvarName) Then
                    mvarName = String.Empty
                End If
                Return mvarName
            End Get
            Set(value As String)
                mvarName = value
            End Set
        End Property
        Property Caption As String
            Get
                ' Same null-to-empty rule as UniqueName.
                If String.IsNullOrEmpty(mvarCaption) Then
                    mvarCaption = String.Empty
                End If
                Return mvarCaption
            End Get
            Set(value As String)
                mvarCaption = value
            End Set
        End Property
    End Class
End Namespace
