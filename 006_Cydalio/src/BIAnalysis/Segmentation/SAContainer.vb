' Keeps one SegmentationControl reference, exposed through a property that the designer's property
' browser does not show.
Namespace BIAnalysis.Segmentation
Partial Public Class SAContainer

    ''' <summary>
    ''' Backing field for SAControl; it holds Nothing until a value is assigned.
    ''' </summary>
    Private mvarSAControl As SegmentationControl

#Region "Properties"
    <System.ComponentModel.Browsable(False)> _
    Public Property SAControl() As SegmentationControl
        Get
            Return mvarSAControl
        End Get
        Set(ByVal value As SegmentationControl)
            mvarSAControl = value
        End Set
    End Property
#End Region

End Class
End Namespace
