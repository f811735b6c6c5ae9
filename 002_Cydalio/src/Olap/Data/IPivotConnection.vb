' Extends the IPPConnection settings with a cube name and the cube object.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Data

Namespace Olap.Data


#Region "Interfaces"
    ''' <summary>
    ''' IPivotConnection Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotConnection
        Inherits IPPConnection

        Property CubeName() As String


        ''' <summary>
        ''' Read-only, unlike CubeName, so only the implementing class supplies the cube.
        ''' </summary>
        ReadOnly Property Cube() As Cube
    End Interface

#End Region

End Namespace
