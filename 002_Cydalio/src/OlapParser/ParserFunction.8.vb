' Holds a list type for parser functions whose Clone builds a new list from each member's own
' Clone result, keeping the original order.
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap

Namespace OlapParser

    Partial Public Class ParserFunction

    End Class

    Public Class ParserFunctions
        Inherits List(Of ParserFunction)

#Region " Constructors "

        Public Sub New()

        End Sub

#End Region

#Region " Methods "

        Public Function Clone() As ParserFunctions
            Dim MyParserFunctions As New ParserFunctions

            ' An empty list skips the loop and returns a new empty list, not this instance.
            If Me.Count > 0 Then
                'Clone members
                For Each MyParserFunction As ParserFunction In Me
                    MyParserFunctions.Add(MyParserFunction.Clone)
                Next
            End If

            Return MyParserFunctions
        End Function

#End Region

    End Class

End Namespace
