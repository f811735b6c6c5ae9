' Lays out segmentation levels as stacked horizontal bands in a scrollable control, with each
' level's nodes placed left to right inside its band. Recalculate derives node and level sizes
' from the image gaps and the chosen node size, then walks the levels top to bottom. It uses
' GetRequiredWidth for the shared band width and RecalculateSuperNodes for each level's nodes, and
' finally sets DocumentSize so scrolling covers the layout. The hit-test helpers map positions
' back to level indexes from the stored Bounds, so their answers depend on Recalculate having run
' first.
Option Strict Off
Option Explicit On

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Common.Win
Imports Cydalio.Common.Collections
Imports Cydalio.Common.Extensions

Imports System.Drawing.Drawing2D
Imports Cydalio.Common.Drawing
Imports System.Drawing.Text
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Olap


Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl

#Region " Variables "

#End Region 'Variables

#Region " Protected Methods "

        Protected Overridable Sub Recalculate()
            Dim myLevelHeight As Integer
            Dim myRect As Rectangle
            Dim myNodeHeight As Integer
            Dim MyWidth As Integer
            Dim myTop As Integer
            Dim MyLevel As SegmentationLevel
            Dim j As Integer

            ' Reset first so that the early returns below leave an empty scroll area rather than a
            ' stale one.
            Me.DocumentSize = New Size(0, 0)

            ' Node height is 1 + top gap + image height + bottom gap + 2, and level height
            ' (starting from 0) is that plus 2; both are then doubled. Example: image 32 with gaps
            ' 4 and 4 gives node 43 and level 45, stored as 86 and 90.
            myNodeHeight = 1
            myNodeHeight = myNodeHeight + mvarImageGapTopExtra
            myNodeHeight = myNodeHeight + mvarImageHeight
            myNodeHeight = myNodeHeight + mvarImageGapBottomExtra
            myNodeHeight = myNodeHeight + 2
            myLevelHeight = myLevelHeight + myNodeHeight
            myLevelHeight = myLevelHeight + 2
            mvarNodeHeight = myNodeHeight * 2
            mvarLevelHeight = myLevelHeight * 2

            ' The node size sets the node width, the horizontal gap between nodes, the vertical
            ' gap between levels and the shadow depth; any other value keeps whatever was set
            ' before.
            j = mvarSANodeSize
            Select Case j
                Case SANodeSizeEnum.Small
                    mvarNodeWidth = 120
                    mvarNodeHSpace = 6
                    mvarNodeVSpace = 40
                    mvarNodeShadowDepth = 2
                Case SANodeSizeEnum.Medium
                    mvarNodeWidth = 160
                    mvarNodeHSpace = 8
                    mvarNodeVSpace = 50
                    mvarNodeShadowDepth = 4
                Case SANodeSizeEnum.Large
                    mvarNodeWidth = 200
                    mvarNodeHSpace = 10
                    mvarNodeVSpace = 60
                    mvarNodeShadowDepth = 6
            End Select

            ' The shadow depth is added once, after the doubling, so the shadow fits inside each
            ' node and band.
            If mvarIncludeShadow Then
                mvarNodeWidth = mvarNodeWidth + mvarNodeShadowDepth
                mvarNodeHeight = mvarNodeHeight + mvarNodeShadowDepth
                mvarLevelHeight = mvarLevelHeight + mvarNodeShadowDepth
            End If

            ' The metrics above are still updated when there are no levels; only the layout pass
            ' is skipped.
            If mvarSegmentationLevels Is Nothing Then
                Return
            End If

            If mvarSegmentationLevels.Count <= 0 Then
                Return
            End If

            myTop = 0
            MyWidth = GetRequiredWidth()

            ' Each level gets a full-width band at myTop, with DrawBounds set to a negative-size
            ' marker. The top then advances by the band height plus the vertical gap, so the
            ' document height includes a trailing gap. Example: two levels of height 90 with gap
            ' 50 sit at 0 and 140, and the height is 280.
            For Each MyLevel In mvarSegmentationLevels
                myRect = New Rectangle(0, myTop, MyWidth, mvarLevelHeight)
                MyLevel.Bounds = myRect
                MyLevel.DrawBounds = New Rectangle(-1, -1, -999, -999)
                RecalculateSuperNodes(MyLevel)
                myTop = myTop + mvarLevelHeight + mvarNodeVSpace
            Next 'Level in Segmentation

            Me.DocumentSize = New Size(MyWidth, myTop)

        End Sub

        Protected Sub RecalculateSuperNodes(ByVal MyLevel As SegmentationLevel)
            Dim myLevelRect As Rectangle
            Dim myLeft As Integer
            Dim myTop As Integer
            Dim myNodeRect As Rectangle
            Dim MyNode As SegmentationNode

            If MyLevel.SegmentationNodes Is Nothing Then
                Return
            End If

            If MyLevel.SegmentationNodes.Count <= 0 Then
                Return
            End If

            myLevelRect = MyLevel.Bounds
            myLeft = myLevelRect.X
            ' Nodes sit one pixel below the band top and are two pixels shorter, giving a
            ' one-pixel margin above and below. They start at the band's left edge with no
            ' centering.
            myTop = myLevelRect.Y + 1

            For Each MyNode In MyLevel.SegmentationNodes
                myNodeRect = New Rectangle(myLeft, myTop, mvarNodeWidth, myLevelRect.Height - 2)
                MyNode.Bounds = myNodeRect
                MyNode.DrawBounds = New Rectangle(-1, -1, -999, -999)
                myLeft = myLeft + mvarNodeWidth + mvarNodeHSpace
            Next 'Node in Level

        End Sub

        ''' <summary>
        ''' The result is at least the control's own width, widened to the longest level's node
        ''' count times (width + gap), trailing gap included. Example: 5 nodes at 160 + 8 give 840.
        ''' </summary>
        Protected Overridable Function GetRequiredWidth() As Integer
            Dim mySALevel As SegmentationLevel
            Dim myWidth As Integer

            If mvarSegmentationLevels Is Nothing OrElse mvarSegmentationLevels.Count <= 0 Then
                Return Me.Width
            End If

            myWidth = Me.Width

            For Each mySALevel In mvarSegmentationLevels
                If mySALevel.SegmentationNodes.Count > 0 Then
                    If myWidth < mySALevel.SegmentationNodes.Count * (mvarNodeWidth + mvarNodeHSpace) Then
                        myWidth = mySALevel.SegmentationNodes.Count * (mvarNodeWidth + mvarNodeHSpace)
                    End If
                End If
            Next 'Level in Segmentation

            Return myWidth

        End Function

        ''' <summary>
        ''' Only the level's back-reference is set here; a Nothing argument is ignored.
        ''' </summary>
        Protected Overridable Sub AddSALevel(ByVal MyLevel As SegmentationLevel)
            If Not MyLevel Is Nothing Then
                MyLevel.SegmentationControl = Me
            End If
        End Sub

        Protected Overridable Sub RemoveSuperLevel(ByVal MyLevel As SegmentationLevel)
            If Not MyLevel Is Nothing Then
                MyLevel.SegmentationControl = Nothing
            End If
        End Sub

        ''' <summary>
        ''' The start and end indexes come from the rectangle's top and bottom edges. Either one is
        ''' -1 when that edge falls in a gap between bands or outside all of them.
        ''' </summary>
        Protected Overridable Sub GetLevelRangeFromAbsoluteRectangle(ByVal MyAbsoluteRectangle As Rectangle, ByRef MyStartLevel As Integer, ByRef MyEndLevel As Integer)
            If mvarSegmentationLevels Is Nothing Then
                MyStartLevel = -1
                MyEndLevel = -1
                Exit Sub
            End If

            If mvarSegmentationLevels.Count <= 0 Then
                MyEndLevel = -1
            End If

            MyStartLevel = GetLevelAtPoint(MyAbsoluteRectangle.Y)
            MyEndLevel = GetLevelAtPoint(MyAbsoluteRectangle.Bottom)
        End Sub

        ''' <summary>
        ''' Both band edges are inclusive here, so a value equal to Bounds.Bottom still matches. The
        ''' first band in list order wins, and IndexOf turns it into its position.
        ''' </summary>
        Protected Overridable Function GetLevelAtPoint(ByVal MyPoint As Integer) As Integer
            Dim MyLevel As SegmentationLevel

            If mvarSegmentationLevels Is Nothing Then
                Return -1
            End If

            If mvarSegmentationLevels.Count <= 0 Then
                Return -1
            End If

            For Each MyLevel In mvarSegmentationLevels
                If MyPoint >= MyLevel.Bounds.Y AndAlso MyPoint <= MyLevel.Bounds.Bottom Then
                    Return mvarSegmentationLevels.IndexOf(MyLevel)
                End If
            Next 'Level in Segmentation

            Return -1
        End Function

        ''' <summary>
        ''' Rectangle.Contains excludes the right and bottom edges and also tests X, so a point past
        ''' the band width returns -1.
        ''' </summary>
        Protected Overridable Function GetLevelAtPoint(ByVal MyPoint As Point) As Integer
            Dim MyLevel As SegmentationLevel
            Dim myRect As Rectangle

            If mvarSegmentationLevels Is Nothing Then
                Return -1
            End If

            If mvarSegmentationLevels.Count <= 0 Then
                Return -1
            End If

            For Each MyLevel In mvarSegmentationLevels
                myRect = MyLevel.Bounds
                If myRect.Contains(MyPoint) Then
                    Return mvarSegmentationLevels.IndexOf(MyLevel)
                End If
            Next 'Level in Segmentation

            Return -1
        End Function

#End Region 'Protected Methods

    End Class
End Namespace
