' SolutionClient: members its callers use and no file of the first commit holds.

Partial Public Class SolutionClient

    Private mvarSolutionGraphColorSchemas As SolutionGraphColorSchemas

    ''' <summary>
    ''' The graph colour schemes a graph can take (011 DialogLoadGraphColorSchema lists them): the built-in schemes of
    ''' Cydalio.Common (PivotGraphColorGenerator.GetDefault), marked IsDefault.
    ''' </summary>
    Public ReadOnly Property SolutionGraphColorSchemas() As SolutionGraphColorSchemas
        Get
            If mvarSolutionGraphColorSchemas Is Nothing Then
                mvarSolutionGraphColorSchemas = New SolutionGraphColorSchemas
                For Each MyName As String In New String() {"Red Sky", "Green leafs", "Pastel", "Blue pallete", "Dark ambient", "Neon lights"}
                    Dim MyDefault As Cydalio.Common.Graph.PivotGraphColorGenerator = Cydalio.Common.Graph.PivotGraphColorGenerator.GetDefault(MyName)
                    Dim MySchema As New SolutionGraphColorSchema With {.Name = MyName, .IsDefault = True, .BGColor = MyDefault.BackgroundColor, .PlotAreaColor = MyDefault.PlotAreaColor}
                    For MyIndex As Integer = 1 To 50
                        CallByName(MySchema, "Color" & MyIndex, CallType.Let, CallByName(MyDefault, "DataPoint" & MyIndex & "Color", CallType.Get))
                    Next
                    mvarSolutionGraphColorSchemas.Add(MySchema)
                Next
            End If
            Return mvarSolutionGraphColorSchemas
        End Get
    End Property

End Class
