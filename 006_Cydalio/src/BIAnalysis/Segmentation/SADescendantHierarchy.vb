' Wraps an OLAP Hierarchy as a segmentation object. Its caption, name and unique name are copied
' into the base object's properties at construction, and the hierarchy itself is kept for the
' interface property.
Option Strict On

Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation

    Public Class SADescendantHierarchy
        Inherits BaseObject
        Implements ISADescendantHierarchy

        Private mvarHierarchy As Hierarchy


        Sub New(ByVal MyHierarchy As Hierarchy)
            Me.Caption = (MyHierarchy).Caption
            Me.Name = (MyHierarchy).Name
            Me.UniqueName = (MyHierarchy).UniqueName
            mvarHierarchy = MyHierarchy
        End Sub

        Public Overrides ReadOnly Property ObjectType() As Cydalio.Connectors.Olap.ObjectTypeEnum
            Get

            End Get
        End Property

        ''' <summary>
        ''' Returns the hierarchy passed to the constructor.
        ''' </summary>
        Public ReadOnly Property Hierarchy() As Hierarchy Implements ISADescendantHierarchy.Hierarchy
            Get
                Return mvarHierarchy
            End Get
        End Property
    End Class
End Namespace
