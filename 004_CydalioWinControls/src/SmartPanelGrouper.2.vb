' Partial class members that walk the ordered SmartPanelViewer list, respond to panel list
' changes, and lay panels out side by side or stacked. Insert and remove notifications add or
' detach a viewer, and removal triggers a relayout. The two layout routines share the same steps:
' split mvarPanelRect evenly among the groups with a 4-pixel gap after each, rebuild mvarDrawRects
' to one gap rectangle per group, and store each panel's share as PanelPercent.
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports Cydalio.Common

Partial Public Class SmartPanelGrouper
    Inherits Control
    Implements IControlOffset, IDrawBorder, ISupportInitialize, IResizeSource, ILicense, ISuperToolTip, IColorSchema

    ''' <summary>
    ''' Returns the final entry of mvarSmartGroups, or Nothing when the list is missing or empty.
    ''' </summary>
    Public ReadOnly Property LastGroup() As SmartPanelViewer
        Get
            If Not mvarSmartGroups Is Nothing AndAlso mvarSmartGroups.Count > 0 Then
                Return mvarSmartGroups.Item(mvarSmartGroups.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Finds the group by comparing Name rather than reference, so any viewer with the same name
    ''' matches. If names repeat, the first match that has a following entry wins. A match in the
    ''' last slot gives Nothing.
    ''' </summary>
    Default Public ReadOnly Property NextGroup(ByVal MyGroup As SmartPanelViewer) As SmartPanelViewer
        Get
            Dim i As Integer
            Dim z, a As Integer
            Dim bIsCurrentGroup, bIsMyGroup, bHaveNext As Boolean

            bIsMyGroup = MyGroup Is Nothing
            If bIsMyGroup Then
                Return Nothing
            End If
            If mvarSmartGroups Is Nothing OrElse mvarSmartGroups.Count <= 0 Then
                Return Nothing
            End If
            z = 0
            a = mvarSmartGroups.Count - 1
            For i = z To a
                bIsCurrentGroup = mvarSmartGroups(i).Name.Equals(MyGroup.Name)
                If bIsCurrentGroup Then
                    bHaveNext = i < mvarSmartGroups.Count - 1
                    If bHaveNext Then
                        Return mvarSmartGroups(i + 1)
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Mirror of NextGroup: the first Name match past index 0 returns the entry before it. A match
    ''' at index 0 alone gives Nothing.
    ''' </summary>
    Public ReadOnly Property PreviousGroup(ByVal MyGroup As SmartPanelViewer) As SmartPanelViewer
        Get
            Dim i As Integer
            Dim z, a As Integer
            Dim bIsCurrentGroup, bIsMyGroup, bHavePrevious As Boolean

            bIsMyGroup = MyGroup Is Nothing
            If bIsMyGroup Then
                Return Nothing
            End If
            If mvarSmartGroups Is Nothing OrElse mvarSmartGroups.Count <= 0 Then
                Return Nothing
            End If
            z = 0
            a = mvarSmartGroups.Count - 1
            For i = z To a
                bIsCurrentGroup = mvarSmartGroups(i).Name.Equals(MyGroup.Name)
                If bIsCurrentGroup Then
                    bHavePrevious = i > 0
                    If bHavePrevious Then
                        Return mvarSmartGroups(i - 1)
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property
    Protected Overridable Sub OnClearingPanels()
    End Sub
    ''' <summary>
    ''' Raises SelectionChanging before the child controls are removed and SelectionChanged after,
    ''' with layout suspended so the control redraws once.
    ''' </summary>
    Protected Overridable Sub OnClearedPanels()
        Me.SuspendLayout()
        OnSelectionChanging(EventArgs.Empty)
        Me.Controls.Clear()
        OnSelectionChanged(EventArgs.Empty)
        Me.ResumeLayout()
    End Sub
    Protected Overridable Sub OnInsertingPanel(ByVal MyIndex As Integer, ByVal MyLevel As SmartPanelViewer)
    End Sub
    Protected Overridable Sub OnInsertedPanel(ByVal MyIndex As Integer, ByVal MyLevel As SmartPanelViewer)
        ' The viewer is only added to the control here, after the insert has happened.
        If MyLevel Is Nothing Then Return
        AddSmartPanelViewer(MyLevel)
    End Sub
    Protected Overridable Sub OnRemovingPanel(ByVal MyIndex As Integer, ByVal MyLevel As SmartPanelViewer)
        If MyLevel Is Nothing Then Return
        ' Detaches the viewer before it leaves the list, while MyIndex still refers to it.
        RemoveSmartPanelViewer(MyLevel, MyIndex)
    End Sub
    Protected Overridable Sub OnRemovedPanel(ByVal MyIndex As Integer, ByVal MyLevel As SmartPanelViewer)
        If MyLevel Is Nothing Then Return
        ' Lays out the remaining panels again once the removal is complete.
        ResetPanes(False)
    End Sub
    Public Overridable Sub OnSelectionChanging(ByVal e As EventArgs)
        RaiseEvent SelectionChanging(Me, e)
    End Sub
    Public Overridable Sub OnSelectionChanged(ByVal e As EventArgs)
        RaiseEvent SelectionChanged(Me, e)
    End Sub
    Protected Overridable Sub ResetPanesHorizontal()
        Dim i, z As Integer
        Dim p As SmartPanelViewer
        Dim x As Integer
        Dim l As Point
        Dim s As Size
        Dim iPanelWidth, iPanelLeft, iPanelTop As Integer
        Dim bIsLast As Boolean

        i = 0
        iPanelLeft = mvarPanelRect.X
        iPanelTop = mvarPanelRect.Y
        z = mvarPanelRect.Height
        iPanelWidth = mvarPanelRect.Width
        ' Takes out one 4-pixel gap between each pair of panels, then shares the rest equally.
        ' Dividing with / and storing back into an Integer rounds to the nearest value. For width
        ' 100 and 3 groups: 92 / 3 = 30.67, so each panel gets 31.
        iPanelWidth -= (mvarSmartGroups.Count - 1) * 4
        iPanelWidth /= mvarSmartGroups.Count
        ' Space left for panels once the gaps are removed, used as the base for PanelPercent.
        x = mvarPanelRect.Width - ((mvarSmartGroups.Count - 1) * 4)
        ReDim mvarDrawRects(0 To mvarSmartGroups.Count - 1)
        For Each p In mvarSmartGroups
            ' Only shrinks a panel that would run past the right edge. With the example, the
            ' panels start at 0, 35 and 70, and the third is cut to 30. When the width rounds down
            ' instead, the unused pixels stay at the end.
            bIsLast = iPanelLeft + iPanelWidth > mvarPanelRect.Right
            If bIsLast Then iPanelWidth = mvarPanelRect.Right - iPanelLeft
            l = New Point(iPanelLeft, iPanelTop)
            s = New Size(iPanelWidth, z)
            p.Location = l
            p.Size = s
            ' Gap rectangle just right of this panel. One is made for every group, so the last one
            ' lies past the panel's right edge.
            mvarDrawRects(i) = New DrawHelperRect
            mvarDrawRects(i).Left = iPanelLeft + iPanelWidth
            mvarDrawRects(i).Top = iPanelTop
            mvarDrawRects(i).Width = 4
            mvarDrawRects(i).Height = z
            mvarDrawRects(i).Right = iPanelLeft + iPanelWidth + 4
            mvarDrawRects(i).Bottom = iPanelTop + z
            iPanelLeft = iPanelLeft + iPanelWidth + 4
            i += 1
            ' Share of the space without gaps, as a percent with two decimals. In the example, 31
            ' / 92 gives 33.7 and the cut panel 32.61.
            p.PanelPercent = CDec(p.Width) / CDec(x)
            p.PanelPercent *= 100
            p.PanelPercent = System.Math.Round(p.PanelPercent, 2)
        Next
    End Sub
    Protected Overridable Sub ResetPanesVertical()
        Dim i, z As Integer
        Dim p As SmartPanelViewer
        Dim x As Integer
        Dim l As Point
        Dim s As Size
        Dim iPanelHeight, iPanelLeft, iPanelTop As Integer
        Dim bIsLast As Boolean

        i = 0
        iPanelLeft = mvarPanelRect.X
        iPanelTop = mvarPanelRect.Y
        z = mvarPanelRect.Width
        iPanelHeight = mvarPanelRect.Height
        iPanelHeight -= (mvarSmartGroups.Count - 1) * 4
        ' Same rounding as the horizontal case, applied to height: each panel gets the same
        ' height, and the last is cut at mvarPanelRect.Bottom.
        iPanelHeight /= mvarSmartGroups.Count
        ReDim mvarDrawRects(0 To mvarSmartGroups.Count - 1)
        x = mvarPanelRect.Height - ((mvarSmartGroups.Count - 1) * 4)
        For Each p In mvarSmartGroups
            bIsLast = iPanelTop + iPanelHeight > mvarPanelRect.Bottom
            If bIsLast Then iPanelHeight = mvarPanelRect.Bottom - iPanelTop
            l = New Point(iPanelLeft, iPanelTop)
            s = New Size(z, iPanelHeight)
            p.Location = l
            p.Size = s
            mvarDrawRects(i) = New DrawHelperRect
            mvarDrawRects(i).Left = iPanelLeft
            ' Gap rectangles are 4 pixels tall and sit below each panel at the full width.
            mvarDrawRects(i).Top = iPanelTop + iPanelHeight
            mvarDrawRects(i).Width = z
            mvarDrawRects(i).Height = 4
            mvarDrawRects(i).Right = iPanelLeft + z
            mvarDrawRects(i).Bottom = iPanelTop + iPanelHeight + 4
            iPanelTop = iPanelTop + iPanelHeight + 4
            i += 1
            ' PanelPercent here is measured against the height left after the gaps are removed.
            p.PanelPercent = CDec(p.Height) / CDec(x)
            p.PanelPercent *= 100
            p.PanelPercent = System.Math.Round(p.PanelPercent, 2)
        Next
    End Sub

End Class
