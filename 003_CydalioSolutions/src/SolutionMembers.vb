''' <summary>
''' The members saved with a hierarchy in SolutionObjects.Cydalio, in the order they were added.
''' </summary>
Public Class SolutionMembers
    Inherits List(Of SolutionMember)
End Class
