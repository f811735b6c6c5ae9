' Lays out the viewer's SmartPanel children as a vertical stack and keeps the Controls collection
' in alternating panel, splitter, panel order. AddPanel and RemovePanel change that collection in
' panel-and-splitter pairs and then call ResetPanes. RecalculateVertical sizes each panel inside
' mvarPanelRect and records a 4-pixel strip below each one in mvarDrawRects. When a resize bar is
' released, EndResizeOperation relies on the same alternating order to find the panels on either
' side and passes them to DeltaPaneSpace. Border and offset setters relayout only when the value
' actually changes.
Imports Cydalio.Common
Imports System.ComponentModel

Partial Public Class SmartPanelViewer
    Inherits System.Windows.Forms.Control
    Implements IControlOffset, IDrawBorder, System.ComponentModel.ISupportInitialize, IResizeSource, ILicense, ISuperToolTip, IColorSchema

#Region " Member Variables "

#End Region

#Region " Methods & Functions "
    ''' <summary>
    ''' Stacks every panel top to bottom across the full width of mvarPanelRect, leaving a 4-pixel
    ''' gap after each one, and rebuilds mvarDrawRects with one strip per panel.
    ''' </summary>
    Protected Overridable Sub RecalculateVertical()

        Dim pszRowHeight, i As Integer

        Dim MySmartPanel As SmartPanel

        Dim cHeight As Integer
        Dim ptlLocation As Point
        Dim pszSize As Size
        Dim cWidth, cLeft, cTop As Integer

        i = 0
        cLeft = mvarPanelRect.X
        cTop = mvarPanelRect.Y
        cWidth = mvarPanelRect.Width
        pszRowHeight = mvarPanelRect.Height
        ' Takes the 4-pixel gaps out of the height before sharing it out. For example, a height of
        ' 300 with 3 panels leaves 292, and CInt(292 / 3) gives 97 per row.
        pszRowHeight = pszRowHeight - (mvarSmartPanels.Count - 1) * 4
        pszRowHeight = CInt(pszRowHeight / mvarSmartPanels.Count)

        ReDim mvarDrawRects(mvarSmartPanels.Count - 1)

        ' Space left for the panels themselves once the gaps are removed. The percentage branch
        ' takes its shares of this value.
        cHeight = mvarPanelRect.Height - (mvarSmartPanels.Count - 1) * 4

        If Me.DistributeEvenly Then
            For Each MySmartPanel In mvarSmartPanels
                ' Clamps a row that would pass the bottom edge, for example after CInt rounds up,
                ' so the last panel ends at mvarPanelRect.Bottom.
                If cTop + pszRowHeight > mvarPanelRect.Bottom Then
                    pszRowHeight = mvarPanelRect.Bottom - cTop
                End If
                ptlLocation = New Point(cLeft, cTop)
                pszSize = New Size(cWidth, pszRowHeight)
                MySmartPanel.Location = ptlLocation
                MySmartPanel.Size = pszSize
                mvarDrawRects(i) = New DrawHelperRect
                mvarDrawRects(i).Left = cLeft
                ' The strip starts directly under the panel and is 4 high, which matches the step
                ' added to cTop below.
                mvarDrawRects(i).Top = cTop + pszRowHeight
                mvarDrawRects(i).Width = cWidth
                mvarDrawRects(i).Height = 4
                mvarDrawRects(i).Right = cLeft + cWidth
                mvarDrawRects(i).Bottom = cTop + pszRowHeight + 4
                cTop = cTop + (pszRowHeight + 4)
                i += 1
            Next
        Else
            For Each MySmartPanel In mvarSmartPanels
                ' Each panel's share comes from its PanelPercent. For example, with cHeight 292
                ' and a PanelPercent of 25, CInt(73.0) gives a row of 73.
                pszRowHeight = CInt(cHeight * MySmartPanel.PanelPercent / 100)
                If cTop + pszRowHeight > mvarPanelRect.Bottom Then
                    pszRowHeight = mvarPanelRect.Bottom - cTop
                End If
                ptlLocation = New Point(cLeft, cTop)
                pszSize = New Size(cWidth, pszRowHeight)
                MySmartPanel.Location = ptlLocation
                MySmartPanel.Size = pszSize
                mvarDrawRects(i) = New DrawHelperRect
                mvarDrawRects(i).Left = cLeft
                mvarDrawRects(i).Top = cTop + pszRowHeight
                mvarDrawRects(i).Width = cWidth
                mvarDrawRects(i).Height = 4
                mvarDrawRects(i).Right = cLeft + cWidth
                mvarDrawRects(i).Bottom = cTop + pszRowHeight + 4
                cTop = cTop + (pszRowHeight + 4)
                i += 1
            Next
        End If

    End Sub
    ''' <summary>
    ''' Null panels are ignored. The Dock style is cleared so that RecalculateVertical's explicit
    ''' Location and Size take effect.
    ''' </summary>
    Protected Overridable Sub AddPanel(ByVal MySmartPanel As SmartPanel)

        Dim MySmartPanelSplitter As SmartPanelSplitter

        If MySmartPanel Is Nothing Then
            Return
        End If

        MySmartPanel.Dock = DockStyle.None

        If Not Me.Controls.Contains(MySmartPanel) Then
            ' A splitter goes in before every panel except the first, which keeps panels at even
            ' indices and splitters at odd ones.
            If Me.Controls.Count > 0 Then
                MySmartPanelSplitter = New SmartPanelSplitter(Me.SplitterbarSize, Me)
                Me.Controls.Add(MySmartPanelSplitter)
            End If
            Me.Controls.Add(MySmartPanel)
        End If

        Me.ResetPanes(False)

    End Sub
    ''' <summary>
    ''' MyIndex is the panel's position in mvarSmartPanels. Only containment of MySmartPanel is
    ''' checked, so the removal relies on that index matching the alternating layout of Controls.
    ''' </summary>
    Protected Overridable Sub RemovePanel(ByVal MySmartPanel As SmartPanel, ByVal MyIndex As Integer)

        Dim cIndex As Integer

        If MySmartPanel Is Nothing Then
            Return
        End If

        If MyIndex < 0 Then
            Return
        End If

        If MyIndex >= mvarSmartPanels.Count Then
            Return
        End If

        If Me.Controls.Contains(MySmartPanel) Then
            ' A lone panel has no splitter beside it, so only one control is removed.
            If Me.Controls.Count = 1 Then
                Me.Controls.RemoveAt(0)
            Else
                ' Panel k sits at Controls index 2k and its preceding splitter at 2k-1. For
                ' MyIndex 2, cIndex is 3. The first RemoveAt drops the splitter and the panel
                ' moves down to index 3, where the second RemoveAt removes it. For MyIndex 0,
                ' cIndex stays 0, so the panel goes first and then the splitter that moves down
                ' into slot 0.
                If MyIndex <> 0 Then
                    cIndex = MyIndex * 2 - 1
                End If
                Me.Controls.RemoveAt(cIndex)
                Me.Controls.RemoveAt(cIndex)
            End If
        End If

        Me.ResetPanes(False)

    End Sub
#End Region

#Region " ISupportInitialise Implementation "

    ''' <summary>
    ''' Sets mvarInitialising while a designer or caller sets properties in bulk.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        Me.mvarInitialising = True
    End Sub

    ''' <summary>
    ''' Clears the flag and calls PerformLayout so the layout reflects every property set since
    ''' BeginInit.
    ''' </summary>
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        Me.mvarInitialising = False
        Me.PerformLayout()
    End Sub

#End Region

#Region " IDrawBorder Implementation "

#Region " Property: Boolean DrawBorder() "

    Public Property DrawBorder() As Boolean Implements IDrawBorder.DrawBorder
        Get
            Return Me.mvarDrawBorder
        End Get
        Set(ByVal Value As Boolean)
            ' Unchanged values are ignored, which avoids an extra layout and repaint.
            If Me.mvarDrawBorder <> Value Then
                Me.mvarDrawBorder = Value
                Me.PerformLayout()
                Me.Invalidate()
            End If
        End Set
    End Property

#End Region

#Region " Property: Color DrawBorderColor() "

    Public Property DrawBorderColor() As Color Implements IDrawBorder.DrawBorderColor
        Get
            Return Me.mvarDrawBorderColor
        End Get
        Set(ByVal Value As Color)
            ' Color is a structure, so it is compared with Equals and not by reference.
            If Not Me.mvarDrawBorderColor.Equals(Value) Then
                Me.mvarDrawBorderColor = Value
                Me.PerformLayout()
                Me.Invalidate()
            End If
        End Set
    End Property

#End Region

#End Region

#Region " IControlOffset Implementation "

#Region " Property: Integer ControlBottomOffset() "

    Public Property ControlBottomOffset() As Integer Implements IControlOffset.ControlBottomOffset
        Get
            Return Me.mvarControlBottomOffset
        End Get
        Set(ByVal Value As Integer)
            ' Offsets change the layout but not the painting, so only PerformLayout is called. The
            ' same applies to the other three offset setters.
            If Me.mvarControlBottomOffset <> Value Then
                Me.mvarControlBottomOffset = Value
                Me.PerformLayout()
            End If
        End Set
    End Property
#End Region

#Region " Property: Integer ControlLeftOffset() "

    Public Property ControlLeftOffset() As Integer Implements IControlOffset.ControlLeftOffset
        Get
            Return Me.mvarControlLeftOffset
        End Get
        Set(ByVal Value As Integer)
            If Me.mvarControlLeftOffset <> Value Then
                Me.mvarControlLeftOffset = Value
                Me.PerformLayout()
            End If
        End Set
    End Property

#End Region

#Region " Property: Integer ControlRightOffset() "

    Public Property ControlRightOffset() As Integer Implements IControlOffset.ControlRightOffset
        Get
            Return Me.mvarControlRightOffset
        End Get
        Set(ByVal Value As Integer)
            If Me.mvarControlRightOffset <> Value Then
                Me.mvarControlRightOffset = Value
                Me.PerformLayout()
            End If
        End Set
    End Property

#End Region

#Region " Property: Integer ControlTopOffset() "

    Public Property ControlTopOffset() As Integer Implements IControlOffset.ControlTopOffset
        Get
            Return Me.mvarControlTopOffset
        End Get
        Set(ByVal Value As Integer)
            If Me.mvarControlTopOffset <> Value Then
                Me.mvarControlTopOffset = Value
                Me.PerformLayout()
            End If
        End Set
    End Property
#End Region

#End Region

#Region " IResizeSource Implementation "

    Public ReadOnly Property BackgroundColor() As System.Drawing.Color Implements IResizeSource.BackgroundColor
        Get
            ' Nothing for a Color structure yields the default value, Color.Empty.
            Return Nothing
        End Get
    End Property

#End Region

#Region " Method: Function CanResize(ByVal bar As Cydalio.Win.Controls.ResizeBar) As Boolean "

    Public Function CanResize(ByVal bar As ResizeBar) As Boolean Implements IResizeSource.CanResize
        ' Resizing is allowed for any bar, whatever its position.
        Return True
    End Function

#End Region

#Region " Method: Sub EndResizeOperation(ByVal MySuperResizeBar As Cydalio.Win.Controls.ResizeBar, ByVal delta As Integer) "

    ''' <summary>
    ''' Finds the bar's place in Controls and treats its neighbours as the panels above and below
    ''' it.
    ''' </summary>
    Public Sub EndResizeOperation(ByVal MySuperResizeBar As ResizeBar, ByVal delta As Integer) Implements IResizeSource.EndResizeOperation

        Dim TempSmartPanel As SmartPanel
        Dim cIndex As Integer
        Dim TempPreviousPanel As SmartPanel

        cIndex = Me.Controls.IndexOf(MySuperResizeBar)
        TempPreviousPanel = Nothing
        TempSmartPanel = Nothing

        If Me.Controls(cIndex - 1) IsNot Nothing Then
            ' The check uses the exact type, so a subclass of SmartPanel in that slot is not
            ' treated as a panel.
            If Me.Controls(cIndex - 1).GetType Is GetType(SmartPanel) Then
                TempPreviousPanel = CType(Me.Controls(cIndex - 1), SmartPanel)
            End If
        End If

        If Me.Controls(cIndex + 1) IsNot Nothing Then
            If Me.Controls(cIndex + 1).GetType Is GetType(SmartPanel) Then
                TempSmartPanel = CType(Me.Controls(cIndex + 1), SmartPanel)
            End If
        End If

        ' Space is only moved when both neighbours are SmartPanels; otherwise the drag is dropped.
        If TempPreviousPanel IsNot Nothing AndAlso TempSmartPanel IsNot Nothing Then
            Me.DeltaPaneSpace(TempPreviousPanel, TempSmartPanel, MySuperResizeBar, delta)
        End If
    End Sub

#End Region

End Class
