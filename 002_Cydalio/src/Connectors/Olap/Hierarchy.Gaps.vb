Namespace Connectors.Olap
    ' The hierarchy's icon in the windows' 16-pixel image list, by its origin, as 006's member
    ' picker shows hierarchies (user 57, attribute 55, parent-child 56); 011's level lists read it
    ' for a dropped level. No file holds it.
    Partial Public Class Hierarchy

        Public ReadOnly Property ImageIndex() As Integer
            Get
                Select Case Me.HierarchyOrigin
                    Case HierarchyOriginEnum.Attribute
                        Return 55
                    Case HierarchyOriginEnum.ParentChild
                        Return 56
                    Case Else
                        Return 57
                End Select
            End Get
        End Property

    End Class
End Namespace
