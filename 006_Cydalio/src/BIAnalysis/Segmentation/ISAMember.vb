Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation
''' <summary>
'''     Wraps the properties and methods required for exporting the Members
'''     with their Cube Metadata
''' </summary>
Public Interface ISAMember
    Inherits Cydalio.Connectors.Olap.IBaseObject

#Region "Versions Properties"
    ''' <summary>
    ''' Only Level has a setter, and Hierarchy, Dimension, Server, Database and Cube are read-only
    ''' context around it.
    ''' </summary>
    Property Level() As Level
    ReadOnly Property Hierarchy() As Hierarchy
    ReadOnly Property Dimension() As Dimension
    ReadOnly Property Server() As Server
    ReadOnly Property Database() As Database
    ReadOnly Property Cube() As Cube
#End Region

End Interface
End Namespace
