Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation
''' <summary>
'''     Wraps the properties and methods required for exporting the Filter Members
'''     with their Cube Metadata
''' </summary>
Public Interface ISAFilterMember
    Inherits Cydalio.Connectors.Olap.IBaseObject

#Region "Versions Properties"
    ''' <summary>
    ''' Only a settable Level is exposed, with none of the hierarchy, dimension or cube context of
    ''' ISAMember.
    ''' </summary>
    Property Level() As Level
#End Region

End Interface
End Namespace
