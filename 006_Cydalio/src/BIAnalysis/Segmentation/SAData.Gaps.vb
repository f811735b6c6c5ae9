Namespace BIAnalysis.Segmentation
    ' Members of SAData that the solution explorer (011 SolutionSource.18/.OLAP), the report sheet
    ' (005 CVReportSheet.2) and the segmentation editor (011 PowerSegmentation.3) use.
    Partial Public Class SAData

        ''' <summary>
        ''' The data source the analysis runs against; a sheet's panel connects through it.
        ''' </summary>
        Public Property DataSource As Cydalio.Solutions.DataSource

        ''' <summary>
        ''' The name the segmentation editor gives the analysis.
        ''' </summary>
        Public Property Name As String

        ''' <summary>
        ''' The type the segmentation editor gives the analysis.
        ''' </summary>
        Public Property Type As String

        Public Sub SetName(ByVal MyName As String)
            Me.Name = MyName
        End Sub

        Public Sub SetType(ByVal MyType As String)
            Me.Type = MyType
        End Sub

    End Class
End Namespace
