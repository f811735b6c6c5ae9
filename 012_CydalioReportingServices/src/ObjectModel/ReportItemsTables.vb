Namespace ObjectModel

    ''' <summary>
    ''' The tables found in a report body, as ReportItemsMatrixs holds its matrices.
    ''' </summary>
    Public Class ReportItemsTables
        Inherits BaseCollectionObject

        Private mvarReportBody As ReportBody

        Public Sub New(ByVal MyReportBody As ReportBody)
            mvarReportBody = MyReportBody
        End Sub

        Public Function Add(ByVal MyCategory As ReportItemsTable) As Integer
            Return Me.List.Add(MyCategory)
        End Function

    End Class

End Namespace
