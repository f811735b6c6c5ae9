Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation
''' <summary>
'''     Wraps the properties and methods required for generating the Descendant-Level
'''     Hierarchy
''' </summary>
Public Interface ISADescendantHierarchy
    Inherits Cydalio.Connectors.Olap.IBaseObject

#Region "Versions Properties"
    ''' <summary>
    ''' No setter is exposed, so callers cannot swap the hierarchy through this interface.
    ''' </summary>
    ReadOnly Property Hierarchy() As Hierarchy
#End Region

End Interface
End Namespace
