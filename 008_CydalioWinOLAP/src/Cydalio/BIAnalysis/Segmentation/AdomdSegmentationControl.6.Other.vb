' Two read-only properties expose the primary item of the stored SAData as the control's measure.
' One returns it cast to PivotMeasure, and the other wraps it in a new one-item collection. Both
' return Nothing when SAData or its item list is missing.
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.BIAnalysis.Segmentation
Namespace Global.Cydalio.BIAnalysis.Segmentation
Partial Public Class AdomdSegmentationControl
    Inherits SegmentationControl

    Public Overrides ReadOnly Property PivotMeasure() As Olap.Data.PivotMeasure
        Get
            If mvarSAData Is Nothing Then
                Return Nothing
            ElseIf mvarSAData.SADataItems Is Nothing Then
                Return Nothing
            Else
                ' CType throws if the primary item is not a PivotMeasure.
                Return CType(mvarSAData.SADataItems.PrimarySADataItem, Olap.Data.PivotMeasure)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds only the primary item. It is Nothing, not empty, when data is missing.
    ''' </summary>
    Public Overrides ReadOnly Property PivotMeasures() As Olap.Data.PivotMeasures
        Get
            Dim lvResults As Olap.Data.PivotMeasures

            If mvarSAData Is Nothing Then Return Nothing
            If mvarSAData.SADataItems Is Nothing Then Return Nothing

            ' A new collection is built on each read, so adding to or removing from it never
            ' changes SAData.
            lvResults = New Olap.Data.PivotMeasures
            lvResults.Add(mvarSAData.SADataItems.PrimarySADataItem)

            Return lvResults
        End Get
    End Property

End Class
End Namespace
