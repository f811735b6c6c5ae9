Namespace Global.Cydalio.Olap.Data
    ''' <summary>
    ''' A query that knows the solution it belongs to.
    ''' </summary>
    Public Interface ISolutionsCommand
        Property SolutionName() As String
    End Interface
End Namespace
