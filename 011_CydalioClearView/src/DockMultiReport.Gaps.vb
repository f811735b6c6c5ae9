Partial Public Class DockMultiReport

    ''' <summary>
    ''' True while the document is not tied to a solution file (built from sheet types, not yet
    ''' saved); DeleteActiveSheet, DeleteNonActiveSheets and DeleteSheet remove sheets only then.
    ''' </summary>
    Private Function ThisDocumentIsNotFromSolution() As Boolean
        Return mvarSolutionFile Is Nothing
    End Function
End Class
