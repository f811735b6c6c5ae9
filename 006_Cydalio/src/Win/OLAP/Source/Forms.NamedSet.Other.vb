' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Constants.Olap

Namespace Win.OLAP.Source
Partial Public Class FormNamedSet

' Moved out of Forms.NamedSet.vb: DimensionSource, which nothing reads, written for another tree (CubeObjectsSource.DisplayArea/NamedSetGroup/ISuperTooltip)

        Public ReadOnly Property DimensionSource() As CubeObjectsSource
            Get
                ' The tree is built lazily on first access and kept afterwards. It copies Cube and
                ' NamedSetGroup only at creation, so it must not be read before a constructor has
                ' set them, and later changes to them do not reach it.
                If Me.CubeObjectDataTree Is Nothing Then
                    Me.CubeObjectDataTree = New CubeObjectsSource
                    Me.CubeObjectDataTree.Dock = DockStyle.Fill
                    Me.CubeObjectDataTree.DisplayMode = DimensionDisplayMode.Dimensions
                    Me.CubeObjectDataTree.ImageList = ImageList16
                    Me.CubeObjectDataTree.DisplayArea = DimensionAreaEnum.OlapEditor
                    Me.CubeObjectDataTree.Cube = Me.Cube
                    Me.CubeObjectDataTree.NamedSetGroup = Me.NamedSetGroup
                    Me.CubeObjectDataTree.ISuperTooltip = Me.ISuperToolTip
                    ' Refresh comes last so that it runs with the cube, group and display settings
                    ' already assigned.
                    Me.CubeObjectDataTree.Refresh()
                End If

                Return CType(Me.CubeObjectDataTree, CubeObjectsSource)
            End Get

        End Property

        Friend WithEvents CubeObjectDataTree As CubeObjectsSource
End Class
End Namespace
