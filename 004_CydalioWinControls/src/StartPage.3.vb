' Lays out a start page as levels stacked top to bottom, each holding nodes placed left to right,
' on a scrollable control. Recalculate derives node and level sizes from the image metrics and the
' size preset, then sizes the scroll area through GetRequiredWidth. It then places each level and
' hands it to RecalculateSuperNodes to place that level's nodes. A resize reruns the layout and
' repaints, and DrawNodes fills each node's laid-out bounds as an ellipse.
Option Strict On
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class StartPage
	Inherits ScrollableControl
	Implements Cydalio.Common.IColorSchema

#Region "Attributes"

#End Region
#Region "Methods"

	Protected Overridable Sub Recalculate()
		Dim CurY, LevelY, MaxY As Integer
		Dim MyWidth, LevelIndex As Integer
		Dim WidthReset As Boolean = True

		' Cleared first so that the early returns for a missing or empty level list leave no
		' scroll area behind.
		Me.AutoScrollMinSize = New Size(0, 0)

		CurY = 1
		CurY = CurY + Me.mvarImageGapTopExtra
		CurY = CurY + Me.mvarImageHeight
		CurY = CurY + Me.mvarImageGapBottomExtra
		CurY = CurY + 2
		' LevelY starts at zero, so a level is two pixels taller than a node. For example, an
		' image of 32 with extras of 4 and 4 gives CurY 43 and LevelY 45, so the node height is 86
		' and the level height is 90.
		LevelY = LevelY + CurY
		LevelY = LevelY + 2

		Me.mvarNodeHeight = CurY * 2
		Me.mvarLevelHeight = LevelY * 2

		' Any other size keeps the width, spacing and shadow values from the last call, and that
		' width is not widened by the shadow again.
		Select Case Me.mvarSuperNodeSize
			Case SPNodeSizeEnum.NodeSizeSmall
				Me.mvarNodeWidth = 120
				Me.mvarNodeHSpace = 6
				Me.mvarNodeVSpace = 10
				Me.mvarNodeShadowDepth = 2
			Case SPNodeSizeEnum.NodeSizeMedium
				Me.mvarNodeWidth = 160
				Me.mvarNodeHSpace = 8
				Me.mvarNodeVSpace = 12
				Me.mvarNodeShadowDepth = 4
			Case SPNodeSizeEnum.NodeSizeLarge
				Me.mvarNodeWidth = 200
				Me.mvarNodeHSpace = 10
				Me.mvarNodeVSpace = 14
				Me.mvarNodeShadowDepth = 6
			Case Else
				WidthReset = False
		End Select

		If Me.mvarIncludeShadow Then
			' With the medium preset, the width becomes 164, and the heights become 90 and 94.
			If WidthReset Then Me.mvarNodeWidth = Me.mvarNodeWidth + Me.mvarNodeShadowDepth
			Me.mvarNodeHeight = Me.mvarNodeHeight + Me.mvarNodeShadowDepth
			Me.mvarLevelHeight = Me.mvarLevelHeight + Me.mvarNodeShadowDepth
		End If

		If Me.mvarSuperLevels Is Nothing Then Return
		If Me.mvarSuperLevels.Count <= 0 Then Return

		MaxY = 0
		' Must run after the preset is applied, because the required width is computed from the
		' node width and spacing.
		MyWidth = GetRequiredWidth()
		LevelIndex = 0

		Dim MyLevel As StartPageLevel
		Dim MyRectangle As Rectangle
		For Each MyLevel In Me.mvarSuperLevels
			MyRectangle = New Rectangle(0, MaxY, MyWidth, Me.mvarLevelHeight)

			MyLevel.Bounds = MyRectangle
			MyLevel.DrawBounds = MyRectangle
			MyLevel.Index = LevelIndex

			'Recalculate Children
			RecalculateSuperNodes(MyLevel)

			' Each level is followed by the vertical spacing, so the scroll height also includes
			' the spacing after the last level.
			MaxY = MaxY + Me.mvarLevelHeight + Me.mvarNodeVSpace
			LevelIndex += 1
		Next

		Me.AutoScrollMinSize = New Size(MyWidth, MaxY)
		' Every level is laid out, so the hit tests of a scrolled page walk them all.
		Me.mvarStartLevel = 0
		Me.mvarEndLevel = LevelIndex - 1

	End Sub

	''' <summary>
	''' Nodes sit one pixel below the level's top edge and are two pixels shorter than the level.
	''' Each node is placed NodeHSpace to the right of the one before, with no wrapping, and is
	''' indexed from zero within its level.
	''' </summary>
	Protected Sub RecalculateSuperNodes(ByVal MyLevel As StartPageLevel)

		If MyLevel.StartPageNodes Is Nothing Then Return
		If MyLevel.StartPageNodes.Count <= 0 Then Return

		Dim MyRectangle As Rectangle = MyLevel.Bounds
		Dim NodeRectangle As Rectangle

		Dim LeftBound As Integer = MyRectangle.X
		Dim UpperBound As Integer = MyRectangle.Y + 1
		Dim node As StartPageNode
		Dim OldNodeIndex As Integer = 0
		For Each node In MyLevel.StartPageNodes
			'Set node rectangle
			NodeRectangle = New Rectangle(LeftBound, UpperBound, Me.mvarNodeWidth, MyRectangle.Height - 2)

			node.Bounds = NodeRectangle
			node.DrawBounds = NodeRectangle
			node.Index = OldNodeIndex

			LeftBound = LeftBound + Me.mvarNodeWidth + Me.mvarNodeHSpace
			OldNodeIndex += 1
		Next
	End Sub

	''' <summary>
	''' Returns the larger of the control width and the widest level's node count times the node
	''' width plus spacing. For example, 5 nodes at 164 plus 8 need 860 pixels.
	''' </summary>
	Protected Overridable Function GetRequiredWidth() As Integer
		Dim CurX As Integer

		If Me.mvarSuperLevels Is Nothing Then
			Return Me.Width
		End If
		If Me.mvarSuperLevels.Count <= 0 Then Return Me.Width

		CurX = Me.Width

		Dim MyLevel As StartPageLevel
		For Each MyLevel In Me.mvarSuperLevels
			If MyLevel.StartPageNodes.Count > 0 Then
				If CurX < MyLevel.StartPageNodes.Count * (Me.mvarNodeWidth + Me.mvarNodeHSpace) Then
					CurX = MyLevel.StartPageNodes.Count * (Me.mvarNodeWidth + Me.mvarNodeHSpace)
				End If
			End If
		Next

		Return CurX
	End Function

	Protected Overridable Sub AddSuperLevel(ByVal MyLevel As StartPageLevel)
		Dim Confirmed As Boolean

		Confirmed = Not (MyLevel Is Nothing)
		If Not Confirmed Then Return

		MyLevel.StartPage = Me
	End Sub
	Protected Overridable Sub RemoveSuperLevel(ByVal MyLevel As StartPageLevel)
		Dim Confirmed As Boolean
		Confirmed = Not (MyLevel Is Nothing)
		If Not Confirmed Then Return

		MyLevel.StartPage = Nothing
	End Sub
	Protected Overridable Sub DrawNodes(ByVal MyLevel As StartPageLevel, ByVal e As PaintEventArgs)
		If MyLevel.StartPageNodes Is Nothing Then Return
		If MyLevel.StartPageNodes.Count <= 0 Then Return

		Using NodeBrush As New SolidBrush(Me.BackColor)
			Dim MyNode As StartPageNode
			For Each MyNode In MyLevel.StartPageNodes
				e.Graphics.FillEllipse(NodeBrush, MyNode.Bounds)
			Next
		End Using
	End Sub

#End Region
#Region "Events"
	''' <summary>
	''' The layout depends on Me.Width, so every resize recomputes it. Invalidate(True) also
	''' repaints the child controls.
	''' </summary>
	Protected Overrides Sub OnResize(ByVal e As EventArgs)
		Call MyBase.OnResize(e)
		Recalculate()
		Me.Invalidate(True)
	End Sub
	Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
		MyBase.OnMouseWheel(e)
	End Sub

#End Region
End Class
