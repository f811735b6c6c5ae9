Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation
''' <summary>
'''     Places the 'SAMember' in the context of a
'''     Root, Data and  Header SALevels
''' </summary>
Public Interface ISADescendantLevel
    Inherits Cydalio.Connectors.Olap.IBaseObject

#Region "Versions Properties"
    ''' <summary>
    ''' SALevel is read-only while Level is settable, so the cube level can change under a fixed
    ''' SALevel.
    ''' </summary>
    ReadOnly Property SALevel() As SegmentationLevel
    Property Level() As Level
#End Region

End Interface
End Namespace
