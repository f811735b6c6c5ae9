' Lays out the viewer's SmartPanel children inside mvarPanelRect, either side by side or stacked,
' with a 4-pixel splitter strip after each panel. The Reset methods give every panel an equal
' share of the space left after the gaps and store each panel's share in PanelPercent.
' RecalculateHorizontal reads those percentages back to size the panels, or uses equal shares when
' the viewer has a scroll bar. Each pass rebuilds mvarDrawRects with one strip per panel, in
' mvarSmartPanels order, so index j matches the j-th panel.
Option Strict On

Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing

Imports C1.Win.C1SuperTooltip

Imports Cydalio.Win.Controls.Editors

Partial Public Class SmartPanelViewer
    Inherits Control
    Implements IControlOffset
    Implements IDrawBorder
    Implements System.ComponentModel.ISupportInitialize
    Implements IResizeSource
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema

#Region " Variables "

#End Region

#Region " Protected "

    ''' <summary>
    ''' Gives every panel the same width and records its share in PanelPercent, so later
    ''' percentage-based layouts start from an even split. Expects at least one panel, because the
    ''' width is divided by the panel count.
    ''' </summary>
    Protected Overridable Sub ResetPanesHorizontal()

        Dim tmpX As Integer
        Dim tmpY As Integer
        Dim j As Integer
        Dim tmpSmartPanel As SmartPanel

        Dim tmpWidth As Integer
        Dim tmpHeight As Integer
        Dim tmpTotalWidth As Integer

        Dim tmpLocation As Point
        Dim tmpSize As Size

        Dim tmpOverHead As Boolean

        j = 0

        tmpX = mvarPanelRect.X
        tmpY = mvarPanelRect.Y

        tmpHeight = mvarPanelRect.Height
        tmpWidth = mvarPanelRect.Width
        ' Removes the 4-pixel gaps between panels before sharing out the rest; for example, a
        ' 404-pixel rect with 3 panels leaves 396, which gives 132 each.
        tmpWidth = tmpWidth - ((mvarSmartPanels.Count - 1) * 4)
        ' The division is floating-point and the conversion rounds to the nearest integer, so
        ' shares can round up and overshoot the rect, which the clamp below catches.
        tmpWidth = CType(tmpWidth / mvarSmartPanels.Count, Integer)

        tmpTotalWidth = mvarPanelRect.Width - ((mvarSmartPanels.Count - 1) * 4)

        ReDim mvarDrawRects(mvarSmartPanels.Count - 1)
        For Each tmpSmartPanel In mvarSmartPanels
            ' Example: a width of 106 with 3 panels gives 98 / 3 = 32.67, rounded to 33; the third
            ' panel starts at X + 74 and would end at 107, so it is cut to 32.
            tmpOverHead = (tmpX + tmpWidth) > mvarPanelRect.Right
            If tmpOverHead Then
                tmpWidth = mvarPanelRect.Right - tmpX
            End If

            tmpLocation = New Point(tmpX, tmpY)
            tmpSize = New Size(tmpWidth, tmpHeight)
            tmpSmartPanel.Location = tmpLocation
            tmpSmartPanel.Size = tmpSize

            ' The strip sits just right of its panel, so the last panel also gets one, lying
            ' beyond the panel's right edge.
            mvarDrawRects(j) = New DrawHelperRect
            mvarDrawRects(j).Left = tmpX + tmpWidth
            mvarDrawRects(j).Top = tmpY
            mvarDrawRects(j).Width = 4
            mvarDrawRects(j).Height = tmpHeight
            mvarDrawRects(j).Right = tmpX + tmpWidth + 4
            mvarDrawRects(j).Bottom = tmpY + tmpHeight

            tmpX = CType(tmpX + (tmpWidth + 4), Integer)
            j += 1

            ' Share of the gap-free width as a percentage rounded to two places; 132 of 396 gives
            ' 33.33.
            tmpSmartPanel.PanelPercent = CDec(tmpSmartPanel.Width) / CDec(tmpTotalWidth)
            With tmpSmartPanel
                .PanelPercent = .PanelPercent * 100
            End With
            tmpSmartPanel.PanelPercent = System.Math.Round(tmpSmartPanel.PanelPercent, 2)
        Next
    End Sub

    ''' <summary>
    ''' Same even split as ResetPanesHorizontal but applied to heights, stacking the panels downward
    ''' with each 4-pixel strip below its panel.
    ''' </summary>
    Protected Overridable Sub ResetPanesVertical()
        Dim tmpX As Integer
        Dim tmpY As Integer
        Dim j As Integer
        Dim tmpSmartPanel As SmartPanel

        Dim tmpWidth As Integer
        Dim tmpHeight As Integer
        Dim tmpTotalHeight As Integer

        Dim tmpLocation As Point
        Dim tmpSize As Size

        Dim tmpOverHead As Boolean

        j = 0

        tmpX = mvarPanelRect.X
        tmpY = mvarPanelRect.Y

        tmpWidth = mvarPanelRect.Width
        tmpHeight = mvarPanelRect.Height
        tmpHeight = tmpHeight - ((mvarSmartPanels.Count - 1) * 4)
        tmpHeight = CType(tmpHeight / mvarSmartPanels.Count, Integer)

        ReDim mvarDrawRects(mvarSmartPanels.Count - 1)

        tmpTotalHeight = mvarPanelRect.Height - ((mvarSmartPanels.Count - 1) * 4)

        For Each tmpSmartPanel In mvarSmartPanels
            tmpOverHead = (tmpY + tmpHeight) > mvarPanelRect.Bottom
            If tmpOverHead Then
                tmpHeight = mvarPanelRect.Bottom - tmpY
            End If

            tmpLocation = New Point(tmpX, tmpY)
            tmpSize = New Size(tmpWidth, tmpHeight)
            tmpSmartPanel.Location = tmpLocation
            tmpSmartPanel.Size = tmpSize

            mvarDrawRects(j) = New DrawHelperRect
            mvarDrawRects(j).Left = tmpX
            mvarDrawRects(j).Top = tmpY + tmpHeight
            mvarDrawRects(j).Width = tmpWidth
            mvarDrawRects(j).Height = 4
            mvarDrawRects(j).Right = tmpX + tmpWidth
            mvarDrawRects(j).Bottom = tmpY + tmpHeight + 4

            tmpY = CType(tmpY + (tmpHeight + 4), Integer)
            j += 1

            tmpSmartPanel.PanelPercent = CDec(tmpSmartPanel.Height) / CDec(tmpTotalHeight)
            With tmpSmartPanel
                .PanelPercent = .PanelPercent * 100
            End With
            tmpSmartPanel.PanelPercent = System.Math.Round(tmpSmartPanel.PanelPercent, 2)
        Next
    End Sub

    Protected Overridable Sub Recalculate()
        RecalculatePanes(False)
    End Sub

    ''' <summary>
    ''' Re-lays the panels left to right without writing PanelPercent, so the stored percentages
    ''' survive while a scroll bar is shown.
    ''' </summary>
    Protected Overridable Sub RecalculateHorizontal()

        Dim tmpX As Integer
        Dim tmpY As Integer
        Dim j As Integer
        Dim tmpSmartPanel As SmartPanel

        Dim tmpWidth As Integer
        Dim tmpHeight As Integer
        Dim tmpTotalWidth As Integer

        Dim tmpLocation As Point
        Dim tmpSize As Size
        Dim HasScrollBar As Boolean
        Dim tmpOverHead As Boolean

        j = 0

        tmpX = mvarPanelRect.X
        tmpY = mvarPanelRect.Y
        tmpHeight = mvarPanelRect.Height
        tmpWidth = mvarPanelRect.Width
        tmpWidth = tmpWidth - ((mvarSmartPanels.Count - 1) * 4)
        tmpWidth = CType(tmpWidth / mvarSmartPanels.Count, Integer)

        ReDim mvarDrawRects(mvarSmartPanels.Count - 1)

        tmpTotalWidth = mvarPanelRect.Width - ((mvarSmartPanels.Count - 1) * 4)
        HasScrollBar = Me.HasScrollBar

        ' With a scroll bar, the stored percentages are ignored and every panel gets the even
        ' share; the method then returns before reaching the percentage loop.
        If HasScrollBar Then
            For Each tmpSmartPanel In mvarSmartPanels
                tmpOverHead = (tmpX + tmpWidth) > mvarPanelRect.Right
                If tmpOverHead Then
                    tmpWidth = mvarPanelRect.Right - tmpX
                End If

                tmpLocation = New Point(tmpX, tmpY)
                tmpSize = New Size(tmpWidth, tmpHeight)
                tmpSmartPanel.Location = tmpLocation
                tmpSmartPanel.Size = tmpSize

                mvarDrawRects(j) = New DrawHelperRect
                mvarDrawRects(j).Left = tmpX + tmpWidth
                mvarDrawRects(j).Top = tmpY
                mvarDrawRects(j).Width = 4
                mvarDrawRects(j).Height = tmpHeight
                mvarDrawRects(j).Right = tmpX + tmpWidth + 4
                mvarDrawRects(j).Bottom = tmpY + tmpHeight

                tmpX = CType(tmpX + (tmpWidth + 4), Integer)
                j = j + 1
            Next
            Exit Sub
        End If

        For Each tmpSmartPanel In mvarSmartPanels
            ' The width comes from the panel's stored percentage of the gap-free width; 33.33
            ' percent of 396 is 131.99, rounded to 132, which reproduces the even split set by
            ' ResetPanesHorizontal.
            tmpWidth = CInt(tmpTotalWidth * tmpSmartPanel.PanelPercent / 100)

            tmpOverHead = (tmpX + tmpWidth) > mvarPanelRect.Right
            If tmpOverHead Then
                tmpWidth = mvarPanelRect.Right - tmpX
            End If

            tmpLocation = New Point(tmpX, tmpY)
            tmpSize = New Size(tmpWidth, tmpHeight)
            tmpSmartPanel.Location = tmpLocation
            tmpSmartPanel.Size = tmpSize

            mvarDrawRects(j) = New DrawHelperRect
            mvarDrawRects(j).Left = tmpX + tmpWidth
            mvarDrawRects(j).Top = tmpY
            mvarDrawRects(j).Width = 4
            mvarDrawRects(j).Height = tmpHeight
            mvarDrawRects(j).Right = tmpX + tmpWidth + 4
            mvarDrawRects(j).Bottom = tmpY + tmpHeight

            ' Moves past the panel and its strip, so the next panel starts 4 pixels after this one
            ' ends.
            tmpX = CType(tmpX + (tmpWidth + 4), Integer)
            j = j + 1
        Next

    End Sub

#End Region

End Class
