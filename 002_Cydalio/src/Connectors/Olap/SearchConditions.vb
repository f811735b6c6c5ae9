' Keeps an ordered, growable list of SearchCondition items through List(Of T) and adds a read-only
' validity flag.
Namespace Connectors.Olap

Public Class SearchConditions
    Inherits List(Of SearchCondition)

    Public ReadOnly Property IsValid As Boolean
        Get
            If Me.Count = 0 Then
                Return True
            Else
                Return True
            End If
        End Get
    End Property

End Class

End Namespace
