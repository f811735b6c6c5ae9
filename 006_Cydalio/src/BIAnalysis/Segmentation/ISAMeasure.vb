Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation
''' <summary>
'''     Wraps the properties and methods required for exporting the Measure
'''     with its Cube Metadata
''' </summary>
Public Interface ISAMeasure
    Inherits Cydalio.Connectors.Olap.IBaseObject

#Region "Versions Properties"
    ''' <summary>
    ''' A measure carries only its cube Measure object here, with no level or hierarchy.
    ''' </summary>
    Property Measure() As Measure
#End Region

End Interface
End Namespace
