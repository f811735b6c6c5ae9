' Lays out a set of SmartPanelViewer children inside mvarPanelRect, either side by side or
' stacked, leaving a 4-pixel gap after each one and recording that gap's rectangle in
' mvarDrawRects. When IsFull is True every viewer gets an equal share of the space; otherwise each
' viewer gets its PanelPercent of it. Adding a viewer puts a SmartPanelSplitter in front of it
' whenever the control already has children, so Controls alternates viewer, splitter, viewer.
' Removal relies on that alternating order to work out which two controls to drop. Add and remove
' both finish with ResetPanes, while EndInit and the DrawBorder setter go through Recalculate.
Partial Public Class SmartPanelGrouper
    Inherits System.Windows.Forms.Control
    Implements IControlOffset, IDrawBorder, ComponentModel.ISupportInitialize, IResizeSource, Cydalio.Common.ILicense, Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema

#Region "Variables"

#End Region

#Region "Events"
#Region "SmartPanelGroup"
    Protected Overridable Sub Recalculate()
        RecalculatePanes(False)
    End Sub
    ''' <summary>
    ''' Places viewers left to right across mvarPanelRect, each at full panel height. Example with
    ''' width 300 and three groups: each share is (300 - 2*4) / 3 = 97.33, which CInt rounds to 97,
    ''' giving x positions 0, 101 and 202. Any width that would pass the right edge is clipped to
    ''' it.
    ''' </summary>
    Protected Overridable Sub RecalculateHorizontal()
        Dim GroupHeight As Integer, i As Integer, GroupWidth As Integer
        Dim xCurrent As Integer, TempMySmartPanel As SmartPanelViewer
        Dim AvailableWidth As Integer
        Dim MyPoint As Point, MySize As Size
        Dim yCurrent As Integer

        i = 0
        xCurrent = Me.mvarPanelRect.X
        yCurrent = Me.mvarPanelRect.Y
        GroupHeight = Me.mvarPanelRect.Height
        GroupWidth = Me.mvarPanelRect.Width
        GroupWidth = GroupWidth - (Me.mvarSmartGroups.Count - 1) * 4
        GroupWidth = CInt((CDbl(GroupWidth) / CDbl(Me.mvarSmartGroups.Count)))
        ' There is one gap rectangle per viewer, including one after the last viewer, so the array
        ' index moves in step with the loop.
        ReDim mvarDrawRects(0 To Me.mvarSmartGroups.Count - 1)
        AvailableWidth = Me.mvarPanelRect.Width - (Me.mvarSmartGroups.Count - 1) * 4
        If Me.IsFull = True Then
            For Each TempMySmartPanel In Me.mvarSmartGroups
                ' Rounding can push the last share past the right edge; clipping keeps it inside.
                ' The clipped width also carries on to any later viewers in this loop.
                If xCurrent + GroupWidth > Me.mvarPanelRect.Right Then
                    GroupWidth = Me.mvarPanelRect.Right - xCurrent
                End If
                MyPoint = New Point(xCurrent, yCurrent)
                MySize = New Size(GroupWidth, GroupHeight)
                TempMySmartPanel.Location = MyPoint
                TempMySmartPanel.Size = MySize
                mvarDrawRects(i) = New DrawHelperRect()
                mvarDrawRects(i).Left = xCurrent + GroupWidth
                mvarDrawRects(i).Top = yCurrent
                mvarDrawRects(i).Width = 4
                mvarDrawRects(i).Height = GroupHeight
                mvarDrawRects(i).Right = xCurrent + GroupWidth + 4
                mvarDrawRects(i).Bottom = yCurrent + GroupHeight
                xCurrent += GroupWidth + 4
                i += 1
            Next
        Else
            For Each TempMySmartPanel In Me.mvarSmartGroups
                ' The percentage applies to the width left after the gaps. For example, a width of
                ' 292 and a PanelPercent of 25 give 73.
                GroupWidth = CInt(AvailableWidth * TempMySmartPanel.PanelPercent / 100)
                If xCurrent + GroupWidth > Me.mvarPanelRect.Right Then
                    GroupWidth = Me.mvarPanelRect.Right - xCurrent
                End If
                MyPoint = New Point(xCurrent, yCurrent)
                MySize = New Size(GroupWidth, GroupHeight)
                TempMySmartPanel.Location = MyPoint
                TempMySmartPanel.Size = MySize
                mvarDrawRects(i) = New DrawHelperRect()
                mvarDrawRects(i).Left = xCurrent + GroupWidth
                mvarDrawRects(i).Top = yCurrent
                mvarDrawRects(i).Width = 4
                mvarDrawRects(i).Height = GroupHeight
                mvarDrawRects(i).Right = xCurrent + GroupWidth + 4
                mvarDrawRects(i).Bottom = yCurrent + GroupHeight
                xCurrent += GroupWidth + 4
                i += 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Mirrors RecalculateHorizontal, but stacks viewers top to bottom at full panel width, with
    ''' the 4-pixel gaps running horizontally below each viewer.
    ''' </summary>
    Protected Overridable Sub RecalculateVertical()
        Dim GroupHeight As Integer
        Dim GroupWidth As Integer, i As Integer
        Dim xCurrent As Integer, yCurrent As Integer
        Dim TempMySmartPanel As SmartPanelViewer
        Dim AvailableHeight As Integer
        Dim p As Point, s As Size

        i = 0
        xCurrent = Me.mvarPanelRect.X
        yCurrent = Me.mvarPanelRect.Y
        GroupWidth = Me.mvarPanelRect.Width
        GroupHeight = Me.mvarPanelRect.Height
        GroupHeight = GroupHeight - (Me.mvarSmartGroups.Count - 1) * 4
        GroupHeight = CInt((CDbl(GroupHeight) / CDbl(Me.mvarSmartGroups.Count)))
        ReDim mvarDrawRects(0 To Me.mvarSmartGroups.Count - 1)
        AvailableHeight = Me.mvarPanelRect.Height - (Me.mvarSmartGroups.Count - 1) * 4
        If Me.IsFull = True Then
            For Each TempMySmartPanel In Me.mvarSmartGroups
                If yCurrent + GroupHeight > Me.mvarPanelRect.Bottom Then
                    GroupHeight = Me.mvarPanelRect.Bottom - yCurrent
                End If
                p = New Point(xCurrent, yCurrent)
                s = New Size(GroupWidth, GroupHeight)
                TempMySmartPanel.Location = p
                TempMySmartPanel.Size = s
                mvarDrawRects(i) = New DrawHelperRect()
                mvarDrawRects(i).Left = xCurrent
                mvarDrawRects(i).Top = yCurrent + GroupHeight
                mvarDrawRects(i).Width = GroupWidth
                mvarDrawRects(i).Height = 4
                mvarDrawRects(i).Right = xCurrent + GroupWidth
                mvarDrawRects(i).Bottom = yCurrent + GroupHeight + 4
                yCurrent += GroupHeight + 4
                i += 1
            Next
        Else
            For Each TempMySmartPanel In Me.mvarSmartGroups
                ' PanelPercent here is a share of the height left after the gaps, and any height
                ' past the bottom edge is clipped.
                GroupHeight = CInt(AvailableHeight * TempMySmartPanel.PanelPercent / 100)
                If yCurrent + GroupHeight > Me.mvarPanelRect.Bottom Then
                    GroupHeight = Me.mvarPanelRect.Bottom - yCurrent
                End If
                p = New Point(xCurrent, yCurrent)
                s = New Size(GroupWidth, GroupHeight)
                TempMySmartPanel.Location = p
                TempMySmartPanel.Size = s
                mvarDrawRects(i) = New DrawHelperRect()
                mvarDrawRects(i).Left = xCurrent
                mvarDrawRects(i).Top = yCurrent + GroupHeight
                mvarDrawRects(i).Width = GroupWidth
                mvarDrawRects(i).Height = 4
                mvarDrawRects(i).Right = xCurrent + GroupWidth
                mvarDrawRects(i).Bottom = yCurrent + GroupHeight + 4
                yCurrent += GroupHeight + 4
                i += 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' A Nothing argument is ignored. Dock is cleared so that the positions set by the
    ''' recalculation take effect.
    ''' </summary>
    Protected Overridable Sub AddSmartPanelViewer(ByVal MySmartPanel As SmartPanelViewer)
        Dim Sptr As SmartPanelSplitter

        If MySmartPanel Is Nothing Then
            Exit Sub
        End If
        MySmartPanel.Dock = DockStyle.None
        ' A viewer that is already a child is not added a second time, but the panes are still
        ' reset.
        If Not Me.Controls.Contains(MySmartPanel) Then
            ' The splitter goes in before the new viewer, which keeps the Controls collection in
            ' the order viewer, splitter, viewer.
            If Me.Controls.Count > 0 Then
                Sptr = New SmartPanelSplitter(SplitterbarSize, Me)
                Me.Controls.Add(Sptr)
            End If
            Me.Controls.Add(MySmartPanel)
        End If
        ResetPanes(False)
    End Sub
    ''' <summary>
    ''' MyIndex must lie within mvarSmartGroups. It is used to find positions in Controls; the code
    ''' never checks that MySmartViewer actually sits at that position.
    ''' </summary>
    Protected Overridable Sub RemoveSmartPanelViewer(ByVal MySmartViewer As SmartPanelViewer, ByVal MyIndex As Integer)
        Dim i As Integer

        Try
            If MySmartViewer Is Nothing Then
                Exit Sub
            End If
            If MyIndex < 0 Then
                Exit Sub
            ElseIf MyIndex >= Me.mvarSmartGroups.Count Then
                Exit Sub
            Else
                If Me.Controls.Contains(MySmartViewer) Then
                    If MySmartViewer.SmartPanels IsNot Nothing AndAlso MySmartViewer.SmartPanels.Count > 0 Then
                        MySmartViewer.SmartPanels.Clear()
                    End If
                    ' A lone viewer has no splitter, so only that viewer is removed.
                    If Me.Controls.Count = 1 Then
                        Me.Controls.RemoveAt(0)
                    Else
                        ' For index k above zero, the splitter before the viewer sits at 2k-1. The
                        ' first RemoveAt drops that splitter and the viewer shifts into its place,
                        ' so the second RemoveAt drops the viewer. Example: in [V0,S,V1,S,V2],
                        ' index 2 gives i=3. For index 0, i stays 0, so the viewer is removed
                        ' first and then the splitter that followed it.
                        If MyIndex <> 0 Then
                            i = MyIndex * 2 - 1
                        End If
                        Me.Controls.RemoveAt(i)
                        Me.Controls.RemoveAt(i)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Me.ResetPanes(False)
    End Sub
#End Region
#Region "Initialisation Events"
    ''' <summary>
    ''' Marks the start of a designer property batch by setting mvarInitialising.
    ''' </summary>
    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        Me.mvarInitialising = True
    End Sub

    ''' <summary>
    ''' Clears the flag first, then lays out once now that all the batched properties have been set.
    ''' </summary>
    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        Me.mvarInitialising = False
        Me.Recalculate()
    End Sub
#End Region
#Region "Borders"
    ''' <summary>Determines whether the control will draw a border</summary>
    ''' <value>Boolean</value>
    Public Property DrawBorder() As Boolean Implements IDrawBorder.DrawBorder
        Get
            Return Me.mvarDrawBorder
        End Get
        Set(ByVal Value As Boolean)
            ' Layout is recomputed and the control repainted only when the value actually changes.
            If Me.mvarDrawBorder <> Value Then
                Me.mvarDrawBorder = Value
                Me.Recalculate()
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region
#End Region
End Class
