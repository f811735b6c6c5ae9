' Paints the navigator parts of the tab control: a header for each visible tab page through the
' shared mvarSuperHeader object, a tab's caption text, and a tab's image-list picture clipped at a
' right edge xMax. The picture routine takes the horizontal cursor xDraw by reference and moves it
' past the image and its gaps, while the text routine takes it by value. When the picture is drawn
' before the text with the same cursor, the text starts after the image. Both routines read layout
' offsets from GetPositioninInt and dispose the brushes, formats, fonts and bitmaps they create.
#Region " Imports "

Imports Cydalio.Win.Controls.Utils

Imports System
Imports System.Drawing.Imaging.ColorMatrix
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.ComponentModel.Design
Imports System.ComponentModel.PropertyDescriptor
Imports System.Runtime.InteropServices
Imports C1.Win.C1SuperTooltip

#End Region

Partial Public Class CPTabControl
	Inherits CPTabBase

#Region " Class Member Declarations "

#End Region

#Region " Drawing "

	''' <summary>
	''' Only EventOf 0 draws anything, and the other listed cases do nothing. For each visible page
	''' the single mvarSuperHeader is set up again and drawn into the same mvarPanelHeadRect, so a
	''' later visible page's header paints over an earlier one.
	''' </summary>
	Protected Overridable Sub DrawNavigatorHead(ByVal e As PaintEventArgs, ByVal g As Graphics, ByVal EventOf As Integer)

		Dim page As CPTabPage
		Dim ContainsTab As Boolean

		'Draw header panel
		If Nothing Is mvarTabPages Then Exit Sub

		If 0 >= Me.mvarTabPages.Count Then
			ContainsTab = False
		Else
			ContainsTab = True
		End If

		If Not ContainsTab Then Exit Sub

		Select Case EventOf
			Case 0
				For Each page In Me.mvarTabPages
					If page.Visible Then
						mvarSuperHeader.Curvature = 5

						' The layout types use system colors, so they follow the Windows theme.
						' The dashboard type and the Case Else fallback share the fixed blue
						' colors and mvarHeaderForeColor, and the fallback also resets the header
						' type to SHT_Dashboard.
						Select Case mvarSuperHeaderType
							Case SuperHeaderTypeEnum.SHT_Dashboard
								mvarSuperHeader.BorderColor = Color.FromArgb(59, 135, 255)
								mvarSuperHeader.BackColor1 = Color.FromArgb(49, 106, 197)
								mvarSuperHeader.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
								mvarSuperHeader.Text = page.Text
								mvarSuperHeader.DrawBounds = mvarPanelHeadRect
								mvarSuperHeader.ForeColor = mvarHeaderForeColor
								mvarSuperHeader.CurveMode = CornerCurveMode.All
								mvarSuperHeader.BorderWidth = 0
								mvarSuperHeader.SuperHeaderType = SuperHeaderTypeEnum.SHT_Dashboard
							Case SuperHeaderTypeEnum.SHT_Layout
								mvarSuperHeader.BorderColor = SystemColors.ControlDark
								mvarSuperHeader.BackColor1 = SystemColors.Control
								mvarSuperHeader.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
								mvarSuperHeader.Text = page.Text
								mvarSuperHeader.DrawBounds = mvarPanelHeadRect
								mvarSuperHeader.ForeColor = SystemColors.ControlText
								mvarSuperHeader.CurveMode = CornerCurveMode.All
								mvarSuperHeader.BorderWidth = 0
								mvarSuperHeader.SuperHeaderType = SuperHeaderTypeEnum.SHT_Layout
							Case SuperHeaderTypeEnum.SHT_Layout_Active
								mvarSuperHeader.BorderColor = SystemColors.ControlText
								mvarSuperHeader.BackColor1 = SystemColors.ActiveCaption
								mvarSuperHeader.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
								mvarSuperHeader.Text = page.Text
								mvarSuperHeader.DrawBounds = mvarPanelHeadRect
								mvarSuperHeader.ForeColor = SystemColors.ActiveCaptionText
								mvarSuperHeader.CurveMode = CornerCurveMode.All
								mvarSuperHeader.BorderWidth = 0
								mvarSuperHeader.SuperHeaderType = SuperHeaderTypeEnum.SHT_Layout_Active
							Case Else
								mvarSuperHeader.BorderColor = Color.FromArgb(59, 135, 255)
								mvarSuperHeader.BackColor1 = Color.FromArgb(49, 106, 197)
								mvarSuperHeader.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
								mvarSuperHeader.Text = page.Text
								mvarSuperHeader.DrawBounds = mvarPanelHeadRect
								mvarSuperHeader.ForeColor = mvarHeaderForeColor
								mvarSuperHeader.CurveMode = CornerCurveMode.All
								mvarSuperHeader.BorderWidth = 0
								mvarSuperHeader.SuperHeaderType = SuperHeaderTypeEnum.SHT_Dashboard
						End Select

						mvarSuperHeader.DrawHeader(e)
					End If
				Next
			Case ControlEvents.OnMouseEnter
			Case ControlEvents.OnMouseLeave
			Case ControlEvents.Selected
			Case ControlEvents.Resize
			Case ControlEvents.Paint
			Case ControlEvents.Layout
			Case ControlEvents.LoadSetting
			Case ControlEvents.SaveSetting
			Case ControlEvents.Unsated
		End Select
	End Sub
	''' <summary>
	''' Draws the caption from xDraw plus TextGapLeft up to xMax, centered vertically in the tab,
	''' and exits when there is no room left. Because xDraw is passed by value, the gap added here
	''' is not passed back to the caller.
	''' </summary>
	Protected Overridable Sub DrawNavigatorTabText(ByVal rectTab As Rectangle, _
	ByVal page As CPTabPage, _
	ByVal g As Graphics, _
	ByVal xMax As Integer, _
	ByVal xDraw As Integer)
		Dim brush As SolidBrush
		Dim textColor As Color
		Dim textFont As Font
		Dim format As StringFormat
		Dim bottom As Integer
		Dim top As Integer
		Dim rect As Rectangle
		Dim y As Integer
		Dim draw, bold As Boolean

		draw = (xDraw < xMax)

		If Not draw Then Exit Sub

		textFont = MyBase.Font

		' Visible pages use mvarTextColor, in bold when mvarBoldSelected is set, and hidden pages
		' use mvarTextInactiveColor with the base font. bold stays False for hidden pages, so the
		' dispose at the end only frees a font created here, never MyBase.Font.
		draw = page.Visible

		If draw Then
			bold = mvarBoldSelected

			If bold Then
				textFont = New Font(textFont, FontStyle.Bold)
			End If

			textColor = mvarTextColor
		Else
			textColor = mvarTextInactiveColor
		End If

		brush = New SolidBrush(textColor)

		format = New StringFormat

		' NoWrap with ellipsis trimming keeps the caption on one line and cuts it with an ellipsis
		' when it is wider than xMax - xDraw. HotkeyPrefix.Show underlines the character that
		' follows an ampersand.
		format.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip

		format.Trimming = StringTrimming.EllipsisCharacter
		format.Alignment = mvarTextAlignment

		format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show

		top = (rectTab.Top + Me.GetPositioninInt(PositionIndex.ImageGapTop))

		' top and bottom only set the rectangle's height, and the vertical position comes from the
		' centering below.
		bottom = rectTab.Bottom - 6 - Me.GetPositioninInt(PositionIndex.BorderBottom)

		top += Me.GetPositioninInt(PositionIndex.TextOffset)

		xDraw += Me.GetPositioninInt(PositionIndex.TextGapLeft)

		'DrawText
		draw = (xDraw < xMax)

		If draw Then

			' For example, with rectTab.Y = 10, Height = 24 and a font height of 13, CInt(6.5)
			' rounds to even and gives 6, so y = 10 + 12 - 6 = 16.
			y = rectTab.Y + CInt(rectTab.Height / 2) - CInt(textFont.Height / 2)

			rect = New Rectangle(xDraw, y, xMax - xDraw, bottom - top)

			g.DrawString(page.Text, textFont, brush, rect, format)

		End If

		brush.Dispose()
		format.Dispose()
		If bold Then textFont.Dispose()

	End Sub
	''' <summary>
	''' Advances xDraw past ImageGapLeft, the image and ImageGapRight. For example, with xDraw = 5,
	''' gaps of 2 and 3, a width of 16 and xMax = 100, the image is drawn at 7 and xDraw ends at 26.
	''' If the image does not fit, only its left part is drawn and xDraw is set to xMax, which makes
	''' a later text call with that cursor draw nothing.
	''' </summary>
	Protected Overridable Sub DrawNavigatorTabPicture(ByVal rectTab As Rectangle, _
	ByVal page As CPTabPage, _
	ByVal g As Graphics, _
	ByVal xMax As Integer, _
	ByRef xDraw As Integer)
		Dim tabBitmap As Bitmap
		Dim y As Integer
		Dim numImagePixelsVisible As Integer
		Dim draw, iv As Boolean

		draw = (page.ImageIndex > -1)

		If draw AndAlso Not mvarImageList Is Nothing Then
			' Copies the image-list image so that MakeTransparent changes only this copy, and the
			' copy is disposed in the Finally block.
			tabBitmap = New Bitmap(mvarImageList.Images(page.ImageIndex))

			Try
				draw = (Not tabBitmap Is Nothing)

				If draw Then

					tabBitmap.MakeTransparent()

					iv = (xDraw + Me.GetPositioninInt(PositionIndex.ImageGapLeft)) <= xMax

					If iv Then

						xDraw += Me.GetPositioninInt(PositionIndex.ImageGapLeft)
						' This y is used only for the partial draw, because the full draw
						' recomputes a centered y.
						y = rectTab.Top + Me.GetPositioninInt(PositionIndex.ImageGapTop) + mvarImageGapTopExtra
						draw = (xDraw + mvarImageWidth) <= xMax

						If draw Then

							draw = Not tabBitmap Is Nothing

							If draw Then

								y = rectTab.Y + CInt(rectTab.Height / 2) - CInt(tabBitmap.Height / 2)

								g.DrawImageUnscaled(tabBitmap, New Rectangle(xDraw, y, mvarImageWidth, mvarImageHeight))

							End If

							xDraw += mvarImageWidth + Me.GetPositioninInt(PositionIndex.ImageGapRight)

						Else

							numImagePixelsVisible = (xMax - xDraw)

							If numImagePixelsVisible > 0 Then

								draw = Not tabBitmap Is Nothing

								If draw Then

									' The three destination points map the leftmost
									' numImagePixelsVisible columns of the source one to one, with
									' no scaling.
									g.DrawImage(tabBitmap, New Point() {New Point(xDraw, y), New Point(xDraw + numImagePixelsVisible, y), _
									New Point(xDraw, y + mvarImageHeight)}, New Rectangle(0, 0, numImagePixelsVisible, mvarImageHeight), _
									GraphicsUnit.Pixel)

								End If

								xDraw = xMax

							End If
						End If
					End If
				End If
			Finally
				draw = Not tabBitmap Is Nothing
				If draw Then tabBitmap.Dispose()
			End Try
		End If

	End Sub

#End Region

End Class
